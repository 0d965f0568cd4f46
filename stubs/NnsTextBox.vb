' Stand-in for the maker's shared control NnsTextBox: a TextBox whose length is limited in
' Shift_JIS bytes.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox

        Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ''' <summary>
        ''' The most bytes the text may take; 0 for no limit.
        ''' </summary>
        Public Property MaxByte As Integer

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If MaxByte > 0 AndAlso Shift_JIS.GetByteCount(Text) > MaxByte Then
                Dim strText As String = Text
                Do While Shift_JIS.GetByteCount(strText) > MaxByte
                    strText = strText.Substring(0, strText.Length - 1)
                Loop
                Text = strText
                SelectionStart = Text.Length
                Return
            End If
            MyBase.OnTextChanged(e)
        End Sub
    End Class

End Namespace
