''' <summary>
''' Validates single keystrokes for text boxes before they are applied, and provides two numeric
''' rounding helpers. Each check receives the key, the current text and sometimes the caret
''' position, returns True to accept or False to refuse, and beeps when it refuses a character. The
''' date and time checks take the control itself as a late-bound Object and rewrite its Text and
''' SelectionStart themselves, keeping a fixed-length "_" mask. All functions except roundedoff
''' catch exceptions and pass them to ShowErrorMsg with the module and function name.
''' </summary>
Module ModKeyPress
    ''' <summary>
    ''' Of these members, only Numeric is tested in this module: it makes ChkNumericValue refuse a
    ''' decimal point.
    ''' </summary>
    Enum Enum_Text_Format
        General
        Numeric
        Money
        AlphaNumeric
        Date_Format
        Time_Format
    End Enum
    ''' <summary>
    ''' DD_MM_YYYY selects the 10-character mask "__/__/____" and MM_YYYY the 7-character mask
    ''' "__/____". With None, ChkDateValue only filters digits and backspace and leaves the text
    ''' unchanged.
    ''' </summary>
    Enum Enum_Text_YearFormat
        None
        DD_MM_YYYY
        MM_YYYY
    End Enum
    Enum Enum_Text_HourFormat
        None
        Hr_24
    End Enum

    ''' <summary>
    ''' Key is compared as a character code, so enum members stand for characters by value. Returns
    ''' True unless a rule below refuses the key.
    ''' </summary>
    Function ChkAlphaNumeric(ByVal Key As Keys, ByVal checkingstring As String, Optional ByVal MaxLength As Integer = 0, Optional ByVal AllowSingle_Quote As Boolean = False, Optional ByVal AllowDouble_Quote As Boolean = False) As Boolean
        Try

            ' The default result stays True if an exception is caught later. For example, a
            ' Nothing checkingstring throws at .Length and the key is still accepted.
            ChkAlphaNumeric = True

            ' Keys.Right has value 39, the character code of a single quote, and Keys.PageDown has
            ' value 34, that of a double quote. Each is refused unless its flag allows it.
            If AllowSingle_Quote = False And Key = Keys.Right Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            If AllowDouble_Quote = False And Key = Keys.PageDown Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            If Key = (Keys.IMEAccept Or Keys.B) Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

            ' The length tested is the text before this key. With MaxLength 5, a 6-character text
            ' is refused but a 5-character one passes. MaxLength 0 turns the limit off.
            If checkingstring.Length > MaxLength And MaxLength > 0 Then
                Beep()
                ChkAlphaNumeric = False
                Exit Function
            End If

        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkAlphaNumeric", ex)
        End Try
    End Function

    ''' <summary>
    ''' Backspace always passes. Other keys are filtered by kind, then by the decimal-place limit,
    ''' then by MaxValue. Digit keys D0–D9 have the character codes of "0"–"9", which lets Chr(Key)
    ''' rebuild the typed text.
    ''' </summary>
    Function ChkNumericValue(ByVal Prop_Format As Enum_Text_Format, ByVal Key As Keys, ByVal checkingstring As String, ByVal Cursor_Postion As Integer, ByVal DecimalPoint As Integer, ByVal Paise As Integer, Optional ByVal negativeallowed As Boolean = False, Optional ByVal MaxValue As Double = 0, Optional ByVal NumErrMsg As String = "", Optional ByVal NumErrMsgTitle As String = "") As Boolean
        Try
            Dim checkingstring1() As String
            ChkNumericValue = True
            ' Back space Validation

            If Key <> Keys.Back Then

                ' Only Numeris Type Allowed

                If (Key >= Keys.D0 And Key <= Keys.D9) Then
                    ' do nothing

                ElseIf Key = Keys.Delete Then

                    ' Keys.Delete has value 46, the code of ".". A point is refused in Numeric
                    ' format or when the text already holds one.
                    If Prop_Format = Enum_Text_Format.Numeric Or InStr(checkingstring, ".", CompareMethod.Text) > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If


                ElseIf Key = Keys.Insert Then

                    ' Keys.Insert has value 45, the code of "-". A minus sign is accepted only at
                    ' position 0, only when negativeallowed is set, and only once.
                    If Cursor_Postion > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If

                    If negativeallowed = False Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If

                    If InStr(checkingstring, "-", CompareMethod.Text) > 0 Then

                        Beep()
                        ChkNumericValue = False
                        Exit Function

                    End If

                Else
                    ' Any other key, including letters and spaces, is refused.
                    Beep()
                    ChkNumericValue = False
                    Exit Function
                End If

                If InStr(checkingstring, ".", CompareMethod.Text) > 0 Then

                    checkingstring1 = Split(checkingstring, ".")
                    ' Split gives the integer part in element 0 and the decimals in element 1.
                    ' With "12.34", DecimalPoint 2 and the cursor at 4 (past "12"), the key is
                    ' refused; at cursor 1 it still goes into the integer part.
                    If checkingstring1(1).Length >= DecimalPoint And Cursor_Postion > checkingstring1(0).Length Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If

                End If

                ' Runs when text exists or a maximum is set, so the first character is also checked
                ' against MaxValue.
                If checkingstring.Length > 0 Or MaxValue > 0 Then

                    ' Builds the text as it would read after this key, so the whole value is
                    ' tested. With "15", cursor 2 and D0 typed, the candidate is "150".
                    If Cursor_Postion = 0 Then
                        checkingstring = Chr(Key) & checkingstring

                    ElseIf Cursor_Postion >= checkingstring.Length Then
                        checkingstring = checkingstring & Chr(Key)
                    Else

                        checkingstring = checkingstring.Substring(0, Cursor_Postion) & Chr(Key) & checkingstring.Substring(Cursor_Postion, checkingstring.Length - Cursor_Postion)

                    End If

                    ' Val reads the leading number, so the candidate "150" against MaxValue 100 is
                    ' refused. A lone "-" reads as 0.
                    If (Val(checkingstring) > MaxValue) And MaxValue > 0 Then
                        Beep()
                        ChkNumericValue = False
                        Exit Function
                    End If

                End If

            End If

        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkNumericValue", ex)
        End Try
    End Function


    ' Add the Date Format 
    Function ChkDateValue(ByVal sender As Object, ByVal Key As Keys, ByVal checkingstring As String, Optional ByVal DaysBeforeToDate As Integer = -1, Optional ByVal DaysAfterToDate As Integer = -1, Optional ByVal DateFormat As Enum_Text_YearFormat = Enum_Text_YearFormat.DD_MM_YYYY, Optional ByVal DateErrmsg As String = "", Optional ByVal DateErrmsgTitle As String = "", Optional ByVal DateBeforeDate As Date = Nothing, Optional ByVal DateAfterDate As Date = Nothing) As Boolean
        ' This line sits outside the Try, so a sender without SelectionStart raises its error to
        ' the caller rather than to ShowErrorMsg.
        Dim cursor_Position As Integer = sender.SelectionStart

        Try

            ' An empty box is treated as the blank mask. The control's Text is only replaced
            ' further down, after the key is accepted.
            If sender.text = String.Empty Then

                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then checkingstring = "__/__/____"
                If DateFormat = Enum_Text_YearFormat.MM_YYYY Then checkingstring = "__/____"

            End If
            Dim str As String = "_"

            ChkDateValue = True
            Dim Textchar1 As Integer
            Dim Textchar2 As Integer
            Dim Textchar As Integer

            ' Back Space Validation

            If (Key >= Keys.D0 And Key <= Keys.D9) Then
                ' do nothing

            ElseIf Key = Keys.Back Then
                ' do nothing

            Else
                Beep()
                ChkDateValue = False
                Exit Function
            End If


            If Key <> Keys.Back Then

                ' The cursor is at or past the end of the mask, so there is no slot left to fill.
                If cursor_Position >= 10 And DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function

                ElseIf cursor_Position >= 7 And DateFormat = Enum_Text_YearFormat.MM_YYYY Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

                If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then

                    ' The day is built from the typed digit and the other day digit, with "_"
                    ' counting as 0. Typing 4 into a blank first slot gives "40", which is over 31
                    ' and refused; typing 5 after "3" gives "35", also refused.
                    If cursor_Position = 0 Then
                        Textchar = 0
                        If checkingstring.Substring(cursor_Position + 1, 1) <> "_" Then
                            Textchar = checkingstring.Substring(cursor_Position + 1, 1)
                        End If

                        Textchar1 = Chr(Key) & Textchar

                    ElseIf cursor_Position = 1 Then
                        Textchar = 0
                        If checkingstring.Substring(0, 1) <> "_" Then
                            Textchar = checkingstring.Substring(0, 1)
                        End If

                        Textchar1 = Textchar & Chr(Key)
                    End If

                    ' Position 2 is the slash, so a digit typed there is checked as the first
                    ' month digit.
                    If cursor_Position = 2 Then cursor_Position = 3

                    If cursor_Position = 3 Then

                        Textchar = 0
                        If checkingstring.Substring(cursor_Position + 1, 1) <> "_" Then
                            Textchar = checkingstring.Substring(cursor_Position + 1, 1)
                        End If

                        Textchar2 = Chr(Key) & Textchar

                    ElseIf cursor_Position = 4 Then
                        Textchar = 0
                        ' For the second month digit, the first digit sits at index 3. A "1" there
                        ' followed by a typed 3 gives 13, which is over 12 and refused.
                        If checkingstring.Substring(cursor_Position - 1, 1) <> "_" Then
                            Textchar = checkingstring.Substring(cursor_Position - 1, 1)
                        End If

                        Textchar2 = Textchar & Chr(Key)

                    End If

                ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then

                    ' In MM_YYYY the month occupies positions 0 and 1, so it goes into Textchar2
                    ' and is capped at 12, not 31.
                    If cursor_Position = 0 Then
                        Textchar = 0
                        If checkingstring.Substring(cursor_Position + 1, 1) <> "_" Then
                            Textchar = checkingstring.Substring(cursor_Position + 1, 1)
                        End If

                        Textchar2 = Chr(Key) & Textchar

                    ElseIf cursor_Position = 1 Then
                        Textchar = 0
                        If checkingstring.Substring(0, 1) <> "_" Then
                            Textchar = checkingstring.Substring(0, 1)
                        End If

                        Textchar2 = Textchar & Chr(Key)

                    End If

                End If

                ' Both values start at 0, so a position outside the day and month fields, such as
                ' the year, passes both tests.
                If Val(Textchar1) > 31 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function

                ElseIf Val(Textchar2) > 12 Then
                    Beep()
                    ChkDateValue = False
                    Exit Function
                End If

            End If

            If DateFormat = Enum_Text_YearFormat.DD_MM_YYYY Then

                If Key = Keys.Back Then
                    ' Backspace at the start changes nothing and needs no beep.
                    If cursor_Position = 0 Then
                        ChkDateValue = False
                        Exit Function

                    ElseIf cursor_Position = 3 Then
                        cursor_Position = 2
                    ElseIf cursor_Position = 6 Then
                        cursor_Position = 5
                    End If

                    ' Blanks the character before the cursor instead of removing it, keeping the
                    ' length fixed. Cursors at 3 and 6 first step back over the slash. For
                    ' "12/05/2024" at cursor 3, index 1 is blanked, giving "1_/05/2024" with the
                    ' cursor at 1.
                    checkingstring = checkingstring.Substring(0, cursor_Position - 1) & str & checkingstring.Substring(cursor_Position, checkingstring.Length - cursor_Position)

                    cursor_Position -= 1

                    ' Backspace returns False even though it succeeds, because the text was
                    ' already rewritten here.
                    ChkDateValue = False

                Else

                    ' Skips a slash so the digit lands in the next field.
                    If cursor_Position = 2 Then
                        cursor_Position = 3
                    ElseIf cursor_Position = 5 Then
                        cursor_Position = 6
                    End If


                    ' Removes the mask character at the cursor and returns True, so an inserted
                    ' digit at that spot restores the mask length. For "12/__/____" at cursor 2,
                    ' the cursor moves to 3 and the result is "12/_/____".
                    checkingstring = checkingstring.Substring(0, cursor_Position) & checkingstring.Substring(cursor_Position + 1, checkingstring.Length - (cursor_Position + 1))

                End If

                With sender

                    ' Writing Text resets the caret, so SelectionStart is restored afterwards.
                    .Text = checkingstring
                    .SelectionStart = cursor_Position

                End With

            ElseIf DateFormat = Enum_Text_YearFormat.MM_YYYY Then

                If Key = Keys.Back Then

                    If cursor_Position = 0 Then
                        ChkDateValue = False
                        Exit Function

                    ElseIf cursor_Position = 3 Then
                        cursor_Position = 2
                    End If

                    checkingstring = checkingstring.Substring(0, cursor_Position - 1) & str & checkingstring.Substring(cursor_Position, checkingstring.Length - cursor_Position)

                    cursor_Position -= 1

                    ChkDateValue = False

                Else

                    If cursor_Position = 2 Then
                        cursor_Position = 3
                    End If

                    checkingstring = checkingstring.Substring(0, cursor_Position) & checkingstring.Substring(cursor_Position + 1, checkingstring.Length - (cursor_Position + 1))

                End If

                With sender
                    .Text = checkingstring
                    .SelectionStart = cursor_Position
                End With

            End If


        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkDateValue", ex)
        End Try
    End Function

    ''' <summary>
    ''' Same overwrite scheme as ChkDateValue on the mask "__:__"; hours are capped at 23 and
    ''' minutes at 59.
    ''' </summary>
    Function ChkTimeValue(ByVal sender As Object, ByVal Key As Keys, ByVal checkingstring As String) As Boolean
        ' Read outside the Try, as in ChkDateValue.
        Dim cursor_Position As Integer = sender.SelectionStart
        Try
            ' An empty box is treated as the blank mask.
            If sender.text = String.Empty Then checkingstring = "__:__"
            Dim str As String = "_"

            ChkTimeValue = True

            ' Back Space Validation

            If (Key >= Keys.D0 And Key <= Keys.D9) Then

            ElseIf Key = Keys.Back Then

            Else
                Beep()
                ChkTimeValue = False
                Exit Function

            End If

            If Key <> Keys.Back Then

                ' Position 5 is past the last minute slot.
                If cursor_Position >= 5 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

                Dim Textchar1 As Integer
                Dim Textchar2 As Integer
                Dim Textchar As Integer

                If cursor_Position = 0 Then
                    Textchar = 0
                    If checkingstring.Substring(cursor_Position + 1, 1) <> "_" Then
                        Textchar = checkingstring.Substring(cursor_Position + 1, 1)
                    End If

                    Textchar1 = Chr(Key) & Textchar

                ElseIf cursor_Position = 1 Then
                    Textchar = 0
                    If checkingstring.Substring(0, 1) <> "_" Then
                        Textchar = checkingstring.Substring(0, 1)
                    End If

                    Textchar1 = Textchar & Chr(Key)
                End If

                ' Position 2 is the colon, so the digit is checked as the first minute digit.
                If cursor_Position = 2 Then cursor_Position = 3

                If cursor_Position = 3 Then

                    Textchar = 0
                    If checkingstring.Substring(cursor_Position + 1, 1) <> "_" Then
                        Textchar = checkingstring.Substring(cursor_Position + 1, 1)
                    End If

                    Textchar2 = Chr(Key) & Textchar

                ElseIf cursor_Position = 4 Then
                    Textchar = 0
                    If checkingstring.Substring(cursor_Position - 1, 1) <> "_" Then
                        Textchar = checkingstring.Substring(cursor_Position - 1, 1)
                    End If

                    Textchar2 = Textchar & Chr(Key)
                End If


                ' E.g. 7 typed at 3 before "_" gives 70, over 59, refused.
                If Val(Textchar1) > 23 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function

                ElseIf Val(Textchar2) > 59 Then
                    Beep()
                    ChkTimeValue = False
                    Exit Function
                End If

            End If

            ' Backspace blanks the previous slot and steps over the colon from position 3, as in
            ' ChkDateValue.
            If Key = Keys.Back Then
                If cursor_Position = 0 Then
                    ChkTimeValue = False
                    Exit Function
                    'changes for back button press at ':' char
                ElseIf cursor_Position = 3 Then

                    cursor_Position = 2

                End If

                checkingstring = checkingstring.Substring(0, cursor_Position - 1) & str & checkingstring.Substring(cursor_Position, checkingstring.Length - cursor_Position)

                cursor_Position -= 1

                ChkTimeValue = False

            Else
                ' Skips the colon, then removes the mask character at the cursor so an inserted
                ' digit keeps the length at 5.
                If cursor_Position = 2 Then

                    cursor_Position = 3
                End If
                checkingstring = checkingstring.Substring(0, cursor_Position) & checkingstring.Substring(cursor_Position + 1, checkingstring.Length - (cursor_Position + 1))
            End If

            With sender
                .Text = checkingstring
                .SelectionStart = cursor_Position
            End With

        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "ChkTimeValue", ex)

        End Try
    End Function

    ''' <summary>
    ''' Splits off the fractional part with Mod 1 and subtracts it. With 3.5, the fraction is 0.5
    ''' and the whole part is 3, which becomes 4 when Round_Upper is set. With -3.5, Mod keeps the
    ''' sign, giving -3, or -2 when rounding up.
    ''' </summary>
    Function Get_Int_From_Double(ByVal Value_2_Int As Double, ByVal Round_Upper As Boolean) As Integer

        Try

            Dim v, v1 As String
            ' v and v1 are strings, so each value passes through text conversion before being read
            ' back with Val.
            v = Value_2_Int Mod 1
            v1 = Value_2_Int - Val(v)

            ' Whole numbers are never raised, so 4.0 stays 4 even when rounding up.
            If Val(v) <> 0 And Round_Upper = True Then
                v1 = Val(v1) + 1
            End If

            Get_Int_From_Double = v1

        Catch ex As Exception
            ShowErrorMsg("ModKeyPress", "Get Integer from double", ex)
            ' The fallback uses CInt, which rounds to the nearest integer instead of truncating.
            Get_Int_From_Double = CInt(Value_2_Int)
        End Try

    End Function

    ''' <summary>
    ''' txt_Name holds the amount as text. roundoff is the step in hundredths, so 10 means 0.10.
    ''' CoinOption 1 rounds down, 2 rounds to the nearest step and 3 rounds up.
    ''' </summary>
    Function roundedoff(ByVal roundoff As Double, ByVal txt_Name As String, Optional ByVal CoinOption As Integer = 2) As String

        Dim v As Double
        Dim v1 As String = ""
        Dim modval As Double

        ' A Double compared with Nothing is compared with 0, so a zero step only formats the
        ' amount and skips Mod by zero.
        If roundoff = Nothing Then
            roundedoff = Format(Val(txt_Name), "#0.00")
            Exit Function
        End If

        ' Works in hundredths so the step and the remainder are whole numbers for ordinary
        ' amounts.
        v = (Val(txt_Name) * 100)
        modval = v Mod roundoff
        If modval = 0 Then
            v1 = txt_Name
            If Int(v) <> v Then
                v1 = ((v + roundoff) / 100)
            End If
        Else
            ' And binds tighter than Or, so option 1 always rounds down and option 2 rounds down
            ' only below half a step. With "12.25" and step 10, the remainder is 5, which is not
            ' below 5, so option 2 falls through to rounding up.
            If modval < (roundoff / 2) And CoinOption = 2 Or CoinOption = 1 Then
                v1 = (v - modval) / 100
            ElseIf CoinOption = 3 Or CoinOption = 2 Then
                ' Adds the missing part of a step: (1225 + 5) / 100 gives 12.3. With a CoinOption
                ' outside 1–3, v1 stays empty and the result is "0.00".
                v1 = (v + (roundoff - modval)) / 100
            End If
        End If
        ' Always returns two decimals, so 12.3 becomes "12.30".
        roundedoff = Format(Val(v1), "#0.00")

    End Function

End Module
