<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

#Region " Fields "

    ''' <summary>
    ''' Container that Dispose releases; it stays Nothing unless assigned, which is why Dispose
    ''' checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private listViewItemSorter As ListViewItemComparer
    Private bBoot As Boolean = False
    Private bAllAutoSearching As Boolean = False
    Private bAllAutoCancel As Boolean = False
    Private PicPreviewPath As String = ""
    Private bPicSync As Boolean = False
    ''' <summary>
    ''' Created empty along with the form, so it is never Nothing; its keys are strings, and
    ''' Dictionary.Add rejects a key that is already present.
    ''' </summary>
    Private dAlbums As New System.Collections.Generic.Dictionary(Of String, clsAlbumData)
    Private downloadClient As System.Net.WebClient = Nothing
    Private downloadClientGoogle As System.Net.WebClient = Nothing
    Private downloadClientTower As System.Net.WebClient = Nothing
    Private downloadClientHMV As System.Net.WebClient = Nothing
    Private downloadClientAAOrg As System.Net.WebClient = Nothing
    Private sDCResult As String = ""
    Private bCancelSearch As Boolean = False
    Private bSecondSearch As Boolean = False
    Private bSearching As Boolean = False
    Private bDownloadClient As Boolean = False
    ''' <summary>
    ''' Both thumbnail sizes start at 75, so thumbnails are square unless one of them is changed.
    ''' </summary>
    Private thumbWidth As Integer = 75
    Private thumbHeight As Integer = 75
    Private sHelp As String = ""
    Private siTunesPicPath As String = ""
    Private siTunesSongPath As String = ""
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False on the finalizer path, where other managed objects may already be
            ' gone, so components is released only on an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is still disposed if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
