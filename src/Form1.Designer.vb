<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Form1))
        TextBoxFileA1 = New TextBox()
        TextBoxFileB1 = New TextBox()
        RadioButtonCase1 = New RadioButton()
        RadioButtonCase2 = New RadioButton()
        GroupBox1 = New GroupBox()
        Label1 = New Label()
        Label2 = New Label()
        ButtonMerge = New Button()
        Button1 = New Button()
        Button2 = New Button()
        Button3 = New Button()
        TextBoxOut = New TextBox()
        CheckBoxSameIni = New CheckBox()
        PictureBox1 = New PictureBox()
        Button4 = New Button()
        GroupBox1.SuspendLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' TextBoxFileA1
        ' 
        TextBoxFileA1.AllowDrop = True
        TextBoxFileA1.Location = New Point(204, 128)
        TextBoxFileA1.Name = "TextBoxFileA1"
        TextBoxFileA1.Size = New Size(676, 30)
        TextBoxFileA1.TabIndex = 0
        ' 
        ' TextBoxFileB1
        ' 
        TextBoxFileB1.AllowDrop = True
        TextBoxFileB1.Location = New Point(204, 201)
        TextBoxFileB1.Name = "TextBoxFileB1"
        TextBoxFileB1.Size = New Size(676, 30)
        TextBoxFileB1.TabIndex = 1
        ' 
        ' RadioButtonCase1
        ' 
        RadioButtonCase1.AutoSize = True
        RadioButtonCase1.Checked = True
        RadioButtonCase1.Location = New Point(24, 100)
        RadioButtonCase1.Name = "RadioButtonCase1"
        RadioButtonCase1.Size = New Size(633, 28)
        RadioButtonCase1.TabIndex = 2
        RadioButtonCase1.TabStop = True
        RadioButtonCase1.Text = "正面顺序（文件A页码1、3、5、7），反面逆序（文件B页码8、6、4、2）"
        RadioButtonCase1.UseVisualStyleBackColor = True
        ' 
        ' RadioButtonCase2
        ' 
        RadioButtonCase2.AutoSize = True
        RadioButtonCase2.Location = New Point(24, 48)
        RadioButtonCase2.Name = "RadioButtonCase2"
        RadioButtonCase2.Size = New Size(633, 28)
        RadioButtonCase2.TabIndex = 3
        RadioButtonCase2.Text = "正面顺序（文件A页码1、3、5、7），反面顺序（文件B页码2、4、6、8）"
        RadioButtonCase2.UseVisualStyleBackColor = True
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(RadioButtonCase2)
        GroupBox1.Controls.Add(RadioButtonCase1)
        GroupBox1.Location = New Point(204, 257)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(676, 161)
        GroupBox1.TabIndex = 4
        GroupBox1.TabStop = False
        GroupBox1.Text = "处理选项"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(32, 113)
        Label1.Name = "Label1"
        Label1.Size = New Size(0, 24)
        Label1.TabIndex = 5
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(32, 168)
        Label2.Name = "Label2"
        Label2.Size = New Size(0, 24)
        Label2.TabIndex = 6
        ' 
        ' ButtonMerge
        ' 
        ButtonMerge.Location = New Point(16, 500)
        ButtonMerge.Name = "ButtonMerge"
        ButtonMerge.Size = New Size(868, 74)
        ButtonMerge.TabIndex = 7
        ButtonMerge.Text = "一键合并扫描件"
        ButtonMerge.UseVisualStyleBackColor = True
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(12, 121)
        Button1.Name = "Button1"
        Button1.Size = New Size(186, 45)
        Button1.TabIndex = 8
        Button1.Text = "选择文件A（正面）"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(16, 192)
        Button2.Name = "Button2"
        Button2.Size = New Size(182, 48)
        Button2.TabIndex = 9
        Button2.Text = "选择文件B（反面）"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(16, 432)
        Button3.Name = "Button3"
        Button3.Size = New Size(182, 45)
        Button3.TabIndex = 10
        Button3.Text = "选择输出文件夹"
        Button3.UseVisualStyleBackColor = True
        ' 
        ' TextBoxOut
        ' 
        TextBoxOut.AllowDrop = True
        TextBoxOut.Location = New Point(204, 439)
        TextBoxOut.Name = "TextBoxOut"
        TextBoxOut.Size = New Size(544, 30)
        TextBoxOut.TabIndex = 11
        ' 
        ' CheckBoxSameIni
        ' 
        CheckBoxSameIni.AutoSize = True
        CheckBoxSameIni.Location = New Point(754, 441)
        CheckBoxSameIni.Name = "CheckBoxSameIni"
        CheckBoxSameIni.Size = New Size(126, 28)
        CheckBoxSameIni.TabIndex = 12
        CheckBoxSameIni.Text = "同源文件夹"
        CheckBoxSameIni.UseVisualStyleBackColor = True
        ' 
        ' PictureBox1
        ' 
        PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), Image)
        PictureBox1.Location = New Point(311, 12)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New Size(279, 73)
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        PictureBox1.TabIndex = 14
        PictureBox1.TabStop = False
        ' 
        ' Button4
        ' 
        Button4.Location = New Point(749, 40)
        Button4.Name = "Button4"
        Button4.Size = New Size(112, 34)
        Button4.TabIndex = 15
        Button4.Text = "关于"
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(11F, 24F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(904, 602)
        Controls.Add(Button4)
        Controls.Add(PictureBox1)
        Controls.Add(CheckBoxSameIni)
        Controls.Add(TextBoxOut)
        Controls.Add(Button3)
        Controls.Add(Button2)
        Controls.Add(Button1)
        Controls.Add(ButtonMerge)
        Controls.Add(Label2)
        Controls.Add(Label1)
        Controls.Add(TextBoxFileB1)
        Controls.Add(TextBoxFileA1)
        Controls.Add(GroupBox1)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Form1"
        StartPosition = FormStartPosition.CenterScreen
        Text = "PDFCrossMerge-PDF扫描件交叉合并-公众号@gartatix"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        CType(PictureBox1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents TextBoxFileA1 As TextBox
    Friend WithEvents TextBoxFileB1 As TextBox
    Friend WithEvents RadioButtonCase1 As RadioButton
    Friend WithEvents RadioButtonCase2 As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ButtonMerge As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents TextBoxOut As TextBox
    Friend WithEvents CheckBoxSameIni As CheckBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Button4 As Button

End Class
