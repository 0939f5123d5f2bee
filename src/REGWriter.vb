''' <summary>
''' Writes a registry export file that the Windows registry editor can import, as UTF-16 text that
''' starts with its version header and a blank line. Each WriteKey call adds a bracketed section for
''' the hive's root name plus the key path. Then each value gets one line from the parallel names,
''' types and data arrays, which must agree index by index. An empty name becomes @, strings are
''' quoted with backslashes and quotes escaped, and DWord and QWord values become zero-padded
''' lowercase hex. Binary, expandable and multi-string values become comma-separated hex bytes of
''' their UTF-16 text, with the null terminators appended. Close flushes and releases the stream and
''' file, so it must be called for the output to be complete.
''' </summary>
Public Class REGWriter

    Private fs As System.IO.FileStream = Nothing
    Private sw As System.IO.StreamWriter = Nothing

    Public Sub New(ByVal filename As String)
        fs = New System.IO.FileStream(filename, IO.FileMode.Create)
        sw = New System.IO.StreamWriter(fs, System.Text.Encoding.Unicode)

        sw.WriteLine("Windows Registry Editor Version 5.00")
        sw.WriteLine()
    End Sub

    Public Sub WriteKey(ByVal hive As Microsoft.Win32.RegistryHive, ByVal key As String, ByVal names() As String, ByVal types() As Microsoft.Win32.RegistryValueKind, ByVal data() As Object)

        Dim root As String = Nothing
        Select Case hive
            Case Microsoft.Win32.RegistryHive.ClassesRoot
                root = Microsoft.Win32.Registry.ClassesRoot.Name
            Case Microsoft.Win32.RegistryHive.CurrentConfig
                root = Microsoft.Win32.Registry.CurrentConfig.Name
            Case Microsoft.Win32.RegistryHive.CurrentUser
                root = Microsoft.Win32.Registry.CurrentUser.Name
            Case Microsoft.Win32.RegistryHive.DynData
                root = Microsoft.Win32.Registry.DynData.Name
            Case Microsoft.Win32.RegistryHive.LocalMachine
                root = Microsoft.Win32.Registry.LocalMachine.Name
            Case Microsoft.Win32.RegistryHive.PerformanceData
                root = Microsoft.Win32.Registry.PerformanceData.Name
            Case Microsoft.Win32.RegistryHive.Users
                root = Microsoft.Win32.Registry.Users.Name
        End Select

        sw.WriteLine("[" & root & "\" & key & "]")

        Dim i, j As Integer
        Dim s As String
        Dim d() As Byte
        For i = 0 To names.Length - 1
            s = "@"
            If names(i) <> "" Then s = """" & names(i).Replace("\", "\\").Replace("""", "\""") & """"
            Dim v As String = ""
            Select Case types(i)
                Case Microsoft.Win32.RegistryValueKind.Binary
                    v = "hex:"
                    d = DirectCast(data(i), Byte())
                    v &= EncodeBytes(d)
                Case Microsoft.Win32.RegistryValueKind.DWord
                    v = "dword:" & Hex(DirectCast(data(i), Integer)).ToLower.PadLeft(8, "0"c)
                Case Microsoft.Win32.RegistryValueKind.ExpandString
                    v = "hex(2):"
                    Dim st As String = CStr(data(i))
                    d = System.Text.Encoding.Unicode.GetBytes(st)
                    v &= EncodeBytes(d) & ",00,00"
                Case Microsoft.Win32.RegistryValueKind.MultiString
                    v = "hex(7):"
                    Dim st() As String = DirectCast(data(i), String())
                    For j = 0 To st.Length - 1
                        d = System.Text.Encoding.Unicode.GetBytes(st(j))
                        v &= EncodeBytes(d) & ",00,00,"
                    Next
                    v &= "00,00"
                Case Microsoft.Win32.RegistryValueKind.QWord
                    v = "qword:" & Hex(DirectCast(data(i), Long)).ToLower.PadLeft(16, "0"c)
                Case Microsoft.Win32.RegistryValueKind.String
                    v = """" & DirectCast(data(i), String).Replace("\", "\\").Replace("""", "\""") & """"
            End Select
            sw.WriteLine(s & "=" & v)
        Next

        sw.WriteLine()

    End Sub

    Private Function EncodeBytes(ByVal b() As Byte) As String
        Dim s As String = ""
        Dim i As Integer
        For i = 0 To b.Length - 1
            s &= Hex(b(i)).ToLower.PadLeft(2, "0"c)
            If i < b.Length - 1 Then
                s &= ","
            End If
        Next
        Return s
    End Function

    Public Sub Close()
        If sw IsNot Nothing Then
            sw.Close()
            sw = Nothing
        End If
        If fs IsNot Nothing Then
            fs.Close()
            fs = Nothing
        End If
    End Sub

End Class
