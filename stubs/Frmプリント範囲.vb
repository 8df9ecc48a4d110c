' Stand-in for the shared print-range screen (Frmプリント範囲): lays out its inputs, check boxes
' and radio buttons from the screen definition, turns F-keys into Frmプリント範囲_Out, and holds the
' selection forms of the free choices. Written for this project from its callers.
Imports Mono.Data.Sqlite

Namespace Frmプリント範囲

    Public Class mFrmプリント範囲
        Inherits Form

        Public Event Frmプリント範囲_ShownGo()
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
        Public Event Frmプリント範囲_Lost(ByVal e As Integer)
        Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)
        Public Event Frmプリント範囲_Disp_New_Go()

        Public mcnnMate As SqliteConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData() As udtCommandData
        Public gudt項目Data() As udt項目Data
        Public gudtチェックボックス項目Data() As udtボックス項目Data
        Public gudtラジオボックス項目Data() As udtボックス項目Data
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel As Boolean
        ''' <summary>On while an input lies outside its range or its From is after its To.</summary>
        Public mblnERR_On As Boolean
        Public glngIni担当者 As Long

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86

        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To As New NnsTextBox.NnsTextBox
        Public txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To As New NnsTextBox.NnsTextBox
        Public txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo, txt商品From, txt商品To As New NnsTextBox.NnsTextBox
        Public txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo As New NnsTextBox.NnsTextBox
        Public txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public txt品番From, txt品番to, txtカラーFrom, txtカラーTo, txtサイズFrom, txtサイズTo As New NnsTextBox.NnsTextBox
        Public txt季節From, txt季節To, txt年月日From, txt年月日To As New NnsTextBox.NnsTextBox

        Public chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6 As New CheckBox
        Public chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6 As New CheckBox
        Public rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6 As New RadioButton
        Public rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6 As New RadioButton

        Public gFrm店舗選択 As New mFrm店舗選択
        Public gFrm部門選択 As New mFrm部門選択
        Public gFrm仕入選択 As New mFrm仕入選択
        Public gFrmメーカー選択 As New mFrmメーカー選択
        Public gFrm季節選択 As New mFrm季節選択

        ''' <summary>The From and To boxes of items 1 to 20, in the order of the screen definition.</summary>
        Private mtxtFrom(), mtxtTo() As NnsTextBox.NnsTextBox
        Private mblnLaidOut As Boolean

        Public Sub New()
            Text = "プリント範囲"
            ClientSize = New Size(880, 590)
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom,
                txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From}
            mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo,
                txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To}
            CntHP.SetBounds(0, 0, 880, 80)
            CntFP.SetBounds(0, 490, 880, 99)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
        End Sub

        ''' <summary>
        ''' Shows the screen. Under Mono a disabled form ignores Close, and the program's host form is
        ''' disabled and closes right after this screen, so the forms behind it are enabled again.
        ''' </summary>
        Public Shadows Function ShowDialog() As DialogResult
            Dim objResult As DialogResult = MyBase.ShowDialog()
            ' Form.ShowDialog only re-enables the windows it disabled for the modal loop. This
            ' stub enables every open form once the dialog returns, including forms that were
            ' disabled before it opened. Because the method is declared Shadows, a caller holding
            ' the screen as a plain Form gets the base ShowDialog and skips this loop.
            For Each frm As Form In Application.OpenForms
                frm.Enabled = True
            Next
            Return objResult
        End Function

        ''' <summary>Lets the F-keys through; Fkey says which of them raise Frmプリント範囲_Out.</summary>
        Public Sub subFkey_Function()
            KeyPreview = True
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            glngIni担当者 = CLng(Val(gobjCommDB.Xml初期設定.Xml担当者))
            If Not mblnLaidOut Then
                mblnLaidOut = True
                subLayout()
            End If
            subBoxes_Check(gudtチェックボックス項目Data(1), {chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6})
            subBoxes_Check(gudtチェックボックス項目Data(2), {chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6})
            subBoxes_Check(gudtラジオボックス項目Data(1), {rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6})
            subBoxes_Check(gudtラジオボックス項目Data(2), {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6})
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            RaiseEvent Frmプリント範囲_ShownGo()
        End Sub

        Private Sub subLayout()
            ' 基準日付 (item 3) starts with the system date written yyyy/MM/dd.
            Dim strSysdate As String = Format(gobjCommDB.mintSYSDATE, "0000/00/00")
            For i As Integer = 1 To 20
                Dim udt As udt項目Data = gudt項目Data(i)
                If udt.mintFlag = 0 Then Continue For
                Controls.Add(New Label With {.Text = udt.mstrName.Trim(), .AutoSize = False, .Bounds = New Rectangle(udt.mintPosX, udt.mintPosY + 3, 128, 20)})
                If udt.mintFlag = 10 Or udt.mintFlag = 11 Then
                    Dim frm選択 As mFrm選択 = fnc選択Form(i)
                    Dim btn As New Button With {.Text = "選択…", .Bounds = New Rectangle(udt.mintPosX + 130, udt.mintPosY, 90, 24)}
                    AddHandler btn.Click, Sub()
                                              frm選択.ShowDialog(Me)
                                              RaiseEvent Frmプリント範囲_Disp_New_Go()
                                          End Sub
                    Controls.Add(btn)
                    If frm選択 IsNot Nothing Then frm選択.subList_Set(mcnnMate)
                    Continue For
                End If
                Dim intWidth As Integer = Math.Max(40, udt.mintNnsMaxByte * 9 + 8)
                subBox_Add(mtxtFrom(i), 2 * i - 1, udt.mintPosX + 130, udt.mintPosY, intWidth, If(i = 3, strSysdate, If(i = 16, udt.mstrInitFrom, CStr(udt.mlngInitFrom))))
                Controls.Add(New Label With {.Text = "～", .AutoSize = True, .Location = New Point(udt.mintPosX + 134 + intWidth, udt.mintPosY + 3)})
                subBox_Add(mtxtTo(i), 2 * i, udt.mintPosX + 156 + intWidth, udt.mintPosY, intWidth, If(i = 3, strSysdate, If(i = 16, udt.mstrInitTo, CStr(udt.mlngInitTo))))
            Next
            subGroup_Add(New GroupBox, gudtチェックボックス項目Data(1), {chk1_1, chk1_2, chk1_3, chk1_4, chk1_5, chk1_6}, Sub(n) RaiseEvent Frmプリント範囲_Chk1Chg(n))
            subGroup_Add(New GroupBox, gudtチェックボックス項目Data(2), {chk2_1, chk2_2, chk2_3, chk2_4, chk2_5, chk2_6}, Sub(n) RaiseEvent Frmプリント範囲_Chk2chg(n))
            subGroup_Add(New GroupBox, gudtラジオボックス項目Data(1), {rbn1_1, rbn1_2, rbn1_3, rbn1_4, rbn1_5, rbn1_6}, Sub(n) RaiseEvent Frmプリント範囲_Rbn1Chg(n))
            subGroup_Add(New GroupBox, gudtラジオボックス項目Data(2), {rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6}, Sub(n) RaiseEvent Frmプリント範囲_Rbn2Chg(n))
        End Sub

        Private Function fnc選択Form(ByVal intItem As Integer) As mFrm選択
            Select Case intItem
                Case 1 : Return gFrm店舗選択
                Case 6 : Return gFrm部門選択
                Case 7 : Return gFrm仕入選択
                Case 8 : Return gFrmメーカー選択
                Case 19 : Return gFrm季節選択
            End Select
            Return Nothing
        End Function

        Private Sub subBox_Add(ByVal txt As NnsTextBox.NnsTextBox, ByVal intNo As Integer, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal strText As String)
            txt.SetBounds(intX, intY, intWidth, 22)
            txt.Text = strText
            AddHandler txt.Enter, Sub() RaiseEvent Frmプリント範囲_TxtIn(intNo)
            AddHandler txt.Leave, Sub() RaiseEvent Frmプリント範囲_Lost(intNo)
            AddHandler txt.TextChanged, Sub()
                                            subRange_Check()
                                            RaiseEvent Frmプリント範囲_Txtchg(intNo)
                                        End Sub
            Controls.Add(txt)
        End Sub

        Private Sub subGroup_Add(ByVal gbx As GroupBox, ByVal udtData As udtボックス項目Data, ByVal objBoxes() As ButtonBase, ByVal subChanged As Action(Of Integer))
            If udtData.mintFlag = 0 Then Return
            gbx.Text = udtData.mstrGbxNm.Trim()
            gbx.Bounds = New Rectangle(udtData.mintLocationX, udtData.mintLocationY, udtData.mintSizeWidth, udtData.mintSizeHeight)
            Dim blnFlag() As Boolean = {udtData.mblnchkNm1Flag, udtData.mblnchkNm2Flag, udtData.mblnchkNm3Flag, udtData.mblnchkNm4Flag, udtData.mblnchkNm5Flag, udtData.mblnchkNm6Flag}
            Dim intX() As Integer = {udtData.mintchkNm1_X, udtData.mintchkNm2_X, udtData.mintchkNm3_X, udtData.mintchkNm4_X, udtData.mintchkNm5_X, udtData.mintchkNm6_X}
            Dim intY() As Integer = {udtData.mintchkNm1_Y, udtData.mintchkNm2_Y, udtData.mintchkNm3_Y, udtData.mintchkNm4_Y, udtData.mintchkNm5_Y, udtData.mintchkNm6_Y}
            Dim strName() As String = {udtData.mstrchkNm1, udtData.mstrchkNm2, udtData.mstrchkNm3, udtData.mstrchkNm4, udtData.mstrchkNm5, udtData.mstrchkNm6}
            For i As Integer = 0 To 5
                Dim intNo As Integer = i + 1
                If Not blnFlag(i) Then Continue For
                objBoxes(i).Text = strName(i).Trim()
                objBoxes(i).Bounds = New Rectangle(intX(i), intY(i), 120, 24)
                If TypeOf objBoxes(i) Is CheckBox Then
                    AddHandler CType(objBoxes(i), CheckBox).CheckedChanged, Sub() subChanged(intNo)
                Else
                    AddHandler CType(objBoxes(i), RadioButton).CheckedChanged, Sub() subChanged(intNo)
                End If
                gbx.Controls.Add(objBoxes(i))
            Next
            Controls.Add(gbx)
        End Sub

        ''' <summary>
        ''' Checks the boxes of a group as its mblnchkNmN_Chk say; in a radio group the first button
        ''' that is on is the one selected.
        ''' </summary>
        Private Sub subBoxes_Check(ByVal udtData As udtボックス項目Data, ByVal objBoxes() As ButtonBase)
            Dim blnChk() As Boolean = {udtData.mblnchkNm1_Chk, udtData.mblnchkNm2_Chk, udtData.mblnchkNm3_Chk, udtData.mblnchkNm4_Chk, udtData.mblnchkNm5_Chk, udtData.mblnchkNm6_Chk}
            For i As Integer = 0 To 5
                If TypeOf objBoxes(i) Is CheckBox Then
                    CType(objBoxes(i), CheckBox).Checked = blnChk(i)
                ElseIf blnChk(i) Then
                    CType(objBoxes(i), RadioButton).Checked = True
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets mblnERR_On when a shown range lies outside InitFrom..InitTo or runs backwards, or when
        ''' 基準日付 (item 3) holds a text that is not a date written yyyy/MM/dd.
        ''' </summary>
        Private Sub subRange_Check()
            mblnERR_On = False
            For i As Integer = 1 To 20
                If gudt項目Data(i).mintFlag <> 1 Then Continue For
                With gudt項目Data(i)
                    If i = 16 Then
                        If String.CompareOrdinal(mtxtFrom(i).Text, mtxtTo(i).Text) > 0 Then mblnERR_On = True
                        Continue For
                    End If
                    If i = 3 AndAlso Not {mtxtFrom(i).Text, mtxtTo(i).Text}.All(Function(s) Date.TryParseExact(s, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Nothing)) Then
                        mblnERR_On = True
                        Continue For
                    End If
                    Dim lngFrom, lngTo As Long
                    If Not Long.TryParse(mtxtFrom(i).Text.Replace("/", ""), lngFrom) OrElse Not Long.TryParse(mtxtTo(i).Text.Replace("/", ""), lngTo) _
                        OrElse lngFrom < .mlngInitFrom OrElse lngTo > .mlngInitTo OrElse lngFrom > lngTo Then
                        mblnERR_On = True
                    End If
                End With
            Next
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Out(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subFkey_Out(e)
        End Sub

        Private Sub subFkey_Out(ByVal intKey As Integer)
            If Not Fkey(intKey) Then Return
            RaiseEvent Frmプリント範囲_Out(intKey)
            If Not IsDisposed AndAlso Visible Then RaiseEvent Frmプリント範囲_Disp_New_Go()
        End Sub

    End Class

    ''' <summary>A ticked list of codes from a master.</summary>
    Public Structure udt選択
        Public intCd As Integer
        Public strNm As String
        Public blnSEL As Boolean
        Public ReadOnly Property blnTSEL As Boolean
            Get
                Return blnSEL
            End Get
        End Property
        Public ReadOnly Property blnBSEL As Boolean
            Get
                Return blnSEL
            End Get
        End Property
    End Structure

    ''' <summary>A form that lists the codes of a master with a tick each.</summary>
    Public MustInherit Class mFrm選択
        Inherits Form

        Public mudtSET() As udt選択 = {}
        Private ReadOnly mlst As New CheckedListBox With {.CheckOnClick = True, .Bounds = New Rectangle(8, 8, 304, 330)}

        Protected MustOverride ReadOnly Property mstrSQL As String

        Public Sub New()
            Text = "選択"
            ClientSize = New Size(320, 384)
            StartPosition = FormStartPosition.CenterParent
            Dim btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(120, 346, 80, 30)}
            Controls.Add(mlst)
            Controls.Add(btnOk)
            AcceptButton = btnOk
        End Sub

        ''' <summary>Reads the codes and names from the master.</summary>
        Public Sub subList_Set(ByVal cnn As SqliteConnection)
            Dim lstSet As New List(Of udt選択)
            Using cmd As New SqliteCommand(mstrSQL, cnn), rdr = cmd.ExecuteReader()
                While rdr.Read()
                    lstSet.Add(New udt選択 With {.intCd = CInt(rdr(0)), .strNm = CStr(rdr(1))})
                End While
            End Using
            mudtSET = lstSet.ToArray()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            mlst.Items.Clear()
            For Each udt As udt選択 In mudtSET
                mlst.Items.Add(udt.intCd & " " & udt.strNm, udt.blnSEL)
            Next
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            For i As Integer = 0 To mudtSET.Length - 1
                mudtSET(i).blnSEL = mlst.GetItemChecked(i)
            Next
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    Public Class mFrm店舗選択
        Inherits mFrm選択
        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT CD, NM FROM TENPO_MST ORDER BY CD"
        Public ReadOnly Property mintTenpo_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtTENPO_SET As udt選択()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    Public Class mFrmメーカー選択
        Inherits mFrm選択
        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT DISTINCT CD, NM FROM MAKER_MST ORDER BY CD"
        Public ReadOnly Property mintmaker_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtmaker_SET As udt選択()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    ''' <summary>Departments, suppliers and seasons have no master here: their codes come from the sales lines.</summary>
    Public Class mFrm部門選択
        Inherits mFrm選択
        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT DISTINCT BUMON, '' FROM URIAGE ORDER BY BUMON"
        Public ReadOnly Property mintBumon_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtBUMON_SET As udt選択()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    Public Class mFrm仕入選択
        Inherits mFrm選択
        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT DISTINCT SIIRE, '' FROM URIAGE ORDER BY SIIRE"
        Public ReadOnly Property mintSiire_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtSiire_SET As udt選択()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

    Public Class mFrm季節選択
        Inherits mFrm選択
        Protected Overrides ReadOnly Property mstrSQL As String = "SELECT DISTINCT KISETU, '' FROM URIAGE ORDER BY KISETU"
        Public ReadOnly Property mintKisetu_Max As Integer
            Get
                Return mudtSET.Length
            End Get
        End Property
        Public ReadOnly Property mudtKISETU_SET As udt選択()
            Get
                Return mudtSET
            End Get
        End Property
    End Class

End Namespace
