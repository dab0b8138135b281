' Helpers that normalize titles and artist names for the lyrics search. They reduce text to
' lowercase half-width letters and digits, with or without separators, and split a "title
' (artist)" string by balancing parentheses from the right end. They also strip tags and entities,
' and replace symbols with spaces while keeping kana, kanji, letters and digits. None keeps state;
' only IsKeywordTitle reads settings, from Opt. DevideTAatListenJapan peels characters one at a
' time with ChopRight, and RemoveSymbol hands each character to IsSymbolChar, or each surrogate
' pair to IsSymbolPair.
Imports System.Management
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Web
Imports System.Text.RegularExpressions
Partial Public Class clsSearchLyrics

#Region "ユーティリティー関数"

    '文字列を渡し、半角小文字英数字のみにする(文字コード使用版)
    Private Function OnlyAlphabet(ByVal S As String) As String
        Dim RetStr As String, TempChar As String
        Dim AsciiCode As Integer
        Dim i As Integer

        If S = "" Then
            OnlyAlphabet = ""
            Exit Function
        End If

        ' Narrow turns full-width letters and digits into half-width, and Lowercase means the loop
        ' only has to test 97–122 for letters, so "ＡＢ１" becomes "ab1".
        S = StrConv(S, VbStrConv.Lowercase Or VbStrConv.Narrow)

        RetStr = ""

        For i = 0 To S.Length - 1
            TempChar = S(i)
            AsciiCode = Asc(TempChar)
            ' Keeps only a–z (97–122) and 0–9 (48–57) and drops everything else, spaces and
            ' hyphens included, so "Don't Stop!" gives "dontstop".
            If (AsciiCode <= 122 And AsciiCode >= 97) Or (AsciiCode <= 57 And AsciiCode >= 48) Then
                RetStr = RetStr & TempChar
            End If
        Next
        OnlyAlphabet = RetStr
    End Function
    '文字列を渡し、半角小文字英数字のみにする(文字コード使用版、ハイフン)
    Private Function OnlyAlphabet2(ByVal S As String) As String
        Dim RetStr As String, TempChar As String
        Dim AsciiCode As Integer
        Dim i As Integer

        If S = "" Then
            OnlyAlphabet2 = ""
            Exit Function
        End If

        S = StrConv(S, VbStrConv.Lowercase Or VbStrConv.Narrow)

        RetStr = ""

        For i = 0 To S.Length - 1
            TempChar = S(i)
            AsciiCode = Asc(TempChar)
            ' Hyphens are kept. Apostrophes vanish, and any other character becomes an underscore
            ' separator, so "Don't Stop" gives "dont_stop".
            If (AsciiCode <= 122 And AsciiCode >= 97) Or (AsciiCode <= 57 And AsciiCode >= 48) Or (AsciiCode = 45) Then
                RetStr = RetStr & TempChar
            Else
                If Not AsciiCode = 39 Then
                    ' A separator is added only after some text and never twice in a row, so a run
                    ' of spaces or punctuation collapses to one underscore.
                    If RetStr > "" Then
                        If Not Microsoft.VisualBasic.Right(RetStr, 1) = "_" Then
                            RetStr = RetStr & "_"
                        End If
                    End If
                End If
            End If
        Next

        If RetStr > "" Then
            If RetStr.Substring(0, 1) = "_" Then RetStr = RetStr.Substring(1)
            ' Drops the separator left by trailing punctuation, so "Stop!" goes from "stop_" to
            ' "stop".
            If RetStr.Substring(RetStr.Length - 1) = "_" Then RetStr = RetStr.Substring(0, RetStr.Length - 1)
            OnlyAlphabet2 = RetStr
        Else
            OnlyAlphabet2 = ""
        End If
    End Function

    '文字列を渡し、半角小文字英数字のみにする(文字コード使用版、全角も含む)
    Private Function OnlyAlphabet3(ByVal S As String) As String
        Dim RetStr As String, TempChar As String
        Dim AsciiCode As Integer
        Dim i As Integer

        If S = "" Then
            OnlyAlphabet3 = ""
            Exit Function
        End If

        S = StrConv(S, VbStrConv.Lowercase Or VbStrConv.Narrow)

        RetStr = ""

        For i = 0 To S.Length - 1
            TempChar = S(i)
            AsciiCode = Asc(TempChar)
            ' Like OnlyAlphabet2, but the separator is a hyphen and apostrophes also separate, so
            ' "Don't Stop" gives "don-t-stop". Hyphens already in the input are kept as they are,
            ' so "a - b" gives "a--b".
            If (AsciiCode <= 122 And AsciiCode >= 97) Or (AsciiCode <= 57 And AsciiCode >= 48) Or (AsciiCode = 45) Then
                RetStr = RetStr & TempChar
            Else
                If RetStr > "" Then
                    If Not Microsoft.VisualBasic.Right(RetStr, 1) = "-" Then
                        RetStr = RetStr & "-"
                    End If
                End If
            End If
        Next

        If RetStr > "" Then
            ' A leading hyphen can only come from the input itself, so "-x" gives "x".
            If RetStr.Substring(0, 1) = "-" Then RetStr = RetStr.Substring(1)
            If RetStr.Substring(RetStr.Length - 1) = "-" Then RetStr = RetStr.Substring(0, RetStr.Length - 1)
            OnlyAlphabet3 = RetStr
        Else
            OnlyAlphabet3 = RetStr
        End If
    End Function

    'ひらがなのみの場合、True
    Private Function IsHiraganaOnly(ByVal S As String) As Boolean
        Dim Ret As Boolean
        ' True only when every character is a hiragana from あ to ん or an ASCII space. An empty
        ' string gives False because + needs at least one character, and a long mark ー also gives
        ' False.
        Ret = Regex.IsMatch(S, "^([あ-ん]| )+$")

        Return Ret
    End Function


    '文字数にしたがって文字列を切る
    Private Sub ChopRight(ByVal sInput As String, ByRef sLeft As String, ByRef sRight As String, ByVal I As Integer)
        If sInput = "" Then
            sLeft = ""
            sRight = ""
        ElseIf sInput.Length <= I Then
            sLeft = ""
            sRight = sInput
        Else
            sLeft = Left(sInput, sInput.Length - I)
            sRight = Right(sInput, I)
        End If
    End Sub


    Private Sub DevideTAatListenJapan(ByVal sInput As String, ByRef sTitle As String, ByRef sArtist As String)
        Dim H As String = "", Cur As String
        Dim lCount As Integer
        sInput = Trim(sInput)

        If sInput = "" Then
            sTitle = ""
            sArtist = ""
            Exit Sub
        End If

        sInput = Replace(sInput, "&#40;", "(")
        sInput = Replace(sInput, "&#41;", ")")
        ' Parenthesis entities are decoded before tags are stripped, so encoded brackets take part
        ' in the balancing below.
        sInput = Regex.Replace(sInput, "<[^<]*>", "", RegexOptions.IgnoreCase)

        '最後の文字列が")"でない場合は、終了
        If Right(sInput, 1) <> ")" Then
            sTitle = sInput
            sArtist = ""
            Exit Sub
        End If

        ' Drops the closing ")" and starts the depth count at 1.
        ChopRight(sInput, sInput, H, 1)

        Cur = ""
        lCount = 1
        ' Scans leftwards, counting nested brackets, until the matching "(" is found. "Song
        ' (Artist (JP))" gives title "Song" and artist "Artist (JP)". With no matching "(", sInput
        ' runs empty, so the title is "" and the artist is everything but the last ")".
        Do Until sInput = ""
            ChopRight(sInput, sInput, H, 1)
            If H = "(" Then
                lCount = lCount - 1
                If lCount = 0 Then Exit Do
            ElseIf H = ")" Then
                lCount = lCount + 1
            End If
            Cur = H & Cur
        Loop
        sTitle = Trim(sInput)
        sArtist = Trim(Cur)
    End Sub

    ''' <summary>
    ''' lKey 1 always gives True, and lKey 3 gives True when the title is at least as long as the
    ''' artist. lKey 4 compares the title's length (Detail1 = 0) or the artist's against Detail2 +
    ''' 1, with the operator picked by Detail3 and Detail4. For example, with Detail2 = 3 and both
    ''' flags 0, a title of 4 or more characters gives True. Any other lKey returns False, the
    ''' Boolean default.
    ''' </summary>
    Private Function IsKeywordTitle(ByVal lKey As Integer, ByVal sTi As String, ByVal sAr As String) As Boolean
        If lKey = 4 Then

            If Opt.lKeywordDetail1 = 0 Then
                If Opt.lKeywordDetail3 = 0 Then
                    If Opt.lKeywordDetail4 = 0 Then
                        IsKeywordTitle = (sTi.Length >= Opt.lKeywordDetail2 + 1)
                    Else
                        IsKeywordTitle = (sTi.Length < Opt.lKeywordDetail2 + 1)
                    End If
                Else
                    If Opt.lKeywordDetail4 = 0 Then
                        IsKeywordTitle = (sTi.Length <= Opt.lKeywordDetail2 + 1)
                    Else
                        IsKeywordTitle = (sTi.Length > Opt.lKeywordDetail2 + 1)
                    End If
                End If
            Else
                If Opt.lKeywordDetail3 = 0 Then
                    If Opt.lKeywordDetail4 = 0 Then
                        IsKeywordTitle = (sAr.Length >= Opt.lKeywordDetail2 + 1)
                    Else
                        IsKeywordTitle = (sAr.Length < Opt.lKeywordDetail2 + 1)
                    End If
                Else
                    If Opt.lKeywordDetail4 = 0 Then
                        IsKeywordTitle = (sAr.Length <= Opt.lKeywordDetail2 + 1)
                    Else
                        IsKeywordTitle = (sAr.Length > Opt.lKeywordDetail2 + 1)
                    End If
                End If
            End If
        ElseIf lKey = 3 Then
            IsKeywordTitle = (sTi.Length >= sAr.Length)
        ElseIf lKey = 1 Then
            IsKeywordTitle = True
        End If
    End Function


    Private Function TrimF(ByVal S As String) As String
        Dim RetStr As String
        ' Tags are removed before decoding, so encoded markup such as &lt;b&gt; stays as literal
        ' text. Line breaks and tabs are deleted outright, so words on adjacent lines join without
        ' a space.
        S = Regex.Replace(S, "<[^<]*>", "", RegexOptions.IgnoreCase)
        S = HttpUtility.HtmlDecode(S)

        S = Replace(S, vbCr, "")
        S = Replace(S, vbLf, "")
        S = Replace(S, vbTab, "")
        RetStr = Trim(S)
        TrimF = RetStr
    End Function

    ''' <summary>記号を空白に置き換える</summary>
    Private Function RemoveSymbol(ByVal S As String) As String
        Dim RetStr As String = ""
        Dim C As String
        Dim i As Integer = 0
        Do While i < S.Length
            ' Keeps a supplementary-plane character, such as a rare kanji, as one two-unit string
            ' so that both halves are judged together.
            If Char.IsSurrogatePair(S, i) Then
                C = S.Substring(i, 2)
                RetStr += IIf(IsSymbolPair(C), " ", C)
                i += 2
            Else
                C = S(i)
                RetStr += IIf(IsSymbolChar(CChar(C)), " ", C)
                i += 1
            End If
        Loop
        ' Collapses runs of spaces and trims, so "Hello, World!" goes to "Hello  World " and then
        ' "Hello World".
        RetStr = Regex.Replace(RetStr, " +", " ").Trim
        Return RetStr
    End Function

    ''' <summary>記号の場合、True</summary>
    Private Function IsSymbolChar(ByVal C As Char) As Boolean
        Dim CC As String = C.ToString
        ' Any Unicode digit and any ASCII or full-width Latin letter counts as a non-symbol.
        If Regex.IsMatch(CC, "[\p{N}a-zA-Zａ-ｚＡ-Ｚ]") Then Return False
        ' ひらがな、カタカナ
        If Regex.IsMatch(CC, "[\p{IsHiragana}\u30FC\p{IsKatakana}\uFF65-\uFF9F]") Then Return False
        ' 漢字
        If Regex.IsMatch(CC, "[\p{IsCJKUnifiedIdeographs}\p{IsCJKCompatibilityIdeographs}\p{IsCJKUnifiedIdeographsExtensionA}]|[\uD840-\uD869][\uDC00-\uDFFF]|\uD869[\uDC00-\uDEDF]") Then Return False
        ' The iteration mark 々 is kept as text even though it is not in the ideograph blocks
        ' tested above.
        If Regex.IsMatch(CC, "々") Then Return False
        Return True
    End Function

    ''' <summary>サロゲートペアが記号の場合、True</summary>
    Private Function IsSymbolPair(ByVal P As String) As Boolean
        ' A pair whose high surrogate lies outside D840–D869, such as an emoji, counts as a symbol
        ' and becomes a space.
        Return Not Regex.IsMatch(P, "^([\uD840-\uD869][\uDC00-\uDFFF]|\uD869[\uDC00-\uDEDF])$")
    End Function

#End Region

End Class
