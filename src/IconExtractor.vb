' Pulls icons out of executable, DLL and icon files through Win32 shell and loader calls, and
' wraps them as System.Drawing.Icon objects. ExtractAllSizes copies every handle ExtractIconEx
' returns for one index into a managed Icon and destroys the native handle. ExtractSize chooses
' from that set the icon nearest a requested size, while Extract wraps a single large or small
' handle directly. GetIndexFromResource loads an icon by resource ID and finds the icon index
' whose pixels match it exactly, which maps a resource ID onto an ExtractIconEx index.
Imports System.Drawing


Public Class IconExtractor

    ''' <summary>
    ''' All members are Shared, so the private constructor stops anyone creating an instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ' ------------------------------------------------------------------
    'Get the number of icons in the file
    Public Shared Function GetNumberOfIcons(ByVal fl As String) As Integer
        ' An index of -1 with no output handles asks ExtractIconEx for the file's total icon count
        ' rather than for an icon.
        Return WinAPI.ExtractIconEx(fl, -1, 0, 0, 0)
    End Function

    ' ------------------------------------------------------------------
    'get index of icon from resource (dll) given the resource index
    Public Shared Function GetIndexFromResource(ByVal f As String, ByVal resindex As Integer) As Integer
        ' Loading as a data file only maps the resources: no entry point runs and no dependent
        ' DLLs are resolved.
        Dim [lib] As Integer = WinAPI.LoadLibraryEx(f, 0, WinAPI.LoadLibExFlags.DONT_RESOLVE_DLL_REFERENCES Or WinAPI.LoadLibExFlags.LOAD_LIBRARY_AS_DATAFILE)

        ' A negative index is taken as a resource ID by its magnitude, so -101 and 101 both look
        ' up resource 101.
        If resindex < 0 Then
            resindex = -resindex
        End If

        Dim hicon As New IntPtr(WinAPI.LoadIcon([lib], resindex))
        Dim ic As Icon = Icon.FromHandle(hicon)
        WinAPI.FreeLibrary([lib])

        ' Every icon index in the file is a candidate, from 0 up to the count minus one.
        Dim num As Integer = GetNumberOfIcons(f)
        Dim i As Integer
        Dim sizes() As Icon
        Dim j As Integer
        Dim candidate As Icon
        Dim match As Boolean

        'compares the icons to make sure they actually are the same
        Dim x, y As Integer

        For i = 0 To num - 1
            sizes = ExtractAllSizes(f, i)
            For j = 0 To sizes.Length - 1
                candidate = sizes(j)
                'comparison for the guess
                If candidate.Width = ic.Width AndAlso candidate.Height = ic.Height Then
                    'possible match
                    match = True
                    ' Pixels are compared only when width and height already agree, which keeps
                    ' the costly GetPixel loop off icons of other sizes.
                    Dim icBitmap As Bitmap = ic.ToBitmap, candidateBitmap As Bitmap = candidate.ToBitmap
                    For x = 0 To ic.Width - 1
                        For y = 0 To ic.Height - 1
                            ' The first differing pixel clears match, and the check after the
                            ' inner loop leaves the outer loop too.
                            If icBitmap.GetPixel(x, y).Equals(candidateBitmap.GetPixel(x, y)) = False Then
                                match = False
                                Exit For
                            End If
                        Next
                        If match = False Then
                            Exit For
                        End If
                    Next
                    icBitmap.Dispose()
                    candidateBitmap.Dispose()

                    ' On a match, every extracted size and the resource icon's handle are released
                    ' before the index is returned.
                    If match = True Then
                        For Each candidate In sizes
                            candidate.Dispose()
                        Next
                        WinAPI.DestroyIcon(ic.Handle)
                        Return i
                    End If
                End If

            Next
            ' None of this index's sizes matched, so they are disposed before the next index is
            ' tried.
            For Each candidate In sizes
                candidate.Dispose()
            Next
        Next

        WinAPI.DestroyIcon(ic.Handle)
        'icon not a match
        Return -1
    End Function

    ' ------------------------------------------------------------------
    'Get all available sizes of an Icon
    Public Shared Function ExtractAllSizes(ByVal f As String, ByVal index As Integer) As Icon()
        ' A -1 index is read as index 1 here, so this method never returns a count.
        If index = -1 Then index = 1
        ' Each array has 21 slots, left zeroed past the filled ones, and the first zero handle
        ' marks where the valid handles stop.
        Dim largeHandles(20) As Integer
        Dim num, i, x As Integer
        Dim smallHandles(20) As Integer

        'Extract the icons
        num = WinAPI.ExtractIconEx(f, index, largeHandles(0), smallHandles(0), 1)

        ' An empty array is returned rather than Nothing, so callers can test Length without a
        ' null check.
        If num = 0 Then
            'Handle error
            Return Array.CreateInstance(GetType(Icon), 0)
        End If

        i = 0
        'count num of icons
        Dim handle As Integer
        For Each handle In largeHandles
            If handle = 0 Then Exit For
            i += 1
        Next
        For Each handle In smallHandles
            If handle = 0 Then Exit For
            i += 1
        Next

        ' The array is sized to the number of handles counted and filled with small icons first,
        ' then large ones.
        Dim icons() As Icon = Array.CreateInstance(GetType(Icon), i)
        'Now extract icons
        x = 0

        Dim smallHandle As Integer
        For Each smallHandle In smallHandles
            If smallHandle = 0 Then Exit For
            ' The clone lets the native handle be destroyed at once, so the returned Icon does not
            ' depend on it.
            icons(x) = CType(Icon.FromHandle(New IntPtr(smallHandle)).Clone, Icon)
            WinAPI.DestroyIcon(smallHandle)
            x += 1
        Next

        Dim largeHandle As Integer
        For Each largeHandle In largeHandles
            If largeHandle = 0 Then Exit For
            icons(x) = CType(Icon.FromHandle(New IntPtr(largeHandle)).Clone, Icon)
            WinAPI.DestroyIcon(largeHandle)
            x += 1
        Next

        Return icons
    End Function

    ' ------------------------------------------------------------------
    'Get icon of specific sizes
    Public Shared Function ExtractSize(ByVal f As String, ByVal index As Integer, ByVal x As Integer, ByVal y As Integer) As Icon
        Dim icons() As Icon = ExtractAllSizes(f, index)

        If icons.Length = 0 Then
            Return Nothing
        End If

        'This will always try to give the best match.
        Dim diff As Integer = Math.Abs(icons(0).Height - y) + Math.Abs(icons(0).Width - x)
        Dim d As Integer = 0
        Dim i As Integer

        For i = 0 To icons.Length - 1
            ' Because the test is strict, ties keep the earlier icon, and small icons come first
            ' in the array: with 16 and 32 and a request for 24, both score 16 and the 16x16 icon
            ' wins.
            If Math.Abs(icons(i).Height - y) + Math.Abs(icons(i).Width - x) < diff Then
                diff = Math.Abs(icons(i).Height - y) + Math.Abs(icons(i).Width - x)
                d = i
            End If
        Next

        Return icons(d)
    End Function

    ' ------------------------------------------------------------------
    'Get an icon
    Public Shared Function Extract(ByVal f As String, ByVal index As Integer, ByVal largeIcon As Boolean) As Icon
        If index = -1 Then index = 1
        Dim largeHandles(20) As IntPtr, num, i As Integer
        Dim smallHandles(20) As IntPtr
        Dim result As Icon
        Dim j As Integer

        'Extract the icons
        num = WinAPI.ExtractIconEx(f, index, largeHandles(0), smallHandles(0), 1)

        If num = 0 Then
            Return Nothing
        End If

        i = 0
        j = 0

        If largeIcon Then
            'Get large icon
            If largeHandles(0).ToInt32 > 0 Then
                result = Icon.FromHandle(largeHandles(0))
                j = 1
            Else
                result = Icon.FromHandle(smallHandles(0))
                i = 1
            End If
        Else
            'Get small icon
            If smallHandles(0).ToInt32 > 0 Then
                result = Icon.FromHandle(smallHandles(0))
                i = 1
            Else
                result = Icon.FromHandle(largeHandles(0))
                j = 1
            End If
        End If

        ' Each loop starts after the handle that result wraps (i or j was set to 1), so that
        ' handle stays alive while the rest are destroyed.
        For i = i To smallHandles.Length - 1
            If smallHandles(i).ToInt32 <= 0 Then Exit For
            WinAPI.DestroyIcon(smallHandles(i))
        Next

        For j = j To largeHandles.Length - 1
            If largeHandles(j).ToInt32 <= 0 Then Exit For
            WinAPI.DestroyIcon(largeHandles(j))
        Next

        Return result
    End Function
End Class
