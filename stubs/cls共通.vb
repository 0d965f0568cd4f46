' Stand-in for the maker's shared library cls共通: the password form (only created here) and the
' date manager that works out periods from the system master's fiscal start and closing day.
Namespace cls共通

    Public Class mFrmPassWord
    End Class

    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        Public mintStartDate As Integer
        Public mintEndDate As Integer

        ''' <summary>
        ''' True when the start and end are real yyyymmdd dates and the start is not after the end.
        ''' </summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim dtmStart, dtmEnd As Date
            Return Date.TryParseExact(CStr(mintStartDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtmStart) _
                AndAlso Date.TryParseExact(CStr(mintEndDate), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtmEnd) _
                AndAlso dtmStart <= dtmEnd
        End Function

        ''' <summary>
        ''' The closing month (yyyymm) the end date falls in: a day after the closing day belongs to
        ''' the next month; a closing day of 0 or from 28 on closes at the month's end.
        ''' </summary>
        Public Function Fnc年月範囲取得() As Integer
            Dim intYM As Integer = mintEndDate \ 100
            If mint締日 > 0 AndAlso mint締日 < 28 AndAlso mintEndDate Mod 100 > mint締日 Then
                intYM = If(intYM Mod 100 = 12, intYM + 89, intYM + 1)
            End If
            Return intYM
        End Function
    End Class

End Namespace
