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

        ''' <summary>
        ''' Raised with the key number (1–24) when a key button is clicked.
        ''' </summary>
        Public Event FkeyClick(ByVal intKey As Integer)

        Public Sub mcntFP_Init()
        End Sub

        ''' <summary>
        ''' 1 draws the key buttons, 5 shows the message, 6 shows the progress.
        ''' </summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
        End Sub
    End Class

End Namespace
