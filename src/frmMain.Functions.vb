' Helpers for the main form that pull one NPC face mesh out of the mesh archive, map IDs to text
' in ID/value lists, and build and reset the editor's tabs. GetRawNPCNif finds an entry by file
' name in NPCFaceMeshFolder, reads its bytes from SkyrimMeshPath and inflates them with zlib. The
' NewUI*Row builders make row panels that hold a label, an optional NumericUpDown and a Delete
' button. The Add* methods fill these rows from the form's FACTs, SPELs, PACKs and ITEMs lists and
' place them in the flow panels. The Add* methods depend on the builders adding the label first
' and the numeric box second, because they fetch both by control index.
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Formats the ID as eight lowercase hex digits plus ".nif" (255 becomes "000000ff.nif") and
    ''' hands the name to the string overload.
    ''' </summary>
    Public Function GetRawNPCNif(ByVal ID As UInt32) As Byte()
        Dim FileName As String = ID.ToString("x8") & ".nif"
        Return GetRawNPCNif(FileName)
    End Function


    ''' <summary>
    ''' Returns Nothing when no entry has that name, so callers must check for Nothing before using
    ''' the result. Otherwise it returns the inflated bytes of the entry.
    ''' </summary>
    Public Function GetRawNPCNif(ByVal FileName As String) As Byte()
        Dim FileIndex As Integer = -1

        ' Linear scan of the index; the first entry whose FileName equals the argument wins.
        For I = 0 To NPCFaceMeshFolder.Files.Count - 1
            If NPCFaceMeshFolder.Files(I).FileName = FileName Then
                FileIndex = I
                Exit For
            End If
        Next

        If FileIndex = -1 Then Return Nothing

        Dim MeshArchive As New clsTES5ModFile

