' Stand-in for the shared header panel component (cntHeadPanel86): twelve text slots across the
' top of a screen. Written for this project from its callers.
Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlblName(11) As Label

        Public Sub New()
            BackColor = Color.SteelBlue
            For i As Integer = 0 To 11
                mlblName(i) = New Label With {.AutoSize = False, .ForeColor = Color.White}
                Controls.Add(mlblName(i))
            Next
            mcntHP_Init()
            Height = 80
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If mlblName(11) Is Nothing Then Return
            ' Slot 0 the title, 1 the name, 2 the version; 3 to 10 in label/value pairs below;
            ' 11 the printer.
            mlblName(0).SetBounds(8, 6, Width \ 2, 28)
            mlblName(0).Font = New Font(Font.FontFamily, 14, FontStyle.Bold)
            mlblName(1).SetBounds(Width \ 2 + 16, 6, Width \ 4, 24)
            mlblName(2).SetBounds(Width * 3 \ 4 + 16, 6, Width \ 4 - 24, 24)
            For i As Integer = 3 To 10
                mlblName(i).SetBounds(8 + (i - 3) * ((Width - 16) \ 8), 44, (Width - 16) \ 8, 20)
            Next
            mlblName(11).SetBounds(8, 62, Width - 16, 18)
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace
