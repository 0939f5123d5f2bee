' Lets the user edit the sound-event categories, their events and the sound schemes held by a
' Manager, and shows the file the chosen scheme assigns to the chosen event. Every edit changes
' the Manager's objects in memory. The lists are then rebuilt through Refill, which blocks the
' EventControl ec so that the selection handlers ignore the changes FillAll makes while it clears
' and refills them. Nothing reaches the registry until Save, and Reload swaps in a new Manager,
' which drops unsaved edits. Besides manager, the only state is what the three list controls have
' selected, which the Chosen helpers read each time.
Imports LANVIREX.SoundSchemes

''' <summary>
''' The main window: the categories of HKCU\AppEvents, their events, the schemes and the file
''' that the chosen scheme plays for the chosen event.
''' </summary>
Public Class fSoundSchemes

    ''' <summary>
    ''' Holds the whole model being edited; it is replaced on load and on reload, after which the
    ''' lists must be refilled from the new instance.
    ''' </summary>
    Private manager As Manager

    Private Sub fSoundSchemes_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        manager = New Manager()
        ' Runs while ec is still locked, so SelectedIndexChanged raised by the filling is ignored;
        ' FillEvents shows the sound itself at the end.
        FillAll(FirstCategory(), Nothing, manager.CurrentScheme)
        ' The EventControl starts locked, so this one Allow opens it after the first fill.
        ec.Allow()
    End Sub

    Private Function FirstCategory() As App
        ' With no categories FillAll gets Nothing, so no category is chosen and the event list
        ' stays empty.
        If manager.Categories.Count = 0 Then Return Nothing
        Return manager.Categories(0)
    End Function

    Private Function ChosenCategory() As App
        ' TryCast gives Nothing when no item is selected; every caller checks for that before
        ' using the result.
        Return TryCast(lbCategories.SelectedItem, App)
    End Function

    Private Function ChosenEvent() As AppSound
        Return TryCast(lbEvents.SelectedItem, AppSound)
    End Function

    Private Function ChosenScheme() As SoundScheme
        Return TryCast(cbSchemes.SelectedItem, SoundScheme)
    End Function

    ''' <summary>
    ''' The chosen scheme's sound for the chosen event, Nothing when the scheme has none.
    ''' </summary>
    Private Function ChosenSound() As Sound
        If ChosenScheme() Is Nothing OrElse ChosenEvent() Is Nothing Then Return Nothing
        ' Sounds are found by the event's Name, so renaming an event loses its sounds unless the
        ' schemes' Sound entries are renamed too, as bEditEvent_Click does.
        Return ChosenScheme().Sounds(ChosenEvent().Name)
    End Function

    ''' <summary>
    ''' Fills every list from the manager and chooses the given items.
    ''' </summary>
    Private Sub FillAll(ByVal category As App, ByVal evt As AppSound, ByVal scheme As SoundScheme)
        lbCategories.Items.Clear()
        For Each c As App In manager.Categories
            lbCategories.Items.Add(c)
        Next
        ' Clear leaves no selection, so a category that is Nothing or not among the Manager's
        ' items stays unchosen.
        lbCategories.SelectedItem = category

        cbSchemes.Items.Clear()
        For Each s As SoundScheme In manager.Schemes
            cbSchemes.Items.Add(s)
        Next
        cbSchemes.SelectedItem = scheme
        ' The label shows the Manager's active scheme, not the combo box choice, so choosing a
        ' scheme does not change it until Activate.
        If manager.CurrentScheme Is Nothing Then
            lActive.Text = "Active scheme: (none)"
        Else
            lActive.Text = "Active scheme: " & manager.CurrentScheme.ToString()
        End If

        ' Comes last because it reads the category and, through ShowSound, the scheme chosen
        ' above.
        FillEvents(evt)
    End Sub

    Private Sub FillEvents(ByVal evt As AppSound)
        lbEvents.Items.Clear()
        If ChosenCategory() IsNot Nothing Then
            For Each s As AppSound In ChosenCategory().Sounds
                lbEvents.Items.Add(s)
            Next
        End If
        ' An evt that is Nothing or not in this category leaves no event chosen, and ShowSound
        ' then empties the text box.
        lbEvents.SelectedItem = evt
        ShowSound()
    End Sub

    Private Sub ShowSound()
        Dim snd As Sound = ChosenSound()
        If snd Is Nothing Then
            ' Empty both when the scheme has no Sound for the event and when bClear has emptied
            ' its Filename.
            tbSound.Text = ""
        Else
            tbSound.Text = snd.Filename
        End If
    End Sub

    ''' <summary>
    ''' FillAll with the change handlers kept quiet.
    ''' </summary>
    Private Sub Refill(ByVal category As App, ByVal evt As AppSound, ByVal scheme As SoundScheme)
        ' Block must come before the Allow; when events are already allowed, Allow throws.
        ec.Block()
        FillAll(category, evt, scheme)
        ec.Allow()
    End Sub

    Private Sub lbCategories_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lbCategories.SelectedIndexChanged
        ' Skips the changes made while blocked; blocking here keeps FillEvents from triggering
        ' Chosen_Changed.
        If Not ec.EventsAllowed() Then Return
        ec.Block()
        FillEvents(Nothing)
        ec.Allow()
    End Sub

    ''' <summary>
    ''' Choosing an event or a scheme only changes which Sound is shown, so no list is refilled.
    ''' </summary>
    Private Sub Chosen_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles lbEvents.SelectedIndexChanged, cbSchemes.SelectedIndexChanged
        If Not ec.EventsAllowed() Then Return
        ShowSound()
    End Sub

    ''' <summary>
    ''' Edits the names of item in fEdit; the localized name only where item has one. A changed
    ''' internal name that isAvailable refuses is not taken. Returns True when the names changed.
    ''' </summary>
    Private Function EditNames(ByVal item As DisplayableNameBase, ByVal isAvailable As Func(Of String, Boolean)) As Boolean
        ' Only items that implement LocalizableNameBase get the localized field in the dialog.
        Dim localizable As LocalizableNameBase = TryCast(item, LocalizableNameBase)
        Using f As New fEdit()
            f.Localizable = (localizable IsNot Nothing)
            f.InternalName = item.Name
            f.DisplayName = item.DisplayName
            If localizable IsNot Nothing Then f.LocalizedName = localizable.LocalizedName
            If f.ShowDialog(Me) <> DialogResult.OK Then Return False

            ' The comparison ignores case, so renaming "explorer" to "Explorer" skips isAvailable,
            ' which would refuse the item's own name.
            If f.InternalName.ToLower() <> item.Name.ToLower() AndAlso Not isAvailable(f.InternalName) Then
                MessageBox.Show(Me, "The name """ & f.InternalName & """ is already taken.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' Nothing on the item has changed yet, because the assignments come after this
                ' check.
                Return False
            End If
            item.Name = f.InternalName
            item.DisplayName = f.DisplayName
            If localizable IsNot Nothing Then localizable.LocalizedName = f.LocalizedName
        End Using
        ' Also True when OK was pressed with nothing changed; callers then refill anyway.
        Return True
    End Function

    Private Sub bBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bBrowse.Click
        If ChosenScheme() Is Nothing OrElse ChosenEvent() Is Nothing Then Return
        If ofdSound.ShowDialog(Me) <> DialogResult.OK Then Return
        Dim snd As Sound = ChosenSound()
        ' If the scheme has no entry for the event, a Sound named after the event is added, so
        ' that ChosenSound finds it afterwards.
        If snd Is Nothing Then
            snd = New Sound(ChosenEvent().Name)
            ChosenScheme().Sounds.Add(snd)
        End If
        snd.Filename = ofdSound.FileName
        ShowSound()
    End Sub

    Private Sub bClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bClear.Click
        Dim snd As Sound = ChosenSound()
        If snd Is Nothing Then Return
        ' The Sound stays in the scheme with an empty Filename; Save then leaves it out, so it is
        ' gone after reloading.
        snd.Filename = ""
        ShowSound()
    End Sub

    Private Sub bPlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bPlay.Click
        Dim snd As Sound = ChosenSound()
        If snd Is Nothing OrElse String.IsNullOrEmpty(snd.Filename) Then Return
        Try
            ' Environment variables such as %WINDIR% are expanded only for playing, and the stored
            ' Filename keeps them. PlaySync holds the window until the sound ends, and any failure
            ' is shown as a warning.
            Using player As New System.Media.SoundPlayer(Environment.ExpandEnvironmentVariables(snd.Filename))
                player.PlaySync()
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, "The sound could not be played: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub bAddCategory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bAddCategory.Click
        ' The first unique name given is "0" when no category has that name.
        Dim category As New App(manager.Categories.GetUniqueName())
        manager.Categories.Add(category)
        Refill(category, Nothing, ChosenScheme())
    End Sub

    Private Sub bEditCategory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bEditCategory.Click
        Dim category As App = ChosenCategory()
        If category Is Nothing Then Return
        If EditNames(category, AddressOf manager.Categories.IsNameAvailable) Then
            Refill(category, ChosenEvent(), ChosenScheme())
        End If
    End Sub

    Private Sub bRemoveCategory_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bRemoveCategory.Click
        If ChosenCategory() Is Nothing Then Return
        ' RemoveApp also takes the category's sounds out of every scheme; the first remaining
        ' category is chosen afterwards.
        manager.RemoveApp(ChosenCategory())
        Refill(FirstCategory(), Nothing, ChosenScheme())
    End Sub

    Private Sub bAddEvent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bAddEvent.Click
        If ChosenCategory() Is Nothing Then Return
        ' Asked of the manager, not the category, because event names are unique over all
        ' categories: "0" in one category makes the next one "1".
        Dim evt As New AppSound(manager.GetUniqueSoundName())
        ChosenCategory().Sounds.Add(evt)
        Refill(ChosenCategory(), evt, ChosenScheme())
    End Sub

    Private Sub bEditEvent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bEditEvent.Click
        Dim evt As AppSound = ChosenEvent()
        If evt Is Nothing Then Return
        Dim oldName As String = evt.Name
        ' oldName is kept because EditNames overwrites evt.Name, and the schemes still hold their
        ' sounds under the old name.
        If Not EditNames(evt, AddressOf manager.IsSoundNameAvailable) Then Return
        ' Schemes find their sounds by event name, so they follow the new name.
        For Each scheme As SoundScheme In manager.Schemes
            If scheme.Sounds(oldName) IsNot Nothing Then scheme.Sounds(oldName).Name = evt.Name
        Next
        Refill(ChosenCategory(), evt, ChosenScheme())
    End Sub

    Private Sub bRemoveEvent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bRemoveEvent.Click
        If ChosenEvent() Is Nothing Then Return
        ' RemoveAppEvent also removes the event's sound from every scheme.
        manager.RemoveAppEvent(ChosenCategory(), ChosenEvent())
        Refill(ChosenCategory(), Nothing, ChosenScheme())
    End Sub

    Private Sub bNewScheme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bNewScheme.Click
        ' Built on the category list so that Save can write it; it starts with the sounds in
        ' effect.
        Dim scheme As New SoundScheme(manager.Categories, Nothing)
        ' The trailing digits are counted up, so with "Scheme" taken this gives "Scheme0".
        scheme.Name = manager.Schemes.GetUniqueName("Scheme")
        scheme.DisplayName = Nothing
        ' On cancel or a taken name the scheme is never added and is discarded.
        If Not EditNames(scheme, AddressOf manager.Schemes.IsNameAvailable) Then Return
        manager.Schemes.Add(scheme)
        Refill(ChosenCategory(), ChosenEvent(), scheme)
    End Sub

    Private Sub bRenameScheme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bRenameScheme.Click
        Dim scheme As SoundScheme = ChosenScheme()
        If scheme Is Nothing Then Return
        If EditNames(scheme, AddressOf manager.Schemes.IsNameAvailable) Then
            Refill(ChosenCategory(), ChosenEvent(), scheme)
        End If
    End Sub

    Private Sub bRemoveScheme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bRemoveScheme.Click
        Dim scheme As SoundScheme = ChosenScheme()
        If scheme Is Nothing Then Return
        manager.Schemes.Remove(scheme)
        ' Removing the active scheme leaves none active, so the label shows "(none)" and no scheme
        ' is chosen.
        If manager.CurrentScheme Is scheme Then manager.CurrentScheme = Nothing
        Refill(ChosenCategory(), ChosenEvent(), manager.CurrentScheme)
    End Sub

    Private Sub bActivate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles bActivate.Click
        If ChosenScheme() Is Nothing Then Return
        ' Changes only the Manager in memory; the registry follows at Save.
        manager.CurrentScheme = ChosenScheme()
        Refill(ChosenCategory(), ChosenEvent(), ChosenScheme())
    End Sub

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSave.Click
        manager.Save()
    End Sub

    Private Sub tsbReload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbReload.Click
        ' Reads the registry again, so unsaved edits are lost and the lists must be refilled from
        ' the new objects.
        manager = New Manager()
        Refill(FirstCategory(), Nothing, manager.CurrentScheme)
    End Sub

    ''' <summary>
    ''' Asks for the .reg file to write; Nothing when the user cancels.
    ''' </summary>
    Private Function AskExportFile() As String
        ' Callers skip the export when this returns Nothing.
        If sfdExport.ShowDialog(Me) <> DialogResult.OK Then Return Nothing
        Return sfdExport.FileName
    End Function

    Private Sub tsmiExportAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiExportAll.Click
        Dim filename As String = AskExportFile()
        If filename IsNot Nothing Then manager.ExportAll(filename)
    End Sub

    Private Sub tsmiExportScheme_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiExportScheme.Click
        If ChosenScheme() Is Nothing Then Return
        Dim filename As String = AskExportFile()
        If filename IsNot Nothing Then ChosenScheme().ExportToREG(filename)
    End Sub

    Private Sub tsmiExportWindows_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiExportWindows.Click
        If ChosenScheme() Is Nothing Then Return
        Dim filename As String = AskExportFile()
        If filename IsNot Nothing Then ChosenScheme().ExportWindowsSoundsToREG(filename)
    End Sub

    Private Sub tsmiExportCategories_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmiExportCategories.Click
        Dim filename As String = AskExportFile()
        ' Writes the category and event keys with their labels but no sound files.
        If filename IsNot Nothing Then manager.Categories.ExportToREG(filename)
    End Sub

End Class
