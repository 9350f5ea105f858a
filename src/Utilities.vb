''' <summary>
''' Conversions between hex text and the bytes and buffers that the card calls take.
''' </summary>
Public Class Utilities

    ''' <summary>
    ''' Turns hex text such as "A000000054480001" into bytes, filling bytes from index 0, and gives
    ''' their count in length.
    ''' </summary>
    Public Sub Str2Bin(ByVal hexText As String, ByRef bytes() As Byte, ByRef length As Integer)
        length = hexText.Length \ 2
        For i As Integer = 0 To length - 1
            bytes(i) = Convert.ToByte(hexText.Substring(i * 2, 2), 16)
        Next
    End Sub

    ''' <summary>
    ''' The reverse of Str2Bin: the first n characters of text, each as two hex digits.
    ''' </summary>
    Public Function Bin2Str(ByVal text As String, ByVal n As Integer) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In text.Substring(0, Math.Min(n, text.Length))
            sb.Append(AscW(c).ToString("X2"))
        Next
        Return sb.ToString
    End Function
End Class
