Option Explicit On
Imports Cartography.XsdToponyms


''' <summary>
''' "FunctionsTop" contains a set of procedures used to manage <strong>Toponym</strong> class.
''' </summary>
Module FunctionsTop

    ''' <summary>
    ''' Use this class to return <strong>SelectedToponym</strong>.
    ''' </summary>
    Public Class SelectedToponym
        ''' <summary>
        ''' Selected toponym.
        ''' </summary>
        ''' <remarks>Defualt value is <strong>-1</strong>.</remarks>
        Public iTop As Integer = -1
    End Class

    ''' <summary>
    ''' Get selected toponym from the input "Toponyms" object.
    ''' </summary>
    ''' <param name="toponym">Instance of "Toponyms" class.</param>
    ''' <returns>
    ''' Returns an instance of "SelectedToponym" class, containing
    ''' the selected toponym index.
    ''' </returns>
    Function GetSelectedToponymNum(ByVal toponym As toponyms) As SelectedToponym

        GetSelectedToponymNum = New SelectedToponym

        ' Only the first selected toponym is reported; iTop stays -1 when none is selected.
        For i As Integer = 0 To toponym.toponymCollection.Count - 1
            If toponym.toponymCollection(i).selected = True Then
                GetSelectedToponymNum.iTop = i
                Exit For
            End If
        Next

    End Function
    Function GetNewToponymNum(ByVal top As toponyms) As Integer

        Dim m As String()
        Dim n As Integer = -1
        Dim ii As Integer
        m = Nothing

        For i As Integer = 0 To top.toponymCollection.Count - 1
            If IsNumeric(top.toponymCollection(i).name) AndAlso _
                Math.Round(CDbl(top.toponymCollection(i).name)) >= Integer.MinValue AndAlso _
                Math.Round(CDbl(top.toponymCollection(i).name)) <= Integer.MaxValue Then
                n += 1
                ReDim Preserve m(n)
                ' Zero-padding to a fixed width makes the string sort below match numeric order
                ' for non-negative values, e.g. "9" sorts before "10".
                m(n) = Format(CInt(top.toponymCollection(i).name), "00000000000000000000")
            End If
        Next

        ' m stays Nothing when no name is numeric.
        If IsNothing(m) Then
            GetNewToponymNum = 1
            Exit Function
        End If

        Array.Sort(m)

        ii = 1

        ' Walks up from 1 through consecutive used numbers and stops at the first gap. Names 1, 2,
        ' 4 give 3; names 2, 3 give 1; duplicates are harmless.
        For i As Integer = 0 To m.Length - 1
            If CInt((m(i))) <= ii Then
                ii = CInt(m(i)) + 1
            Else
                Exit For
            End If
        Next

        GetNewToponymNum = ii

    End Function

End Module
