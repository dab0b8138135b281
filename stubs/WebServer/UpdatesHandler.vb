' Stand-in web server: updates.example (and download.example, the browser's download link),
' replacing the product's update site. ver.txt, cassini/rireki.txt, navicode3.txt and
' cardcode2.txt are static files under data/updates.example/. This handler answers
' /dl/downc.cgi?<ver>a with a zip built on request that holds the installer stand-in
' (stubs/Installer) as cassini<ver>a.EXE, as the updater unzips and starts it.
'   WEBSERVER_INSTALLER  the installer stand-in's exe (default: Installer.exe beside this exe,
'                        which the build copies there through the project reference)
Imports System.Text.RegularExpressions
Imports ICSharpCode.SharpZipLib.Zip

Public Class UpdatesHandler
    Implements IHostHandler

    Public ReadOnly Property Hosts As String() Implements IHostHandler.Hosts
        Get
            Return New String() {"updates.example", "download.example"}
        End Get
    End Property

    Public Function Handle(ByVal req As Request) As Response Implements IHostHandler.Handle
        If req.Path <> "/dl/downc.cgi" Then Return Nothing
        If Not Regex.IsMatch(req.Query, "^[0-9]+a?$") Then Return Response.NotFound(req)

        Dim sExe As String = Environment.GetEnvironmentVariable("WEBSERVER_INSTALLER")
        If String.IsNullOrEmpty(sExe) Then sExe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Installer.exe")
        sExe = Path.GetFullPath(sExe)
        If Not File.Exists(sExe) Then Return Response.Text(500, "installer stand-in not built: " & sExe & vbLf)

        Dim ms As New MemoryStream
        Using zip As New ZipOutputStream(ms)
            zip.IsStreamOwner = False
            Dim entry As New ZipEntry("cassini" & req.Query & ".EXE")
            entry.DateTime = File.GetLastWriteTime(sExe)
            zip.PutNextEntry(entry)
            Dim b() As Byte = File.ReadAllBytes(sExe)
            zip.Write(b, 0, b.Length)
            zip.CloseEntry()
        End Using
        Dim res As New Response(200, "application/zip", ms.ToArray())
        res.Headers.Add("Content-Disposition: attachment; filename=cassini" & req.Query & ".zip")
        Return res
    End Function

End Class
