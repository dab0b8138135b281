Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Wrapper over the MediaInfo library (MediaInfo.dll; elsewhere mapped to the system's library by
''' the dllmap in App.config). It calls the library's char* entry points (MediaInfoA_*) with the
''' library's CharSet set to UTF-8, so file names and texts pass as UTF-8 whatever the system's
''' wchar_t is. Inform's lines end in CR LF, as the callers split them, and the cover picture is
''' given as base64 in Cover_Data, which Get_B decodes.
''' </summary>
Public Class MediaInfo

    <DllImport("MediaInfo.dll")>
    Private Shared Function MediaInfoA_New() As IntPtr
    End Function
    <DllImport("MediaInfo.dll")>
    Private Shared Sub MediaInfoA_Delete(ByVal Handle As IntPtr)
    End Sub
    <DllImport("MediaInfo.dll")>
    Private Shared Function MediaInfoA_Open(ByVal Handle As IntPtr, ByVal FileName() As Byte) As IntPtr
    End Function
    <DllImport("MediaInfo.dll")>
    Private Shared Sub MediaInfoA_Close(ByVal Handle As IntPtr)
    End Sub
    <DllImport("MediaInfo.dll")>
    Private Shared Function MediaInfoA_Inform(ByVal Handle As IntPtr, ByVal Reserved As IntPtr) As IntPtr
    End Function
    <DllImport("MediaInfo.dll")>
    Private Shared Function MediaInfoA_Get(ByVal Handle As IntPtr, ByVal StreamKind As StreamKind, ByVal StreamNumber As IntPtr, ByVal Parameter() As Byte, ByVal KindOfInfo As InfoKind, ByVal KindOfSearch As InfoKind) As IntPtr
    End Function
    <DllImport("MediaInfo.dll")>
    Private Shared Function MediaInfoA_Option(ByVal Handle As IntPtr, ByVal OptionName() As Byte, ByVal Value() As Byte) As IntPtr
    End Function

    Private Handle As IntPtr

    Public Sub New()
        Handle = MediaInfoA_New()
        Option_("CharSet", "UTF-8")
        Option_("LineSeparator", vbCrLf)
        Option_("Cover_Data", "base64")
    End Sub

    Protected Overrides Sub Finalize()
        MediaInfoA_Delete(Handle)
        MyBase.Finalize()
    End Sub

    ' Strings go to the library as null-terminated UTF-8 and come back the same way.
    Private Shared Function ToUtf8(ByVal s As String) As Byte()
        Return Encoding.UTF8.GetBytes(s & vbNullChar)
    End Function

    Private Shared Function FromUtf8(ByVal p As IntPtr) As String
        If p = IntPtr.Zero Then Return ""
        Dim n As Integer = 0
        Do While Marshal.ReadByte(p, n) <> 0
            n += 1
        Loop
        Dim b(n - 1) As Byte
        Marshal.Copy(p, b, 0, n)
        Return Encoding.UTF8.GetString(b)
    End Function

    ''' <summary>
    ''' Returns the number of files opened: 0 when the file cannot be read.
    ''' </summary>
    Public Function Open(ByVal FileName As String) As Integer
        Return CInt(MediaInfoA_Open(Handle, ToUtf8(FileName)))
    End Function

    Public Sub Close()
        MediaInfoA_Close(Handle)
    End Sub

    Public Function Inform() As String
        Return FromUtf8(MediaInfoA_Inform(Handle, IntPtr.Zero))
    End Function

    Public Function Option_(ByVal OptionName As String, ByVal Value As String) As String
        Return FromUtf8(MediaInfoA_Option(Handle, ToUtf8(OptionName), ToUtf8(Value)))
    End Function

    Public Function Get_(ByVal StreamKind As StreamKind, ByVal StreamNumber As Integer, ByVal Parameter As String, _
                         ByVal KindOfInfo As InfoKind, ByVal KindOfSearch As InfoKind) As String
        Return FromUtf8(MediaInfoA_Get(Handle, StreamKind, New IntPtr(StreamNumber), ToUtf8(Parameter), KindOfInfo, KindOfSearch))
    End Function

    ''' <summary>
    ''' Reads a base64 field (Cover_Data) into Data. False, with Data Nothing, when the field is
    ''' empty or not base64.
    ''' </summary>
    Public Function Get_B(ByVal StreamKind As StreamKind, ByVal StreamNumber As Integer, ByVal Parameter As String, ByRef Data() As Byte, _
                          ByVal KindOfInfo As InfoKind, ByVal KindOfSearch As InfoKind) As Boolean
        Data = Nothing
        Dim s As String = Get_(StreamKind, StreamNumber, Parameter, KindOfInfo, KindOfSearch)
        ' Several pictures come separated by " / "; the first is taken.
        If s.Contains(" / ") Then s = s.Substring(0, s.IndexOf(" / "))
        If s = "" Then Return False
        Try
            Data = Convert.FromBase64String(s)
        Catch ex As FormatException
            Return False
        End Try
        Return True
    End Function

End Class
