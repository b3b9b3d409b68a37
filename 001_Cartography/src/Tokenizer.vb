''' <summary>
''' Splits one line of a text file into tokens separated by blanks, tabs or commas. Runs of
''' separators count as one, so leading spaces give no empty token.
''' </summary>
Public Class Tokenizer
    Private mTokens() As String
    Private mIndex As Integer

    ''' <summary>
    ''' Nothing is read as an empty line.
    ''' </summary>
    Public Sub New(ByVal lLine As String)
        If lLine Is Nothing Then lLine = ""
        mTokens = lLine.Split(New Char() {" "c, ControlChars.Tab, ","c}, StringSplitOptions.RemoveEmptyEntries)
        mIndex = 0
    End Sub

    ''' <summary>
    ''' Returns the next token of the line, or "" once all tokens have been read.
    ''' </summary>
    Public Function NextToken() As String
        If mIndex >= mTokens.Length Then Return ""
        mIndex = mIndex + 1
        Return mTokens(mIndex - 1)
    End Function
End Class
