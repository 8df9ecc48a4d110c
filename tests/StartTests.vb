Imports System.IO
Imports SK3002.ModSK3002_Main

''' <summary>
''' Tests of the start: the header slots, the screen definition file, and the settings F1 saves.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsHeaderWritesScreenDefinitionAndF1SavesSettings()
        TestHelper.Prepare()
        Dim strHeader() As String = Nothing
        TestHelper.RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub()
                    strHeader = gFrmプリント範囲.CntHP.mcntHP_NAME.ToArray()
                    ' F1 writes the person in charge padded to five digits, so 42 becomes 00042 in
                    ' the settings file.
                    gFrmプリント範囲.glngIni担当者 = 42
                    gstrIniCSV_WRITE_PATHLast = "/tmp/last"
                    PressKey(gFrmプリント範囲, 1)
                End Sub))
        Assert.Equal("ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ", strHeader(0))
        Assert.Equal("本部", strHeader(1))
        Assert.Equal("99999", strHeader(4))
        Assert.Equal("1", strHeader(6))
        Assert.Equal("00001", strHeader(8))
        Assert.True(File.Exists(ScreenFile))
        Dim strSetting As String = File.ReadAllText(SettingFile)
        Assert.Contains("<Xml担当者>00042</Xml担当者>", strSetting)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/last</XmlCSV_WRITE_PATHLast>", strSetting)
    End Sub

    <Fact>
    Public Sub APresentScreenDefinitionIsReadBack()
        ' The search text includes the title's three trailing spaces, so the header slot must read
        ' exactly the new title.
        PrepareWithScreen(Function(s) s.Replace("ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ   ", "試験用の表題"))
        Dim strTitle As String = Nothing
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub()
                    strTitle = gFrmプリント範囲.CntHP.mcntHP_NAME(0)
                    PressKey(gFrmプリント範囲, 1)
                End Sub))
        Assert.Equal("試験用の表題", strTitle)
    End Sub

    <Fact>
    Public Sub ABrokenScreenDefinitionShowsMessage90AndEnds()
        TestHelper.Prepare()
        ' The definition is cut off mid-element. The start shows one message box, which
        ' CloseMessage closes, and the print-range form is never created.
        File.WriteAllText(ScreenFile, "<XmlData><Xml名称>")
        RunProgram("3", CloseMessage())
        Assert.Equal({"画面定義ファイルが読めません。"}, Messages)
        Assert.Null(gFrmプリント範囲)
    End Sub

End Class
