''' <summary>
''' Declares plain string-field structures for option and link records, and a class of shared string
''' helpers that sanitize Japanese text, validate identifiers, mail addresses and dates, and cut
''' strings by byte count. Inside VBStrings, unqualified calls to Mid resolve to the class's own
''' 1-based Mid rather than the Visual Basic runtime one, so the sanitizers and validators depend on
''' it. LeftB, MidB, RightB and LenB measure length in Shift_JIS bytes, where half-width characters
''' take one byte and full-width characters take two. ReplaceJA and ReplaceJAforDir always finish by
''' truncating through LeftB, so their length limit is in bytes, not characters.
''' </summary>
Public Structure OptionObj
    Public OPTIONTAG As String
    Public OPTIONTYPE As String
    Public PNUM As String
    Public TAG As String
    Public DATA1 As String
    Public DATA2 As String
End Structure

Public Structure GetOptions
    Public Options() As OptionObj
    Public flg As Boolean
End Structure

Public Structure LinkListRec
    Public LLType As String
    Public LLID As String
    Public LLInstance As String
    Public LLBook As String
    Public LLPage As String
    Public LLIllustNum As String
    Public LLItem As String
End Structure
Public Class VBStrings
    Public Shared Function ReplaceJA(ByVal JAStr As String, ByVal length As Integer) As String

        ' Null or empty input returns Nothing, not an empty string, so callers must handle
        ' Nothing.
        If String.IsNullOrEmpty(JAStr) Then Return Nothing

        Try
            Dim ConvStr As String = ""
            Dim RetStr As String = ""
            ' Locale 0x411 is Japanese; Narrow turns full-width characters into half-width ones
            ' and Katakana turns hiragana into katakana before the punctuation is replaced.
            ConvStr = StrConv(JAStr, VbStrConv.Narrow Or VbStrConv.Katakana, &H411).Trim
            For i As Integer = 1 To ConvStr.Length
                Select Case Mid(ConvStr, i, 1)
                    ' Each listed delimiter or quote becomes an underscore, so "a;b" yields "a_b";
                    ' every other character is copied unchanged.
                    Case ";" : RetStr = RetStr & "_"
                    Case Chr(&H22) : RetStr = RetStr & "_"
                    Case "'" : RetStr = RetStr & "_"
                    Case "," : RetStr = RetStr & "_"
                    Case "^" : RetStr = RetStr & "_"
                    Case "~" : RetStr = RetStr & "_"
                    Case ":" : RetStr = RetStr & "_"
                    Case Else : RetStr = RetStr & Mid(ConvStr, i, 1)
                End Select
            Next
            ' Truncation happens after conversion, so the byte limit applies to the narrowed text.
            Return LeftB(RetStr, length)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same steps as ReplaceJA, with path separators and characters reserved in file names also
    ''' mapped to underscores.
    ''' </summary>
    Public Shared Function ReplaceJAforDir(ByVal JAStr As String, ByVal length As Integer) As String

        If String.IsNullOrEmpty(JAStr) Then Return Nothing

        Try
            Dim ConvStr As String = ""
            Dim RetStr As String = ""
            ConvStr = StrConv(JAStr, VbStrConv.Narrow Or VbStrConv.Katakana, &H411).Trim
            For i As Integer = 1 To ConvStr.Length
                Select Case Mid(ConvStr, i, 1)
                    Case ";" : RetStr = RetStr & "_"
                    Case Chr(&H22) : RetStr = RetStr & "_"
                    Case "'" : RetStr = RetStr & "_"
                    Case "," : RetStr = RetStr & "_"
                    Case "^" : RetStr = RetStr & "_"
                    Case "~" : RetStr = RetStr & "_"
                    ' Backslash, slash, colon, asterisk, question mark, angle brackets and the
                    ' pipe are the extra cases compared with ReplaceJA.
                    Case "\" : RetStr = RetStr & "_"
                    Case "/" : RetStr = RetStr & "_"
                    Case ":" : RetStr = RetStr & "_"
                    Case "*" : RetStr = RetStr & "_"
                    Case "?" : RetStr = RetStr & "_"
                    Case "<" : RetStr = RetStr & "_"
                    Case ">" : RetStr = RetStr & "_"
                    Case "|" : RetStr = RetStr & "_"
                    Case Else : RetStr = RetStr & Mid(ConvStr, i, 1)
                End Select
            Next
            Return LeftB(RetStr, length)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function IsValidMailAddress(ByVal address As String) As Boolean
        If String.IsNullOrEmpty(address) Then Return False

        Try
            ' Only a FormatException from the MailAddress constructor counts as invalid; the
            ' constructed object is not used further.
            Dim newAddress As New Net.Mail.MailAddress(address)
        Catch ex As FormatException
            Return False
        End Try

        Return True
    End Function

    Public Shared Function CheckSPECCode(ByVal wID As String) As Boolean
        Dim wi As Integer
        Dim wRc As Boolean = True
        ' Empty or all-blank input is rejected; otherwise each character must be a digit or an
        ' uppercase letter, so "A1" passes and "A-1" fails.
        If wID.Trim.Length > 0 Then

            For wi = 1 To wID.Trim.Length
                If Not Mid(wID, wi, 1) Like "[0-9A-Z]" Then
                    wRc = False
                    Exit For
                End If
            Next
            Return wRc
        Else
            Return False
        End If
    End Function

    Public Shared Function ReplaceUserStr(ByVal wID As String, ByVal rStr As String) As String
        Dim wi As Integer
        Dim wstr As String = ""
        ' Each character outside hyphen, underscore, digits and ASCII letters is replaced by rStr,
        ' so ("a b", "_") gives "a_b"; the input is trimmed first and blank input yields "".
        If wID.Trim.Length > 0 Then
            wID = wID.Trim
            For wi = 1 To wID.Length
                If Mid(wID, wi, 1) Like "[-_0-9a-zA-Z]" Then
                    wstr = wstr & Mid(wID, wi, 1)
                Else
                    wstr = wstr & rStr
                End If
            Next
            Return wstr
        Else
            Return ""
        End If
    End Function

    Public Shared Function CheckID(ByVal wID As String) As Boolean
        Dim wi As Integer
        Dim wRc As Boolean = True
        If wID.Trim.Length > 0 Then

            For wi = 1 To wID.Trim.Length
                ' Allows the same character set that ReplaceUserStr keeps, so output of
                ' ReplaceUserStr with a permitted replacement passes this check.
                If Not Mid(wID, wi, 1) Like "[-_0-9a-zA-Z]" Then
                    wRc = False
                    Exit For
                End If
            Next
            Return wRc
        Else
            Return False
        End If
    End Function

    Public Shared Function isOneByteChar(ByVal str As String) As Boolean
        ' Code page 932 encodes each half-width character in one byte, so byte count equals
        ' character count only when no full-width character is present; "abc" gives 3 and 3, so
        ' True.
        Dim bytes() As Byte = System.Text.Encoding.GetEncoding(932).GetBytes(str)
        If bytes.Length = str.Length Then
            '1バイト文字のみ
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function IsNumeric(ByVal stTarget As String) As Boolean
        Dim dTmp As Double
        ' NumberStyles.Any accepts signs, currency symbols, thousands separators, parentheses and
        ' exponents, so "1,234" counts as numeric; a Nothing provider means current-culture
        ' formatting.
        Return Double.TryParse(stTarget, System.Globalization.NumberStyles.Any, Nothing, dTmp)
    End Function

    Public Shared Function IsNumeric(ByVal oTarget As Object) As Boolean
        ' Converts with ToString, so a Nothing argument raises an exception rather than returning
        ' False.
        Return IsNumeric(oTarget.ToString())
    End Function

    Public Shared Function Left(ByVal stTarget As String, ByVal iLength As Integer) As String
        ' Lengths past the end return the whole string, e.g. Left("abc", 5) gives "abc".
        If iLength <= stTarget.Length Then Return stTarget.Substring(0, iLength)
        Return stTarget
    End Function
    Public Shared Function LeftB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Return MidB(stTarget, 1, iByteSize)
    End Function
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer) As String
        ' Start is 1-based; a start past the end yields an empty string.
        If iStart <= stTarget.Length Then Return stTarget.Substring(iStart - 1)
        Return String.Empty
    End Function
    Public Shared Function Mid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String
        If iStart > stTarget.Length Then Return String.Empty
        ' A length running past the end is clipped, so Mid("abcdef", 3, 10) gives "cdef".
        If iStart + iLength - 1 <= stTarget.Length Then Return stTarget.Substring(iStart - 1, iLength)
        Return stTarget.Substring(iStart - 1)
    End Function
    Public Shared Function Right(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then Return stTarget.Substring(stTarget.Length - iLength)
        Return stTarget
    End Function
    Public Shared Function RightB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Dim CEnc As System.Text.Encoding = _
        System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim CByteArr() As Byte = CEnc.GetBytes(stTarget)
        ' Takes the last iByteSize bytes of the Shift_JIS encoding; a size larger than the byte
        ' count gives a negative index and GetString throws.
        Return CEnc.GetString(CByteArr, CByteArr.Length - iByteSize, _
                iByteSize)
    End Function
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Mixed text counts full-width characters twice, so "aあ" returns 3.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    '  +----------------------------------------------------------------------------
    ' |  [ Function ] MidB
    ' +----------------------------------------------------------------------------
    ' | <Summary>      Mid文字列のバイト数 返却
    ' | <Argument>     Mid関数
    ' | <Return Code>  Mid.Str
    ' +----------------------------------------------------------------------------
    ' | Create : 2017.04.29
    ' +----------------------------------------------------------------------------
    Public Shared Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String

        If str = "" Then
            Return ""
        End If
        ' Bytes available from Start to the end; for "abc" with Start 1 this is 3.
        Dim bMaxLen As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1

        ' A zero or too-large Length means take everything from Start to the end.
        If Length = 0 OrElse Length > bMaxLen Then
            Length = bMaxLen
        End If

        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")
        Dim bMid(Length - 1) As Byte
        ' Copies raw bytes, so the cut may fall inside a two-byte character.
        Array.Copy(sjis.GetBytes(str), Start - 1, bMid, 0, Length)
        Dim retMid As String = sjis.GetString(bMid)
        Dim bMidLen As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(retMid) - Start + 1

        ' Drops a trailing NUL character from the decoded text.
        If Asc(Strings.Right(retMid, 1)) = 0 Then
            Return retMid.Substring(0, retMid.Length - 1)
        ElseIf Length = bMidLen - 1 Then
            Return retMid.Substring(0, retMid.Length - 1)
        End If
        Return retMid

    End Function
    ''' <summary>
    ''' Doubles each single quote for use inside a quoted SQL literal, so "O'Neil" becomes
    ''' "O''Neil"; a Nothing argument throws inside the Try and returns "".
    ''' </summary>
    Public Shared Function AddSQEscape(ByVal wStr As String) As String
        Try
            Dim retVal As String = ""
            ' The loop starts at 1, so only the else branches below ever append characters.
            For si As Integer = 1 To wStr.Length
                If Mid(wStr, si, 1) = "'" Then
                    If si = 0 Then
                        retVal = "'" & Mid(wStr, si, 1)
                    Else
                        retVal = retVal & "'" & Mid(wStr, si, 1)
                    End If
                Else
                    If si = 0 Then
                        retVal = Mid(wStr, si, 1)
                    Else
                        retVal = retVal & Mid(wStr, si, 1)
                    End If
                End If
            Next
            Return retVal
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Shared Function CheckDateTime(ByVal Str As String, ByVal Sep As Boolean) As Boolean
        Dim dt As DateTime
        Dim retStr As String
        If Sep Then
            retStr = Str
        Else
            ' Without separators the text is read as eight digits in year, month, day order and
            ' rebuilt as "YYYY/MM/DD" before parsing.
            retStr = Mid(Str, 1, 4) & "/" &
                        Mid(Str, 5, 2) & "/" &
                        Mid(Str, 7, 2)
        End If

        ' TryParse uses the current culture, and the outcome is also written to the console.
        If DateTime.TryParse(retStr, dt) Then
            Console.WriteLine("{0}はDateTime{1}に変換できます。", Str, dt)
            Return True
        Else
            Console.WriteLine("{0}はDateTimeに変換できません。", Str)
            Return False
        End If

    End Function
End Class
