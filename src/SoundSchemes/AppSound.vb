' Models one application event: its key name, a display text and a string-table reference. It
' keeps them in step between the event's own key and the matching
' HKCU\AppEvents\EventLabels\<name> key. The registry constructor reads the event key first and
' lets EventLabels override it, Save writes both places back, and ToString picks the best label it
' can find. The nested Collection is a typed list with case-insensitive lookup by name, which
' Manager uses to test whether an event name is free.
Imports Microsoft.Win32

Namespace SoundSchemes
    Public Class AppSound
        Implements LocalizableNameBase

        ''' <summary>
        ''' Key name of the event. Save uses it as the subkey name, and each scheme uses it as the
        ''' lookup key that links its sounds to this event.
        ''' </summary>
        Private _name As String = ""
        ''' <summary>
        ''' Nothing means the value was absent, and Save then does not write it; an empty string is
        ''' written as an empty value.
        ''' </summary>
        Private _displayname As String = Nothing
        ''' <summary>
        ''' Raw, unexpanded DispFileName text; ToString passes it to StringExtractor.ResolveString.
        ''' </summary>
        Private _stringtable As String = Nothing

        Public Sub New(ByVal name As String)
            MyBase.New()
            _name = name
        End Sub

        ''' <summary>
        ''' Values are read with DoNotExpandEnvironmentNames, so %-variables survive a load and save
        ''' round trip unchanged.
        ''' </summary>
        Public Sub New(ByVal k As RegistryKey)
            MyBase.New()
            _name = k.Name
            ' Keeps only the last path segment, so a key named ...\Apps\.Default\SystemAsterisk
            ' gives SystemAsterisk. With no backslash, LastIndexOf returns -1 and the whole name
            ' is kept.
            _name = _name.Substring(_name.LastIndexOf("\"c) + 1)

            _displayname = CStr(k.GetValue("", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
            _stringtable = CStr(k.GetValue("DispFileName", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))

            ' EventLabels wins over the event key. Each value read there defaults to what was just
            ' read, so a value missing in EventLabels keeps the event-key value rather than
            ' clearing it.
            Dim ka As RegistryKey = Registry.CurrentUser.OpenSubKey("AppEvents\EventLabels\" & _name, False)
            If (ka IsNot Nothing) Then
                _displayname = CStr(ka.GetValue("", _displayname, RegistryValueOptions.DoNotExpandEnvironmentNames))
                _stringtable = CStr(ka.GetValue("DispFileName", _stringtable, RegistryValueOptions.DoNotExpandEnvironmentNames))

                ka.Close()
            End If
        End Sub

        Public Sub Save(ByVal parent As RegistryKey)
            ' The subkey is created even when both values are Nothing, so the event itself still
            ' exists after a save.
            Dim k As RegistryKey = parent.CreateSubKey(_name)
            If (_displayname IsNot Nothing) Then
                k.SetValue("", _displayname, RegistryValueKind.String)
            End If
            If (_stringtable IsNot Nothing) Then
                ' Values containing % are stored as REG_EXPAND_SZ so the variables stay
                ' expandable; all others are stored as REG_SZ.
                If (_stringtable.Contains("%")) Then
                    k.SetValue("DispFileName", _stringtable, RegistryValueKind.ExpandString)
                Else
                    k.SetValue("DispFileName", _stringtable, RegistryValueKind.String)
                End If
            End If
            k.Close()

            ' With no label at all, no EventLabels key is created for this event.
            If (_displayname Is Nothing AndAlso _stringtable Is Nothing) Then
                Return
            End If

            ' EventLabels is written under HKCU directly rather than under parent, so it lands in
            ' the same place whatever parent was passed.
            k = Registry.CurrentUser.CreateSubKey("AppEvents\EventLabels\" & _name)
            If (k IsNot Nothing) Then
                If (_displayname IsNot Nothing) Then
                    k.SetValue("", _displayname, RegistryValueKind.String)
                End If
                If (_stringtable IsNot Nothing) Then
                    If (_stringtable.Contains("%")) Then
                        k.SetValue("DispFileName", _stringtable, RegistryValueKind.ExpandString)
                    Else
                        k.SetValue("DispFileName", _stringtable, RegistryValueKind.String)
                    End If
                End If
                k.Close()
            End If
        End Sub


        Public Property Name() As String Implements NameBase.Name
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        ' Gets or sets the default text.
        Public Property DisplayName() As String Implements DisplayableNameBase.DisplayName
            Get
                Return Me._displayname
            End Get
            Set(ByVal value As String)
                Me._displayname = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the stringtable path.
        ''' </summary>
        Public Property LocalizedName() As String Implements LocalizableNameBase.LocalizedName
            Get
                Return Me._stringtable
            End Get
            Set(ByVal value As String)
                Me._stringtable = value
            End Set
        End Property


        ''' <summary>
        ''' Label order is the resolved string-table text, then the display name, then the key name.
        ''' An empty reference, or one ResolveString returns Nothing for, falls through, so an empty
        ''' DispFileName with display name Asterisk shows Asterisk.
        ''' </summary>
        Public Overrides Function ToString() As String
            If (Me._stringtable IsNot Nothing AndAlso Me._stringtable <> "") Then
                Dim resolved As String = StringExtractor.ResolveString(Me._stringtable)
                If (resolved IsNot Nothing) Then
                    Return resolved
                End If
            End If

            If (Me._displayname IsNot Nothing AndAlso Me._displayname <> "") Then
                Return Me._displayname
            End If

            Return Me._name
        End Function

        ''' <summary>
        ''' Typed wrapper over CollectionBase. The On* overrides reject any object that is not an
        ''' AppSound, including writes made through the untyped IList interface.
        ''' </summary>
        Public Class Collection
            Inherits CollectionBase

            Default Public Property Item(ByVal index As Integer) As AppSound
                Get
                    Return CType(Me.List(index), AppSound)
                End Get
                Set(ByVal Value As AppSound)
                    Me.List(index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Linear, case-insensitive search comparing ToLower forms. It returns the first match,
            ''' or Nothing when no event has that name.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal key As String) As AppSound
                Get
                    For Each entry As AppSound In Me.List
                        If (entry.Name.ToLower() = key.ToLower()) Then
                            Return entry
                        End If
                    Next

                    Return Nothing
                End Get
            End Property

            Public Function Add(ByVal value As AppSound) As Integer
                Return (Me.List.Add(value))
            End Function

            Public Sub AddRange(ByVal values() As AppSound)
                For Each entry As AppSound In values
                    Me.List.Add(entry)
                Next
            End Sub

            Public Function IndexOf(ByVal value As AppSound) As Integer
                Return (Me.List.IndexOf(value))
            End Function

            Public Sub Insert(ByVal index As Integer, ByVal value As AppSound)
                Me.List.Insert(index, value)
            End Sub

            Public Sub Remove(ByVal value As AppSound)
                Me.List.Remove(value)
            End Sub

            Public Sub RemoveRange(ByVal values() As AppSound)
                For Each entry As AppSound In values
                    Me.List.Remove(entry)
                Next
            End Sub

            Public Function Contains(ByVal value As AppSound) As Boolean
                Return (Me.List.Contains(value))
            End Function

            Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(AppSound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type AppSound.", "value")
                End If
            End Sub
            Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(AppSound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type AppSound.", "value")
                End If
            End Sub
            Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
                If (Not GetType(AppSound).IsInstanceOfType(newValue)) Then
                    Throw New ArgumentException("newValue must be of type AppSound.", "newValue")
                End If
            End Sub
            Protected Overrides Sub OnValidate(ByVal value As Object)
                If (Not GetType(AppSound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type AppSound.")
                End If
            End Sub

            ''' <summary>
            ''' True when no entry matches name case-insensitively; Manager.IsSoundNameAvailable
            ''' asks every category in turn.
            ''' </summary>
            Friend Function IsNameAvailable(ByVal name As String) As Boolean
                Return (Me(name) Is Nothing)
            End Function

        End Class

    End Class
End Namespace
