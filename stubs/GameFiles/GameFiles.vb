' Stand-in for the game's installed files: the game is a host and is not rebuilt. This program
' writes small made-up copies of Data\Skyrim.esm, Data\Strings\Skyrim_English.STRINGS and
' "Data\Skyrim - Meshes.bsa" into the folder named on its command line, in the layouts that the
' editor reads, and records that folder as "Installed Path", as the game's installer does.

Public Module GameFiles

    Private Class NPCData
        Public ID As UInteger
        Public EDID As String
        ''' <summary>Nothing for an NPC without FULL and SHRT.</summary>
        Public Name As String
        Public ShortName As String
        ''' <summary>ACBS flags: &amp;H1 female, &amp;H2 essential, &amp;H10 auto level, &amp;H80000 stance, &amp;H100000 loot corpse.</summary>
        Public Flags As UInteger
        Public Race, NPCClass, Voice, CombatStyle, CrimeFaction, DefaultOutfit, SleepOutfit As UInteger
        ''' <summary>Aggression, confidence, energy, morality, mood, assistance.</summary>
        Public AI() As Byte
        Public Skill As Byte
        ''' <summary>Pairs of faction ID and rank.</summary>
        Public Factions() As UInteger
        Public Spells() As UInteger
        ''' <summary>Pairs of item ID and count.</summary>
        Public Items() As UInteger
        Public Packages() As UInteger
        Public Parts() As UInteger
        Public HairColor, Complexion As UInteger
        Public FaceParts() As Integer
    End Class

    Private Class MeshShape
        Public Name As String
        Public ShaderType As UInteger = 6
        Public Dismember As Boolean = True
        Public Alpha As Boolean
        Public Extra As Boolean
        Public Color() As Single
        Public Texture3 As String
    End Class

    ''' <summary>
    ''' Gathers the blocks of one face mesh, each written to its own stream, and joins them behind
    ''' the header that lists their types, sizes and names.
    ''' </summary>
    Private Class MeshBuilder
        Public Types As New List(Of String)
        Public Blocks As New List(Of MemoryStream)
        Public Strings As New List(Of String)

        Public Function Block(ByVal TypeName As String) As BinaryWriter
            Types.Add(TypeName)
            Blocks.Add(New MemoryStream)
            Return New BinaryWriter(Blocks.Last)
        End Function

        Public Function Name(ByVal Text As String) As UInteger
            Strings.Add(Text)
            Return CUInt(Strings.Count - 1)
        End Function

        Public Function ToBytes() As Byte()
            Dim TypeList As List(Of String) = Types.Distinct.ToList
            Using Data As New MemoryStream, W As New BinaryWriter(Data)
                W.Write(Ascii("Gamebryo File Format, Version 20.2.0.7" & vbLf))
                W.Write(&H14020007UI) : W.Write(CByte(1)) : W.Write(12UI) : W.Write(CUInt(Blocks.Count)) : W.Write(83UI)
                For Each Text As String In {"stub", "", ""}
                    W.Write(CByte(Text.Length)) : W.Write(Ascii(Text))
                Next
                W.Write(CUShort(TypeList.Count))
                TypeList.ForEach(Sub(Text) Str(W, Text))
                Types.ForEach(Sub(Text) W.Write(CUShort(TypeList.IndexOf(Text))))
                Blocks.ForEach(Sub(B) W.Write(CUInt(B.Length)))
                W.Write(CUInt(Strings.Count)) : W.Write(CUInt(Strings.Max(Function(Text) Text.Length)))
                Strings.ForEach(Sub(Text) Str(W, Text))
                W.Write(0UI)
                Blocks.ForEach(Sub(B) W.Write(B.ToArray))
                W.Write(1UI) : W.Write(0)
                Return Data.ToArray
            End Using
        End Function
    End Class

    Private ReadOnly Races As New Dictionary(Of UInteger, String) From {{&H13746, "NordRace"}, {&H13740, "ImperialRace"}}
    Private ReadOnly Classes As New Dictionary(Of UInteger, String) From {{&H1CE15, "EncClassWarrior"}, {&H1CE16, "EncClassMage"}}
    Private ReadOnly Voices As New Dictionary(Of UInteger, String) From {{&H13AD2, "MaleEvenToned"}, {&H13ADD, "FemaleEvenToned"}}
    Private ReadOnly CombatStyles As New Dictionary(Of UInteger, String) From {{&H3BE1B, "csHumanMelee"}, {&H3CF5A, "csHumanMissile"}}
    Private ReadOnly Outfits As New Dictionary(Of UInteger, String) From {{&H9D5DF, "FarmClothesOutfit01"}, {&HD3E05, "ArmorIronOutfit"}}
    Private ReadOnly Factions As New Dictionary(Of UInteger, String) From {
        {&H28848, "CrimeFactionWhiterun"}, {&H2816C, "CrimeFactionRift"}, {&H5C84D, "TownWhiterunFaction"}, {&H72834, "CompanionsFaction"}}
    Private ReadOnly Spells As New Dictionary(Of UInteger, String) From {{&H12FCC, "Flames"}, {&H12FCD, "Healing"}, {&H12FD0, "Sparks"}}
    Private ReadOnly Packages As New Dictionary(Of UInteger, String) From {{&H1B217, "DefaultSandbox"}, {&H654E2, "DefaultSleep"}, {&H3C1C0, "DefaultEat"}}
    Private ReadOnly Weapons As New Dictionary(Of UInteger, String) From {{&H12EB7, "IronSword"}, {&H1397E, "IronDagger"}}
    Private ReadOnly Armors As New Dictionary(Of UInteger, String) From {{&H12E49, "ArmorIronCuirass"}}
    Private ReadOnly Globals As New Dictionary(Of UInteger, String) From {{&H38, "GameHour"}}
    Private ReadOnly HairColors As New Dictionary(Of UInteger, String) From {{&HA0434, "HairColor06Brown"}, {&HA0437, "HairColor10Black"}, {&HA0432, "HairColor03Blonde"}}
    Private ReadOnly HairTints As New Dictionary(Of UInteger, Single()) From {
        {&HA0434, {0.36F, 0.25F, 0.16F}}, {&HA0437, {0.06F, 0.05F, 0.05F}}, {&HA0432, {0.8F, 0.7F, 0.4F}}}
    Private ReadOnly Complexions As New Dictionary(Of UInteger, String) From {
        {&HE9E80, "ComplexionNordMale01"}, {&HE9E81, "ComplexionNordMale02"}, {&HE9E88, "ComplexionNordFemale01"}}
    Private ReadOnly HeadParts As New Dictionary(Of UInteger, String) From {
        {&HE8C68, "HairMaleNord01"}, {&HE8C69, "HairMaleNord02"}, {&HE8C70, "HairFemaleNord01"},
        {&H1C5E4, "MaleBrowsHuman01"}, {&H1C5E8, "FemaleBrowsHuman01"},
        {&H1C5F0, "MaleEyesHumanAmber"}, {&H1C5F1, "MaleEyesHumanBlue"}, {&H1C5F8, "FemaleEyesHumanGreen"},
        {&H2A4C1, "BeardNord01"}, {&H2A4C5, "MustacheNord02"},
        {&H8BD41, "MarksMaleHumanoid01LeftGash"}, {&H8BD42, "MarksMaleHumanoid02RightGash"}, {&H8BD48, "MarksFemaleHumanoid00NoGash"}}

    Private ReadOnly NPCs As New List(Of NPCData) From {
        New NPCData With {.ID = &H13B9C, .EDID = "StubNordWarrior", .Name = "Hrothmar", .ShortName = "Hroth", .Flags = &H100002,
            .Race = &H13746, .NPCClass = &H1CE15, .Voice = &H13AD2, .CombatStyle = &H3BE1B, .CrimeFaction = &H28848,
            .DefaultOutfit = &HD3E05, .SleepOutfit = &H9D5DF, .AI = {1, 3, 50, 1, 0, 2}, .Skill = 20,
            .Factions = {&H5C84D, 0, &H72834, 2}, .Spells = {&H12FCD}, .Items = {&H12EB7, 1, &H12E49, 1},
            .Packages = {&H1B217, &H654E2}, .Parts = {&HE8C68, &H2A4C1, &H1C5E4, &H1C5F0, &H8BD41},
            .HairColor = &HA0434, .Complexion = &HE9E80, .FaceParts = {2, -1, 3, 1}},
        New NPCData With {.ID = &H13BA1, .EDID = "StubNordMage", .Name = "Eirik", .ShortName = "Eirik", .Flags = &H80010,
            .Race = &H13746, .NPCClass = &H1CE16, .Voice = &H13AD2, .CombatStyle = &H3CF5A, .CrimeFaction = &H2816C,
            .DefaultOutfit = &H9D5DF, .SleepOutfit = &H9D5DF, .AI = {0, 2, 30, 3, 3, 1}, .Skill = 30,
            .Factions = {&H5C84D, 1}, .Spells = {&H12FCC, &H12FD0, &H12FCD}, .Items = {&H1397E, 2},
            .Packages = {&H654E2}, .Parts = {&HE8C69, &H2A4C5, &H1C5E4, &H1C5F1, &H8BD42},
            .HairColor = &HA0437, .Complexion = &HE9E81, .FaceParts = {1, 0, 2, 2}},
        New NPCData With {.ID = &H13BA5, .EDID = "StubNordFarmer", .Name = "Sigrun", .ShortName = "Sigrun", .Flags = &H1,
            .Race = &H13746, .NPCClass = &H1CE15, .Voice = &H13ADD, .CombatStyle = &H3BE1B, .CrimeFaction = &H28848,
            .DefaultOutfit = &H9D5DF, .SleepOutfit = &H9D5DF, .AI = {0, 1, 20, 3, 3, 0}, .Skill = 10,
            .Factions = {&H5C84D, 0}, .Spells = {&H12FCD}, .Items = {&H1397E, 1},
            .Packages = {&H3C1C0, &H1B217}, .Parts = {&HE8C70, &H1C5E8, &H1C5F8, &H8BD48},
            .HairColor = &HA0434, .Complexion = &HE9E88, .FaceParts = {0, 1, 1, 0}},
        New NPCData With {.ID = &H13BAA, .EDID = "StubNordMonk", .Name = "Torvald", .ShortName = "Torvald", .Flags = 0,
            .Race = &H13746, .NPCClass = &H1CE16, .Voice = &H13AD2, .CombatStyle = &H3CF5A, .CrimeFaction = &H2816C,
            .DefaultOutfit = &H9D5DF, .SleepOutfit = &H9D5DF, .AI = {0, 2, 40, 3, 0, 1}, .Skill = 25,
            .Factions = {&H72834, 0}, .Spells = {&H12FCD}, .Items = {&H12EB7, 3},
            .Packages = {&H654E2}, .Parts = {&H1C5E4, &H1C5F0},
            .HairColor = &HA0437, .Complexion = &HE9E80, .FaceParts = {3, -1, 0, 1}},
        New NPCData With {.ID = &H13BB0, .EDID = "StubNordGuard", .Flags = 0, .Race = &H13746}}

    Private ReadOnly StringTable As New List(Of String)

    ''' <summary>
    ''' Writes the game's files into the folder given as the first argument and registers it.
    ''' </summary>
    Public Sub Main(ByVal Args() As String)
        Dim Folder As String = Path.GetFullPath(Args(0)).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Path.Combine(Folder, "Data", "Strings"))
        StringTable.Clear()

        File.WriteAllBytes(Path.Combine(Folder, "Data", "Skyrim.esm"), EsmFile())
        ' Only the .STRINGS file is written, while the game's Strings folder also holds .DLSTRINGS
        ' and .ILSTRINGS files for each language.
        File.WriteAllBytes(Path.Combine(Folder, "Data", "Strings", "Skyrim_English.STRINGS"), StringsFile())
        File.WriteAllBytes(Path.Combine(Folder, "Data", "Skyrim - Meshes.bsa"), MeshArchive())

        Using Key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Bethesda Softworks\Skyrim")
            Key.SetValue("Installed Path", Folder)
        End Using
    End Sub

