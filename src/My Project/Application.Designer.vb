Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PDFCrossMerge_PDF交叉合并.Form1
        End Sub
    End Class
End Namespace
