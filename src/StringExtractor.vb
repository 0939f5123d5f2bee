Imports System
Imports System.Runtime.InteropServices
''' <summary>
'''    Class to comfortably extract strings from resource files
'''    or executables
'''    this is suitable for my projects
''' </summary>
Public Class StringExtractor

    Private Sub New()
    End Sub

    Public Shared Function GetString(ByVal fn As String, ByVal n As Integer) As String
        Dim [lib] As Integer, num As Integer
        Dim result As String
        Dim p As IntPtr = Nothing

        [lib] = WinAPI.LoadLibraryEx(fn, 0, WinAPI.LoadLibExFlags.DONT_RESOLVE_DLL_REFERENCES Or WinAPI.LoadLibExFlags.LOAD_LIBRARY_AS_DATAFILE)
        ' A handle of 0 would make LoadString read the program's own string table.
        If [lib] = 0 Then Return Nothing
        ' With a buffer length of 0, LoadString stores a read-only pointer to the resource text in
        ' p and returns its length. The text has no terminator.
        num = WinAPI.LoadString([lib], n, p, 0)

        If num <= 0 Then
            WinAPI.FreeLibrary([lib])
            Return Nothing
        End If

        ' Copy exactly num characters before FreeLibrary, because p points into the loaded module.
        result = Marshal.PtrToStringUni(p, num)

        WinAPI.FreeLibrary([lib])
        Return result
    End Function

    Public Shared Function ResolveString(ByVal text As String) As String
        Dim sfilename As String, sid As Integer

        'no resolve needed
        If Not text.StartsWith("@") OrElse text.IndexOf(",") = -1 Then Return text

        Try
            sfilename = text.Substring(1, text.IndexOf(",") - 1)
            sid = CType(text.Substring(text.IndexOf(",") + 1), Integer)
            If sid < 0 Then sid = -sid
            Return GetString(Environment.ExpandEnvironmentVariables(sfilename), sid)
        Catch e As Exception
            Return text
        End Try
    End Function
End Class
