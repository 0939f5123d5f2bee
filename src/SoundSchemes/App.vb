' Models the registry entries for the applications in a sound scheme. Each App is read from its
' key, including one AppSound per subkey, and written back by Save under a parent key. Its
' localized name is a resource reference, resolved for display through StringExtractor.
' App.Collection is a typed list with case-insensitive lookup by key name, numeric unique-name
' generation and export of every app and sound to a registry file through REGWriter.
Namespace SoundSchemes
'represents one application
Public Class App
    Implements LocalizableNameBase

    'the registry key's actual data
    Private _name As String = ""
    ''' <summary>
    ''' Nothing means the key has no default value, and Save then writes none.
    ''' </summary>
    Private _displayname As String = Nothing
    Private _stringtable As String = Nothing
    Private _sounds As New AppSound.Collection

    'create a blank app
    Public Sub New(ByVal name As String)
        _name = name
    End Sub

    'create from registry key
    Public Sub New(ByVal k As Microsoft.Win32.RegistryKey)
        _name = k.Name
        ' Keeps only the last path segment, so a key named
        ' HKEY_CURRENT_USER\AppEvents\Schemes\Apps\.Default gives the name .Default.
        _name = _name.Substring(_name.LastIndexOf("\"c) + 1)
        ' Environment variables are left unexpanded so that a path containing % can be written
        ' back as ExpandString.
        _displayname = k.GetValue("", Nothing, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames)
        _stringtable = k.GetValue("DispFileName", Nothing, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames)
        Dim sk As Microsoft.Win32.RegistryKey
        Dim sn As String
        ' Each subkey becomes one AppSound, and the subkey is closed once the sound has been built
        ' from it.
        For Each sn In k.GetSubKeyNames
            sk = k.OpenSubKey(sn, False)
            _sounds.Add(New AppSound(sk))
            sk.Close()
        Next
    End Sub

    Public Sub Save(ByVal parent As Microsoft.Win32.RegistryKey)
        ' CreateSubKey opens the key if it already exists, so values that are Nothing here are
        ' skipped and any values already stored under those names stay as they are.
        Dim k As Microsoft.Win32.RegistryKey = parent.CreateSubKey(_name)
        If _displayname IsNot Nothing Then
            k.SetValue("", _displayname, Microsoft.Win32.RegistryValueKind.String)
        End If
        If _stringtable IsNot Nothing Then
            ' A % sign is taken to mean variables still need expanding, which picks ExpandString
            ' over String, the same rule ExportToREG uses.
            If _stringtable.Contains("%") Then
                k.SetValue("DispFileName", _stringtable, Microsoft.Win32.RegistryValueKind.ExpandString)
            Else
                k.SetValue("DispFileName", _stringtable, Microsoft.Win32.RegistryValueKind.String)
            End If
        End If

        Dim s As AppSound
        For Each s In _sounds
            s.Save(k)
        Next

        k.Close()
    End Sub

    'the name of the key
    Public Property Name() As String Implements NameBase.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    'it's display name (the text)
    Public Property DisplayName() As String Implements DisplayableNameBase.DisplayName
        Get
            Return _displayname
        End Get
        Set(ByVal value As String)
            _displayname = value
        End Set
    End Property

    'it's localized display name, pulled from the stringtable
    Public Property LocalizedName() As String Implements LocalizableNameBase.LocalizedName
        Get
            Return _stringtable
        End Get
        Set(ByVal value As String)
            _stringtable = value
        End Set
    End Property

    'it's sounds
    Public ReadOnly Property Sounds() As AppSound.Collection
        Get
            Return _sounds
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The fallback order is: resolved localized name, then display name, then key name.
        ' ResolveString returns non-reference text unchanged and yields Nothing only when the
        ' string lookup fails.
        If (_stringtable IsNot Nothing) AndAlso (_stringtable <> "") Then
            Dim s As String = StringExtractor.ResolveString(_stringtable)
            If s IsNot Nothing Then
                Return s
            End If
        End If
        If (_displayname IsNot Nothing) AndAlso (_displayname <> "") Then
            Return _displayname
        End If
        Return _name
    End Function

    ''' <summary>
    ''' A CollectionBase subclass whose hooks reject anything that is not an App.
    ''' </summary>
    Public Class Collection
        Inherits CollectionBase


        Default Public Property Item(ByVal index As Integer) As App
            Get
                Return MyBase.List.Item(index)
            End Get
            Set(ByVal value As App)
                MyBase.List.Item(index) = value
            End Set
        End Property


        Default Public ReadOnly Property Item(ByVal key As String) As App
            Get
                'locate key (insensitive)
                Dim s As App
                For Each s In MyBase.List
                    ' Both sides are lowercased, so lookup ignores case and returns the first App
                    ' whose name matches, or Nothing when none does.
                    If s.Name.ToLower = key.ToLower Then
                        Return s
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal value As App) As Integer
            Return MyBase.List.Add(value)
        End Function

        Public Sub AddRange(ByVal values() As App)
            Dim s As App
            For Each s In values
                MyBase.List.Add(s)
            Next
        End Sub

        Public Function IndexOf(ByVal value As App) As Integer
            Return MyBase.List.IndexOf(value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As App)
            MyBase.List.Insert(index, value)
        End Sub

        Public Sub Remove(ByVal value As App)
            MyBase.List.Remove(value)
        End Sub


        Public Sub RemoveRange(ByVal values() As App)
            Dim s As App
            For Each s In values
                MyBase.List.Remove(s)
            Next
        End Sub

        Public Function Contains(ByVal value As App) As Boolean

            Return MyBase.List.Contains(value)

        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
            If Not (TypeOf value Is App) Then
                Throw New ArgumentException("value must be of type App.", "value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
            If Not (TypeOf value Is App) Then
                Throw New ArgumentException("value must be of type App.", "value")
            End If
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
            If Not (TypeOf newValue Is App) Then
                Throw New ArgumentException("newValue must be of type App.", "newValue")
            End If
        End Sub

        Protected Overrides Sub OnValidate(ByVal value As Object)
            If Not (TypeOf value Is App) Then
                Throw New ArgumentException("value must be of type App.")
            End If
        End Sub

        ''' <summary>
        ''' Tries 0, 1, 2 and so on until no app has that name, so apps named 0 and 1 give 2; each
        ''' try scans the whole list.
        ''' </summary>
        Public Function GetUniqueName() As String
            Dim i As Integer = 0
            Dim n As String = i.ToString
            Do Until IsNameAvailable(n)
                i += 1
                n = i.ToString
            Loop
            Return n
        End Function

        Public Function IsNameAvailable(ByVal name As String) As Boolean
            Return (Me.Item(name) Is Nothing)
        End Function

        Public Sub ExportToREG(ByVal rw As REGWriter)
            Dim s As App
            For Each s In MyBase.List

                Dim d As String = s.DisplayName
                ' A missing display name is written as an empty string value rather than omitted.
                If d Is Nothing Then d = ""
                Dim names() As String
                Dim valuetypes() As Microsoft.Win32.RegistryValueKind
                Dim values() As Object

                ' A DispFileName value is written only when a localized name exists, and as
                ' ExpandString only when it contains %.
                If (s.LocalizedName Is Nothing) OrElse (s.LocalizedName = "") Then
                    names = New String() {""}
                    valuetypes = New Microsoft.Win32.RegistryValueKind() {Microsoft.Win32.RegistryValueKind.String}
                    values = New Object() {d}
                Else
                    names = New String() {"", "DispFileName"}
                    valuetypes = New Microsoft.Win32.RegistryValueKind() {Microsoft.Win32.RegistryValueKind.String, Microsoft.Win32.RegistryValueKind.ExpandString}
                    values = New Object() {d, s.LocalizedName}
                    If Not s.LocalizedName.Contains("%") Then
                        valuetypes(1) = Microsoft.Win32.RegistryValueKind.String
                    End If
                End If

                rw.WriteKey(Microsoft.Win32.RegistryHive.CurrentUser, "AppEvents\Schemes\Apps\" & s.Name, names, valuetypes, values)

                Dim t As AppSound
                ' The same rules apply to each sound, and each sound's key is written twice: under
                ' its app's scheme key and under EventLabels with the same values.
                For Each t In s.Sounds

                    d = t.DisplayName
                    If d Is Nothing Then d = ""
                    If (t.LocalizedName Is Nothing) OrElse (t.LocalizedName = "") Then
                        names = New String() {""}
                        valuetypes = New Microsoft.Win32.RegistryValueKind() {Microsoft.Win32.RegistryValueKind.String}
                        values = New Object() {d}
                    Else
                        names = New String() {"", "DispFileName"}
                        valuetypes = New Microsoft.Win32.RegistryValueKind() {Microsoft.Win32.RegistryValueKind.String, Microsoft.Win32.RegistryValueKind.ExpandString}
                        values = New Object() {d, t.LocalizedName}
                        If Not t.LocalizedName.Contains("%") Then
                            valuetypes(1) = Microsoft.Win32.RegistryValueKind.String
                        End If
                    End If

                    rw.WriteKey(Microsoft.Win32.RegistryHive.CurrentUser, "AppEvents\Schemes\Apps\" & s.Name & "\" & t.Name, names, valuetypes, values)
                    rw.WriteKey(Microsoft.Win32.RegistryHive.CurrentUser, "AppEvents\EventLabels\" & t.Name, names, valuetypes, values)
                Next

            Next
        End Sub


        ''' <summary>
        ''' The Finally block closes the writer even when the export throws, so the file is
        ''' released; REGWriter creates or truncates the file first.
        ''' </summary>
        Public Sub ExportToREG(ByVal filename As String)
            Dim rw As New REGWriter(filename)
            Try
                Me.ExportToREG(rw)
            Finally
                rw.Close()
            End Try
        End Sub


    End Class
End Class
End Namespace
