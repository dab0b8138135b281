' Runs a step-by-step wizard that turns radio-button answers into settings on the shared Opt
' object and saves them. It can then time a test search on each lyrics site and rewrite the site
' search order. ViewPage draws a page from its number and the answers stored in dAns.
' btnNext_Click stores the checked button's Tag for the current page before moving forward, and
' btnBack_Click clears the current page's answer before stepping back. Pages 1 to 7 are questions,
' page 8 is the summary, and the pages that follow run ApplyOpt, MeasureSite and the sorts. The
' Load handler must run first, because it builds Rdo and seeds dAns.
Imports System
Imports System.Collections.Generic
Imports System.Web
Imports System.Text
Imports System.Net
Imports System.Runtime.CompilerServices
Imports System.ComponentModel

Public Class FormWizard

    ''' <summary>
    ''' Buttons found by the names rdo1, rdo2 and so on, so index 0 is rdo1. ViewPage re-checks a
    ''' stored answer with Rdo(dAns(page)), so each button's Tag is expected to equal its index in
    ''' this array.
    ''' </summary>
    Private Rdo() As RadioButton
    ''' <summary>
    ''' Maps a page number to the Tag of its chosen option, where -1 means no answer. Load creates
    ''' keys 0 to 7, and page 0 never receives an answer.
    ''' </summary>
    Private dAns As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Working copy of the lyrics folder. It is written back to Opt.sLyricsFolder only when
    ''' ApplyOpt sees answer 1 or 2 on page 5.
    ''' </summary>
    Private sLyricsFolder As String = Opt.sLyricsFolder
    ''' <summary>
    ''' Page shown now, set at the end of ViewPage. Every button handler chooses its action from
    ''' this value.
    ''' </summary>
    Private iNowPage As Integer = 1
    Private iMaxPage As Integer

    ''' <summary>
    ''' Command line built by ApplyOpt for player answer 8 together with mode answer 4. Any
    ''' non-empty value makes ApplyOpt open FormH2k6 after saving.
    ''' </summary>
    Public sH2k6 As String = ""

    Private Sub FormWizard_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Me.Dispose()

    End Sub


    ''' <summary>
    ''' Builds the button array, hooks every button to one CheckedChanged handler, resets all
    ''' answers to -1 and shows the welcome page.
    ''' </summary>
    Private Sub FormWizard_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ' ToArray in GetControlArrayByName uses the first control's runtime type, so the result is
        ' a real RadioButton array and DirectCast succeeds.
        Rdo = DirectCast(GetControlArrayByName(Me, "rdo"), RadioButton())
        For Each p As RadioButton In Rdo
            AddHandler p.CheckedChanged, AddressOf rdo_CheckedChanged
        Next p

        dAns.Clear()
        ' With iMaxPage = 8 the loop adds keys 0 through 7, one for each page before the summary.
        iMaxPage = 8
        For i = 0 To iMaxPage - 1
            dAns.Add(i, -1)
        Next i

        ViewPage(0)

    End Sub

    ''' <summary>
    ''' Draws one page: resets every option, sets the navigation buttons for the page, fills the
    ''' title, text and options, and then re-checks any answer stored for the page.
    ''' </summary>
    Private Sub ViewPage(ByVal iPage As Integer)

        ' Every button is hidden, disabled, unchecked and blanked first, so only the options this
        ' page passes to EnableVisibleRdo appear. Unchecking also raises rdo_CheckedChanged.
        For Each p As RadioButton In Rdo
            p.Checked = False
            p.Visible = False
            p.Enabled = False
            p.Text = ""
        Next p

        ' On question pages 1 to 7, Next starts disabled, and rdo_CheckedChanged enables it once
        ' an option is checked. Pages 0 and 8 and later enable it at once.
        btnBack.Enabled = (iPage > 0)
        btnNext.Enabled = (iPage >= 8 Or iPage = 0)
        ' TableLayoutPanel2 is shown only on question pages 1 to 7.
        TableLayoutPanel2.Visible = Not (iPage >= 8 Or iPage = 0)
        ' btnBack2 exists only on page 10, where it is the third sort choice beside btnBack and
        ' btnNext.
        btnBack2.Enabled = (iPage = 10)
        btnBack2.Visible = (iPage = 10)
        ' The default captions are set here and overridden by the pages that relabel the buttons
        ' (8 to 11).
        btnNext.Text = "次へ"
        btnBack.Text = "前へ"
        lblResult.Text = ""

        Select Case iPage
            Case 0
                lblTitle.Text = "Cassini簡単設定Wizardへようこそ"
                lblResult.Text &= "このWizardでは、質問に答えていくだけで、Cassiniの基本的な設定をあなたにとって最適化します。" & ControlChars.CrLf & ControlChars.CrLf
                lblResult.Text &= "このWizardは、後でやり直すこともできますし、別途、設定画面にて詳細な設定変更を行うこともできます。" & ControlChars.CrLf & ControlChars.CrLf
                lblResult.Text &= "また、選ばなかった選択肢についても、それが全くできなくなるわけではありませんので、お気軽にお答え下さい。"
            Case 1
                lblTitle.Text = "歌詞を取得したい曲のジャンルは？"
                EnableVisibleRdo(0, "主に日本の曲")
                EnableVisibleRdo(1, "主に海外の曲")
                EnableVisibleRdo(2, "どちらも同じくらい(常に両方を検索するので、多少時間がかかります)")
            Case 2
                lblTitle.Text = "曲ファイルの主な形式は？"
                EnableVisibleRdo(0, "mp3 / rmp / wav / avi / wma / vqf / ogg / ape / mp4 / m4a など")
                EnableVisibleRdo(1, "cue / tak / flac / mkv / mka ")
            Case 3
                lblTitle.Text = "主な歌詞の取得方法は？"
                EnableVisibleRdo(0, "あるフォルダ以下にある曲をまとめて一気に取得したい（全自動モード）")
                EnableVisibleRdo(1, "フォルダ単位（アルバムごと、アーティストごとなど）で" & ControlChars.CrLf & "複数曲を一気に取得したい（全自動モード）")
                EnableVisibleRdo(2, "iTunes などに登録されている曲を一気に取得したい（全自動モード）")
                EnableVisibleRdo(3, "曲ファイルに登録されている曲情報（タイトルやアーティスト）が不完全なので" & ControlChars.CrLf & "一曲ずつ確認しながら取得したい（通常検索）")
                EnableVisibleRdo(4, "プレイヤーで演奏している曲を自動的に取得したい（連携モード）")
                ' When page 2 was answered 1, option 2 on this page is still shown but disabled
                ' and unchecked. UnEnableUnCheckedRdo must follow EnableVisibleRdo, because it
                ' keeps the text the earlier call set.
                If dAns(2) = 1 Then
                    UnEnableUnCheckedRdo(2)
                End If
            Case 4
                lblTitle.Text = "普段、主にお使いのプレイヤーソフトは？"
                EnableVisibleRdo(0, "iTunes")
                EnableVisibleRdo(1, "Winamp/MediaMonkey/QCD・QMP/Appolo/XMPlay/AIMP2/KMPlayer")
                EnableVisibleRdo(2, "Windows Media Player")
                EnableVisibleRdo(3, "foobar2000")
                EnableVisibleRdo(4, "kbMedia Player")
                EnableVisibleRdo(5, "Fittle")
                EnableVisibleRdo(6, "JetAudio")
                EnableVisibleRdo(7, "Sound Player Lilith / uLilith")
                EnableVisibleRdo(8, "H2k6")
                ' Same rule as page 3: answer 1 on page 2 greys out options 0 and 2 here.
                If dAns(2) = 1 Then
                    UnEnableUnCheckedRdo(0)
                    UnEnableUnCheckedRdo(2)
                End If
            Case 5
                lblTitle.Text = "歌詞の保存場所は？"
                ' Opt.bCompliance swaps the question wording on pages 5 to 7 and in the summary,
                ' but it does not change the options.
                If Opt.bCompliance Then lblTitle.Text = "テキストファイルから歌詞を読み込む時はどこから？"
                EnableVisibleRdo(0, "[曲ファイルと同じフォルダ]\テキストファイル")
                EnableVisibleRdo(1, "[特定のフォルダ]\テキストファイル")
                EnableVisibleRdo(2, "[特定のフォルダ]\[アーティスト名]\テキストファイル")
                EnableVisibleRdo(3, "曲ファイルに内蔵")
                If dAns(2) = 1 Then
                    UnEnableUnCheckedRdo(3)
                End If
            Case 6
                lblTitle.Text = "歌詞テキストファイルの名前は？　（内蔵を選んだ場合は、内蔵に失敗した場合）"
                If Opt.bCompliance Then lblTitle.Text = "歌詞テキストファイルの名前は？　（内蔵を選んだ場合は、内蔵されていなかったら）"
                EnableVisibleRdo(0, "曲ファイルと同名")
                EnableVisibleRdo(1, "タイトル")
                EnableVisibleRdo(2, "アーティスト - タイトル")
                If dAns(2) = 1 Then
                    UnEnableUnCheckedRdo(0)
                End If
            Case 7
                lblTitle.Text = "歌詞テキストファイルの拡張子は？　（内蔵を選んだ場合は、内蔵に失敗した場合）"
                If Opt.bCompliance Then lblTitle.Text = "歌詞テキストファイルの拡張子は？　（内蔵を選んだ場合は、内蔵されていなかったら）"
                EnableVisibleRdo(0, "txt")
                EnableVisibleRdo(1, "lrc")
                EnableVisibleRdo(2, "kra")
            ' Builds the summary from answers 1 and 3 to 7. For example, answers 5 = 2, 6 = 2 and
            ' 7 = 0 produce sLyricsFolder, then the artist-folder placeholder, then the
            ' artist-title name placeholder, then .txt.
            Case 8
                btnNext.Text = "適用"
                lblTitle.Text = "これで質問は終了です。以下の設定でよろしければ、「適用」を押してください。"
                Dim S As String
                S = ""
                S &= "検索利用サイト：" & ControlChars.CrLf & "　"
                ' An answer with no matching Case adds nothing to the text, so the heading appears
                ' with an empty line under it.
                Select Case dAns(1)
                    Case 0
                        S &= "日本語歌詞サイト"
                    Case 1
                        S &= "海外歌詞サイト"
                    Case 2
                        S &= "国内外のすべてのサイト(検索時間は余計にかかります）"
                End Select
                S &= ControlChars.CrLf & ControlChars.CrLf
                S &= "主なCassini利用方法：" & ControlChars.CrLf & "　"
                Select Case dAns(3)
                    Case 0
                        S &= "全自動モード/サブフォルダ全階層まで読み込み"
                    Case 1, 2
                        S &= "全自動モード/サブフォルダ読み込み無し"
                    Case 3
                        S &= "通常検索"
                    Case 4
                        ' Mode 4 is the only mode whose text depends on another page: the player
                        ' chosen on page 4 picks the phrase.
                        Select Case dAns(4)
                            Case 0
                                S &= "iTunes と連携モード"
                            Case 1
                                S &= "Winamp/MediaMonkey/QCD・QMP/Appolo/XMPlay/AIMP2/KMPlayer と連携モード"
                            Case 2
                                S &= "Windows Media Player と連携モード"
                            Case 3
                                S &= "foobar2000 と連携モード"
                            Case 4
                                S &= "kbMedia Player と連携モード"
                            Case 5
                                S &= "Fittle と連携モード"
                            Case 6
                                S &= "JetAudio と連携モード"
                            Case 7
                                S &= "Sound Player Lilith / uLilith と連携モード"
                            Case 8
                                S &= "H2k6 と疑似連携"
                        End Select
                End Select
                S &= ControlChars.CrLf & ControlChars.CrLf
                Dim _LyricsPath As String
                _LyricsPath = "歌詞の保存方法："
                If Opt.bCompliance Then _LyricsPath = "Web以外からの歌詞の読み込み方法："
                S &= _LyricsPath & ControlChars.CrLf & "　"
                Select Case dAns(5)
                    Case 0
                        S &= "[曲ファイルと同じフォルダ]\"
                    Case 1
                        S &= sLyricsFolder & "\"
                    Case 2
                        S &= sLyricsFolder & "\[アーティスト]\"
                    Case 3
                        ' For embedded storage, the text depends on whether player answer 4 was 0.
                        If dAns(4) = 0 Then
                            S &= "iTunesを利用して"
                        Else
                            S &= "WMPOCXを利用して"
                        End If
                        ' Opens a parenthesis. The file name and extension below are appended
                        ' inside it, and the check on dAns(5) = 3 further down closes it.
                        _LyricsPath = "曲ファイルに内蔵" & ControlChars.CrLf & "( 内蔵に失敗したら、[曲ファイルと同じフォルダ]\"
                        If Opt.bCompliance Then _LyricsPath = "曲ファイルの内蔵歌詞" & ControlChars.CrLf & "( 内蔵されていなかったら、[曲ファイルと同じフォルダ]\"
                        S &= _LyricsPath
                End Select
                Select Case dAns(6)
                    Case 0
                        S &= "[曲ファイルと同名]"
                    Case 1
                        S &= "[タイトル]"
                    Case 2
                        S &= "[アーティスト - タイトル]"
                End Select
                Select Case dAns(7)
                    Case 0
                        S &= ".txt"
                    Case 1
                        S &= ".lrc"
                    Case 2
                        S &= ".kra"
                End Select
                If dAns(5) = 3 Then
                    S &= " )"
                End If
                S &= ControlChars.CrLf & ControlChars.CrLf
                lblResult.Text = S
            Case 9
                lblTitle.Text = "設定を適用しました。"
                lblResult.Text &= "ここでWizardを終了する場合は、「終了」をクリックしてください。" & ControlChars.CrLf & ControlChars.CrLf
                lblResult.Text &= "続けて、各歌詞サイトの応答速度測定を行う場合は、「測定」をクリックしてください。"
                btnBack.Text = "終了"
                btnNext.Text = "測定"
            Case 10
                lblTitle.Text = "測定を終了しました。"
                lblResult.Text &= "歌詞サイトの検索順序を、速度の速い順に並べ替えるには、「速度順」を" & ControlChars.CrLf
                lblResult.Text &= "ヒット率と速度を組み合わせた総合ポイント順に並べ替えるには、「ポイント順」を" & ControlChars.CrLf
                lblResult.Text &= "今は、並べ替えない場合には、「そのまま」をクリックしてください。"
                btnBack2.Text = "速度順"
                btnBack.Text = "ポイント順"
                btnNext.Text = "そのまま"
            Case 11
                lblTitle.Text = "すべてのWizardを終了しました。"
                btnNext.Text = "閉じる"
                btnBack.Visible = False
                btnBack2.Visible = False
        End Select

        ' On question pages the stored answer is re-checked. This raises rdo_CheckedChanged, which
        ' enables Next when returning to a page that was answered earlier.
        If iPage < 8 And iPage > 0 Then
            If dAns(iPage) > -1 Then Rdo(dAns(iPage)).Checked = True
            lblResult.Visible = False
        Else
            lblResult.Visible = True
        End If

        ' Set last, so the button handlers act on the page just drawn rather than the one before
        ' it.
        iNowPage = iPage

    End Sub

    ''' <summary>
    ''' Turns the answers into Opt settings, saves through FormMain.SaveSet, and then may open
    ''' FormH2k6. Only fields named in a matching Case are written; all others keep their earlier
    ''' values.
    ''' </summary>
    Private Sub ApplyOpt()

        ' Each site answer becomes a group code passed to FormMain.ChangeSite.
        Select Case dAns(1)
            Case 0
                FormMain.ChangeSite("jap")
            Case 1
                FormMain.ChangeSite("for")
            Case 2
                FormMain.ChangeSite("all")
        End Select

        ' Only answer 1 changes anything. It adds flac and tak to Opt.dExt with value 1 when
        ' absent and leaves existing entries as they are. Answers 0 and 2 are deliberately empty
        ' cases.
        Select Case dAns(2)
            Case 0

            Case 2

            Case 1
                If Not Opt.dExt.ContainsKey("flac") Then Opt.dExt.Add("flac", 1)
                If Not Opt.dExt.ContainsKey("tak") Then Opt.dExt.Add("tak", 1)
        End Select

        ' Modes 0 to 2 share one flag set and mode 3 uses another. Mode 4 leaves all of these
        ' flags unchanged.
        Select Case dAns(3)
            Case 0, 1, 2

                Opt.bAllAutoStopSave = True

                Opt.bFirstSearchLastSite = True

                Opt.bFBtnSimpleTitle = True
                Opt.bFBtnSimpleArtist = True
                Opt.bFPrevNoCutTitle = True
                Opt.bFPrevSimpleTitle = False
                Opt.bFPrevNoCutArtist = True
                Opt.bFPrevSimpleArtist = False
                Opt.bFAfterNoneTitle = True
                Opt.bFAfterSimpleTitle = False
                Opt.bFAfterNoneArtist = True
                Opt.bFAfterSimpleArtist = False

                Opt.bFAllPrevNoCutTitle = False
                Opt.bFAllPrevSimpleTitle = False
                Opt.bFAllPrevNoCutArtist = False
                Opt.bFAllPrevSimpleArtist = True
                Opt.bFAllAfterNoneTitle = False
                Opt.bFAllAfterSimpleTitle = True
                Opt.bFAllAfterNoneArtist = True
                Opt.bFAllAfterSimpleArtist = False

                ' The restart flags are derived from the flags set above. Here AfterNoneTitle and
                ' AfterNoneArtist are both True, so bFAfterRestart = Not (True And True) = False.
                ' AllAfterNoneTitle is False, so bFAllAfterRestart is True.
                Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle And Opt.bFAfterNoneArtist)
                Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle And Opt.bFAllAfterNoneArtist)

                Opt.bConnectMethodAllAuto = True
            Case 3

                Opt.bFBtnSimpleTitle = True
                Opt.bFBtnSimpleArtist = True
                Opt.bFPrevNoCutTitle = False
                Opt.bFPrevSimpleTitle = False
                Opt.bFPrevNoCutArtist = False
                Opt.bFPrevSimpleArtist = True
                Opt.bFAfterNoneTitle = False
                Opt.bFAfterSimpleTitle = True
                Opt.bFAfterNoneArtist = True
                Opt.bFAfterSimpleArtist = False

                Opt.bFAllPrevNoCutTitle = False
                Opt.bFAllPrevSimpleTitle = False
                Opt.bFAllPrevNoCutArtist = False
                Opt.bFAllPrevSimpleArtist = True
                Opt.bFAllAfterNoneTitle = False
                Opt.bFAllAfterSimpleTitle = True
                Opt.bFAllAfterNoneArtist = True
                Opt.bFAllAfterSimpleArtist = False

                ' With AfterNoneTitle False, both restart flags come out True in this mode.
                Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle And Opt.bFAfterNoneArtist)
                Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle And Opt.bFAllAfterNoneArtist)

                Opt.bConnectMethodAllAuto = False
        End Select


        ' A second pass on the same answer sets the subfolder depth. Answer 0 means every level,
        ' and 1 or 2 means none. b1SubFolder is cleared only for answer 0.
        Select Case dAns(3)
            Case 0
                Opt.bSubFolder = True
                Opt.b1SubFolder = False
            Case 1, 2
                Opt.bSubFolder = False
        End Select

        ' bIncludingByiTunes is True only for player answer 0. Every other value, including -1,
        ' sets it False.
        Select Case dAns(4)
            Case 0
                Opt.bIncludingByiTunes = True
            Case Else
                Opt.bIncludingByiTunes = False
        End Select
        ' Sets dbConnect only for the chosen player's key, leaving the other keys unchanged.
        ' Answer 3 opens FormChoiceFooPlugin modally instead. Answer 8 writes nothing to Opt and
        ' builds sH2k6 only when the mode answer was 4.
        Select Case dAns(4)
            Case 0
                Opt.dbConnect("itn") = True
                Opt.bNDCNTitunes = True
                Opt.bNDCPLitunes = True
                Opt.bNDPLFxml = True
                Opt.bNDCNTikara = True
            Case 1
                Opt.dbConnect("amp") = True
                Opt.bNDCNTamp = True
                Opt.bNDCPLamp = True
                Opt.bNDPLFm3u = True
                Opt.bNDCNTfb2k = False
                Opt.bNDCNTAIMP = False
            Case 2
                Opt.dbConnect("wmp") = True
                Opt.bNDCNTwmp = True
                Opt.bNDCPLwmp = True
            Case 3
                FormChoiceFooPlugin.ShowDialog()
            Case 4
                Opt.dbConnect("kbm") = True
                Opt.bNDPLFkbm = True
            Case 5
                Opt.dbConnect("ftl") = True
                Opt.bNDPLFkbm = False
            Case 6
                Opt.dbConnect("jet") = True
            Case 7
                Opt.dbConnect("llt") = True
                Opt.bNDCNTlilith = True
            Case 8
                If dAns(3) = 4 Then
                    ' The command line is the quoted executable path, then a quoted path built
                    ' from percent-delimited placeholders, then four switches.
                    sH2k6 = """" & Application.ExecutablePath & """ ""%_path%%file_title%%file_ext%"" /autosearch /clearlist /noactivate /viewmode"
                End If
        End Select

        ' Answers 1 and 2 copy the folder chosen through SelectLyricsFolder. Answer 3 turns on
        ' bGetUSLT and bReadUSLTAtFirst and keeps text files in the song's own folder.
        Select Case dAns(5)
            Case 0
                Opt.bLyricsFolderSame = True
                Opt.bIncludingLyrics = False
            Case 1
                Opt.bLyricsFolderSame = False
                Opt.sLyricsFolder = sLyricsFolder
                Opt.bLyricsFolderPlusPath = False
                Opt.bIncludingLyrics = False
            Case 2
                Opt.bLyricsFolderSame = False
                Opt.sLyricsFolder = sLyricsFolder
                Opt.bLyricsFolderPlusPath = True
                Opt.bIncludingLyrics = False
            Case 3
                Opt.bGetUSLT = True
                Opt.bReadUSLTAtFirst = True
                Opt.bIncludingLyrics = False
                Opt.bLyricsFolderSame = True
        End Select
        Select Case dAns(6)
            Case 0
                Opt.lLyricsFileName = eLyricsFileName.same
            Case 1
                Opt.lLyricsFileName = eLyricsFileName.titleOnly
            Case 2
                Opt.lLyricsFileName = eLyricsFileName.artistAndTitle
        End Select
        Select Case dAns(7)
            Case 0
                Opt.sTxtExt = "txt"
            Case 1
                Opt.sTxtExt = "lrc"
            Case 2
                Opt.sTxtExt = "kra"
        End Select

        ' Settings are saved before the FormH2k6 dialog opens, so that dialog runs with the stored
        ' options.
        FormMain.SaveSet()

        ' The string comparison is True for any non-empty sH2k6.
        If sH2k6 > "" Then
            FormH2k6.ShowDialog()
        End If


    End Sub


    Private Sub EnableVisibleRdo(ByVal Index As Integer, ByVal S As String)

        Rdo(Index).Enabled = True
        Rdo(Index).Visible = True
        Rdo(Index).Text = S

    End Sub

    ''' <summary>
    ''' Leaves the option visible with the text set by the earlier EnableVisibleRdo call, but
    ''' disabled and unchecked.
    ''' </summary>
    Private Sub UnEnableUnCheckedRdo(ByVal Index As Integer)

        Rdo(Index).Enabled = False
        Rdo(Index).Visible = True
        Rdo(Index).Checked = False

    End Sub

    ''' <summary>
    ''' Probes name1, name2 and so on until the first missing one. With rdo1 to rdo9 present and
    ''' rdo10 absent, the result has 9 elements. A gap at rdo3 would drop rdo4 and every control
    ''' after it. Returns Nothing when name1 is absent.
    ''' </summary>
    Private Shared Function GetControlArrayByName(frm As Form, name As String) As Object

        Dim members As New ArrayList()
        Dim index As Integer = 1
        While True
            Dim obj As Object = FindControlByFieldName(frm, name + index.ToString())
            ' The counter advances before the test, so the next probe always uses the next number
            ' even when the loop is about to exit.
            index = index + 1
            If obj Is Nothing Then
                Exit While
            End If
            members.Add(obj)
        End While
        If members.Count = 0 Then
            Return Nothing
        End If

        Return members.ToArray(members(0).[GetType]())

    End Function

    ''' <summary>
    ''' Looks for a property first, then a field, declared on the form's own runtime type
    ''' (DeclaredOnly), public or not. Returns Nothing when neither exists.
    ''' </summary>
    Private Shared Function FindControlByFieldName(frm As Form, name As String) As Object

        Dim frmType As Type = frm.GetType()
        Dim piChild As System.Reflection.PropertyInfo = frmType.GetProperty(name, System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic)
        If piChild IsNot Nothing Then
            Return piChild.GetValue(frm, Nothing)
        End If
        Dim fi As System.Reflection.FieldInfo = frmType.GetField(name, System.Reflection.BindingFlags.DeclaredOnly Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.[Public] Or System.Reflection.BindingFlags.NonPublic)
        If fi Is Nothing Then
            Return Nothing
        End If

        Return fi.GetValue(frm)

    End Function

    ''' <summary>
    ''' Acts on the page shown. Pages 1 to 7 record the answer and advance, page 8 applies the
    ''' settings, page 9 measures, page 10 keeps the current order, and page 11 closes the form.
    ''' </summary>
    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click

        If iNowPage < 8 Then

            ' The answer is reset to -1 and then replaced by the Tag of the first checked button,
            ' converted with CInt.
            dAns(iNowPage) = -1
            For Each p As RadioButton In Rdo
                If p.Checked Then
                    dAns(iNowPage) = CInt(p.Tag)
                    Exit For
                End If
            Next p

            ' Answers 1 and 2 on page 5 need a folder. If the dialog is cancelled, the wizard
            ' stays on page 5 with the answer still recorded.
            If iNowPage = 5 Then
                If dAns(5) = 1 Or dAns(5) = 2 Then
                    If Not SelectLyricsFolder() Then Exit Sub
                    ViewPage(iNowPage + 1)
                Else
                    ViewPage(iNowPage + 1)
                End If
            Else
                ViewPage(iNowPage + 1)
            End If

        ElseIf iNowPage = 8 Then

            ' Settings are applied only here, when leaving the summary page. Going back from
            ' earlier pages changes no Opt value.
            ApplyOpt()
            ViewPage(iNowPage + 1)
            Exit Sub

        ElseIf iNowPage = 9 Then

            ' MeasureSite returns only after every site has been timed. Its message-pump loops
            ' keep the form responsive while it runs.
            MeasureSite()
            ViewPage(iNowPage + 1)

        ElseIf iNowPage = 10 Then

            ' The third sort choice on page 10 is to advance without reordering.
            ViewPage(iNowPage + 1)
            Exit Sub

        ElseIf iNowPage = 11 Then

            Me.Close()
            Me.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' On pages 1 to 8 the page's own answer is cleared before stepping back, so the choice is not
    ''' remembered when moving forward again. On page 9 this button closes the wizard, and on page
    ''' 10 it sorts by points.
    ''' </summary>
    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click

        If iNowPage > 0 And iNowPage < 9 Then

            dAns(iNowPage) = -1
            ViewPage(iNowPage - 1)

        ElseIf iNowPage = 9 Then

            Me.Close()
            Me.Dispose()

        ElseIf iNowPage = 10 Then

            SortSitePoint()
            ViewPage(iNowPage + 1)

        End If

    End Sub

    ''' <summary>
    ''' Enables Next once any option is checked, and only while Next is disabled. This handler never
    ''' disables Next again.
    ''' </summary>
    Private Sub rdo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If btnNext.Enabled = False Then
            Dim bChecked As Boolean = False
            For Each p As RadioButton In Rdo
                If p.Checked Then
                    bChecked = True
                    Exit For
                End If
            Next p
            btnNext.Enabled = bChecked
        End If

    End Sub

    ''' <summary>
    ''' Starts from My Documents when no folder is set. OK stores the path and returns True. Cancel
    ''' empties sLyricsFolder and returns False, so the next call starts again from My Documents.
    ''' </summary>
    Private Function SelectLyricsFolder() As Boolean

        If sLyricsFolder = "" Then sLyricsFolder = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        FBD.SelectedPath = sLyricsFolder
        FBD.Description = "特定フォルダ（歌詞フォルダ）を指定してください"

        If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sLyricsFolder = FBD.SelectedPath
            Return True
        Else
            sLyricsFolder = ""
            Return False
        End If

    End Function


    ''' <summary>
    ''' Times one search with a random five-letter title against every site in use and stores the
    ''' seconds in each site's sTime as fixed-width text. It then marks unused sites and, when
    ''' bUseNaviNow is off, the navi site as "******".
    ''' </summary>
    Private Sub MeasureSite()

        btnNext.Enabled = False
        btnBack.Enabled = False

        lblTitle.Text = "歌詞サイトの応答速度　測定中"
        lblResult.Text = ""
        lblResult.Visible = False

        PB.Value = 0
        PB.Left = (Me.Width - PB.Width) / 2
        PB.Visible = True
        Label1.Left = PB.Left
        Label1.Visible = True

        Dim S As String
        S = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sw As New Stopwatch
        Dim wc As WebClient
        Dim i As Integer
        Dim I2 As Integer
        ' Seeds Rnd from the system timer, so each run picks different random titles.
        Randomize()

        ' Busy-waits about 500 ms while pumping messages, so the progress bar and label draw
        ' before the requests begin.
        Dim iSleepTime As Integer = Environment.TickCount
        While iSleepTime + 500 >= Environment.TickCount
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
        End While

        ' Sites in use are numbered from 1 in the key order of Opt.dSite, skipping those with
        ' bNoUse set.
        Dim dSite As New Dictionary(Of Integer, String)
        For Each stype As String In Opt.dSite.Keys
            If Not Opt.dSite(stype).bNoUse Then
                dSite.Add(dSite.Count + 1, stype)
            End If
        Next stype
        ' The first site is appended again as the last entry. With sites A, B and C the list
        ' becomes 1:A 2:B 3:C 4:A and PB.Maximum is 4. A is timed twice, and the second timing
        ' overwrites the first in its sTime.
        dSite.Add(dSite.Count + 1, dSite(1))
        PB.Maximum = dSite.Count

        ' Both cNavi checks run before the loop. The "card" branch reads cNavi.sCardCode.
        cNavi.CheckNavi2()
        cNavi.CheckCard2()

        Dim wa As New clsWebAccess
        Dim sHTML As String
        Dim sTitle As String
        For Each iSite As Integer In dSite.Keys

            Dim curSite As clsSite
            curSite = Opt.dSite(dSite(iSite))
            Label1.Text = curSite.sName
            Application.DoEvents()

            wc = New WebClient
            Do
                sTitle = ""
                sHTML = ""
                ' Int(Rnd() * 26 + 1) falls in 1 to 26, so each of the five picks is one letter A
                ' to Z.
                For I2 = 1 To 5
                    sTitle &= Mid(S, Int(Rnd() * 26 + 1), 1)
                Next

                sw.Reset()
                sw.Start()
                Dim sUrl As String = ""
                ' For the "card" site, the tab in cNavi.sCardCode is replaced by the title encoded
                ' as EUC-JP bytes, URL-encoded and upper-cased. The compression header is set for
                ' this request only and cleared after it.
                If dSite(iSite) = "card" Then '''CASSINI NAVICARD
                    sUrl = Replace(cNavi.sCardCode, vbTab, UCase(HttpUtility.UrlEncode(Encoding.GetEncoding("euc-jp").GetBytes(sTitle))))
                    wa.AcceptEncoding = "gzip, deflate"
                    ' On Error Resume Next lets a thrown error leave sHTML empty, and the code
                    ' below treats an empty sHTML as a failed site.
                    On Error Resume Next
                    sHTML = wa.GetHTML(sUrl, "euc-jp", sUrl)
                    On Error GoTo 0
                    wa.AcceptEncoding = ""
                ElseIf curSite.sPost = "" Then
                    sUrl = Replace(curSite.sSearchURL, "[TITLE]", sTitle)
                    On Error Resume Next
                    sHTML = wa.GetHTML(sUrl, "UTF-8", curSite.sURL)
                    On Error GoTo 0
                Else
                    sUrl = curSite.sSearchURL
                    Dim S3 As String = Replace(curSite.sPost, "[TITLE]", sTitle)
                    On Error Resume Next
                    sHTML = wa.PostHTML(sUrl, S3, "UTF-8", curSite.sURL, "")
                    On Error GoTo 0
                End If

                ' The stopwatch covers only the request. The 100 ms pause after it is not counted.
                sw.Stop()
                iSleepTime = Environment.TickCount
                While iSleepTime + 100 >= Environment.TickCount
                    Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                End While
                ' Repeats the request with a fresh random title when the stopwatch read 0 ms, so a
                ' stored time is always above zero; a failed request is not repeated.
                If sw.ElapsedMilliseconds > 0 Or Len(sHTML) = 0 Or sHTML = "タイムアウト" Then
                    Exit Do
                End If
            Loop

            ' An empty response or clsWebAccess's failure text "タイムアウト" is stored as "******",
            ' which both sort routines treat as slowest.
            If Len(sHTML) = 0 Or sHTML = "タイムアウト" Then
                Opt.dSite(dSite(iSite)).sTime = "******"
            Else
                ' The time is converted to seconds and right-aligned to width 6. For example, 1234
                ' ms gives 1.234, which formats to "1.23" and is stored as "  1.23".
                Dim dSec As Double = sw.ElapsedMilliseconds / 1000
                sHTML = Format(dSec, "#0.00")
                Opt.dSite(dSite(iSite)).sTime = Strings.Right("          " & sHTML, 6)
            End If

            PB.Value += 1
            Application.DoEvents()

        Next iSite


        For Each curS As String In Opt.dSite.Keys
            If Opt.dSite(curS).bNoUse Then
                Opt.dSite(curS).sTime = "******"
            End If
        Next curS

        ' Requires a "navi" key in Opt.dSite. The same rule appears again in both sort routines.
        If Not Opt.bUseNaviNow Then
            Opt.dSite("navi").sTime = "******"
        End If

        PB.Visible = False
        Label1.Visible = False
        lblResult.Visible = True
        Cursor = Cursors.Default()

    End Sub

    ''' <summary>
    ''' Acts only on page 10, where this button is the sort-by-speed choice.
    ''' </summary>
    Private Sub btnBack2_Click(sender As System.Object, e As System.EventArgs) Handles btnBack2.Click

        If iNowPage = 10 Then
            SortSiteSpeed()
            ViewPage(iNowPage + 1)
        End If

    End Sub

    ''' <summary>
    ''' Orders sites by measured seconds, fastest first. "******" counts as 999999, and equal times
    ''' are nudged up by 0.001 in the key order of Opt.dSite. For example, A = 1.20, B = 1.20 and C
    ''' = ****** become keys 1.200, 1.201 and 999999. The first lSiteMax keys fill dSiteOrder from
    ''' position 1.
    ''' </summary>
    Private Sub SortSiteSpeed()

        Dim dSort As New SortedList(Of Decimal, String)
        For Each s As String In Opt.dSite.Keys
            If Opt.dSite(s).bNoUse Then
                Opt.dSite(s).sTime = "******"
            ElseIf Opt.dSite(s).bSecret And Not Opt.bSecretMode Then
                Opt.dSite(s).sTime = "******"
            End If
        Next s
        If Not Opt.bUseNaviNow Then
            Opt.dSite("navi").sTime = "******"
        End If

        Dim dNum As Decimal
        For Each sKey As String In Opt.dSite.Keys
            If Opt.dSite(sKey).sTime = "******" Then
                dNum = 999999
            Else
                dNum = CDec(Trim(Opt.dSite(sKey).sTime))
            End If
            Do
                If Not dSort.ContainsKey(dNum) Then
                    dSort.Add(dNum, sKey)
                    Exit Do
                End If
                dNum = dNum + 0.001D
            Loop
        Next sKey

        Opt.dSiteOrder.Clear()
        For i As Integer = 0 To lSiteMax - 1
            Dim dNum2 As Decimal = dSort.Keys(i)
            Opt.dSiteOrder.Add(i + 1, dSort(dNum2))
        Next i

    End Sub

    ''' <summary>
    ''' Gives each site a time rank and a score rank, adds the two, and orders the sites by that
    ''' sum, highest first. The result replaces dSiteOrder with every site in Opt.dSite.
    ''' </summary>
    Public Sub SortSitePoint()

        Dim slDummy As New Dictionary(Of String, clsSiteList)

        Dim dumpDic As New SortedDictionary(Of String, Integer)
        Dim scoreDic As New SortedDictionary(Of Integer, Integer)
        Dim dumpLunkTime As New Dictionary(Of String, Integer)
        Dim scoreLunk As New Dictionary(Of String, Integer)
        For Each sKey As String In Opt.dSite.Keys
            If Opt.dSite(sKey).bNoUse Then
                Opt.dSite(sKey).sTime = "******"
            End If
        Next sKey
        If Not Opt.bUseNaviNow Then
            Opt.dSite("navi").sTime = "******"
        End If
        For Each sKey As String In Opt.dSite.Keys
            Dim siteOnload As clsSite = Opt.dSite(sKey)
            slDummy.Add(sKey, New clsSiteList)

            ' Times are grouped by their text, with "******" counted as "999999". dumpDic sorts
            ' the padded strings in string order and counts how many sites share each one.
            Dim sAfter As String = siteOnload.sTime
            If sAfter = "******" Then sAfter = "999999"
            If Not dumpDic.ContainsKey(sAfter) Then
                dumpDic.Add(sAfter, 1)
            Else
                dumpDic(sAfter) += 1
            End If
            If Not scoreDic.ContainsKey(siteOnload.lScore) Then
                scoreDic.Add(siteOnload.lScore, 1)
            Else
                scoreDic(siteOnload.lScore) += 1
            End If
        Next sKey
        ' Tied sites share a rank and the next rank skips past them. For example, "  0.50" twice
        ' and "  0.80" once give ranks 1, 1 and 3. Scores are ranked the same way, in ascending
        ' order.
        Dim iNum As Integer = 1
        For Each sKey As String In dumpDic.Keys
            Dim iCount As Integer = CInt(dumpDic(sKey))
            dumpLunkTime.Add(sKey, iNum)
            iNum += iCount
        Next sKey
        iNum = 1
        ' Each Integer score key is converted to String here. scoreLunk is keyed by that string,
        ' and the lookup below uses CStr(lScore) to match it.
        For Each sKey As String In scoreDic.Keys
            Dim iCount As Integer = CInt(scoreDic(CInt(sKey)))
            scoreLunk.Add(sKey, iNum)
            iNum += iCount
        Next sKey

        For Each sKey As String In slDummy.Keys
            Dim dumpMem As clsSite = Opt.dSite(sKey)
            Dim sAfter As String = dumpMem.sTime
            Dim sName As String = dumpMem.sName
            If sAfter = "******" Then sAfter = "999999"
            ' Reverses the time rank so the fastest site earns the most. With lSiteMax = 10, rank
            ' 1 gives 10. The score rank already rises with the score.
            slDummy(sKey).TimeLunk = lSiteMax + 1 - dumpLunkTime(sAfter)
            slDummy(sKey).ScoreLunk = scoreLunk(CStr(dumpMem.lScore))
        Next sKey

        Dim dOrder As New SortedList(Of Single, String)
        For Each sKey As String In Opt.dSite.Keys
            ' A larger sum gives a smaller key, so that site comes earlier. Ties are separated by
            ' adding 0.1: two sums of 15 give keys 85 and 85.1, in the key order of Opt.dSite.
            iNum = slDummy(sKey).ScoreLunk + slDummy(sKey).TimeLunk
            Dim singleNum As Single = 100 - iNum
            Do
                If Not dOrder.ContainsKey(singleNum) Then
                    dOrder.Add(singleNum, sKey)
                    Exit Do
                End If
                singleNum = (singleNum + 0.1)
            Loop
        Next sKey

        ' Positions start at 1 and follow ascending key order, so the site with the highest
        ' combined rank is searched first.
        Opt.dSiteOrder.Clear()
        For i As Integer = 0 To dOrder.Count - 1
            Dim singleNum As Single = dOrder.Keys(i)
            Opt.dSiteOrder.Add(i + 1, dOrder(singleNum))
        Next i

    End Sub

End Class
