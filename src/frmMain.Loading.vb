' Finds the game's data files, then fills the form's lists and the face catalog from the loaded
' records, and looks up NPC records. LoadPaths reads the install folder from the registry and
' checks for the master file, a strings file and the mesh archive, in that order. The first one it
' cannot find opens the matching file prompt, and StartLoad runs only when all three are found.
' LoadNPCComboBox, LoadFaceCatalog and LoadComboBoxes read shared collections such as NPCs, RACEs
' and FACTs. The two GetNPC overloads return the first matching record, or Nothing.
Imports System.IO
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up ofdLoad but does not open it. It clears SkyrimESMPath so an earlier choice is not
    ''' kept, then hides the loading picture and shows the tlpFileLoad panel with a message asking
    ''' for the file.
    ''' </summary>
    Public Sub ShowESMFileDialog(ByVal StartLocation As String)
        SkyrimESMPath = vbNullString

        ofdLoad.AutoUpgradeEnabled = True
        ofdLoad.DefaultExt = ".esm"
        ofdLoad.InitialDirectory = StartLocation
        ofdLoad.Title = "Please select Skyrim.esm file:"
        ' The filter lists the extension in three casings.
        ofdLoad.Filter = "ESM Files (*.esm) |*.ESM;*.esm;*.Esm"

        lblLoadStatus.Text = "Cannot find Skyrim's data file."
        lblLoadMessage.Text = "Please locate the file: Skyrim.esm."

        picLoader.Hide()
        tlpFileLoad.Show()
    End Sub

    Public Sub LoadPaths()
        'Find the Skyrim Installation Folder first...
        Try
            ' OpenSubKey returns Nothing when the key is missing, so GetValue then throws. The
            ' Catch turns that, like any other failure here, into an empty path, which sends the
            ' code to the Program Files prompt below.
            Dim RegistryVar As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Bethesda Softworks\Skyrim")
            ' The paths below are built by appending "Data\..." straight onto this value, so they
            ' depend on it ending with a backslash.
            SkyrimInstalledPath = RegistryVar.GetValue("Installed Path")
            RegistryVar.Close()
        Catch ex As Exception
            SkyrimInstalledPath = vbNullString
        End Try

        'Try to find the game data files through the registry...
        If Directory.Exists(SkyrimInstalledPath) Then
            If File.Exists(SkyrimInstalledPath & "Data\Skyrim.esm") Then
                SkyrimESMPath = SkyrimInstalledPath & "Data\Skyrim.esm"

                Dim tmpString As String
                ' Without a Strings folder there are no files to match, and the strings dialog is shown.
                Dim StringDir() As String = If(Directory.Exists(SkyrimInstalledPath & "Data\Strings\"), Directory.GetFiles(SkyrimInstalledPath & "Data\Strings\"), New String() {})
                For i As Integer = 0 To StringDir.Length - 1
                    ' Keeps only the lowercased file name after the last separator. For example,
                    ' "...\Strings\Skyrim_English.STRINGS" becomes "skyrim_english.strings" and
                    ' matches. The first match in GetFiles order wins.
                    tmpString = StringDir(i).Substring(StringDir(i).LastIndexOf(IO.Path.DirectorySeparatorChar) + 1).ToLower
                    If tmpString.StartsWith("skyrim_") And tmpString.EndsWith(".strings") Then
                        SkyrimStringsPath = StringDir(i)
                        Exit For
                    End If
                Next

                ' The mesh archive is checked only after a strings file is confirmed. This order
                ' decides which prompt the user sees first.
                If File.Exists(SkyrimStringsPath) Then
                    If File.Exists(SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa") Then
                        SkyrimMeshPath = SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa"

                        ' This is reached only when the master file, the strings file and the mesh
                        ' archive all exist.
                        StartLoad()
                    Else
                        ShowMeshFileDialog()
                    End If
                Else
                    ShowStringFileDialog()
                End If
            Else
                ' The install folder exists but the master file does not, so the prompt starts in
                ' its Data folder.
                ShowESMFileDialog(SkyrimInstalledPath & "Data\")
            End If
        Else
            ' No usable install folder was found, and an empty path also fails Directory.Exists,
            ' so the prompt starts in Program Files (x86).
            ShowESMFileDialog(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86))
        End If
    End Sub

    ''' <summary>
    ''' Adds one "Name [EDID]" entry per NPC. Each NPC's fields are scanned only until both FULL and
    ''' EDID have been seen. An NPC missing either field, or whose FULL resolves to an empty string,
    ''' is left out. For example, a name of "Guard" and an EDID of "GuardA" give "Guard [GuardA]".
    ''' </summary>
    Public Sub LoadNPCComboBox()
        Dim newFULL As String
        Dim newEDID As String

        For i As Integer = 0 To NPCs.Count - 1
            'Load the full for the dropdown..
            newFULL = ""
            newEDID = ""
            For ii As Integer = 0 To NPCs(i).Fields.Count - 1
                If NPCs(i).Fields(ii).FieldType = "FULL" Then
                    ' FULL holds a number, which GetString turns into the display text.
                    newFULL = GetString(CUInt(NPCs(i).Fields(ii).Data))
                ElseIf NPCs(i).Fields(ii).FieldType = "EDID" Then
                    newEDID = NPCs(i).Fields(ii).Data
                End If

                If Not newFULL = "" And Not newEDID = "" Then
                    cboNPCs.Items.Add(newFULL & " [" & newEDID & "]")
                    Exit For
                End If
            Next
        Next

        ' Turning on Sorted after the items are added sorts the whole list alphabetically.
        cboNPCs.Sorted = True
    End Sub

    ''' <summary>
    ''' Builds the catalog from NPCs whose face mesh file is in NPCFaceMeshFolder. Each NPC needs an
    ''' ACBS field for sex and an RNAM field for race, or it is skipped. Head parts (PNAM) and
    ''' complexions (FTST) are keyed by race and sex, and hair colours (HCLF) by race only. The
    ''' first NPC found with a combination supplies its face file.
    ''' </summary>
    Public Sub LoadFaceCatalog()
        For i As Integer = 0 To NPCs.Count - 1
            Dim Female As Integer = -1
            Dim Race As Integer = -1
            ' Eight lowercase hex digits. For example, ID &H13BBF gives "00013bbf.nif".
            Dim Face As String = Format(NPCs(i).ID, "x8") + ".nif"

            If Face = "00055b40.nif" Then Continue For
            If Face = "00055a1c.nif" Then Continue For

            If Not NPCFaceMeshFolder.Contains(Face) Then Continue For

            For ii As Integer = 0 To NPCs(i).Fields.Count - 1
                If NPCs(i).Fields(ii).FieldType = "ACBS" Then
                    ' Bit 0 of the first 32-bit value in ACBS, so Female is 0 or 1. Without ACBS
                    ' it stays -1 and the NPC is skipped below.
                    Female = BitConverter.ToInt32(NPCs(i).Fields(ii).Data, 0) And 1
                    Exit For
                End If
            Next

            If Female < 0 Then Continue For

            For ii As Integer = 0 To NPCs(i).Fields.Count - 1
                If NPCs(i).Fields(ii).FieldType = "RNAM" Then
                    ' Only the first RNAM is used; both branches leave the loop. A race seen for
                    ' the first time is added with its name from RACEs.
                    Race = CInt(NPCs(i).Fields(ii).Data)

                    If FaceCatalog.RaceExist(Race) Then
                        Exit For
                    Else
                        FaceCatalog.AddRace(Race, GetValue(RACEs, Race))
                    End If

                    Exit For
                End If
            Next

            ' Skips NPCs that have no RNAM field.
            If Race < 0 Then Continue For

            For ii As Integer = 0 To NPCs(i).Fields.Count - 1
                Select Case NPCs(i).Fields(ii).FieldType
                    Case "PNAM"
                        Dim HDPT As UInteger = NPCs(i).Fields(ii).Data
                        ' Unlike the other existence checks, this one also passes the part's name
                        ' from HDPTs.
                        If Not FaceCatalog.PartExist(Race, (Female <> 0), HDPT, GetValue(HDPTs, HDPT)) Then
                            FaceCatalog.AddPart(Race, (Female <> 0), HDPT, Face, GetValue(HDPTs, HDPT))
                        End If
                    Case "HCLF"
                        Dim HairColor As UInteger = NPCs(i).Fields(ii).Data
                        If Not FaceCatalog.HairColorExist(Race, HairColor) Then
                            FaceCatalog.AddHairColor(Race, HairColor, Face, GetValue(CLFMs, HairColor))
                        End If
                    Case "FTST"
                        Dim Complexion As UInteger = NPCs(i).Fields(ii).Data
                        If Not FaceCatalog.ComplexionExist(Race, Female <> 0, Complexion) Then
                            FaceCatalog.AddComplexion(Race, Female <> 0, Complexion, Face, GetValue(TXSTs, Complexion))
                        End If
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears each list before filling it, so calling this again does not add duplicates. Lists for
    ''' optional references start with "--NONE--", so their item index is the collection index plus
    ''' one. The fixed option lists are added in a set order, so a selected index maps to a
    ''' position.
    ''' </summary>
    Public Sub LoadComboBoxes()
        cboFactionList.Items.Clear()
        cboInfoCrimeFaction.Items.Clear()
        cboInfoCrimeFaction.Items.Add("--NONE--")
        For i As Integer = 0 To FACTs.Count - 1
            ' Both faction lists show the name and the ID as eight uppercase hex digits.
            ' cboFactionList has no "--NONE--" entry, so its indexes match FACTs directly, while
            ' cboInfoCrimeFaction is offset by one.
            cboFactionList.Items.Add(FACTs(i).Value & " [" & Format(FACTs(i).ID, "X8") & "]")
            cboInfoCrimeFaction.Items.Add(FACTs(i).Value & " [" & Format(FACTs(i).ID, "X8") & "]")
        Next

        cboInfoRace.Items.Clear()
        cboInfoRace.Items.Add("--NONE--")
        For i As Integer = 0 To RACEs.Count - 1
            cboInfoRace.Items.Add(RACEs(i).Value)
        Next

        cboInfoClass.Items.Clear()
        cboInfoClass.Items.Add("--NONE--")
        For i As Integer = 0 To CLASes.Count - 1
            cboInfoClass.Items.Add(CLASes(i).Value)
        Next

        cboInfoVoice.Items.Clear()
        cboInfoVoice.Items.Add("--NONE--")
        For i As Integer = 0 To VTYPs.Count - 1
            cboInfoVoice.Items.Add(VTYPs(i).Value)
        Next

        cboInfoCombatStyle.Items.Clear()
        cboInfoCombatStyle.Items.Add("--NONE--")
        For i As Integer = 0 To CSTYs.Count - 1
            cboInfoCombatStyle.Items.Add(CSTYs(i).Value)
        Next

        cboInfoDefaultOutfit.Items.Clear()
        cboInfoSleepingOutfit.Items.Clear()
        cboInfoDefaultOutfit.Items.Add("--NONE--")
        cboInfoSleepingOutfit.Items.Add("--NONE--")
        For i As Integer = 0 To OTFTs.Count - 1
            cboInfoDefaultOutfit.Items.Add(OTFTs(i).Value)
            cboInfoSleepingOutfit.Items.Add(OTFTs(i).Value)
        Next

        cboInfoAggression.Items.Clear()
        cboInfoAggression.Items.Add("Unaggressive")
        cboInfoAggression.Items.Add("Aggressive")
        cboInfoAggression.Items.Add("Very Aggressive")
        cboInfoAggression.Items.Add("Frenzied")

        cboInfoConfidence.Items.Clear()
        cboInfoConfidence.Items.Add("Cowardly")
        cboInfoConfidence.Items.Add("Cautious")
        cboInfoConfidence.Items.Add("Average")
        cboInfoConfidence.Items.Add("Brave")
        cboInfoConfidence.Items.Add("Foolhardy")

        cboInfoMorality.Items.Clear()
        cboInfoMorality.Items.Add("Any Crimes")
        cboInfoMorality.Items.Add("Violence->Enemies")
        cboInfoMorality.Items.Add("Property Crime")
        cboInfoMorality.Items.Add("No Crime")

        cboInfoMood.Items.Clear()
        cboInfoMood.Items.Add("Neutral")
        cboInfoMood.Items.Add("Angry")
        cboInfoMood.Items.Add("Fearful")
        cboInfoMood.Items.Add("Happy")
        cboInfoMood.Items.Add("Sad")
        cboInfoMood.Items.Add("Surprised")
        cboInfoMood.Items.Add("Puzzled")
        cboInfoMood.Items.Add("Disgusted")

        cboInfoAssistance.Items.Clear()
        cboInfoAssistance.Items.Add("None")
        cboInfoAssistance.Items.Add("Allies")
        cboInfoAssistance.Items.Add("Friends & Allies")

        ' The spell, inventory and AI package lists have no "--NONE--" entry, so each item index
        ' equals its collection index.
        cboSpellList.Items.Clear()
        For i As Integer = 0 To SPELs.Count - 1
            cboSpellList.Items.Add(SPELs(i).Value)
        Next

        cboInventoryList.Items.Clear()
        For i As Integer = 0 To ITEMs.Count - 1
            cboInventoryList.Items.Add(ITEMs(i).Value)
        Next

        cboAIPackList.Items.Clear()
        For i As Integer = 0 To PACKs.Count - 1
            cboAIPackList.Items.Add(PACKs(i).Value)
        Next

        cboInfoStance.Items.Clear()
        cboInfoStance.Items.Add("Normal")
        cboInfoStance.Items.Add("Warrior")

        cboInfoEssential.Items.Clear()
        cboInfoEssential.Items.Add("Off")
        cboInfoEssential.Items.Add("On")

        cboInfoAutoLevel.Items.Clear()
        cboInfoAutoLevel.Items.Add("Off")
        cboInfoAutoLevel.Items.Add("On")

        cboInfoLootCorpse.Items.Clear()
        cboInfoLootCorpse.Items.Add("Off")
        cboInfoLootCorpse.Items.Add("On")
    End Sub

    ''' <summary>
    ''' Linear search of every field of every NPC. It returns the first record with an EDID field
    ''' equal to the argument, or Nothing.
    ''' </summary>
    Public Function GetNPC(ByVal EDID As String) As clsTES5Mod.clsRecord
        For i As Integer = 0 To NPCs.Count - 1
            For ii As Integer = 0 To NPCs(i).Fields.Count - 1
                If NPCs(i).Fields(ii).FieldType = "EDID" _
                AndAlso NPCs(i).Fields(ii).Data = EDID Then
                    Return NPCs(i)
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first record whose form ID matches, or Nothing when there is none.
    ''' </summary>
    Public Function GetNPC(ByVal ID As UInteger) As clsTES5Mod.clsRecord
        For i As Integer = 0 To NPCs.Count - 1
            If NPCs(i).ID = ID Then
                Return NPCs(i)
            End If
        Next

        Return Nothing
    End Function
End Class
