Public Class clsStringTreat

  Enum EscapePattern
    Std
    Hex
    Dec
  End Enum

  ''' <summary>
  ''' Exact-equality test: only S has symbols removed, then both sides are normalized with spaces
  ''' and the listed punctuation deleted, so "Abc-Def" and "abc def" compare equal.
  ''' </summary>
  Public Function CheckString0(ByVal S As String, ByVal S2 As String) As Boolean
    Dim i, j As Integer
    Dim S3 As String
    Dim S7(1) As String

    If Opt.bRemoveSymbol Then
      S = RemoveSymbol(S)
    End If

    S7(0) = S
    S7(1) = S2

    S3 = "!""#$%&'()=-~^|\[]{}`@+;*:<,>.?/_･｢｣｡､～―●○■□▲△※"

    For j = 0 To 1

      'DB用文字列補正（半角、ひらがな）
      S7(j) = StrConv(S7(j), VbStrConv.Lowercase + VbStrConv.Narrow + VbStrConv.Katakana)
      S7(j) = Replace(S7(j), " ", "")

      For i = 1 To Len(S3)
        S7(j) = Replace(S7(j), Mid(S3, i, 1), "")
      Next i

    Next j

    If S7(0) = S7(1) Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Same normalization as CheckString0, but it succeeds when either normalized string contains the
  ''' other through Like "*x*". For example "abcdef" against "cde" gives True.
  ''' </summary>
  Public Function CheckString(ByVal S As String, ByVal S2 As String) As Boolean
    Dim i, j As Integer
    Dim S3 As String
    Dim S7(1) As String

    If Opt.bRemoveSymbol Then
      S = RemoveSymbol(S)
    End If

    S7(0) = S
    S7(1) = S2

    S3 = "!""#$%&'()=-~^|\[]{}`@+;*:<,>.?/_･｢｣｡､～―●○■□▲△※"

    For j = 0 To 1

      'DB用文字列補正（半角、ひらがな）
      S7(j) = StrConv(S7(j), VbStrConv.Lowercase + VbStrConv.Narrow + VbStrConv.Katakana)
      S7(j) = Replace(S7(j), " ", "")

      For i = 1 To Len(S3)
        S7(j) = Replace(S7(j), Mid(S3, i, 1), "")
      Next i

    Next j

    If S7(0) Like "*" & S7(1) & "*" Then
      Return True
    ElseIf S7(1) Like "*" & S7(0) & "*" Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' Token test: spaces are kept, so both strings are split on single spaces. The result is True
  ''' only if every token of S2 is contained in some token of S. With S "the beatles" and S2 "beat",
  ''' "beat" is found inside "beatles", so the result is True.
  ''' </summary>
  Public Function CheckString2(ByVal S As String, ByVal S2 As String) As Boolean
    Dim flg As Boolean
    Dim i, j As Integer
    Dim S3 As String
    Dim S7(1) As String

    If Opt.bRemoveSymbol Then
      S = RemoveSymbol(S)
    End If

    S7(0) = Trim(S)
    S7(1) = Trim(S2)

    S3 = "!""#$%&'()=-~^|\[]{}`@+;*:<,>.?/_･｢｣｡､～―●○■□▲△※"

    For j = 0 To 1

      'DB用文字列補正（半角、ひらがな）
      S7(j) = StrConv(S7(j), VbStrConv.Lowercase + VbStrConv.Narrow + VbStrConv.Katakana)

      For i = 1 To Len(S3)
        S7(j) = Replace(S7(j), Mid(S3, i, 1), "")
      Next i

    Next j

    ' flg carries the result of the last token checked. The outer loop stops at the first S2 token
    ' with no match, so a False here means at least one token failed.
    flg = False
    Dim tkS() As String = Split(S7(0), " ")
    Dim tkS2() As String = Split(S7(1), " ")
    For j = 0 To UBound(tkS2)
      flg = False
      For i = 0 To UBound(tkS)
        If tkS(i) Like "*" & tkS2(j) & "*" Then
          flg = True
          Exit For
        End If
      Next i
      If flg = False Then
        Exit For
      End If
    Next j
    If flg = True Then
      Return True
    Else
      Return False
    End If

  End Function

  ''' <summary>
  ''' sTitle and sArtist are used as given, while sT and sA are normalized here, so callers must
  ''' pass sTitle and sArtist already in the same normalized form. bHit is only ever set to True,
  ''' never cleared, so the caller has to reset it first.
  ''' </summary>
  Public Function CheckLunk(ByVal sTitle As String, ByVal sArtist As String, ByVal sT As String, ByVal sA As String, ByRef bHit As Boolean) As String

    If Opt.bRemoveSymbol Then
      sT = RemoveSymbol(sT)
      sA = RemoveSymbol(sA)
    End If

    sT = FazzyString(sT)
    sA = FazzyString(sA)

    If sT = "" And sA = "" Then 'タイトルもアーティストも空白
      Return "C"
    ElseIf sT = sA And sTitle > "" And sArtist > "" Then 'タイトルとアーティスト名が一致
      If (sT.StartsWith(sTitle) And sT.EndsWith(sArtist)) Or (sT.StartsWith(sArtist) And sT.EndsWith(sTitle)) Then 'タイトル・アーティストは完全一致
        bHit = True
        Return "**"
      ElseIf sTitle.StartsWith(sT) Or sTitle.EndsWith(sT) Then
        Return "A"
      ElseIf sArtist.StartsWith(sT) Or sArtist.EndsWith(sT) Then
        Return "B"
      Else
        Return "C"
      End If
    ElseIf sTitle > "" And sArtist > "" Then 'タイトルとアーティスト名
      If sTitle = sT And sArtist = sA Then
        bHit = True
        Return "**" 'タイトル・アーティストは完全一致
      ElseIf sTitle = sT Then
        Return "A"
      ElseIf sArtist = sA Then
        Return "B"
      Else
        Return "C"
      End If
    Else
      ' Reached when sTitle or sArtist is empty. An empty artist grades on the title alone, and an
      ' empty title grades on the artist alone.
      If sArtist = "" Then 'アーティスト名のDBがない場合
        If sTitle = sT Then
          Return "A"
        Else
          Return "C"
        End If
      Else
        If sArtist = sA Then
          Return "B"
        Else
          Return "C"
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Like CheckLunk, but the artist goes through FazzyString2, which keeps spaces and does not
  ''' force katakana. FuzzyMatch can then accept artist words in a different order.
  ''' </summary>
  Public Function CheckLunk2(ByVal sTitle As String, ByVal sArtist As String, ByVal sT As String, ByVal sA As String, ByRef bHit As Boolean) As String

    If Opt.bRemoveSymbol Then
      sT = RemoveSymbol(sT)
      sA = RemoveSymbol(sA)
    End If

    sT = FazzyString(sT)
    sA = FazzyString2(sA)

    If sT = "" And sA = "" Then 'タイトルもアーティストも空白
      Return "C"
    ElseIf sTitle > "" And sArtist > "" Then 'タイトルとアーティスト名
      If sTitle = sT And FuzzyMatch(sArtist, sA) Then
        bHit = True
        Return "**" 'タイトル・アーティストは完全一致
      ElseIf sTitle = sT Then
        Return "A"
      ElseIf FuzzyMatch(sArtist, sA) Then
        Return "B"
      Else
        Return "C"
      End If
    Else
      If sArtist = "" Then 'アーティスト名のDBがない場合
        If sTitle = sT Then
          Return "A"
        Else
          Return "C"
        End If
      Else
        If FuzzyMatch(sArtist, sA) Then
          Return "B"
        Else
          Return "C"
        End If
      End If
    End If
  End Function

  ''' <summary>
  ''' Splits both strings on single spaces and needs equal token counts, with each token of S
  ''' present in S2. For example "smith john" matches "John Smith". Only membership is checked, so
  ''' repeated tokens are not counted.
  ''' </summary>
  Private Function FuzzyMatch(ByVal S As String, ByVal S2 As String) As Boolean
    '順序変更も可のっぽいあいまい検索
    Dim flg As Boolean
    Dim flg0 As Boolean = False
    S = Trim(LCase(S))
    S2 = Trim(LCase(S2))

    Dim tkS() As String = Split(S, " ")
    Dim tkS2() As String = Split(S2, " ")
    If UBound(tkS) <> UBound(tkS2) Then
      Return flg0
    End If
    For Each sa As String In tkS
      flg = False
      For Each sb As String In tkS2
        If sa = sb Then
          flg = True
        End If
      Next
      If flg = False Then
        Return flg0
      End If
    Next
    flg0 = True
    Return flg0

  End Function

  Public Function FazzyString(ByVal S As String) As String
    '無視する記号を消去
    Dim j As Integer
    Dim S3 As String

    ' The Excel lookup runs only when the text contains a CJK unified ideograph, because kana-only
    ' or Latin text gains nothing from a phonetic reading.
    If Opt.bUseExcelGetPhonetic AndAlso System.Text.RegularExpressions.Regex.IsMatch(S, "\p{IsCJKUnifiedIdeographs}") Then
      S = Kanji2KanaExcel(S)
    End If

    S = StrConv(S, VbStrConv.Lowercase + VbStrConv.Narrow + VbStrConv.Katakana)

    ' The list ends with a space, so spaces are deleted as well, and multi-word text collapses
    ' into one run of characters.
    S3 = "!""#$%&'()=^\@-~|[]{}`*:+;<>,.?_､｡･/｢｣【】『』～―ｰ "

    For j = 1 To Len(S3)
      S = Replace(S, Mid(S3, j, 1), "")
    Next j

    Return S
  End Function

  Public Function FazzyString2(ByVal S As String) As String
    '無視する記号を消去
    Dim j As Integer
    Dim S3 As String

    If Opt.bUseExcelGetPhonetic AndAlso System.Text.RegularExpressions.Regex.IsMatch(S, "\p{IsCJKUnifiedIdeographs}") Then
      S = Kanji2KanaExcel(S)
    End If

    ' Unlike FazzyString, this skips the katakana conversion and keeps spaces (the list below has
    ' no trailing space), so the word boundaries FuzzyMatch splits on survive.
    S = StrConv(S, VbStrConv.Lowercase + VbStrConv.Narrow)

    S3 = "!""#$%&'()=^\@-~|[]{}`*:+;<>,.?_､｡･/｢｣【】『』～―ｰ"

    For j = 1 To Len(S3)
      S = Replace(S, Mid(S3, j, 1), "")
    Next j

    Return S
  End Function

  ''' <summary>
  ''' Starts a new Excel instance through late-bound COM on every call and asks GetPhonetic for the
  ''' reading, then converts that to hiragana. On any exception the input is returned unchanged. The
  ''' Finally block quits Excel and releases the COM object even on failure, so no Excel process is
  ''' left running.
  ''' </summary>
  Public Function Kanji2KanaExcel(ByVal S As String) As String
    Dim mk As Object = Nothing
    Try

      Kanji2KanaExcel = S
      mk = CreateObject("Excel.Application")
      Kanji2KanaExcel = mk.getphonetic(Kanji2KanaExcel) 'もしくは Application.GetPhonetic()
      Kanji2KanaExcel = StrConv(Kanji2KanaExcel, VbStrConv.Hiragana)

    Catch ex As Exception
      Kanji2KanaExcel = S
    Finally
      If mk IsNot Nothing Then
        Try
          mk.Quit()
        Catch
        End Try
        Runtime.InteropServices.Marshal.ReleaseComObject(mk)
        mk = Nothing
      End If
    End Try
  End Function

  ''' <summary>
  ''' Empty input never matches. Otherwise the strings match if they are equal or if either one,
  ''' with one character removed, can be found in the other by LikeStr2.
  ''' </summary>
  Private Function GojiLikeStr(ByVal S1 As String, ByVal S2 As String) As Boolean
    If S1 = "" OrElse S2 = "" Then
      Return False
    ElseIf S1 = S2 Then
      Return True
    ElseIf LikeStr2(S1, S2) Then
      Return True
    ElseIf LikeStr2(S2, S1) Then
      Return True
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Removes the character at position i from S1 and looks for the rest in S2. When the removed
  ''' character is in the middle, the prefix and suffix must both occur, with the prefix found
  ''' first. Example: S1 "abcd", S2 "axcd", i=2 gives prefix "a" and suffix "cd" at positions 1 and
  ''' 3, so the result is True.
  ''' </summary>
  Private Function LikeStr2(ByVal S1 As String, ByVal S2 As String) As Boolean
    Dim sB As String = ""
    Dim sA As String = ""
    Dim cntStr As Integer = S1.Length

    ' A single character has nothing left after a removal, so it must simply occur in S2.
    If cntStr = 1 Then
      If S2.Contains(S1) Then
        Return True
      End If
    Else
      For i As Integer = 1 To cntStr
        If i = 1 Then
          sA = S1.Substring(1, S1.Length - 1)
          If S2.Contains(sA) Then
            Return True
          End If
        ElseIf i = cntStr Then
          sA = S1.Substring(0, S1.Length - 1)
          If S2.Contains(sA) Then
            Return True
          End If
        Else
          sB = S1.Substring(0, i - 1)
          sA = S1.Substring(i, S1.Length - i)
          If S2.Contains(sB) AndAlso S2.Contains(sA) Then
            If InStr(S2, sB) < InStr(S2, sA) Then
              Return True
            End If
          End If
        End If
      Next i
    End If

    Return False
  End Function

  Private Function RemoveSymbol(ByVal S As String) As String
    RemoveSymbol = ""
    ' The pattern takes a surrogate pair or a single character as one unit, so characters outside
    ' the BMP are tested whole. Singleline lets "." also match newlines.
    For Each c As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(S, "[\uD800-\uDBFF][\uDC00-\uDFFF]|.", System.Text.RegularExpressions.RegexOptions.Singleline)
      RemoveSymbol += IIf(IsSymbolChar(c.Value), " ", c.Value)
    Next c
    ' Each symbol became a space, so runs of spaces are collapsed and the ends trimmed. For
    ' example "abc!!def" becomes "abc def".
    RemoveSymbol = System.Text.RegularExpressions.Regex.Replace(RemoveSymbol, " +", " ").Trim()
  End Function

  ''' <summary>
  ''' Anything that is not a digit, a half- or full-width Latin letter, kana (including half-width
  ''' kana and the long-vowel mark), a CJK ideograph (including the listed surrogate ranges) or 々
  ''' counts as a symbol. This includes spaces.
  ''' </summary>
  Private Function IsSymbolChar(ByVal S As String) As Boolean
    If System.Text.RegularExpressions.Regex.IsMatch(S, "[\p{N}a-zA-Zａ-ｚＡ-Ｚ]") Then Return False '数字・英字
    If System.Text.RegularExpressions.Regex.IsMatch(S, "[\p{IsHiragana}\u30FC\p{IsKatakana}\uFF65-\uFF9F]") Then Return False 'かな
    If System.Text.RegularExpressions.Regex.IsMatch(S, "[\p{IsCJKUnifiedIdeographs}\p{IsCJKCompatibilityIdeographs}\p{IsCJKUnifiedIdeographsExtensionA}]|[\uD840-\uD869][\uDC00-\uDFFF]|\uD869[\uDC00-\uDEDF]") Then Return False '漢字
    If System.Text.RegularExpressions.Regex.IsMatch(S, "[々]") Then Return False
    Return True
  End Function

  Public Function UnicodeUnEscaping(ByVal [String] As String, ByVal Format As EscapePattern) As String

    Dim Pattern As String = ""
    Dim Code As Integer

    If Format = EscapePattern.Std Then
      Pattern = "\\u(?<Code>[0-9a-fA-F]{4})"
    ElseIf Format = EscapePattern.Hex Then
      Pattern = "\&\#x(?<Code>[0-9a-fA-F]{4});"
    ElseIf Format = EscapePattern.Dec Then
      ' Decimal escapes must have exactly five digits, so a form such as "&#65;" is left as it is.
      Pattern = "\&\#(?<Code>[0-9]{5});"
    End If

    Dim Target As String = [String]
    Dim mc As System.Text.RegularExpressions.MatchCollection
    mc = System.Text.RegularExpressions.Regex.Matches([String], Pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase + System.Text.RegularExpressions.RegexOptions.Singleline)

    For Each m As System.Text.RegularExpressions.Match In mc
      Code = Convert.ToInt32(m.Groups("Code").Value, 16)
      If Format = EscapePattern.Std Then
        Target = Target.Replace("\u" + m.Groups("Code").Value, ChrW(Code).ToString())
      ElseIf Format = EscapePattern.Hex Then
        Target = Target.Replace("&#x" + m.Groups("Code").Value + ";", ChrW(Code).ToString())
      ElseIf Format = EscapePattern.Dec Then
        ' The decimal form is converted with CInt and not from hex, so "&#12354;" yields code
        ' 12354.
        Target = Target.Replace("&#" + m.Groups("Code").Value + ";", ChrW(CInt(m.Groups("Code").Value)).ToString())
      End If
    Next

    UnicodeUnEscaping = Target

  End Function

End Class
