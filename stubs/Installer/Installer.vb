' Stand-in for the product's installer (the cassini<ver>a.EXE that the update zip holds, which
' the updater starts after unzipping). It installs nothing: it records that it ran by writing
' installed.txt beside itself, with its arguments and the time, and exits.
Module Installer

    Sub Main(ByVal args() As String)
        Dim sExe As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim sOut As String = Path.Combine(Path.GetDirectoryName(sExe), "installed.txt")
        File.WriteAllText(sOut, "ran: " & sExe & vbLf & _
            "arguments: " & String.Join(" ", args) & vbLf & _
            "time: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbLf)
        Console.WriteLine("installer stand-in ran; wrote " & sOut)
    End Sub

End Module
