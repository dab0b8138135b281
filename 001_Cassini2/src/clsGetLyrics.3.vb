' Private string helpers that turn text wrapped in markup, escape codes or a script call into
' plain, normalized text. Each helper takes a string and returns a new one, so callers can chain
' them in any order. The only shared state they read is mod_Cassini2.Opt and
' mod_Cassini2.dStrReplace, in TransString. Three TreatRepeat variants each recognize a different
' notation for repeated passages and copy the marked block into the places that refer to it;
' TreatRepeat falls back to its unchanged input on any runtime error.
Partial Public Class clsGetLyrics

    ''' <summary>
    ''' Strips only a trailing run of half-width and full-width (ideographic) spaces; tabs and line
    ''' breaks stay. Inside this class it hides the VB RTrim function.
    ''' </summary>
    Private Function RTrim(ByVal Str As String) As String
        Str = System.Text.RegularExpressions.Regex.Replace(Str, "( |　)+$", "")
        Return Str
    End Function

    ''' <summary>
    ''' Does nothing unless Opt.bReplaceString is True. lReplaceAlphabet 1 narrows full-width
    ''' alphanumerics, 2 widens half-width ones, and any other value leaves the width alone. The
    ''' user replacements run afterwards, in dictionary order, so text inserted by one key can be
    ''' matched by a later key.
    ''' </summary>
    Private Function TransString(ByVal sRet As String) As String
        If mod_Cassini2.Opt.bReplaceString = True Then
            If mod_Cassini2.Opt.lReplaceAlphabet = 1 Then
                sRet = WideAlphaNumToNarrow(sRet)
            ElseIf mod_Cassini2.Opt.lReplaceAlphabet = 2 Then
                sRet = NarrowAlphaNumToWide(sRet)
            End If
            For Each Key As String In mod_Cassini2.dStrReplace.Keys
                sRet = sRet.Replace(Key, mod_Cassini2.dStrReplace(Key))
            Next
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Digits, lowercase and uppercase are matched as separate runs, so "ＡＢ１２" becomes two matches,
    ''' each converted on its own; full-width symbols outside these ranges are not touched.
    ''' </summary>
    Private Function WideAlphaNumToNarrow(ByVal inString As String) As String
        '全角 -> 半角

        '正規表現オブジェクトの作成 
        Dim re As System.Text.RegularExpressions.Regex = _
            New System.Text.RegularExpressions.Regex( _
                "[０-９]+|[ａ-ｚ]+|[Ａ-Ｚ]+")
        '文字列を変換 
        Dim outString As String = re.Replace(inString, AddressOf ToNarrow)

        Return outString
    End Function
    Private Shared Function ToNarrow(ByVal m As System.Text.RegularExpressions.Match) As String
        Return StrConv(m.ToString(), VbStrConv.Narrow)
    End Function
    Private Function NarrowAlphaNumToWide(ByVal inString As String) As String
        '正規表現オブジェクトの作成 
        Dim re As System.Text.RegularExpressions.Regex = _
            New System.Text.RegularExpressions.Regex( _
                "[0-9]+|[a-z]+|[A-Z]+")
        '文字列を変換 
        Dim outString As String = re.Replace(inString, AddressOf ToWide)

        Return outString
    End Function

    ''' <summary>
    ''' Also used as the MatchEvaluator for NarrowAlphaNumToWide, which handles ASCII digits and
    ''' letters the same way.
    ''' </summary>
    Private Shared Function ToWide(ByVal m As System.Text.RegularExpressions.Match) As String
        Return StrConv(m.ToString(), VbStrConv.Wide)
    End Function

    Private Function USAscii(ByVal S As String) As String
        ' Characters outside Latin-1 are turned into a substitute byte by the encoder before the
        ' loop runs, so they never reach the mappings below.
        Dim byS() As Byte = System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(S)
        Dim i As Integer
        For i = 0 To UBound(byS)
            If byS(i) = 145 Then
                byS(i) = 96
            ElseIf byS(i) = 146 Or byS(i) = 180 Then
                byS(i) = 39
            ElseIf byS(i) = 150 Or byS(i) = 151 Then
                byS(i) = 45
            ElseIf byS(i) = 147 Or byS(i) = 148 Then
                byS(i) = 34
            ElseIf byS(i) = 130 Then
                byS(i) = 44
            ElseIf byS(i) = 133 Then
                byS(i) = 45
            ElseIf byS(i) = 136 Then
                byS(i) = 94
            ElseIf byS(i) = 139 Then
                byS(i) = 60
            ElseIf byS(i) = 155 Then
                byS(i) = 62
            ElseIf byS(i) = 152 Then
                byS(i) = 126
            ElseIf byS(i) = 165 Then
                byS(i) = 92
            ElseIf byS(i) = 184 Then
                byS(i) = 44
            ElseIf byS(i) > 127 Then
                byS(i) = 127
            End If
        Next
        USAscii = System.Text.Encoding.GetEncoding("shift_jis").GetString(byS)
    End Function

    Private Function removeATag(ByVal S As String) As String
        Dim RemovedStr As String
        ' The lazy ".+?" stops at the first ">", and "." does not match a line break, so an
        ' opening tag split across lines is left in place; the link text itself is kept.
        RemovedStr = System.Text.RegularExpressions.Regex.Replace(S, "<a href.+?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        RemovedStr = System.Text.RegularExpressions.Regex.Replace(RemovedStr, "</a>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Return RemovedStr
    End Function

    Private Function RHTrim(ByVal S As String) As String
        Dim i As Integer
        S = Trim(S)
        If Len(S) > 0 Then
            ' The loop counter is only an upper bound: each pass removes at most one trailing
            ' character with code 63, so a string made entirely of them ends up empty.
            For i = Len(S) To 1 Step -1
                If Asc(Strings.Right(S, 1)) = 63 Then
                    S = Strings.Left(S, Len(S) - 1)
                End If
            Next
        End If
        Return S
    End Function

    Private Function TreatRepeat(ByVal S As String) As String
        ' Only the keys are used, as the set of mark characters; the values are ignored.
        Dim dc As New Dictionary(Of String, Integer)
        Dim i, j As Integer
        Dim Str1 As String
        Dim Wk() As String
        Dim k As String
        Dim RetStr = S
        ' If anything below fails, for example when the mark occurs fewer than twice and the
        ' three-way split has no third part, the original input is returned unchanged.
        On Error GoTo Err
        dc.Clear()
        dc.Add("※", 1)
        dc.Add("＊", 1)
        dc.Add("△", 1)
        dc.Add("□", 1)
        dc.Add("○", 1)
        dc.Add("◎", 1)
        dc.Add("†", 1)
        dc.Add("‡", 1)

        S = Replace(S, "（", "(")
        S = Replace(S, "）", ")")
        For Each m As String In dc.Keys
            ' Rewrites every spelling of the repeat note into the single form "(mark" + "くり返し", so
            ' k only needs to match one pattern.
            S = Replace(S, "(" & m & "印くりかえし", "(" & m & "くり返し")
            S = Replace(S, "(" & m & "くりかえし", "(" & m & "くり返し")
            S = Replace(S, "(" & m & "印繰り返し", "(" & m & "くり返し")
            S = Replace(S, "(" & m & "繰り返し", "(" & m & "くり返し")

            k = "(" & m & "くり返し"
            If InStr(S, k) > 0 Then '「くり返し」という文字列が含まれている場合
                'while S に「くり返し×数字」が含まれている間
                Do While InStr(S, k & "×") <> 0

                    ' k is "(" + mark + "くり返し", six characters long, so adding 7 to the start of k
                    ' & "×" lands on the character just after "×". For example, "(※くり返し×3)" gives
                    ' Str1 = "3".
                    i = InStr(S, k & "×") + 7
                    Str1 = Mid(S, i, 1)
                    If IsNumeric(Str1) = True Then '「くり返し×」の次の一文字が数字だったら
                        i = CInt(Str1)
                        If i > 0 Then
                            ' Expands "×N" into N copies of k & ")", one per line. Dropping two
                            ' characters from Wk(1) removes the digit and the character after it,
                            ' so only single-digit counts are handled.
                            Wk = Split(S, k & "×", 2)
                            Str1 = ""
                            For j = 1 To i
                                Str1 = Str1 & k & ")" & vbNewLine
                            Next
                            Str1 = Left(Str1, Len(Str1) - 2)
                            S = Wk(0) + Str1 + Right(Wk(1), Len(Wk(1)) - 2)
                        Else
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop

                ' With the limit 3, Wk(1) is the text between the first and second occurrence of
                ' the mark. Joining the parts removes those two marks, and every k & ")"
                ' placeholder is then replaced with that block.
                Wk = Split(S, m, 3)
                S = Wk(0) + Wk(1) + Wk(2)
                S = Replace(S, k & ")", Wk(1))
            End If
        Next
        Return S
Err:
        Return RetStr
    End Function

    Private Function TreatRepeat2(ByVal S As String) As String
        Dim dc, dTmp As Dictionary(Of String, Integer)
        Dim TheEnd As Boolean = False
        Dim WkLine() As String
        Dim dCom As Dictionary(Of String, String)
        Dim CurKey As String = ""
        dc = New Dictionary(Of String, Integer)
        dTmp = New Dictionary(Of String, Integer)

        dc.Add("†", 1)
        dc.Add("‡", 1)
        dc.Add("★", 0)
        dc.Add("☆", 0)
        dc.Add("※", 0)
        dc.Add("＊", 0)
        dc.Add("△", 0)
        dc.Add("□", 0)
        dc.Add("○", 0)
        dc.Add("◎", 0)
        For Each k As String In dc.Keys
            ' Each mark plus " repeat" is 8 characters, so Right(S, 8) catches a reference on the
            ' final line that has no line break after it.
            If InStr(S, k & " repeat" & vbNewLine) > 0 Or _
               Right(S, 8) = k & " repeat" Then
                TheEnd = True
                If Not dTmp.ContainsKey(k) Then dTmp.Add(k, 1)
            End If
        Next
        If TheEnd = False Then
            Return S
        End If

        WkLine = Split(S, vbNewLine, -1)
        TheEnd = False
        dCom = New Dictionary(Of String, String)
        ' A line holding only a mark starts that mark's block. The lines after it are collected
        ' until an empty line, which also removes the block's last line break.
        For Each w As String In WkLine
            For Each k As String In dTmp.Keys
                If w = k Then
                    CurKey = k
                    If Not dCom.ContainsKey(k) Then dCom.Add(k, "")
                    Exit For
                End If
            Next
            ' CurKey > "" is a string comparison that is true for any non-empty key.
            If w = "" And CurKey > "" Then
                If dCom.ContainsKey(CurKey) = True Then
                    If Right(dCom(CurKey), 2) = vbNewLine Then
                        dCom(CurKey) = Left(dCom(CurKey), dCom(CurKey).Length - 2)
                    End If
                End If
                CurKey = ""
            Else
                If CurKey > "" Then
                    If w <> CurKey Then
                        dCom(CurKey) += w & vbNewLine
                    End If
                End If

            End If
        Next
        For Each k As String In dCom.Keys
            ' Removes the bare mark lines. References to the block, written with or without a
            ' space before "repeat", are then replaced by the collected block.
            S = Replace(S, k & vbNewLine, "")
            S = Replace(S, vbNewLine & k & " repeat", vbNewLine & dCom(k))
            S = Replace(S, vbNewLine & k & "repeat", vbNewLine & dCom(k))
        Next
        Return S
    End Function

    Private Function TreatRepeat3(ByVal S As String) As String
        Dim dc, dTmp As Dictionary(Of String, Integer)
        Dim dMark As Dictionary(Of String, String)
        Dim TheEnd As Boolean = False
        Dim WkLine() As String
        Dim dCom As Dictionary(Of String, String)
        Dim RetStr As String = ""
        Dim i As Integer
        dc = New Dictionary(Of String, Integer)
        dTmp = New Dictionary(Of String, Integer)
        dMark = New Dictionary(Of String, String)

        dc.Add("†", 1)
        dc.Add("‡", 1)
        dc.Add("★", 0)
        dc.Add("☆", 0)
        dc.Add("※", 0)
        dc.Add("＊", 0)
        dc.Add("△", 0)
        dc.Add("□", 0)
        dc.Add("○", 0)
        dc.Add("◎", 0)

        dTmp.Add("repeat", 1)
        dTmp.Add("Repeat", 1)
        dTmp.Add("REPEAT", 1)
        dTmp.Add("くりかえし", 1)
        dTmp.Add("くり返し", 1)
        dTmp.Add("繰り返し", 1)
        For Each k As String In dc.Keys
            For Each k2 As String In dTmp.Keys
                ' Bare, half-width-parenthesized and full-width-parenthesized forms, and forms
                ' followed by an ellipsis run, are all reduced to mark + word. dMark keeps the
                ' first word found for each mark that ends a line.
                S = Replace(S, "(" & k & k2 & ")", k & k2)
                S = Replace(S, "（" & k & k2 & "）", k & k2)
                S = System.Text.RegularExpressions.Regex.Replace(S, (k & k2 & "…+"), (k & k2))
                If InStr(S, k & k2 & vbNewLine) > 0 Then
                    TheEnd = True
                    If Not dMark.ContainsKey(k) Then dMark.Add(k, k2)
                End If
            Next
        Next
        If TheEnd = False Then
            Return S
        End If

        WkLine = Split(S, vbNewLine, -1)
        TheEnd = False
        dCom = New Dictionary(Of String, String)
        For Each k As String In dMark.Keys
            TheEnd = False
            For Each w As String In WkLine
                ' The first line starting with the mark gives the block's first line, without the
                ' mark. After that, lines indented with a full- or half-width space are added, and
                ' the first line without that indent ends the block.
                If TheEnd = False And w.StartsWith(k) Then
                    TheEnd = True
                    dCom.Add(k, w.Substring(1, w.Length - 1) & vbNewLine)

                ElseIf TheEnd = True Then
                    If w.StartsWith("　") Or w.StartsWith(" ") Then
                        dCom(k) += w & vbNewLine
                    Else
                        Exit For
                    End If
                End If
            Next
        Next
        For Each k As String In dMark.Keys
            If dCom.ContainsKey(k) Then
                S = Replace(S, k & dMark(k), dCom(k))
            End If
        Next
        For Each k As String In dCom.Keys
            ' Removes every remaining copy of each mark character, including marks that were never
            ' part of a repeat reference.
            S = Replace(S, k, "")
        Next
        WkLine = Split(S, vbNewLine, -1)
        S = ""
        i = 0
        ' i counts consecutive empty lines, so at most one blank line in a row survives. A line of
        ' only spaces counts as non-empty, because trimming happens only after the check.
        For Each adLine As String In WkLine
            If adLine = "" Then
                i += 1
            Else
                i = 0
            End If
            If i < 2 Then S += adLine.Trim & vbNewLine
        Next
        Return S
    End Function

    ''' <summary>
    ''' "\x" followed by two hex digits becomes one character, and the four input characters are
    ''' consumed. For example, "\x41" yields ChrW(&amp;h41). A backslash not followed by "x" is
    ''' copied through unchanged.
    ''' </summary>
    Private Function CodeDecode(ByVal S As String) As String
        Dim Ret As String = ""
        Dim B As String

        Do While S <> ""
            B = Strings.Left(S, 1)
            If B = "\" Then
                B = Strings.Mid(S, 2, 1)
                If B = "x" Then
                    B = Strings.Mid(S, 3, 2)
                    Ret &= ChrW(CInt("&h" & B))
                    S = Strings.Right(S, Strings.Len(S) - 4)
                Else
                    Ret += "\"
                    S = Strings.Right(S, Strings.Len(S) - 1)
                End If
            Else
                Ret += Strings.Left(S, 1)
                S = Strings.Right(S, Strings.Len(S) - 1)
            End If
        Loop
        Return Ret
    End Function

    ''' <summary>
    ''' Drops everything from "&lt;" through the next "&gt;". A tag with no closing "&gt;" removes
    ''' the rest of the input.
    ''' </summary>
    Private Function DelTag(ByVal S As String) As String
        Dim Ret As String = ""
        Dim B As String

        Do While S <> ""
            B = Strings.Left(S, 1)
            S = Strings.Right(S, Strings.Len(S) - 1)
            If B = "<" Then
                Do While S <> ""
                    B = Strings.Left(S, 1)
                    S = Strings.Right(S, Strings.Len(S) - 1)
                    If B = ">" Then
                        Exit Do
                    End If
                Loop
            Else
                Ret += B
            End If
        Loop
        Return Ret
    End Function

    '<comment>
    'G**gLYRICS wwwの歌詞を取り出す
    'Lyrics wwwの歌詞を取り出す
    '</comment>
    Private Function GetGooText(ByVal sInp As String) As String

        If Not sInp.Contains("draw([") Then
            Return ""
        End If

        '先頭と終端をカット
        Dim s1 As String() = Split(sInp, "draw([""", 2)
        ' Keeps only the text between draw([" and "]);. Removing "," then joins the quoted array
        ' items into one string.
        s1 = Split(s1(1), """]);", 2)

        s1(0) = Replace(s1(0), """,""", "")

        Dim s2 As String()
        ' VB strings have no escapes, so this splits on the two literal characters backslash and
        ' n; each piece becomes one output line.
        s2 = Split(s1(0), "\n")

        Dim Line As String = ""
        Dim chr As String

        For Each sx As String In s2

            Do Until sx = ""
                If sx.Length > 5 Then
                    If sx.Substring(0, 2) = "\u" Then
                        chr = sx.Substring(2, 4)
                        sx = sx.Substring(6, sx.Length - 6)
                        Line += ChrW(CInt("&h" & chr))
                        Continue Do
                    End If
                End If
                chr = sx.Substring(0, 1)
                sx = sx.Substring(1, sx.Length - 1)
                Line += chr
            Loop

            Line += vbNewLine
        Next

        Return Line

    End Function

    Private Function GetPetitLine(ByVal sInp As String) As String

        Dim LineStr As String = ""

        Do Until sInp = ""
            ' The pattern needs exactly four characters between "&#x" and ";". "&#x3042;" is 8
            ' characters long, so Substring(3, 4) takes "3042" and the rest starts at index 8.
            If System.Text.RegularExpressions.Regex.IsMatch(sInp, "^&#x....;") Then
                Dim Hd As String = sInp.Substring(3, 4)
                sInp = sInp.Substring(8, sInp.Length - 8)
                If sInp Is Nothing Then sInp = ""
                LineStr += ChrW(Convert.ToInt32(Hd, 16))
            Else
                LineStr += sInp.Substring(0, 1)
                sInp = sInp.Substring(1, sInp.Length - 1)
                If sInp Is Nothing Then sInp = ""
            End If
        Loop

        Return LineStr

    End Function

    Private Function ChangeKaigyou(ByVal S As String) As String
        ' CRLF is collapsed to LF first. Replacing lone CRs first would turn each CRLF into two
        ' LFs, and so into two line breaks.
        S = Replace(S, vbNewLine, vbLf)
        S = Replace(S, vbCr, vbLf)
        S = Replace(S, vbLf, vbNewLine)

        ' Only these four spellings of the break tag are converted; other case or spacing variants
        ' stay as text.
        S = Replace(S, "<br />", vbNewLine)
        S = Replace(S, "<br>", vbNewLine)
        S = Replace(S, "<BR>", vbNewLine)
        S = Replace(S, "<BR />", vbNewLine)
        Return S
    End Function


    ''' <summary>
    ''' Pairs a byte array with a separate count that starts at zero, so the count can differ from
    ''' the array's length.
    ''' </summary>
    Private Class clsNetByte
        Public Length As Integer
        Public Bys As Byte()
        Public Sub New()
            Length = 0
        End Sub
    End Class

End Class
