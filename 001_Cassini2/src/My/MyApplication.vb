' Handles a later launch of the program while it is already running. It parses that launch's
' arguments into the shared CmdLine state, then applies them to FormMain in a fixed order. Window
' switches come first, then the site and the settings source (registry or ini file). Last comes
' one load action, chosen in this order: iTunes connect, connect mode, the first existing folder,
' or the files and playlists. The arguments are ignored while a search is running or connect mode
' is on.
Imports System.Collections.ObjectModel
Imports Cassini2.mod_Cassini2

Namespace My
    
    Partial Friend Class MyApplication
        'コマンドラインの２回目以降
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

            If bSearching Or FormMain.tbConnect.Checked Then Return

            ' Clears any values left from an earlier launch before parsing the new arguments.
            CmdLine.Clear()
            If GetCmdLine(e.CommandLine) Then
                'コマンドラインの処理

                '処理が終わったのでコマンドラインをクリア
                CmdLine.Clear()
                Return
            End If

            If CmdLine.bNoActivate Then
                ' Stops the framework from activating the already-open window for this launch.
                e.BringToForeground = False
            End If

            If CmdLine.bHide Then
                FormMain.WindowToTaskTray()
            ElseIf CmdLine.bLyricsWindow Then
                If FormMain.Visible Then
                    FormMain.chkExpand.Checked = True
                End If
            End If

            If CmdLine.sSite > "" Then
                FormMain.ChangeSite(CmdLine.sSite)
            End If

            ' Keeps the previous storage mode so it can be put back if loading the ini file fails.
            Dim bRegFlag As Boolean
            bRegFlag = Opt.bReg
            ' The value "reg" is matched case-insensitively and selects registry settings. Any
            ' other non-empty value is taken as an ini file path.
            If LCase(CmdLine.sIniFile) = "reg" Then
                Opt.bReg = True
                SaveSetting("Cassini2", "Init", "Reg", True)
                FormMain.GetSet()
            ElseIf CmdLine.sIniFile > "" Then
                Opt.bReg = False
                SaveSetting("Cassini2", "Init", "Reg", False)

                If FormMain.GetSetIni(CmdLine.sIniFile) Then
                    Opt.sNowIniFile = CmdLine.sIniFile
                Else
                    ' On a failed ini load, both the in-memory flag and the saved Reg setting go
                    ' back to the earlier mode.
                    Opt.bReg = bRegFlag
                    SaveSetting("Cassini2", "Init", "Reg", bRegFlag)
                End If
            End If

            ' Runs for any ini value, so in the "reg" case GetSet is called a second time.
            If CmdLine.sIniFile > "" Then FormMain.GetSet()

            ' The ikara switch wins over connectmode. Each branch clears CmdLine before acting.
            If CmdLine.biKara Then
                CmdLine.Clear()
                FormMain.ConnectITUNES()
            ElseIf CmdLine.bConnectMode Then
                CmdLine.Clear()
                FormMain.tbConnect.Checked = True
            Else
                'フォルダを探す
                For Each iStr As String In e.CommandLine
                    ' Only the first argument that is an existing folder is opened. Returning here
                    ' skips every file argument.
                    If System.IO.Directory.Exists(iStr) Then
                        FormMain.OpenFolder(iStr)
                        If CmdLine.bAutoStart Then
                            FormMain.AutoSearch(0)
                        End If
                        Return
                    End If
                Next

                'ファイルを開く
                Dim DicList As New Dictionary(Of Integer, String)

                For Each iStr As String In e.CommandLine
                    If System.IO.File.Exists(iStr) Then
                        ' The extension check is case-sensitive, so ".M3U" is treated as an
                        ' ordinary file. Playlists are opened at once. Other files are keyed from
                        ' 1 in argument order: a.mp3, x.m3u, b.mp3 gives {1: a.mp3, 2: b.mp3}.
                        Dim sExt As String = System.IO.Path.GetExtension(iStr)
                        'プレイリストかどうか
                        If sExt = ".m3u" Or sExt = ".kbm" Or sExt = ".wpl" Or sExt = ".xml" Then
                            FormMain.OpenPlayListFile(iStr)
                            GoTo ExitIF
                        End If
                        'プレイリストではない
                        DicList.Add(DicList.Count + 1, iStr)
