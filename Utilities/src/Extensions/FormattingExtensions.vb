' Turns loosely typed input into normalised text. Shorthand and digit-only dates become
' MM/dd/yyyy, and bare or compact times become h:mm with an AM or PM marker. Integers get ordinal
' suffixes or words, and bracketed tags in a template are replaced with zero-padded values. The
' time formatter reads the UseLongTimeFormat option through Repository.Options on each call, and
' that choice decides whether seconds are kept. Date and time results are checked with IsDate at
' the end and come back empty when they are invalid.
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Namespace Extensions
Public Module FormattingExtensions
    ''' <summary>
    ''' Formats things like t/today to show today's date.
    ''' </summary>
    ''' <param name="itemToFormat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function AutoFormatDate(ByVal itemToFormat As String) As String
        Dim lvs_date_to_return As String = "" ''holds the return value 
        Dim formatException As Exception

        ' In VB, a Nothing string compares equal to "", so Nothing input also returns an empty
        ' string here.
        If itemToFormat = "" Then Return lvs_date_to_return 'if date to format is nothing, exit and return empty string

        ' ToUpper makes the keywords case-insensitive, so t, Today and tue all match.
        Select Case itemToFormat.ToUpper()
            Case "T", "TODAY"
                lvs_date_to_return = Date.Now.ToShortDateString
            Case "Y", "YESTERDAY"
                lvs_date_to_return = Date.Now.AddDays(-1).ToShortDateString
            Case "SUN"
                ' Each weekday keyword resolves to that day in the current Sunday-based week,
                ' which may be past or future: on a Wednesday (DayOfWeek 3), MON adds 1 - 3 = -2
                ' days and FRI adds 5 - 3 = +2.
                lvs_date_to_return = Date.Now.AddDays(0 - Date.Now.DayOfWeek).ToShortDateString
            Case "MON"
                lvs_date_to_return = Date.Now.AddDays(1 - Date.Now.DayOfWeek).ToShortDateString
            Case "TUE"
                lvs_date_to_return = Date.Now.AddDays(2 - Date.Now.DayOfWeek).ToShortDateString
            Case "WED"
                lvs_date_to_return = Date.Now.AddDays(3 - Date.Now.DayOfWeek).ToShortDateString
            Case "THU"
                lvs_date_to_return = Date.Now.AddDays(4 - Date.Now.DayOfWeek).ToShortDateString
            Case "FRI"
                lvs_date_to_return = Date.Now.AddDays(5 - Date.Now.DayOfWeek).ToShortDateString
            Case "SAT"
                lvs_date_to_return = Date.Now.AddDays(6 - Date.Now.DayOfWeek).ToShortDateString
            Case Else
                'do nothing
        End Select

        'Test if the string is a date using the "/" character.
        If InStr(1, itemToFormat, "/") > 0 Then
            Try
                ' CDate parses with the current culture. On failure the exception is only held in
                ' a local, so flow continues with an empty result.
                lvs_date_to_return = CDate(itemToFormat).ToString
            Catch ex As Exception
                formatException = ex
            End Try
        Else
            ' None of the keywords is 4, 6 or 8 characters long and none contains a slash, so a
            ' keyword result passes untouched to the IsDate check below.
            If Len(itemToFormat) = 4 Then
                ' Four characters are read as MMDD in the current year. Str puts a leading space
                ' before a positive year, so the year text starts with a space.
                lvs_date_to_return = Mid(itemToFormat, 1, 2) & "/" & Mid(itemToFormat, 3, 2) & "/" & Str(Year(Today))
            ElseIf Len(itemToFormat) = 6 Then
                ' Six characters split 2/2/2 as MM/DD/YY, and CDate resolves the two-digit year
                ' when the result is checked below.
                lvs_date_to_return = Mid(itemToFormat, 1, 2) & "/" & Mid(itemToFormat, 3, 2) & "/" & Mid(itemToFormat, 5, 2)
            ElseIf Len(itemToFormat) = 8 AndAlso Not itemToFormat.Contains(".") Then
                ' Eight characters split 2/2/4 as MM/DD/YYYY. Dotted eight-character input such as
                ' nn.nn.nn is left empty here so that the regex below handles it.
                lvs_date_to_return = Mid(itemToFormat, 1, 2) & "/" & Mid(itemToFormat, 3, 2) & "/" & Mid(itemToFormat, 5, 4)
            End If

        End If

        ' Any result that parses is reformatted, so keywords and the 4-, 6- and 8-character forms
        ' all come back as MM/dd/yyyy. A non-empty result that is not a date skips the regex and
        ' returns empty.
        If IsDate(lvs_date_to_return) Then
            Return Format(CDate(lvs_date_to_return), "MM/dd/yyyy")
        ElseIf String.IsNullOrEmpty(lvs_date_to_return) Then
            'Test if the string is in the following format: nn.nn.nn, nn.nn.nnnn
            Dim dayReg = New Regex("[0-9]{2}\.[0-9]{2}\.[0-9]{2,4}")
            ' Runs only when nothing above produced a value. The regex finds the first nn.nn.
            ' group followed by two to four digits anywhere in the input, and TryParse reads that
            ' text with the current culture.
            If dayReg.IsMatch(itemToFormat) Then
                Dim dateValue = dayReg.Match(itemToFormat).Value
                Dim newDate = DateTime.Now
                If DateTime.TryParse(dateValue, newDate) Then
                    Return newDate.ToString("MM/dd/yyyy")
                End If
            End If
        End If

        ' Reached when no branch produced a parseable date.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Formats a time like 12pm or 12:00p to 12:00 pm
    ''' </summary>
    ''' <param name="timeToFormat"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function AutoFormatTime(ByVal timeToFormat As String) As String
        ' Nothing or empty input returns before the options lookup, so no database read happens
        ' for it.
        If String.IsNullOrEmpty(timeToFormat) Then Return String.Empty
        Dim lvs_time_to_return As String
        Dim lvs_hour_extract As String = ""
        Dim lvs_minute_extract As String = ""
        Dim lvs_measure_extract As String = ""

        ' Any option value other than "yes", including Nothing, selects the short h:mm branch.
        If Repository.Options.GetValueFromOptions(OptionKeys.AKeys(Of OptionKeys.FormattingKeys).Instance.UseLongTimeFormat) <> "yes" Then
            ' The marker test adds four IndexOf results, each -1 when absent, so one marker passes
            ' only if its index is above 3: am at index 5 gives 5 - 3 = 2.
            If timeToFormat.IndexOf(":") > 0 And (timeToFormat.IndexOf("am") + timeToFormat.IndexOf("AM") + timeToFormat.IndexOf("pm") + timeToFormat.IndexOf("PM")) > 0 And timeToFormat.Length >= 7 Then
                'strip the time apart with simple string functions.
                lvs_hour_extract = Left(timeToFormat, timeToFormat.IndexOf(":"))
                ' Minutes are the two characters after the first colon, and the marker is the last
                ' two characters uppercased, so 9:30 pm gives 9, 30 and PM.
                lvs_minute_extract = Mid(timeToFormat, timeToFormat.IndexOf(":") + 2, 2)
                lvs_measure_extract = Right(timeToFormat, 2).ToUpper

            End If
            ' Input without a marker is split by length and colon position: 930 gives 9 and 30,
            ' 1230 gives 12 and 30, 9:30 gives 9 and 30, and 12:30 gives 12 and 30.
            If timeToFormat.Length = 3 Then '9 30
                lvs_hour_extract = Left(timeToFormat, 1)
                lvs_minute_extract = Right(timeToFormat, 2)
            End If
            If timeToFormat.Length = 4 And timeToFormat.IndexOf(":") < 0 Then '12 30 
                lvs_hour_extract = Left(timeToFormat, 2)
                lvs_minute_extract = Right(timeToFormat, 2)
            End If
            If timeToFormat.Length = 4 And timeToFormat.IndexOf(":") = 1 Then '9 30 p
                lvs_hour_extract = Left(timeToFormat, 1)
                lvs_minute_extract = Right(timeToFormat, 2)
            End If
            If timeToFormat.Length = 5 And timeToFormat.IndexOf(":") = 2 Then '12 30 p
                lvs_hour_extract = Left(timeToFormat, 2)
                lvs_minute_extract = Right(timeToFormat, 2)
            End If
            ' One leading zero is dropped, so 0930 gives hour 9 rather than 09.
            If lvs_hour_extract.Length = 2 And Left(lvs_hour_extract, 1) = "0" Then lvs_hour_extract = Right(lvs_hour_extract, 1)
            ' Input that fits no pattern leaves the hour empty. Val of an empty string is 0, which
            ' fails the 1 to 12 range and produces an empty result.
            If (Val(lvs_hour_extract) >= 1 And Val(lvs_hour_extract) <= 12) And (Val(lvs_minute_extract) >= 0 And Val(lvs_minute_extract) <= 59) Then
                If lvs_measure_extract = "" Then
                    ' Without an explicit marker, hours 6 to 11 count as morning and 12 or 1 to 5
                    ' as afternoon, so 930 becomes 9:30 AM and 1230 becomes 12:30 PM.
                    If Val(lvs_hour_extract) >= 6 And Val(lvs_hour_extract) <= 11 Then
                        lvs_measure_extract = "AM"
                    Else
                        lvs_measure_extract = "PM"
                    End If
                End If
                lvs_time_to_return = lvs_hour_extract + ":" + lvs_minute_extract + " " + lvs_measure_extract
            Else
                lvs_time_to_return = ""
            End If
        Else
            '9:30:00 AM, 9:30:00A, 12:30AM, 9:30 AM, 9:30AM, 12:30 AM
            Dim lvsSecondsExtract As String = ""
            Dim lvsTimeMinusSeconds As String = ""

            ' The long form needs a colon, a marker and at least ten characters, so 9:30:00 AM and
            ' 12:30:00PM qualify.
            If timeToFormat.LastIndexOf(":") > 0 And (timeToFormat.IndexOf("am") + timeToFormat.IndexOf("AM") + timeToFormat.IndexOf("pm") + timeToFormat.IndexOf("PM")) > 0 And timeToFormat.Length >= 10 Then

                'strip the time apart with simple string functions.
                lvs_measure_extract = Right(timeToFormat, 2).ToUpper
                ' The marker and any space before it are cut off. For 9:30:00 AM and 10:30:00AM
                ' this leaves 9:30:00 and 10:30:00, which split into seconds, hour and minutes.
                timeToFormat = timeToFormat.Substring(0, timeToFormat.Length - 2).TrimEnd()

                ' Seconds are everything after the last colon. Cutting them and that colon off
                ' leaves h:mm, which is split at its first colon: 9:30:00 gives 00, then 9 and 30.
                lvsSecondsExtract = Right(timeToFormat, timeToFormat.Length - (timeToFormat.LastIndexOf(":") + 1))
                lvsTimeMinusSeconds = timeToFormat.Substring(0, timeToFormat.Length - (lvsSecondsExtract.Length + 1))
                lvs_hour_extract = Left(lvsTimeMinusSeconds, lvsTimeMinusSeconds.IndexOf(":"))
                lvs_minute_extract = Mid(lvsTimeMinusSeconds, lvsTimeMinusSeconds.IndexOf(":") + 2, 2)
            End If
            ' These length checks see timeToFormat after the marker branch trimmed it. A trimmed
            ' 12:30:00 or 9:30:00 is therefore split again by the eight- or seven-character case,
            ' with the same parts.
            If timeToFormat.Length = 5 Then '0930p
                lvs_hour_extract = Left(timeToFormat, 1)
                lvs_minute_extract = Mid(timeToFormat, 2, 2)
                lvsSecondsExtract = Right(timeToFormat, 2)
            End If
            ' 093000 splits into 09, 30 and 00, and the leading zero of the hour is removed below.
            If timeToFormat.Length = 6 And timeToFormat.IndexOf(":") < 0 Then '093000
                lvs_hour_extract = Left(timeToFormat, 2)
                lvs_minute_extract = Mid(timeToFormat, 3, 2)
                lvsSecondsExtract = Right(timeToFormat, 2)
            End If
            If timeToFormat.Length = 7 And timeToFormat.LastIndexOf(":") = 4 Then '9:30:00
                lvs_hour_extract = Left(timeToFormat, 1)
                lvs_minute_extract = Mid(timeToFormat, 3, 2)
                lvsSecondsExtract = Right(timeToFormat, 2)
            End If
            If timeToFormat.Length = 8 And timeToFormat.LastIndexOf(":") = 5 Then '12:30:00
                lvs_hour_extract = Left(timeToFormat, 2)
                lvs_minute_extract = Mid(timeToFormat, 4, 2)
                lvsSecondsExtract = Right(timeToFormat, 2)
            End If
            If lvs_hour_extract.Length = 2 And Left(lvs_hour_extract, 1) = "0" Then lvs_hour_extract = Right(lvs_hour_extract, 1)
            If (Val(lvs_hour_extract) >= 1 And Val(lvs_hour_extract) <= 12) And (Val(lvs_minute_extract) >= 0 And Val(lvs_minute_extract) <= 59) Then
                If lvs_measure_extract = "" Then
                    If Val(lvs_hour_extract) >= 6 And Val(lvs_hour_extract) <= 11 Then
                        lvs_measure_extract = "AM"
                    Else
                        lvs_measure_extract = "PM"
                    End If
                End If
                ' The long form keeps seconds, so 093000 becomes 9:30:00 AM.
                lvs_time_to_return = lvs_hour_extract + ":" + lvs_minute_extract + ":" + lvsSecondsExtract + " " + lvs_measure_extract
            Else
                lvs_time_to_return = ""
            End If

        End If

        ' A fixed date is prefixed so that IsDate judges only the time text. This rejects parts
        ' that passed the range checks because Val reads only leading digits, such as a minute of
        ' 3x.
        If Not IsDate("1/1/2000 " + lvs_time_to_return) Then lvs_time_to_return = ""

        Return lvs_time_to_return
    End Function

    ''' <summary>
    ''' Appends the suffix to the value and gives a Text value.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function Suffixed(ByVal value As Integer) As String
        ' Zero and negative numbers skip the suffix logic and come back as plain digits through an
        ' implicit Integer-to-String conversion.
        If value > 0 Then
            ' The last two digits are checked first, so 11, 12 and 13 (and 111, 212) get th.
            ' Otherwise the last digit chooses the suffix: 21 gives 21st, 23 gives 23rd and 112
            ' gives 112th.
            Select Case value Mod 100
                Case 11, 12, 13
                    Return value.ToString & "th"
                Case Else
                    Select Case value Mod 10
                        Case 1 : Return value.ToString & "st"
                        Case 2 : Return value.ToString & "nd"
                        Case 3 : Return value.ToString & "rd"
                        Case Else
                            Return value.ToString & "th"
                    End Select
            End Select
        End If

        Return value
    End Function

    ''' <summary>
    ''' Gives the word form, example 1 = first, 2 = second, 3 = third, etc.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()> _
    Public Function FullWordSuffix(ByVal value As Integer) As String
        ' Only 1 to 20 have words. Zero, negatives and anything above 20 return an empty string.
        Select Case value
            Case 1
                Return "First"
            Case 2
                Return "Second"
            Case 3
                Return "Third"
            Case 4
                Return "Fourth"
            Case 5
                Return "Fifth"
            Case 6
                Return "Sixth"
            Case 7
                Return "Seventh"
            Case 8
                Return "Eighth"
            Case 9
                Return "Ninth"
            Case 10
                Return "Tenth"
            Case 11
                Return "Eleventh"
            Case 12
                Return "Twelfth"
            Case 13
                Return "Thirteenth"
            Case 14
                Return "Fourteenth"
            Case 15
                Return "Fifteenth"
            Case 16
                Return "Sixteenth"
            Case 17
                Return "Seventeenth"
            Case 18
                Return "Eighteenth"
            Case 19
                Return "Nineteenth"
            Case 20
                Return "Twentieth"
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Replaces the formatted tag contained in brackets with the values 
    ''' passed in.  The formatting supports padding 0s to the front of the value
    ''' by separating the padding number with a ":"
    ''' Example: [tag:2] will pad a 0 to the front.  
    ''' If the value '1' was passed in, the string would read 01.
    ''' </summary>
    ''' <param name="formattableText"></param>
    ''' <param name="tag"></param>
    ''' <param name="replacementValue"></param>
    ''' <remarks></remarks>
    <Extension()> _
    Public Sub ReplaceTags(ByRef formattableText As String, ByVal tag As String, ByVal replacementValue As String)
        Dim numberExtract = New Regex("(\d+)")
        ' Brackets are stripped so callers may pass either name or [name]. The name goes into the
        ' pattern unescaped, so regex metacharacters in it act as pattern syntax.
        Dim tagName = tag.Replace("[", "")
        tagName = tagName.Replace("]", "")
        ' Matches [name] or [name:digits]. The group allows one or more colons, so [name::3] also
        ' matches, with width 3.
        Dim regEx = New Regex("\[" & tagName & "(:+\d+)?\]")

        ' Matches come from the text as it was before the loop, so reassigning formattableText
        ' inside the loop does not change which matches are visited.
        For Each match As Match In regEx.Matches(formattableText)
            Dim value = match.Value
            ' The width is read from the digits after the colon only. Without them the width is 0
            ' and the value goes in unpadded. [id:4] with 7 gives 0007. PadLeft never truncates,
            ' so 12345 stays whole.
            Dim padding As Integer = CInt(Val(numberExtract.Match(match.Groups(1).Value).Value))
            Dim paddedValue As String = ""
            If padding > 0 Then
                paddedValue = replacementValue.PadLeft(padding, "0"c)
            Else
                paddedValue = replacementValue
            End If

            ' String.Replace swaps every copy of this exact tag text at once, so a later match of
            ' the same text finds nothing left to replace.
            formattableText = formattableText.Replace(value, paddedValue)
        Next
    End Sub

End Module
End Namespace
