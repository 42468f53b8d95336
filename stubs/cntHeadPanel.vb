' Stand-in for the maker's shared header panel (cntHaedPanel.dll): a strip of labels, slot 0 the title.
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private ReadOnly mlbl(11) As Label

        Public Sub New()
            Dim i As Integer
            For i = 0 To 11
                mlbl(i) = New Label With {.AutoSize = True, .Name = "lblHP" & i}
                If i = 0 Then
                    mlbl(i).Location = New Point(10, 8)
                    mlbl(i).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
                Else
                    mlbl(i).Location = New Point(10 + ((i - 1) Mod 6) * 160, 50 + ((i - 1) \ 6) * 22)
                End If
                Controls.Add(mlbl(i))
            Next
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            Dim i As Integer
            For i = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            Dim i As Integer
            For i = 0 To 11
                mlbl(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace
