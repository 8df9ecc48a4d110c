Imports SK3002.ModSK3002_Main

''' <summary>The print-range screen as the program lays it out, its store form, F-keys and the settings form.</summary>
Public Class ScreenTests

    ''' <summary>
    ''' The panel's buttons carry their key number in Tag. First throws if no button has the tag.
    ''' </summary>
    Private Shared Function PanelButton(ByVal intKey As Integer) As Button
        Return gFrmプリント範囲.CntFP.Controls.OfType(Of Button).First(Function(b) CInt(b.Tag) = intKey)
    End Function

    <Fact>
    Public Sub StartedWithMonthTheScreenShowsItsInputsAndGroupsAndItsF1ButtonEnds()
        TestHelper.Prepare(SampleData.Rows)
        Dim blnChecked() As Boolean = Nothing
        Dim blnShown() As Boolean = Nothing
        Dim strTexts() As String = Nothing
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub()
                    With gFrmプリント範囲
                        ' Started with "3", the mode radio rbn2_3 is checked. The first three
                        ' level boxes are ticked and chk1_4 is not.
                        blnChecked = {.rbn2_3.Checked, .rbn2_6.Checked, .chk1_1.Checked, .chk1_2.Checked, .chk1_3.Checked, .chk1_4.Checked}
                        ' A control counts as shown when the program placed it on a form, that is,
                        ' when it has a parent.
                        blnShown = {.txt店舗From.Parent IsNot Nothing, .txt年月From.Parent IsNot Nothing, .txt日付To.Parent IsNot Nothing,
                                    .txtレポートFrom.Parent IsNot Nothing, .txt季節To.Parent IsNot Nothing, .txt大分類From.Parent IsNot Nothing,
                                    .chk1_4.Parent IsNot Nothing}
                        ' A panel button's text is its two name lines joined by vbCrLf, which
                        ' gives "F8" over "ＣＳＶ".
                        strTexts = {.txt日付To.Text, .txtレポートTo.Text, .rbn2_3.Text, .chk1_2.Text, PanelButton(8).Text}
                    End With
                    PanelButton(1).PerformClick()
                End Sub))
        Assert.Equal({True, False, True, True, True, False}, blnChecked)
        Assert.Equal({False, True, True, True, True, False, False}, blnShown)
        ' The To date defaults to today as yyyy/MM/dd in the invariant culture, and the rank To
        ' defaults to 999.
        Assert.Equal({Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture), "999", "月　次", "事業部合計", "F8" & vbCrLf & "ＣＳＶ"}, strTexts)
    End Sub

    <Fact>
    Public Sub TicksInTheStoreFormChooseTheStoresOfTheRanking()
        TestHelper.Prepare(SampleData.Rows)
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "sk3002_store.csv")
        IO.File.Delete(strFile)
        Dim strListed() As String = Nothing
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub() gFrmプリント範囲.Controls.OfType(Of Button).First(Function(b) b.Text = "選択…").PerformClick()),
            New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                ' Body returns False until the store form is open.
                                                                ' It then records the listed items, ticks entry 1
                                                                ' and closes the form.
                                                                Dim frm As Form = OpenForm("mFrm店舗選択")
                                                                If frm Is Nothing Then Return False
                                                                Dim lst As CheckedListBox = frm.Controls.OfType(Of CheckedListBox).First()
                                                                strListed = lst.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
                                                                ' Entry 1 is "2 渋谷店", so store 2 alone is ticked.
                                                                lst.SetItemChecked(1, True)
                                                                frm.Close()
                                                                Return True
                                                            End Function},
            Act(Sub()
                    gobjCommDB.mfncSaveDialog = Function(dlg)
                                                    dlg.FileName = strFile
                                                    Return DialogResult.OK
                                                End Function
                    gFrmプリント範囲.txt日付From.Text = "2026/12/15"
                    gFrmプリント範囲.txtレポートFrom.Text = "1"
                    ' With levels 2 and 3 unticked and rank 1, the file holds store 2's rank-1 row
                    ' and its その他 row after the two heading lines.
                    gFrmプリント範囲.chk1_2.Checked = False
                    gFrmプリント範囲.chk1_3.Checked = False
                    PressKey(gFrmプリント範囲, 8)
                End Sub),
            Act(Sub() PressKey(gFrmプリント範囲, 1)))
        Assert.Equal({"1 新宿店", "2 渋谷店", "3 大阪店", "4 横浜店"}, strListed)
        Dim strLines() As String = IO.File.ReadAllLines(strFile, Text.Encoding.GetEncoding("Shift_JIS"))
        ' Only the first four fields of each data row are compared.
        Assert.Equal({"2,渋谷店,1,ブランドA", "2,渋谷店,,その他"}, strLines.Skip(2).Select(Function(l) String.Join(",", l.Split(","c).Take(4))).ToArray())
    End Sub

    ''' <summary>Shift+F5 asks for the password; a wrong one closes the settings form, the right one keeps it.</summary>
    <Theory>
    <InlineData("1", False)>
    <InlineData("1234", True)>
    Public Sub ShiftF5OpensTheSettingsFormOnlyWithTheSuperPassword(ByVal strPassWord As String, ByVal blnOpen As Boolean)
        TestHelper.Prepare()
        ' Key 17 is Shift+F5 (12 + 5). A wrong password shows a message box that CloseMessage
        ' closes; with the right one, a step that finishes at once stands in its place.
        RunProgram("3",
            WaitFor(Function() gFrmプリント範囲.Visible),
            Act(Sub() PressKey(gFrmプリント範囲, 17)),
            New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                Dim frm As FrmPassWord.mFrmPassWord = CType(OpenForm("mFrmPassWord"), FrmPassWord.mFrmPassWord)
                                                                If frm Is Nothing Then Return False
                                                                frm.txtPassWord.Text = strPassWord
                                                                ' Setting DialogResult on a form shown modally
                                                                ' closes it with that result.
                                                                frm.DialogResult = DialogResult.OK
                                                                Return True
                                                            End Function},
            If(blnOpen, New ScriptStep With {.WhileBusy = True, .Body = Function() True}, CloseMessage()),
            New ScriptStep With {.WhileBusy = True, .Body = Function()
                                                                ' The settings form stays open with the right password
                                                                ' (then its F1 closes it) and closes with a wrong one.
                                                                If OpenForm("mFrmPassWord") IsNot Nothing Or OpenForm("MessageBoxForm") IsNot Nothing Then Return False
                                                                ' A wrong password must leave no settings form. A
                                                                ' right one must leave it open, and its F1 then
                                                                ' closes it.
                                                                Dim frm As Form = OpenForm("FrmSK3002_設定")
                                                                If Not blnOpen Then Return frm Is Nothing
                                                                If frm Is Nothing Then Return False
                                                                PressKey(frm, 1)
                                                                Return True
                                                            End Function},
            WaitFor(Function() OpenForm("FrmSK3002_設定") Is Nothing),
            Act(Sub() PressKey(gFrmプリント範囲, 1)))
        ' The right password gives no message. The wrong one gives exactly this one.
        Assert.Equal(If(blnOpen, {}, {"パスワードが違います。処理を終了します。"}), Messages.ToArray())
    End Sub

End Class