#Region "Skyrim.esm"
    Private Function EsmFile() As Byte()
        Using Data As New MemoryStream, W As New BinaryWriter(Data)
            Dim Header As New MemoryStream
            Dim HeaderWriter As New BinaryWriter(Header)
            HeaderWriter.Write(0.94F) : HeaderWriter.Write(40) : HeaderWriter.Write(&H800UI)
            W.Write(Record("TES4", 0, Field("HEDR", Header.ToArray).Concat(Field("CNAM", ZString("stub"))).ToArray, &H81, False))

            W.Write(ListGroup("TXST", Complexions))
            W.Write(ListGroup("GLOB", Globals))
            W.Write(ListGroup("CLAS", Classes))
            W.Write(ListGroup("FACT", Factions))
            W.Write(ListGroup("HDPT", HeadParts))
            W.Write(ListGroup("RACE", Races))
            W.Write(ListGroup("SPEL", Spells))
            W.Write(ListGroup("ARMO", Armors))
            W.Write(ListGroup("WEAP", Weapons))
            W.Write(Group("NPC_", NPCs.Select(Function(N, I) Record("NPC_", N.ID, NPCFields(N), 0, I Mod 2 = 1))))
            W.Write(ListGroup("PACK", Packages))
            W.Write(ListGroup("CSTY", CombatStyles))
            W.Write(ListGroup("OTFT", Outfits))
            W.Write(ListGroup("CLFM", HairColors))
            W.Write(ListGroup("VTYP", Voices))
            Return Data.ToArray
        End Using
    End Function

    ''' <summary>
    ''' A top-level group of records holding only an EDID; every second record is compressed.
    ''' </summary>
    Private Function ListGroup(ByVal Label As String, ByVal Items As Dictionary(Of UInteger, String)) As Byte()
        ' Each record written here holds nothing but its EDID, whereas the game's records of these
        ' types carry many more fields, such as the FULL name on races and factions.
        Return Group(Label, Items.Select(Function(Item, I) Record(Label, Item.Key, Field("EDID", ZString(Item.Value)), 0, I Mod 2 = 1)))
    End Function

    Private Function Group(ByVal Label As String, ByVal Records As IEnumerable(Of Byte())) As Byte()
        Dim Content() As Byte = Records.SelectMany(Function(R) R).ToArray
        Using Data As New MemoryStream, W As New BinaryWriter(Data)
            W.Write(Ascii("GRUP")) : W.Write(CUInt(24 + Content.Length)) : W.Write(Ascii(Label))
            W.Write(0) : W.Write(0UI) : W.Write(CUShort(0)) : W.Write(CUShort(0))
            W.Write(Content)
            Return Data.ToArray
        End Using
    End Function

    ''' <summary>
    ''' A compressed record (flag &amp;H40000) holds the fields' size and then their zlib stream.
    ''' </summary>
    Private Function Record(ByVal Type As String, ByVal ID As UInteger, ByVal Fields() As Byte, ByVal Flags As UInteger, ByVal Compress As Boolean) As Byte()
        If Compress Then
            Fields = BitConverter.GetBytes(CUInt(Fields.Length)).Concat(Ionic.Zlib.ZlibStream.CompressBuffer(Fields)).ToArray
            Flags = Flags Or &H40000UI
        End If
        Using Data As New MemoryStream, W As New BinaryWriter(Data)
            W.Write(Ascii(Type)) : W.Write(CUInt(Fields.Length)) : W.Write(Flags) : W.Write(ID)
            W.Write(0UI) : W.Write(CUShort(40)) : W.Write(CUShort(0))
            W.Write(Fields)
            Return Data.ToArray
        End Using
    End Function

    Private Function NPCFields(ByVal N As NPCData) As Byte()
        Dim Fields As New List(Of Byte())
        Dim ACBS(23) As Byte
        ' Only the flags are set in this 24-byte ACBS, and every later byte stays zero, whereas
        ' the game's ACBS also stores values such as the level and the magicka, stamina and health
        ' offsets.
        BitConverter.GetBytes(N.Flags).CopyTo(ACBS, 0)

        Fields.Add(Field("EDID", ZString(N.EDID)))
        Fields.Add(Field("ACBS", ACBS))
        Fields.Add(Field("RNAM", N.Race))
        If N.Name Is Nothing Then Return Fields.SelectMany(Function(F) F).ToArray

        For I As Integer = 0 To N.Factions.Length - 1 Step 2
            Fields.Add(Field("SNAM", BitConverter.GetBytes(N.Factions(I)).Concat({CByte(N.Factions(I + 1)), 0, 0, 0}).ToArray))
        Next
        Fields.Add(Field("VTCK", N.Voice))
        Fields.Add(Field("SPCT", CUInt(N.Spells.Length)))
        Fields.AddRange(N.Spells.Select(Function(ID) Field("SPLO", ID)))
        Fields.Add(Field("COCT", CUInt(N.Items.Length \ 2)))
        For I As Integer = 0 To N.Items.Length - 1 Step 2
            Fields.Add(Field("CNTO", BitConverter.GetBytes(N.Items(I)).Concat(BitConverter.GetBytes(N.Items(I + 1))).ToArray))
        Next
        Fields.Add(Field("AIDT", N.AI.Concat(New Byte(13) {}).ToArray))
        Fields.AddRange(N.Packages.Select(Function(ID) Field("PKID", ID)))
        Fields.Add(Field("CNAM", N.NPCClass))
        Fields.Add(Field("FULL", AddString(N.Name)))
        Fields.Add(Field("SHRT", AddString(N.ShortName)))
        Fields.Add(Field("DNAM", Enumerable.Range(N.Skill, 18).Select(Function(Value) CByte(Value)).Concat(New Byte(33) {}).ToArray))
        Fields.AddRange(N.Parts.Select(Function(ID) Field("PNAM", ID)))
        Fields.Add(Field("HCLF", N.HairColor))
        Fields.Add(Field("ZNAM", N.CombatStyle))
        Fields.Add(Field("DOFT", N.DefaultOutfit))
        Fields.Add(Field("SOFT", N.SleepOutfit))
        Fields.Add(Field("CRIF", N.CrimeFaction))
        Fields.Add(Field("FTST", N.Complexion))
        Fields.Add(Field("NAMA", N.FaceParts.SelectMany(Function(Value) BitConverter.GetBytes(Value)).ToArray))
        Return Fields.SelectMany(Function(F) F).ToArray
    End Function

    Private Function Field(ByVal Type As String, ByVal Value As UInteger) As Byte()
        Return Field(Type, BitConverter.GetBytes(Value))
    End Function

    Private Function Field(ByVal Type As String, ByVal Data() As Byte) As Byte()
        Return Ascii(Type).Concat(BitConverter.GetBytes(CUShort(Data.Length))).Concat(Data).ToArray
    End Function

    ''' <summary>
    ''' Adds Text to the strings file and returns its ID.
    ''' </summary>
    Private Function AddString(ByVal Text As String) As UInteger
        StringTable.Add(Text)
        Return CUInt(StringTable.Count)
    End Function
#End Region

#Region "Strings file"
    ''' <summary>
    ''' A count and the data size, one ID and offset pair per string, then the zero-terminated texts.
    ''' </summary>
    Private Function StringsFile() As Byte()
        Dim Offset As UInteger = 0
        Using Data As New MemoryStream, W As New BinaryWriter(Data)
            W.Write(CUInt(StringTable.Count)) : W.Write(CUInt(StringTable.Sum(Function(Text) Text.Length + 1)))
            For I As Integer = 0 To StringTable.Count - 1
                W.Write(CUInt(I + 1)) : W.Write(Offset)
                Offset += CUInt(StringTable(I).Length + 1)
            Next
            StringTable.ForEach(Sub(Text) W.Write(ZString(Text)))
            Return Data.ToArray
        End Using
    End Function
