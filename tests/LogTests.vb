''' <summary>
''' Drives frmMain's log menu items end to end: lines are written with ErrLog, then previewed,
''' printed, cleared or laid out by page setup. Printing goes to a printer that writes PDFs into the
''' PDF_DIR folder, and the tests read those PDFs back through the pdfinfo and pdftotext programs.
''' Every dialog a menu click opens is answered by FormTest's Dialogs, so each test sets
''' Dialogs.Handle before the click that needs it. PrintLog finds its PDF by comparing the folder's
''' listing before and after the print.
''' </summary>
Public Class LogTests
    Inherits FormTest

    Private ReadOnly PdfDir As String = Environment.GetEnvironmentVariable("PDF_DIR")

    ''' <summary>
    ''' Depth-first search of the control tree for the first T whose Text matches exactly,
    ''' accelerator ampersands included, as in "Print to fil&amp;e". It returns Nothing when no
    ''' control matches.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, text As String) As T
        For Each c As Control In parent.Controls
            If TypeOf c Is T AndAlso c.Text = text Then Return c
            Dim found = Find(Of T)(c, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>Prints through ログ印刷 with OK, and returns the PDF that it made.</summary>
    Private Function PrintLog(f As frmMain) As String
        ' Created before listing, because GetFiles throws on a folder that does not exist yet.
        Directory.CreateDirectory(PdfDir)
        Dim before = Directory.GetFiles(PdfDir)
        ' If the dialog has no OK button yet, Find returns Nothing and PerformClick throws
        ' NullReferenceException; Dialogs catches that and hands the dialog over again later.
        Dialogs.Handle = Sub(d) Find(Of Button)(d, "OK").PerformClick()
        f.ログ印刷PToolStripMenuItem.PerformClick()
        Dim pdf As String = Nothing
        ' A file counts as the new PDF only once pdfinfo can report its page count, so the wait
        ' covers the time the printer takes to finish writing it, up to 60 s.
        Assert.True(WaitFor(Function()
                                pdf = Directory.GetFiles(PdfDir).Except(before).FirstOrDefault()
                                Return pdf IsNot Nothing AndAlso Run("pdfinfo", pdf).Contains("Pages:")
                            End Function, 60))
        Return pdf
    End Function

    Private Shared Function PagesOf(pdf As String) As String()
        ' With "-", pdftotext writes to standard output and ends each page with a form feed, so
        ' splitting on it gives one string per page plus a trailing empty one.
        Return Run("pdftotext", "-layout " & pdf & " -").Split(ChrW(12))
    End Function

    Private Shared Function Run(program As String, args As String) As String
        Dim info As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(info)
            Dim output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>
    ''' With an empty log the preview shows M051; once lines exist it lays them out, and the same
    ''' holds after a print.
    ''' </summary>
    <Fact>
    Public Sub PreviewLaysTheLogOutAlsoAfterAPrintLeavesPrintingToThePrinterAndWithNoLogSaysM051()
        Dim f = OpenMain(Color.White)
        f.ログプレビューVToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M051"))

        f.ErrLog("first line")
        f.ErrLog("second line")
        PreviewShowsTheLog(f)
        ' Each log line in PrintData must end with a double quote followed by CRLF.
        Assert.Contains("first line""" & vbCrLf, PrintData)
        Assert.Contains("second line", PagesOf(PrintLog(f))(0))
        ' After a print the preview still shows the log, and sends nothing to the printer.
        Dim printed = Directory.GetFiles(PdfDir).Length
        PreviewShowsTheLog(f)
        ' Gives a preview time to have sent pages to the printer before the PDF count is compared.
        Threading.Thread.Sleep(3000)
        Assert.Equal(printed, Directory.GetFiles(PdfDir).Length)
    End Sub

    ''' <summary>Opens ログプレビュー, takes its first page once it is laid out, and closes it.</summary>
    Private Sub PreviewShowsTheLog(f As frmMain)
        Dim page As Bitmap = Nothing
        ' A private field of PrintPreviewControl that stays Nothing until the preview has laid out
        ' its pages.
        Dim pages As Reflection.FieldInfo = GetType(PrintPreviewControl).GetField("page_infos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dialogs.Handle = Sub(d)
                             Dim infos = DirectCast(pages.GetValue(DirectCast(d, PrintPreviewDialog).PrintPreviewControl), Printing.PreviewPageInfo())
                             ' Not laid out yet: Dialogs hands the preview over again 2 s later.
                             If infos Is Nothing Then Return
                             ' With zero pages, page stays Nothing and the assertion below fails.
                             If infos.Length > 0 Then page = New Bitmap(infos(0).Image)
                             d.Close()
                         End Sub
        ' PerformClick returns only once the modal preview closes; Dialogs' timer keeps running
        ' inside that modal loop.
        f.ログプレビューVToolStripMenuItem.PerformClick()
        Assert.NotNull(page)
        ' Counts the rows with any dark pixel, sampling every fourth column. A 1100-row page must
        ' then have between 10 and 275 inked rows: some text, but not a page filled with ink.
        Dim inked = Enumerable.Range(0, page.Height).Count(Function(y) Enumerable.Range(0, page.Width \ 4).Any(Function(x) page.GetPixel(x * 4, y).GetBrightness() < 0.5))
        Assert.InRange(inked, 10, page.Height \ 4)
    End Sub

    <Fact>
    Public Sub PrintPutsTheLogOnAsManyPagesAsItNeedsAndStartsAgainFromItsTop()
        Dim f = OpenMain(Color.White)
        f.ログ印刷PToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M052"))

        ' Zero-padded numbers let the regex below read each line's number back from the PDF text.
        For i = 1 To 120
            f.ErrLog("log line " & i.ToString("000"))
        Next
        ' The numbers of the log lines on each page. libgdiplus draws a printer page's text larger
        ' than it measures it, so the last lines that MeasureString counts for a page fall off it.
        Dim pages = PagesOf(PrintLog(f)).Select(Function(p) Regex.Matches(p, "log line (\d+)").Cast(Of Match)().Select(Function(m) CInt(m.Groups(1).Value)).ToArray()).Where(Function(p) p.Any()).ToArray()
        ' Pages must run in ascending order with no line repeated; gaps between pages are allowed,
        ' as the note above explains.
        Assert.True(pages.Length > 1)
        Assert.Equal(1, pages.First().First())
        Assert.Equal(120, pages.Last().Last())
        For i = 1 To pages.Length - 1
            Assert.True(pages(i).First() > pages(i - 1).Last())
        Next
        Dim again = PagesOf(PrintLog(f)).Where(Function(p) p.Contains("log line")).ToArray()
        Assert.Equal(pages.Length, again.Length)
        Assert.Contains("log line 001", again(0))

        ' Printing to a file whose name is then cancelled fails with M052 and leaves the log usable.
        Dialogs.Seen.Clear()
        ' The print dialog gets Print to file ticked and OK; the file-name dialog that follows has
        ' no such box and is cancelled, so the print fails.
        Dialogs.Handle = Sub(d)
                             Dim toFile = Find(Of CheckBox)(d, "Print to fil&e")
                             If toFile Is Nothing Then
                                 d.DialogResult = DialogResult.Cancel
                             Else
                                 toFile.Checked = True
                                 Find(Of Button)(d, "OK").PerformClick()
                             End If
                         End Sub
        f.ログ印刷PToolStripMenuItem.PerformClick()
        Assert.True(Dialogs.Said("M052"))
        f.ErrLog("after the failed print")
        ' After the failed print, ErrLog must still be able to write to the file.
        Assert.Contains("after the failed print", Log())
    End Sub

    <Fact>
    Public Sub PageSetupKeepsLandscapeForTheNextPrint()
        Dim f = OpenMain(Color.White)
        f.ErrLog("landscape line")
        Dialogs.Handle = Sub(d)
                             Find(Of RadioButton)(d, "L&andscape").Checked = True
                             Find(Of Button)(d, "OK").PerformClick()
                         End Sub
        f.ページプリンタ設定UToolStripMenuItem.PerformClick()
        Assert.True(f.PrintDocument1.DefaultPageSettings.Landscape)
        Dim pdf = PrintLog(f)
        Assert.Contains("landscape line", PagesOf(pdf)(0))
        ' pdfinfo gives width before height, so a width of 841 over a height below 600 means the
        ' page really came out in landscape.
        Assert.Matches("Page size: +841 x 59\d pts", Run("pdfinfo", pdf))
    End Sub

    <Fact>
    Public Sub ClearRemovesTheLogAndClearingAgainSaysNothing()
        Dim f = OpenMain(Color.White)
        f.ErrLog("a line")
        ' Clearing deletes the log file; a second click on the missing file must open no dialog.
        f.ログクリアCToolStripMenuItem.PerformClick()
        Assert.False(File.Exists(AppFile("MySweetBaby.log")))
        f.ログクリアCToolStripMenuItem.PerformClick()
        Assert.Empty(Dialogs.Seen)
    End Sub

End Class
