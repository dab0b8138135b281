''' <summary>
''' Converts romanized Japanese to kana using a greedy longest-prefix lookup in a table that the
''' constructor fills. WordTrans splits text on spaces and passes each piece to Trans. Trans
''' lowercases the piece and consumes it four, three, two or one characters at a time. If any a–z
''' letter is left after conversion, Trans returns the input piece unchanged, so the caller gets
''' either a full conversion or the original text.
''' </summary>
Public Class clsRomaji
    ''' <summary>
    ''' Maps romaji keys of one to four characters to kana. No key is longer than four, matching the
    ''' longest prefix Trans tries.
    ''' </summary>
    Dim D As Dictionary(Of String, String)
    ''' <summary>
    ''' Converts one piece. Example "Kyoto": "kyot" misses, "kyo" gives きょ, and for the remaining
    ''' "to" the four- and three-letter tries are skipped by the length check, so "to" gives と. The
    ''' result is きょと.
    ''' </summary>
    Function Trans(ByVal sInput As String) As String
        Dim sB As String
        Dim sR As String
        ' Nothing also compares equal to "" in VB, so both return "".
        If sInput = "" Then
            Trans = ""
            Exit Function
        End If
        ' Only the lowered, trimmed copy is converted; the fallback results below return sInput,
        ' keeping its original case and spaces.
        sB = LCase(Trim(sInput))
        sR = ""
        Dim sCU As String = ""
        Do While sB <> ""

            Dim bF As Boolean = False
            ' Longest prefix first, so "kana" reads as "ka" + "na" (かな) rather than ending up with
            ' "n" as ん. For "sakka", "sa" gives さ and "kka" gives っか.
            For i As Integer = 3 To 0 Step -1
                ' Skips prefix lengths longer than the text that remains.
                If sB.Length > i Then
                    sCU = Strings.Left(sB, i + 1)

                    If D.ContainsKey(sCU) Then
                        sR = sR & D(sCU)
                        ' Drops the i+1 characters just matched.
                        sB = Strings.Right(sB, sB.Length - i - 1)
                        bF = True
                        Exit For
                    End If
                End If
            Next
            ' An unmatched character, such as "x" or punctuation, is copied through as is and one
            ' character is consumed. The loop therefore always shrinks sB and ends.
            If Not bF Then

                sR = sR & Strings.Left(sB, 1)
                sB = Strings.Right(sB, sB.Length - 1)
            End If
        Loop
        If sB.Length > 0 Then
            Trans = sInput
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(sR, "[a-z]") Then
            Trans = sInput

        Else
            Trans = sR
        End If


    End Function
    ''' <summary>
    ''' Each space-separated word is converted on its own, so one word can fall back to its original
    ''' text while its neighbours become kana.
    ''' </summary>
    Public Function WordTrans(ByVal sInput As String) As String
        sInput = Trim(sInput)
        If sInput = "" Then
            WordTrans = ""
            Exit Function
        End If
        ' Consecutive spaces give empty pieces. Trans returns "" for these, so the extra spaces
        ' stay in the output.
        Dim sSpl() As String = Split(sInput, " ")

        Dim sR As String = ""

        Dim sTemp As String

        For Each sTemp In sSpl
            ' A space follows every piece; the final Trim removes the one after the last piece.
            sR = sR & Trans(sTemp) & " "
        Next

        WordTrans = Trim(sR)
    End Function
    ''' <summary>
    ''' Builds the lookup table once per instance. Dictionary.Add throws on a duplicate key, so
    ''' every key below must be unique or construction fails.
    ''' </summary>
    Public Sub New()
        D = New Dictionary(Of String, String)

        D.Clear()


        ' Four-letter keys with a doubled first consonant produce a leading っ plus the contracted
        ' sound. Their longer key wins over the two-letter entries further down.
        D.Add("rryo", "っりょ")
        D.Add("rrye", "っりぇ")
        D.Add("rryu", "っりゅ")
        D.Add("rryi", "っりぃ")
        D.Add("rrya", "っりゃ")

        D.Add("mmyo", "っみょ")
        D.Add("mmye", "っみぇ")
        D.Add("mmyu", "っみゅ")
        D.Add("mmyi", "っみぃ")
        D.Add("mmya", "っみゃ")

        D.Add("ppyo", "っぴょ")
        D.Add("ppye", "っぴぇ")
        D.Add("ppyu", "っぴゅ")
        D.Add("ppyi", "っぴぃ")
        D.Add("ppya", "っぴゃ")

        D.Add("vvyo", "っヴょ")
        D.Add("vvye", "っヴぇ")
        D.Add("vvyu", "っヴゅ")
        D.Add("vvyi", "っヴぃ")
        D.Add("vvya", "っヴゃ")

        D.Add("bbyo", "っびょ")
        D.Add("bbye", "っびぇ")
        D.Add("bbyu", "っびゅ")
        D.Add("bbyi", "っびぃ")
        D.Add("bbya", "っびゃ")

        ' Several spellings map to the same kana, such as "ffo" and "ffwo"; each is a separate
        ' key.
        D.Add("ffo", "っふぉ")
        D.Add("ffwo", "っふぉ")
        D.Add("ffye", "っふぇ")
        D.Add("ffe", "っふぇ")
        D.Add("ffwe", "っふぇ")
        D.Add("ffwu", "っふぅ")
        D.Add("ffyi", "っふぃ")
        D.Add("ffwi", "っふぃ")
        D.Add("ffi", "っふぃ")
        D.Add("ffwa", "っふぁ")
        D.Add("ffa", "っふぁ")
        D.Add("ffyo", "っふょ")
        D.Add("ffyu", "っふゅ")
        D.Add("ffya", "っふゃ")

        D.Add("hhyo", "っひょ")
        D.Add("hhye", "っひぇ")
        D.Add("hhyu", "っひゅ")
        D.Add("hhyi", "っひぃ")
        D.Add("hhya", "っひゃ")

        D.Add("vvo", "っヴぉ")
        D.Add("vve", "っヴぇ")
        D.Add("vvu", "っヴ")
        D.Add("vvi", "っヴぃ")
        D.Add("vva", "っヴぁ")

        D.Add("ppo", "っぽ")
        D.Add("ppe", "っぺ")
        D.Add("ppu", "っぷ")
        D.Add("ppi", "っぴ")
        D.Add("ppa", "っぱ")

        D.Add("bbo", "っぼ")
        D.Add("bbe", "っべ")
        D.Add("bbu", "っぶ")
        D.Add("bbi", "っび")
        D.Add("bba", "っば")

        D.Add("nnyo", "っにょ")
        D.Add("nnye", "っにぇ")
        D.Add("nnyu", "っにゅ")
        D.Add("nnyi", "っにぃ")
        D.Add("nnya", "っにゃ")

        D.Add("ddwo", "っどぉ")
        D.Add("ddwe", "っどぇ")
        D.Add("ddwu", "っどぅ")
        D.Add("ddwi", "っどぃ")
        D.Add("ddwa", "っどぁ")

        D.Add("ddho", "っでょ")
        D.Add("ddhe", "っでぇ")
        D.Add("ddhu", "っでゅ")
        D.Add("ddhi", "っでぃ")
        D.Add("ddha", "っでゃ")

        D.Add("ddyo", "っぢょ")
        D.Add("ddye", "っぢぇ")
        D.Add("ddyu", "っぢゅ")
        D.Add("ddyi", "っぢぃ")
        D.Add("ddya", "っぢゃ")

        D.Add("ddo", "っど")
        D.Add("dde", "っで")
        D.Add("ddu", "っづ")
        D.Add("ddi", "っぢ")
        D.Add("dda", "っだ")

        D.Add("ttwo", "っとぉ")
        D.Add("ttwe", "っとぇ")
        D.Add("ttwu", "っとぅ")
        D.Add("ttwi", "っとぃ")
        D.Add("ttwa", "っとぁ")

        D.Add("ttho", "ってょ")
        D.Add("tthe", "ってぇ")
        D.Add("tthu", "ってゅ")
        D.Add("tthi", "ってぃ")
        D.Add("ttha", "ってゃ")

        D.Add("ttso", "っつぉ")
        D.Add("ttse", "っつぇ")
        D.Add("ttsi", "っつぃ")
        D.Add("ttsa", "っつぁ")

        D.Add("ccyo", "っちょ")
        D.Add("ccho", "っちょ")
        D.Add("ttyo", "っちょ")

        D.Add("ccye", "っちぇ")
        D.Add("cche", "っちぇ")
        D.Add("ttye", "っちぇ")

        D.Add("ccyu", "っちゅ")
        D.Add("cchu", "っちゅ")
        D.Add("ttyu", "っちゅ")

        D.Add("ccyi", "っちぃ")
        D.Add("ttyi", "っちぃ")

        D.Add("ccya", "っちゃ")
        D.Add("ccha", "っちゃ")
        D.Add("ttya", "っちゃ")


        D.Add("jjyo", "っじょ")
        D.Add("zzyo", "っじょ")
        D.Add("jjo", "っじょ")

        D.Add("jjye", "っじぇ")
        D.Add("zzye", "っじぇ")
        D.Add("jje", "っじぇ")

        D.Add("jjyu", "っじゅ")
        D.Add("jju", "っじゅ")
        D.Add("zzyu", "っじゅ")

        D.Add("jjyi", "っじぃ")
        D.Add("zzyi", "っじぃ")


        D.Add("jjya", "っじゃ")
        D.Add("zzya", "っじゃ")
        D.Add("jja", "っじゃ")


        D.Add("sswo", "っすぉ")
        D.Add("sswe", "っすぇ")
        D.Add("sswi", "っすぃ")
        D.Add("sswa", "っすぁ")


        D.Add("ssyo", "っしょ")
        D.Add("ssho", "っしょ")
        D.Add("ssye", "っしぇ")
        D.Add("sshe", "っしぇ")
        D.Add("ssyu", "っしゅ")
        D.Add("sshu", "っしゅ")
        D.Add("ssyi", "っしぃ")
        D.Add("ssya", "っしゃ")
        D.Add("ssha", "っしゃ")

        D.Add("zzo", "っぞ")
        D.Add("zze", "っぜ")
        D.Add("zzu", "っず")
        D.Add("jji", "っじ")
        D.Add("zzi", "っじ")
        D.Add("zza", "っざ")

        D.Add("ggwo", "っぐぉ")
        D.Add("ggwe", "っぐぇ")
        D.Add("ggwu", "っぐぅ")
        D.Add("ggwi", "っぐぃ")
        D.Add("ggwa", "っぐぁ")

        D.Add("ggyo", "っぎょ")
        D.Add("ggye", "っぎぇ")
        D.Add("ggyu", "っぎゅ")
        D.Add("ggyi", "っぎぃ")
        D.Add("ggya", "っぎゃ")

        D.Add("ggo", "っご")
        D.Add("gge", "っげ")
        D.Add("ggu", "っぐ")
        D.Add("ggi", "っぎ")
        D.Add("gga", "っが")
        D.Add("qqwo", "っくぉ")
        D.Add("qqo", "っくぉ")
        D.Add("qqye", "っくぇ")
        D.Add("qqwe", "っくぇ")
        D.Add("qqe", "っくぇ")
        D.Add("qqwu", "っくぅ")
        D.Add("qqwi", "っくぃ")
        D.Add("qqi", "っくぃ")
        D.Add("qqwa", "っくぁ")
        D.Add("qqa", "っくぁ")


        D.Add("kkyo", "っきょ")
        D.Add("kkye", "っきぇ")
        D.Add("kkyu", "っきゅ")
        D.Add("kkyi", "っきぃ")
        D.Add("kkya", "っきゃ")

        ' Three-letter doubled keys. They cover doubled consonant plus vowel, like "tta" to った,
        ' which the four-letter tries cannot match.
        D.Add("yye", "っいぇ")

        D.Add("wwo", "っを")
        D.Add("wwe", "っうぇ")
        D.Add("wwi", "っうぃ")
        D.Add("wwa", "っわ")

        D.Add("yyo", "っよ")
        D.Add("yyu", "っゆ")
        D.Add("yya", "っや")

        D.Add("mmo", "っも")
        D.Add("mme", "っめ")
        D.Add("mmu", "っむ")
        D.Add("mmi", "っみ")
        D.Add("mma", "っま")

        D.Add("hho", "っほ")
        D.Add("hhe", "っへ")
        D.Add("ffu", "っふ")
        D.Add("hhu", "っふ")
        D.Add("hhi", "っひ")
        D.Add("hha", "っは")

        D.Add("tto", "っと")
        D.Add("tte", "って")
        D.Add("ttsu", "っつ")
        D.Add("ttu", "っつ")
        D.Add("cchi", "っち")
        D.Add("tti", "っち")
        D.Add("tta", "った")

        D.Add("sso", "っそ")

        D.Add("cce", "っせ")
        D.Add("sse", "っせ")
        D.Add("ssu", "っす")
        D.Add("cci", "っし")
        D.Add("sshi", "っし")
        D.Add("ssi", "っし")
        D.Add("ssa", "っさ")

        D.Add("cco", "っこ")
        D.Add("kko", "っこ")
        D.Add("kke", "っけ")
        D.Add("qqu", "っく")
        D.Add("ccu", "っく")
        D.Add("kku", "っく")
        D.Add("kki", "っき")
        D.Add("cca", "っか")
        D.Add("kka", "っか")

        ' Contracted sounds with no doubling. Because of length they beat two-letter keys; "ryo"
        ' becomes りょ instead of "ry" being copied through.
        D.Add("ryo", "りょ")
        D.Add("rye", "りぇ")
        D.Add("ryu", "りゅ")
        D.Add("ryi", "りぃ")
        D.Add("rya", "りゃ")

        D.Add("myo", "みょ")
        D.Add("mye", "みぇ")
        D.Add("myu", "みゅ")
        D.Add("myi", "みぃ")
        D.Add("mya", "みゃ")

        D.Add("pyo", "ぴょ")
        D.Add("pye", "ぴぇ")
        D.Add("pyu", "ぴゅ")
        D.Add("pyi", "ぴぃ")
        D.Add("pya", "ぴゃ")

        D.Add("vyo", "ヴょ")
        D.Add("vye", "ヴぇ")
        D.Add("vyu", "ヴゅ")
        D.Add("vyi", "ヴぃ")
        D.Add("vya", "ヴゃ")

        D.Add("byo", "びょ")
        D.Add("bye", "びぇ")
        D.Add("byu", "びゅ")
        D.Add("byi", "びぃ")
        D.Add("bya", "びゃ")

        ' Two-letter f-keys give ふ plus a small vowel. For "fu", only the plain ふ is entered,
        ' further down.
        D.Add("fo", "ふぉ")
        D.Add("fwo", "ふぉ")
        D.Add("fye", "ふぇ")
        D.Add("fe", "ふぇ")
        D.Add("fwe", "ふぇ")
        D.Add("fwu", "ふぅ")
        D.Add("fyi", "ふぃ")
        D.Add("fwi", "ふぃ")
        D.Add("fi", "ふぃ")
        D.Add("fwa", "ふぁ")
        D.Add("fa", "ふぁ")

        D.Add("fyo", "ふょ")
        D.Add("fyu", "ふゅ")
        D.Add("fya", "ふゃ")

        D.Add("hyo", "ひょ")
        D.Add("hye", "ひぇ")
        D.Add("hyu", "ひゅ")
        D.Add("hyi", "ひぃ")
        D.Add("hya", "ひゃ")

        D.Add("vo", "ヴぉ")
        D.Add("ve", "ヴぇ")
        ' v-row output uses the katakana ヴ as its base, unlike the hiragana used elsewhere.
        D.Add("vu", "ヴ")
        D.Add("vi", "ヴぃ")
        D.Add("va", "ヴぁ")

        D.Add("po", "ぽ")
        D.Add("pe", "ぺ")
        D.Add("pu", "ぷ")
        D.Add("pi", "ぴ")
        D.Add("pa", "ぱ")


        D.Add("bo", "ぼ")
        D.Add("be", "べ")
        D.Add("bu", "ぶ")
        D.Add("bi", "び")
        D.Add("ba", "ば")

        ' These three-letter spellings must exist as keys. Otherwise "shi" would match "sh"? no
        ' such key, then "s" unmatched, and the leftover letter would trigger the fallback.
        D.Add("tsu", "つ")
        D.Add("chi", "ち")
        D.Add("shi", "し")

        D.Add("nyo", "にょ")
        D.Add("nye", "にぇ")
        D.Add("nyu", "にゅ")
        D.Add("nyi", "にぃ")
        D.Add("nya", "にゃ")

        D.Add("dwo", "どぉ")
        D.Add("dwe", "どぇ")
        D.Add("dwu", "どぅ")
        D.Add("dwi", "どぃ")
        D.Add("dwa", "どぁ")

        D.Add("dho", "でょ")
        D.Add("dhe", "でぇ")
        D.Add("dhu", "でゅ")
        D.Add("dhi", "でぃ")
        D.Add("dha", "でゃ")

        D.Add("dyo", "ぢょ")
        D.Add("dye", "ぢぇ")
        D.Add("dyu", "ぢゅ")
        D.Add("dyi", "ぢぃ")
        D.Add("dya", "ぢゃ")

        D.Add("do", "ど")
        D.Add("de", "で")
        D.Add("du", "づ")
        D.Add("di", "ぢ")
        D.Add("da", "だ")

        D.Add("two", "とぉ")
        D.Add("twe", "とぇ")
        D.Add("twu", "とぅ")
        D.Add("twi", "とぃ")
        D.Add("twa", "とぁ")

        D.Add("tho", "てょ")
        D.Add("the", "てぇ")
        D.Add("thu", "てゅ")
        D.Add("thi", "てぃ")
        D.Add("tha", "てゃ")

        D.Add("tso", "つぉ")
        D.Add("tse", "つぇ")
        D.Add("tsi", "つぃ")
        D.Add("tsa", "つぁ")

        D.Add("cyo", "ちょ")
        D.Add("cho", "ちょ")
        D.Add("tyo", "ちょ")

        D.Add("cye", "ちぇ")
        D.Add("che", "ちぇ")
        D.Add("tye", "ちぇ")

        D.Add("cyu", "ちゅ")
        D.Add("chu", "ちゅ")
        D.Add("tyu", "ちゅ")

        D.Add("cyi", "ちぃ")
        D.Add("tyi", "ちぃ")

        D.Add("cya", "ちゃ")
        D.Add("cha", "ちゃ")
        D.Add("tya", "ちゃ")

        D.Add("jyo", "じょ")
        D.Add("zyo", "じょ")
        D.Add("jo", "じょ")

        D.Add("jye", "じぇ")
        D.Add("zye", "じぇ")
        D.Add("je", "じぇ")

        D.Add("jyu", "じゅ")
        D.Add("ju", "じゅ")
        D.Add("zyu", "じゅ")

        D.Add("jyi", "じぃ")
        D.Add("zyi", "じぃ")

        D.Add("jya", "じゃ")
        D.Add("zya", "じゃ")
        D.Add("ja", "じゃ")

        D.Add("swo", "すぉ")
        D.Add("swe", "すぇ")
        D.Add("swi", "すぃ")
        D.Add("swa", "すぁ")


        D.Add("syo", "しょ")
        D.Add("sho", "しょ")
        D.Add("sye", "しぇ")
        D.Add("she", "しぇ")
        D.Add("syu", "しゅ")
        D.Add("shu", "しゅ")
        D.Add("syi", "しぃ")
        D.Add("sya", "しゃ")
        D.Add("sha", "しゃ")

        D.Add("zo", "ぞ")
        D.Add("ze", "ぜ")
        D.Add("zu", "ず")
        D.Add("ji", "じ")
        D.Add("zi", "じ")
        D.Add("za", "ざ")

        D.Add("gwo", "ぐぉ")
        D.Add("gwe", "ぐぇ")
        D.Add("gwu", "ぐぅ")
        D.Add("gwi", "ぐぃ")
        D.Add("gwa", "ぐぁ")

        D.Add("gyo", "ぎょ")
        D.Add("gye", "ぎぇ")
        D.Add("gyu", "ぎゅ")
        D.Add("gyi", "ぎぃ")
        D.Add("gya", "ぎゃ")

        D.Add("go", "ご")
        D.Add("ge", "げ")
        D.Add("gu", "ぐ")
        D.Add("gi", "ぎ")
        D.Add("ga", "が")

        D.Add("qwo", "くぉ")
        D.Add("qo", "くぉ")

        D.Add("qye", "くぇ")
        D.Add("qwe", "くぇ")
        D.Add("qe", "くぇ")

        D.Add("qwu", "くぅ")

        D.Add("qwi", "くぃ")
        D.Add("qi", "くぃ")

        D.Add("qwa", "くぁ")
        D.Add("qa", "くぁ")

        D.Add("kyo", "きょ")
        D.Add("kye", "きぇ")
        D.Add("kyu", "きゅ")
        D.Add("kyi", "きぃ")
        D.Add("kya", "きゃ")

        D.Add("ye", "いぇ")

        ' "wo" maps to を, not to a w-plus-vowel combination.
        D.Add("wo", "を")
        D.Add("we", "うぇ")
        D.Add("wi", "うぃ")
        D.Add("wa", "わ")


        D.Add("ro", "ろ")
        D.Add("re", "れ")
        D.Add("ru", "る")
        D.Add("ri", "り")
        D.Add("ra", "ら")


        D.Add("yo", "よ")
        D.Add("yu", "ゆ")
        D.Add("ya", "や")

        D.Add("mo", "も")
        D.Add("me", "め")
        D.Add("mu", "む")
        D.Add("mi", "み")
        D.Add("ma", "ま")

        D.Add("ho", "ほ")
        D.Add("he", "へ")
        D.Add("fu", "ふ")
        D.Add("hu", "ふ")
        D.Add("hi", "ひ")
        D.Add("ha", "は")

        D.Add("no", "の")
        D.Add("ne", "ね")
        D.Add("nu", "ぬ")
        D.Add("ni", "に")
        D.Add("na", "な")

        D.Add("to", "と")
        D.Add("te", "て")
        D.Add("tu", "つ")
        D.Add("ti", "ち")
        D.Add("ta", "た")

        D.Add("so", "そ")
        D.Add("ce", "せ")
        D.Add("se", "せ")
        D.Add("su", "す")
        D.Add("ci", "し")
        D.Add("si", "し")
        D.Add("sa", "さ")

        D.Add("co", "こ")
        D.Add("ko", "こ")
        D.Add("ke", "け")
        D.Add("qu", "く")
        D.Add("cu", "く")
        D.Add("ku", "く")
        D.Add("ki", "き")
        D.Add("ca", "か")
        D.Add("ka", "か")

        ' Single vowels are the one-letter fallback after every longer key has missed.
        D.Add("o", "お")
        D.Add("e", "え")
        D.Add("u", "う")
        D.Add("i", "い")
        D.Add("a", "あ")

        ' "nn" is tried before "n" as the longer match. "kon" gives こ then ん. In "nna", "nn"
        ' becomes ん and "a" becomes あ.
        D.Add("nn", "ん")
        D.Add("n", "ん")
        ' Digits map to themselves. Like any unmatched non-letter character, they pass through
        ' without triggering the fallback.
        For i As Integer = 0 To 9
            D.Add(i.ToString, i.ToString)
        Next

    End Sub
End Class