#End Region

#Region "Skyrim - Meshes.bsa"
    ''' <summary>
    ''' A header, the folder records, each folder's name and file records, all file names, then the
    ''' files: each a 4-byte size before its zlib stream, at the offset its record gives.
    ''' </summary>
    Private Function MeshArchive() As Byte()
        Dim Folders As New List(Of KeyValuePair(Of String, Dictionary(Of String, Byte())))
        Dim Faces As New Dictionary(Of String, Byte())
        Dim IndexSize As Integer
        Dim Offset As UInteger

        For Each N As NPCData In NPCs.Where(Function(NPC) NPC.Name IsNot Nothing)
            Faces.Add(N.ID.ToString("x8") & ".nif", FaceMesh(N))
        Next
        Folders.Add(New KeyValuePair(Of String, Dictionary(Of String, Byte()))("meshes\actors\character\facegendata\facegeom\skyrim.esm", Faces))
        Folders.Add(New KeyValuePair(Of String, Dictionary(Of String, Byte()))("meshes\clutter", New Dictionary(Of String, Byte()) From {{"bucket01.nif", {1, 2, 3, 4}}}))

        Dim Files = Folders.SelectMany(Function(F) F.Value).Select(Function(F) New KeyValuePair(Of String, Byte())(F.Key, BitConverter.GetBytes(CUInt(F.Value.Length)).Concat(Ionic.Zlib.ZlibStream.CompressBuffer(F.Value)).ToArray)).ToList
        IndexSize = 36 + Folders.Sum(Function(F) 16 + 2 + F.Key.Length + 16 * F.Value.Count) + Files.Sum(Function(F) F.Key.Length + 1)
        Offset = CUInt(IndexSize)

        Using Data As New MemoryStream, W As New BinaryWriter(Data)
            W.Write(Ascii("BSA" & vbNullChar)) : W.Write(104UI) : W.Write(36UI) : W.Write(7UI)
            W.Write(CUInt(Folders.Count)) : W.Write(CUInt(Files.Count))
            W.Write(CUInt(Folders.Sum(Function(F) F.Key.Length + 1))) : W.Write(CUInt(Files.Sum(Function(F) F.Key.Length + 1))) : W.Write(1UI)
            For Each F In Folders
                ' Each folder record gets zero for its 64-bit name hash and zero for its offset,
                ' whereas the game's archives store a hash computed from the folder name and the
                ' position of that folder's name and file records.
                W.Write(0UL) : W.Write(CUInt(F.Value.Count)) : W.Write(0UI)
            Next
            For Each F In Folders
                W.Write(CByte(F.Key.Length + 1)) : W.Write(ZString(F.Key))
                For Each Name As String In F.Value.Keys
                    Dim Stored() As Byte = Files.First(Function(S) S.Key = Name).Value
                    ' Each file record likewise gets a zero name hash, whereas the game's archives
                    ' store a hash computed from the file name.
                    W.Write(0UL) : W.Write(CUInt(Stored.Length)) : W.Write(Offset)
                    Offset += CUInt(Stored.Length)
                Next
            Next
            Files.ForEach(Sub(F) W.Write(ZString(F.Key)))
            Files.ForEach(Sub(F) W.Write(F.Value))
            Return Data.ToArray
        End Using
    End Function

    ''' <summary>
    ''' The fade-node root, the four head bones, the BSFaceGenNiNodeSkinned parts root, then one
    ''' shape per part, each named after its head part.
    ''' </summary>
    Private Function FaceMesh(ByVal N As NPCData) As Byte()
        Dim M As New MeshBuilder
        Dim Shapes As New List(Of MeshShape)
        Dim Indices As New List(Of Integer)
        Dim NextIndex As Integer = 6
        Dim Sex As String = If((N.Flags And 1) <> 0, "Female", "Male")

        Shapes.Add(New MeshShape With {.Name = Sex & "MouthHumanoidDefault", .ShaderType = 1, .Dismember = False})
        Shapes.Add(New MeshShape With {.Name = Sex & "HeadNord", .ShaderType = 5, .Dismember = False, .Extra = True,
                                       .Texture3 = "textures\actors\character\" & Complexions(N.Complexion) & ".dds"})
        For Each Part As UInteger In N.Parts
            Dim Shape As New MeshShape With {.Name = HeadParts(Part), .Color = HairTints(N.HairColor)}
            If Shape.Name.Contains("Eyes") Then Shape.ShaderType = 16
            If Shape.Name.Contains("Marks") Then Shape.ShaderType = 7
            Shape.Alpha = Shape.Name.StartsWith("Hair")
            Shape.Dismember = Not (Shape.Name.Contains("Marks") Or Shape.Name.Contains("Beard") Or Shape.Name.Contains("Mustache"))
            Shapes.Add(Shape)
        Next
        For Each Shape As MeshShape In Shapes
            Indices.Add(NextIndex)
            NextIndex += 7 + If(Shape.Extra, 1, 0) + If(Shape.Alpha, 1, 0)
        Next

        Node(M.Block("BSFadeNode"), M.Name(N.EDID), {1, 2, 3, 4, 5})
        For Each Bone As String In {"NPC Head [Head]", "NPC Spine2 [Spn2]", "NPC R Clavicle [RClv]", "NPC L Clavicle [LClv]"}
            Node(M.Block("NiNode"), M.Name(Bone), {})
        Next
        Node(M.Block("NiNode"), M.Name("BSFaceGenNiNodeSkinned"), Indices)
        For I As Integer = 0 To Shapes.Count - 1
            AddShape(M, Shapes(I), Indices(I))
        Next
        Return M.ToBytes
    End Function

    Private Sub Node(ByVal W As BinaryWriter, ByVal Name As UInteger, ByVal Children As IEnumerable(Of Integer))
        W.Write(Name) : W.Write(0UI) : W.Write(-1) : W.Write(CUShort(14)) : W.Write(CUShort(0))
        Floats(W, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 1)
        W.Write(-1) : W.Write(CUInt(Children.Count))
        For Each Child As Integer In Children
            W.Write(Child)
        Next
        W.Write(0UI)
    End Sub

    ''' <summary>
    ''' The shape at Index, then its data, extra data, skin instance, skin data, skin partition,
    ''' shader, texture set and alpha blocks in that order.
    ''' </summary>
    Private Sub AddShape(ByVal M As MeshBuilder, ByVal Shape As MeshShape, ByVal Index As Integer)
        Dim Skin As Integer = Index + 2 + If(Shape.Extra, 1, 0)
        Dim Shader As Integer = Skin + 3
        Dim Bones() As Integer = If(Shape.Dismember, {1}, {1, 2, 3, 4})
        Dim W As BinaryWriter

        W = M.Block("NiTriShape")
        W.Write(M.Name(Shape.Name)) : W.Write(0UI) : W.Write(-1) : W.Write(CUShort(14)) : W.Write(CUShort(0))
        Floats(W, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 1)
        W.Write(-1) : W.Write(Index + 1) : W.Write(Skin) : W.Write(0UI) : W.Write(0) : W.Write(CByte(0))
        W.Write(Shader) : W.Write(If(Shape.Alpha, Shader + 2, -1))

        W = M.Block("NiTriShapeData")
        W.Write(0) : W.Write(CUShort(3)) : W.Write(CByte(0)) : W.Write(CByte(0)) : W.Write(CByte(1))
        Floats(W, 0, 0, 0, 1, 0, 0, 0, 1, 0)
        W.Write(CUShort(4097)) : W.Write(0UI) : W.Write(CByte(1))
        Floats(W, 0, 0, 1, 0, 0, 1, 0, 0, 1, 1, 0, 0, 1, 0, 0, 1, 0, 0, 0, 1, 0, 0, 1, 0, 0, 1, 0)
        Floats(W, 0.3, 0.3, 0, 0.8)
        W.Write(CByte(0))
        Floats(W, 0, 0, 1, 0, 0, 1)
        W.Write(CUShort(16384)) : W.Write(If(Shape.Extra, Index + 2, -1)) : W.Write(CUShort(1)) : W.Write(3UI) : W.Write(CByte(1))
        W.Write(CUShort(0)) : W.Write(CUShort(1)) : W.Write(CUShort(2))
        W.Write(CUShort(1)) : W.Write(CUShort(2)) : W.Write(CUShort(0)) : W.Write(CUShort(1))

        If Shape.Extra Then
            W = M.Block("NiAdditionalGeometryData")
            W.Write(CUShort(3)) : W.Write(1UI)
            For Each Value As Integer In {1, 4, 12, 4, 0, 0}
                W.Write(Value)
            Next
            W.Write(CByte(2)) : W.Write(1) : W.Write(CByte(1)) : W.Write(4) : W.Write(1) : W.Write(0) : W.Write(1) : W.Write(4)
            W.Write(New Byte() {1, 2, 3, 4})
        End If

        W = M.Block(If(Shape.Dismember, "BSDismemberSkinInstance", "NiSkinInstance"))
        W.Write(Skin + 1) : W.Write(Skin + 2) : W.Write(5) : W.Write(CUInt(Bones.Length))
        For Each Bone As Integer In Bones
            W.Write(Bone)
        Next
        If Shape.Dismember Then W.Write(1) : W.Write(CUShort(1)) : W.Write(CUShort(230))

        W = M.Block("NiSkinData")
        Floats(W, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1)
        W.Write(CUInt(Bones.Length)) : W.Write(CByte(1))
        For Each Bone As Integer In Bones
            Floats(W, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1, 0, 0, 0, 1)
            W.Write(CUShort(3))
            For Vertex As Integer = 0 To 2
                W.Write(CUShort(Vertex)) : W.Write(CSng(1 / Bones.Length))
            Next
        Next

        W = M.Block("NiSkinPartition")
        W.Write(1UI) : W.Write(CUShort(3)) : W.Write(CUShort(1)) : W.Write(CUShort(Bones.Length)) : W.Write(CUShort(0)) : W.Write(CUShort(1))
        For Bone As Integer = 0 To Bones.Length - 1
            W.Write(CUShort(Bone))
        Next
        W.Write(CByte(1)) : W.Write(CUShort(0)) : W.Write(CUShort(1)) : W.Write(CUShort(2))
        W.Write(CByte(1)) : Floats(W, 1, 1, 1)
        W.Write(CByte(1)) : W.Write(CUShort(0)) : W.Write(CUShort(1)) : W.Write(CUShort(2))
        W.Write(CByte(1)) : W.Write(New Byte() {0, 0, 0})
        W.Write(CUShort(0))

        ' Type 6 carries the hair colour; the other types carry the tails their readers take.
        W = M.Block("BSLightingShaderProperty")
        W.Write(Shape.ShaderType) : W.Write(&HFFFFFFFFUI) : W.Write(0UI) : W.Write(-1) : W.Write(&H80400201UI) : W.Write(&H8021UI)
        Floats(W, 0, 0, 1, 1) : W.Write(Shader + 1) : Floats(W, 0, 0, 0, 0) : W.Write(3UI) : Floats(W, 1, 0, 80, 1, 1, 1, 1, 0.3, 2)
        Select Case Shape.ShaderType
            Case 1 : Floats(W, 0.5)
            Case 5 : Floats(W, 1, 0.8, 0.7)
            Case 6 : Floats(W, Shape.Color)
            Case 7 : Floats(W, 0.1, 0.2)
            Case 16 : Floats(W, 1, 0, 0, 0, 0, 0, 0)
        End Select

        W = M.Block("BSShaderTextureSet")
        W.Write(9)
        For Slot As Integer = 0 To 8
            Str(W, If(Slot = 3 AndAlso Shape.Texture3 IsNot Nothing, Shape.Texture3, "textures\actors\character\" & Shape.Name & "_" & Slot & ".dds"))
        Next

        If Shape.Alpha Then
            W = M.Block("NiAlphaProperty")
            W.Write(&HFFFFFFFFUI) : W.Write(0UI) : W.Write(-1) : W.Write(CUShort(4845)) : W.Write(CByte(128))
        End If
    End Sub
#End Region

    Private Sub Floats(ByVal W As BinaryWriter, ByVal ParamArray Values() As Single)
        For Each Value As Single In Values
            W.Write(Value)
        Next
    End Sub

    ''' <summary>
    ''' A 4-byte length and the characters, as the mesh's strings are stored.
    ''' </summary>
    Private Sub Str(ByVal W As BinaryWriter, ByVal Text As String)
        W.Write(CUInt(Text.Length)) : W.Write(Ascii(Text))
    End Sub

    Private Function ZString(ByVal Text As String) As Byte()
        Return Ascii(Text & vbNullChar)
    End Function

    Private Function Ascii(ByVal Text As String) As Byte()
        Return Text.Select(Function(C) CByte(AscW(C))).ToArray
    End Function

End Module