ExitIF:
                    End If
                Next

                If DicList.Count > 0 Then
                    FormMain.OpenFiles(DicList)
                End If

                If FormMain.LV.Items.Count > 0 Then
                    ' Title and artist are applied only when exactly one item is in the list. A
                    ' value equal to vbTab leaves the text box unchanged.
                    If FormMain.LV.Items.Count = 1 Then
                        If CmdLine.sTitle <> vbTab Then
                            FormMain.txtTitle.Text = FormMain.HanZenKaku(CmdLine.sTitle, False)
                        End If
                        If CmdLine.sArtist <> vbTab Then
                            FormMain.txtArtist.Text = FormMain.HanZenKaku(CmdLine.sArtist, False)
                        End If
                    End If

                    If CmdLine.bAutoStart Then
                        FormMain.AutoSearch(0)
                    End If

                End If
            End If

        End Sub

        ''' <summary>
        ''' Resets CmdLine and bAddList to True, then reads every argument. An argument can be a
        ''' bare switch or a key:value / key=value pair. When a key repeats, the last occurrence
        ''' wins. Returns False.
        ''' </summary>
        Private Function GetCmdLine(ByVal Cmds As ReadOnlyCollection(Of String)) As Boolean
            CmdLine.Clear()
            bAddList = True

            Dim CmdStr As String
            For Each CmdStr In Cmds

                ' One leading slash is optional, so "/hide" and "hide" act the same.
                If Left(CmdStr, 1) = "/" Then CmdStr = Right(CmdStr, CmdStr.Length - 1)
                Select Case LCase(CmdStr)

                    Case "ikara" : CmdLine.biKara = True
                    Case "hide" : CmdLine.bHide = True
                    Case "keephide" : CmdLine.bKeepHide = True
                    Case "autosearch" : CmdLine.bAutoStart = True
                    Case "autoclose" : CmdLine.bAutoClose = True
                    Case "connectmode" : CmdLine.bConnectMode = True
                    Case "clearlist" : bAddList = False
                    Case "viewmode" : bFirstViewMode = True
                    Case "noactivate" : CmdLine.bNoActivate = True
                    Case "lyricswindow" : CmdLine.bLyricsWindow = True
                End Select

                If LCase(CmdStr) Like "title:*" Or LCase(CmdStr) Like "title=*" Then
                    ' Cuts the 6-character "title:" or "title=" prefix, then strips quotes:
                    ' title="Foo" gives Foo.
                    CmdLine.sTitle = TrimDQ(Right(CmdStr, CmdStr.Length - 6))
                End If

                If LCase(CmdStr) Like "artist:*" Or LCase(CmdStr) Like "artist=*" Then
                    CmdLine.sArtist = TrimDQ(Right(CmdStr, CmdStr.Length - 7))
                End If

                If LCase(CmdStr) Like "site:*" Or LCase(CmdStr) Like "site=*" Then
                    CmdLine.sSite = TrimDQ(Right(CmdStr, CmdStr.Length - 5))
                End If

                If LCase(CmdStr) Like "ini:*" Or LCase(CmdStr) Like "ini=*" Then
                    CmdLine.sIniFile = TrimDQ(Right(CmdStr, CmdStr.Length - 4))
                End If

            Next

            GetCmdLine = False

        End Function

        Private Function TrimDQ(ByVal S As String) As String
            S = Trim(S)
            ' Removes one pair of quotes only when both ends have one. A lone quote character is
            ' left as it is.
            If S.Length > 1 AndAlso Left(S, 1) = """" And Right(S, 1) = """" Then
                S = Right(S, S.Length - 1)
                S = Left(S, S.Length - 1)
            End If

            TrimDQ = S

        End Function
    End Class
End Namespace
