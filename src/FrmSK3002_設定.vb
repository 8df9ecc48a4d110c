' Settings screen for the brand sales ranking. When first shown, it sets up the header and
' function-key panels and then asks for the supervisor password, closing itself if the password
' does not match. F1 to F12 presses go to the function-key panel, which raises cntFkey_Down back
' into this form, where F1 closes the screen.
Option Explicit On

Imports cntFkeyPanel86
Imports cntHaedPanel86
Imports System.Data.OracleClient
Imports SK3002.ModSK3002_Main

Public Class FrmSK3002_設定
    ''' <summary>
    ''' Enable state for each panel key, indexed 1 to 24 as the panel numbers them; the Shown loop
    ''' never fills index 0.
    ''' </summary>
    Dim Fkey(24) As Boolean
    ''' <summary>
    ''' Panel key numbers equal the F-key digit (F1 is 1, F3 is 3, F12 is 12), the same numbers that
    ''' KeyDown computes and that cntFkey_Down reports back.
    ''' </summary>
    Const F終了 As Integer = 1               '終了
    Const F中止 As Integer = 3               '中止
    Const F実行 As Integer = 12               '実行

    '************************************************************************************************
    '*　機能：画面表示時の初期設定
    '*	入力：なし
    '*	出力：なし
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub FrmSK3002_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        CntHP.mcntHP_Init()
        CntFP.mcntFP_Init()

        CntHP.mcntHP_NAME(0) = "ﾌﾞﾗﾝﾄﾞ別売上比較ﾗﾝｷﾝｸﾞ　設定"
        CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(0) = True

        'F1終了ボタン
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        'F3中止ボタン
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red


        'F12実行ボタン
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen


        '初期設定
        Dim i As Integer
        ' Taken after the three keys are configured, so this snapshot records F1, F3 and F12 as
        ' enabled.
        For i = 1 To 24
            '後で使う
            Fkey(i) = CntFP.mcntFPintF_FUNC(i)
        Next
        '画面表示
        CntFP.cntsubFP_Disp(1)


        ' Runs only after the panels are drawn; a wrong password closes the form straight from the
        ' Shown handler.
        Call sub処理開始()
    End Sub

    '************************************************************************************************
    '*　機能：Fキー押下処理
    '*	入力：なし
    '*	出力：なし
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub FrmSK3002_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            ' Keys.F1 to Keys.F12 are consecutive codes, so subtracting F1 and adding 1 gives the
            ' panel key number, e.g. F12 gives 12; keys outside that span are ignored.
            CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If
    End Sub

    '************************************************************************************************
    '*　機能：cntFkeyPanelのFキーマクロ
    '*　備考：キーコードを返します
    '************************************************************************************************
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' Only F1 has an action; F3 and F12 reach empty cases.
        Select Case e
            Case F終了                      'Ｆ１終了ボタン
                Me.Close()
            Case F中止                      'Ｆ３中止ボタン
            Case F実行                     'Ｆ12実行ボタン

        End Select

    End Sub

    '************************************************************************************************
    '*　機能：パスワードチェック
    '*	入力：なし
    '*	出力：なし
    '*	備考：
    '*	履歴：
    '************************************************************************************************
    Private Sub sub処理開始()
        'パスワードチェック

        gobjPassWord.ShowDialog()

        ' The password form is shared and global, so mintPassWord holds whatever its last
        ' ShowDialog left; any value other than the ini supervisor password ends the screen.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If
    End Sub

End Class
