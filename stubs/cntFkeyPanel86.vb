' Stand-in for the shared F-key panel component (cntFkeyPanel86): a row of function-key
' buttons, a message line and a progress bar. Written for this project from its callers.
Namespace cntFkeyPanel86

    Public Enum Fix_FurePbar
        Buttons = 1
        Message = 5
        ProDeta = 6
    End Enum

    Public Class cntFkeyPanel86
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>(0) the maximum, (1) the value.</summary>
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly mbtnKey(12) As Button
        Private ReadOnly mlblMsg As New Label
        Private ReadOnly mpbrBar As New ProgressBar

        Public Sub New()
            For i As Integer = 1 To 12
                Dim btn As New Button With {.Tag = i, .Enabled = False, .Visible = False, .Font = New Font(Font.FontFamily, 8)}
                AddHandler btn.Click, Sub(s, ev) cntFkey_Down_Chk(CInt(CType(s, Button).Tag))
                mbtnKey(i) = btn
                Controls.Add(btn)
            Next
            mlblMsg.AutoSize = False
            mlblMsg.ForeColor = Color.Blue
            Controls.Add(mlblMsg)
            Controls.Add(mpbrBar)
            mcntFP_Init()
            Height = 99
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mbtnKey(12) Is Nothing Then Return
            Dim intW As Integer = Math.Max(40, (Width - 8) \ 12)
            For i As Integer = 1 To 12
                mbtnKey(i).SetBounds(4 + (i - 1) * intW, 34, intW - 4, 40)
            Next
            mlblMsg.SetBounds(4, 4, Width - 8, 24)
            mpbrBar.SetBounds(4, 78, Width - 8, 16)
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1 the buttons, 5 the message line, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case Fix_FurePbar.Buttons
                    For i As Integer = 1 To 12
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                            .BackColor = mcntFPcolBColor(i)
                            .ForeColor = mcntFPcolFColor(i)
                            .Visible = mcntFPstrB_NAME(i) <> ""
                            .Enabled = mcntFPintF_FUNC(i)
                        End With
                    Next
                Case Fix_FurePbar.Message
                    mlblMsg.Text = mcntFPstrMsg
                Case Fix_FurePbar.ProDeta
                    mpbrBar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpbrBar.Maximum))
            End Select
            Update()
        End Sub

        ''' <summary>Raises cntFkey_Down for a key that is on.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 And intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

    End Class

End Namespace
