' Computes a text expression by rewriting it with regular expressions until nothing changes; it
' also checks strings against types and opens WinForms forms. Evaluate builds its patterns from
' the caller's boolean tokens, decimal and grouping separators and qualifier. It stores the tokens
' and the qualifier in module fields and then calls Regex.Replace with the private Do* callbacks.
' Each callback computes one operator or function and returns either a spaced number or token, or
' qualified text. Those fields are the state the callbacks share, so they must be set before any
' replacement runs, and they hold the values of the latest Evaluate call. AddQualifier,
' RemoveQualifier and BetweenQualifier wrap, unwrap and test text literals for the callbacks and
' for outside callers.
#Region " Imports "

Imports System.Text.RegularExpressions

#End Region

Public Module Functions

#Region " Variabili "

    ''' <summary>
    ''' File extensions, each with its leading dot; HTML pages have two spellings, cExtHtm1 and
    ''' cExtHtm2.
    ''' </summary>
    Public Const cExtXml As String = ".xml"
    Public Const cExtCsv As String = ".csv"
    Public Const cExtHtm1 As String = ".htm"
    Public Const cExtHtm2 As String = ".html"

    ''' <summary>
    ''' Boolean tokens of the current Evaluate call, such as the defaults 1 and 0. The callbacks
    ''' compare against them ignoring case and return one of them as each boolean result.
    ''' </summary>
    Friend fTrue As String
    Friend fFalse As String

    ''' <summary>
    ''' Qualifier of the current Evaluate call, read by the match callbacks.
    ''' </summary>
    Friend fQualif As String

#End Region

#Region " Metodi "

    ''' <summary>
    ''' Target types that Validate can test a string against.
    ''' </summary>
    Public Enum ValidTypes
        TypeString
        TypeByte
        TypeShort
        TypeInteger
        TypeLong
        TypeSingle
        TypeDouble
        TypeDecimal
        TypeDateTime
        TypeBoolean
    End Enum

    ''' <summary>
    ''' Reports whether value converts to the chosen type by assigning it to a typed local, which
    ''' runs VB's implicit string conversion for that type. A failed parse or an out-of-range value,
    ''' such as 300 for TypeByte, raises an exception that the Catch turns into False. An enum value
    ''' not listed in the Select falls through to True.
    ''' </summary>
    Public Function Validate(ByVal value As String, _
                             ByVal Type As ValidTypes) As Boolean

        Try

            Select Case Type
                ' TypeString accepts any value without a conversion.
                Case ValidTypes.TypeString : Return True
                ' The local is never read; the assignment exists only for its conversion and the
                ' exception it may raise. Number and date parsing follow the current culture.
                Case ValidTypes.TypeByte : Dim var As Byte = value
                Case ValidTypes.TypeShort : Dim var As Short = value
                Case ValidTypes.TypeInteger : Dim var As Integer = value
                Case ValidTypes.TypeLong : Dim var As Long = value
                Case ValidTypes.TypeSingle : Dim var As Single = value
                Case ValidTypes.TypeDouble : Dim var As Double = value
                Case ValidTypes.TypeDecimal : Dim var As Decimal = value
                Case ValidTypes.TypeDateTime : Dim var As DateTime = value
                ' Boolean accepts words such as True and False and also numeric text, where a
                ' nonzero number gives True.
                Case ValidTypes.TypeBoolean : Dim var As Boolean = value
            End Select

            Return True

        Catch ex As Exception

            ' Any exception, not only a conversion error, yields False.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns expr as text: a trimmed number, a trimmed boolean token (lTrue or lFalse), or text
    ''' still wrapped in qualificatore with escaped qualifiers doubled. Literals sit between
    ''' qualifiers, where a doubled qualifier stands for one. Numbers use separatoreDecimale and may
    ''' contain raggruppamentoCifre, and booleans are the two tokens. Anything that does not reduce
    ''' to one such value raises an exception, and exceptions from conversions inside the callbacks
    ''' pass straight out.
    ''' </summary>
    Public Function Evaluate(ByVal expr As String, _
                             Optional ByVal lTrue As String = "1", _
                             Optional ByVal lFalse As String = "0", _
                             Optional ByVal raggruppamentoCifre As String = ".", _
                             Optional ByVal separatoreDecimale As String = ",", _
                             Optional ByVal qualificatore As String = "'") As String

        Dim spaces As String = "\s*"
        Dim openPar As String = "\("
        Dim closePar As String = "\)"

        ' Lookbehind that holds only at a position inside a qualified literal. From the start of
        ' the text it needs any number of complete literals, then one opening qualifier with no
        ' closing one, so it finds the doubled qualifiers that escape a qualifier inside a
        ' literal. It assumes a one-character qualifier, as BetweenQualifier also compares single
        ' characters.
        Dim qualifIn As String = _
            "(?<=^(?:[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            "[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            ")*(?:[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            "[^\" & _
            qualificatore & _
            "]*))"

        ' Lookbehind that holds only outside literals, where the text before the position has
        ' either no qualifier or whole pairs of them. Every operator and function pattern starts
        ' with it, so symbols, digits and names written inside a literal, such as '2+3', are never
        ' evaluated.
        Dim qualifOut As String = _
            "(?<=^(?:(?:[^\" & _
            qualificatore & _
            "]*)|(?:[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            "[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            "[^\" & _
            qualificatore & _
            "]*)*))"

        ' A name must have no letter or digit just before or after it, so the e in exp( or the
        ' tail of a longer word is not taken as the constant e.
        Dim wordStart As String = "(?<=^|[^A-Za-z0-9])"
        Dim wordEnd As String = "(?=$|[^A-Za-z0-9])"

        ' Text literal captured whole, qualifiers included. It cannot contain a bare qualifier,
        ' which is why escaped pairs are first turned into Chr(7).
        Dim strArg As String = _
            "(\" & _
            qualificatore & _
            "[^\" & _
            qualificatore & _
            "]*\" & _
            qualificatore & _
            ")"

        ' The callbacks read these fields rather than parameters, so they see the values of the
        ' most recent Evaluate call.
        fTrue = lTrue
        fFalse = lFalse
        fQualif = qualificatore

        ' lTrue and lFalse go into the pattern unescaped, so their characters are read as regex
        ' syntax. With the defaults 1 and 0, every boolean result is also a number that the
        ' arithmetic and comparison rules can consume.
        Dim boolArg As String = "(" & fTrue & "|" & fFalse & ")"
        ' Whole number with an optional minus, used where a function needs a count, index,
        ' character code or year.
        Dim intArg As String = "(\-?\d+)"
        ' The decimal form is tried before the whole form, so 2,5 is read as one value rather than
        ' as 2.
        Dim numArg As String = "((?:\-?\d+\" & separatoreDecimale & "\d+)|(?:\-?\d+))"
        ' Looser number form used only for stripping parentheses: it accepts a plus sign and a
        ' trailing separator, so (+3) and (3,) both lose their parentheses.
        Dim signedArg As String = "([-+]?\d+" & separatoreDecimale & "?\d*)"
        ' In a min or max list a number with a decimal part may not be chained to more digits by
        ' the separator on either side, so with "," as separator min(1,2,3) has three whole
        ' arguments, while min( 0,5 , 3 ) keeps 0,5.
        Dim numArgN As String = "((?:(?<!\d\" & separatoreDecimale & ")\-?\d+\" & separatoreDecimale & "\d+(?!\" & separatoreDecimale & "\d))|(?:\-?\d+))"

        ' Each argument form allows whitespace around it, so the spaces AddSpaces puts around
        ' results sit harmlessly between tokens.
        Dim strArgS As String = spaces & strArg & spaces
        Dim boolArgS As String = spaces & boolArg & spaces
        Dim intArgS As String = spaces & intArg & spaces
        Dim numArgS As String = spaces & numArg & spaces
        Dim signedArgS As String = spaces & signedArg & spaces
        Dim numArgNS As String = spaces & numArgN & spaces

        ' Turns each doubled qualifier inside a literal into Chr(7), which is not the qualifier,
        ' so the literal stays one strArg match for all later patterns. Inside functions Chr(7)
        ' counts as one character, so length('it''s') gives 4.
        Dim constants As Regex = _
            New Regex(qualifIn & _
                      "(\" & _
                      qualificatore & _
                      "\" & _
                      qualificatore & _
                      ")", RegexOptions.IgnoreCase)

        ' Deletes every grouping character outside literals, so 1.234,5 becomes 1234,5. The digits
        ' on both sides are optional, so a lone grouping character is deleted as well. The
        ' grouping and decimal separators must therefore differ, or decimals would lose their
        ' separator here.
        Dim bDigits As Regex = _
            New Regex(qualifOut & _
                      "(\d*)\" & _
                      raggruppamentoCifre & _
                      "(\d*)", RegexOptions.IgnoreCase)

        ' Named constants, replaced once before the loop by DoConstants: pi and e become numbers,
        ' and the other names become qualified texts holding a control or space character.
        Dim cConsts As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(e|pi|back|cr|crlf|escape|formfeed|lf|newline|nullchar|quote|space|tab|verticaltab)" & _
                      wordEnd, RegexOptions.IgnoreCase)

        ' Power, whose base may carry its own minus. The (?<!\d\s*) lookbehind forbids a base that
        ' directly follows a digit, so in 5-2^2 the match starts at 2 rather than at -2, giving 5-
        ' 4 and then 1. A leading minus stays with the base, so -2^2 gives 4, and matches run left
        ' to right, so 2^3^2 becomes 8^2 and then 64.
        Dim power As Regex = _
            New Regex(qualifOut & _
                      spaces & _
                      "(?<!\d\s*)" & _
                      numArg & _
                      spaces & _
                      "(\^)" & _
                      numArgS, RegexOptions.IgnoreCase)

        ' Addition and subtraction run after multiplication and division in the same pass, which
        ' gives * and / the higher precedence. In 2-3*4, mulDiv reads -3 as a signed number and
        ' leaves 2 -12, which addSub then reads as 2 minus 12, giving -10. 10-2-3 becomes 8 -3
        ' and, on the next pass, 5.
        Dim addSub As Regex = _
            New Regex(qualifOut & _
                      numArgS & _
                      "([-+])" & _
                      numArgS, RegexOptions.IgnoreCase)

        Dim mulDiv As Regex = _
            New Regex(qualifOut & _
                      numArgS & _
                      "([*/])" & _
                      numArgS, RegexOptions.IgnoreCase)

        ' rnd() takes no arguments and is replaced once, before the loop.
        Dim rndNum As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(rnd)" & _
                      openPar & _
                      spaces & _
                      closePar, RegexOptions.IgnoreCase)

        ' One-argument math functions. The argument must already be a plain number, so nested
        ' calls such as abs(sqrt(4)) reduce from the inside out over successive passes.
        Dim mathFunc As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(exp|log|log10|round|abs|sign|ceiling|floor|sqr|sqrt|sin|cos|tan|asin|acos|atan)" & _
                      openPar & _
                      numArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' Exactly two numeric arguments. With comma as the decimal separator the regex backtracks,
        ' so atan2(1,2) still splits into 1 and 2.
        Dim mathFunc2 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(atan2|divrem)" & _
                      openPar & _
                      numArgS & _
                      "," & _
                      numArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' Group 2 holds the first number, and group 3 keeps one capture for each further argument,
        ' which DoFuncN reads through Captures.
        Dim mathFuncN As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(min|max)" & _
                      openPar & _
                      numArgNS & _
                      "(?:," & _
                      numArgNS & _
                      ")+" & _
                      closePar, RegexOptions.IgnoreCase)

        ' Drops a + that follows another operator, so 2*+3 becomes 2*3 and 4-+1 becomes 4-1.
        Dim operatorsM_1 As Regex = _
            New Regex(qualifOut & "([-+/*^])" & _
                      spaces & _
                      "\+", RegexOptions.IgnoreCase)

        ' Replaces a double minus with a plus, so 5--3 becomes 5+3 and then 8 in the same pass.
        Dim operatorsM_2 As Regex = _
            New Regex(qualifOut & _
                      "\-" & _
                      spaces & _
                      "\-", RegexOptions.IgnoreCase)

        ' Removes parentheses around a lone number, keeping only group 1 and so the spaces inside.
        ' wordStart leaves calls such as abs(5) alone, because their ( follows a letter, so the
        ' function still sees its parentheses.
        Dim parenNum As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      openPar & _
                      signedArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' The same for a lone boolean token; parenNum matches only digits, so this is what strips
        ' parentheses when lTrue and lFalse are words.
        Dim parenBool As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      openPar & _
                      boolArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' Casts and string and date functions. Each needs its arguments already reduced to the
        ' kind it names (text, number, whole number or boolean). The _1, _2 and _3 variants cover
        ' different argument kinds of the same name, and DoStrFunc handles them all.
        Dim castNum_1 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cnum)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim castNum_2 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cnum)" & _
                      spaces & _
                      openPar & _
                      boolArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim castStr_1 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cstr)" & _
                      spaces & _
                      openPar & _
                      numArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim castStr_2 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cstr)" & _
                      spaces & _
                      openPar & _
                      boolArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim castBool_1 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cbool)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim castBool_2 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(cbool)" & _
                      spaces & _
                      openPar & _
                      numArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fAsc_1 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(asc)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fChr As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(chr)" & _
                      spaces & _
                      openPar & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fEndsWith As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(endswith)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fFormat As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(format)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' getdatetime with an optional pattern text; without one, group 2 is empty and DoStrFunc
        ' uses the general format.
        Dim fDateTime As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(getdatetime)" & _
                      spaces & _
                      openPar & _
                      "(?:" & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        ' The three iif forms differ only in the kind of their two branches: texts, numbers or
        ' boolean tokens. The condition must already be a boolean token.
        Dim fIif_1 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(iif)" & _
                      spaces & _
                      openPar & _
                      boolArgS & _
                      "," & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fIif_2 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(iif)" & _
                      spaces & _
                      openPar & _
                      boolArgS & _
                      "," & _
                      numArgS & _
                      "," & _
                      numArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fIif_3 As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(iif)" & _
                      spaces & _
                      openPar & _
                      boolArgS & _
                      "," & _
                      boolArgS & _
                      "," & _
                      boolArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fIndexOf As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(indexof)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fInsert As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(insert)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fIsDate As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(isdate)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fIsNumeric As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(isnumeric)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fLastIndexOf As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(lastindexof)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fLength As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(length)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' The pad character is optional; when it is absent, group 4 is empty and the padding uses
        ' spaces.
        Dim fPadLeft As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(padleft)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "(?:," & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fPadRight As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(padright)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "(?:," & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fRemove As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(remove)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fReplace As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(replace)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fStartsWith As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(startswith)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fStrDup As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(strdup)" & _
                      spaces & _
                      openPar & _
                      intArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' A pattern followed by any number of further texts; group 3 keeps one capture per extra
        ' argument.
        Dim fStringFormat As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(stringformat)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "(?:," & _
                      strArgS & _
                      ")*" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fSubstring As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(substring)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "(?:," & _
                      intArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fToLower As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(tolower)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fToUpper As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(toupper)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fTrim As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(trim)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "(?:," & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fTrimEnd As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(trimend)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "(?:," & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim fTrimStart As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(trimstart)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "(?:," & _
                      strArgS & _
                      ")?" & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddDays As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(adddays)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddHours As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addhours)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddMilliseconds As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addmilliseconds)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddMinutes As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addminutes)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddMonths As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addmonths)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddSeconds As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addseconds)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dAddYears As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(addyears)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' dateadd takes an interval, a whole number and a date text, and passes the interval text
        ' to VB's DateAdd.
        Dim dateAdd As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(dateadd)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      intArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' datediff takes an interval and two date texts and passes them to VB's DateDiff.
        Dim dateDiff As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(datediff)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      "," & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dDayofWeek As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(dayofweek)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dDayofYear As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(dayofyear)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' Year first, then month, both whole numbers.
        Dim dDaysInMonth As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(daysinmonth)" & _
                      spaces & _
                      openPar & _
                      intArgS & _
                      "," & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dIsLeapYear As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(isleapyear)" & _
                      spaces & _
                      openPar & _
                      intArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dToLongDateString As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(tolongdatestring)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        Dim dToLongTimeString As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(tolongtimestring)" & _
                      spaces & _
                      openPar & _
                      strArgS & _
                      closePar, RegexOptions.IgnoreCase)

        ' Comparisons between two numbers yield a boolean token. The alternation lists > before
        ' >=, but the regex backtracks into >= when = cannot start a number.
        Dim operatorsN As Regex = _
            New Regex(qualifOut & _
                      numArgS & _
                      "(\=|\<\>|\>|\>\=|\<|\<\=)" & _
                      numArgS, RegexOptions.IgnoreCase)

        ' Text concatenation with + or &, and text comparisons; both operands must already be
        ' literals.
        Dim operatorsS As Regex = _
            New Regex(qualifOut & _
                      strArgS & _
                      "(\+|\&|\=|\<\>|\>|\>\=|\<|\<\=)" & _
                      strArgS, RegexOptions.IgnoreCase)

        Dim NotBoolean As Regex = _
            New Regex(qualifOut & _
                      wordStart & _
                      "(not)" & _
                      boolArgS, RegexOptions.IgnoreCase)

        ' not, and and or run in that order within a pass, so and binds tighter than or: 1 or 0
        ' and 0 becomes 1 or 0 and then 1.
        Dim AndBoolean As Regex = _
            New Regex(qualifOut & _
                      boolArgS & _
                      "(and)" & _
                      boolArgS, RegexOptions.IgnoreCase)

        Dim OrBoolean As Regex = _
            New Regex(qualifOut & _
                      boolArgS & _
                      "(or)" & _
                      boolArgS, RegexOptions.IgnoreCase)

        ' The final checks anchor a single literal to the whole string, so anything left over,
        ' such as an unknown name or an unbalanced parenthesis, fails all three.
        Dim isBoolean As Regex = _
            New Regex("^" & _
                      boolArgS & _
                      "$", RegexOptions.IgnoreCase)

        Dim isNumber As Regex = _
            New Regex("^" & _
                      numArgS & _
                      "$", RegexOptions.IgnoreCase)

        Dim isText As Regex = _
            New Regex("^" & _
                      strArgS & _
                      "$", RegexOptions.IgnoreCase)

        ' Must run first: until escaped pairs are gone, the qualifier counting in qualifIn and
        ' qualifOut would see a literal close early.
        expr = constants.Replace(expr, Chr(7))

        ' Runs before any arithmetic, so grouped numbers are single tokens when the number
        ' patterns first see them.
        expr = bDigits.Replace(expr, "$1" & "$2")

        'Costanti predefinite.
        expr = cConsts.Replace(expr, AddressOf DoConstants)
        expr = rndNum.Replace(expr, AddressOf DoFunc0)

        ' Starting from an empty string forces at least one pass for any non-empty expr.
        Dim curExpr As String = ""
        ' Each pass applies every rule once in a fixed order, and the loop ends when a pass leaves
        ' the text unchanged. A Replace never rescans its own output, so nested calls and chained
        ' operators need several passes.
        While expr <> curExpr
            curExpr = expr
            expr = castNum_1.Replace(expr, AddressOf DoStrFunc)
            expr = castNum_2.Replace(expr, AddressOf DoStrFunc)
            expr = castStr_1.Replace(expr, AddressOf DoStrFunc)
            expr = castStr_2.Replace(expr, AddressOf DoStrFunc)
            expr = castBool_1.Replace(expr, AddressOf DoStrFunc)
            expr = castBool_2.Replace(expr, AddressOf DoStrFunc)
            expr = fAsc_1.Replace(expr, AddressOf DoStrFunc)
            expr = fChr.Replace(expr, AddressOf DoStrFunc)
            expr = fEndsWith.Replace(expr, AddressOf DoStrFunc)
            expr = fFormat.Replace(expr, AddressOf DoStrFunc)
            expr = fDateTime.Replace(expr, AddressOf DoStrFunc)
            expr = fIif_1.Replace(expr, AddressOf DoStrFunc)
            expr = fIif_2.Replace(expr, AddressOf DoStrFunc)
            expr = fIif_3.Replace(expr, AddressOf DoStrFunc)
            expr = fIndexOf.Replace(expr, AddressOf DoStrFunc)
            expr = fInsert.Replace(expr, AddressOf DoStrFunc)
            expr = fIsDate.Replace(expr, AddressOf DoStrFunc)
            expr = fIsNumeric.Replace(expr, AddressOf DoStrFunc)
            expr = fLastIndexOf.Replace(expr, AddressOf DoStrFunc)
            expr = fLength.Replace(expr, AddressOf DoStrFunc)
            expr = fPadLeft.Replace(expr, AddressOf DoStrFunc)
            expr = fPadRight.Replace(expr, AddressOf DoStrFunc)
            expr = fRemove.Replace(expr, AddressOf DoStrFunc)
            expr = fReplace.Replace(expr, AddressOf DoStrFunc)
            expr = fStartsWith.Replace(expr, AddressOf DoStrFunc)
            expr = fStrDup.Replace(expr, AddressOf DoStrFunc)
            expr = fStringFormat.Replace(expr, AddressOf DoStrFunc)
            expr = fSubstring.Replace(expr, AddressOf DoStrFunc)
            expr = fToLower.Replace(expr, AddressOf DoStrFunc)
            expr = fToUpper.Replace(expr, AddressOf DoStrFunc)
            expr = fTrim.Replace(expr, AddressOf DoStrFunc)
            expr = fTrimEnd.Replace(expr, AddressOf DoStrFunc)
            expr = fTrimStart.Replace(expr, AddressOf DoStrFunc)
            expr = dAddDays.Replace(expr, AddressOf DoStrFunc)
            expr = dAddHours.Replace(expr, AddressOf DoStrFunc)
            expr = dAddMilliseconds.Replace(expr, AddressOf DoStrFunc)
            expr = dAddMinutes.Replace(expr, AddressOf DoStrFunc)
            expr = dAddMonths.Replace(expr, AddressOf DoStrFunc)
            expr = dAddSeconds.Replace(expr, AddressOf DoStrFunc)
            expr = dAddYears.Replace(expr, AddressOf DoStrFunc)
            expr = dateAdd.Replace(expr, AddressOf DoStrFunc)
            expr = dateDiff.Replace(expr, AddressOf DoStrFunc)
            expr = dDayofWeek.Replace(expr, AddressOf DoStrFunc)
            expr = dDayofYear.Replace(expr, AddressOf DoStrFunc)
            expr = dDaysInMonth.Replace(expr, AddressOf DoStrFunc)
            expr = dIsLeapYear.Replace(expr, AddressOf DoStrFunc)
            expr = dToLongDateString.Replace(expr, AddressOf DoStrFunc)
            expr = dToLongTimeString.Replace(expr, AddressOf DoStrFunc)

            'Operatori aritmetici.
            expr = power.Replace(expr, AddressOf DoMath)
            expr = mulDiv.Replace(expr, AddressOf DoMath)

            'Funzioni.
            expr = mathFuncN.Replace(expr, AddressOf DoFuncN)
            expr = mathFunc2.Replace(expr, AddressOf DoFunc2)
            expr = mathFunc.Replace(expr, AddressOf DoFunc1)

            'Operatori aritmetici.
            expr = operatorsM_1.Replace(expr, "$1")
            expr = operatorsM_2.Replace(expr, "+")
            expr = addSub.Replace(expr, AddressOf DoMath)

            ' Parentheses are stripped only after the arithmetic and functions of this pass, so
            ' (2+3)*4 becomes 5*4 at the end of the first pass and 20 in the second.
            expr = parenNum.Replace(expr, "$1")
            expr = parenBool.Replace(expr, "$1")

            'Operatori condizionali tra numeri e/o costanti.
            expr = operatorsN.Replace(expr, AddressOf DoOperatM)

            'Operatori condizionali tra stringhe e/o costanti.
            expr = operatorsS.Replace(expr, AddressOf DoOperatS)

            'Operatori boolean.
            expr = NotBoolean.Replace(expr, AddressOf DoNot)
            expr = AndBoolean.Replace(expr, AddressOf DoAndOr)
            expr = OrBoolean.Replace(expr, AddressOf DoAndOr)
        End While

        ' A boolean or number result loses the padding added by AddSpaces. With the default
        ' tokens, 1 and 0 pass the boolean test first, which does not change the returned text.
        If isBoolean.IsMatch(expr) Or _
           isNumber.IsMatch(expr) Then

            Return expr.Trim()

        ElseIf isText.IsMatch(expr) Then

            ' Only text results get their escaped qualifiers back as doubled qualifiers, so the
            ' result is again a valid literal.
            expr = expr.Replace(Chr(7), qualificatore & qualificatore)

            Return expr.Trim()

        Else

            ' Anything left unreduced ends here. This includes numbers that ToString wrote in a
            ' form numArg does not match, such as exponent notation, infinity after a division by
            ' zero, or NaN. It also includes numbers whose culture decimal separator differs from
            ' separatoreDecimale.
            Throw New Exception("Espressione non valida.")

        End If

    End Function

    ''' <summary>
    ''' Replaces a named constant with its value. pi and e become spaced numbers formatted by the
    ''' current culture, and the other names become qualified texts holding that character. The name
    ''' is lowercased here, and the pattern ignores case.
    ''' </summary>
    Private Function DoConstants(ByVal m As Match) As String

        Select Case m.Groups.Item(1).Value.ToLower

            Case "pi" : Return AddSpaces(Math.PI.ToString)
            Case "e" : Return AddSpaces(Math.E.ToString)

            Case "back" : Return AddQualifier(ControlChars.Back, fQualif)
            Case "cr" : Return AddQualifier(ControlChars.Cr, fQualif)
            Case "crlf" : Return AddQualifier(ControlChars.CrLf, fQualif)
            Case "escape" : Return AddQualifier(Chr(27), fQualif)
            Case "formfeed" : Return AddQualifier(ControlChars.FormFeed, fQualif)
            Case "lf" : Return AddQualifier(ControlChars.Lf, fQualif)
            Case "newline" : Return AddQualifier(ControlChars.NewLine, fQualif)
            Case "nullchar" : Return AddQualifier(ControlChars.NullChar, fQualif)
            Case "quote" : Return AddQualifier(ControlChars.Quote, fQualif)
            Case "space" : Return AddQualifier(" ", fQualif)
            Case "tab" : Return AddQualifier(ControlChars.Tab, fQualif)
            Case "verticaltab" : Return AddQualifier(ControlChars.VerticalTab, fQualif)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Computes one cast, string or date function from a match whose group 1 is the name and whose
    ''' groups 2 to 4 are the arguments; a group is empty when the pattern has fewer. The result
    ''' comes back either as qualified text or as a spaced number or token, which decides which
    ''' later patterns can consume it. Conversions follow VB rules and the current culture, and a
    ''' failed one throws out of Evaluate.
    ''' </summary>
    Private Function DoStrFunc(ByVal m As Match) As String

        Dim arg1Qualificato As Boolean = BetweenQualifier(m.Groups.Item(2).Value, fQualif)
        ' iif reads whether its second argument was text to decide how to wrap its result.
        Dim arg2Qualificato As Boolean = BetweenQualifier(m.Groups.Item(3).Value, fQualif)
        Dim arg3Qualificato As Boolean = BetweenQualifier(m.Groups.Item(4).Value, fQualif)

        Dim func As String = m.Groups.Item(1).Value
        ' RemoveQualifier leaves number and boolean arguments as they are, since they carry no
        ' qualifiers.
        Dim arg1 As String = RemoveQualifier(m.Groups.Item(2).Value, fQualif)
        Dim arg2 As String = RemoveQualifier(m.Groups.Item(3).Value, fQualif)
        Dim arg3 As String = RemoveQualifier(m.Groups.Item(4).Value, fQualif)

        ' Inside this function, text results are wrapped in the qualifier of the current call.
        Dim AddQualifier As Func(Of String, String) = Function(s As String) Functions.AddQualifier(s, fQualif)

        Select Case func.ToLower

            Case "cnum"

                ' A boolean token becomes a Boolean through CBool and then a number. With the
                ' defaults, cnum(1) gives -1, because CBool("1") is True and VB converts True to
                ' -1.
                If arg1.ToLower = fTrue.ToLower Or _
                   arg1.ToLower = fFalse.ToLower Then

                    Return AddSpaces(CDbl(CBool(arg1)))

                Else

                    ' Any other text is parsed by CDbl, so cnum('abc') throws.
                    Return AddSpaces(CDbl(arg1))

                End If

            ' cstr wraps the raw token text, so cstr(2,5) gives '2,5' exactly as written.
            Case "cstr" : Return AddQualifier(arg1)

            ' cbool accepts a text or a number and maps CBool's result to the caller's tokens; a
            ' number is true when it is not zero.
            Case "cbool" : Return AddSpaces(IIf(CBool(arg1), fTrue, fFalse))

            ' Code of the first character of the text.
            Case "asc" : Return AddSpaces(Asc(arg1))

            ' A whole-number code becomes a one-character text.
            Case "chr" : Return AddQualifier(Chr(arg1))

            Case "endswith" : Return AddSpaces(IIf(arg1.EndsWith(arg2), fTrue, fFalse))

            Case "format"

                Select Case arg1.ToLower

                    ' format's first argument picks how the second is read: char keeps it as text,
                    ' date parses it with CDate, and numeric parses it with CDec. A numeric result
                    ' is padded, not qualified, so it continues as a number only if the formatted
                    ' text matches numArg. Any other first argument leaves this Select without a
                    ' result.
                    Case "char" : Return AddQualifier(Format(arg2, arg3))

                    Case "date" : Return AddQualifier(Format(CDate(arg2), arg3))

                    Case "numeric" : Return AddSpaces(Format(CDec(arg2), arg3))

                End Select

            Case "getdatetime"

                Dim date1 As String

                ' With no pattern, Format with an empty style gives the general date and time of
                ' the current culture.
                If arg1 = "" Then

                    date1 = Format(Now, "")

                Else

                    date1 = Format(Now, arg1)

                    ' Only ASCII digits and letters count as content. Every other character of the
                    ' output, including accented letters in day or month names, is treated as a
                    ' separator by the loop below.
                    Dim digits() As String = _
                    {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
                     "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", _
                     "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", _
                     "u", "v", "w", "x", "y", "z"}

                    Dim date2() As Char = date1.ToCharArray
                    Dim arg1c() As Char = arg1.ToCharArray

                    ' Each character of the formatted output that is not a digit or letter is
                    ' replaced by the character at the same position in the pattern. Separators
                    ' therefore come out exactly as written, for example / in dd/MM/yyyy, even
                    ' where the culture's separator differs. Positions are paired one to one, so
                    ' this holds only when the output and the pattern have the same length;
                    ' output characters past the end of the pattern are kept as formatted.
                    For i As Integer = 0 To date2.Length - 1
                        If i < arg1c.Length AndAlso Array.IndexOf(digits, CStr(date2(i)).ToLower) = -1 Then date2(i) = arg1c(i)
                    Next

                    date1 = date2

                End If

                ' The result is always text, even when the pattern produces only digits.
                Return AddQualifier(date1)

            Case "iif"

                ' The branches keep the kind they came in with: text branches are wrapped in
                ' qualifiers again, and number and token branches are padded.
                If arg2Qualificato Then

                    Return AddQualifier(IIf(CBool(arg1), arg2, arg3).ToString)

                Else

                    Return AddSpaces(IIf(CBool(arg1), arg2, arg3).ToString)

                End If

            ' IndexOf returns -1 when the second text is absent, which later patterns read as the
            ' number -1.
            Case "indexof" : Return AddSpaces(arg1.IndexOf(arg2))

            ' Inserts at a zero-based position; the whole-number text converts implicitly.
            Case "insert" : Return AddQualifier(arg1.Insert(arg2, arg3))

            Case "isdate" : Return AddSpaces(IIf(IsDate(arg1), fTrue, fFalse))

            Case "isnumeric" : Return AddSpaces(IIf(IsNumeric(arg1), fTrue, fFalse))

            Case "lastindexof" : Return AddSpaces(arg1.LastIndexOf(arg2))

            Case "length" : Return AddSpaces(arg1.Length.ToString)

            Case "padleft"

                ' Without a pad character, PadLeft pads with spaces; with one, CChar uses only its
                ' first character. A width not greater than the length returns the text unchanged.
                If arg3 = "" Then

                    Return AddQualifier(arg1.PadLeft(arg2))

                Else

                    Return AddQualifier(arg1.PadLeft(arg2, CChar(arg3)))

                End If

            Case "padright"

                If arg3 = "" Then

                    Return AddQualifier(arg1.PadRight(arg2))

                Else

                    Return AddQualifier(arg1.PadRight(arg2, CChar(arg3)))

                End If

            ' Remove takes a zero-based start and a count.
            Case "remove" : Return AddQualifier(arg1.Remove(arg2, arg3))

            Case "replace" : Return AddQualifier(arg1.Replace(arg2, arg3))

            Case "startswith" : Return AddSpaces(IIf(arg1.StartsWith(arg2), fTrue, fFalse))

            Case "strdup"

                Dim outStr As String = ""

                ' arg1 converts to a whole number for the loop bound, so 0 or a negative count
                ' gives an empty text, and strdup(3,'ab') gives 'ababab'.
                For i As Integer = 1 To arg1
                    outStr += arg2
                Next

                Return AddQualifier(outStr)

            Case "stringformat"

                ' Group 3 holds one capture per argument after the pattern, in order, so
                ' stringformat('{0}-{1}','a','b') gives 'a-b'. With no extra arguments the array
                ' stays empty, and the pattern must then contain no placeholders or String.Format
                ' throws.
                Dim args() As String = New String() {}

                For i As Integer = 0 To (m.Groups.Item(3).Captures.Count - 1)

                    ' ReDim Preserve grows the array by one slot on each pass and keeps the
                    ' earlier values.
                    ReDim Preserve args(i)

                    args(i) = RemoveQualifier(m.Groups.Item(3).Captures.Item(i).Value, fQualif)

                Next

                Return AddQualifier(String.Format(arg1, args))

            Case "substring"

                ' Without a length, Substring runs to the end of the text; the start is
                ' zero-based.
                If arg3 = "" Then

                    Return AddQualifier(arg1.Substring(arg2))

                Else

                    Return AddQualifier(arg1.Substring(arg2, arg3))

                End If

            Case "tolower" : Return AddQualifier(arg1.ToLower)

            Case "toupper" : Return AddQualifier(arg1.ToUpper)

            Case "trim"

                ' Without a character, Trim removes whitespace. With one, it removes every leading
                ' and trailing copy of the first character of arg2.
                If arg2 = "" Then

                    Return AddQualifier(arg1.Trim)

                Else

                    Return AddQualifier(arg1.Trim(CChar(arg2)))

                End If

            Case "trimend"

                If arg2 = "" Then

                    Return AddQualifier(arg1.TrimEnd)

                Else

                    Return AddQualifier(arg1.TrimEnd(CChar(arg2)))

                End If

            Case "trimstart"

                If arg2 = "" Then

                    Return AddQualifier(arg1.TrimStart)

                Else

                    Return AddQualifier(arg1.TrimStart(CChar(arg2)))

                End If

            Case "adddays"

                ' The date is parsed by CDate under the current culture, and the shifted date is
                ' written back in the culture's default date and time format.
                Dim date1 As Date = CDate(arg1)

                ' arg2 is a whole-number text converted implicitly; negative values move backwards
                ' in time.
                Dim date2 As Date = date1.AddDays(arg2)

                Return AddQualifier(date2.ToString)

            Case "addhours"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddHours(arg2)

                Return AddQualifier(date2.ToString)

            Case "addmilliseconds"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddMilliseconds(arg2)

                Return AddQualifier(date2.ToString)

            Case "addminutes"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddMinutes(arg2)

                Return AddQualifier(date2.ToString)

            Case "addmonths"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddMonths(arg2)

                Return AddQualifier(date2.ToString)

            Case "addseconds"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddSeconds(arg2)

                Return AddQualifier(date2.ToString)

            Case "addyears"

                Dim date1 As Date = CDate(arg1)

                Dim date2 As Date = date1.AddYears(arg2)

                Return AddQualifier(date2.ToString)

            ' The interval text goes to VB's DateAdd, which takes codes such as d, m and yyyy; the
            ' resulting Date becomes text by implicit conversion.
            Case "dateadd" : Return AddQualifier(DateAdd(arg1, CDbl(arg2), CDate(arg3)))

            ' VB's DateDiff counts the given interval from the second argument to the third, and
            ' the count is returned as a number.
            Case "datediff" : Return AddSpaces(DateDiff(arg1, CDate(arg2), CDate(arg3)))

            Case "dayofweek"

                Dim date1 As Date = CDate(arg1)

                ' Gives the DayOfWeek name, such as Monday, quoted as text.
                Return AddQualifier(date1.DayOfWeek.ToString)

            Case "dayofyear"

                Dim date1 As Date = CDate(arg1)

                Return AddSpaces(date1.DayOfYear.ToString)

            ' The month must be 1 to 12, or DaysInMonth throws.
            Case "daysinmonth" : Return AddSpaces(Date.DaysInMonth(CInt(arg1), CInt(arg2)).ToString)

            Case "isleapyear" : Return AddSpaces(IIf(Date.IsLeapYear(CInt(arg1)), fTrue, fFalse))

            ' The long date and time forms follow the current culture.
            Case "tolongdatestring"

                Dim date1 As Date = CDate(arg1)

                Return AddQualifier(date1.ToLongDateString)

            Case "tolongtimestring"

                Dim date1 As Date = CDate(arg1)

                Return AddQualifier(date1.ToLongTimeString)

            Case Else : Return Nothing

        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Zero-argument functions: rnd gives VB's next Rnd value, at least 0 and below 1, formatted by
    ''' the current culture.
    ''' </summary>
    Private Function DoFunc0(ByVal m As Match) As String

        Select Case m.Groups.Item(1).Value.ToLower

            Case "rnd" : Return AddSpaces(Rnd.ToString)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Computes one single-argument math function on the number in group 2. Trigonometric functions
    ''' work in radians, log is the natural logarithm, and sqr and sqrt are the same. Math.Round
    ''' rounds halves to even, so two and a half gives 2 and three and a half gives 4.
    ''' </summary>
    Private Function DoFunc1(ByVal m As Match) As String

        ' The number text is parsed by CDbl under the current culture, not with
        ' separatoreDecimale, so the two must agree for decimals to read correctly.
        Dim value As Double = CDbl(m.Groups.Item(2).Value)
        Dim out As Double

        Select Case m.Groups.Item(1).Value.ToLower

            Case "exp" : out = Math.Exp(value) : Return AddSpaces(out.ToString)

            Case "log" : out = Math.Log(value) : Return AddSpaces(out.ToString)
            Case "log10" : out = Math.Log10(value) : Return AddSpaces(out.ToString)

            Case "round" : out = Math.Round(value) : Return AddSpaces(out.ToString)

            Case "abs" : out = Math.Abs(value) : Return AddSpaces(out.ToString)
            ' sign returns -1, 0 or 1 as a whole number.
            Case "sign" : Dim intOut As Integer = Math.Sign(value) : Return AddSpaces(intOut.ToString)
            Case "ceiling" : out = Math.Ceiling(value) : Return AddSpaces(out.ToString)
            Case "floor" : out = Math.Floor(value) : Return AddSpaces(out.ToString)

            Case "sqr", "sqrt" : out = Math.Sqrt(value) : Return AddSpaces(out.ToString)

            Case "sin" : out = Math.Sin(value) : Return AddSpaces(out.ToString)
            Case "cos" : out = Math.Cos(value) : Return AddSpaces(out.ToString)
            Case "tan" : out = Math.Tan(value) : Return AddSpaces(out.ToString)

            Case "asin" : out = Math.Asin(value) : Return AddSpaces(out.ToString)
            Case "acos" : out = Math.Acos(value) : Return AddSpaces(out.ToString)
            Case "atan" : out = Math.Atan(value) : Return AddSpaces(out.ToString)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' atan2 takes y then x and returns an angle in radians. divrem rounds both arguments to whole
    ''' numbers with CLng and returns only the remainder, which keeps the sign of the dividend:
    ''' divrem(7,3) gives 1 and divrem(-7,3) gives -1. A zero divisor throws.
    ''' </summary>
    Private Function DoFunc2(ByVal m As Match) As String

        Dim value1 As Double
        Dim value2 As Double
        Dim long1 As Long
        Dim long2 As Long
        Dim quotient As Long
        Dim remainder As Long
        Dim value3 As Double

        Select Case m.Groups.Item(1).Value.ToLower

            Case "atan2"

                value1 = CDbl(m.Groups.Item(2).Value)
                value2 = CDbl(m.Groups.Item(3).Value)

                value3 = Math.Atan2(value1, value2) : Return AddSpaces(value3.ToString)

            Case "divrem"

                long1 = CLng(m.Groups.Item(2).Value)
                long2 = CLng(m.Groups.Item(3).Value)

                quotient = Math.DivRem(long1, long2, remainder) : Return AddSpaces(remainder.ToString)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Parses every argument with CDbl, sorts the ArrayList ascending and takes the first or the
    ''' last item; min(3,1,2) sorts to 1, 2, 3 and gives 1.
    ''' </summary>
    Private Function DoFuncN(ByVal m As Match) As String

        Dim lista As New ArrayList

        lista.Add(CDbl(m.Groups.Item(2).Value))

        For i As Integer = 0 To (m.Groups.Item(3).Captures.Count - 1)

            lista.Add(CDbl(m.Groups.Item(3).Captures.Item(i).Value))

        Next

        Select Case m.Groups.Item(1).Value.ToLower

            Case "min" : lista.Sort() : Return AddSpaces(lista.Item(0).ToString)

            Case "max" : lista.Sort() : Return AddSpaces(lista.Item(lista.Count - 1).ToString)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Applies the operator in group 2 to the numbers in groups 1 and 3; the power, mulDiv and
    ''' addSub patterns all place the operator in group 2. A division by zero gives an infinity that
    ''' the number patterns cannot read back, so Evaluate ends in its exception.
    ''' </summary>
    Private Function DoMath(ByVal m As Match) As String

        Dim value1 As Double = CDbl(m.Groups.Item(1).Value)
        Dim value2 As Double = CDbl(m.Groups.Item(3).Value)

        Dim out As Double

        Select Case m.Groups.Item(2).Value

            Case "^" : out = Math.Pow(value1, value2) : Return AddSpaces(out.ToString)

            Case "/" : out = value1 / value2 : Return AddSpaces(out.ToString)
            Case "*" : out = value1 * value2 : Return AddSpaces(out.ToString)

            Case "+" : out = value1 + value2 : Return AddSpaces(out.ToString)
            Case "-" : out = value1 - value2 : Return AddSpaces(out.ToString)

            Case Else : Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Compares two numbers parsed by CDbl and returns the caller's true or false token.
    ''' </summary>
    Private Function DoOperatM(ByVal m As Match) As String

        Dim value1 As Double = CDbl(m.Groups.Item(1).Value)
        Dim value2 As Double = CDbl(m.Groups.Item(3).Value)

        Select Case m.Groups.Item(2).Value.ToLower

            Case "=" : Return AddSpaces(IIf(value1 = value2, fTrue, fFalse))
            Case "<>" : Return AddSpaces(IIf(value1 <> value2, fTrue, fFalse))
            Case ">" : Return AddSpaces(IIf(value1 > value2, fTrue, fFalse))
            Case ">=" : Return AddSpaces(IIf(value1 >= value2, fTrue, fFalse))
            Case "<" : Return AddSpaces(IIf(value1 < value2, fTrue, fFalse))
            Case "<=" : Return AddSpaces(IIf(value1 <= value2, fTrue, fFalse))

            Case Else : Return Nothing

        End Select


    End Function

    ''' <summary>
    ''' Unwraps both texts, then either joins them into one qualified text or compares them and
    ''' returns a token. The padding of a joined text stays outside its qualifiers, so isText still
    ''' accepts it.
    ''' </summary>
    Private Function DoOperatS(ByVal m As Match) As String

        Dim value1 As String = RemoveQualifier(m.Groups.Item(1).Value, fQualif)
        Dim value2 As String = RemoveQualifier(m.Groups.Item(3).Value, fQualif)

        Select Case m.Groups.Item(2).Value.ToLower

            Case "+", "&" : Return AddSpaces(AddQualifier(value1 & value2, fQualif))

            Case "=" : Return AddSpaces(IIf(value1 = value2, fTrue, fFalse))
            Case "<>" : Return AddSpaces(IIf(value1 <> value2, fTrue, fFalse))
            Case ">" : Return AddSpaces(IIf(value1 > value2, fTrue, fFalse))
            Case ">=" : Return AddSpaces(IIf(value1 >= value2, fTrue, fFalse))
            Case "<" : Return AddSpaces(IIf(value1 < value2, fTrue, fFalse))
            Case "<=" : Return AddSpaces(IIf(value1 <= value2, fTrue, fFalse))

            Case Else : Return Nothing

        End Select


    End Function

    ''' <summary>
    ''' Negates one boolean token. A token is true only when it equals fTrue ignoring case, which
    ''' matches the case-insensitive boolArg pattern.
    ''' </summary>
    Private Function DoNot(ByVal m As Match) As String

        Dim value As Boolean = IIf(RemoveQualifier(m.Groups.Item(2).Value).ToLower = fTrue.ToLower, True, False)

        Return AddSpaces(IIf(Not value, fTrue, fFalse))

    End Function

    ''' <summary>
    ''' Combines two tokens with And or Or; both operands are read as in DoNot, and the operator
    ''' name is lowercased because the patterns ignore case.
    ''' </summary>
    Private Function DoAndOr(ByVal m As Match) As String

        Dim value1 As Boolean = IIf(RemoveQualifier(m.Groups.Item(1).Value).ToLower = fTrue.ToLower, True, False)
        Dim value2 As Boolean = IIf(RemoveQualifier(m.Groups.Item(3).Value).ToLower = fTrue.ToLower, True, False)

        Select Case m.Groups.Item(2).Value.ToLower

            Case "and" : Return AddSpaces(IIf(value1 And value2, fTrue, fFalse))
            Case "or" : Return AddSpaces(IIf(value1 Or value2, fTrue, fFalse))

            Case Else : Return Nothing

        End Select


    End Function

    ''' <summary>
    ''' Pads every number or token result with one space on each side so it stays a separate token
    ''' from its neighbours. All argument patterns allow surrounding whitespace, and Evaluate trims
    ''' the final result.
    ''' </summary>
    Private Function AddSpaces(ByVal expr As String) As String

        Return " " & expr & " "

    End Function

    ''' <summary>
    ''' Wraps text in the qualifier without doubling any qualifier inside it, so a result that holds
    ''' that character changes how later patterns pair qualifiers.
    ''' </summary>
    Public Function AddQualifier(ByVal expr As String, Optional ByVal qualificatore As String = "'") As String

        Return qualificatore & expr & qualificatore

    End Function

    ''' <summary>
    ''' Strips one qualifier from each end only when both ends carry it, so '' becomes empty and a
    ''' lone qualifier is returned unchanged.
    ''' </summary>
    Public Function RemoveQualifier(ByVal expr As String, Optional ByVal qualificatore As String = "'") As String

        If BetweenQualifier(expr, qualificatore) Then

            expr = expr.Remove(0, 1)
            expr = expr.Remove(expr.Length - 1, 1)

        End If

        Return expr

    End Function

    ''' <summary>
    ''' True when the text has at least two characters and starts and ends with the qualifier. Each
    ''' end is compared as one character, so a qualifier longer than one character never matches.
    ''' </summary>
    Public Function BetweenQualifier(ByVal expr As String, Optional ByVal qualificatore As String = "'") As Boolean

        If expr.Length > 1 Then

            Return expr.Substring(0, 1) = qualificatore And expr.Substring(expr.Length - 1, 1) = qualificatore

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Shows formToLoad without blocking. Before that it can close an open form with the same Name
    ''' and attach the new form to an owner or to an MDI parent.
    ''' </summary>
    Public Sub VisualizzaForm(ByVal formToLoad As FormPlus, _
         Optional ByVal ownedForm As FormPlus = Nothing, _
         Optional ByVal mdiParentForm As FormPlus = Nothing, _
         Optional ByVal closeSameForm As Boolean = True)

        If closeSameForm Then

            ' The loop variable casts every open form to FormPlus, so an open form of another type
            ' throws. Only the first form with a matching Name is closed, and Exit For stops the
            ' enumeration right after Close, which can remove that form from the collection being
            ' enumerated.
            For Each Form As FormPlus In Application.OpenForms

                If Form.Name = formToLoad.Name Then

                    Form.Close()

                    Exit For

                End If

            Next

        End If

        If Not IsNothing(ownedForm) Then

            ' An owned form is minimized and closed together with its owner and stays in front of
            ' it.
            ownedForm.AddOwnedForm(formToLoad)

        End If

        If Not IsNothing(mdiParentForm) Then

            ' mdiParentForm must be an MDI container; otherwise WinForms rejects the assignment
            ' with an exception.
            formToLoad.MdiParent = mdiParentForm

        End If

        formToLoad.Show()

    End Sub

#End Region

End Module
