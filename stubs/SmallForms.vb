' Stand-ins for small shared components: the input box (NnsTextBox), the master-lookup form
' (FrmMs_Get) and the password dialog. Written for this project from their callers.
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace

Namespace FrmMs_Get
    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As IDbConnection
    End Class
End Namespace

Namespace FrmPassWord
    ''' <summary>Asks for a number; mintPassWord holds it, or 0 when cancelled.</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer
        Public ReadOnly txtPassWord As New TextBox With {.UseSystemPasswordChar = True}

        Public Sub New()
            Text = "パスワード"
            ClientSize = New Size(260, 90)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Dim btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            txtPassWord.SetBounds(20, 16, 220, 24)
            btnOk.SetBounds(90, 52, 80, 28)
            Controls.Add(txtPassWord)
            Controls.Add(btnOk)
            AcceptButton = btnOk
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            txtPassWord.Text = ""
            txtPassWord.Focus()
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            If DialogResult <> DialogResult.OK OrElse Not Integer.TryParse(txtPassWord.Text, mintPassWord) Then
                mintPassWord = 0
            End If
            MyBase.OnFormClosed(e)
        End Sub
    End Class
End Namespace
