Imports System.IO
Imports System.Text.RegularExpressions
Imports SK3002.ModSK3002_Main
Imports DataDynamics.ActiveReports.Document

''' <summary>The report RptSK3002_Out as F5 shows it and F7 writes it.</summary>
Public Class ReportTests

    ''' <summary>Ticks stores 1 and 2, enters the date and rank 2, and presses a key.</summary>
    Private Shared Function EnterAndPress(ByVal intKey As Integer) As ScriptStep
        ' This fills the same inputs as RunCsv's defaults but leaves the mode to the RunProgram
        ' call.
        Return Act(Sub()
                       With gFrmプリント範囲
                           .gFrm店舗選択.mudtTENPO_SET(0).blnSEL = True
                           .gFrm店舗選択.mudtTENPO_SET(1).blnSEL = True
                           .txt日付From.Text = "2026/12/15"
                           .txtレポートFrom.Text = "2"
                       End With
                       PressKey(gFrmプリント範囲, intKey)
                   End Sub)
    End Function

    ''' <summary>Keeps the pages of the report form once it shows, then closes it.</summary>
    Private Shared Function TakePages(ByVal lstPages As List(Of Page)) As ScriptStep
        ' Body returns False until a form named mFrmRptPrint is open. It then copies that form's
        ' pages and closes it, so the script goes on with the pages kept in the caller's list.
        Return New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                   Dim frm As Form = OpenForm("mFrmRptPrint")
                                                                   If frm Is Nothing Then Return False
                                                                   ' The viewer must be the form's first control, or
                                                                   ' CType throws.
                                                                   lstPages.AddRange(CType(frm.Controls(0), DataDynamics.ActiveReports.Viewer.Viewer).Document.Pages)
                                                                   frm.Close()
                                                                   Return True
                                                               End Function}
    End Function

    ''' <summary>Starts the program, enters as EnterAndPress does, presses F5, and returns the pages of the preview.</summary>
    Private Shared Function PreviewPages() As List(Of Page)
        Dim lstPages As New List(Of Page)
        ' Mode 3 is monthly. F1 on the print-range form ends the run after the preview is taken.
        RunProgram("3", WaitFor(Function() gFrmプリント範囲.Visible), EnterAndPress(5), TakePages(lstPages),
                   Act(Sub() PressKey(gFrmプリント範囲, 1)))
        Return lstPages
    End Function

    ''' <summary>The texts of a page, a line for each height, left to right, joined by "|".</summary>
    Private Shared Function PageLines(ByVal pg As Page) As List(Of String)
        ' Text items are grouped by exact Y, so items share a line only when their tops are equal.
        ' Lines run top to bottom and items left to right; for example "店舗：", "1" and "新宿店" at one
        ' height give "店舗：|1|新宿店".
        Return pg.Items.Where(Function(i) i.Kind = "Text").GroupBy(Function(i) i.Bounds.Y).OrderBy(Function(g) g.Key) _
            .Select(Function(g) String.Join("|", g.OrderBy(Function(i) i.Bounds.X).Select(Function(i) i.Text.Trim()))).ToList()
    End Function

    <Fact>
    Public Sub PreviewShowsEachStoreOnItsPageWithItsLinesFooterAndConditions()
        TestHelper.Prepare(SampleData.Rows)
        Dim lstPages As List(Of Page) = PreviewPages()
        ' There are four pages, matching the four groups of the CSV. Index 2 is division 10.
        Assert.Equal(4, lstPages.Count)
        Dim lstLines As List(Of String) = PageLines(lstPages(0))
        Assert.Contains("店舗コード:|自由選択|期間指定      月　次|Ver 1.0.0", lstLines)
        Assert.Contains("シーズン:|0|～|9", lstLines)
        Assert.Contains("店舗：|1|新宿店", lstLines)
        ' These are the same values as the CSV row, with thousands separators and % on the ratios.
        ' The last field carries no %.
        Assert.Contains("1|ブランドB|2,000|0|0.00%|2,000|100.00%|500|150.00%|3,000|58.82%|0|0.00%|3,000|900|45.45%|30.00%|0.00", lstLines)
        Assert.Contains("その他|1,200|1,200|60.00%|0|0.00%|400|133.33%|100|1.96%|1,500|100.00%|1,600|420|24.24%|26.25%|172.21", lstLines)
        ' The store total row shows, for example, 165.00% = 6,600/4,000 and 27.58% = 1,820/6,600.
        Assert.Contains("1|新宿店|[店舗計]|4,000|2,000|100.00%|2,000|100.00%|1,100|165.00%|5,100|100.00%|1,500|100.00%|6,600|1,820|100.00%|27.58%|44.92", lstLines)
        Assert.Contains(lstLines, Function(l) l.StartsWith("ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ（月次）"))
        Assert.Contains("事業部：|10|東京事業部", PageLines(lstPages(2)))
        Assert.Contains("10|東京事業部|[事業部計]|7,600|5,600|100.00%|2,000|100.00%|2,100|159.21%|6,100|100.00%|6,000|100.00%|12,100|3,120|100.00%|25.79%|41.95", PageLines(lstPages(2)))
    End Sub

    ''' <summary>Flag 11 in the screen definition is a free choice as 10 is: the conditions list it.</summary>
    <Fact>
    Public Sub StoresChosenWithFlag11AreListedAsFreeChoice()
        ' The store element's flag changes from 0010 to 0011. The header must still say 自由選択.
        PrepareWithScreen(Function(s) Regex.Replace(s, "(<Xml店舗>Dummy,[^,]*,)0010", "${1}0011"), SampleData.Rows)
        Dim lstPages As List(Of Page) = PreviewPages()
        Assert.Contains(PageLines(lstPages(0)), Function(l) l.StartsWith("店舗コード:|自由選択|"))
    End Sub

    ''' <summary>F6 prints to the default printer: the PDF printer that .ci/run sets up writes each job to $HOME/PDF.</summary>
    <Fact>
    Public Sub F6PrintsEveryPageOfTheReport()
        TestHelper.Prepare(SampleData.Rows)
        Dim strDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' The start time is set one second back, so a PDF stamped within the same second as the
        ' start still counts.
        Dim datStart As Date = Date.UtcNow.AddSeconds(-1)
        RunProgram("3", WaitFor(Function() gFrmプリント範囲.Visible), EnterAndPress(6), Act(Sub() PressKey(gFrmプリント範囲, 1)))
        Dim strPdf As String = ""
        ' This polls up to 120 times at 500 ms, about a minute. It rereads the first PDF written
        ' since the start until its text ends with %%EOF, because the printer may still be writing
        ' the job.
        For i As Integer = 1 To 120
            Dim strFile As String = If(Directory.Exists(strDir), Directory.GetFiles(strDir, "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTimeUtc(f) >= datStart), Nothing)
            ' ISO-8859-1 maps each byte to one character, so binary PDF content reads without
            ' decoding errors.
            If strFile IsNot Nothing Then strPdf = File.ReadAllText(strFile, Text.Encoding.GetEncoding("ISO-8859-1"))
            If strPdf.TrimEnd().EndsWith("%%EOF") Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' [^s] excludes "/Type /Pages" of the page tree, so only page objects are counted.
        Assert.Equal(4, Regex.Matches(strPdf, "/Type\s*/Page[^s]").Count)
    End Sub

    <Fact>
    Public Sub F7WritesThePagesToThePdfFileAndShowsThem()
        TestHelper.Prepare(SampleData.Rows)
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "sk3002_test.pdf")
        ' File.Delete does not throw for a missing file. Deleting first keeps an earlier PDF from
        ' being read.
        File.Delete(strFile)
        Dim lstPages As New List(Of Page)
        Dim strMessage As String = Nothing
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub() gobjCommDB.mfncSaveDialog = Function(dlg)
                                                      ' The dialog function is set before F7, so F7 writes
                                                      ' to this path and answers OK.
                                                      dlg.FileName = strFile
                                                      Return DialogResult.OK
                                                  End Function),
            EnterAndPress(7), TakePages(lstPages),
            Act(Sub()
                    ' The message is read after the report form is closed and before F1 ends the
                    ' program.
                    strMessage = gFrmプリント範囲.CntFP.mcntFPstrMsg
                    PressKey(gFrmプリント範囲, 1)
                End Sub))
        ' The hex strings and PDF keywords matched below are ASCII.
        Dim strPdf As String = File.ReadAllText(strFile, Text.Encoding.ASCII)
        Assert.StartsWith("%PDF-1.4", strPdf)
        Assert.Contains("/Count 4 ", strPdf)
        ' Each "<hex> Tj" operand is read as UTF-16 code units of four hex digits; for example
        ' "<00410042>" gives "AB".
        Dim lstTexts As List(Of String) = Regex.Matches(strPdf, "<([0-9A-F]+)> Tj").Cast(Of Match) _
            .Select(Function(m) String.Concat(Enumerable.Range(0, m.Groups(1).Value.Length \ 4).Select(Function(i) ChrW(Convert.ToInt32(m.Groups(1).Value.Substring(i * 4, 4), 16))))).ToList()
        Dim lstShown As List(Of String) = lstPages.SelectMany(Function(p) p.Items).Where(Function(i) i.Kind = "Text").Select(Function(i) i.Text).ToList()
        ' The PDF's text operators must match the shown pages' text items one for one and in the
        ' same order.
        Assert.Equal(lstShown, lstTexts)
        Assert.Contains("[事業部計]", lstTexts)
        Assert.Equal("ＰＤＦ書出しが終了しました。", strMessage)
    End Sub

End Class