' The label is the target of the Retry branch below; each retry tries the File.Open call again
' from the start.
restart:
        Try
            MeshArchive.TES5ModStream = File.Open(SkyrimMeshPath, FileMode.Open, FileAccess.Read)
        Catch e As IOException
            ' On an IOException the user picks Retry, which loops back to the label, or Cancel,
            ' where the End statement stops the whole application at once rather than returning to
            ' the caller.
            If MessageBox.Show(SkyrimMeshPath & vbCrLf & vbCrLf & "Another program has not release this file from use or has not close it after use. You can try again or close the program that is accessing this file.", "File in Use.", MessageBoxButtons.RetryCancel, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Retry Then
                GoTo restart
            Else
                End
            End If
        End Try

        ' The stream is opened fresh for each call, so it must be moved to the entry's absolute
        ' offset before any read.
        MeshArchive.TES5ModStream.Seek(NPCFaceMeshFolder.Files(FileIndex).Offset, SeekOrigin.Begin)

        '----------------------------------- HEADER
        Dim Size As UInt32 = MeshArchive.ReadUInteger
        ' The entry begins with a four-byte value that is read into Size. The compressed payload
        ' is the rest of the entry: for an entry Size of 1000 in the index, 996 bytes are read
        ' right after that value.
        Dim NewNifData() As Byte = MeshArchive.ReadBytes(NPCFaceMeshFolder.Files(FileIndex).Size - 4)
        ' The archive stream is closed here, before decompression, so the file is released as soon
        ' as the raw bytes are in memory.
        MeshArchive.TES5ModStream.Close()

        ' Ionic.Zlib's UncompressBuffer expects zlib-framed data and returns a new array holding
        ' the inflated bytes, which replaces the compressed array.
        NewNifData = Ionic.Zlib.ZlibStream.UncompressBuffer(NewNifData)

        Return NewNifData
    End Function

    ''' <summary>
    ''' Searches the form's StringEntries field and returns the first Value whose ID matches. An
    ''' unknown ID gives "", the same result as a string that is really empty.
    ''' </summary>
    Public Function GetString(ByVal StringIndex As UInt32) As String
        For I = 0 To StringEntries.Count - 1
            If StringEntries.Item(I).ID = StringIndex Then Return StringEntries.Item(I).Value
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Same search as the overload above, but over a list passed in by the caller; the parameter
    ''' hides the form field of the same name.
    ''' </summary>
    Public Function GetString(ByVal StringIndex As UInt32, ByVal StringEntries As List(Of clsTES5Mod.clsString)) As String
        For I = 0 To StringEntries.Count - 1
            If StringEntries.Item(I).ID = StringIndex Then Return StringEntries.Item(I).Value
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Looks up ID to Value and returns the first match, or "" when no record has that ID.
    ''' </summary>
    Public Function GetValue(ByVal Records As List(Of clsTES5Mod.clsListItem), ByVal Index As UInt32) As String
        For I = 0 To Records.Count - 1
            If Records.Item(I).ID = Index Then Return Records.Item(I).Value
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Reverse lookup from Value to ID using exact string equality, first match wins. A miss
    ''' returns 0, which cannot be told apart from a record whose ID really is 0.
    ''' </summary>
    Public Function GetIndex(ByVal Records As List(Of clsTES5Mod.clsListItem), ByVal Value As String) As UInt32
        For I = 0 To Records.Count - 1
            If Records.Item(I).Value = Value Then Return Records.Item(I).ID
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Builds one faction row, 380 wide, with the label at x 0, the rank box at x 220 and Delete at
    ''' x 300. All sizes and positions pass through DPIFixX or DPIFixY.
    ''' </summary>
    Public Function NewUIFactionRow() As Panel
        Dim UIPanel As New Panel
        Dim UILabel As New Label
        Dim UINumericUpDown As New NumericUpDown
        Dim UIButton As New Button

        UILabel.AutoSize = False
        UILabel.AutoEllipsis = True
        UILabel.TextAlign = ContentAlignment.TopLeft
        UILabel.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point)
        UILabel.Width = DPIFixX(200)
        UILabel.Height = DPIFixY(21)
        UILabel.Margin = New Padding(0)
        UILabel.Padding = New Padding(0)


        ' Range 0–255 matches the Byte rank taken by AddFaction, so any Byte rank fits.
        UINumericUpDown.Minimum = 0
        UINumericUpDown.Maximum = 255
        UINumericUpDown.Width = DPIFixX(50)
        UINumericUpDown.Height = DPIFixY(20)
        UINumericUpDown.Margin = New Padding(0)
        UINumericUpDown.Padding = New Padding(0)

        UIButton.Width = DPIFixX(80)
        UIButton.Height = DPIFixY(21)
        UIButton.Margin = New Padding(0)
        UIButton.Padding = New Padding(0)
        UIButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        UIButton.Text = "Delete"
        ' Every row builder wires its Delete button to the same btnGenericDelete_Click handler,
        ' which receives the clicked button as sender.
        AddHandler UIButton.Click, AddressOf btnGenericDelete_Click


        UIPanel.Width = DPIFixX(380)
        UIPanel.Height = DPIFixY(26)
        UIPanel.Margin = New Padding(0)
        UIPanel.Padding = New Padding(0)
        ' The order of these Add calls fixes the Controls indexes: label at 0, numeric box at 1
        ' and button at 2. AddFaction reads items 0 and 1 by those indexes.
        UIPanel.Controls.Add(UILabel)
        UIPanel.Controls.Add(UINumericUpDown)
        UIPanel.Controls.Add(UIButton)
        ' Positions are set after the controls are added, and the vertical offsets of 7, 3 and 2
        ' line up the three controls of different heights in the 26-high row.
        UILabel.Location = New Point(DPIFixX(0), DPIFixY(7))
        UINumericUpDown.Location = New Point(DPIFixX(220), DPIFixY(3))
        UIButton.Location = New Point(DPIFixX(300), DPIFixY(2))

        Return UIPanel
    End Function

    ''' <summary>
    ''' Spell row with no numeric box, so the label widens to 280 and the button stays at x 300. The
    ''' label is the only control AddSpell reads, at index 0.
    ''' </summary>
    Public Function NewUISpellRow() As Panel
        Dim UIPanel As New Panel
        Dim UILabel As New Label
        Dim UIButton As New Button

        UILabel.AutoSize = False
        UILabel.AutoEllipsis = True
        UILabel.TextAlign = ContentAlignment.TopLeft
        UILabel.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point)
        UILabel.Width = DPIFixX(280)
        UILabel.Height = DPIFixY(21)
        UILabel.Margin = New Padding(0)
        UILabel.Padding = New Padding(0)
        ' Both controls here are anchored to the left edge only.
        UILabel.Anchor = AnchorStyles.Left

        UIButton.Width = DPIFixX(80)
        UIButton.Height = DPIFixY(21)
        UIButton.Margin = New Padding(0)
        UIButton.Padding = New Padding(0)
        UIButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        UIButton.Text = "Delete"
        UIButton.Anchor = AnchorStyles.Left
        AddHandler UIButton.Click, AddressOf btnGenericDelete_Click


        UIPanel.Width = DPIFixX(380)
        UIPanel.Height = DPIFixY(26)
        UIPanel.Margin = New Padding(0)
        UIPanel.Padding = New Padding(0)
        UIPanel.Controls.Add(UILabel)
        UIPanel.Controls.Add(UIButton)

        UILabel.Location = New Point(DPIFixX(0), DPIFixY(7))
        UIButton.Location = New Point(DPIFixX(300), DPIFixY(2))

        Return UIPanel
    End Function

    ''' <summary>
    ''' Inventory row, laid out like the faction row but with a wider count range.
    ''' </summary>
    Public Function NewUIInventoryRow() As Panel
        Dim UIPanel As New Panel
        Dim UILabel As New Label
        Dim UINumericUpDown As New NumericUpDown
        Dim UIButton As New Button

        UILabel.AutoSize = False
        UILabel.AutoEllipsis = True
        UILabel.TextAlign = ContentAlignment.TopLeft
        UILabel.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point)
        UILabel.Width = DPIFixX(200)
        UILabel.Height = DPIFixY(21)
        UILabel.Margin = New Padding(0)
        UILabel.Padding = New Padding(0)


        UINumericUpDown.Minimum = 0
        ' AddInventory assigns its UInt32 count to this box, and NumericUpDown throws
        ' ArgumentOutOfRangeException for any value outside 0–65535.
        UINumericUpDown.Maximum = 65535
        UINumericUpDown.Width = DPIFixX(50)
        UINumericUpDown.Height = DPIFixY(20)
        UINumericUpDown.Margin = New Padding(0)
        UINumericUpDown.Padding = New Padding(0)

        UIButton.Width = DPIFixX(80)
        UIButton.Height = DPIFixY(21)
        UIButton.Margin = New Padding(0)
        UIButton.Padding = New Padding(0)
        UIButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        UIButton.Text = "Delete"
        AddHandler UIButton.Click, AddressOf btnGenericDelete_Click

        UIPanel.Width = DPIFixX(380)
        UIPanel.Height = DPIFixY(26)
        UIPanel.Margin = New Padding(0)
        UIPanel.Padding = New Padding(0)
        UIPanel.Controls.Add(UILabel)
        UIPanel.Controls.Add(UINumericUpDown)
        UIPanel.Controls.Add(UIButton)

        UILabel.Location = New Point(DPIFixX(0), DPIFixY(7))
        UINumericUpDown.Location = New Point(DPIFixX(220), DPIFixY(3))
        UIButton.Location = New Point(DPIFixX(300), DPIFixY(2))

        Return UIPanel
    End Function

    ''' <summary>
    ''' AI package row with the same layout as the spell row, but without the Left anchors.
    ''' </summary>
    Public Function NewUIAIPackRow() As Panel
        Dim UIPanel As New Panel
        Dim UILabel As New Label
        Dim UIButton As New Button

        UILabel.AutoSize = False
        UILabel.AutoEllipsis = True
        UILabel.TextAlign = ContentAlignment.TopLeft
        UILabel.Font = New Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point)
        UILabel.Width = DPIFixX(280)
        UILabel.Height = DPIFixY(21)
        UILabel.Margin = New Padding(0)
        UILabel.Padding = New Padding(0)

        UIButton.Width = DPIFixX(80)
        UIButton.Height = DPIFixY(21)
        UIButton.Margin = New Padding(0)
        UIButton.Padding = New Padding(0)
        UIButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        UIButton.Text = "Delete"
        AddHandler UIButton.Click, AddressOf btnGenericDelete_Click

        UIPanel.Width = DPIFixX(380)
        UIPanel.Height = DPIFixY(26)
        UIPanel.Margin = New Padding(0)
        UIPanel.Padding = New Padding(0)
        UIPanel.Controls.Add(UILabel)
        UIPanel.Controls.Add(UIButton)

        UILabel.Location = New Point(DPIFixX(0), DPIFixY(7))
        UIButton.Location = New Point(DPIFixX(300), DPIFixY(2))

        Return UIPanel
    End Function

    ''' <summary>
    ''' Resets every appearance combo to a single "--NONE--" entry and selected, and sets the four
    ''' type boxes to -1. It then reads the selected NPC's race and gender and fills the combos from
    ''' that race's FaceCatalog entry.
    ''' </summary>
    Public Sub ResetAppearanceUI()
        cboAHair.Items.Clear()
        cboAHair.Items.Add("--NONE--")

        cboAMarks.Items.Clear()
        cboAMarks.Items.Add("--NONE--")

        cboABrows.Items.Clear()
        cboABrows.Items.Add("--NONE--")

        cboAEyes.Items.Clear()
        cboAEyes.Items.Add("--NONE--")

        cboAFacialHair.Items.Clear()
        cboAFacialHair.Items.Add("--NONE--")

        cboAComplexion.Items.Clear()
        cboAComplexion.Items.Add("--NONE--")

        cboAHairColor.Items.Clear()
        cboAHairColor.Items.Add("--NONE--")

        cboAHair.SelectedIndex = 0
        cboAHairColor.SelectedIndex = 0
        cboAComplexion.SelectedIndex = 0
        cboAMarks.SelectedIndex = 0
        cboABrows.SelectedIndex = 0
        cboAEyes.SelectedIndex = 0
        cboAFacialHair.SelectedIndex = 0

        ' These boxes must allow -1 as their minimum, or NumericUpDown throws on these
        ' assignments.
        nudAEyesType.Value = -1
        nudAUnknownType.Value = -1
        nudANoseType.Value = -1
        nudALipsType.Value = -1

        ' The selected item is expected to end in "[EditorID]", so "Guard [GuardNPC]" becomes
        ' "GuardNPC]" and then "GuardNPC". With nothing selected, SelectedItem is Nothing and the
        ' Substring call throws. An item with no "[" keeps the whole text and only loses its last
        ' character.
        Dim NPCEditorID As String = cboNPCs.SelectedItem
        NPCEditorID = NPCEditorID.Substring(NPCEditorID.IndexOf("[") + 1)
        NPCEditorID = NPCEditorID.Remove(NPCEditorID.Length - 1, 1)
        Dim NPCRecord As clsTES5Mod.clsRecord = GetNPC(NPCEditorID)

        ' A value of -1 marks that the matching field has not been seen yet.
        Dim IsFemale As Integer = -1
        Dim RaceCode As Integer = -1

        For I = 0 To NPCRecord.Fields.Count - 1
            Select Case NPCRecord.Fields.Item(I).FieldType
                Case "RNAM"
                    RaceCode = CInt(NPCRecord.Fields.Item(I).Data)
                ' Gender comes from bit 0 of the first four bytes of ACBS, read as an Int32 by
                ' BitConverter, so flags 0x00000003 give 1 (female) and 0x00000002 give 0.
                Case "ACBS"
                    'Gender
                    'Set the gender from the characteristics field
                    IsFemale = BitConverter.ToInt32(NPCRecord.Fields.Item(I).Data, 0) And 1
            End Select
            ' The loop stops once both fields are found. If either field is missing, it scans
            ' every field and that value stays -1.
            If IsFemale > -1 And RaceCode > -1 Then Exit For
        Next

        ' For a race that FaceCatalog does not report, including -1, the combos keep only
        ' "--NONE--" and the method returns before the list sorting below.
        If FaceCatalog.RaceExist(RaceCode) = False Then Exit Sub

        Dim RaceIndex As Integer = FaceCatalog.GetRaceIndex(RaceCode)

        ' IsFemale is an Integer, so any nonzero value is True here, including the -1 left when no
        ' ACBS field was found.
        If IsFemale Then
            ' Female NPCs get no facial hair choices, and that combo keeps only its "--NONE--"
            ' item.
            cboAFacialHair.Enabled = False

            For I = 0 To FaceCatalog.Items(RaceIndex).FemaleHairList.Count - 1
                cboAHair.Items.Add(FaceCatalog.Items(RaceIndex).FemaleHairList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).FemaleComplexionList.Count - 1
                cboAComplexion.Items.Add(FaceCatalog.Items(RaceIndex).FemaleComplexionList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).FemaleMarksList.Count - 1
                cboAMarks.Items.Add(FaceCatalog.Items(RaceIndex).FemaleMarksList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).FemaleBrowsList.Count - 1
                cboABrows.Items.Add(FaceCatalog.Items(RaceIndex).FemaleBrowsList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).FemaleEyesList.Count - 1
                cboAEyes.Items.Add(FaceCatalog.Items(RaceIndex).FemaleEyesList(I))
            Next

        Else
            cboAFacialHair.Enabled = True

            For I = 0 To FaceCatalog.Items(RaceIndex).MaleHairList.Count - 1
                cboAHair.Items.Add(FaceCatalog.Items(RaceIndex).MaleHairList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).MaleComplexionList.Count - 1
                cboAComplexion.Items.Add(FaceCatalog.Items(RaceIndex).MaleComplexionList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).MaleMarksList.Count - 1
                cboAMarks.Items.Add(FaceCatalog.Items(RaceIndex).MaleMarksList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).MaleBrowsList.Count - 1
                cboABrows.Items.Add(FaceCatalog.Items(RaceIndex).MaleBrowsList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).MaleEyesList.Count - 1
                cboAEyes.Items.Add(FaceCatalog.Items(RaceIndex).MaleEyesList(I))
            Next

            For I = 0 To FaceCatalog.Items(RaceIndex).FacialHairList.Count - 1
                cboAFacialHair.Items.Add(FaceCatalog.Items(RaceIndex).FacialHairList(I))
            Next
        End If

        'Common
        For I = 0 To FaceCatalog.Items(RaceIndex).HairColorList.Count - 1
            cboAHairColor.Items.Add(FaceCatalog.Items(RaceIndex).HairColorList(I))
        Next

        ' Sorting is switched on only after all items are added, so the whole list, placeholder
        ' included, is reordered at once.
        cboAHair.Sorted = True
        cboAHairColor.Sorted = True
        cboAComplexion.Sorted = True
        cboAMarks.Sorted = True
        cboABrows.Sorted = True
        cboAEyes.Sorted = True
        cboAFacialHair.Sorted = True
    End Sub

    ''' <summary>
    ''' Removes every AI package row and clears the picker's selection.
    ''' </summary>
    Public Sub ResetAIPackUI()
        flpAIPacks.Controls.Clear()
        cboAIPackList.SelectedIndex = -1
    End Sub

    Public Sub ResetSkillsUI()
        nudOneHanded.Value = 0
        nudTwoHanded.Value = 0
        nudArchery.Value = 0
        nudBlock.Value = 0
        nudSmithing.Value = 0
        nudHeavyArmor.Value = 0
        nudLightArmor.Value = 0
        nudPickpocket.Value = 0
        nudLockpicking.Value = 0
        nudSneak.Value = 0
        nudAlchemy.Value = 0
        nudSpeechcraft.Value = 0
        nudAlteration.Value = 0
        nudConjuration.Value = 0
        nudDestruction.Value = 0
        nudIllusion.Value = 0
        nudRestoration.Value = 0
        nudEnchanting.Value = 0
    End Sub

    Public Sub ResetSpellsUI()
        flpSpells.Controls.Clear()
        cboSpellList.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Clears the inventory rows, the item picker selection and the pending count together.
    ''' </summary>
    Public Sub ResetInventoryUI()
        flpInventory.Controls.Clear()
        cboInventoryList.SelectedIndex = -1
        nudInventoryCount.Value = 0
    End Sub

    ''' <summary>
    ''' Clears the faction rows, the faction picker selection and the pending rank together.
    ''' </summary>
    Public Sub ResetFactionsUI()
        flpFactions.Controls.Clear()
        cboFactionList.SelectedIndex = -1
        nudFactionRank.Value = 0
    End Sub

    ''' <summary>
    ''' Selects the first entry of each info combo, which requires each combo to hold at least one
    ''' item or the assignment throws.
    ''' </summary>
    Public Sub ResetInfoUI()
        cboInfoRace.SelectedIndex = 0
        cboInfoClass.SelectedIndex = 0
        cboInfoVoice.SelectedIndex = 0
        cboInfoCombatStyle.SelectedIndex = 0
        cboInfoCrimeFaction.SelectedIndex = 0
        cboInfoDefaultOutfit.SelectedIndex = 0
        cboInfoSleepingOutfit.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Labels the row as name plus the ID in eight uppercase hex digits, e.g. "Name [0001BCC0]".
    ''' There is no Exit For, so a repeated ID leaves the last match in place. An unknown ID still
    ''' adds a row, with a blank label and rank 0.
    ''' </summary>
    Public Sub AddFaction(ByVal Index As UInt32, ByVal Rank As Byte)
        Dim UIPanel As Panel = NewUIFactionRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)
        Dim UINumericUpDown As NumericUpDown = UIPanel.Controls.Item(1)

        For I = 0 To FACTs.Count - 1
            If Index = FACTs.Item(I).ID Then
                UILabel.Text = FACTs.Item(I).Value & " [" & Format(FACTs.Item(I).ID, "X8") & "]"
                UINumericUpDown.Value = Rank
            End If
        Next

        flpFactions.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Uses the given text as the label without any lookup, so the caller supplies the full "Name
    ''' [ID]" form.
    ''' </summary>
    Public Sub AddFaction(ByVal SelectedItem As String, ByVal Rank As Byte)
        Dim UIPanel As Panel = NewUIFactionRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)
        Dim UINumericUpDown As NumericUpDown = UIPanel.Controls.Item(1)


        UILabel.Text = SelectedItem
        UINumericUpDown.Value = Rank

        flpFactions.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Unlike factions, the label holds only the spell name with no hex ID. An ID not found in
    ''' SPELs still adds a row, with a blank label.
    ''' </summary>
    Public Sub AddSpell(ByVal Index As UInt32)
        Dim UIPanel As Panel = NewUISpellRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)

        For I = 0 To SPELs.Count - 1
            If Index = SPELs.Item(I).ID Then
                UILabel.Text = SPELs.Item(I).Value
            End If
        Next

        flpSpells.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Puts the given text straight onto the label without checking SPELs.
    ''' </summary>
    Public Sub AddSpell(ByVal ID As String)
        Dim UIPanel As Panel = NewUISpellRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)

        UILabel.Text = ID

        flpSpells.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Same lookup as AddSpell, but over PACKs: the last match sets the label, and a miss leaves it
    ''' blank.
    ''' </summary>
    Public Sub AddAIPack(ByVal Index As UInt32)
        Dim UIPanel As Panel = NewUIAIPackRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)

        For I = 0 To PACKs.Count - 1
            If Index = PACKs.Item(I).ID Then
                UILabel.Text = PACKs.Item(I).Value
            End If
        Next

        flpAIPacks.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Puts the given text straight onto the label without checking PACKs.
    ''' </summary>
    Public Sub AddAIPack(ByVal ID As String)
        Dim UIPanel As Panel = NewUIAIPackRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)

        UILabel.Text = ID

        flpAIPacks.Controls.Add(UIPanel)
    End Sub


    ''' <summary>
    ''' Looks up the item name in ITEMs, and the count is set only when the ID matches. The count
    ''' must stay within the row's 0–65535 range.
    ''' </summary>
    Public Sub AddInventory(ByVal Index As UInt32, ByVal ItemCount As UInt32)
        Dim UIPanel As Panel = NewUIInventoryRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)
        Dim UINumericUpDown As NumericUpDown = UIPanel.Controls.Item(1)


        For I = 0 To ITEMs.Count - 1
            If Index = ITEMs.Item(I).ID Then
                UILabel.Text = ITEMs.Item(I).Value
                UINumericUpDown.Value = ItemCount
            End If
        Next

        flpInventory.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Uses the given text as the label, and the count is subject to the same 0–65535 limit.
    ''' </summary>
    Public Sub AddInventory(ByVal ID As String, ByVal ItemCount As UInt32)
        Dim UIPanel As Panel = NewUIInventoryRow()
        Dim UILabel As Label = UIPanel.Controls.Item(0)
        Dim UINumericUpDown As NumericUpDown = UIPanel.Controls.Item(1)

        UILabel.Text = ID
        UINumericUpDown.Value = ItemCount

        flpInventory.Controls.Add(UIPanel)
    End Sub

    ''' <summary>
    ''' Calls Show with empty text and zero duration before showing Message on Target for Duration
    ''' milliseconds.
    ''' </summary>
    Public Sub ShowBalloon(ByVal Message As String, ByVal Target As Object, ByVal Duration As UInt32)
        ttpEntryError.Show("", Target, 0)
        ttpEntryError.Show(Message, Target, Duration)
    End Sub

#End Region
End Class
