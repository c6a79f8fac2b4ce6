' Builds a Windows form that interleaves the pages of two scanned PDF files into one new PDF using
' PdfSharp, plus an about dialog showing a QR image made with QRCoder. The paths for file A, file
' B and the output folder come from file dialogs, a folder dialog or drag and drop into the three
' text boxes, and those boxes are the only state the handlers share. ButtonMerge_Click checks the
' boxes and the order choice, builds a timestamped output path and passes everything to
' MergePdfFiles, which writes the result. The same-folder check box can fill the output box from
' file A's folder and lock it.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports System.IO
Imports QRCoder
Public Class Form1

    ''' Merge Pdf
    ''' 一键合并扫描件
    Private Sub ButtonMerge_Click(sender As Object, e As EventArgs) Handles ButtonMerge.Click
        ' 检查文件是否已加载
        If String.IsNullOrEmpty(TextBoxFileA1.Text) OrElse String.IsNullOrEmpty(TextBoxFileB1.Text) Then
            ' Each check shows its error and returns, so the merge is reached only when both paths
            ' are set, one order is chosen, and there is an output folder or the same-folder
            ' option is on.
            MessageBox.Show("请选择两个 PDF 文件。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' 检查合并选项
        If Not RadioButtonCase1.Checked AndAlso Not RadioButtonCase2.Checked Then
            MessageBox.Show("请选择一个合并选项（顺序或逆序）。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' 检查是否选择了输出文件夹且TextBoxout.Text是否有效
        If Not CheckBoxSameIni.Checked AndAlso String.IsNullOrEmpty(TextBoxOut.Text) Then
            MessageBox.Show("请选择输出文件夹或勾选同源文件夹选项。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' Any exception from opening, reading or saving the PDFs lands in the Catch below, so the
        ' success message appears only when the merge finished without throwing.
        Try
            ' The folder falls back to file A's directory when the same-folder box is checked or
            ' the output box is empty; the earlier check means an empty box only gets here with
            ' the option checked. The timestamp has second resolution, so two merges in the same
            ' second into one folder build the same file name.
            Dim fileA = TextBoxFileA1.Text
            Dim fileB = TextBoxFileB1.Text

            ' 获取输出文件夹（同源时为文件A所在文件夹）
            Dim folder = If(CheckBoxSameIni.Checked OrElse String.IsNullOrEmpty(TextBoxOut.Text), Path.GetDirectoryName(TextBoxFileA1.Text), TextBoxOut.Text)

            ' 获取当前时间并格式化为字符串
            Dim timeStamp = DateTime.Now.ToString("yyyyMMdd_HHmmss")

            ' 构建输出文件路径
            Dim outputFilePath = Path.Combine(folder, $"合并_{timeStamp}.pdf")

            ' 调用合并逻辑
            If RadioButtonCase1.Checked Then
                ' Case 1 passes True, so MergePdfFiles takes B's pages in reverse; case 2 keeps B
                ' in forward order.
                MergePdfFiles(fileA, fileB, outputFilePath, True)
            ElseIf RadioButtonCase2.Checked Then
                MergePdfFiles(fileA, fileB, outputFilePath, False)
            End If

            MessageBox.Show("PDF 文件合并成功！")
        Catch ex As Exception
            MessageBox.Show("合并过程中发生错误：" & ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Both sources are opened in Import mode, which PdfSharp requires before their pages can be
    ''' copied into another document. outputDoc collects the copies and is written only after the
    ''' loop, so an exception before Save leaves no output file from this call.
    ''' </summary>
    Private Sub MergePdfFiles(fileA As String, fileB As String, outputFilePath As String, isCase1 As Boolean)
        ' 打开两个 PDF 文件
        Dim docA As PdfDocument = PdfReader.Open(fileA, PdfDocumentOpenMode.Import)
        Dim docB As PdfDocument = PdfReader.Open(fileB, PdfDocumentOpenMode.Import)

        ' 创建输出 PDF 文档
        Dim outputDoc As New PdfDocument()

        ' With A of 3 pages and B of 2 pages, forward order gives A1, B1, A2, B2, A3, and reverse
        ' order gives A1, B2, A2, B1, A3.
        Dim pageCountA As Integer = docA.PageCount
        Dim pageCountB As Integer = docB.PageCount
        ' The loop runs over the longer file, so no page of either file is left out.
        Dim maxPages As Integer = Math.Max(pageCountA, pageCountB)

        ' Pages alternate A, B, A, B; once the shorter file runs out, the longer one's pages follow alone.
        For i As Integer = 0 To maxPages - 1
            If i < pageCountA Then outputDoc.AddPage(docA.Pages(i))
            ' Skipping here keeps the B index in range in both orders once i passes B's last page,
            ' while A's page for that i has already been added above.
            If i >= pageCountB Then Continue For
            If isCase1 Then
                ' Reverse order takes B from its last page backwards. With 4 pages in each file,
                ' i=0 takes B index 3 and i=3 takes B index 0.
                outputDoc.AddPage(docB.Pages(pageCountB - i - 1))
            Else
                outputDoc.AddPage(docB.Pages(i))
            End If
        Next

        ' 保存合并后的 PDF 文件
        outputDoc.Save(outputFilePath)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The filter lists PDFs first, but the All Files entry lets any file through; the chosen
        ' path is used unchanged at merge time.
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.Filter = "PDF Files (*.pdf)|*.pdf|All Files (*.*)|*.*"
        openFileDialog.Title = "选择PDF文件"

        If openFileDialog.ShowDialog() = DialogResult.OK Then
            TextBoxFileA1.Text = openFileDialog.FileName
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Works like the file A picker but fills the file B box.
        Dim openFileDialog As New OpenFileDialog()
        openFileDialog.Filter = "PDF Files (*.pdf)|*.pdf|All Files (*.*)|*.*"
        openFileDialog.Title = "选择PDF文件"

        If openFileDialog.ShowDialog() = DialogResult.OK Then
            TextBoxFileB1.Text = openFileDialog.FileName
        End If
    End Sub

    Private Sub TextBoxFileA1_DragEnter(sender As Object, e As DragEventArgs) Handles TextBoxFileA1.DragEnter
        ' Only the first dropped path is checked, case-insensitively, for a .pdf ending; an effect
        ' of None makes the cursor refuse the drop, so DragDrop is not raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If filePaths.Length > 0 AndAlso filePaths(0).ToLower().EndsWith(".pdf") Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub TextBoxFileA1_DragDrop(sender As Object, e As DragEventArgs) Handles TextBoxFileA1.DragDrop
        ' Only the first path is taken; any other dropped files are ignored.
        Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If filePaths.Length > 0 Then
            TextBoxFileA1.Text = filePaths(0)
        End If
    End Sub

    Private Sub TextBoxFileB1_DragEnter(sender As Object, e As DragEventArgs) Handles TextBoxFileB1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If filePaths.Length > 0 AndAlso filePaths(0).ToLower().EndsWith(".pdf") Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub TextBoxFileB1_DragDrop(sender As Object, e As DragEventArgs) Handles TextBoxFileB1.DragDrop
        Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        If filePaths.Length > 0 Then
            TextBoxFileB1.Text = filePaths(0)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim folderBrowserDialog As New FolderBrowserDialog()
        folderBrowserDialog.Description = "请选择输出文件夹"

        ' The chosen folder replaces the box's text even when the same-folder option has disabled
        ' the box, because this button stays enabled.
        If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
            TextBoxOut.Text = folderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub TextBoxOut_DragEnter(sender As Object, e As DragEventArgs) Handles TextBoxOut.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            ' The output box accepts a drop only when the first item is an existing directory, so
            ' a dropped file is refused.
            If filePaths.Length > 0 AndAlso Directory.Exists(filePaths(0)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    Private Sub TextBoxOut_DragDrop(sender As Object, e As DragEventArgs) Handles TextBoxOut.DragDrop
        Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        TextBoxOut.Text = filePaths(0)
    End Sub

    Private Sub CheckBoxSameIni_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSameIni.CheckedChanged
        ' When file A is empty or missing, the output box is left unchanged and editable, yet the
        ' merge still uses file A's folder because the option is checked. Unchecking re-enables
        ' the box but keeps the folder text it was given.
        If CheckBoxSameIni.Checked Then
            ' 获取TextBoxFileA1中的完整文件路径
            Dim filePath As String = TextBoxFileA1.Text

            ' 检查文件路径是否为空或文件是否存在
            If Not String.IsNullOrEmpty(filePath) AndAlso File.Exists(filePath) Then
                ' 获取文件所在的文件夹路径
                Dim folderPath As String = Path.GetDirectoryName(filePath)
                TextBoxOut.Text = folderPath
                TextBoxOut.Enabled = False
            End If
        Else
            TextBoxOut.Enabled = True
        End If
    End Sub


    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' UseShellExecute lets the shell open the address with the default handler; starting a URL
        ' directly without it fails on .NET Core and later.
        Dim url As String = "https://forum.example/thread/1001"
        Dim psi As New ProcessStartInfo(url) With {
        .UseShellExecute = True
    }
        Process.Start(psi)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' 1. 生成二维码图像
        Dim qrText As String = "wxp://PAYMENT_CODE_PLACEHOLDER"
        ' ECC level Q lets roughly a quarter of the code be damaged and still be read, and
        ' GetGraphic(8) draws each module as an 8 by 8 pixel square.
        Dim qrGenerator As New QRCoder.QRCodeGenerator()
        Dim qrCodeData As QRCoder.QRCodeData = qrGenerator.CreateQrCode(qrText, QRCoder.QRCodeGenerator.ECCLevel.Q)
        Dim qrCode As New QRCoder.QRCode(qrCodeData)
        Dim qrImage As Bitmap = qrCode.GetGraphic(8) ' 8 是二维码的大小

        ' 2. 创建窗体并设置内容
        Dim form As New Form()
        ' A fixed dialog border with no minimize or maximize button keeps the 800 by 400 client
        ' size set below.
        form.Text = "软件介绍及打赏"
        form.StartPosition = FormStartPosition.CenterScreen
        form.FormBorderStyle = FormBorderStyle.FixedDialog
        form.MinimizeBox = False
        form.MaximizeBox = False

        ' 创建一个表格布局，用于排列控件
        Dim tableLayout As New TableLayoutPanel()
        tableLayout.Dock = DockStyle.Fill
        tableLayout.ColumnCount = 2
        tableLayout.RowCount = 1
        ' Both columns get the same percentage, so the panel scales them to share the width
        ' equally.
        tableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48))
        tableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48))
        tableLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        ' 左边的二维码图像
        Dim qrPictureBox As New PictureBox()
        qrPictureBox.Image = qrImage
        ' AutoSize makes the box match the bitmap, so the GetGraphic scale above decides how much
        ' room the code takes in the left column.
        qrPictureBox.SizeMode = PictureBoxSizeMode.AutoSize
        qrPictureBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left

        ' 右边的介绍文本
        Dim introTextBox As New TextBox()
        introTextBox.Multiline = True
        introTextBox.ReadOnly = True
        introTextBox.Text = "该软件是PDF扫描件交叉合并软件，版本V1.0，由公众号@gartatix 原创开发，用户可以免费使用。" & vbCrLf & vbCrLf &
                        "小提示：路径支持拖拽加载！" & vbCrLf & vbCrLf &
                        "如果对你有用，你可以微信扫描左边的二维码进行打赏！" & vbCrLf & vbCrLf &
                        "愿君长壮健， 共阅世情非" & vbCrLf &
                        "时时是好时， 日日是好日" & vbCrLf & vbCrLf &
                        "2024.08.21完成"
        introTextBox.Dock = DockStyle.Fill
        introTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        ' 创建 LinkLabel 并添加到第二行第二列
        Dim linkLabel As New LinkLabel()
        linkLabel.Text = "点击这里访问公众号@gartatix"
        linkLabel.Dock = DockStyle.Bottom
        linkLabel.TextAlign = ContentAlignment.MiddleCenter
        linkLabel.LinkColor = Color.Blue
        linkLabel.ActiveLinkColor = Color.DarkBlue
        linkLabel.AutoSize = True
        linkLabel.Links.Add(0, linkLabel.Text.Length) ' 使整个文本都是链接
        ' Clicking the link runs LinkLabel_LinkClicked, which opens an article address through
        ' explorer.exe.
        AddHandler linkLabel.LinkClicked, AddressOf LinkLabel_LinkClicked


        ' 将二维码和文本放入表格布局
        tableLayout.Controls.Add(qrPictureBox, 0, 0)
        tableLayout.Controls.Add(introTextBox, 1, 0)
        tableLayout.Controls.Add(linkLabel, 1, 1) ' 第二行第二列

        ' 将表格布局添加到窗体
        form.Controls.Add(tableLayout)
        form.ClientSize = New Size(800, 400)

        ' 显示窗体
        form.ShowDialog()
        ' A dialog shown with ShowDialog is not disposed when closed, and the form does not own the QR bitmap.
        form.Dispose()
        qrImage.Dispose()
    End Sub


    Private Sub LinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' Handing the address to explorer.exe lets the shell open it with the default handler,
        ' without building a ProcessStartInfo.
        Process.Start("explorer.exe", "https://articles.example/s/intro")
    End Sub

End Class
