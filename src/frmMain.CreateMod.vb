' Turns the NPC shown in the window into a plugin and, when its head parts changed enough, a face
' mesh written beside it. btnCreateMod_Click drives the path: CloneCurrentNPC copies the selected
' record and overwrites its fields with what the tabs hold, GetNewNPCNif compares the clone's
' head-part IDs with those of the stored record and assembles a new mesh, and then the mesh and
' the .esp are written in that order. SetComboField and ReplaceNPCFields swap whole groups of
' fields in the clone at the place where the first old one stood. GetHeadPartFormIDs sorts head
' parts into slots by words in their names, and the PNAM replacement in CloneCurrentNPC uses the
' same words, so the two agree on which parts the appearance tab controls. Record lists such as
' HDPTs, SPELs and ITEMs are the tables that GetIndex and GetValue look IDs and names up in.
Option Explicit On

Imports Skyrim_NPC_Editor.clsTES5Mod

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on a clone, so this handler never changes the record in NPCs. The mesh, when there is
    ''' one, is written before the .esp, and cancelling the save dialog writes nothing at all.
    ''' </summary>
    Private Sub btnCreateMod_Click(sender As Object, e As EventArgs) Handles btnCreateMod.Click
        ' CloneCurrentNPC parses the editor ID out of SelectedItem, so nothing may run while the
        ' index is -1.
        If cboNPCs.SelectedIndex = -1 Then
            ShowBalloon("No NPC selected.", cboNPCs, 1500)
            Return
        End If

        Dim CurrentNPC As clsRecord
        Dim NewNif As clsNif
        Dim lpIndex As Integer
        Dim TES5Mod As clsTES5ModFile
        Dim niffile As clsNifFile
        Dim savefile As String

        ' The clone comes first because GetNewNPCNif compares the clone's head-part IDs with those
        ' of the stored record that has the same ID.
        CurrentNPC = CloneCurrentNPC()
        NewNif = GetNewNPCNif(CurrentNPC)

        ' The first EDID field names the default file, e.g. editor ID "MyGuard" gives
        ' "MyGuard.esp". Without an EDID, the dialog keeps whatever FileName it held before.
        For lpIndex = 0 To CurrentNPC.Fields.Count - 1
            If CurrentNPC.Fields(lpIndex).FieldType = "EDID" Then
                sfdSave.FileName = CurrentNPC.Fields(lpIndex).Data & ".esp"
                Exit For
            End If
        Next

        If sfdSave.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' NewNif is Nothing when GetNewNPCNif found no head change that needs a new mesh, and
            ' then only the .esp is written.
            If NewNif IsNot Nothing Then
                niffile = New clsNifFile
                ' Everything from the last separator on is cut off, which leaves the plugin's
                ' folder. For example, "C:\Mods\MyGuard.esp" gives
                ' "C:\Mods\meshes\actors\character\facegendata\facegeom\skyrim.esm\".
                savefile = sfdSave.FileName.Remove(sfdSave.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar)) & "\meshes\actors\character\facegendata\facegeom\skyrim.esm\"
                ' CreateDirectory makes every missing level of that path and leaves existing
                ' levels alone.
                IO.Directory.CreateDirectory(savefile)
                ' The mesh is named by the NPC's ID as eight lowercase, zero-padded hex digits,
                ' e.g. ID &H1A2B3 gives "0001a2b3.nif".
                niffile.WriteNif(NewNif, savefile & CurrentNPC.ID.ToString("x8") & ".nif")
            End If

            TES5Mod = New clsTES5ModFile
            ' FileMode.Create replaces any existing file of that name, so an earlier plugin at the
            ' same path is overwritten.
            TES5Mod.TES5ModStream = New IO.FileStream(sfdSave.FileName, IO.FileMode.Create)
            ' The Finally closes the stream even when WriteESPFile throws. The exception still
            ' leaves the handler, so neither message box appears in that case.
            Try
                TES5Mod.WriteESPFile(CurrentNPC)
            Finally
                TES5Mod.TES5ModStream.Close()
            End Try

            If NewNif IsNot Nothing Then
                ' The wording depends on NewNif because only then were two files written.
                MessageBox.Show("Files Created." & vbCrLf & vbCrLf & _
                                "Remember to include related mesh file in" & vbCrLf & _
                                "'meshes' folder when applying the mod.")
            Else
                MessageBox.Show(".esp File Created.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a clone of the NPC that the window shows, holding every value the tabs hold, ready
    ''' for WriteESPFile and GetNewNPCNif. The record in NPCs stays as it was.
    ''' </summary>
    Public Function CloneCurrentNPC() As clsRecord
        Dim NewNPC As clsRecord
        Dim NPCEditorID As String
        Dim ItemText As String
        Dim Data() As Byte
        Dim NewFields As List(Of clsField)
        Dim lpIndex As Integer

        ' The editor ID is found as cboNPCs_SelectedIndexChanged finds it, between the brackets.
        NPCEditorID = cboNPCs.SelectedItem
        ' IndexOf finds the first "[" and Remove drops the last character, which is taken to be
        ' "]". For example, "Guard [MyGuard]" becomes "MyGuard]" and then "MyGuard".
        NPCEditorID = NPCEditorID.Substring(NPCEditorID.IndexOf("[") + 1)
        NPCEditorID = NPCEditorID.Remove(NPCEditorID.Length - 1, 1)
        ' GetNPC looks the record up by that editor ID; GetNewNPCNif later fetches the same record
        ' again by its numeric ID.
        NewNPC = GetNPC(NPCEditorID).Clone

        ' Byte() payloads are copies in the clone and are changed in place. Any other payload is
        ' shared with the record in NPCs, so it is replaced and never changed.
        For lpIndex = 0 To NewNPC.Fields.Count - 1
            With NewNPC.Fields(lpIndex)
                ' Only these five field types take values from the tabs inside this loop. The
                ' list-based and single-ID fields are swapped in whole after the loop.
                Select Case .FieldType
                    Case "FULL"
                        ' The plugin is written without the localized flag, so names are text.
                        .Data = GetString(CUInt(.Data))
                    Case "SHRT"
                        ' SHRT holds a string ID in its first four bytes, read as a UInt32. The
                        ' field's Byte() payload is then replaced by the text that GetString gives
                        ' for that ID.
                        .Data = GetString(BitConverter.ToUInt32(.Data, 0))
                    Case "DNAM"
                        ' Data refers to the clone's own array, so each write below changes the
                        ' field itself. Each skill takes one byte, bytes 0 to 17 in this order,
                        ' and a box value outside 0 to 255 does not fit a byte and throws.
                        Data = .Data
                        Data(0) = nudOneHanded.Value
                        Data(1) = nudTwoHanded.Value
                        Data(2) = nudArchery.Value
                        Data(3) = nudBlock.Value
                        Data(4) = nudSmithing.Value
                        Data(5) = nudHeavyArmor.Value
                        Data(6) = nudLightArmor.Value
                        Data(7) = nudPickpocket.Value
                        Data(8) = nudLockpicking.Value
                        Data(9) = nudSneak.Value
                        Data(10) = nudAlchemy.Value
                        Data(11) = nudSpeechcraft.Value
                        Data(12) = nudAlteration.Value
                        Data(13) = nudConjuration.Value
                        Data(14) = nudDestruction.Value
                        Data(15) = nudIllusion.Value
                        Data(16) = nudRestoration.Value
                        Data(17) = nudEnchanting.Value
                    Case "AIDT"
                        Data = .Data
                        ' Each combo's index is stored as the byte value, so item order in the
                        ' combo must match the numbering the field uses. A combo with no selection
                        ' gives -1, which cannot be stored as a byte.
                        Data(0) = cboInfoAggression.SelectedIndex
                        Data(1) = cboInfoConfidence.SelectedIndex
                        Data(2) = nudInfoEnergy.Value
                        Data(3) = cboInfoMorality.SelectedIndex
                        Data(4) = cboInfoMood.SelectedIndex
                        Data(5) = cboInfoAssistance.SelectedIndex
                    Case "ACBS"
                        ' Essential is bit &H2 and auto level bit &H10 of byte 0; stance is bit &H8
                        ' and loot corpse bit &H10 of byte 2. Every other bit is kept.
                        Data = .Data
                        ' Worked example: byte 0 of &H13, with essential at index 0 and auto level
                        ' at index 1, gives &H13 And Not &H12 = &H01, then Or &H10 = &H11. The
                        ' combo indices must be 0 or 1, because a larger index would spill into
                        ' other bits.
                        Data(0) = (Data(0) And Not &H12) Or cboInfoEssential.SelectedIndex * &H2 Or cboInfoAutoLevel.SelectedIndex * &H10
                        ' Worked example: byte 2 of &HFF, with stance at index 0 and loot corpse
                        ' at index 1, gives &HFF And Not &H18 = &HE7, then Or &H10 = &HF7.
                        Data(2) = (Data(2) And Not &H18) Or cboInfoStance.SelectedIndex * &H8 Or cboInfoLootCorpse.SelectedIndex * &H10
                End Select
            End With
        Next

        ' Each call swaps one single-ID field in place. A combo set to "--NONE--" or with no
        ' selection removes that field from the clone altogether.
        SetComboField(NewNPC, "RNAM", cboInfoRace, RACEs)
        SetComboField(NewNPC, "CNAM", cboInfoClass, CLASes)
        SetComboField(NewNPC, "VTCK", cboInfoVoice, VTYPs)
        SetComboField(NewNPC, "ZNAM", cboInfoCombatStyle, CSTYs)
        ' Both outfit fields draw their IDs from the same OTFTs list.
        SetComboField(NewNPC, "DOFT", cboInfoDefaultOutfit, OTFTs)
        SetComboField(NewNPC, "SOFT", cboInfoSleepingOutfit, OTFTs)
        SetComboField(NewNPC, "FTST", cboAComplexion, TXSTs)
        SetComboField(NewNPC, "HCLF", cboAHairColor, CLFMs)

        ' The crime faction combo holds "Name [XXXXXXXX]", the ID in hex between the brackets.
        NewFields = New List(Of clsField)
        ItemText = cboInfoCrimeFaction.SelectedItem
        ' The eight characters after the last "[" are parsed as base 16, e.g. "Town Guard
        ' [0001A2B3]" gives &H1A2B3. A bracket that holds fewer than eight hex digits does not
        ' parse.
        If cboInfoCrimeFaction.SelectedIndex > -1 AndAlso ItemText <> "--NONE--" Then
            NewFields.Add(New clsField With {.FieldType = "CRIF", .Data = Convert.ToUInt32(ItemText.Substring(ItemText.LastIndexOf("[") + 1, 8), 16)})
        End If
        ' An empty list removes any CRIF, so picking "--NONE--" drops the crime faction.
        ReplaceNPCFields(NewNPC, NewFields, Function(Field) Field.FieldType = "CRIF")

        ' One SNAM per faction row, with the ID from the label's brackets and the rank from its box.
        NewFields = New List(Of clsField)
        ' Each row holds a label as control 0, read for its "[ID]", and a NumericUpDown as control
        ' 1 for the rank. Rows are written in panel order.
        For lpIndex = 0 To flpFactions.Controls.Count - 1
            ItemText = flpFactions.Controls(lpIndex).Controls(0).Text
            ' Every row gets Flags as New Byte(2), three zero bytes, so flags the stored SNAM
            ' fields had are not carried over.
            NewFields.Add(New clsField With {.FieldType = "SNAM", .Data = New clsSNAM With {
                .ID = Convert.ToUInt32(ItemText.Substring(ItemText.LastIndexOf("[") + 1, 8), 16),
                .Rank = CType(flpFactions.Controls(lpIndex).Controls(1), NumericUpDown).Value,
                .Flags = New Byte(2) {}}})
        Next
        ' All old SNAM fields are removed and the rows take the place of the first one, so
        ' factions removed in the panel vanish and added ones appear.
        ReplaceNPCFields(NewNPC, NewFields, Function(Field) Field.FieldType = "SNAM")

        ' SPCT counts the SPLO fields that follow it, and COCT the CNTO fields.
        NewFields = New List(Of clsField)
        For lpIndex = 0 To flpSpells.Controls.Count - 1
            ' GetIndex turns each row's label text back into the spell's ID from SPELs.
            NewFields.Add(New clsField With {.FieldType = "SPLO", .Data = GetIndex(SPELs, flpSpells.Controls(lpIndex).Controls(0).Text)})
        Next
        ' The count is taken before the Insert, so it excludes SPCT itself: three rows give SPCT 3
        ' followed by three SPLO. With no rows neither field type is written, so both are removed.
        If NewFields.Count > 0 Then NewFields.Insert(0, New clsField With {.FieldType = "SPCT", .Data = CUInt(NewFields.Count)})
        ' SPCT and SPLO are matched together, so the new group lands where the old count or the
        ' first old spell stood.
        ReplaceNPCFields(NewNPC, NewFields, Function(Field) Field.FieldType = "SPCT" Or Field.FieldType = "SPLO")

        NewFields = New List(Of clsField)
        For lpIndex = 0 To flpInventory.Controls.Count - 1
            ' Each inventory row gives one CNTO: the item ID comes from its label through ITEMs
            ' and the count from its NumericUpDown.
            NewFields.Add(New clsField With {.FieldType = "CNTO", .Data = New clsCNTO With {
                .ID = GetIndex(ITEMs, flpInventory.Controls(lpIndex).Controls(0).Text),
                .Count = CType(flpInventory.Controls(lpIndex).Controls(1), NumericUpDown).Value}})
        Next
        ' This counts the same way as SPCT: two rows give COCT 2 followed by two CNTO.
        If NewFields.Count > 0 Then NewFields.Insert(0, New clsField With {.FieldType = "COCT", .Data = CUInt(NewFields.Count)})
        ReplaceNPCFields(NewNPC, NewFields, Function(Field) Field.FieldType = "COCT" Or Field.FieldType = "CNTO")

        NewFields = New List(Of clsField)
        For lpIndex = 0 To flpAIPacks.Controls.Count - 1
            ' AI packages carry no count field; each row becomes one PKID, in panel order.
            NewFields.Add(New clsField With {.FieldType = "PKID", .Data = GetIndex(PACKs, flpAIPacks.Controls(lpIndex).Controls(0).Text)})
        Next
        ReplaceNPCFields(NewNPC, NewFields, Function(Field) Field.FieldType = "PKID")

        ' Head parts of the kinds the appearance tab shows come from its combos, sorted by the same
        ' words as in GetHeadPartFormIDs; head parts of other kinds stay.
        NewFields = New List(Of clsField)
        ' New PNAMs follow this combo order: hair, marks, brows, eyes, facial hair. A combo set to
        ' "--NONE--" adds nothing, so that part is dropped.
        For Each PartCombo As ComboBox In {cboAHair, cboAMarks, cboABrows, cboAEyes, cboAFacialHair}
            If PartCombo.SelectedIndex > -1 AndAlso PartCombo.SelectedItem <> "--NONE--" Then
                NewFields.Add(New clsField With {.FieldType = "PNAM", .Data = GetIndex(HDPTs, PartCombo.SelectedItem)})
            End If
        Next
        ' Only PNAMs whose part name falls in one of those five kinds are removed. And binds
        ' before Or, so a name containing "HairLine" does not count as hair here, and that part
        ' stays along with any other kind.
        ReplaceNPCFields(NewNPC, NewFields, Function(Field)
                                                If Field.FieldType <> "PNAM" Then Return False
                                                Dim Part As String = GetValue(HDPTs, CUInt(Field.Data))
                                                ' Contains is case-sensitive, so a name must hold
                                                ' the words exactly as written; "hair" in lower case
                                                ' does not count.
                                                Return (Not Part.Contains("HairLine") And Part.Contains("Hair")) Or Part.Contains("Marks") Or Part.Contains("Brows") _
                                                    Or Part.Contains("Eyes") Or Part.Contains("Beard") Or Part.Contains("Mustache")
                                            End Function)

        ' NAMA holds the four appearance numbers as 4-byte integers.
        Data = BitConverter.GetBytes(CInt(nudAEyesType.Value)).Concat(BitConverter.GetBytes(CInt(nudAUnknownType.Value))) _
            .Concat(BitConverter.GetBytes(CInt(nudANoseType.Value))).Concat(BitConverter.GetBytes(CInt(nudALipsType.Value))).ToArray
        ' The 16 bytes hold eyes at 0 to 3, the unknown value at 4 to 7, nose at 8 to 11 and lips
        ' at 12 to 15, in the machine's byte order, and CInt rounds each box value. Any old NAMA
        ' is replaced, or the new one is appended when there was none.
        ReplaceNPCFields(NewNPC, New List(Of clsField) From {New clsField With {.FieldType = "NAMA", .Data = Data}}, Function(Field) Field.FieldType = "NAMA")

        ' WriteNPCField writes each Size as it stands, so each is set to its payload's byte count.
        For lpIndex = 0 To NewNPC.Fields.Count - 1
            ' GetSize counts six bytes beyond the payload, so a field whose GetSize is 10 gets
            ' Size 4. This runs last so that the fields created above are sized as well.
            NewNPC.Fields(lpIndex).Size = NewNPC.Fields(lpIndex).GetSize - 6
        Next

        Return NewNPC
    End Function

    ''' <summary>
    ''' Gives NPC the ID of the combo's item in Records as its FieldType field; "--NONE--" means
    ''' no such field.
    ''' </summary>
    Private Sub SetComboField(ByVal NPC As clsRecord, ByVal FieldType As String, ByVal Source As ComboBox, ByVal Records As List(Of clsListItem))
        Dim NewFields As New List(Of clsField)

        ' An empty NewFields makes the ReplaceNPCFields call below a pure removal.
        If Source.SelectedIndex > -1 AndAlso Source.SelectedItem <> "--NONE--" Then
            NewFields.Add(New clsField With {.FieldType = FieldType, .Data = GetIndex(Records, Source.SelectedItem)})
        End If
        ' The lambda captures FieldType, so only fields of exactly that type are replaced.
        ReplaceNPCFields(NPC, NewFields, Function(Field) Field.FieldType = FieldType)
    End Sub

    ''' <summary>
    ''' Removes the fields that Matches picks and puts NewFields where the first of them stood, or at
    ''' the end of the record when it had none.
    ''' </summary>
    Private Sub ReplaceNPCFields(ByVal NPC As clsRecord, ByVal NewFields As List(Of clsField), ByVal Matches As Func(Of clsField, Boolean))
        ' Starting at Count means NewFields are appended when no field matches.
        Dim InsertIndex As Integer = NPC.Fields.Count
        Dim lpIndex As Integer

        ' Walking backwards keeps RemoveAt from shifting fields not yet visited, and InsertIndex
        ' ends on the lowest match. For example, [A, S1, B, S2] with S matched: S2 goes at 3, S1
        ' goes at 1, which leaves [A, B], and the new fields go in at 1, giving [A, new..., B].
        ' Matches that were spread out end up together.
        For lpIndex = NPC.Fields.Count - 1 To 0 Step -1
            If Matches(NPC.Fields(lpIndex)) Then
                NPC.Fields.RemoveAt(lpIndex)
                InsertIndex = lpIndex
            End If
        Next
        NPC.Fields.InsertRange(InsertIndex, NewFields)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no new mesh is needed. Otherwise it builds one from the NPC's current
    ''' mesh, taking each changed head part from a catalog mesh and each unchanged part from the
    ''' current mesh, then recolours the hair-like parts and merges their bones. A part whose ID is
    ''' -1 is not copied from any mesh.
    ''' </summary>
    Public Function GetNewNPCNif(NewNPC As clsRecord) As clsNif
        Dim NewNPCFormIDs As clsHeadPartFormIDs
        Dim OldNPCFormIDs As clsHeadPartFormIDs
        Dim OriginalNif As clsNif
        Dim NewNif As clsNif
        Dim TempNif As clsNif
        Dim lpIndex As Integer
        Dim InitialHaircolor As clsColor3

        NewNPCFormIDs = GetHeadPartFormIDs(NewNPC)
        ' The old IDs come from the stored record with the same ID, which CloneCurrentNPC left as
        ' it was.
        OldNPCFormIDs = GetHeadPartFormIDs(GetNPC(NewNPC.ID))

        'If original and new FormIDs are the same then return nothing.
        If NewNPCFormIDs = OldNPCFormIDs Then
            Return Nothing
        End If

        'If the mesh FormIDs are the same and the haircolor is -1
        'then return nothing. A recolored/regened head is unnecessary.
        If NewNPCFormIDs.HasSameMeshFormIDs(OldNPCFormIDs) And NewNPCFormIDs.HairColorFormID = -1 Then
            Return Nothing
        End If

        ' Header, footer, root, mouth and head always come from the NPC's current mesh; only the
        ' parts after them can come from a catalog mesh.
        OriginalNif = GetNPCNif(NewNPC.ID)
        NewNif = New clsNif

        NewNif.NiHeader = OriginalNif.NiHeader.Clone
        NewNif.NiFooter = OriginalNif.NiFooter.Clone

        'Add Actor-Root
        NewNif.HeadStructure = New clsNPCHeadStructure
        NewNif.HeadStructure.Root = OriginalNif.HeadStructure.Root
        NewNif.HeadStructure.RootName = OriginalNif.HeadStructure.RootName
        NewNif.HeadStructure.PartsRoot = OriginalNif.HeadStructure.PartsRoot
        NewNif.HeadStructure.PartsRootName = OriginalNif.HeadStructure.PartsRootName

        'Add Mouth
        NewNif.HeadStructure.Mouth = OriginalNif.HeadStructure.Mouth
        NewNif.HeadStructure.MouthName = OriginalNif.HeadStructure.MouthName
        NewNif.HeadStructure.MouthStructure = OriginalNif.HeadStructure.MouthStructure
        ' Each skin bone is added once, matched by name in BonesName. Bones and BonesName grow
        ' together, so one index refers to the same bone in both. Every part below merges its
        ' bones the same way.
        If NewNif.HeadStructure.MouthStructure.SkinBones IsNot Nothing Then
            For lpIndex = 0 To NewNif.HeadStructure.MouthStructure.SkinBones.Count - 1
                If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.MouthStructure.SkinBonesName(lpIndex)) Then
                    NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.MouthStructure.SkinBones(lpIndex))
                    NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.MouthStructure.SkinBonesName(lpIndex))
                End If
            Next
        End If

        'Add Head
        NewNif.HeadStructure.Head = OriginalNif.HeadStructure.Head
        NewNif.HeadStructure.HeadName = OriginalNif.HeadStructure.HeadName
        NewNif.HeadStructure.HeadStructure = OriginalNif.HeadStructure.HeadStructure
        ' The head's bones are merged after the mouth's, so a bone both share keeps the mouth's
        ' entry.
        If NewNif.HeadStructure.HeadStructure.SkinBones IsNot Nothing Then
            For lpIndex = 0 To NewNif.HeadStructure.HeadStructure.SkinBones.Count - 1
                If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HeadStructure.SkinBonesName(lpIndex)) Then
                    NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HeadStructure.SkinBones(lpIndex))
                    NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HeadStructure.SkinBonesName(lpIndex))
                End If
            Next
        End If

        'Hair Shader
        InitialHaircolor = Nothing
        ' The colour source is the current mesh when the hair colour ID is unchanged or negative.
        ' Otherwise it is the catalog mesh for the clone's race and new hair colour.
        If NewNPCFormIDs.HairColorFormID = OldNPCFormIDs.HairColorFormID Or NewNPCFormIDs.HairColorFormID < 0 Then
            TempNif = OriginalNif
        Else
            TempNif = GetNPCNif(FaceCatalog.GetHairColorMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.HairColorFormID))
        End If
        ' The colour comes from the first part that has one, in the order hair, hairline, shaved
        ' hair, facial hair, facial hair bit, brows.
        If Not TempNif.HeadStructure.Hair Is Nothing AndAlso Not TempNif.HeadStructure.HairStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.HairStructure.Shader.T6Unknown
        ElseIf Not TempNif.HeadStructure.HairLine Is Nothing AndAlso Not TempNif.HeadStructure.HairLineStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.HairLineStructure.Shader.T6Unknown
        ElseIf Not TempNif.HeadStructure.HairShaved Is Nothing AndAlso Not TempNif.HeadStructure.HairShavedStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.HairShavedStructure.Shader.T6Unknown
        ElseIf Not TempNif.HeadStructure.FacialHair Is Nothing AndAlso Not TempNif.HeadStructure.FacialHairStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.FacialHairStructure.Shader.T6Unknown
        ElseIf Not TempNif.HeadStructure.FacialHairBit Is Nothing AndAlso Not TempNif.HeadStructure.FacialHairBitStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.FacialHairBitStructure.Shader.T6Unknown
        ElseIf Not TempNif.HeadStructure.Brows Is Nothing AndAlso Not TempNif.HeadStructure.BrowsStructure.Shader.T6Unknown Is Nothing Then
            InitialHaircolor = TempNif.HeadStructure.BrowsStructure.Shader.T6Unknown
        Else
            ' This branch runs when TempNif has no coloured part. The catalog hair-colour mesh is
            ' then searched in the same order, and if it has none either, InitialHaircolor stays
            ' Nothing and that Nothing is written into every recoloured part below.
            TempNif = GetNPCNif(FaceCatalog.GetHairColorMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.HairColorFormID))
            If Not TempNif.HeadStructure.Hair Is Nothing AndAlso Not TempNif.HeadStructure.HairStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.HairStructure.Shader.T6Unknown
            ElseIf Not TempNif.HeadStructure.HairLine Is Nothing AndAlso Not TempNif.HeadStructure.HairLineStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.HairLineStructure.Shader.T6Unknown
            ElseIf Not TempNif.HeadStructure.HairShaved Is Nothing AndAlso Not TempNif.HeadStructure.HairShavedStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.HairShavedStructure.Shader.T6Unknown
            ElseIf Not TempNif.HeadStructure.FacialHair Is Nothing AndAlso Not TempNif.HeadStructure.FacialHairStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.FacialHairStructure.Shader.T6Unknown
            ElseIf Not TempNif.HeadStructure.FacialHairBit Is Nothing AndAlso Not TempNif.HeadStructure.FacialHairBitStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.FacialHairBitStructure.Shader.T6Unknown
            ElseIf Not TempNif.HeadStructure.Brows Is Nothing AndAlso Not TempNif.HeadStructure.BrowsStructure.Shader.T6Unknown Is Nothing Then
                InitialHaircolor = TempNif.HeadStructure.BrowsStructure.Shader.T6Unknown
            End If
        End If

        'Complexion
        If NewNPCFormIDs.ComplexionFormID > -1 AndAlso _
           NewNPCFormIDs.ComplexionFormID <> OldNPCFormIDs.ComplexionFormID Then
            ' Complexion is applied only when it is set and has changed. Only texture slot 3 of
            ' the head's shader texture is taken from the catalog mesh; every other slot stays as
            ' in the current mesh.
            TempNif = GetNPCNif(FaceCatalog.GetComplexionMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.ComplexionFormID))
            NewNif.HeadStructure.HeadStructure.ShaderTexture.Textures(3) = TempNif.HeadStructure.HeadStructure.ShaderTexture.Textures(3)
        End If

        'Hair
        If NewNPCFormIDs.HairFormID > -1 Then
            ' An unchanged hair ID reuses the current mesh. A new one loads the catalog part mesh
            ' found by race, gender, part ID and part name.
            If NewNPCFormIDs.HairFormID = OldNPCFormIDs.HairFormID Then
                TempNif = OriginalNif
            Else
                TempNif = GetNPCNif(FaceCatalog.GetPartMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.HairFormID, GetValue(HDPTs, NewNPCFormIDs.HairFormID)))
            End If

            ' A hair mesh can carry up to three parts: shaved hair, hair and hairline. Each one
            ' present is copied with its name and structure, given InitialHaircolor, and has its
            ' bones merged; a part the mesh lacks is not copied.
            If TempNif.HeadStructure.HairShaved IsNot Nothing Then
                NewNif.HeadStructure.HairShaved = TempNif.HeadStructure.HairShaved
                NewNif.HeadStructure.HairShavedName = TempNif.HeadStructure.HairShavedName
                NewNif.HeadStructure.HairShavedStructure = TempNif.HeadStructure.HairShavedStructure

                'Add original hair color
                NewNif.HeadStructure.HairShavedStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.HairShavedStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairShavedStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairShavedStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairShavedStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairShavedStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                ' BSkinBones are merged after SkinBones, into the same two lists with the same
                ' name check.
                If NewNif.HeadStructure.HairShavedStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairShavedStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairShavedStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairShavedStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairShavedStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If

            If TempNif.HeadStructure.Hair IsNot Nothing Then
                NewNif.HeadStructure.Hair = TempNif.HeadStructure.Hair
                NewNif.HeadStructure.HairName = TempNif.HeadStructure.HairName
                NewNif.HeadStructure.HairStructure = TempNif.HeadStructure.HairStructure

                'Add original hair color
                NewNif.HeadStructure.HairStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.HairStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.HairStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If

            ' The hairline comes from the hair mesh too, so it changes only with the hair ID;
            ' GetHeadPartFormIDs never gives it an ID of its own.
            If TempNif.HeadStructure.HairLine IsNot Nothing Then
                NewNif.HeadStructure.HairLine = TempNif.HeadStructure.HairLine
                NewNif.HeadStructure.HairLineName = TempNif.HeadStructure.HairLineName
                NewNif.HeadStructure.HairLineStructure = TempNif.HeadStructure.HairLineStructure

                'Add original hair color
                NewNif.HeadStructure.HairLineStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.HairLineStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairLineStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairLineStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairLineStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairLineStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.HairLineStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.HairLineStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.HairLineStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.HairLineStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.HairLineStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If

            End If
        End If

        'Scars
        If NewNPCFormIDs.MarksFormID > -1 Then
            ' Marks use the same choice between the current mesh and a catalog mesh as hair, but
            ' they keep their own shader colour.
            If NewNPCFormIDs.MarksFormID = OldNPCFormIDs.MarksFormID Then
                TempNif = OriginalNif
            Else
                TempNif = GetNPCNif(FaceCatalog.GetPartMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.MarksFormID, GetValue(HDPTs, NewNPCFormIDs.MarksFormID)))
            End If

            'Typicaly 1 or 2 mark parts per npc/race?
            If TempNif.HeadStructure.Marks1 IsNot Nothing Then
                ' Marks1 and Marks2 are copied separately, each only if the chosen mesh has it.
                NewNif.HeadStructure.Marks1 = TempNif.HeadStructure.Marks1
                NewNif.HeadStructure.Marks1Name = TempNif.HeadStructure.Marks1Name
                NewNif.HeadStructure.Marks1Structure = TempNif.HeadStructure.Marks1Structure

                If NewNif.HeadStructure.Marks1Structure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.Marks1Structure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.Marks1Structure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.Marks1Structure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.Marks1Structure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.Marks1Structure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.Marks1Structure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.Marks1Structure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.Marks1Structure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.Marks1Structure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If

            If TempNif.HeadStructure.Marks2 IsNot Nothing Then
                NewNif.HeadStructure.Marks2 = TempNif.HeadStructure.Marks2
                NewNif.HeadStructure.Marks2Name = TempNif.HeadStructure.Marks2Name
                NewNif.HeadStructure.Marks2Structure = TempNif.HeadStructure.Marks2Structure

                If NewNif.HeadStructure.Marks2Structure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.Marks2Structure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.Marks2Structure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.Marks2Structure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.Marks2Structure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.Marks2Structure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.Marks2Structure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.Marks2Structure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.Marks2Structure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.Marks2Structure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If
        End If

        'Brow
        If NewNPCFormIDs.BrowsFormID > -1 Then
            ' Brows are chosen the same way as hair and take InitialHaircolor.
            If NewNPCFormIDs.BrowsFormID = OldNPCFormIDs.BrowsFormID Then
                TempNif = OriginalNif
            Else
                TempNif = GetNPCNif(FaceCatalog.GetPartMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.BrowsFormID, GetValue(HDPTs, NewNPCFormIDs.BrowsFormID)))
            End If

            If TempNif.HeadStructure.Brows IsNot Nothing Then
                NewNif.HeadStructure.Brows = TempNif.HeadStructure.Brows
                NewNif.HeadStructure.BrowsName = TempNif.HeadStructure.BrowsName
                NewNif.HeadStructure.BrowsStructure = TempNif.HeadStructure.BrowsStructure

                'Add original hair color
                NewNif.HeadStructure.BrowsStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.BrowsStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.BrowsStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.BrowsStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.BrowsStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.BrowsStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.BrowsStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.BrowsStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.BrowsStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.BrowsStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.BrowsStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If
        End If

        'Eyes
        If NewNPCFormIDs.EyesFormID > -1 Then
            If NewNPCFormIDs.EyesFormID = OldNPCFormIDs.EyesFormID Then
                TempNif = OriginalNif
            Else
                TempNif = GetNPCNif(FaceCatalog.GetPartMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.EyesFormID, GetValue(HDPTs, NewNPCFormIDs.EyesFormID)))
            End If

            If TempNif.HeadStructure.Eyes IsNot Nothing Then
                'eyes structure and shape
                NewNif.HeadStructure.Eyes = OriginalNif.HeadStructure.Eyes
                ' EyesName comes from TempNif, while Eyes and EyesStructure come from the current
                ' mesh.
                NewNif.HeadStructure.EyesName = TempNif.HeadStructure.EyesName
                NewNif.HeadStructure.EyesStructure = OriginalNif.HeadStructure.EyesStructure

                ' Shader, texture set and alpha are then taken from the chosen eye mesh, so a new
                ' eye part changes these three and nothing else. The eye bones are those of the
                ' current mesh's eye structure.
                NewNif.HeadStructure.EyesStructure.Shader = TempNif.HeadStructure.EyesStructure.Shader
                NewNif.HeadStructure.EyesStructure.ShaderTexture = TempNif.HeadStructure.EyesStructure.ShaderTexture
                NewNif.HeadStructure.EyesStructure.Alpha = TempNif.HeadStructure.EyesStructure.Alpha

                If NewNif.HeadStructure.EyesStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.EyesStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.EyesStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.EyesStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.EyesStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.EyesStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.EyesStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.EyesStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.EyesStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.EyesStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If
            End If
        End If

        'Beard
        If NewNPCFormIDs.FacialHairFormID > -1 Then
            ' Facial hair is chosen the same way as hair. Its mesh can hold two parts, FacialHair
            ' and FacialHairBit, each copied only if present and both given InitialHaircolor.
            If NewNPCFormIDs.FacialHairFormID = OldNPCFormIDs.FacialHairFormID Then
                TempNif = OriginalNif
            Else
                TempNif = GetNPCNif(FaceCatalog.GetPartMesh(NewNPCFormIDs.RaceFormID, NewNPCFormIDs.Gender, NewNPCFormIDs.FacialHairFormID, GetValue(HDPTs, NewNPCFormIDs.FacialHairFormID)))
            End If

            If TempNif.HeadStructure.FacialHair IsNot Nothing Then
                NewNif.HeadStructure.FacialHair = TempNif.HeadStructure.FacialHair
                NewNif.HeadStructure.FacialHairName = TempNif.HeadStructure.FacialHairName
                NewNif.HeadStructure.FacialHairStructure = TempNif.HeadStructure.FacialHairStructure

                'Add original hair color
                NewNif.HeadStructure.FacialHairStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.FacialHairStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.FacialHairStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.FacialHairStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.FacialHairStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.FacialHairStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.FacialHairStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.FacialHairStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.FacialHairStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.FacialHairStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.FacialHairStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If

            End If

            ' FacialHairBit is handled apart from FacialHair, so a mesh with only the bit still
            ' adds it.
            If TempNif.HeadStructure.FacialHairBit IsNot Nothing Then
                NewNif.HeadStructure.FacialHairBit = TempNif.HeadStructure.FacialHairBit
                NewNif.HeadStructure.FacialHairBitName = TempNif.HeadStructure.FacialHairBitName
                NewNif.HeadStructure.FacialHairBitStructure = TempNif.HeadStructure.FacialHairBitStructure

                'Add original hair color
                NewNif.HeadStructure.FacialHairBitStructure.Shader.T6Unknown = InitialHaircolor

                If NewNif.HeadStructure.FacialHairBitStructure.SkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.FacialHairBitStructure.SkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.FacialHairBitStructure.SkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.FacialHairBitStructure.SkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.FacialHairBitStructure.SkinBonesName(lpIndex))
                        End If
                    Next
                End If
                If NewNif.HeadStructure.FacialHairBitStructure.BSkinBones IsNot Nothing Then
                    For lpIndex = 0 To NewNif.HeadStructure.FacialHairBitStructure.BSkinBones.Count - 1
                        If Not NewNif.HeadStructure.BonesName.Contains(NewNif.HeadStructure.FacialHairBitStructure.BSkinBonesName(lpIndex)) Then
                            NewNif.HeadStructure.Bones.Add(NewNif.HeadStructure.FacialHairBitStructure.BSkinBones(lpIndex))
                            NewNif.HeadStructure.BonesName.Add(NewNif.HeadStructure.FacialHairBitStructure.BSkinBonesName(lpIndex))
                        End If
                    Next
                End If

            End If
        End If

        ' This runs after every part and bone is in place, and turns the filled HeadStructure into
        ' the mesh that btnCreateMod_Click writes.
        NewNif.ConstructNifFromStructure()

        Return NewNif
    End Function

    ''' <summary>
    ''' This overload works by file name and is used for catalog meshes; GetRawNPCNif supplies the
    ''' raw data and clsNifFile.GetNif parses it.
    ''' </summary>
    Public Function GetNPCNif(Filename As String) As clsNif
        Dim niffile As clsNifFile

        niffile = New clsNifFile
        GetNPCNif = niffile.GetNif(GetRawNPCNif(Filename))
    End Function

    ''' <summary>
    ''' This overload works by NPC ID and is used for the NPC's current mesh; it parses the same
    ''' way.
    ''' </summary>
    Public Function GetNPCNif(ID As UInt32) As clsNif
        Dim niffile As clsNifFile

        niffile = New clsNifFile
        GetNPCNif = niffile.GetNif(GetRawNPCNif(ID))
    End Function

    ''' <summary>
    ''' Reads head-part IDs from a record's fields. A later field of the same kind overwrites an
    ''' earlier one, and slots with no field keep the defaults of clsHeadPartFormIDs.
    ''' </summary>
    Public Function GetHeadPartFormIDs(SourceNPC As clsRecord) As clsHeadPartFormIDs
        Dim lpIndex As Integer
        Dim PartName As String


        GetHeadPartFormIDs = New clsHeadPartFormIDs
        With GetHeadPartFormIDs
            For lpIndex = 0 To SourceNPC.Fields.Count - 1
                Select Case SourceNPC.Fields(lpIndex).FieldType
                    Case "ACBS"
                        ' Bit 0 of the first four ACBS bytes sets Gender, e.g. bytes 01 00 00 00
                        ' give True and 02 00 00 00 give False.
                        .Gender = (BitConverter.ToInt32(CType(SourceNPC.Fields(lpIndex).Data, Byte()), 0) And &H1) <> 0
                    Case "RNAM"
                        .RaceFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                    Case "PNAM"
                        PartName = GetValue(HDPTs, CUInt(SourceNPC.Fields(lpIndex).Data))
                        ' Parts are sorted by words in their names, in this order, with the same
                        ' tests as the PNAM removal in CloneCurrentNPC. A name with "HairLine" is
                        ' never hair, a name with both "Hair" and "Marks" counts as hair, and a
                        ' name matching none of the words is ignored.
                        If Not PartName.Contains("HairLine") And PartName.Contains("Hair") Then
                            .HairFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                        ElseIf PartName.Contains("Marks") Then
                            .MarksFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                        ElseIf PartName.Contains("Brows") Then
                            .BrowsFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                        ElseIf PartName.Contains("Eyes") Then
                            .EyesFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                        ElseIf PartName.Contains("Beard") Or PartName.Contains("Mustache") Then
                            .FacialHairFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                        End If
                    Case "HCLF"
                        .HairColorFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                    Case "FTST"
                        .ComplexionFormID = CInt(SourceNPC.Fields(lpIndex).Data)
                End Select
            Next
        End With
    End Function

    Private Sub ComboBoxFix(sender As Object, e As EventArgs) Handles cboNPCs.TextChanged, cboFactionList.TextChanged, _
        cboInfoSleepingOutfit.TextChanged, cboInfoDefaultOutfit.TextChanged, cboInfoCrimeFaction.TextChanged, cboInfoCombatStyle.TextChanged, _
        cboInfoVoice.TextChanged, cboInfoClass.TextChanged, cboInfoRace.TextChanged, cboInfoAssistance.TextChanged, cboInfoMood.TextChanged, _
        cboInfoAggression.TextChanged, cboInfoMorality.TextChanged, cboInfoConfidence.TextChanged, cboInventoryList.TextChanged, cboSpellList.TextChanged, _
        cboAIPackList.TextChanged, _
        cboAHair.TextChanged, cboAHairColor.TextChanged, cboAComplexion.TextChanged, cboAMarks.TextChanged, cboABrows.TextChanged, cboAEyes.TextChanged, cboAFacialHair.TextChanged
        ' sender is late-bound to the combo's DroppedDown, so any change to a listed combo's text
        ' closes its open list.
        sender.DroppedDown = False
    End Sub

End Class
