''' <summary>
''' Tests the editor's start-up from four starting points: no game registered, browsing to
''' Skyrim.esm, a registered game folder, and a game folder without its Strings folder. Each test
''' uses GameFolder's helpers. GameFiles.Main is given a fresh folder, and Unregister deletes the
''' Skyrim registry key when a test needs the game to be missing. The forms are checked through
''' their controls and public lists.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramStartWithoutGameAsksForSkyrimEsm()
        ' Run starts the program as it normally starts and blocks until its main form closes. The
        ' Idle handler therefore reads the first open form and then closes it, which lets Run
        ' return.
        Dim Start As New Skyrim_NPC_Editor.My.MyApplication
        Dim Shown As frmMain = Nothing
        Dim BrowseShown As Boolean
        Dim Message As String = Nothing
        Dim OnIdle As EventHandler = Sub()
                                         ' Returning once a form has been captured means later
                                         ' idle events, including those after Close, do nothing.
                                         ' It also waits until the first form exists.
                                         If Shown IsNot Nothing OrElse Application.OpenForms.Count = 0 Then Return
                                         Shown = Application.OpenForms(0)
                                         ' The browse panel being visible while the loader is
                                         ' hidden means the start stopped to ask the user for a
                                         ' file.
                                         BrowseShown = Shown.tlpFileLoad.Visible AndAlso Not Shown.picLoader.Visible
                                         Message = Shown.lblLoadMessage.Text
                                         Shown.Close()
                                     End Sub
        ' Passing False to DeleteSubKeyTree means a missing key raises no error, so the start
        ' finds no registered game either way.
        Unregister()
        AddHandler Application.Idle, OnIdle
        Start.Run({})
        ' Application.Idle is shared by every test, so the handler is removed before it could act
        ' on another test's forms.
        RemoveHandler Application.Idle, OnIdle

        Assert.True(BrowseShown)
        Assert.Equal("Please locate the file: Skyrim.esm.", Message)
    End Sub

    <Fact>
    Public Sub BrowsingToSkyrimEsmLoadsTheGameFromItsFolder()
        Dim Folder As String = NewFolder()
        Dim Answer As New Timer With {.Interval = 100}
        GameFiles.Main({Folder})
        ' The files stay on disk, but with the key gone only the browse dialog can lead to them.
        Unregister()
        ' The file dialog is a window of its own: the timer types the file name into it and opens.
        AddHandler Answer.Tick, Sub()
                                    Dim Dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(Open) TypeOf Open IsNot frmMain)
                                    If Dialog Is Nothing Then Return
                                    Answer.Stop()
                                    Dim Controls As New List(Of Control) From {Dialog}
                                    ' Walks the dialog's control tree breadth-first, and the list
                                    ' grows as children are appended. For example, a dialog with
                                    ' two children of one child each grows the list to 5, and the
                                    ' loop exits when Index reaches 5.
                                    For Index As Integer = 0 To Int32.MaxValue
                                        If Index = Controls.Count Then Exit For
                                        Controls.AddRange(Controls(Index).Controls.Cast(Of Control))
                                    Next
                                    ' The only editable drop-down in the dialog is taken as the
                                    ' file-name box.
                                    Controls.OfType(Of ComboBox).First(Function(Box) Box.DropDownStyle = ComboBoxStyle.DropDown).Text = Path.Combine(Folder, "Data", "Skyrim.esm")
                                    Controls.OfType(Of Button).First(Function(Button) Button.Text = "Open").PerformClick()
                                End Sub
        Using Form As New frmMain
            Form.Show()
            ' The timer starts before the click because PerformClick shows the modal dialog and
            ' returns only after it closes. The ticks then run inside the dialog's message loop.
            Answer.Start()
            Form.btnSelectFile.PerformClick()
            WaitForLoading(Form)
            Assert.Equal(4, Form.cboNPCs.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RegisteredGameLoadsNPCsAndEveryList()
        Using Form As frmMain = LoadedForm()
            ' Sorted by name; the NPC without FULL is not listed.
            Assert.Equal({"Eirik [StubNordMage]", "Hrothmar [StubNordWarrior]", "Sigrun [StubNordFarmer]", "Torvald [StubNordMonk]"}, Form.cboNPCs.Items.Cast(Of String))
            ' Every second record of each group is compressed, and the GLOB group between them is skipped.
            Assert.Equal({"--NONE--", "ImperialRace", "NordRace"}, Form.cboInfoRace.Items.Cast(Of String))
            Assert.Equal({"--NONE--", "EncClassMage", "EncClassWarrior"}, Form.cboInfoClass.Items.Cast(Of String))
            Assert.Equal({"--NONE--", "FemaleEvenToned", "MaleEvenToned"}, Form.cboInfoVoice.Items.Cast(Of String))
            Assert.Equal({"--NONE--", "csHumanMelee", "csHumanMissile"}, Form.cboInfoCombatStyle.Items.Cast(Of String))
            Assert.Equal({"--NONE--", "ArmorIronOutfit", "FarmClothesOutfit01"}, Form.cboInfoSleepingOutfit.Items.Cast(Of String))
            Assert.Equal({"CompanionsFaction [00072834]", "CrimeFactionRift [0002816C]", "CrimeFactionWhiterun [00028848]", "TownWhiterunFaction [0005C84D]"}, Form.cboFactionList.Items.Cast(Of String))
            Assert.Equal(5, Form.cboInfoCrimeFaction.Items.Count)
            Assert.Equal({"Flames", "Healing", "Sparks"}, Form.cboSpellList.Items.Cast(Of String))
            Assert.Equal({"ArmorIronCuirass", "IronDagger", "IronSword"}, Form.cboInventoryList.Items.Cast(Of String))
            Assert.Equal({"DefaultEat", "DefaultSandbox", "DefaultSleep"}, Form.cboAIPackList.Items.Cast(Of String))
            Assert.Equal(13, Form.HDPTs.Count)
            Assert.Equal(3, Form.CLFMs.Count)
            Assert.Equal(3, Form.TXSTs.Count)
            Assert.Equal(4, Form.NPCFaceMeshFolder.Files.Count)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAStringsFolderTheStartAsksForTheStringsFile()
        Dim Folder As String = NewFolder()
        GameFiles.Main({Folder})
        ' The True argument deletes the Strings folder together with everything in it.
        Directory.Delete(Path.Combine(Folder, "Data", "Strings"), True)
        Using Form As New frmMain
            Form.Show()
            ' Asserted right after Show with no wait, so the prompt must already be up when Show
            ' returns.
            Assert.True(Form.tlpFileLoad.Visible)
            Assert.Equal("Please locate the strings file according to your game's language.", Form.lblLoadMessage.Text)
        End Using
    End Sub

End Class
