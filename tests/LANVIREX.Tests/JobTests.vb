' One test for each job of the main window, taking the steps that its handler takes on the
' Manager and the model classes, from the registry that ModelTests.Reset seeds.
Public Class JobTests

    ' Job 1: the form fills its lists while the EventControl is locked, then calls Allow once.
    <Fact>
    Public Sub StartOpensEventsAfterOneAllow()
        Dim ec As New EventControl()
        Assert.False(ec.EventsAllowed())
        ec.Allow()
        Assert.True(ec.EventsAllowed())
        ec.Block()
        Assert.False(ec.EventsAllowed())
        ec.Allow()
        Assert.True(ec.EventsAllowed())
        Assert.Throws(Of Exception)(Sub() ec.Allow())
        Assert.True(ec.EventsAllowed())
    End Sub

    ' Job 2: clear empties the sound, so Save drops it; browse then adds a new Sound.
    <Fact>
    Public Sub SoundClearedAndSetIsSaved()
        ModelTests.Reset()
        Dim m As New Manager()
        m.CurrentScheme.Sounds("Navigating").Filename = ""
        m.Save()
        m = New Manager()
        Assert.Null(m.CurrentScheme.Sounds("Navigating"))
        Dim snd As New Sound(m.Categories(0).Sounds(0).Name)
        m.CurrentScheme.Sounds.Add(snd)
        snd.Filename = "%WINDIR%\c.wav"
        m.Save()
        Assert.Equal("%WINDIR%\c.wav", New Manager().CurrentScheme.Sounds("Navigating").Filename)
    End Sub

    ' Job 3: a category is added under a unique name, renamed, saved (also where there was no
    ' AppEvents yet); removing one takes its sounds out of every scheme.
    <Fact>
    Public Sub CategoryAddedRenamedAndRemoved()
        Registry.CurrentUser.DeleteSubKeyTree("AppEvents", False)
        Dim m As New Manager()
        m.Categories.Add(New App("Game"))
        m.Save()
        Assert.NotNull(New Manager().Categories("game"))

        ModelTests.Reset()
        m = New Manager()
        Dim category As New App(m.Categories.GetUniqueName())
        Assert.Equal("0", category.Name)
        m.Categories.Add(category)
        category.Name = "Game"
        category.DisplayName = "My Game"
        m.RemoveApp(m.Categories("Explorer"))
        m.Save()
        m = New Manager()
        Assert.Equal(1, m.Categories.Count)
        Assert.Equal("My Game", m.Categories("game").ToString())
        Assert.Equal(0, m.CurrentScheme.Sounds.Count)
        Assert.Equal(0, m.Schemes(".current").Sounds.Count)
    End Sub

    ' Jobs 3 to 5: a name that another item has, in any case, is refused.
    <Fact>
    Public Sub TakenNamesAreRefused()
        ModelTests.Reset()
        Dim m As New Manager()
        m.Categories.Add(New App("Game"))
        Assert.False(m.Categories.IsNameAvailable("EXPLORER"))
        Assert.True(m.Categories.IsNameAvailable("Mail"))
        Assert.False(m.IsSoundNameAvailable("NAVIGATING"))
        Assert.True(m.IsSoundNameAvailable("NewMail"))
        Assert.False(m.Schemes.IsNameAvailable("QUIET"))
        Assert.True(m.Schemes.IsNameAvailable("Loud"))
    End Sub

    ' Job 4: event names are unique over all categories.
    <Fact>
    Public Sub EventAddedIsSaved()
        ModelTests.Reset()
        Dim m As New Manager()
        m.Categories.Add(New App("Game"))
        m.Categories("Game").Sounds.Add(New AppSound(m.GetUniqueSoundName()))
        Dim evt As New AppSound(m.GetUniqueSoundName())
        Assert.Equal("1", evt.Name)
        evt.DisplayName = "Ding"
        m.Categories("Explorer").Sounds.Add(evt)
        m.Save()
        m = New Manager()
        Assert.Equal("Ding", m.Categories("Explorer").Sounds("1").ToString())
        Assert.NotNull(m.Categories("Game").Sounds("0"))
    End Sub

    ' Job 5: a new scheme starts with the sounds in effect; made active, it is loaded as such.
    <Fact>
    Public Sub NewSchemeActivatedIsSavedAndLoaded()
        ModelTests.Reset()
        Dim m As New Manager()
        Dim scheme As New SoundScheme(m.Categories, Nothing)
        scheme.Name = m.Schemes.GetUniqueName("Scheme")
        scheme.DisplayName = "Loud Sounds"
        m.Schemes.Add(scheme)
        m.Schemes.Remove(m.Schemes("Quiet"))
        m.CurrentScheme = scheme
        m.Save()
        m = New Manager()
        Assert.Equal(2, m.Schemes.Count)
        Assert.Equal("Loud Sounds", m.CurrentScheme.ToString())
        Assert.Equal("b.wav", m.CurrentScheme.Sounds("Navigating").Filename)
    End Sub

    ' Job 6: a new Manager reads the registry again, so unsaved changes are gone.
    <Fact>
    Public Sub ReloadDropsUnsavedChanges()
        ModelTests.Reset()
        Dim m As New Manager()
        m.Categories.Add(New App("Game"))
        m.CurrentScheme.Sounds("Navigating").Filename = "c.wav"
        m = New Manager()
        Assert.Equal(1, m.Categories.Count)
        Assert.Equal("a.wav", m.CurrentScheme.Sounds("Navigating").Filename)
    End Sub

    ' Job 7: each export, read back.
    <Fact>
    Public Sub ExportsWriteTheirKeys()
        ModelTests.Reset()
        ModelTests.SetValue("Schemes\Apps\Mail\NewMail\Quiet", "", "m.wav")
        Dim m As New Manager()
        Dim f As String = IO.Path.GetTempFileName()
        Dim quiet As String = "[hkey_current_user\appevents\schemes\apps\explorer\navigating\quiet]"

        m.ExportAll(f)
        Dim t As String = IO.File.ReadAllText(f).ToLower()
        Assert.Contains("[hkey_current_user\appevents\schemes]" & Environment.NewLine & "@=""quiet""", t)
        Assert.Contains("[hkey_current_user\appevents\schemes\apps\explorer\navigating\.current]" & Environment.NewLine & "@=""a.wav""", t)
        Assert.Contains(quiet & Environment.NewLine & "@=""a.wav""", t)
        Assert.Contains("m.wav", t)

        m.CurrentScheme.ExportToREG(f)
        t = IO.File.ReadAllText(f).ToLower()
        Assert.Contains("[hkey_current_user\appevents\schemes\names\quiet]" & Environment.NewLine & "@=""quiet sounds""", t)
        Assert.Contains(quiet, t)
        Assert.DoesNotContain(".current]", t)
        DirectCast(m.CurrentScheme.Clone(), SoundScheme).ExportToREG(f)
        Assert.Contains(quiet, IO.File.ReadAllText(f).ToLower())

        m.CurrentScheme.ExportWindowsSoundsToREG(f)
        t = IO.File.ReadAllText(f).ToLower()
        Assert.Contains(quiet, t)
        Assert.DoesNotContain("m.wav", t)

        m.Categories.ExportToREG(f)
        t = IO.File.ReadAllText(f).ToLower()
        Assert.Contains("[hkey_current_user\appevents\eventlabels\navigating]" & Environment.NewLine & "@=""start navigation""", t)
        Assert.Contains("[hkey_current_user\appevents\schemes\apps\mail\newmail]", t)
        Assert.DoesNotContain("wav", t)
    End Sub
End Class
