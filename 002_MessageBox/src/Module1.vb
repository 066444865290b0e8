''' <summary>
''' Turns command-line words into a Windows message box or input box, and exits with the user's
''' answer as the process exit code. Main walks the arguments once. Switches set the button set,
''' input mode, code page, input default, and whether later words go to the title or the message.
''' Every other word goes to CvtStr2Byte, which appends that word's ANSI bytes to a zero-filled
''' title or message buffer. Only after all arguments are read are both buffers decoded with one
''' code page, so the last code page switch applies to all text. Any exception prints advice and
''' exits with 255.
''' </summary>
Module Module1

    Sub Main()
        Dim AllArguments As Array
        Dim NewMessage As String
        Dim NewTitle As String
        Dim NewInputDefault As String
        Dim NewCodePage As String
        Dim CodePageNumberSwitch As String
        Dim CurrentArg As String

        Dim TITLE_MAX_LEN As Object
        Dim MESSAGE_MAX_LEN As Object
        Dim NewButtonNum As Object
        Dim CodePageCount As Object
        Dim CodePageNames() As String
        Dim CodePageValues() As Object
        Dim i As Object
        Dim ArgCount As Object
        Dim CodePageCnt As Object
        Dim CarriageReturn As Object
        Dim LineFeed As Object
        Dim myTabChar As Object
        Dim ArgIsText As Boolean
        Dim WordsGoToTitle As Boolean
        Dim InputTypeIsOn As Boolean
        Dim MessageBoxEnc As System.Text.Encoding
        Dim result As Object
        Dim CodePage As Object
        Dim NewMessageBytes() As Byte
        Dim NewTitleBytes() As Byte

        Try
            ' ReDim sizes each buffer to these limits plus one element. Bytes left at zero mark
            ' unused space, and CvtStr2Byte finds where the text ends by scanning for the first
            ' zero byte.
            TITLE_MAX_LEN = 256
            MESSAGE_MAX_LEN = 8096
            ReDim NewTitleBytes(TITLE_MAX_LEN)
            ReDim NewMessageBytes(MESSAGE_MAX_LEN)
            CodePageCount = 12
            ReDim CodePageNames(CodePageCount)
            ReDim CodePageValues(CodePageCount)
            result = 0
            CodePageCnt = 0
            i = 0
            NewButtonNum = 0
            ArgCount = 0
            CodePage = 0
            CarriageReturn = 13
            LineFeed = 10
            myTabChar = 9
            ' Because this starts True, words given before any /title or /message switch go to the
            ' title.
            WordsGoToTitle = True
            ArgIsText = True
            InputTypeIsOn = False
            CurrentArg = ""
            NewTitle = ""
            NewMessage = ""
            ' This is only passed to InputBox, and it stays "1" unless /default supplies a value.
            NewInputDefault = "1"
            ' If /codepage is the last argument, no number follows it, and the last value read
            ' here is parsed again; before any /codepage that value is "0".
            NewCodePage = "0"
            CodePageNumberSwitch = "/1"
            Array.Clear(NewTitleBytes, 0, TITLE_MAX_LEN)
            Array.Clear(NewMessageBytes, 0, MESSAGE_MAX_LEN)

            ' The names and values are parallel arrays. ReDim gave each array 13 slots, and the
            ' loops below use only indexes 0 to 11.
            CodePageNames.SetValue("/English", 0)
            CodePageNames.SetValue("/Spanish", 1)
            CodePageNames.SetValue("/Portuguese", 2)
            CodePageNames.SetValue("/German", 3)
            CodePageNames.SetValue("/French", 4)
            CodePageNames.SetValue("/Italian", 5)
            CodePageNames.SetValue("/Japanese", 6)
            CodePageNames.SetValue("/Chinese", 7)
            CodePageNames.SetValue("/Korean", 8)
            CodePageNames.SetValue("/Hebrew", 9)
            CodePageNames.SetValue("/Greek", 10)
            CodePageNames.SetValue("/Arabic", 11)

            CodePageValues.SetValue(0, 0)
            CodePageValues.SetValue(0, 1)
            CodePageValues.SetValue(0, 2)
            CodePageValues.SetValue(0, 3)
            CodePageValues.SetValue(0, 4)
            CodePageValues.SetValue(0, 5)
            ' Each value is the code page for the keyword at the same index in CodePageNames; 0
            ' means the system default.
            CodePageValues.SetValue(50220, 6)
            CodePageValues.SetValue(54936, 7)
            CodePageValues.SetValue(51949, 8)
            CodePageValues.SetValue(28598, 9)
            CodePageValues.SetValue(28597, 10)
            CodePageValues.SetValue(28596, 11)

            AllArguments = System.Environment.GetCommandLineArgs()

            ' GetCommandLineArgs puts the program path at index 0, so ArgCount is one more than
            ' the number of user words, and the loop below starts at 1.
            ArgCount = AllArguments.GetLength(0)

            ' With fewer than two user words, the usage text is printed and a sample title and
            ' message are loaded into the buffers. Execution then continues, so a single given
            ' word is still parsed and a box is still shown.
            If ArgCount < 3 Then
                Console.WriteLine("Usage:")
                Console.WriteLine("messagebox ...")
                Console.WriteLine("[{ BUTTON TYPE }] ...")
                Console.WriteLine("[ /codepage OR /cp OR /c OR \c { Codepage Number } ]")
                Console.WriteLine("NOTE: Must be SPACE SEPARATED Command Line WORDS.")
                Console.WriteLine("NOTE: Use only one Codepage specification before /title or /message parameter.")
                Console.WriteLine("DEFAULT (if parameter is NOT specified): /cp 0 = Windows Regional Codepage Setting )")
                Console.WriteLine("LOCALIZATION COMMAND WINDOW NOTE:")
                Console.WriteLine("Add below line ONCE BEFORE calling any messagebox.exe's in your batch file.")
                Console.WriteLine("chcp 1252")
                Console.WriteLine("This line sets the Western Alphabet codepage")
                Console.WriteLine("for the Command Window, so that double-byte ANSI characters")
                Console.WriteLine("that are passed to messagebox.exe get CONVERTED")
                Console.WriteLine("to the appropriate language text CORRECTLY")
                Console.WriteLine("Alternate codepage keywords (case-sensitive)")
                Console.WriteLine("/Arabic     = /cp 28596 = /12")
                Console.WriteLine("/Chinese    = /cp 54936 = /8")
                Console.WriteLine("/English    = /cp 0     = /1")
                Console.WriteLine("/French     = /cp 0     = /5")
                Console.WriteLine("/German     = /cp 0     = /4")
                Console.WriteLine("/Greek      = /cp 28597 = /11")
                Console.WriteLine("/Hebrew     = /cp 28598 = /10")
                Console.WriteLine("/Italian    = /cp 0     = /6")
                Console.WriteLine("/Japanese   = /cp 50220 = /7")
                Console.WriteLine("/Korean     = /cp 51949 = /9")
                Console.WriteLine("/Portuguese = /cp 0     = /3")
                Console.WriteLine("/Spanish    = /cp 0     = /2")
                Console.WriteLine(" ")
                Console.WriteLine("[/title OR /t { Title Words... }] ...")
                Console.WriteLine("[/message OR /msg OR /m { Message Words... }]")
                Console.WriteLine(" ")
                Console.WriteLine("where BUTTON TYPE:")
                Console.WriteLine("/ok               OR /o (Default)")
                Console.WriteLine("/okcancel         OR /oc")
                Console.WriteLine("/abortretryignore OR /ari")
                Console.WriteLine("/yesnocancel      OR /ync")
                Console.WriteLine("/yesno            OR /yn")
                Console.WriteLine("/retrycancel      OR /rc")
                Console.WriteLine("/input            OR /in OR /i")
                Console.WriteLine(" ")
                Console.WriteLine("Button Exit Codes:")
                Console.WriteLine("OK     = 1")
                Console.WriteLine("Cancel = 2")
                Console.WriteLine("Abort  = 3")
                Console.WriteLine("Retry  = 4")
                Console.WriteLine("Ignore = 5")
                Console.WriteLine("Yes    = 6")
                Console.WriteLine("No     = 7")
                Console.WriteLine("Input   = Input #")
                Console.WriteLine(" ")
                Console.WriteLine("For Carriage Return/Line Feed:")
                Console.WriteLine("/crlf OR /n OR /r OR \n OR \r OR _ ")
                Console.WriteLine("NOTE: Must be a SPACE SEPARATED Command Line WORD.")
                Console.WriteLine("For Tabs:")
                Console.WriteLine("/tab OR \t BUT NOT /t [Which is the same as /title]")
                Console.WriteLine("NOTE: Must be a SPACE SEPARATED Command Line WORD.")
                Console.WriteLine("For Localization (Language Support):")
                Console.WriteLine(" ")
                Console.WriteLine("How to specify Default Value for Input Box:")
                Console.WriteLine("[ /default OR /def OR /d { Default Number } ]")
                Console.WriteLine("If NOT specified, Default Value = 1")
                Console.WriteLine("NOTE: This should ONLY be used with /input type.")
                Console.WriteLine(" ")
                Console.WriteLine("Example")
                Console.WriteLine("-------")
                Console.WriteLine("messagebox /yesno /title This Is My Title /message This is my message? /crlf This is another line.")
                Console.WriteLine("In batch file:")
                Console.WriteLine("if ERRORLEVEL 7 goto no_answer")
                Console.WriteLine("if ERRORLEVEL 6 goto yes_answer")
                Console.WriteLine("Note: Higher error number must be declared FIRST!")
                Console.WriteLine("( See help on *if* - Type: if /? from a Command Window.)")
                Console.WriteLine(" ")
                Console.WriteLine("NOTE: Input to /input type MUST be a numeric value!")
                Console.WriteLine("NOTE: MessageBox may NOT run across a network.")
                Console.WriteLine("NOTE: If Exception or Input Box Cancel, Error Code = 255")
                Console.WriteLine("NOTE: When using Unicode characters, they must be in ANSI format.")
                Console.WriteLine("ABOUT CONTROL PARAMETERS: When in doubt, use the LONG form i.e. ...")
                Console.WriteLine("USE /title INSTEAD OF /t")
                Console.WriteLine("AND USE /tab INSTEAD OF \t")
                NewTitle = "This Is My Title"
                NewMessage = "This is my message." & Chr(CarriageReturn) & Chr(LineFeed) & "This is another line."
				CvtStr2Byte(NewTitle, NewTitleBytes, TITLE_MAX_LEN)
				CvtStr2Byte(NewMessage, NewMessageBytes, TITLE_MAX_LEN)
            End If

            For i = 1 To ArgCount - 1
                ' Each argument counts as text unless a switch check below clears this flag. The
                ' checks are separate Ifs rather than ElseIf, so every check runs for every
                ' argument.
                ArgIsText = True
                CurrentArg = AllArguments.GetValue(i)

                ' String.Compare without options is case-sensitive, so "/Message" or "/M" is taken
                ' as an ordinary word.
                If String.Compare(CurrentArg, "/message") = 0 Or String.Compare(CurrentArg, "/msg") = 0 Or String.Compare(CurrentArg, "/m") = 0 Then
                    WordsGoToTitle = False
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/title") = 0 Or String.Compare(CurrentArg, "/t") = 0 Then
                    WordsGoToTitle = True
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/ok") = 0 Or String.Compare(CurrentArg, "/o") = 0 Then
                    ' These numbers are MsgBox styles: 0 OK, 1 OK/Cancel, 2 Abort/Retry/Ignore, 3
                    ' Yes/No/Cancel, 4 Yes/No, 5 Retry/Cancel. A later button switch replaces an
                    ' earlier one.
                    NewButtonNum = 0
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/okcancel") = 0 Or String.Compare(CurrentArg, "/oc") = 0 Then
                    NewButtonNum = 1
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/abortretryignore") = 0 Or String.Compare(CurrentArg, "/ari") = 0 Then
                    NewButtonNum = 2
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/yesnocancel") = 0 Or String.Compare(CurrentArg, "/ync") = 0 Then
                    NewButtonNum = 3
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/yesno") = 0 Or String.Compare(CurrentArg, "/yn") = 0 Then
                    NewButtonNum = 4
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/retrycancel") = 0 Or String.Compare(CurrentArg, "/rc") = 0 Then
                    NewButtonNum = 5
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/input") = 0 Or String.Compare(CurrentArg, "/in") = 0 Or String.Compare(CurrentArg, "/i") = 0 Then
                    ' Once set, this is never cleared, and it makes the final call an InputBox
                    ' whatever button switch was given.
                    InputTypeIsOn = True
                    ArgIsText = False
                End If

                If String.Compare(CurrentArg, "/codepage") = 0 Or String.Compare(CurrentArg, "/cp") = 0 Or String.Compare(CurrentArg, "/c") = 0 Or String.Compare(CurrentArg, "\c") = 0 Then
                    ArgIsText = False
                    ' Advancing the loop counter uses the next argument as the number, so that
                    ' value is never treated as text. A non-numeric value makes Integer.Parse
                    ' throw, which ends in exit code 255.
                    i = i + 1
                    If i < ArgCount Then
                        NewCodePage = AllArguments.GetValue(i)
                    End If
                    CodePage = Integer.Parse(NewCodePage)
                End If


                ' Keywords must match exactly. For example, "/Greek" matches index 10 and sets
                ' CodePage to 28597.
                For CodePageCnt = 0 To CodePageCount - 1
                    If String.Compare(CurrentArg, CodePageNames(CodePageCnt)) = 0 Then
                        ArgIsText = False
                        CodePage = CodePageValues(CodePageCnt)
                    End If
                Next

                ' Numbered switches count from 1 while the table counts from 0. For example, "/7"
                ' reads index 6, the same code page as "/Japanese"; "/13" matches nothing and
                ' stays text.
                For CodePageCnt = 1 To CodePageCount
                    CodePageNumberSwitch = "/" & CStr(CodePageCnt)
                    If String.Compare(CurrentArg, CodePageNumberSwitch) = 0 Then
                        ArgIsText = False
                        CodePage = CodePageValues(CodePageCnt - 1)
                    End If
                Next

                ' Line-break words are replaced rather than flagged as switches, so ArgIsText
                ' stays True and the CR LF pair is appended like a word. CvtStr2Byte then writes
                ' no space after it.
                If String.Compare(CurrentArg, "/crlf") = 0 Or String.Compare(CurrentArg, "\n") = 0 Or String.Compare(CurrentArg, "\r") = 0 Or String.Compare(CurrentArg, "/n") = 0 Or String.Compare(CurrentArg, "/r") = 0 Or String.Compare(CurrentArg, "_") = 0 Then
                    CurrentArg = Chr(CarriageReturn) & Chr(LineFeed)
                End If

                If String.Compare(CurrentArg, "/tab") = 0 Or String.Compare(CurrentArg, "\t") = 0 Then
                    CurrentArg = Chr(myTabChar)
                End If

                ' Like /codepage, this switch uses up the following argument. The value is kept as
                ' a string and reaches only InputBox.
                If String.Compare(CurrentArg, "/default") = 0 Or String.Compare(CurrentArg, "/def") = 0 Or String.Compare(CurrentArg, "/d") = 0 Then
                    ArgIsText = False
                    i = i + 1
                    If i < ArgCount Then
                        NewInputDefault = AllArguments.GetValue(i)
                    End If
                End If

                ' Text goes to whichever buffer the most recent /title or /message switch
                ' selected.
                If ArgIsText = True Then
                    If WordsGoToTitle = True Then
                        CvtStr2Byte(CurrentArg, NewTitleBytes, TITLE_MAX_LEN)
                    Else
                        CvtStr2Byte(CurrentArg, NewMessageBytes, MESSAGE_MAX_LEN)
                    End If
                End If
            Next

            NewTitle.Trim()
            NewMessage.Trim()

            ' Decoding happens once, after parsing, over each whole buffer, so every byte
            ' collected from the words is read in the chosen code page. The earlier Encoding calls
            ' are needed because the same byte values become different letters under, for example,
            ' 28597 and 28596.
            MessageBoxEnc = System.Text.Encoding.GetEncoding(CodePage)
            NewTitle = MessageBoxEnc.GetString(NewTitleBytes)
            NewMessage = MessageBoxEnc.GetString(NewMessageBytes)

            If InputTypeIsOn = True Then
                ' InputBox returns a string, and Environment.Exit converts it to an Integer. An
                ' empty reply from Cancel, or a non-numeric reply, throws and exits with 255.
                result = InputBox(NewMessage, NewTitle, NewInputDefault)
            Else
                ' MsgBox returns the pressed button as 1 to 7 (OK, Cancel, Abort, Retry, Ignore,
                ' Yes, No), which becomes the exit code.
                result = MsgBox(NewMessage, NewButtonNum, NewTitle)
            End If
            Environment.Exit(result)

        Catch e As Exception

            Console.WriteLine("Error occurred in Processing!")
            Console.WriteLine(e.Message)
            Console.WriteLine(" ")
            Console.WriteLine("If you are running MessageBox on a network drive,")
            Console.WriteLine("try copying the file to i.e. C:\Util")
            Console.WriteLine("and add that folder to your PATH environment variable.")
            Console.WriteLine(" ")
            Console.WriteLine("If you are running an Input Box")
            Console.WriteLine("and a NUMERIC value was NOT entered,")
            Console.WriteLine("this error could also have occurred.")

            ' 255 lies outside the button results 1 to 7, so a batch file testing ERRORLEVEL can
            ' tell a failure from an answer.
            Environment.Exit(255)

        End Try

    End Sub

    ''' <summary>
    ''' Appends one word to a byte buffer that Main keeps between calls. An Array is a reference
    ''' type, so even when passed ByVal, SetValue changes the caller's buffer. iMaxByteHolderLen
    ''' limits how far the word may reach, and a long word is cut short rather than written past
    ''' that limit.
    ''' </summary>
    Sub CvtStr2Byte(ByVal strNewWord As String, ByVal byteArrayHolder As Array, ByVal iMaxByteHolderLen As Integer)

        Dim k, string_before_me, string_max_len, myCharIndex As Object
        Dim string_item As Char
        Dim CarriageReturn, LineFeed, myTabChar, SPACE_CODE, myByteValue, NewCharVal As Byte

        string_before_me = 0
        myCharIndex = 0
        string_item = Chr(0)
        myByteValue = 0
        NewCharVal = 0
        CarriageReturn = 13
        LineFeed = 10
        myTabChar = 9
        SPACE_CODE = 32

        ' Finds the end of earlier text: the index of the first zero byte, or iMaxByteHolderLen if
        ' there is none. This works because each earlier word ends with a space, CR, LF or tab,
        ' none of which is zero. For example, after "Hi" the buffer holds H, i, space, so the scan
        ' stops at 3.
        Do While (byteArrayHolder.GetValue(string_before_me) > NewCharVal) And (string_before_me < iMaxByteHolderLen)
            string_before_me = string_before_me + 1
        Loop

        ' The word becomes one character a byte: a double-byte character, whose Asc lies outside
        ' 0..255, gives its lead byte and then its trail byte.
        Dim strWordBytes As String = ""
        For Each string_item In strNewWord
            If Asc(string_item) < 0 Or Asc(string_item) > 255 Then strWordBytes = strWordBytes & ChrW((Asc(string_item) >> 8) And 255)
            strWordBytes = strWordBytes & ChrW(Asc(string_item) And 255)
        Next
        strNewWord = strWordBytes

        ' One slot is held back for the separator written after the word. Example: limit 256, 10
        ' bytes already used, a 300-character word gives 245 bytes at indexes 10 to 254 and a
        ' space at 255.
        string_max_len = Math.Min(strNewWord.Length, iMaxByteHolderLen - string_before_me - 1)

        ' myCharIndex walks the buffer from the end of earlier text, while k walks the converted
        ' word from its first character.
        For myCharIndex = string_before_me To string_before_me + string_max_len - 1
            string_item = strNewWord.Chars(k)

            ' Each character holds a byte of the word in the current ANSI code page. The bytes are
            ' later decoded under the chosen code page, which is how text typed under one code page
            ' is shown in another language.
            myByteValue = AscW(string_item)
            byteArrayHolder.SetValue(myByteValue, myCharIndex)

            k = k + 1
        Next
        ' After the loop, myCharIndex is one past the last byte written. A space separates this
        ' word from the next unless the word ended in CR, LF or tab, so line breaks and tabs get
        ' no extra space. The check on myCharIndex > 0 keeps index -1 from being read. For
        ' example, "Hi" and then "there" leave "Hi there " in the buffer.
        If (myCharIndex > 0 AndAlso byteArrayHolder.GetValue(myCharIndex - 1) <> CarriageReturn) AndAlso (byteArrayHolder.GetValue(myCharIndex - 1) <> LineFeed) AndAlso (byteArrayHolder.GetValue(myCharIndex - 1) <> myTabChar) Then
            byteArrayHolder.SetValue(SPACE_CODE, myCharIndex)
        End If

	End Sub

End Module
