Imports System.IO
Imports System.Reflection
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports PDFCrossMerge_PDF交叉合并

' Each test drives a shown Form1 by its controls; a Forms Timer answers the modal boxes and dialogs.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' These libc calls let the About test point the process's own file descriptor 1 at a file, so
    ''' output that a child process started from the form writes there can be read back.
    ''' </summary>
    Private Declare Function dup Lib "libc" (fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (fd As Integer, target As Integer) As Integer
    Private Declare Function open Lib "libc" (path As String, flags As Integer, mode As Integer) As Integer

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets a fresh form,
    ''' which Dispose closes.
    ''' </summary>
    Private ReadOnly form As New Form1()
    ''' <summary>
    ''' Each test works in its own randomly named temp folder, and Dispose deletes it recursively
    ''' along with any merged files written there.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        ' Showing the form creates its handles and puts it in Application.OpenForms, which Click
        ' relies on to tell the main form apart from the modal ones.
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Directory.Delete(dir, True)
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Find searches nested containers too and takes the first match, so an unknown name throws
        ' at the (0) index instead of returning Nothing.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Clicks the button, hands each modal form it opens to answer (or closes it), and returns their captions.
    Private Function Click(button As String, Optional answer As Action(Of Form) = Nothing) As String()
        ' The answered list stops a modal that stays open across several ticks from being answered
        ' twice or having its caption recorded twice.
        Dim captions As New List(Of String), answered As New List(Of Form)
        ' A Forms Timer ticks on the UI thread, and the modal's own message loop keeps those ticks
        ' coming while PerformClick is blocked, so the dialog is polled every 100 ms.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim modal = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form AndAlso Not answered.Contains(f))
                                   If modal Is Nothing Then Return
                                   answered.Add(modal)
                                   captions.Add(modal.Text)
                                   If answer Is Nothing Then modal.Close() Else answer(modal)
                               End Sub
        timer.Start()
        ' This returns only once every modal opened by the click has closed, and a click that
        ' opens none returns at once with an empty array.
        Find(Of Button)(button).PerformClick()
        ' Disposing the timer stops it, so it cannot grab forms opened by later Click calls.
        timer.Dispose()
        Return captions.ToArray()
    End Function

    Private Shared Sub Press(dialog As Form, text As String)
        ' First throws if the dialog has no button with exactly this text.
        dialog.Controls.OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
    End Sub

    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' The On* methods are protected, so reflection raises the events the way the control
        ' would, and the form's handlers run.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ' As WinForms does: DragEnter first, DragDrop only when DragEnter accepted the drop.
    Private Sub Drop(box As String, dropped As String)
        ' The data carries one path under FileDrop, Copy is the allowed effect and Effect starts
        ' at None, so the box's DragEnter must set Effect for the drop to go ahead.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {dropped}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
        Dim target = Find(Of TextBox)(box)
        Raise(target, "OnDragEnter", e)
        If e.Effect <> DragDropEffects.None Then Raise(target, "OnDragDrop", e)
    End Sub

    ' A PDF whose pages have the given widths in points, so the merged order can be read back.
    Private Function Pdf(name As String, ParamArray widths As Integer()) As String
        Dim doc As New PdfDocument()
        For Each width In widths
            ' Every page gets a distinct integer width, so reading CInt(Width.Point) back tells
            ' which source page ended up where.
            doc.AddPage().Width = PdfSharp.Drawing.XUnit.FromPoint(width)
        Next
        Dim file = Path.Combine(dir, name)
        doc.Save(file)
        Return file
    End Function

    Private Shared Function MergedWidths(folder As String) As Integer()
        ' Single fails the test unless exactly one merged file exists, so each merge in a test
        ' must write to its own folder.
        Dim merged = Directory.GetFiles(folder, "合并_*.pdf").Single()
        Assert.Matches("合并_\d{8}_\d{6}\.pdf$", merged)
        ' This returns the page widths in the merged file's page order.
        Return PdfReader.Open(merged, PdfDocumentOpenMode.Import).Pages.Cast(Of PdfPage).Select(Function(p) CInt(p.Width.Point)).ToArray()
    End Function

    ' The folder dialog shows a tree under virtual roots (Desktop://, MyComputer://) whose folder nodes are tagged with their paths.
    Private Shared Function FolderNode(nodes As TreeNodeCollection, folder As String) As TreeNode
        For Each node As TreeNode In nodes
            Dim tag = node.Tag.ToString()
            If tag = folder Then Return node
            ' Virtual roots are always searched, and a path node only when the folder lies under
            ' it: the tag "/tmp/" trims to "/tmp" and matches "/tmp/abc". Expand runs before the
            ' child search, so children that appear only on expansion are included.
            If tag.Contains("://") OrElse folder.StartsWith(tag.TrimEnd("/"c) & "/") Then
                node.Expand()
                Dim found = FolderNode(node.Nodes, folder)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    <Fact>
    Sub Buttons_FillBoxesThroughDialogs()
        Dim a = Pdf("a.pdf", 100), b = Pdf("b.pdf", 100)
        ' Each tuple pairs a browse button with the file to pick and the box that must receive it.
        For Each pick In {("Button1", a, "TextBoxFileA1"), ("Button2", b, "TextBoxFileB1")}
            Assert.Equal({"选择PDF文件"}, Click(pick.Item1, Sub(dialog)
                                                           dialog.Controls.OfType(Of ComboBox).ElementAt(1).Text = pick.Item2 ' the file name box
                                                           Press(dialog, "Open")
                                                       End Sub))
            Assert.Equal(pick.Item2, Find(Of TextBox)(pick.Item3).Text)
        Next
        Click("Button3", Sub(dialog)
                             Dim tree = dialog.Controls.OfType(Of TreeView).Single()
                             ' FolderNode returns Nothing when the temp folder cannot be reached
                             ' in the tree.
                             tree.SelectedNode = FolderNode(tree.Nodes, dir)
                             Press(dialog, "OK")
                         End Sub)
        Assert.Equal(dir, Find(Of TextBox)("TextBoxOut").Text)
    End Sub

    <Fact>
    Sub Boxes_TakeDroppedPdfsAndFolders()
        For Each box In {"TextBoxFileA1", "TextBoxFileB1"}
            ' The upper-case .PDF drop must be accepted, and the .txt drop that follows must leave
            ' the box unchanged.
            Drop(box, "/scans/Front.PDF")
            Drop(box, "/scans/notes.txt")
            Assert.Equal("/scans/Front.PDF", Find(Of TextBox)(box).Text)
        Next
        Drop("TextBoxOut", dir)
        ' A PDF file dropped on the output box is refused, so the folder dropped before it stays.
        Drop("TextBoxOut", Pdf("a.pdf", 100))
        Assert.Equal(dir, Find(Of TextBox)("TextBoxOut").Text)
    End Sub

    <Fact>
    Sub SameFolder_FillsAndLocksOutputBox()
        Dim same = Find(Of CheckBox)("CheckBoxSameIni"), output = Find(Of TextBox)("TextBoxOut")
        Find(Of TextBox)("TextBoxFileA1").Text = Pdf("a.pdf", 100)
        ' Checking the box copies file A's folder into the output box and disables the box, and
        ' unchecking it enables the box again.
        same.Checked = True
        Assert.Equal((dir, False), (output.Text, output.Enabled))
        same.Checked = False
        Assert.True(output.Enabled)
    End Sub

    <Fact>
    Sub Merge_InterleavesBReversedOrInOrder()
        Find(Of TextBox)("TextBoxFileA1").Text = Pdf("a.pdf", 101, 102, 103)
        Find(Of TextBox)("TextBoxFileB1").Text = Pdf("b.pdf", 201, 202, 203)
        Dim out = Directory.CreateDirectory(Path.Combine(dir, "out")).FullName
        Find(Of TextBox)("TextBoxOut").Text = out
        ' A single modal with an empty caption signals success.
        Assert.Equal({""}, Click("ButtonMerge"))
        ' By default A's pages keep their order and B's are taken from last to first, giving A1,
        ' B3, A2, B2, A3, B1.
        Assert.Equal({101, 203, 102, 202, 103, 201}, MergedWidths(out))

        Find(Of RadioButton)("RadioButtonCase2").Checked = True
        ' This merge writes into A's folder (dir), not into out, so each folder ends up with
        ' exactly one merged file.
        Find(Of CheckBox)("CheckBoxSameIni").Checked = True
        Assert.Equal({""}, Click("ButtonMerge"))
        Assert.Equal({101, 201, 102, 202, 103, 203}, MergedWidths(dir))
    End Sub

    <Fact>
    Sub Merge_ShowsErrorAndWritesNothing()
        Find(Of TextBox)("TextBoxFileA1").Text = Pdf("a.pdf", 101, 102)
        ' The checks run in order: a missing B, then a missing output folder, then a B that is not
        ' a PDF, and each one shows a box captioned 错误.
        Assert.Equal({"错误"}, Click("ButtonMerge")) ' no file B
        Dim notPdf = Path.Combine(dir, "b.pdf")
        File.WriteAllText(notPdf, "not a PDF")
        Find(Of TextBox)("TextBoxFileB1").Text = notPdf
        Assert.Equal({"错误"}, Click("ButtonMerge")) ' no output folder
        Find(Of TextBox)("TextBoxOut").Text = dir
        Assert.Equal({"错误"}, Click("ButtonMerge")) ' B is no PDF
        ' Even with a valid A and a valid output folder, the failed merge must leave no merged
        ' file behind.
        Assert.Empty(Directory.GetFiles(dir, "合并_*.pdf"))
    End Sub

    <Fact>
    Sub About_ShowsQrAndIntroAndLinkOpensArticle()
        Dim stubs = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        ' Putting the stubs folder, found relative to the build output, first on PATH makes the
        ' program the link launches resolve from there.
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' The original descriptor 1 is duplicated first so it can be restored afterwards.
        Dim printed = Path.Combine(dir, "explorer.txt"), stdout = dup(1)
        dup2(open(printed, 577, 420), 1) ' O_WRONLY Or O_CREAT Or O_TRUNC: the stand-in's output lands here
        Dim qr As Image = Nothing, intro As String = Nothing
        Dim caption = Click("Button4", Sub(dialog)
                                           ' The dialog's first control holds the picture, the
                                           ' intro text and the link.
                                           Dim parts = dialog.Controls(0).Controls
                                           qr = parts.OfType(Of PictureBox).Single().Image
                                           intro = parts.OfType(Of TextBox).Single().Text
                                           Dim link = parts.OfType(Of LinkLabel).Single()
                                           ' Clicking the link starts a child process that
                                           ' inherits descriptor 1, so whatever it prints goes
                                           ' into the printed file.
                                           Raise(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                                           dialog.Close()
                                       End Sub)
        Dim waited = Stopwatch.StartNew()
        ' The child process runs on its own, so the test polls for up to ten seconds until the
        ' file has content.
        Do While New FileInfo(printed).Length = 0 AndAlso waited.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(50)
        Loop
        ' Descriptor 1 is restored before the asserts, so a failing assert cannot leave standard
        ' output going into the file.
        dup2(stdout, 1)
        Assert.Equal({"软件介绍及打赏"}, caption)
        Assert.NotNull(qr)
        Assert.StartsWith("该软件是PDF扫描件交叉合并软件", intro)
        ' The child must have been handed the article address that the link opens.
        Assert.Equal("https://articles.example/s/intro", File.ReadAllText(printed).Trim())
    End Sub
End Class
