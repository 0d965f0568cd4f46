' Stand-in for the maker's shared control cntFkeyPanel: the function-key buttons, the message
' line and the progress bar at the foot of a screen.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits System.Windows.Forms.UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        Public ReadOnly flpKey As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 48}
        Public ReadOnly lblMsg As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 22, .ForeColor = Color.Blue}
        Public ReadOnly pbrBar As New ProgressBar With {.Dock = DockStyle.Top, .Height = 12}

        ''' <summary>
        ''' Raised with the key number (1–24) when a key button is clicked.
        ''' </summary>
        Public Event FkeyClick(ByVal intKey As Integer)

        Public Sub New()
            Height = 84
            Controls.AddRange(New Control() {pbrBar, lblMsg, flpKey})
        End Sub

        Public Sub mcntFP_Init()
            For intI As Integer = 0 To 24
                mcntFPintF_FUNC(intI) = False
                mcntFPstrL_NAME(intI) = ""
                mcntFPstrB_NAME(intI) = ""
                mcntFPcolBColor(intI) = SystemColors.Control
                mcntFPcolFColor(intI) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>
        ''' 1 draws the key buttons (those with a name), 5 shows the message, 6 shows the progress.
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    flpKey.Controls.Clear()
                    For intI As Integer = 1 To 24
                        If mcntFPstrB_NAME(intI) = "" Then Continue For
                        Dim intKey As Integer = intI
                        Dim btn As New Button With {.Name = "btnF" & intI, .Size = New Size(72, 42), .Enabled = mcntFPintF_FUNC(intI),
                            .Text = If(intI > 12, "S-", "") & mcntFPstrL_NAME(intI).Trim() & vbCrLf & mcntFPstrB_NAME(intI),
                            .BackColor = mcntFPcolBColor(intI), .ForeColor = mcntFPcolFColor(intI)}
                        AddHandler btn.Click, Sub() RaiseEvent FkeyClick(intKey)
                        flpKey.Controls.Add(btn)
                    Next
                Case 5
                    lblMsg.Text = mcntFPstrMsg
                    lblMsg.Refresh()
                Case 6
                    pbrBar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    pbrBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), pbrBar.Maximum))
                    pbrBar.Refresh()
            End Select
        End Sub
    End Class

End Namespace
