' Guesses the text encoding of a byte array, or of a file's or a string's bytes, and can decode
' with it. JudgeCode runs one scorer per candidate encoding over at most the first 1000 bytes.
' Each scorer walks the bytes, adds weighted points for byte patterns that are valid in its
' encoding, and returns those points as a percentage of twice the sample length. When called with
' fixFlag, a scorer may instead return JUDGEFIX on a decisive marker (an ISO-2022-JP escape, a
' UTF-16 byte-order mark or NUL byte, or a UTF-8 byte-order mark), and that ends the search at
' once. TransByteCode, TransStrCode and JudgeFileCode all lead into JudgeCode, and the first two
' pass its name to Encoding.GetEncoding.
Imports System.Text.Encoding
Public Class clsJudge

    ''' <summary>
    ''' Sentinel score meaning an encoding is certain. Ordinary scores stay near 0–100, because each
    ''' byte earns at most 2 points and the divisor is twice the sample length, so only the fixFlag
    ''' early exits reach this value.
    ''' </summary>
    Private Const JUDGEFIX = 9999               '漢字コードとして存在してはならない値
    ''' <summary>
    ''' Only indexes 0 to 999 are scored, but a multi-byte check on the last sampled byte may read a
    ''' few bytes past it when the array is longer.
    ''' </summary>
    Private Const JUDGESIZEMAX = 1000           '判定用バッファの大きさ
    Private Const SingleByteWeight = 1          '1バイト文字の重み
    ''' <summary>
    ''' Bytes of a recognised multi-byte character earn 2 points each and plain single bytes earn 1,
    ''' so a sample made wholly of valid sequences scores 100 and pure ASCII scores 50.
    ''' </summary>
    Private Const Multi_ByteWeight = 2          '2バイト文字の重み
    '処理モード定数
    Private Enum JISMODE
        ''' <summary>
        ''' State set by the last ISO-2022-JP escape seen in JudgeJIS; ctrl (0) is the state before
        ''' any escape.
        ''' </summary>
        ctrl = 0
        asci = 1
        roma = 2
        kana = 3
        kanO = 4
        kanN = 5
        kanH = 6
    End Enum

    ''' <summary>
    ''' Decodes the bytes with the encoding JudgeCode picks. An array of zero or one byte gives ""
    ''' because UBound is then -1 or 0. Any exception from detection or decoding, such as an
    ''' encoding name GetEncoding rejects, also leaves "".
    ''' </summary>
    Public Function TransByteCode(ByVal bytes() As Byte) As String
        '文字コードを変換（byte配列）
        Dim Stt As String = ""

        If UBound(bytes) <= 0 Then Return ""

        Try
            Dim code As String = JudgeCode(bytes)
            Stt = GetEncoding(code).GetString(bytes)
        Catch ex As Exception
        End Try

        Return Stt

    End Function

    ''' <summary>
    ''' Converts the string to UTF-8 bytes, judges those bytes, and decodes them with the detected
    ''' encoding. An empty string, or one whose UTF-8 form is a single byte, yields "", and so do
    ''' swallowed exceptions.
    ''' </summary>
    Public Function TransStrCode(sUTF8 As String) As String
        '文字コードを変換（文字列）
        Dim strCode As String = ""
        Dim Bts() As Byte

        If sUTF8 = "" Then Return ""

        Try
            Bts = UTF8.GetBytes(sUTF8)
            If UBound(Bts) <= 0 Then Return ""
            Dim code As String = JudgeCode(Bts)
            strCode = GetEncoding(code).GetString(Bts)
        Catch ex As Exception
        End Try

        Return strCode


    End Function
    ''' <summary>
    ''' Reads the whole file into memory and returns the name chosen by JudgeCode. Open and read
    ''' errors propagate to the caller, and the Finally block closes the stream even when reading
    ''' fails.
    ''' </summary>
    Public Function JudgeFileCode(ByVal sFil As String) As String
        'ファイルのコードを返す
        'ファイルオープン
        Dim Fs As New IO.FileStream(sFil, IO.FileMode.Open, IO.FileAccess.Read)
        Dim bytCode() As Byte

        Try
            '全バイトをbytCodeに入れる　大きすぎる？
            ReDim bytCode(CInt(Fs.Length) - 1)
            Fs.Read(bytCode, 0, bytCode.Length)
        Finally
            Fs.Close()
        End Try

        '文字コードを判定
        JudgeFileCode = JudgeCode(bytCode)
    End Function


    ''' <summary>
    ''' Checks the decisive markers in a fixed order: JIS escape, UTF-16 marker, UTF-8 mark, then
    ''' UTF-7, SJIS and EUC. An earlier match therefore wins even if a later scorer would fit
    ''' better. For example, ASCII text with one NUL byte in its first 1000 bytes returns "UNICODE"
    ''' unless a JIS escape comes first.
    ''' </summary>
    Public Function JudgeCode(ByRef bytCode() As Byte) As String
        'コードを返す

        Dim strRet As String = "shift-jis"
        'JIS
        Dim iJIS As Integer = JudgeJIS(bytCode, True)

        ' Because fixFlag is True, JudgeJIS returns JUDGEFIX at the first recognised escape
        ' sequence.
        If iJIS >= JUDGEFIX Then
            strRet = "iso-2022-jp"
            Return strRet
        End If
        'Unicode
        Dim iUNI As Integer = JudgeUNI(bytCode, True)
        ' GetEncoding resolves "UNICODE" to UTF-16 little-endian. It is chosen on FF FE or on a
        ' NUL byte the scorer lands on.
        If iUNI >= JUDGEFIX Then
            strRet = "UNICODE"
            Return strRet
        End If
        'UTF-8
        Dim iUT8 As Integer = JudgeUTF8(bytCode, True)
        ' Decisive on an EF BB BF sequence anywhere in the sample, not only at its start.
        If iUT8 >= JUDGEFIX Then
            strRet = "UTF-8"
            Return strRet
        End If

        'UTF-7
        Dim iUT7 As Integer = JudgeUTF7(bytCode, True)
        If iUT7 >= JUDGEFIX Then
            strRet = "UTF-7"
            Return strRet
        End If

        'SJIS
        Dim iSJS As Integer = JudgeSJIS(bytCode, True)
        If iSJS >= JUDGEFIX Then
            strRet = "shift_jis"
            Return strRet
        End If

        'EUC
        Dim iEUC As Integer = JudgeEUC(bytCode, True)
        If iEUC >= JUDGEFIX Then
            strRet = "EUC-JP"
            Return strRet
        End If

        ' With no decisive marker, the highest score decides. UTF-7 wins ties, but only above 50,
        ' and when it leads at 50 or less the later branches are not tried. Pure ASCII such as
        ' "Hello world" scores 50 for UTF-7, SJIS, EUC and UTF-8 alike, so the first branch is
        ' taken, fails the 50 test, and the default "shift-jis" is returned. Scores from JudgeJIS
        ' and JudgeUNI take no part in this comparison.
        If iUT7 >= iSJS And iUT7 >= iEUC And iUT7 >= iUT8 Then
            If iUT7 > 50 Then
                strRet = "UTF-7"
                Return strRet
            End If
        ElseIf iUT8 > iSJS And iUT8 > iEUC And iUT8 > iUT7 Then
            strRet = "UTF-8"
            Return strRet
        ElseIf iEUC > iSJS And iEUC > iUT7 And iEUC > iUT8 Then
            strRet = "EUC-JP"
            Return strRet
        End If

        ' Empty input also ends here. Each scorer computes 0/0, which gives NaN, and converting
        ' NaN to Integer throws, so each returns its Catch value: 0 for all but JudgeSJIS, which
        ' returns 1. No comparison above then holds.
        Return strRet
    End Function

    ''' <summary>
    ''' Scores Shift_JIS. A lead byte 81–9F or E0–EF followed by a trail byte 40–7E or 80–FC earns 4
    ''' points and skips the trail. A lead without a valid trail earns nothing, and the next byte is
    ''' scored on its own. Half-width kana A1–DF and 7-bit bytes earn 1 point each. The pair 82 A0
    ''' scores 4*100/(2*2) = 100.
    ''' </summary>
    Private Function JudgeSJIS(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        'SJIS 
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer

        Try
            'サンプル数が多すぎると異常発生
            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If
            For i = 0 To j
                'In_SJISゾーン
                If (bytCode(i) >= &H81 And bytCode(i) <= &H9F) _
                 Or (bytCode(i) >= &HE0 And bytCode(i) <= &HEF) Then
                    'バイトオーダーでの二文字目return
                    If (i <= UBound(bytCode) - 1) Then

                        If (bytCode(i + 1) >= &H40 And bytCode(i + 1) <= &H7E) _
                               Or (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HFC) Then
                            ' Raising the For counter inside the loop makes the loop's own step
                            ' move past the consumed trail byte.
                            Val2byte = Val2byte + (2 * Multi_ByteWeight)
                            '二文字目をとばす
                            i = i + 1
                        End If
                    End If
                    '半角カナ
                ElseIf (bytCode(i) >= &HA1 And bytCode(i) <= &HDF) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                    'ASCII
                ElseIf (bytCode(i) >= &H20 And bytCode(i) <= &H7E) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                    '制御コード
                ElseIf (bytCode(i) >= &H0 And bytCode(i) <= &H1F) _
                   Or (bytCode(i) = &H7F) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                End If
            Next i
            ' The Double quotient is rounded into the Integer result; for example, 7 points over 5
            ' bytes gives 700/10 = 70.
            JudgeSJIS = (Val2byte * 100) / ((j + 1) * 2)
        Catch ex As Exception
            ' Any exception, including the 0/0 from an empty array, yields 1 here rather than the
            ' 0 the other scorers return.
            JudgeSJIS = 1
        End Try

    End Function

    ''' <summary>
    ''' Scores ISO-2022-JP by tracking the mode set by the escape sequences ESC ( B, ESC ( J, ESC (
    ''' I, ESC $ @, ESC $ B and ESC $ D. Each escape is worth 6 points, and with fixFlag the first
    ''' one found returns JUDGEFIX. Without any escape, stat stays ctrl, so the bytes are scored as
    ''' ASCII and control bytes only.
    ''' </summary>
    Private Function JudgeJIS(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        'JIS
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer
        Dim stat As JISMODE

        Try
            '現時点での状態
            'サンプル数が多すぎると異常発生
            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If

            For i = 0 To j
                'エスケープシーケンス
                If (bytCode(i) = &H1B) Then
                    ' Two bytes must follow the ESC within the array; an ESC in the last two
                    ' positions scores nothing.
                    If (i <= UBound(bytCode) - 2) Then  '終端チェック

                        If (bytCode(i + 1) = &H28 And bytCode(i + 2) = &H42) Then
                            stat = JISMODE.asci
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If
                        If (bytCode(i + 1) = &H28 And bytCode(i + 2) = &H4A) Then
                            stat = JISMODE.roma
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If
                        If (bytCode(i + 1) = &H28 And bytCode(i + 2) = &H49) Then
                            stat = JISMODE.kana
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If
                        If (bytCode(i + 1) = &H24 And bytCode(i + 2) = &H40) Then
                            stat = JISMODE.kanO
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If

                        If (bytCode(i + 1) = &H24 And bytCode(i + 2) = &H42) Then
                            stat = JISMODE.kanN
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If
                        If (bytCode(i + 1) = &H24 And bytCode(i + 2) = &H44) Then
                            stat = JISMODE.kanH
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                            If fixFlag Then
                                JudgeJIS = JUDGEFIX
                                Exit Function
                            End If
                        End If
                    End If
                Else
                    'ステータスごとVal2byte
                    Select Case stat
                        ' In the ASCII-like modes each 7-bit byte earns 1 point, and bytes 80–FF
                        ' earn nothing.
                        Case JISMODE.ctrl, JISMODE.asci, JISMODE.roma
                            If (bytCode(i) >= &H0 And bytCode(i) <= &H1F) _
                                Or (bytCode(i) = &H7F) Then
                                Val2byte = Val2byte + (1 * SingleByteWeight)
                            End If
                            If (bytCode(i) >= &H20 And bytCode(i) <= &H7E) Then
                                Val2byte = Val2byte + (1 * SingleByteWeight)
                            End If
                        Case JISMODE.kana
                            If (bytCode(i) >= &H21 And bytCode(i) <= &H5F) Then
                                Val2byte = Val2byte + (1 * SingleByteWeight)
                            End If
                        Case JISMODE.kanO, JISMODE.kanN, JISMODE.kanH
                            If (i <= UBound(bytCode) - 1) Then  '終端チェック
                                ' In the two-byte modes, the current byte is paired with the byte
                                ' before it. If both are in 21–7E, the pair earns 4 points and the
                                ' next byte is skipped. Right after an escape, the byte before is
                                ' the escape's last byte (40, 42 or 44), which is itself in range.
                                ' The last byte of the array never scores here.
                                If (bytCode(i) >= &H21 And bytCode(i) <= &H7E) And
                                    (bytCode(i - 1) >= &H21 And bytCode(i - 1) <= &H7E) Then
                                    Val2byte = Val2byte + (2 * Multi_ByteWeight)
                                    i = i + 1
                                End If
                            End If
                    End Select
                End If
            Next
            JudgeJIS = (Val2byte * 100) / ((j + 1) * 2)

        Catch ex As Exception
            JudgeJIS = 0

        End Try
    End Function

    ''' <summary>
    ''' Scores EUC-JP. 8E followed by A1–DF, or any A1–FE pair, earns 4 points; 8F followed by two
    ''' A1–FE bytes earns 6; 7-bit bytes earn 1 each. Other bytes, including a lead byte without its
    ''' partner, earn nothing. The pair A4 A2 scores 4*100/4 = 100.
    ''' </summary>
    Private Function JudgeEUC(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        'EUC
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer

        Try
            'サンプル数が多すぎると異常発生
            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If

            For i = 0 To j
                '半角カナ
                If (bytCode(i) = &H8E) Then
                    If (i <= UBound(bytCode) - 1) Then  '終端チェック
                        If (bytCode(i + 1) >= &HA1 And bytCode(i + 1) <= &HDF) Then
                            Val2byte = Val2byte + (2 * Multi_ByteWeight)

                            i = i + 1
                        End If
                    End If
                    '補助漢字
                ElseIf (bytCode(i) = &H8F) Then
                    If (i <= UBound(bytCode) - 2) Then  '終端チェック
                        If (bytCode(i + 1) >= &HA1 And bytCode(i + 1) <= &HFE) And (bytCode(i + 2) >= &HA1 And bytCode(i + 2) <= &HFE) Then
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                        End If
                    End If

                ElseIf (bytCode(i) >= &HA1 And bytCode(i) <= &HFE) Then
                    If (i <= UBound(bytCode) - 1) Then  '終端チェック
                        If (bytCode(i + 1) >= &HA1 And bytCode(i + 1) <= &HFE) Then
                            Val2byte = Val2byte + (2 * Multi_ByteWeight)
                            i = i + 1
                        End If
                    End If
                ElseIf (bytCode(i) >= &H20 And bytCode(i) <= &H7E) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)

                  ElseIf (bytCode(i) >= &H0 And bytCode(i) <= &H1F) _
                       Or (bytCode(i) = &H7F) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                End If
            Next
            JudgeEUC = (Val2byte * 100) / ((j + 1) * 2)

        Catch ex As Exception
            JudgeEUC = 0

        End Try

    End Function

    ''' <summary>
    ''' Scores UTF-16 little-endian by pairing bytes. A byte outside D8–DF followed by any nonzero
    ''' byte earns 4 points. A D8–DF byte with two more bytes in the array earns 6 points and skips
    ''' both; its 0–FF tests hold for every Byte, so only the bounds check decides there.
    ''' </summary>
    Private Function JudgeUNI(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        'Unicode（リトルエンディアン）
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer

        Try
            'サンプル数が多すぎると異常発生
            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If

            For i = 0 To j
                ' With fixFlag, FF FE or a NUL byte at any position the loop lands on returns
                ' JUDGEFIX. A pair never takes 00 as its second byte, so a NUL in the sample is
                ' reached unless a D8–DF step skips it. The bytes 41 00 reach JUDGEFIX at index 1.
                If fixFlag Then
                    If bytCode(i) = &HFF Then
                        If (i <= UBound(bytCode) - 1) _
                        AndAlso bytCode(i + 1) = &HFE Then
                            JudgeUNI = JUDGEFIX
                            Exit Function
                        End If
                    ElseIf bytCode(i) = &H0 Then
                        JudgeUNI = JUDGEFIX
                        Exit Function
                    End If
                End If
                If (bytCode(i) >= &H0 And bytCode(i) <= &HD7) _
                    Or (bytCode(i) >= &HE0 And bytCode(i) <= &HFF) Then

                    If (i <= UBound(bytCode) - 1) Then  '終端チェック
                        If (bytCode(i + 1) >= &H1 And bytCode(i + 1) <= &HFF) Then
                            Val2byte = Val2byte + (2 * Multi_ByteWeight)
                            i = i + 1
                        End If
                    End If
                ElseIf (bytCode(i) >= &HD8 And bytCode(i) <= &HDF) Then
                    If (i <= UBound(bytCode) - 2) _
                      AndAlso (bytCode(i + 1) >= &H0 And bytCode(i + 1) <= &HFF) _
                      AndAlso (bytCode(i + 2) >= &H0 And bytCode(i + 2) <= &HFF) Then
                        Val2byte = Val2byte + (3 * Multi_ByteWeight)
                        i = i + 2
                    End If
                End If
            Next
            JudgeUNI = (Val2byte * 100) / ((j + 1) * 2)

        Catch ex As Exception
            JudgeUNI = 0

        End Try

    End Function

    ''' <summary>
    ''' Outside a run, ASCII and control bytes score 1 point each, and bytes of 0x80 and above score
    ''' nothing. A run from '+' to '-' scores its counted length times 2, where only '+', '-' and
    ''' Base64 characters count, if its Base64 count can encode whole 16-bit units; otherwise it
    ''' scores its counted length once. "+ZeVnLIqe-" is 10 bytes and scores 20 points, as much as
    ''' five two-byte characters. A non-Base64 byte ends a run, whose counted length then scores
    ''' once. A run cut off by another '+' or by the end of the sample scores nothing.
    ''' </summary>
    Private Function JudgeUTF7(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        '7ビット平文かどうかを判定。U+0021-U+007e(!-~)で使用可
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer
        Dim flgBase64Str As Boolean
        Dim cntInV As Integer

        Dim chvalue As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"

        Try

            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If

            For i = 0 To j
                If bytCode(i) = &H2B Then
                    '2Bは+ BASE64文字列の開始
                    cntInV = 1
                    flgBase64Str = True
                ElseIf bytCode(i) = &H2D Then
                    '-はBASE64文字列の終端
                    If cntInV > 0 Then
                        ' cntInV now counts the '+', the Base64 bytes and this '-', so cntInV - 2
                        ' is the Base64 count. "+AB-" has a count of 2, fails the length test, and
                        ' scores 4 points.
                        cntInV = cntInV + 1
                        If IsUTF7RunLength(cntInV - 2) Then
                            Val2byte = Val2byte + (cntInV * Multi_ByteWeight)
                        Else
                            Val2byte = Val2byte + (cntInV * SingleByteWeight)
                        End If
                    End If
                    ' A '-' with no open run scores nothing, unlike other printable ASCII.
                    cntInV = 0
                    flgBase64Str = False
                Else
                    ' A byte outside the Base64 set ends the run, which then counts as plain text.
                    If flgBase64Str AndAlso InStr(chvalue, Chr(bytCode(i))) = 0 Then
                        ' The byte that ends the run then falls through to the plain-text scoring
                        ' below and earns its own point if it is 7-bit.
                        Val2byte = Val2byte + (cntInV * SingleByteWeight)
                        cntInV = 0
                        flgBase64Str = False
                    End If
                    '+と-に挟まれている場合はBase64文字列
                    If flgBase64Str Then
                        If InStr(chvalue, Chr(bytCode(i))) > 0 Then
                            'BASE64文字列中
                            cntInV = cntInV + 1
                        End If
                    Else
                        'BASE64文字列でない場合は直接7bit変換
                        If bytCode(i) >= &H20 And bytCode(i) <= &H7E Then   '直接使用可能
                            Val2byte = Val2byte + (1 * SingleByteWeight)
                        ElseIf (bytCode(i) >= &H0 And bytCode(i) <= &H1F) _
                            Or (bytCode(i) = &H7F) Then
                            Val2byte = Val2byte + (1 * SingleByteWeight)
                        End If

                    End If
                End If
            Next
            JudgeUTF7 = (Val2byte * 100) / ((j + 1) * 2)

        Catch ex As Exception
            JudgeUTF7 = 0

        End Try

    End Function

    ''' <summary>
    ''' Counts 3, 6 and 8 pass, leaving 2, 4 and 0 bits over (18, 36 and 48 mod 16). Counts 4 and 5
    ''' fail with 8 and 14 bits left, as does any count under 3.
    ''' </summary>
    Private Function IsUTF7RunLength(ByVal cntBase64 As Integer) As Boolean
        ' Each Base64 character carries 6 bits; a run holds whole 16-bit units with under 6 bits left.
        Return cntBase64 >= 3 AndAlso (cntBase64 * 6) Mod 16 < 6
    End Function

    ''' <summary>
    ''' Scores UTF-8 by testing lead-byte masks from the longest form down, because a byte matching
    ''' FC also matches F8, F0, E0 and C0. A lead followed by the right number of 80–BF continuation
    ''' bytes earns 2 points per byte and skips them. A lead whose continuations fail, or a stray
    ''' 80–BF byte, earns nothing. E3 81 82 scores 6 points over 3 bytes, 600/6 = 100.
    ''' </summary>
    Private Function JudgeUTF8(ByRef bytCode() As Byte, Optional ByVal fixFlag As Boolean = False) As Integer
        'UTF-8
        Dim Val2byte As Integer
        Dim i As Integer
        Dim j As Integer

        Try
            j = JUDGESIZEMAX - 1
            If j > UBound(bytCode) Then
                j = UBound(bytCode)
            End If

            For i = 0 To j
                ' EF is never taken as a continuation byte, so every EF BB BF in the sample is
                ' reached and returns JUDGEFIX when fixFlag is set.
                If fixFlag AndAlso bytCode(i) = &HEF Then
                    If (i <= UBound(bytCode) - 2) Then  '終端チェック
                        If bytCode(i + 1) = &HBB And bytCode(i + 2) = &HBF Then
                            JudgeUTF8 = JUDGEFIX
                            Exit Function
                        End If
                    End If
                End If
                If (bytCode(i) And &HFC) = &HFC Then
                    ' Five following bytes must exist in the array; a lead byte too near the end
                    ' scores nothing.
                    If (i <= UBound(bytCode) - 5) Then  '終端チェック
                        If (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HBF) _
                            And (bytCode(i + 2) >= &H80 And bytCode(i + 2) <= &HBF) _
                            And (bytCode(i + 3) >= &H80 And bytCode(i + 3) <= &HBF) _
                            And (bytCode(i + 4) >= &H80 And bytCode(i + 4) <= &HBF) _
                            And (bytCode(i + 5) >= &H80 And bytCode(i + 5) <= &HBF) Then
                            Val2byte = Val2byte + (6 * Multi_ByteWeight)
                            i = i + 5
                        End If
                    End If
                ElseIf (bytCode(i) And &HF8) = &HF8 Then
                    If (i <= UBound(bytCode) - 4) Then  '終端チェック
                        If (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HBF) _
                            And (bytCode(i + 2) >= &H80 And bytCode(i + 2) <= &HBF) _
                            And (bytCode(i + 3) >= &H80 And bytCode(i + 3) <= &HBF) _
                            And (bytCode(i + 4) >= &H80 And bytCode(i + 4) <= &HBF) Then
                            Val2byte = Val2byte + (5 * Multi_ByteWeight)
                            i = i + 4
                        End If
                    End If
                ElseIf (bytCode(i) And &HF0) = &HF0 Then
                    If (i <= UBound(bytCode) - 3) Then  '終端チェック
                        If (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HBF) _
                            And (bytCode(i + 2) >= &H80 And bytCode(i + 2) <= &HBF) _
                            And (bytCode(i + 3) >= &H80 And bytCode(i + 3) <= &HBF) Then
                            Val2byte = Val2byte + (4 * Multi_ByteWeight)
                            i = i + 3
                        End If
                    End If
                ElseIf (bytCode(i) And &HE0) = &HE0 Then
                    If (i <= UBound(bytCode) - 2) Then  '終端チェック
                        If (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HBF) _
                            And (bytCode(i + 2) >= &H80 And bytCode(i + 2) <= &HBF) Then
                            Val2byte = Val2byte + (3 * Multi_ByteWeight)
                            i = i + 2
                        End If
                    End If
                ElseIf (bytCode(i) And &HC0) = &HC0 Then
                    If (i <= UBound(bytCode) - 1) Then  '終端チェック
                        If (bytCode(i + 1) >= &H80 And bytCode(i + 1) <= &HBF) Then
                            Val2byte = Val2byte + (2 * Multi_ByteWeight)
                            i = i + 1
                        End If
                    End If
                ElseIf (bytCode(i) >= &H20 And bytCode(i) <= &H7E) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                  ElseIf (bytCode(i) >= &H0 And bytCode(i) <= &H1F) _
                   Or (bytCode(i) = &H7F) Then
                    Val2byte = Val2byte + (1 * SingleByteWeight)
                End If
            Next
            JudgeUTF8 = (Val2byte * 100) / ((j + 1) * 2)

        Catch ex As Exception
            JudgeUTF8 = 0

        End Try

    End Function

End Class
