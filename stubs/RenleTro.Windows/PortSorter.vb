' Stand-in for the RenleTro serial port name comparer: orders port names by their text prefix,
' then by their trailing number (COM2 before COM10, /dev/ttyS2 before /dev/ttyS10).
Namespace RenleTro.Communications

    Public Class PortSorter
        Implements IComparer(Of String), IComparer

        Public Function Compare(x As String, y As String) As Integer Implements IComparer(Of String).Compare
            If x Is Nothing OrElse y Is Nothing Then
                Return If(x Is Nothing, If(y Is Nothing, 0, -1), 1)
            End If

            Dim xDigits As String = TrailingDigits(x)
            Dim yDigits As String = TrailingDigits(y)
            Dim result As Integer = String.Compare(x.Substring(0, x.Length - xDigits.Length),
                                                   y.Substring(0, y.Length - yDigits.Length),
                                                   StringComparison.OrdinalIgnoreCase)
            If result <> 0 Then Return result

            ' Compare the numbers as text without leading zeros: shorter is smaller, then digit by digit.
            Dim xNumber As String = xDigits.TrimStart("0"c)
            Dim yNumber As String = yDigits.TrimStart("0"c)
            If xNumber.Length <> yNumber.Length Then Return xNumber.Length.CompareTo(yNumber.Length)
            result = String.CompareOrdinal(xNumber, yNumber)
            If result <> 0 Then Return result
            Return String.CompareOrdinal(x, y)
        End Function

        Private Function CompareObjects(x As Object, y As Object) As Integer Implements IComparer.Compare
            Return Compare(TryCast(x, String), TryCast(y, String))
        End Function

        Private Shared Function TrailingDigits(name As String) As String
            Dim start As Integer = name.Length
            While start > 0 AndAlso name(start - 1) >= "0"c AndAlso name(start - 1) <= "9"c
                start -= 1
            End While
            Return name.Substring(start)
        End Function

    End Class

End Namespace
