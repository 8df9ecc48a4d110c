Imports System.IO
Imports SK3002.ModSK3002_Main

''' <summary>The ranking of each period mode, written by F8 as CSV, and the messages on the way.</summary>
Public Class RankingTests

    ''' <summary>
    ''' One temp path is reused by every test here. RunCsv deletes it before each run, so if the
    ''' file exists afterwards, this run wrote it.
    ''' </summary>
    Private Shared ReadOnly CsvFile As String = Path.Combine(Path.GetTempPath(), "sk3002_test.csv")
    ''' <summary>
    ''' Holds the F-key panel's message line as read after F8. It is shared because the step lambdas
    ''' fill it inside RunProgram, and the tests read it after RunCsv returns.
    ''' </summary>
    Private Shared strMessage As String

    ''' <summary>
    ''' Starts with the mode, ticks the stores (1 and 2 unless told), enters the dates and the rank,
    ''' presses F8 and answers the save dialog; returns the CSV lines, or Nothing when none was written.
    ''' </summary>
    Friend Shared Function RunCsv(ByVal strMode As String, ByVal strDate As String, ByVal strRank As String,
                                  Optional ByVal strDateTo As String = Nothing, Optional ByVal intStores() As Integer = Nothing,
                                  Optional ByVal setup As Action = Nothing) As String()
        ' Deleting first makes the File.Exists check at the end reflect only this run.
        If File.Exists(CsvFile) Then File.Delete(CsvFile)
        ' The steps are handed over in this order: wait for the print-range form, fill it and
        ' press F8, close a message box if one came up, then keep the message line and press F1.
        RunProgram(strMode,
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub()
                    ' The save dialog becomes a function that sets the file name to CsvFile and
                    ' returns OK. The CSV then lands at a known path without user input. A setup
                    ' passed in runs later, at the step below, so it can replace this with a
                    ' cancel.
                    gobjCommDB.mfncSaveDialog = Function(dlg)
                                                    dlg.FileName = CsvFile
                                                    Return DialogResult.OK
                                                End Function
                    With gFrmプリント範囲
                        ' Stores default to 1 and 2. The store list is zero-based, so store n
                        ' ticks entry n - 1; for example {4} ticks entry 3.
                        For Each intStore As Integer In If(intStores, {1, 2})
                            .gFrm店舗選択.mudtTENPO_SET(intStore - 1).blnSEL = True
                        Next
                        .txt日付From.Text = strDate
                        ' When no To date is given, the screen keeps its own default. The
                        ' period-mode test is the one that depends on it.
                        If strDateTo IsNot Nothing Then .txt日付To.Text = strDateTo
                        ' The rank bounds how many brands each group lists before its その他 row.
                        ' With "2" each group has ranks 1 and 2 plus その他.
                        .txtレポートFrom.Text = strRank
                    End With
                    ' This runs after every default above, so it can override any of them:
                    ' unticked levels, ticked suppliers or a cancelled dialog.
                    If setup IsNot Nothing Then setup()
                    PressKey(gFrmプリント範囲, 8)
                End Sub),
            CloseMessageIfAny(),
            Act(Sub()
                    ' This is read before F1 so that it holds F8's outcome: completion, a
                    ' condition error or a cancelled save.
                    strMessage = gFrmプリント範囲.CntFP.mcntFPstrMsg
                    PressKey(gFrmプリント範囲, 1)
                End Sub))
        ' Returning Nothing when no file was written is what the no-data, wrong-condition and
        ' cancel tests assert.
        If Not File.Exists(CsvFile) Then Return Nothing
        ' The Japanese names asserted by callers compare equal only when decoded as Shift_JIS.
        Return File.ReadAllLines(CsvFile, Text.Encoding.GetEncoding("Shift_JIS"))
    End Function

    ''' <summary>Closes a message box if F8 showed one.</summary>
    Private Shared Function CloseMessageIfAny() As ScriptStep
        ' The counter is captured by the lambda, and each call of Body adds one to it.
        Dim intTry As Integer = 0
        Dim objClose As ScriptStep = CloseMessage()
        ' Body returns True once CloseMessage's body reports a box closed, or on the sixth call
        ' (intTry > 5). That lets a run where F8 showed no message box move on to the next step.
        Return New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                   intTry += 1
                                                                   Return objClose.Body() OrElse intTry > 5
                                                               End Function}
    End Function

    <Fact>
    Public Sub MonthlyCsvHoldsRanksAmountsRatiosAndOtherPerStoreDivisionAndAllStores()
        TestHelper.Prepare(SampleData.Rows)
        Dim strLines() As String = RunCsv("3", "2026/12/15", "2")
        Assert.Equal("ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ(月次)(SK3002)", strLines(0))
        Assert.StartsWith("店舗／事業部,店舗名称／事業部名称,順位,ﾌﾞﾗﾝﾄﾞ名称,前年売上＿実績,", strLines(1))
        Assert.Equal(2 + 4 * 3, strLines.Length)
        ' Shares divide by store 1's totals. Field 7 is 2000/2000 = 100.00, field 12 is 3000/5100
        ' = 58.82 and field 17 is 3000/6600 = 45.45. Field 10 is this year over last year,
        ' 3000/2000 = 150.00, and field 18 is field 16 over field 15, 900/3000 = 30.00.
        Assert.Equal("1,新宿店,1,ブランドB,2000,0,0.00,2000,100.00,500,150.00,3000,58.82,0,0.00,3000,900,45.45,30.00,0.00", strLines(2))
        Assert.Equal("1,新宿店,2,ブランドC,800,800,40.00,0,0.00,200,250.00,2000,39.22,0,0.00,2000,500,30.30,25.00,0.00", strLines(3))
        ' その他 is the remainder of the store total. For last year that is 4000 - 2000 - 800 = 1200,
        ' and for this year it is 6600 - 3000 - 2000 = 1600.
        Assert.Equal("1,新宿店,,その他,1200,1200,60.00,0,0.00,400,133.33,100,1.96,1500,100.00,1600,420,24.24,26.25,172.21", strLines(4))
        Assert.Equal("2,渋谷店,1,ブランドA,3000,3000,83.33,0,0.00,900,133.33,4000,100.00,0,0.00,4000,1000,72.73,25.00,62.00", strLines(5))
        Assert.Equal("10,東京事業部,1,ブランドA,4200,4200,75.00,0,0.00,1300,130.95,4000,65.57,1500,25.00,5500,1400,45.45,25.45,97.89", strLines(8))
        Assert.Equal("10,東京事業部,,その他,1400,1400,25.00,0,0.00,300,150.00,2100,34.43,0,0.00,2100,520,17.36,24.76,0.00", strLines(10))
        Assert.Equal(",店舗合計,,その他,1400,1400,25.00,0,0.00,300,150.00,2100,34.43,0,0.00,2100,520,17.36,24.76,0.00", strLines(13))
        Assert.Equal("ＣＳＶ書出しが終了しました。", strMessage)
        ' F8 keeps the folder of the chosen file, and F1 later writes that folder to the settings
        ' file (see StartTests).
        Assert.Equal(Path.GetDirectoryName(CsvFile), gstrIniCSV_WRITE_PATHLast)
    End Sub

    ''' <summary>Store 1's first two brands and its その他 row, this year and last year, for each mode.</summary>
    <Theory>
    <InlineData("1", "2026/12/15", Nothing, "1,新宿店,1,ブランドC,800,", "1,新宿店,2,ブランドD,0,", "1,新宿店,,その他,0,")>
    <InlineData("2", "2026/12/15", Nothing, "1,新宿店,1,ブランドC,800,", "1,新宿店,2,ブランドA,0,", "1,新宿店,,その他,0,")>
    <InlineData("4", "2026/12/15", Nothing, "1,新宿店,1,ブランドB,2000,", "1,新宿店,2,ブランドA,1200,", "1,新宿店,,その他,800,")>
    <InlineData("5", "2026/12/15", Nothing, "1,新宿店,1,ブランドD,0,", "1,新宿店,2,ブランドB,2000,", "1,新宿店,,その他,2000,")>
    <InlineData("6", "2026/12/10", "2026/12/14", "1,新宿店,1,ブランドB,2000,", "1,新宿店,2,ブランドA,0,", "1,新宿店,,その他,0,")>
    Public Sub EachPeriodModeRanksItsOwnRange(ByVal strMode As String, ByVal strDate As String, ByVal strDateTo As String,
                                              ByVal strFirst As String, ByVal strSecond As String, ByVal strOther As String)
        TestHelper.Prepare(SampleData.Rows)
        Dim strLines() As String = RunCsv(strMode, strDate, "2", strDateTo)
        Assert.StartsWith(strFirst, strLines(2))
        Assert.StartsWith(strSecond, strLines(3))
        Assert.StartsWith(strOther, strLines(4))
        ' This year's sales of the three rows.
        Dim decThisYear() As Decimal = strLines.Skip(2).Take(3).Select(Function(l) CDec(l.Split(","c)(15))).ToArray()
        ' Ranked rows follow this year's sales in descending order, such as 2000 then 500 in mode
        ' 2. その他 is not ranked and can be the largest, as 4400 in mode 5 shows.
        Dim decExpected() As Decimal = New Dictionary(Of String, Decimal()) From {
            {"1", {2000, 100, 0}}, {"2", {2000, 500, 100}}, {"4", {3000, 2400, 2100}}, {"5", {5100, 3000, 4400}}, {"6", {3000, 500, 0}}}(strMode)
        ' The end date is compared as yyyyMMdd: 20261214 for mode 6 and 20261215 for the other
        ' modes.
        Assert.Equal(decExpected, decThisYear)
        ' This year's range in the date manager ends on the To date in period mode, else on the date.
        Assert.Equal(CInt(Replace(If(strDateTo, strDate), "/", "")), gobj日付管理.mintEndDate)
    End Sub

    ''' <summary>With closing day 20 and the fiscal year from March, the month, quarter and year of a date.</summary>
    <Theory>
    <InlineData("3", "2026/12/25", "1,新宿店,1,ブランドA,0,", 900)>
    <InlineData("4", "2027/02/20", "1,新宿店,1,ブランドB,2000,", 3000)>
    <InlineData("5", "2027/02/20", "1,新宿店,1,ブランドD,0,", 5100)>
    <InlineData("4", "2027/02/21", "1,新宿店,1,ブランドA,0,", 0)>
    Public Sub RangesFollowTheClosingDayAndTheFiscalYear(ByVal strMode As String, ByVal strDate As String, ByVal strFirst As String, ByVal decSales As Decimal)
        ' The appended UPDATE sets the closing day to 20 before the program starts.
        TestHelper.Prepare(SampleData.Rows & "UPDATE SYSTEM_MST SET SIME = 20;")
        Dim strLines() As String = RunCsv(strMode, strDate, "1", strDate)
        ' 2026/12/25 falls after the 20th, so mode 3 covers the closing month that starts on
        ' 12/21. In the same way, 2027/02/21 opens the month that begins the fiscal year, so in
        ' mode 4 its quarter is ranked on 0 sales while 2027/02/20 gives 3000.
        Assert.StartsWith(strFirst, strLines(2))
        ' Field 15 is this year's sales.
        Assert.Equal(decSales, CDec(strLines(2).Split(","c)(15)))
    End Sub

    ''' <summary>With suppliers (here each brand's own code) or brands chosen by ticks (flag 10 in
    ''' the screen definition), only the ticked A and B are ranked.</summary>
    <Theory>
    <InlineData("Xml仕入先")>
    <InlineData("Xmlメーカー")>
    Public Sub TickedSuppliersOrBrandsAloneAreRanked(ByVal strItem As String)
        ' The regex keeps "<item>Dummy," and the next field through ${1}, and turns the flag that
        ' follows from 0000 into 0010. The UPDATE makes each supplier code equal its brand code,
        ' so ticking entries 0 and 1 of either form picks A and B.
        PrepareWithScreen(Function(s) Text.RegularExpressions.Regex.Replace(s, "(<" & strItem & ">Dummy,[^,]*,)0000", "${1}0010"),
                          SampleData.Rows & "UPDATE URIAGE SET SIIRE = MAKER;")
        Dim strLines() As String = RunCsv("3", "2026/12/15", "2", setup:=Sub()
                                                                         ' The supplier form is chosen for Xml仕入先 and the
                                                                         ' brand form otherwise.
                                                                         Dim frm As Frmプリント範囲.mFrm選択 = If(strItem = "Xml仕入先", gFrmプリント範囲.gFrm仕入選択, gFrmプリント範囲.gFrmメーカー選択)
                                                                         frm.mudtSET(0).blnSEL = True
                                                                         frm.mudtSET(1).blnSEL = True
                                                                     End Sub)
        Assert.StartsWith("1,新宿店,1,ブランドB,2000,", strLines(2))
        Assert.StartsWith("1,新宿店,2,ブランドA,1200,", strLines(3))
        Assert.DoesNotContain(strLines, Function(l) l.Contains("ブランドC") Or l.Contains("ブランドD"))
    End Sub

    <Fact>
    Public Sub StoresWithoutSalesGiveMessage15AndNoFile()
        TestHelper.Prepare(SampleData.Rows)
        ' Store 4 has no sales in the sample rows. The program therefore shows a message box,
        ' which CloseMessageIfAny closes, and writes no file.
        Assert.Null(RunCsv("3", "2026/12/15", "2", intStores:={4}))
        ' Messages must hold exactly this one text.
        Assert.Equal({"対象データがありません。"}, Messages)
    End Sub

    <Fact>
    Public Sub NoTickedLevelGivesMessage17AndNoFile()
        TestHelper.Prepare(SampleData.Rows)
        ' Unticking the first three levels leaves nothing to output. The error then appears on the
        ' panel's message line rather than in a box.
        Assert.Null(RunCsv("3", "2026/12/15", "2", setup:=Sub()
                                                           gFrmプリント範囲.chk1_1.Checked = False
                                                           gFrmプリント範囲.chk1_2.Checked = False
                                                           gFrmプリント範囲.chk1_3.Checked = False
                                                       End Sub))
        Assert.Equal("印刷条件に誤りがあります。", strMessage)
    End Sub

    ''' <summary>A date after its To date, and a 基準日付 that is no date written yyyy/MM/dd.</summary>
    <Theory>
    <InlineData("6", "2026/12/15", "2026/12/01")>
    <InlineData("3", "2026/13/45", Nothing)>
    Public Sub WrongDatesGiveMessage17AndNoFile(ByVal strMode As String, ByVal strDate As String, ByVal strDateTo As String)
        ' The first case has From after To in period mode. The second has month 13 and day 45,
        ' which is not a real date.
        TestHelper.Prepare(SampleData.Rows)
        Assert.Null(RunCsv(strMode, strDate, "2", strDateTo))
        Assert.Equal("印刷条件に誤りがあります。", strMessage)
    End Sub

    <Fact>
    Public Sub CancelledSaveDialogWritesNothing()
        TestHelper.Prepare(SampleData.Rows)
        ' This setup runs after RunCsv's own dialog function, so Cancel replaces the OK answer.
        Assert.Null(RunCsv("3", "2026/12/15", "2", setup:=Sub() gobjCommDB.mfncSaveDialog = Function(dlg) DialogResult.Cancel))
        Assert.Equal("保存をキャンセルしました。", strMessage)
    End Sub

End Class
