' Loads one NPC record into the editing tabs and handles adding and deleting entries in the
' faction, spell, inventory and AI package lists. Selecting an NPC resets every tab, finds the
' record by the editor ID parsed from the combo text, then walks its fields and sends each field
' type either to a control or to an Add helper. Each of the four Add buttons checks that an NPC
' and a list entry are selected, and rejects text already shown by a panel in the target flow
' panel. The generic delete handler asks for two clicks: the first arms the button through
' DeleteTarget and timDeleteTimer, the second removes the button's panel, and a timer tick disarms
' the button.
Imports System.IO.MemoryMappedFiles
Imports Ionic.Zlib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub cboNPCs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNPCs.SelectedIndexChanged
        ' Clears any text highlight left in the combo box's edit portion by the new selection.
        cboNPCs.SelectionLength = 0
        ' With no item selected there is no form ID to read, and the details are disabled.
        If cboNPCs.SelectedIndex = -1 Then
            tbcNPCDetails.Enabled = False
            Return
        End If
        Dim sEditorID As String = CType(cboNPCs.SelectedItem, String)

        ' The editor ID is the text after the first "[" with the last character dropped, so
        ' "Name [HousecarlWhiterun]" gives "HousecarlWhiterun". This relies on the item ending in
        ' "]". Without a "[", IndexOf gives -1 and the whole string loses only its last character.
        sEditorID = sEditorID.Substring(sEditorID.IndexOf("[") + 1)
        sEditorID = sEditorID.Remove(sEditorID.Length - 1, 1)

        ' Every tab is reset before any field is read, so values from the previously shown NPC do
        ' not linger where this record has no matching field.
        ResetInfoUI()
        ResetSkillsUI()
        ResetFactionsUI()
        ResetInventoryUI()
        ResetSpellsUI()
        ResetAppearanceUI()
        ResetAIPackUI()

        ' Fields are handled in their stored order. Field types that repeat, such as SNAM, SPLO,
        ' CNTO and PKID, each add one entry, and types not listed below are skipped.
        Dim NPC As clsTES5Mod.clsRecord = GetNPC(sEditorID)

        For iFieldLoop As Integer = 0 To NPC.Fields.Count - 1
            Select Case NPC.Fields.Item(iFieldLoop).FieldType
                Case "FULL"
                    ' FULL holds a number passed to GetString, not the name text itself.
                    lblNPCName.Text = GetString(CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                Case "DNAM"
                    ' DNAM items 0 to 17 fill the eighteen skill boxes in the order written here.
                    ' Setting a NumericUpDown Value outside its Minimum and Maximum throws
                    ' ArgumentOutOfRangeException.
                    nudOneHanded.Value = CType(NPC.Fields.Item(iFieldLoop).Data(0), Decimal)
                    nudTwoHanded.Value = CType(NPC.Fields.Item(iFieldLoop).Data(1), Decimal)
                    nudArchery.Value = CType(NPC.Fields.Item(iFieldLoop).Data(2), Decimal)
                    nudBlock.Value = CType(NPC.Fields.Item(iFieldLoop).Data(3), Decimal)
                    nudSmithing.Value = CType(NPC.Fields.Item(iFieldLoop).Data(4), Decimal)
                    nudHeavyArmor.Value = CType(NPC.Fields.Item(iFieldLoop).Data(5), Decimal)
                    nudLightArmor.Value = CType(NPC.Fields.Item(iFieldLoop).Data(6), Decimal)
                    nudPickpocket.Value = CType(NPC.Fields.Item(iFieldLoop).Data(7), Decimal)
                    nudLockpicking.Value = CType(NPC.Fields.Item(iFieldLoop).Data(8), Decimal)
                    nudSneak.Value = CType(NPC.Fields.Item(iFieldLoop).Data(9), Decimal)
                    nudAlchemy.Value = CType(NPC.Fields.Item(iFieldLoop).Data(10), Decimal)
                    nudSpeechcraft.Value = CType(NPC.Fields.Item(iFieldLoop).Data(11), Decimal)
                    nudAlteration.Value = CType(NPC.Fields.Item(iFieldLoop).Data(12), Decimal)
                    nudConjuration.Value = CType(NPC.Fields.Item(iFieldLoop).Data(13), Decimal)
                    nudDestruction.Value = CType(NPC.Fields.Item(iFieldLoop).Data(14), Decimal)
                    nudIllusion.Value = CType(NPC.Fields.Item(iFieldLoop).Data(15), Decimal)
                    nudRestoration.Value = CType(NPC.Fields.Item(iFieldLoop).Data(16), Decimal)
                    nudEnchanting.Value = CType(NPC.Fields.Item(iFieldLoop).Data(17), Decimal)
                Case "SNAM"
                    ' Each SNAM field adds one faction together with its rank.
                    AddFaction(NPC.Fields.Item(iFieldLoop).Data.ID, NPC.Fields.Item(iFieldLoop).Data.Rank)
                Case "RNAM"
                    ' GetValue turns the form ID into the text for the lookup. If that text is not
                    ' among the combo's items, setting SelectedItem leaves SelectedIndex where the
                    ' reset put it.
                    cboInfoRace.SelectedItem = GetValue(RACEs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoRace.SelectionLength = 0
                Case "CNAM"
                    cboInfoClass.SelectedItem = GetValue(CLASes, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoClass.SelectionLength = 0
                Case "VTCK"
                    cboInfoVoice.SelectedItem = GetValue(VTYPs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoVoice.SelectionLength = 0
                Case "ZNAM"
                    cboInfoCombatStyle.SelectedItem = GetValue(CSTYs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoCombatStyle.SelectionLength = 0
                Case "CRIF"
                    ' The item is matched as name, " [", the form ID as eight uppercase hex
                    ' digits, then "]". For example, ID 0x2A gives "Name [0000002A]", so the
                    ' combo's items must be built in the same format.
                    cboInfoCrimeFaction.SelectedItem = GetValue(FACTs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger)) & " [" & Format(NPC.Fields.Item(iFieldLoop).Data, "X8") & "]"
                    cboInfoCrimeFaction.SelectionLength = 0
                Case "DOFT"
                    ' The default and sleeping outfits both resolve through the same OTFTs lookup.
                    cboInfoDefaultOutfit.SelectedItem = GetValue(OTFTs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoDefaultOutfit.SelectionLength = 0
                Case "SOFT"
                    cboInfoSleepingOutfit.SelectedItem = GetValue(OTFTs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    cboInfoSleepingOutfit.SelectionLength = 0
                Case "AIDT"
                    ' AIDT bytes 0, 1, 3, 4 and 5 are used directly as combo indexes, so each must
                    ' be less than that combo's item count or SelectedIndex throws. Byte 2 is the
                    ' energy value.
                    cboInfoAggression.SelectedIndex = CType(NPC.Fields.Item(iFieldLoop).Data(0), Integer)
                    cboInfoConfidence.SelectedIndex = CType(NPC.Fields.Item(iFieldLoop).Data(1), Integer)
                    nudInfoEnergy.Value = CType(NPC.Fields.Item(iFieldLoop).Data(2), Decimal)
                    cboInfoMorality.SelectedIndex = CType(NPC.Fields.Item(iFieldLoop).Data(3), Integer)
                    cboInfoMood.SelectedIndex = CType(NPC.Fields.Item(iFieldLoop).Data(4), Integer)
                    cboInfoAssistance.SelectedIndex = CType(NPC.Fields.Item(iFieldLoop).Data(5), Integer)
                Case "SPLO"
                    AddSpell(NPC.Fields.Item(iFieldLoop).Data)
                Case "CNTO"
                    ' The CNTO ID is converted to UInt32 before it is passed on. The count is
                    ' passed unchanged.
                    AddInventory(Convert.ToUInt32(NPC.Fields.Item(iFieldLoop).Data.ID), NPC.Fields.Item(iFieldLoop).Data.Count)
                Case "PKID"
                    AddAIPack(NPC.Fields.Item(iFieldLoop).Data)
                Case "PNAM"
                    ' Head parts are sorted by words in their looked-up name, and the order of the
                    ' tests matters. "FemaleHairLine01" contains "Hair" but is kept out of the
                    ' hair branch, matches none of the later words, and so ends at the message
                    ' box.
                    Dim sPart As String = GetValue(HDPTs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    If Not sPart.Contains("HairLine") And sPart.Contains("Hair") Then
                        cboAHair.SelectedItem = sPart
                    ElseIf sPart.Contains("Marks") Then
                        cboAMarks.SelectedItem = sPart
                    ElseIf sPart.Contains("Brows") Then
                        cboABrows.SelectedItem = sPart
                    ElseIf sPart.Contains("Eyes") Then
                        cboAEyes.SelectedItem = sPart
                    ElseIf sPart.Contains("Beard") Or sPart.Contains("Mustache") Then
                        cboAFacialHair.SelectedItem = sPart
                    Else
                        MessageBox.Show("Unexpected Part Encountered: " & sPart)
                    End If
                Case "FTST"
                    Dim sTexture As String = GetValue(TXSTs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    ' The texture is selected only if the combo already lists it. Otherwise the
                    ' message box is shown and the reset selection stays.
                    If cboAComplexion.Items.Contains(sTexture) Then
                        cboAComplexion.SelectedItem = sTexture
                    Else
                        MessageBox.Show("Unexpected Texture Encountered: " & sTexture)
                    End If
                Case "HCLF"
                    Dim sColor As String = GetValue(CLFMs, CType(NPC.Fields.Item(iFieldLoop).Data, UInteger))
                    If cboAHairColor.Items.Contains(sColor) Then
                        cboAHairColor.SelectedItem = sColor
                    Else
                        MessageBox.Show("Unexpected Hair Color Encountered: " & sColor)
                    End If
                Case "NAMA"
                    ' NAMA is read as four Int32 values at byte offsets 0, 4, 8 and 12, in the
                    ' machine's byte order. Fewer than 16 bytes makes BitConverter throw.
                    nudAEyesType.Value = BitConverter.ToInt32(NPC.Fields.Item(iFieldLoop).Data, &H0)
                    nudAUnknownType.Value = BitConverter.ToInt32(NPC.Fields.Item(iFieldLoop).Data, &H4)
                    nudANoseType.Value = BitConverter.ToInt32(NPC.Fields.Item(iFieldLoop).Data, &H8)
                    nudALipsType.Value = BitConverter.ToInt32(NPC.Fields.Item(iFieldLoop).Data, &HC)
                Case "ACBS"
                    ' Data(0) is one flag word: bit 0x1 enables the stance combo, 0x2 sets
                    ' Essential and 0x10 sets Auto Level. For example, 0x13 enables stance and
                    ' sets both Essential and Auto Level to index 1.
                    Dim sFlags As UShort = CType(NPC.Fields.Item(iFieldLoop).Data(0), UShort)
                    If (sFlags And &H1) <> 0 Then
                        cboInfoStance.Enabled = True
                    Else
                        cboInfoStance.Enabled = False
                    End If
                    If (sFlags And &H2) <> 0 Then
                        cboInfoEssential.SelectedIndex = 1
                    Else
                        cboInfoEssential.SelectedIndex = 0
                    End If
                    If (sFlags And &H10) <> 0 Then
                        cboInfoAutoLevel.SelectedIndex = 1
                    Else
                        cboInfoAutoLevel.SelectedIndex = 0
                    End If
                    ' Data(1) is not read. Data(2) is a second flag word in which bit 0x8 picks
                    ' the stance and bit 0x10 picks Loot Corpse.
                    sFlags = CType(NPC.Fields.Item(iFieldLoop).Data(2), UShort)
                    If (sFlags And &H8) <> 0 Then
                        cboInfoStance.SelectedIndex = 1
                    Else
                        cboInfoStance.SelectedIndex = 0
                    End If
                    If (sFlags And &H10) <> 0 Then
                        cboInfoLootCorpse.SelectedIndex = 1
                    Else
                        cboInfoLootCorpse.SelectedIndex = 0
                    End If
            End Select
        Next iFieldLoop

        ' An NPC is selected here, as the check at the top returns without one.
        tbcNPCDetails.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds the selected faction with the rank from nudFactionRank, unless an NPC or a faction is
    ''' missing or the faction is already listed.
    ''' </summary>
    Private Sub btnFactionAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFactionAdd.Click
        If cboNPCs.SelectedIndex = -1 Then
            ShowBalloon("No NPC selected.", cboNPCs, 1500)
            Exit Sub
        End If

        If cboFactionList.SelectedIndex = -1 Then
            ShowBalloon("No faction selected.", cboFactionList, 1500)
            Exit Sub
        End If

        ' A duplicate is found by comparing the first child of every Panel in flpFactions with the
        ' selected text. Controls that are not panels are skipped.
        For iFactionLoop As Integer = 0 To flpFactions.Controls.Count - 1
            If TypeOf flpFactions.Controls.Item(iFactionLoop) Is Panel AndAlso flpFactions.Controls.Item(iFactionLoop).Controls.Item(0).Text = cboFactionList.SelectedItem Then
                ShowBalloon("Duplicate faction selected.", cboFactionList, 1500)
                Exit Sub
            End If
        Next iFactionLoop

        ' Convert.ToByte rounds a fractional rank to the nearest even number (2.5 gives 2) and
        ' throws OverflowException outside 0 to 255.
        AddFaction(cboFactionList.SelectedItem, Convert.ToByte(nudFactionRank.Value))
    End Sub

    ''' <summary>
    ''' Deletion takes two clicks on the same button. Clicking a different button moves the armed
    ''' state to that button, and the timer disarms the button if no second click comes.
    ''' </summary>
    Private Sub btnGenericDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The timer is stopped first, so a tick cannot fire partway through this click and each
        ' new arming restarts the full countdown.
        timDeleteTimer.Stop()

        Dim btnSender As Button = CType(sender, Button)
        If DeleteTarget Is Nothing Then
            btnSender.Text = "Confirm?"
            DeleteTarget = btnSender
            timDeleteTimer.Start()
        ElseIf DeleteTarget IsNot btnSender Then
            ' The previously armed button gets its "Delete" text back before the new one is armed.
            DeleteTarget.Text = "Delete"
            btnSender.Text = "Confirm?"
            DeleteTarget = btnSender
            timDeleteTimer.Start()
        ElseIf DeleteTarget Is btnSender Then
            ' The handler is detached, then the button's parent panel is removed from its
            ' container and disposed, which also disposes the button.
            RemoveHandler btnSender.Click, AddressOf btnGenericDelete_Click
            btnSender.Parent.Parent.Controls.Remove(btnSender.Parent)
            btnSender.Parent.Dispose()
            ' Clearing the target makes the next click start from the unarmed state. The timer was
            ' already stopped at the top, so it has nothing left to revert.
            DeleteTarget = Nothing
        End If
    End Sub

    ''' <summary>
    ''' This tick runs only while a button is armed, because the timer is started only right after
    ''' DeleteTarget is set and is stopped whenever the target is cleared. DeleteTarget is therefore
    ''' never Nothing here.
    ''' </summary>
    Private Sub timDeleteTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timDeleteTimer.Tick
        DeleteTarget.Text = "Delete"
        DeleteTarget = Nothing
        timDeleteTimer.Stop()
    End Sub

    Private Sub btnSpellAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSpellAdd.Click
        If cboNPCs.SelectedIndex = -1 Then
            ShowBalloon("No NPC selected.", cboNPCs, 1500)
            Exit Sub
        End If

        If cboSpellList.SelectedIndex = -1 Then
            ShowBalloon("No spell selected.", cboSpellList, 1500)
            Exit Sub
        End If

        ' The duplicate check works as it does for factions, matching the first child of each
        ' Panel against the selected spell text.
        For iSpellLoop As Integer = 0 To flpSpells.Controls.Count - 1
            If TypeOf flpSpells.Controls.Item(iSpellLoop) Is Panel AndAlso flpSpells.Controls.Item(iSpellLoop).Controls.Item(0).Text = cboSpellList.SelectedItem Then
                ShowBalloon("Duplicate spell selected.", cboSpellList, 1500)
                Exit Sub
            End If
        Next iSpellLoop

        AddSpell(cboSpellList.SelectedItem)
    End Sub

    Private Sub btnInventoryAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnInventoryAdd.Click
        If cboNPCs.SelectedIndex = -1 Then
            ShowBalloon("No NPC selected.", cboNPCs, 1500)
            Exit Sub
        End If

        If cboInventoryList.SelectedIndex = -1 Then
            ShowBalloon("No item selected.", cboInventoryList, 1500)
            Exit Sub
        End If

        ' This rejects zero and negative quantities alike.
        If nudInventoryCount.Value < 1 Then
            ShowBalloon("Zero quantity selected.", nudInventoryCount, 1500)
            Exit Sub
        End If

        For iInventoryLoop As Integer = 0 To flpInventory.Controls.Count - 1
            If TypeOf flpInventory.Controls.Item(iInventoryLoop) Is Panel AndAlso flpInventory.Controls.Item(iInventoryLoop).Controls.Item(0).Text = cboInventoryList.SelectedItem Then
                ShowBalloon("Duplicate item selected.", cboInventoryList, 1500)
                Exit Sub
            End If
        Next iInventoryLoop

        ' Convert.ToUInt32 rounds a fractional count to the nearest even whole number, so 2.5
        ' gives 2.
        AddInventory(cboInventoryList.SelectedItem, Convert.ToUInt32(nudInventoryCount.Value))
    End Sub

    Private Sub btnAIPackAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAIPackAdd.Click
        If cboNPCs.SelectedIndex = -1 Then
            ShowBalloon("No NPC selected.", cboNPCs, 1500)
            Exit Sub
        End If

        If cboAIPackList.SelectedIndex = -1 Then
            ShowBalloon("No AI Package selected.", cboAIPackList, 1500)
            Exit Sub
        End If

        ' This is the same first-child text comparison, applied to the panels in flpAIPacks.
        For iAIPackLoop As Integer = 0 To flpAIPacks.Controls.Count - 1
            If TypeOf flpAIPacks.Controls.Item(iAIPackLoop) Is Panel AndAlso flpAIPacks.Controls.Item(iAIPackLoop).Controls.Item(0).Text = cboAIPackList.SelectedItem Then
                ShowBalloon("Duplicate AIPack selected.", cboAIPackList, 1500)
                Exit Sub
            End If
        Next iAIPackLoop

        AddAIPack(cboAIPackList.SelectedItem)
    End Sub
End Class
