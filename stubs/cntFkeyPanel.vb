' Stand-ins for the company's common controls (outside code that can't be had): the function
' key panel with its message line and progress bar, and the input text box.
Namespace cntFkeyPanel
    ''' <summary>
    ''' Lays a message line and progress bar over 24 hidden key buttons, each raising FkeyClick with
    ''' its number. Callers fill the public arrays, then call cntsubFP_Disp to copy them to the
    ''' screen: keys 13-24 get a Shift+ prefix, and a key shows only when its bottom name is
    ''' non-empty.
    ''' </summary>
    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>0: the progress maximum, 1: its value.</summary>
        Public mcntFPintPbar(1) As Integer
        ''' <summary>Raised when the button of key n is clicked.</summary>
        Public Event FkeyClick(ByVal intKey As Integer)

        Friend ReadOnly mbtnKey(24) As Button
        Private ReadOnly mlblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft, .ForeColor = Color.Navy}
        Private ReadOnly mpgbBar As New ProgressBar With {.Dock = DockStyle.Right, .Width = 200}
        Private ReadOnly mpnlKeys As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 46}

        Public Sub New()
            Height = 74
            Dim pnlMsg As New Panel With {.Dock = DockStyle.Top, .Height = 24}
            pnlMsg.Controls.Add(mlblMsg)
            pnlMsg.Controls.Add(mpgbBar)
            Controls.Add(mpnlKeys)
            Controls.Add(pnlMsg)
            For intI As Integer = 1 To 24
                Dim intKey = intI
                mbtnKey(intI) = New Button With {.Size = New Size(76, 40), .Visible = False}
                AddHandler mbtnKey(intI).Click, Sub() RaiseEvent FkeyClick(intKey)
                mpnlKeys.Controls.Add(mbtnKey(intI))
            Next
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = Color.Black
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1: the keys, 5: the message, 6: the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intKind As Integer)
            Select Case intKind
                Case 1
                    For intI As Integer = 1 To 24
                        With mbtnKey(intI)
                            .Text = If(intI > 12, "Shift+", "") & mcntFPstrL_NAME(intI).Trim() & vbCrLf & mcntFPstrB_NAME(intI)
                            .BackColor = mcntFPcolBColor(intI)
                            .ForeColor = mcntFPcolFColor(intI)
                            .Visible = mcntFPstrB_NAME(intI) <> ""
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpgbBar.Maximum = Math.Max(0, mcntFPintPbar(0))
                    mpgbBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpgbBar.Maximum))
            End Select
        End Sub
    End Class
End Namespace

Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
