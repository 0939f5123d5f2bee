' Holds the file chosen for one event in one scheme, identified by the event's name. Each Sound is
' read from and written to a key AppEvents\Schemes\Apps\<category>\<event>\<scheme>, with the
' event and scheme parts supplied by the caller. Clone and the nested Collection's Clone make deep
' copies, so a copied scheme can be edited without touching the original.
Imports Microsoft.Win32

Namespace SoundSchemes
    Public Class Sound
        Implements ICloneable
        Implements NameBase

        Private _name As String = ""
        ''' <summary>
        ''' Nothing or empty means no file for this event, and Save then writes nothing.
        ''' </summary>
        Private _filename As String = Nothing

        Sub New(ByVal name As String)
            MyBase.New()
            _name = name
        End Sub

        ''' <summary>
        ''' k is the scheme key under the event; its default value holds the path, read unexpanded
        ''' so %-variables are kept.
        ''' </summary>
        Sub New(ByVal name As String, ByVal k As RegistryKey)
            Me.New(name)
            _filename = CStr(k.GetValue("", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
        End Sub

        ''' <summary>
        ''' Writes parent\&lt;name&gt;\&lt;schemename&gt;. For example, parent Apps\.Default, name
        ''' SystemAsterisk and scheme .current give Apps\.Default\SystemAsterisk\.current. Because
        ''' Manager.Save clears the tree first, a sound with no file is simply not written and is
        ''' gone after the save.
        ''' </summary>
        Public Sub Save(ByVal schemename As String, ByVal parent As RegistryKey)
            If (_filename Is Nothing) Then Return
            If (_filename = "") Then Return

            Dim k As RegistryKey = parent.CreateSubKey(_name & "\" & schemename)

            ' Paths with % become REG_EXPAND_SZ so the variables remain expandable; other paths
            ' are stored as REG_SZ.
            If (_filename.Contains("%")) Then
                k.SetValue("", _filename, RegistryValueKind.ExpandString)
            Else
                k.SetValue("", _filename, RegistryValueKind.String)
            End If

            k.Close()
        End Sub


        Public Property Name() As String Implements NameBase.Name
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        Public Property Filename() As String
            Get
                Return Me._filename
            End Get
            Set(ByVal value As String)
                Me._filename = value
            End Set
        End Property

        ''' <summary>
        ''' Strings are immutable, so copying both fields gives a copy independent of this one.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim ret As New Sound(Me._name)
            ret.Filename = Me._filename
            Return ret
        End Function


        ''' <summary>
        ''' Typed list over CollectionBase; the On* hooks reject objects that are not a Sound.
        ''' </summary>
        Public Class Collection
            Inherits CollectionBase
            Implements ICloneable

            Default Public Property Item(ByVal index As Integer) As Sound
                Get
                    Return CType(Me.List(index), Sound)
                End Get
                Set(ByVal Value As Sound)
                    Me.List(index) = Value
                End Set
            End Property

            ''' <summary>
            ''' Case-insensitive, linear and first-match. It returns Nothing when absent, which
            ''' SoundScheme uses to skip events that have no sound.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal key As String) As Sound
                Get
                    For Each snd As Sound In Me.List
                        If (snd.Name.ToLower() = key.ToLower()) Then
                            Return snd
                        End If
                    Next

                    Return Nothing
                End Get
            End Property

            Public Function Add(ByVal value As Sound) As Integer
                Return (Me.List.Add(value))
            End Function

            Public Sub AddRange(ByVal values() As Sound)
                For Each s As Sound In values
                    Me.List.Add(s)
                Next
            End Sub

            Public Function IndexOf(ByVal value As Sound) As Integer
                Return (Me.List.IndexOf(value))
            End Function

            Public Sub Insert(ByVal index As Integer, ByVal value As Sound)
                Me.List.Insert(index, value)
            End Sub

            Public Sub Remove(ByVal value As Sound)
                Me.List.Remove(value)
            End Sub

            Public Sub RemoveRange(ByVal values() As Sound)
                For Each s As Sound In values
                    Me.List.Remove(s)
                Next
            End Sub

            Public Function Contains(ByVal value As Sound) As Boolean
                Return (Me.List.Contains(value))
            End Function

            Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(Sound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type Sound.", "value")
                End If
            End Sub
            Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
                If (Not GetType(Sound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type Sound.", "value")
                End If
            End Sub
            Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
                If (Not GetType(Sound).IsInstanceOfType(newValue)) Then
                    Throw New ArgumentException("newValue must be of type Sound.", "newValue")
                End If
            End Sub
            Protected Overrides Sub OnValidate(ByVal value As Object)
                If (Not GetType(Sound).IsInstanceOfType(value)) Then
                    Throw New ArgumentException("value must be of type Sound.")
                End If
            End Sub

            ''' <summary>
            ''' Clones each Sound into a new collection, so SoundScheme.Clone gets sounds it can
            ''' change without affecting the source.
            ''' </summary>
            Public Function Clone() As Object Implements System.ICloneable.Clone
                Dim ret As New Sound.Collection()

                Dim snd As Sound
                For Each snd In Me.List
                    ret.Add(DirectCast(snd.Clone(), Sound))
                Next

                Return ret
            End Function
        End Class

    End Class
End Namespace
