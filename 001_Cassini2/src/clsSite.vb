' Plain data record for one lyrics site: its name, number and URLs, flags that choose how the site
' is searched or scraped, and per-search values such as lScore and bAccessed. It has no methods,
' so callers read and set the fields directly.
Imports System
Public Class clsSite
    Public sName As String
    Public bArtist As Boolean           '歌手をスクレイプする場合は、true
    Public bUse As Boolean              '検索には使うがスクレイプには使わない場合、true
    Public lSiteNo As Integer
    Public sURL As String
    Public sSearchURL As String
    Public Caption As String
    Public bAccessed As Boolean
    Public lScore As Integer           '検索結果スコア
    Public bBoth As Boolean            'Trueの場合、タイトルも歌手もチェックするが、result=0も通す（ニコニコ）
    Public sTime As String               '広瀬用
    Public bFirstofLyrics As Boolean   '最初に選択されなければならない
    Public bAPartofLyrics As Boolean   '歌詞の一部しかない場合、BBS検索する必要がある
    Public bLyricsWriter As Boolean    '作詞者0の場合、作詞する
    Public bMusicWriter As Boolean     '作曲者0の場合、作曲する
    Public bUseSpecial As Boolean      '特殊検索を使う場合
    Public bJPOP As Boolean            'J-ROCK検索に使う
    Public bAbroad As Boolean        '海外専門。名前に(海)とつける
    ''' <summary>
    ''' Only the last five fields have initializers. The others start at Nothing, False or 0 until a
    ''' caller sets them, while sPost starts as an empty string rather than Nothing.
    ''' </summary>
    Public bBothOnly As Boolean = False      '検索は使う場合タイトルのみか歌手のみの場合、True
    Public bKana As Boolean = False          'タイトルを読みに変換する必要がある
    Public sPost As String = ""       'ポスト語句
    Public bNoUse As Boolean = False  'もう使っていないサイト
    Public bSecret As Boolean = False  'サイトのみ
End Class
