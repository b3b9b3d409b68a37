''' <summary>
''' Builds random keys of KeyChars characters drawn from KeyLetters and KeyNumbers. With
''' OnlyCapitals the letters are used in upper case only, otherwise in both cases.
''' </summary>
Public Class RandomKeyGenerator
    ' One generator for all instances, so that keys made in quick succession differ.
    Private Shared s_random As New Random

    Public KeyLetters As String = ""
    Public KeyNumbers As String = ""
    Public KeyChars As Integer
    Public OnlyCapitals As Boolean

    ''' <summary>
    ''' Returns "" when KeyChars is not positive or there are no characters to draw from.
    ''' </summary>
    Public Function Generate() As String
        Dim lChars As String
        If OnlyCapitals Then
            lChars = KeyLetters.ToUpper & KeyNumbers
        Else
            lChars = KeyLetters.ToLower & KeyLetters.ToUpper & KeyNumbers
        End If
        If lChars = "" Then Return ""
        Dim lKey As New System.Text.StringBuilder
        For i As Integer = 1 To KeyChars
            lKey.Append(lChars.Chars(s_random.Next(lChars.Length)))
        Next
        Return lKey.ToString
    End Function
End Class
