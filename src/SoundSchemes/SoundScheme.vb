' Represents one named sound scheme: its display text plus the Sound chosen for each event, read
' from and written to the per-event keys under HKCU\AppEvents\Schemes\Apps. A scheme keeps a
' reference to the category list it was loaded with and uses it to decide which event keys to
' read, save and export. As a result, sounds whose name matches no event in that list are never
' written. The .current pseudo-scheme, built from a Nothing key, gets no Names entry on save. The
' nested Collection adds case-insensitive lookup and unique-name generation.
Imports Microsoft.Win32

Namespace SoundSchemes
    Public Class SoundScheme
        Implements ICloneable
        Implements DisplayableNameBase

        ''' <summary>
        ''' The registry constructor and Clone replace this with the caller's list, so those schemes
        ''' share one category list. The name-only constructor keeps its own new collection, and
        ''' Save and ExportToREG walk only this list.
        ''' </summary>
        Private _apps As New App.Collection
        Private _name As String = ""
        Private _displayname As String = Nothing
        Private _sounds As New Sound.Collection

        Sub New(ByVal name As String)
            MyBase.New()
            _name = name
        End Sub

        Sub New(ByVal apps As App.Collection, ByVal k As RegistryKey)
            MyBase.New()

            _apps = apps

            ' A Nothing key yields the active-settings pseudo-scheme, whose sounds live under each
            ' event's .current key.
            If (k Is Nothing) Then
                _name = ".current"
                _displayname = "(Current Theme)"
            Else
                _name = k.Name
                ' Last path segment of the key, so ...\Schemes\Names\MyScheme gives MyScheme.
                _name = _name.Substring(_name.LastIndexOf("\"c) + 1)
                _displayname = CStr(k.GetValue("", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
            End If

            ' Reads one key per category/event pair: Apps\<category>\<event>\<scheme name>. Events
            ' without that key get no Sound, so Sounds can hold fewer entries than there are
            ' events.
            For Each category As App In apps
                For Each evt As AppSound In category.Sounds
                    Dim ka As RegistryKey = _
                        Registry.CurrentUser.OpenSubKey("AppEvents\Schemes\Apps\" & _
                                        category.Name & "\" & evt.Name & "\" & _
                                        _name, False)
                    If (ka IsNot Nothing) Then
                        _sounds.Add(New Sound(evt.Name, ka))
                        ka.Close()
                    End If
                Next
            Next
        End Sub

        Public Sub Save(ByVal parent As RegistryKey)
            Dim ka As RegistryKey
            ' .current is skipped here so no Names\.current key is created; its sounds are still
            ' written below.
            If (Me.Name.ToLower() <> ".current") Then
                ka = parent.CreateSubKey(_name)
                If (_displayname IsNot Nothing) Then
                    ka.SetValue("", _displayname, RegistryValueKind.String)
                End If
                ka.Close()
            End If

            For Each category As App In _apps
                ' Sound keys go under HKCU directly, not under parent.
                Dim kb As RegistryKey = Registry.CurrentUser.CreateSubKey("AppEvents\Schemes\Apps\" & category.Name)

                If (kb Is Nothing) Then Continue For
                For Each evt As AppSound In category.Sounds
                    ' Sounds are looked up by event name only. If two categories hold events with
                    ' the same name, the same Sound is saved under both.
                    If (_sounds(evt.Name) IsNot Nothing) Then
                        _sounds(evt.Name).Save(_name, kb)
                    End If
                Next
                kb.Close()
            Next
        End Sub

        Public Property Name() As String Implements NameBase.Name
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        Public Property DisplayName() As String Implements DisplayableNameBase.DisplayName
            Get
                Return Me._displayname
            End Get
            Set(ByVal value As String)
                Me._displayname = value
            End Set
        End Property

        Public ReadOnly Property Sounds() As Sound.Collection
            Get
                Return Me._sounds
            End Get
        End Property

        ''' <summary>
        ''' Falls back to the key name when the display name is Nothing or empty.
        ''' </summary>
        Public Overrides Function ToString() As String
            If (Me._displayname IsNot Nothing AndAlso Me._displayname <> "") Then
                Return Me._displayname
            End If

            Return Me._name
        End Function

        ''' <summary>
        ''' Copies the name, the display name and an independent copy of every Sound. The category
        ''' list is shared, so the copy can be saved and exported.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim ret As New SoundScheme(Me._name)
            ret._apps = Me._apps
            ret.DisplayName = Me._displayname
            ret._sounds = DirectCast(Me._sounds.Clone(), Sound.Collection)
            Return ret
        End Function

        Public Sub ExportToREG(ByVal rw As REGWriter, _
                               Optional ByVal asCurrent As Boolean = False, Optional ByVal apps As App.Collection = Nothing)

            ' With asCurrent, the sounds are written under .current and the Names entry is left
            ' out. Otherwise a Nothing display name is exported as an empty string.
            Dim text As String = Me._displayname
            If (Not asCurrent) Then
                If (text Is Nothing) Then text = ""
                rw.WriteKey(RegistryHive.CurrentUser, _
                            "AppEvents\Schemes\Names\" & Me._name, _
                            New String() {""}, New RegistryValueKind() {RegistryValueKind.String}, _
                            New Object() {text})
            End If

            ' The apps argument limits the export to a subset of categories; without it, the
            ' scheme's own list is used.
            If (apps Is Nothing) Then apps = Me._apps
            For Each category As App In apps
                For Each asnd As AppSound In category.Sounds
                    Dim snd As Sound = Me._sounds(asnd.Name)
                    If (snd Is Nothing) Then Continue For

                    ' Missing or empty files are skipped, as in Sound.Save.
                    If (snd.Filename Is Nothing) Then Continue For
                    If (snd.Filename = "") Then Continue For

                    text = snd.Filename

                    Dim scheme As String = Me._name
                    If (asCurrent) Then scheme = ".current"

                    Dim kind As RegistryValueKind = RegistryValueKind.ExpandString
                    ' Same rule as Sound.Save: a % in the path selects REG_EXPAND_SZ.
                    If (Not text.Contains("%")) Then kind = RegistryValueKind.String

                    rw.WriteKey(RegistryHive.CurrentUser, _
                                "AppEvents\Schemes\Apps\" & _
                                  category.Name & "\" & _
                                  snd.Name & "\" & _
                                  scheme, _
                                New String() {""}, New RegistryValueKind() {kind}, _
                                New Object() {text})
                Next
            Next
        End Sub

        ''' <summary>
        ''' Exports this scheme alone to a new file, closing the writer even when the export throws.
        ''' </summary>
        Public Sub ExportToREG(ByVal filename As String)
            Dim writer As New REGWriter(filename)
            Try
                Me.ExportToREG(writer)
            Finally
                writer.Close()
            End Try
        End Sub

        ''' <summary>
        ''' Exports only the categories named .default, conf and explorer, compared
        ''' case-insensitively. The category objects are shared, not copied, and the scheme's Names
        ''' entry is included.
        ''' </summary>
        Public Sub ExportWindowsSoundsToREG(ByVal filename As String)
            Dim windowsApps As New App.Collection()
            For Each category As App In Me._apps
                Select Case category.Name.ToLower()
                    Case ".default", "conf", "explorer"
                        windowsApps.Add(category)
                End Select
            Next

            Dim writer As New REGWriter(filename)
            Try
                Me.ExportToREG(writer, asCurrent:=False, apps:=windowsApps)
            Finally
                writer.Close()
            End Try
        End Sub

        Public Class Collection
            Inherits CollectionBase

            Default Public Property Item(ByVal index As Integer) As SoundScheme
                Get
                    Return CType(Me.List(index), SoundScheme)
                End Get
                Set(ByVal Value As SoundScheme)
                    Me.List(index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Case-insensitive and first-match; returns Nothing when no scheme has that name.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal key As String) As SoundScheme
                Get
                    For Each scheme As SoundScheme In Me.List
                        If (scheme.Name.ToLower() = _
                            key.ToLower()) Then
                            Return scheme
                        End If
                    Next

                    Return Nothing
                End Get
            End Property

            Public Function Add(ByVal value As SoundScheme) As Integer
                Return (Me.List.Add(value))
            End Function

            Public Sub AddRange(ByVal values() As SoundScheme)
                For Each scheme As SoundScheme In values
                    Me.List.Add(scheme)
                Next
            End Sub

            Public Function IndexOf(ByVal value As SoundScheme) As Integer
                Return (Me.List.IndexOf(value))
            End Function

            Public Sub Insert(ByVal index As Integer, ByVal value As SoundScheme)
                Me.List.Insert(index, value)
            End Sub

            Public Sub Remove(ByVal value As SoundScheme)
                Me.List.Remove(value)
            End Sub

            Public Sub RemoveRange(ByVal values() As SoundScheme)
                For Each scheme As SoundScheme In values
                    Me.List.Remove(scheme)
                Next
            End Sub

            Public Function Contains(ByVal value As SoundScheme) As Boolean
                Return (Me.List.Contains(value))
            End Function

            Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(SoundScheme).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type SoundScheme.", "value")
                End If
            End Sub
            Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(SoundScheme).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type SoundScheme.", "value")
                End If
            End Sub
            Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
                If (Not GetType(SoundScheme).IsInstanceOfType(newValue)) Then
                    Throw New ArgumentException("newValue must be of type SoundScheme.", "newValue")
                End If
            End Sub
            Protected Overrides Sub OnValidate(ByVal value As Object)
                If (Not GetType(SoundScheme).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type SoundScheme.")
                End If
            End Sub

            ''' <summary>
            ''' Returns base when it is free. Otherwise it strips the trailing digits and counts up
            ''' from them, keeping their width as zero padding. Example: "Copy007" gives "Copy008"
            ''' and so on. "Copy" gives "Copy0", "Copy1" and so on. "Copy9" moves to "Copy10",
            ''' because PadLeft never truncates. A name of digits alone counts up from itself: "123"
            ''' gives "124".
            ''' </summary>
            Public Function GetUniqueName(ByVal base As String) As String
                If (Me.IsNameAvailable(base)) Then Return base

                Dim ret As String = base
                Dim number As Integer = 0
                Dim padding As Integer = 0
                Dim length As Integer = base.Length
                ' base must not be empty here, since Substring(length - 1) with length 0 throws.
                Dim c As Char = CChar(base.Substring(length - 1))
                ' Walks left over the trailing digits; for an all-digit base, length reaches 0 and
                ' the loop stops without reading further.
                While (length > 0 AndAlso c >= "0"c AndAlso c <= "9"c)
                    length -= 1
                    If (length > 0) Then c = CChar(base.Substring(length - 1))
                End While

                ' On failure TryParse leaves number at 0. So "Copy" with no digits starts from 0,
                ' and so does a digit run too long for Integer, such as eleven 9s, which keeps its
                ' full width as padding.
                Integer.TryParse(base.Substring(length), number)
                ' padding is the count of trailing digits, for example 3 for Copy007.
                padding = base.Length - length
                base = base.Substring(0, length)

                ret = base & number.ToString().PadLeft(padding, "0"c)
                ' Counting only goes up from the parsed number, so numbers below it are never
                ' tried.
                While Not Me.IsNameAvailable(ret)
                    number += 1
                    ret = base & number.ToString().PadLeft(padding, "0"c)
                End While

                Return ret
            End Function

            ''' <summary>
            ''' Free when the case-insensitive indexer finds no scheme with that name.
            ''' </summary>
            Public Function IsNameAvailable(ByVal name As String) As Boolean
                Return (Me(name) Is Nothing)
            End Function
        End Class
    End Class
End Namespace
