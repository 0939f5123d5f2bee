' Stand-in for the Windows API calls (kernel32, user32, shell32) that StringExtractor and
' IconExtractor make; those DLLs are not to be had off Windows. String tables are read for real
' from the file as PE data with System.Reflection.Metadata. Icons are not rebuilt: the icon calls
' find none.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection.Metadata
Imports System.Reflection.PortableExecutable
Imports System.Runtime.InteropServices

Public Class WinAPI

    Public Enum LoadLibExFlags
        DONT_RESOLVE_DLL_REFERENCES = &H1
        LOAD_LIBRARY_AS_DATAFILE = &H2
    End Enum

    Private Const RT_STRING As Integer = 6

    ''' <summary>
    ''' A file loaded as data, and the texts handed out from it until FreeLibrary.
    ''' </summary>
    Private Class LoadedFile
        Public Reader As PEReader
        Public Texts As New List(Of IntPtr)
    End Class

    Private Shared loaded As New Dictionary(Of Integer, LoadedFile)
    Private Shared lastHandle As Integer = 0

    ''' <summary>
    ''' Returns a handle to the file read as PE data, or 0 when it can't be read as one.
    ''' </summary>
    Public Shared Function LoadLibraryEx(ByVal fileName As String, ByVal hFile As Integer, ByVal flags As LoadLibExFlags) As Integer
        Dim file As New LoadedFile()
        Try
            file.Reader = New PEReader(New MemoryStream(System.IO.File.ReadAllBytes(fileName)))
            If file.Reader.PEHeaders.PEHeader Is Nothing Then Return 0
        Catch ex As Exception
            Return 0
        End Try
        lastHandle += 1
        loaded.Add(lastHandle, file)
        Return lastHandle
    End Function

    ''' <summary>
    ''' Points lpBuffer at string uID of the file's string table (no terminator) and returns its
    ''' length, or returns 0 when there is no such string. The text stays until FreeLibrary.
    ''' </summary>
    Public Shared Function LoadString(ByVal hInstance As Integer, ByVal uID As Integer, ByRef lpBuffer As IntPtr, ByVal nBufferMax As Integer) As Integer
        Dim file As LoadedFile = Nothing
        If Not loaded.TryGetValue(hInstance, file) Then Return 0
        Dim text As String = FindString(file.Reader, uID)
        If String.IsNullOrEmpty(text) Then Return 0

        Dim p As IntPtr = Marshal.AllocHGlobal(text.Length * 2)
        Marshal.Copy(text.ToCharArray(), 0, p, text.Length)
        file.Texts.Add(p)
        lpBuffer = p
        Return text.Length
    End Function

    Public Shared Sub FreeLibrary(ByVal hLibModule As Integer)
        Dim file As LoadedFile = Nothing
        If Not loaded.TryGetValue(hLibModule, file) Then Return
        For Each p As IntPtr In file.Texts
            Marshal.FreeHGlobal(p)
        Next
        file.Reader.Dispose()
        loaded.Remove(hLibModule)
    End Sub

    ''' <summary>
    ''' Strings are stored in blocks of 16: block id \ 16 + 1 holds entry id Mod 16, each entry a
    ''' 16-bit length followed by that many UTF-16 characters.
    ''' </summary>
    Private Shared Function FindString(ByVal reader As PEReader, ByVal id As Integer) As String
        Dim dir As DirectoryEntry = reader.PEHeaders.PEHeader.ResourceTableDirectory
        If dir.Size = 0 Then Return Nothing

        Dim r As BlobReader = reader.GetSectionData(dir.RelativeVirtualAddress).GetReader()
        Dim offset As Integer = FindEntry(r, 0, RT_STRING)
        If offset >= 0 Then offset = FindEntry(r, offset, id \ 16 + 1)
        ' The first language found is taken.
        If offset >= 0 Then offset = FindEntry(r, offset, -1)
        If offset < 0 Then Return Nothing

        r.Offset = offset
        Dim data As BlobReader = reader.GetSectionData(CInt(r.ReadUInt32())).GetReader()
        Dim text As String = Nothing
        For i As Integer = 0 To id Mod 16
            text = data.ReadUTF16(data.ReadUInt16() * 2)
        Next
        Return text
    End Function

    ''' <summary>
    ''' Looks up an id in the resource directory at offset (any entry for id -1) and returns the
    ''' offset its entry points to, or -1 when there is none.
    ''' </summary>
    Private Shared Function FindEntry(ByVal r As BlobReader, ByVal offset As Integer, ByVal id As Integer) As Integer
        r.Offset = offset + 12
        Dim named As Integer = r.ReadUInt16()
        Dim count As Integer = named + r.ReadUInt16()
        For i As Integer = 0 To count - 1
            Dim name As UInteger = r.ReadUInt32()
            Dim target As UInteger = r.ReadUInt32()
            If (id < 0) OrElse (i >= named AndAlso name = id) Then Return CInt(target And &H7FFFFFFFUI)
        Next
        Return -1
    End Function

    Public Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As Integer, ByRef phiconSmall As Integer, ByVal nIcons As Integer) As Integer
        Return 0
    End Function

    Public Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Integer) As Integer
        Return 0
    End Function

    Public Shared Function LoadIcon(ByVal hInstance As Integer, ByVal lpIconName As Integer) As Integer
        Return 0
    End Function

    Public Shared Sub DestroyIcon(ByVal hIcon As Integer)
    End Sub

    Public Shared Sub DestroyIcon(ByVal hIcon As IntPtr)
    End Sub

End Class
