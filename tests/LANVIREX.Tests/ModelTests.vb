' Tests run one at a time because each one rebuilds the shared HKCU\AppEvents tree. Reset seeds
' one Explorer category with one Navigating event. It also seeds an active scheme Quiet shown as
' "Quiet Sounds" that plays a.wav, and a .Current entry that plays b.wav. JobTests reuse Reset and
' SetValue. The tests here cover the load and save round trip, event removal, unique names, .reg
' output and string-table lookup.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test starts from an empty HKCU\AppEvents in the Mono registry of the temporary HOME
' that the README test command gives.
Public Class ModelTests
    ''' <summary>
    ''' CreateSubKey makes any missing keys on the path; a name of "" sets the key's default value.
    ''' </summary>
    Friend Shared Sub SetValue(key As String, name As String, value As String)
        Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey("AppEvents\" & key)
        k.SetValue(name, value)
        k.Close()
    End Sub

    Friend Shared Sub Reset()
        ' False means no exception when AppEvents does not exist yet.
        Registry.CurrentUser.DeleteSubKeyTree("AppEvents", False)
        ' The default value of Schemes names the active scheme.
        SetValue("Schemes", "", "Quiet")
        SetValue("Schemes\Names\Quiet", "", "Quiet Sounds")
        SetValue("Schemes\Apps\Explorer", "", "File Explorer")
        SetValue("Schemes\Apps\Explorer\Navigating", "", "Start Navigation")
        SetValue("Schemes\Apps\Explorer\Navigating\Quiet", "", "a.wav")
        ' .Current is given a different file than Quiet so that a test can tell which entry was
        ' read.
        SetValue("Schemes\Apps\Explorer\Navigating\.Current", "", "b.wav")
    End Sub

    <Fact>
    Public Sub ManagerLoadsAndSavesTheSameTree()
        Reset()
        Dim m As New Manager()
        Assert.Equal("explorer", m.Categories(0).Name.ToLower())
        Assert.Equal("Start Navigation", m.Categories(0).Sounds(0).ToString())
        Assert.Equal("quiet", m.CurrentScheme.Name.ToLower())
        ' The active scheme reads Quiet's a.wav, not the b.wav of .Current.
        Assert.Equal("a.wav", m.CurrentScheme.Sounds("Navigating").Filename)
        m.Save()
        Dim m2 As New Manager()
        Assert.Equal("Quiet Sounds", m2.CurrentScheme.ToString())
        ' After Save, .current is still a scheme of its own and still holds b.wav.
        Assert.Equal("b.wav", m2.Schemes(".current").Sounds("Navigating").Filename)
    End Sub

    <Fact>
    Public Sub RemoveAppEventRemovesSoundFromEveryScheme()
        Reset()
        Dim m As New Manager()
        m.RemoveAppEvent(m.Categories(0), m.Categories(0).Sounds(0))
        Assert.Equal(0, m.Categories(0).Sounds.Count)
        For Each s As SoundScheme In m.Schemes
            ' This includes .current, so every scheme loses the sound.
            Assert.Equal(0, s.Sounds.Count)
        Next
    End Sub

    <Fact>
    Public Sub GetUniqueNameCountsUpTrailingDigits()
        Dim c As New SoundScheme.Collection()
        c.Add(New SoundScheme("Copy"))
        c.Add(New SoundScheme("Copy007"))
        c.Add(New SoundScheme("Copy9"))
        ' Trailing digits count up and keep their width, and a name without digits gets "0" added:
        ' "Copy" gives "Copy0", "Copy007" gives "Copy008", and "Copy9" grows to "Copy10".
        Assert.Equal("Copy0", c.GetUniqueName("Copy"))
        Assert.Equal("Copy008", c.GetUniqueName("Copy007"))
        Assert.Equal("Copy10", c.GetUniqueName("Copy9"))
    End Sub

    <Fact>
    Public Sub REGWriterWritesEachKind()
        Dim f As String = IO.Path.GetTempFileName()
        Dim w As New REGWriter(f)
        w.WriteKey(RegistryHive.CurrentUser, "K", New String() {"", "a""b\c", "n"},
                   New RegistryValueKind() {RegistryValueKind.String, RegistryValueKind.ExpandString, RegistryValueKind.DWord},
                   New Object() {"x\y", "%A%", 255})
        w.Close()
        Dim t As String = IO.File.ReadAllText(f)
        Assert.Contains("[HKEY_CURRENT_USER\K]", t)
        Assert.Contains("@=""x\\y""", t)
        ' Quotes and backslashes in names are escaped. ExpandString is written as hex(2) UTF-16LE
        ' bytes with a two-byte terminator, so "%A%" gives 25,00,41,00,25,00 followed by 00,00.
        Assert.Contains("""a\""b\\c""=hex(2):25,00,41,00,25,00,00,00", t)
        ' DWord values are written as eight hex digits, so 255 becomes 000000ff.
        Assert.Contains("""n""=dword:000000ff", t)
    End Sub

    <Fact>
    Public Sub ResolveStringReadsTheStringTable()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the output directory until it reaches one that holds a "stubs" folder.
        While Not IO.Directory.Exists(IO.Path.Combine(dir, "stubs"))
            dir = IO.Path.GetDirectoryName(dir.TrimEnd("/"c))
        End While
        Dim dll As String = IO.Path.Combine(dir, "stubs", "strings.dll")
        Assert.Equal("Windows (localized)", StringExtractor.ResolveString("@" & dll & ",-100"))
        Assert.Equal("Start Navigation (localized)", StringExtractor.ResolveString("@" & dll & ",-250"))
        ' A missing string id gives Nothing, a text without "@" comes back as it is, and a file
        ' that is not PE data gives Nothing.
        Assert.Null(StringExtractor.ResolveString("@" & dll & ",-999"))
        Assert.Equal("plain", StringExtractor.ResolveString("plain"))
        Assert.Null(StringExtractor.ResolveString("@" & IO.Path.Combine(dir, "stubs", "silent.wav") & ",-100"))
    End Sub
End Class
