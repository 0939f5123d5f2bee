' Loads every sound category and scheme from HKCU\AppEvents into memory, lets callers edit them,
' and writes them back either to the registry or to a .reg file. The constructor must fill the
' category list before building schemes, because each SoundScheme reads its sounds by walking that
' shared list. Save wipes and rebuilds the whole AppEvents tree. RemoveAppEvent and RemoveApp keep
' schemes consistent with the category list by dropping sounds whose event disappears.
Imports Microsoft.Win32

Namespace SoundSchemes
    Public Class Manager
        ''' <summary>
        ''' Every SoundScheme built here holds this same collection, so category edits are seen by
        ''' all of them on save and export.
        ''' </summary>
        Private _apps As New App.Collection()
        Private _schemes As New SoundScheme.Collection()
        ''' <summary>
        ''' Nothing only when the Names key was missing at load; otherwise it points at one of the
        ''' loaded schemes.
        ''' </summary>
        Private _current As SoundScheme = Nothing

        Sub New()
            MyBase.New()

            Dim scheme As String
            Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey("AppEvents\Schemes\Apps", False)
            If (k IsNot Nothing) Then
                Dim subkey As RegistryKey
                Dim subname As String
                For Each subname In k.GetSubKeyNames()
                    subkey = k.OpenSubKey(subname, False)
                    _apps.Add(New App(subkey))
                    subkey.Close()
                Next subname
                k.Close()
            End If

            ' The default value of AppEvents\Schemes names the active scheme; .current is assumed
            ' when that value or key is absent.
            scheme = ".current"
            k = Registry.CurrentUser.OpenSubKey("AppEvents\Schemes", False)
            If (k IsNot Nothing) Then
                scheme = CStr(k.GetValue("", scheme, RegistryValueOptions.DoNotExpandEnvironmentNames))
                k.Close()
            End If

            k = Registry.CurrentUser.OpenSubKey("AppEvents\Schemes\Names", False)
            If (k IsNot Nothing) Then
                ' The pseudo-scheme built from a Nothing key (name .current) goes first in the
                ' list and is the fallback current scheme. It and all other schemes are created
                ' only when the Names key exists.
                Dim def As New SoundScheme(_apps, Nothing)
                _schemes.Add(def)

                Dim subkey As RegistryKey
                Dim subname As String
                For Each subname In k.GetSubKeyNames()
                    subkey = k.OpenSubKey(subname, False)
                    Dim newscheme As New SoundScheme(_apps, subkey)
                    _schemes.Add(newscheme)
                    subkey.Close()

                    ' Names match case-insensitively, so a stored name MyScheme selects subkey
                    ' myscheme.
                    If (subname.ToLower() = scheme.ToLower()) Then
                        _current = newscheme
                    End If
                Next
                k.Close()

                If (_current Is Nothing) Then
                    _current = def
                End If
            End If
        End Sub

        Sub Save()
            ' Everything under HKCU\AppEvents is removed and rebuilt from these collections, so
            ' any value not loaded into them is lost. A missing AppEvents is not an error.
            Registry.CurrentUser.DeleteSubKeyTree("AppEvents", False)

            Dim scheme As String

            Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey("AppEvents\Schemes\Apps")
            If (k IsNot Nothing) Then
                For Each category As App In _apps
                    category.Save(k)
                Next
                k.Close()
            End If

            scheme = ".current"
            ' With no current scheme, the active name written is .current.
            If (_current IsNot Nothing) Then scheme = _current.Name
            k = Registry.CurrentUser.CreateSubKey("AppEvents\Schemes")
            If (k IsNot Nothing) Then
                k.SetValue("", scheme, RegistryValueKind.String)
                k.Close()
            End If

            k = Registry.CurrentUser.CreateSubKey("AppEvents\Schemes\Names")
            If (k IsNot Nothing) Then
                For Each item As SoundScheme In _schemes
                    item.Save(k)
                Next
                k.Close()
            End If
        End Sub

        Public ReadOnly Property Categories() As App.Collection
            Get
                Return Me._apps
            End Get
        End Property

        Public ReadOnly Property Schemes() As SoundScheme.Collection
            Get
                Return Me._schemes
            End Get
        End Property

        Public Property CurrentScheme() As SoundScheme
            Get
                Return Me._current
            End Get
            Set(ByVal value As SoundScheme)
                Me._current = value
            End Set
        End Property

        ''' <summary>
        ''' Removes the event from its category, and removes the sound with the same name from every
        ''' scheme.
        ''' </summary>
        Public Sub RemoveAppEvent(ByVal category As App, ByVal evt As AppSound)
            category.Sounds.Remove(evt)

            For Each scheme As SoundScheme In _schemes
                For Each snd As Sound In scheme.Sounds
                    If (evt.Name.ToLower() = snd.Name.ToLower()) Then
                        scheme.Sounds.Remove(snd)
                        ' Leaving the inner loop right after Remove avoids continuing an
                        ' enumeration over a list that was just changed. Only the first matching
                        ' sound in each scheme is removed.
                        Exit For
                    End If
                Next
            Next
        End Sub

        Public Sub RemoveApp(ByVal category As App)
            ' Always takes index 0 because RemoveAppEvent shrinks category.Sounds; a For Each over
            ' that list would see it change mid-enumeration.
            While (category.Sounds.Count > 0)
                Me.RemoveAppEvent(category, category.Sounds(0))
            End While
            _apps.Remove(category)
        End Sub

        ''' <summary>
        ''' Tries "0", "1", "2" and so on, and returns the first one not used as an event name in
        ''' any category. With events 0 and 1 present, it returns "2".
        ''' </summary>
        Public Function GetUniqueSoundName() As String
            Dim ret As String
            Dim count As Integer = 0
            ret = count.ToString()

            While (Not IsSoundNameAvailable(ret))
                count += 1
                ret = count.ToString()
            End While

            Return ret
        End Function

        Public Function IsSoundNameAvailable(ByVal name As String) As Boolean
            For Each category As App In _apps
                If (Not category.Sounds.IsNameAvailable(name)) Then
                    Return False
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Writes the categories, then the active scheme's name, then its sounds under .current,
        ''' then every scheme under its own name, so the current scheme appears twice. The writer is
        ''' closed even when a step throws.
        ''' </summary>
        Public Sub ExportAll(ByVal filename As String)
            Dim rw As New REGWriter(filename)
            Try
                Me._apps.ExportToREG(rw)
                If (Me._current IsNot Nothing) Then
                    rw.WriteKey(RegistryHive.CurrentUser, "AppEvents\Schemes", _
                                New String() {""}, _
                                New RegistryValueKind() {RegistryValueKind.String}, _
                                New Object() {Me._current.Name})
                    Me._current.ExportToREG(rw, asCurrent:=True)
                End If

                For Each scheme As SoundScheme In Me._schemes
                    scheme.ExportToREG(rw)
                Next
            Finally
                rw.Close()
            End Try
        End Sub

    End Class
End Namespace
