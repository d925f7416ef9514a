''' <summary>
''' Checks that an NPC edited through the main form is written as a plugin and a face mesh that read
''' back as expected. Each plugin test edits the selected NPC through the form's controls and passes
''' CloneCurrentNPC to WriteAndReadPlugin. That helper writes with one clsTES5ModFile and reads the
''' header, group and NPC record back with another, in file order, then runs assertions on the
''' re-read record. Mesh tests round-trip through WriteAndReadNif in the same way. Dump turns a
''' record into text so the loaded NPC can be compared before and after editing. Two further tests
''' check that a truncated mesh leaves its file closed, and that each header block size matches the
''' bytes written for that block.
''' </summary>
Public Class CreateModTests

    ''' <summary>
    ''' Each field as text, so that a record can be compared with itself before and after.
    ''' </summary>
    Private Function Describe(ByVal Data As Object) As String
        ' Byte arrays become hyphenated hex pairs such as "01-00-02", the form the NAMA check
        ' compares against.
        If TypeOf Data Is Byte() Then Return BitConverter.ToString(Data)
        ' Faction entries print as hex ID and rank, so ID &H72834 with rank 3 gives "72834/3"; Hex
        ' drops leading zeros.
        If TypeOf Data Is clsSNAM Then Return Hex(Data.ID) & "/" & Data.Rank
        If TypeOf Data Is clsCNTO Then Return Hex(Data.ID) & "/" & Data.Count
        ' Other data falls back to type name plus ToString, so a value that changes type between
        ' two dumps also changes the text.
        Return TypeName(Data) & ":" & Data.ToString
    End Function

    Private Function Dump(ByVal NPC As clsRecord) As String
        ' The record size comes first, then each field's type, size and described data, joined by
        ' semicolons; any change in field order, size or value changes the string.
        Return NPC.RecordSize & String.Concat(NPC.Fields.Select(Function(Field) ";" & Field.FieldType & Field.Size & "=" & Describe(Field.Data)))
    End Function

    ''' <summary>
    ''' Writes NPC as Create Mod does and reads the plugin back: header, NPC_ group, the record.
    ''' </summary>
    Private Function WriteAndReadPlugin(ByVal NPC As clsRecord) As clsRecord
        Dim Plugin As String = Path.Combine(NewFolder(), "Mod.esp")
        Dim Writer As New clsTES5ModFile
        ' The writer's stream is closed before reading, so the written bytes reach the file and
        ' the path can be opened again.
        Writer.TES5ModStream = New FileStream(Plugin, FileMode.Create)
        Writer.WriteESPFile(NPC)
        Writer.TES5ModStream.Close()

        Dim Reader As New clsTES5ModFile
        Reader.TES5ModStream = File.OpenRead(Plugin)
        ' The reads must follow file order: TES4 header, then the group header, then the one NPC
        ' record.
        Dim Header As clsRecord = Reader.GetTES4Record()
        Dim Group As clsGroup = Reader.GetGroup()
        WriteAndReadPlugin = Reader.GetNPCRecord()
        Assert.Equal("NPC_", Group.Label)
        ' Position equal to length shows nothing follows the single NPC record.
        Assert.Equal(Reader.TES5ModStream.Length, Reader.TES5ModStream.Position)
        ' The group size must be the file length minus the header record size minus 24; for
        ' example, a 1000-byte file with a 100-byte header record needs a group size of 876.
        Assert.Equal(Reader.TES5ModStream.Length - Header.RecordSize - 24, Group.GroupSize)
        Reader.TES5ModStream.Close()
    End Function

    Private Function WriteAndReadNif(ByVal Nif As clsNif) As clsNif
        Dim Mesh As String = Path.Combine(NewFolder(), "face.nif")
        Dim NifFile As New clsNifFile
        ' The mesh is written and then read from the same path, so the result holds only what the
        ' writer put into the file.
        NifFile.WriteNif(Nif, Mesh)
        Return NifFile.GetNif(Mesh)
    End Function

    <Fact>
    Public Sub PluginHoldsTheEditedNPCAndLeavesTheLoadedOneAlone()
        Using Form As frmMain = LoadedForm()
            SelectNPC(Form, "StubNordMage")
            ' The dump is taken before any edit, so the later comparison shows that editing and
            ' cloning leave the loaded record untouched.
            Dim Original As String = Dump(Form.GetNPC("StubNordMage"))
            Form.nudOneHanded.Value = 77
            Form.cboInfoClass.SelectedItem = "EncClassWarrior"
            Form.cboInfoEssential.SelectedItem = "On"
            Form.tbcNPCDetails.SelectedTab = Form.tpgFactions
            Form.cboFactionList.SelectedItem = "CompanionsFaction [00072834]"
            Form.nudFactionRank.Value = 3
            Form.btnFactionAdd.PerformClick()
            Form.tbcNPCDetails.SelectedTab = Form.tpgSpells
            ' The second control of each spell row is its Delete button; the first click asks for
            ' confirmation and the second removes Sparks.
            Dim Sparks As Button = Form.flpSpells.Controls(1).Controls(1)
            Sparks.PerformClick()
            Sparks.PerformClick()
            ' Sets the first inventory row's count to 5, which the CNTO check later expects as
            ' "1397E/5".
            CType(Form.flpInventory.Controls(0).Controls(1), NumericUpDown).Value = 5

            Dim NPC As clsRecord = WriteAndReadPlugin(Form.CloneCurrentNPC())

            ' The loaded record must still dump exactly as it did before the form edits.
            Assert.Equal(Original, Dump(Form.GetNPC("StubNordMage")))
            Assert.Equal(&H13BA1UI, NPC.ID)
            Assert.Equal({"Eirik"}, Fields(NPC, "FULL"))
            Assert.Equal(Encoding.ASCII.GetBytes("Eirik" & vbNullChar), Fields(NPC, "SHRT")(0))
            Assert.Equal(77, Fields(NPC, "DNAM")(0)(0))
            ' Only the first DNAM byte was edited; the second keeps its loaded value of 31.
            Assert.Equal(31, Fields(NPC, "DNAM")(0)(1))
            Assert.Equal({&H1CE15UI}, Fields(NPC, "CNAM"))
            ' ACBS &H80010 gains essential (&H2); auto level and stance stay.
            Assert.Equal({&H12, 0, 8, 0}, CType(Fields(NPC, "ACBS")(0), Byte()).Take(4).Select(Function(Value) CInt(Value)))
            ' The existing faction stays first and the added one follows with the rank set in
            ' nudFactionRank.
            Assert.Equal({"5C84D/1", "72834/3"}, Fields(NPC, "SNAM").Select(AddressOf Describe))
            ' SPCT must equal the SPLO count: three loaded spells minus Sparks leaves 2.
            Assert.Equal({2UI}, Fields(NPC, "SPCT"))
            Assert.Equal({&H12FCCUI, &H12FCDUI}, Fields(NPC, "SPLO"))
            Assert.Equal({"1397E/5"}, Fields(NPC, "CNTO").Select(AddressOf Describe))
            ' COCT likewise matches the single CNTO entry.
            Assert.Equal({1UI}, Fields(NPC, "COCT"))
            Assert.Equal({&H654E2UI}, Fields(NPC, "PKID"))
            Assert.Equal({&H2816CUI}, Fields(NPC, "CRIF"))
            ' Both sides are sorted, so only the set of head part IDs is checked, not their order.
            Assert.Equal({&HE8C69UI, &H2A4C5UI, &H1C5E4UI, &H1C5F1UI, &H8BD42UI}.OrderBy(Function(ID) ID), Fields(NPC, "PNAM").Cast(Of UInteger).OrderBy(Function(ID) ID))
            Assert.Equal("01-00-00-00-00-00-00-00-02-00-00-00-02-00-00-00", Describe(Fields(NPC, "NAMA")(0)))
        End Using
    End Sub

    <Fact>
    Public Sub NoneDropsAFieldAndAMissingListFieldIsAdded()
        Using Form As frmMain = LoadedForm()
            ' Sigrun, as an NPC without spells.
            Form.GetNPC("StubNordFarmer").Fields.RemoveAll(Function(Field) Field.FieldType = "SPCT" Or Field.FieldType = "SPLO")
            ' The spell fields are removed before selecting, so the form loads an NPC that has
            ' neither SPCT nor SPLO.
            SelectNPC(Form, "StubNordFarmer")
            Form.tbcNPCDetails.SelectedTab = Form.tpgSpells
            Form.cboSpellList.SelectedItem = "Flames"
            Form.btnSpellAdd.PerformClick()
            Form.cboAMarks.SelectedItem = "--NONE--"
            Form.cboInfoSleepingOutfit.SelectedItem = "--NONE--"

            Dim NPC As clsRecord = WriteAndReadPlugin(Form.CloneCurrentNPC())

            ' Adding one spell must create both fields from nothing, with a count of 1.
            Assert.Equal({1UI}, Fields(NPC, "SPCT"))
            Assert.Equal({&H12FCCUI}, Fields(NPC, "SPLO"))
            Assert.Equal({&H1C5E8UI, &H1C5F8UI, &HE8C70UI}, Fields(NPC, "PNAM").Cast(Of UInteger).OrderBy(Function(ID) ID))
            ' Choosing "--NONE--" for the sleeping outfit drops the SOFT field entirely rather
            ' than writing an empty one.
            Assert.Empty(Fields(NPC, "SOFT"))
            ' The default outfit was not touched, so its DOFT value survives.
            Assert.Equal({&H9D5DFUI}, Fields(NPC, "DOFT"))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyChangedHeadPartsGiveAFaceMeshBuiltFromTheCatalog()
        Using Form As frmMain = LoadedForm()
            SelectNPC(Form, "StubNordWarrior")
            ' With no head part changed there is no new face mesh, and the result is Nothing.
            Assert.Null(Form.GetNewNPCNif(Form.CloneCurrentNPC()))

            Form.cboAHair.SelectedItem = "HairMaleNord02"
            Dim Nif As clsNif = WriteAndReadNif(Form.GetNewNPCNif(Form.CloneCurrentNPC()))
            ' Only the hair differs; every other part name is the NPC's own.
            Assert.Equal({"MaleMouthHumanoidDefault", "MaleHeadNord", "HairMaleNord02", "BeardNord01", "MaleBrowsHuman01", "MaleEyesHumanAmber", "MarksMaleHumanoid01LeftGash"},
                         {Nif.HeadStructure.MouthName, Nif.HeadStructure.HeadName, Nif.HeadStructure.HairName, Nif.HeadStructure.FacialHairName,
                          Nif.HeadStructure.BrowsName, Nif.HeadStructure.EyesName, Nif.HeadStructure.Marks1Name})
            ' The new hair keeps the NPC's own brown, not the black of the mesh it came from.
            Dim Color As clsColor3 = Nif.HeadStructure.HairStructure.Shader.T6Unknown
            Assert.Equal({0.36F, 0.25F, 0.16F}, {Color.R, Color.G, Color.B})
            ' The hair texture path is built from the new hair part's name.
            Assert.Equal("textures\actors\character\HairMaleNord02_0.dds", Nif.HeadStructure.HairStructure.ShaderTexture.Textures(0))

            ' A bald NPC given hair takes its colour from the brows.
            SelectNPC(Form, "StubNordMonk")
            Form.cboAHair.SelectedItem = "HairMaleNord01"
            Nif = WriteAndReadNif(Form.GetNewNPCNif(Form.CloneCurrentNPC()))
            Assert.Equal("HairMaleNord01", Nif.HeadStructure.HairName)
            Color = Nif.HeadStructure.HairStructure.Shader.T6Unknown
            Assert.Equal({0.06F, 0.05F, 0.05F}, {Color.R, Color.G, Color.B})

            ' A part named as shaved hair is not taken for hair.
            Nif.NiHeader.Strings(Nif.NiHeader.Strings.IndexOf(Nif.HeadStructure.HairName)) = "HairShavedMaleNord01"
            ' A new clsNif shares the edited header and the same objects, so UpdateHeadStructure
            ' rebuilds the part names from the renamed string.
            Dim Renamed As New clsNif With {.NiHeader = Nif.NiHeader, .NiObjects = Nif.NiObjects}
            Renamed.UpdateHeadStructure()
            Assert.Equal("HairShavedMaleNord01", Renamed.HeadStructure.HairShavedName)
            ' With the only hair-like part counted as shaved hair, Hair stays Nothing.
            Assert.Null(Renamed.HeadStructure.Hair)
        End Using
    End Sub

    <Fact>
    Public Sub AMeshThatEndsTooSoonIsClosedWhenItsReadFails()
        Dim Mesh As String = Path.Combine(NewFolder(), "short.nif")
        ' The file holds only a header line, so reading runs past its end.
        File.WriteAllText(Mesh, "Gamebryo File Format, Version 20.2.0.7" & vbLf)
        Assert.Throws(Of EndOfStreamException)(Sub() Call New clsNifFile().GetNif(Mesh))
        ' An open with the default FileShare.None fails if any handle is still open, so this line
        ' passes only if GetNif released the file after throwing.
        File.Open(Mesh, FileMode.Open, FileAccess.ReadWrite).Close()
    End Sub

    <Fact>
    Public Sub HeaderBlockSizesAreTheBytesWrittenForEachBlock()
        Using Form As frmMain = LoadedForm()
            SelectNPC(Form, "StubNordWarrior")
            Form.cboAHair.SelectedItem = "HairMaleNord02"
            Dim Nif As clsNif = Form.GetNewNPCNif(Form.CloneCurrentNPC())
            Dim Mesh As String = Path.Combine(NewFolder(), "block.nif")
            Dim NifFile As New clsNifFile
            ' OneBlock shares the header and footer but starts with no objects, so its first file
            ' measures the header and footer alone.
            Dim OneBlock As New clsNif With {.NiHeader = Nif.NiHeader, .NiFooter = Nif.NiFooter}

            NifFile.WriteNif(OneBlock, Mesh)
            Dim HeaderAndFooter As Long = New FileInfo(Mesh).Length
            For Index As Integer = 0 To Nif.NiObjects.Count - 1
                OneBlock.NiObjects = New List(Of Object) From {Nif.NiObjects(Index)}
                NifFile.WriteNif(OneBlock, Mesh)
                ' The header written is the same each time, so the length over the baseline is one
                ' block's bytes; a 500-byte baseline and a 740-byte file must give a block size of
                ' 240.
                Assert.Equal(Nif.NiHeader.BlockSizes(Index), New FileInfo(Mesh).Length - HeaderAndFooter)
            Next
            Assert.Equal(12, Nif.NiHeader.BlockTypes.Count)
        End Using
    End Sub

End Class
