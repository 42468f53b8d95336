' Stand-in for the maker's shared function-key footer (cntFkeyPanel.dll): buttons for F1-F12, a message
' line and a progress bar. Slots 13-24 (Shift+F1-F12) are kept but have no button.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>0: the bar's maximum, 1: its value.</summary>
        Public mcntFPintPbar(1) As Integer
        Public mcntFPstrMsg As String = ""

        Public Event cntFkey_Down(ByVal e As Integer)

        Private ReadOnly mbtn(12) As Button
        Private ReadOnly mlblMsg As New Label With {.Name = "lblMsg", .Location = New Point(4, 4), .Size = New Size(700, 20)}
        Private ReadOnly mpbr As New ProgressBar With {.Location = New Point(710, 4), .Size = New Size(290, 18)}

        Public Sub New()
            Dim i As Integer
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For i = 1 To 12
                mbtn(i) = New Button With {.Name = "btnF" & i, .Tag = i, .TabStop = False,
                                           .Location = New Point(4 + (i - 1) * 83, 30), .Size = New Size(80, 60)}
                AddHandler mbtn(i).Click, Sub(sender As Object, e As EventArgs) cntFkey_Down_Chk(CInt(CType(sender, Button).Tag))
                Controls.Add(mbtn(i))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            Dim i As Integer
            For i = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1 redraws the keys, 5 the message line, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intKind As Integer)
            Dim i As Integer
            Select Case intKind
                Case 1
                    For i = 1 To 12
                        mbtn(i).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        mbtn(i).BackColor = mcntFPcolBColor(i)
                        mbtn(i).ForeColor = mcntFPcolFColor(i)
                        mbtn(i).Enabled = mcntFPintF_FUNC(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    mpbr.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
                    mpbr.Refresh()
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down for key n when that key is switched on.</summary>
        Public Sub cntFkey_Down_Chk(ByVal n As Integer)
            If n >= 1 And n <= 24 AndAlso mcntFPintF_FUNC(n) Then
                RaiseEvent cntFkey_Down(n)
            End If
        End Sub

    End Class

End Namespace
