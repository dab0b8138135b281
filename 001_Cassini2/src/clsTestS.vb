''' <summary>
''' Runs the program's command-line handling with a fixed argument list ("/ini=default.ini") against
''' the shared CmdLine, Opt and FormMain state. GetCmdLine parses the switches, and SNITest then
''' applies them: settings source, site, connect modes, opening folders, playlists or files, and an
''' optional automatic search.
''' </summary>
Public Class clsTestS

  Public Sub SNITest()
    Dim args() As String = {"/ini=default.ini"}

    ' It does nothing while a search is running or while connect mode is checked.
    If bSearching Then Exit Sub
    If FormMain.tbConnect.Checked Then Exit Sub

    CmdLine.Clear()
    Dim GCmd As Boolean = GetCmdLine(args)

    If GCmd = True Then
      CmdLine.Clear()
      Exit Sub
    End If

    If CmdLine.bHide Then FormMain.WindowToTaskTray()

    If CmdLine.sSite > "" Then FormMain.ChangeSite(CmdLine.sSite)

    ' The current registry flag is saved first, so it can be restored in Opt and in the saved
    ' setting if loading the ini file fails.
    Dim bNowReg As Boolean = Opt.bReg
    If LCase(CmdLine.sIniFile) = "reg" Then
      Opt.bReg = True
      SaveSetting("Cassini2", "Init", "Reg", CStr(True))
      FormMain.GetSet()
    ElseIf CmdLine.sIniFile > "" Then
      Opt.bReg = False
      SaveSetting("Cassini2", "Init", "Reg", CStr(False))
      If FormMain.GetSetIni(CmdLine.sIniFile) Then
        Opt.sNowIniFile = CmdLine.sIniFile
      Else
        Opt.bReg = bNowReg
        SaveSetting("Cassini2", "Init", "Reg", CStr(bNowReg))
      End If
    End If

    If CmdLine.biKara Then
      CmdLine.Clear()
      FormMain.ConnectITUNES()
      Exit Sub
    ElseIf CmdLine.bConnectMode Then
      CmdLine.Clear()
      FormMain.tbConnect.Checked = True
      Exit Sub
    End If

    bAddList = True
    ' Only the first existing directory is opened, and returning here skips any file arguments.
    For Each s As String In args
      If IO.Directory.Exists(s) Then
        FormMain.OpenFolder(s)
        If CmdLine.bAutoStart Then FormMain.AutoSearch(0)
        Exit Sub
      End If
    Next s

    Dim dicFiles As New Generic.Dictionary(Of Integer, String)
    For Each s As String In args
      If IO.File.Exists(s) Then

        Dim ext As String = IO.Path.GetExtension(s)
        ' The extension test is case-sensitive, so ".M3U" is treated as an ordinary file. Other
        ' files get sequential keys starting at 1.
        If ext = ".m3u" Or ext = ".kbm" Or ext = ".wpl" Or ext = ".xml" Then
          FormMain.OpenPlayListFile(s)
        Else
          dicFiles.Add(dicFiles.Count + 1, s)
        End If
      End If
    Next s

    If dicFiles.Count > 0 Then
      FormMain.OpenFiles(dicFiles)
    End If

    If FormMain.LV.Items.Count > 0 Then
      ' The title and artist are filled in only when exactly one item is listed. A value of vbTab
      ' is skipped, which leaves the text box as it is.
      If FormMain.LV.Items.Count = 1 Then
        If CmdLine.sTitle <> vbTab Then FormMain.txtTitle.Text = FormMain.HanZenKaku(CmdLine.sTitle, False)
        If CmdLine.sArtist <> vbTab Then FormMain.txtArtist.Text = FormMain.HanZenKaku(CmdLine.sArtist, False)
      End If
      If CmdLine.bAutoStart Then FormMain.AutoSearch(0)
    End If

  End Sub

  Private Function GetCmdLine(ByVal Cmds() As String) As Boolean
    CmdLine.Clear()
    Dim S As String
    For Each S In Cmds
      ' A leading "/" is optional. Name-only switches must match exactly, ignoring case, and
      ' key:value or key=value options drop the key by length, so "ini=default.ini" yields
      ' "default.ini".
      If Left(S, 1) = "/" Then S = Right(S, S.Length - 1)

      Select Case LCase(S)
        Case "ikara"
          CmdLine.biKara = True
        Case "hide"
          CmdLine.bHide = True
        Case "keephide"
          CmdLine.bKeepHide = True
        Case "autosearch"
          CmdLine.bAutoStart = True
        Case "autoclose"
          CmdLine.bAutoClose = True
        Case "connectmode"
          CmdLine.bConnectMode = True
        Case Else
      End Select

      If LCase(S) Like "title:*" Or LCase(S) Like "title=*" Then
        CmdLine.sTitle = TrimDQ(Right(S, S.Length - 6))
      End If
      If LCase(S) Like "artist:*" Or LCase(S) Like "artist=*" Then
        CmdLine.sArtist = TrimDQ(Right(S, S.Length - 7))
      End If
      If LCase(S) Like "site:*" Or LCase(S) Like "site=*" Then
        CmdLine.sSite = TrimDQ(Right(S, S.Length - 5))
      End If
      If LCase(S) Like "ini:*" Or LCase(S) Like "ini=*" Then
        CmdLine.sIniFile = TrimDQ(Right(S, S.Length - 4))
      End If
    Next
    ' Every path returns False, so SNITest always goes on to apply the parsed options.
    Return False
  End Function

  ''' <summary>
  ''' The outer quotes are removed only when they appear at both ends after trimming.
  ''' </summary>
  Private Function TrimDQ(ByVal S As String) As String
    S = Trim(S)
    If Left(S, 1) = """" And Right(S, 1) = """" Then
      S = Right(S, S.Length - 1)
      S = Left(S, S.Length - 1)
    End If
    Return S
  End Function

End Class
