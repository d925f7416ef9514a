' Parses a block-structured binary model file into a clsNif object and writes such an object back
' out. Every primitive reader and writer works on one shared stream field. GetNif opens that
' stream from a file or a byte array and reads the header. It then walks the header's block list,
' looks up each block's type name and calls the matching Get routine, which is built from the
' primitive readers; the footer follows the last block. WriteNif runs the same path in reverse
' through the Write routines. Each Get routine and its Write twin must handle fields in the same
' order and under the same flag tests, or a round trip shifts every later byte.
Imports System.IO
Public Class clsNifFile

#Region "Read Stream Handlers"
    ''' <summary>
    ''' The one stream every helper reads from or writes to. GetNif and WriteNif assign it before
    ''' any helper runs, so an instance holds only one current stream, and two calls on the same
    ''' instance must not overlap.
    ''' </summary>
    Dim NifStream As Stream
    ''' <summary>
    ''' Returns the next byte as a value from 0 to 255. Stream.ReadByte signals end of data with -1,
    ''' which is turned into EndOfStreamException so a short file fails at once instead of yielding
    ''' bogus values.
    ''' </summary>
    Private Function ReadRawByte() As Integer
        Dim Value As Integer = NifStream.ReadByte()
        If Value < 0 Then Throw New EndOfStreamException()
        Return Value
    End Function
    ''' <summary>
    ''' Fills the first Count bytes of Buffer. Stream.Read may return fewer bytes than asked, so the
    ''' loop keeps reading at the advanced offset. A return of zero means the stream ended before
    ''' Count bytes arrived and raises EndOfStreamException.
    ''' </summary>
    Private Sub ReadExact(ByVal Buffer As Byte(), ByVal Count As Integer)
        Dim Offset As Integer = 0
        Do While Offset < Count
            Dim BytesRead As Integer = NifStream.Read(Buffer, Offset, Count - Offset)
            If BytesRead <= 0 Then Throw New EndOfStreamException()
            Offset += BytesRead
        Loop
    End Sub
    ''' <summary>
    ''' Maps the unsigned byte to its two's complement value: 200 becomes 200 - 256 = -56, while 127
    ''' stays 127. Without this shift, CSByte would overflow on values from 128 to 255.
    ''' </summary>
    Private Function ReadSByte() As SByte
        Dim Value As Integer = ReadRawByte()
        Return CSByte(If(Value > 127, Value - 256, Value))
    End Function
    Private Function ReadByte() As Byte
        Return CByte(ReadRawByte())
    End Function
    ''' <summary>
    ''' Treats the byte as a character code from 0 to 255, one byte per character, the same
    ''' convention the string readers use.
    ''' </summary>
    Private Function ReadChar() As Char
        Return Convert.ToChar(ReadRawByte())
    End Function
    ''' <summary>
    ''' Multi-byte values are decoded by BitConverter in the byte order of the running machine, so
    ''' on a little-endian machine the bytes 34 12 give 0x1234 = 4660. The header's EndianType is
    ''' stored but never consulted to choose the order.
    ''' </summary>
    Private Function ReadShort() As Short
        Dim TempByte(2) As Byte
        ReadExact(TempByte, 2)
        Return BitConverter.ToInt16(TempByte, 0)
    End Function
    Private Function ReadUShort() As UShort
        Dim TempByte(2) As Byte
        ReadExact(TempByte, 2)
        Return BitConverter.ToUInt16(TempByte, 0)
    End Function
    Private Function ReadInteger() As Integer
        Dim TempByte(4) As Byte
        ReadExact(TempByte, 4)
        Return BitConverter.ToInt32(TempByte, 0)
    End Function
    Private Function ReadUInteger() As UInteger
        Dim TempByte(4) As Byte
        ReadExact(TempByte, 4)
        Return BitConverter.ToUInt32(TempByte, 0)
    End Function
    Private Function ReadSingle() As Single
        Dim TempByte(4) As Byte
        ReadExact(TempByte, 4)
        Return BitConverter.ToSingle(TempByte, 0)
    End Function
    ''' <summary>
    ''' Reads a string prefixed by a single length byte, so it holds at most 255 characters. A
    ''' length byte of zero reads nothing more and returns an empty string.
    ''' </summary>
    Private Function ReadShortString() As String
        Dim Length As Integer
        ReadShortString = ""
        Length = ReadRawByte()
        For i = 0 To Length - 1
            ReadShortString += Convert.ToChar(ReadRawByte())
        Next
    End Function
    ''' <summary>
    ''' Reads a string prefixed by a four-byte unsigned length, one byte per character. A length of
    ''' 3 followed by bytes 61 62 63 returns abc after consuming 7 bytes in all.
    ''' </summary>
    Private Function ReadString() As String
        Dim Length As UInteger
        Dim TempByte(4) As Byte

        ReadString = ""
        ReadExact(TempByte, 4)
        Length = BitConverter.ToUInt32(TempByte, 0)
        ' Length - 1 mixes UInteger and Integer and is evaluated as Long. For a zero length the
        ' bound is -1, the loop body never runs, and the empty string is returned.
        For i As Integer = 0 To Length - 1
            ReadString += Convert.ToChar(ReadRawByte())
        Next
    End Function
    ''' <summary>
    ''' Collects bytes up to a linefeed (10). The linefeed is consumed but not returned, and a
    ''' carriage return before it stays in the result. Reaching the end of the stream first raises
    ''' EndOfStreamException from ReadRawByte.
    ''' </summary>
    Private Function ReadLine() As String
        Dim CurChar As Integer

        ReadLine = ""
        CurChar = ReadRawByte()
        Do Until CurChar = 10 'linefeed
            ReadLine += Convert.ToChar(CurChar)
            CurChar = ReadRawByte()
        Loop
    End Function
#End Region
#Region "Write Stream Handlers"
    ''' <summary>
    ''' Writes a single byte so the width matches ReadSByte. GetBytes yields a wider array here and
    ''' only its first element is written, which on a little-endian machine is the low byte holding
    ''' the two's complement value.
    ''' </summary>
    Private Sub WriteSByte(ByVal Target As SByte)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=1)
    End Sub
    Private Sub WriteByte(ByVal Target As Byte)
        NifStream.WriteByte(Target)
    End Sub
    ''' <summary>
    ''' Convert.ToByte throws OverflowException for characters above 255, so only single-byte
    ''' characters can be written. The same limit holds for the string writers below.
    ''' </summary>
    Private Sub WriteChar(ByVal Target As Char)
        NifStream.WriteByte(Convert.ToByte(Target))
    End Sub
    ''' <summary>
    ''' Emits the value in machine byte order, the same order BitConverter uses when reading it
    ''' back, so a file written and read on one machine round-trips.
    ''' </summary>
    Private Sub WriteShort(ByVal Target As Short)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
    End Sub
    Private Sub WriteUShort(ByVal Target As UShort)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
    End Sub
    Private Sub WriteInteger(ByVal Target As Integer)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
    End Sub
    Private Sub WriteUInteger(ByVal Target As UInteger)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
    End Sub
    Private Sub WriteSingle(ByVal Target As Single)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
    End Sub
    ''' <summary>
    ''' Mirrors ReadShortString: a one-byte length, then one byte per character. A string longer
    ''' than 255 characters makes Convert.ToByte throw before any of its bytes are written.
    ''' </summary>
    Private Sub WriteShortString(ByVal Target As String)
        NifStream.WriteByte(Convert.ToByte(Target.Length))
        For i = 0 To Target.Length - 1
            NifStream.WriteByte(Convert.ToByte(Target.Chars(i)))
        Next
    End Sub
    ''' <summary>
    ''' Target.Length is an Integer, so GetBytes gives the four bytes ReadString expects as its
    ''' length. Writing abc emits 03 00 00 00 61 62 63 on a little-endian machine.
    ''' </summary>
    Private Sub WriteString(ByVal Target As String)
        Dim ByteData As Byte()
        ByteData = BitConverter.GetBytes(Target.Length)
        NifStream.Write(ByteData, 0, Count:=ByteData.Count)
        For i = 0 To Target.Length - 1
            NifStream.WriteByte(Convert.ToByte(Target.Chars(i)))
        Next
    End Sub
    ''' <summary>
    ''' Writes the characters and then a linefeed, which ReadLine consumes as the end marker. The
    ''' string itself must not contain a linefeed, or the reader would stop early and misread every
    ''' later field.
    ''' </summary>
    Private Sub WriteLine(ByVal Target As String)
        For i = 0 To Target.Length - 1
            NifStream.WriteByte(Convert.ToByte(Target.Chars(i)))
        Next
        NifStream.WriteByte(10) 'linefeed
    End Sub
#End Region
#Region "Get Nif"
    ''' <summary>
    ''' Reads one skin partition record. Five UShort counts come first and size everything after
    ''' them. BoneCount sizes the bone list, VertexCount sizes the vertex map and both per-vertex
    ''' tables, WeightPerVertexCount sizes each table row, and StripCount sizes the strip length
    ''' list. With VertexCount 3, WeightPerVertexCount 4 and weights present, 12 singles (48 bytes)
    ''' are read and stored as three lists of four.
    ''' </summary>
    Private Function GetSkinPartitionBlock() As clsSkinPartitionBlock
        Dim Result As clsSkinPartitionBlock
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim NewVertexWeights As List(Of Single)
        Dim n As Integer
        Dim r As Integer
        Dim t As Integer
        Dim u As Integer
        Dim NewBoneIndices As List(Of Byte)
        Dim w As Integer
        Result = New clsSkinPartitionBlock
        Result.VertexCount = ReadUShort()
        Result.TriangleCount = ReadUShort()
        Result.BoneCount = ReadUShort()
        Result.StripCount = ReadUShort()
        Result.WeightPerVertexCount = ReadUShort()
        For j = 0 To Result.BoneCount - 1
            Result.Bones.Add(ReadUShort())
        Next
        ' Each Has flag is read as a byte, and only the value 1 switches its section on. A value
        ' of 0, 2 or anything else means none of that section's data is read and its list stays
        ' empty.
        Result.HasVertexMap = ReadByte()
        If Result.HasVertexMap = 1 Then
            For k = 0 To Result.VertexCount - 1
                Result.VertexMaps.Add(ReadUShort())
            Next
        End If
        Result.HasVertexWeight = ReadByte()
        If Result.HasVertexWeight = 1 Then
            For m = 0 To Result.VertexCount - 1
                NewVertexWeights = New List(Of Single)
                For n = 0 To Result.WeightPerVertexCount - 1
                    NewVertexWeights.Add(ReadSingle)
                Next
                Result.VertexWeights.Add(NewVertexWeights)
            Next
        End If
        ' Only the strip lengths are read here. The next byte read is the HasFaces flag.
        For r = 0 To Result.StripCount - 1
            Result.StripLengths.Add(ReadUShort)
        Next
        Result.HasFaces = ReadByte()
        ' Triangles are read only when HasFaces is 1 and StripCount is 0. When strips exist, the
        ' face flag is kept but no triangle data is read, and WriteSkinPartitionBlock applies the
        ' same test so the layout round-trips. Each triangle is three UShort vertex indices, six
        ' bytes in all.
        If Result.HasFaces = 1 And Result.StripCount = 0 Then
            For t = 0 To Result.TriangleCount - 1
                Dim NewTri As New clsTriangle
                NewTri.P1 = ReadUShort
                NewTri.P2 = ReadUShort
                NewTri.P3 = ReadUShort
                Result.Triangles.Add(NewTri)
            Next
        End If
        ' Bone indices have the same VertexCount by WeightPerVertexCount shape as the weights, one
        ' byte each, so row m of BoneIndices pairs with row m of VertexWeights.
        Result.HasBoneIndices = ReadByte()
        If Result.HasBoneIndices = 1 Then
            For u = 0 To Result.VertexCount - 1
                NewBoneIndices = New List(Of Byte)
                For w = 0 To Result.WeightPerVertexCount - 1
                    NewBoneIndices.Add(ReadByte())
                Next
                Result.BoneIndices.Add(NewBoneIndices)
            Next
        End If
        ' A trailing UShort is read unconditionally and kept, so it can be written back unchanged.
        Result.Unknown = ReadUShort()
        Return Result
    End Function
    ''' <summary>
    ''' Reads a fixed-size record of six four-byte integers and one byte, 25 bytes in all, with no
    ''' conditional parts.
    ''' </summary>
    Private Function GetAdditionalDataInfo() As clsAdditionalDataInfo
        Dim Result As clsAdditionalDataInfo
        Result = New clsAdditionalDataInfo
        Result.DataType = ReadInteger()
        Result.ChannelBytesPerElementCount = ReadInteger()
        Result.ChannelByteCount = ReadInteger()
        Result.TotalBytesPerElementCount = ReadInteger()
        Result.BlockIndex = ReadInteger()
        Result.ChannelOffset = ReadInteger()
        Result.Unknown = ReadByte()
        Return Result
    End Function
    ''' <summary>
    ''' Reads one data block. BlockCount sizes the offset list, while DataCount sizes both the size
    ''' list and the number of data rows. HasData is stored but does not gate any of the reads.
    ''' </summary>
    Private Function GetAdditionalDataBlock() As clsAdditionalDataBlock
        Dim Result As clsAdditionalDataBlock
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim Temp As List(Of Byte)
        Dim n As Integer
        Result = New clsAdditionalDataBlock
        Result.HasData = ReadByte()
        Result.BlockSize = ReadInteger()
        Result.BlockCount = ReadInteger()
        For j = 0 To Result.BlockCount - 1
            Result.BlockOffsets.Add(ReadInteger())
        Next
        Result.DataCount = ReadInteger()
        For k = 0 To Result.DataCount - 1
            Result.DataSizes.Add(ReadInteger())
        Next
        ' Every row takes exactly BlockSize bytes, whatever DataSizes holds. With BlockSize 16 and
        ' DataCount 2, 32 bytes of row data are read.
        For m = 0 To Result.DataCount - 1
            Temp = New List(Of Byte)
            For n = 0 To Result.BlockSize - 1
                Temp.Add(ReadByte())
            Next
            Result.Data.Add(Temp)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Reads the header in fixed order: the text line, the version fields, the block count, three
    ''' short strings, and then the type-name table. BlockTypeIndices and BlockSizes each get
    ''' BlockCount entries, one per block, and each index points into BlockTypes. GetNif relies on
    ''' these tables to decide which reader to run for every block.
    ''' </summary>
    Private Function GetNiHeader() As clsNiHeader
        Dim Result As clsNiHeader
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Result = New clsNiHeader
        ' The first line ends at a linefeed, and everything after it is binary.
        Result.HeaderString = ReadLine()
        Result.Version = ReadUInteger()
        Result.EndianType = ReadByte()
        Result.UserVersion = ReadUInteger()
        Result.BlockCount = ReadUInteger()
        Result.UserVersion2 = ReadUInteger()
        Result.Creator = ReadShortString()
        Result.ExportInfo1 = ReadShortString()
        Result.ExportInfo2 = ReadShortString()
        ' BlockTypeCount is a UShort, so the name table can hold at most 65535 entries.
        Result.BlockTypeCount = ReadUShort()
        For j = 0 To Result.BlockTypeCount - 1
            Result.BlockTypes.Add(ReadString())
        Next
        ' The two per-block tables are read one after the other rather than interleaved: all type
        ' indices first, then all sizes.
        For k = 0 To Result.BlockCount - 1
            Result.BlockTypeIndices.Add(ReadUShort())
        Next
        For m = 0 To Result.BlockCount - 1
            Result.BlockSizes.Add(ReadUInteger())
        Next
        ' The string table follows: StringCount length-prefixed strings. MaxStringLength is stored
        ' for writing back but is not used to limit ReadString.
        Result.StringCount = ReadUInteger()
        Result.MaxStringLength = ReadUInteger()
        For n = 0 To Result.StringCount - 1
            Result.Strings.Add(ReadString())
        Next
        ' One more UInteger closes the header and is kept for round-tripping.
        Result.Unknown = ReadUInteger()
        Return Result
    End Function
    ''' <summary>
    ''' The footer is a count followed by that many four-byte root references. A count of zero reads
    ''' nothing further.
    ''' </summary>
    Private Function GetNiFooter() As clsNiFooter
        Dim Result As clsNiFooter
        Dim j As Integer
        Result = New clsNiFooter
        Result.RootCount = ReadUInteger()
        For j = 0 To Result.RootCount - 1
            Result.Roots.Add(ReadInteger)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Reads a node record whose byte layout is identical to GetNiNode's: name index, extra data
    ''' list, a fixed middle section, then child and effect reference lists. The fields from
    ''' ControllerIndex through CollisionObjectIndex take 64 bytes (4 + 2 + 2 + 12 for translation +
    ''' 36 for the nine rotation values + 4 + 4). A change to either reader must be matched in the
    ''' other and in both writers.
    ''' </summary>
    Private Function GetBSFadeNode() As clsBSFadeNode
        Dim Result As clsBSFadeNode
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Result = New clsBSFadeNode
        Result.NameIndex = ReadUInteger()
        Result.ExtraDataListCount = ReadUInteger
        For j = 0 To Result.ExtraDataListCount - 1
            Result.ExtraDataListIndex.Add(ReadInteger())
        Next
        ' ControllerIndex and the other references in this record are read as signed four-byte
        ' integers, so negative values are kept as read.
        Result.ControllerIndex = ReadInteger()
        Result.Flags = ReadUShort()
        Result.Unknown = ReadUShort()
        Result.Translation.X = ReadSingle()
        Result.Translation.Y = ReadSingle()
        Result.Translation.Z = ReadSingle()
        ' The nine rotation values are read row by row, with X1, Y1 and Z1 forming the first row.
        ' The writers emit them in the same order.
        Result.Rotation.X1 = ReadSingle()
        Result.Rotation.Y1 = ReadSingle()
        Result.Rotation.Z1 = ReadSingle()
        Result.Rotation.X2 = ReadSingle()
        Result.Rotation.Y2 = ReadSingle()
        Result.Rotation.Z2 = ReadSingle()
        Result.Rotation.X3 = ReadSingle()
        Result.Rotation.Y3 = ReadSingle()
        Result.Rotation.Z3 = ReadSingle()
        Result.Scale = ReadSingle()
        Result.CollisionObjectIndex = ReadInteger
        Result.ChildCount = ReadUInteger
        For k = 0 To Result.ChildCount - 1
            Result.ChildrenIndex.Add(ReadInteger())
        Next
        Result.EffectsCount = ReadUInteger
        For m = 0 To Result.EffectsCount - 1
            Result.EffectsIndex.Add(ReadInteger())
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Has the same layout as GetBSFadeNode, including the fixed 64-byte middle section from
    ''' ControllerIndex through CollisionObjectIndex.
    ''' </summary>
    Private Function GetNiNode() As clsNiNode
        Dim Result As clsNiNode
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Result = New clsNiNode
        Result.NameIndex = ReadUInteger()
        Result.ExtraDataListCount = ReadUInteger
        For j = 0 To Result.ExtraDataListCount - 1
            Result.ExtraDataListIndex.Add(ReadInteger())
        Next
        Result.ControllerIndex = ReadInteger()
        Result.Flags = ReadUShort()
        Result.Unknown = ReadUShort()
        Result.Translation.X = ReadSingle()
        Result.Translation.Y = ReadSingle()
        Result.Translation.Z = ReadSingle()
        Result.Rotation.X1 = ReadSingle()
        Result.Rotation.Y1 = ReadSingle()
        Result.Rotation.Z1 = ReadSingle()
        Result.Rotation.X2 = ReadSingle()
        Result.Rotation.Y2 = ReadSingle()
        Result.Rotation.Z2 = ReadSingle()
        Result.Rotation.X3 = ReadSingle()
        Result.Rotation.Y3 = ReadSingle()
        Result.Rotation.Z3 = ReadSingle()
        Result.Scale = ReadSingle()
        Result.CollisionObjectIndex = ReadInteger
        Result.ChildCount = ReadUInteger
        For k = 0 To Result.ChildCount - 1
            Result.ChildrenIndex.Add(ReadInteger())
        Next
        Result.EffectsCount = ReadUInteger()
        For m = 0 To Result.EffectsCount - 1
            Result.EffectsIndex.Add(ReadInteger())
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Starts with the same name, extra data, controller, flags and transform fields as the node
    ''' readers. The child lists are replaced by geometry references: data, skin instance, materials
    ''' and properties.
    ''' </summary>
    Private Function GetNiTriShape() As clsNiTriShape
        Dim Result As clsNiTriShape
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Result = New clsNiTriShape
        Result.NameIndex = ReadUInteger()
        Result.ExtraDataListCount = ReadUInteger
        For j = 0 To Result.ExtraDataListCount - 1
            Result.ExtraDataListIndex.Add(ReadInteger())
        Next
        Result.ControllerIndex = ReadInteger()
        Result.Flags = ReadUShort()
        Result.Unknown = ReadUShort()
        Result.Translation.X = ReadSingle()
        Result.Translation.Y = ReadSingle()
        Result.Translation.Z = ReadSingle()
        Result.Rotation.X1 = ReadSingle()
        Result.Rotation.Y1 = ReadSingle()
        Result.Rotation.Z1 = ReadSingle()
        Result.Rotation.X2 = ReadSingle()
        Result.Rotation.Y2 = ReadSingle()
        Result.Rotation.Z2 = ReadSingle()
        Result.Rotation.X3 = ReadSingle()
        Result.Rotation.Y3 = ReadSingle()
        Result.Rotation.Z3 = ReadSingle()
        Result.Scale = ReadSingle()
        Result.CollisionObjectIndex = ReadInteger()
        Result.DataIndex = ReadInteger()
        Result.SkinInstanceIndex = ReadInteger()
        ' MaterialCount sizes two parallel lists, read one after the other rather than
        ' interleaved: all name indices, then all extra data indices.
        Result.MaterialCount = ReadUInteger()
        For k = 0 To Result.MaterialCount - 1
            Result.MaterialNameIndex.Add(ReadInteger())
        Next
        For m = 0 To Result.MaterialCount - 1
            Result.MaterialExtraDataIndex.Add(ReadInteger())
        Next
        Result.ActiveMaterialIndex = ReadInteger()
        Result.DirtyFlag = ReadByte()
        ' Exactly two property references are read, with no count in the stream. WriteNiTriShape
        ' writes PropertyIndex(0) and PropertyIndex(1), so the list must hold at least two
        ' entries.
        Result.PropertyIndex.Add(ReadInteger())
        Result.PropertyIndex.Add(ReadInteger())
        Return Result
    End Function
    ''' <summary>
    ''' Reads geometry arrays whose lengths all come from the single VertexCount read near the
    ''' start, each gated by its own Has byte. With VertexCount 100, the vertices take 1200 bytes,
    ''' the normal section 3600 bytes, the colours 1600 bytes and the UV set 800 bytes.
    ''' </summary>
    Private Function GetNiTriShapeData() As clsNiTriShapeData
        Dim Result As clsNiTriShapeData
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim t As Integer
        Dim u As Integer
        Dim v As Integer
        Dim NewUVSet As List(Of clsTexCoord)
        Dim NewTexCoord As clsTexCoord
        Dim NewMatchGroup As clsMatchGroup
        Result = New clsNiTriShapeData
        Result.Unknown1 = ReadUInteger()
        Result.VertexCount = ReadUShort()
        Result.KeepFlags = ReadByte()
        Result.CompressFlags = ReadByte()
        Result.HasVertices = ReadByte()
        If Result.HasVertices = 1 Then
            For j = 0 To Result.VertexCount - 1
                Dim NewVector3 As New clsVector3
                NewVector3.X = ReadSingle
                NewVector3.Y = ReadSingle
                NewVector3.Z = ReadSingle
                Result.Vertices.Add(NewVector3)
            Next
        End If
        Result.UVSetCount = ReadUShort()
        Result.Unknown2 = ReadUInteger()
        Result.HasNormals = ReadByte()
        ' HasNormals gates three arrays together, in this order: normals, tangents, then
        ' binormals. Each is VertexCount long at 12 bytes per entry.
        If Result.HasNormals = 1 Then
            For k = 0 To Result.VertexCount - 1
                Dim NewVector3 As New clsVector3
                NewVector3.X = ReadSingle
                NewVector3.Y = ReadSingle
                NewVector3.Z = ReadSingle
                Result.Normals.Add(NewVector3)
            Next
            For m = 0 To Result.VertexCount - 1
                Dim NewVector3 As New clsVector3
                NewVector3.X = ReadSingle
                NewVector3.Y = ReadSingle
                NewVector3.Z = ReadSingle
                Result.Tangents.Add(NewVector3)
            Next
            For n = 0 To Result.VertexCount - 1
                Dim NewVector3 As New clsVector3
                NewVector3.X = ReadSingle
                NewVector3.Y = ReadSingle
                NewVector3.Z = ReadSingle
                Result.BiNormals.Add(NewVector3)
            Next
        End If
        ' The bounding centre and radius are always present, regardless of the flags.
        Result.Center.X = ReadSingle()
        Result.Center.Y = ReadSingle()
        Result.Center.Z = ReadSingle()
        Result.Radius = ReadSingle()
        Result.HasVertexColors = ReadByte()
        If Result.HasVertexColors = 1 Then
            For o = 0 To Result.VertexCount - 1
                Dim NewColor4 As New clsColor4
                NewColor4.R = ReadSingle
                NewColor4.G = ReadSingle
                NewColor4.B = ReadSingle
                NewColor4.A = ReadSingle
                Result.VertexColors.Add(NewColor4)
            Next
        End If
        ' The loop runs exactly once, so one UV set of VertexCount coordinate pairs is read
        ' whatever UVSetCount holds, and no flag gates it. WriteNiTriShapeData writes back only
        ' UVSets(0) in the same way.
        For p = 0 To 0
            NewUVSet = New List(Of clsTexCoord)
            For q = 0 To Result.VertexCount - 1
                NewTexCoord = New clsTexCoord
                NewTexCoord.U = ReadSingle
                NewTexCoord.V = ReadSingle
                NewUVSet.Add(NewTexCoord)
            Next
            Result.UVSets.Add(NewUVSet)
        Next
        Result.ConsistencyType = ReadUShort()
        Result.AdditionalDataIndex = ReadInteger()
        ' TriangleCount alone decides how many triangles are read. TrianglePointCount is stored
        ' but is not used as a loop bound.
        Result.TriangleCount = ReadUShort()
        Result.TrianglePointCount = ReadUInteger()
        Result.HasTriangles = ReadByte()
        If Result.HasTriangles = 1 Then
            For t = 0 To Result.TriangleCount - 1
                Dim NewTri As New clsTriangle
                NewTri.P1 = ReadUShort
                NewTri.P2 = ReadUShort
                NewTri.P3 = ReadUShort
                Result.Triangles.Add(NewTri)
            Next
        End If
        ' Each match group is a UShort count followed by that many UShort vertex indices. Because
        ' groups vary in length, they must be read in sequence.
        Result.MatchGroupCount = ReadUShort
        For u = 0 To Result.MatchGroupCount - 1
            NewMatchGroup = New clsMatchGroup
            NewMatchGroup.VertexCount = ReadUShort
            For v = 0 To NewMatchGroup.VertexCount - 1
                NewMatchGroup.VertexIndices.Add(ReadUShort)
            Next
            Result.MatchGroup.Add(NewMatchGroup)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Reads three fixed references, then BoneCount four-byte bone references. The record opens the
    ''' same way as GetBSDismemberSkinInstance.
    ''' </summary>
    Private Function GetNiSkinInstance() As clsNiSkinInstance
        Dim Result As clsNiSkinInstance
        Dim j As Integer
        Result = New clsNiSkinInstance
        Result.DataIndex = ReadInteger()
        Result.SkinPartitionIndex = ReadInteger()
        Result.SkeletonRootIndex = ReadInteger()
        Result.BoneCount = ReadUInteger()
        For j = 0 To Result.BoneCount - 1
            Result.BoneIndices.Add(ReadInteger())
        Next
        Return Result
    End Function
    ''' <summary>
    ''' The overall transform is read as rotation, translation and then scale. This differs from the
    ''' node records, where translation comes before rotation.
    ''' </summary>
    Private Function GetNiSkinData() As clsNiSkinData
        Dim Result As clsNiSkinData
        Dim j As Integer
        Dim k As Integer
        Dim NewBone As clsSkinData
        Dim NewVertexWeight As clsVertexWeight
        Result = New clsNiSkinData
        Result.SkinTransform.Rotation.X1 = ReadSingle()
        Result.SkinTransform.Rotation.Y1 = ReadSingle()
        Result.SkinTransform.Rotation.Z1 = ReadSingle()
        Result.SkinTransform.Rotation.X2 = ReadSingle()
        Result.SkinTransform.Rotation.Y2 = ReadSingle()
        Result.SkinTransform.Rotation.Z2 = ReadSingle()
        Result.SkinTransform.Rotation.X3 = ReadSingle()
        Result.SkinTransform.Rotation.Y3 = ReadSingle()
        Result.SkinTransform.Rotation.Z3 = ReadSingle()
        Result.SkinTransform.Translation.X = ReadSingle()
        Result.SkinTransform.Translation.Y = ReadSingle()
        Result.SkinTransform.Translation.Z = ReadSingle()
        Result.SkinTransform.Scale = ReadSingle()
        Result.BoneCount = ReadUInteger()
        ' When HasVertexWeights is not 1, no per-bone data is read and Bones stays empty even if
        ' BoneCount is nonzero.
        Result.HasVertexWeights = ReadByte()
        If Result.HasVertexWeights = 1 Then
            For j = 0 To Result.BoneCount - 1
                ' Each bone takes 68 bytes of transform and bounding sphere (17 singles), then a
                ' UShort weight count, then six bytes per weight (a UShort index and a single
                ' weight). A bone with 10 weights therefore takes 68 + 2 + 60 = 130 bytes.
                NewBone = New clsSkinData
                NewBone.SkinTransForm.Rotation.X1 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Y1 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Z1 = ReadSingle()
                NewBone.SkinTransForm.Rotation.X2 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Y2 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Z2 = ReadSingle()
                NewBone.SkinTransForm.Rotation.X3 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Y3 = ReadSingle()
                NewBone.SkinTransForm.Rotation.Z3 = ReadSingle()
                NewBone.SkinTransForm.Translation.X = ReadSingle()
                NewBone.SkinTransForm.Translation.Y = ReadSingle()
                NewBone.SkinTransForm.Translation.Z = ReadSingle()
                NewBone.SkinTransForm.Scale = ReadSingle()
                NewBone.BoundingSphereOffset.X = ReadSingle()
                NewBone.BoundingSphereOffset.Y = ReadSingle()
                NewBone.BoundingSphereOffset.Z = ReadSingle()
                NewBone.BoundingSphereRadius = ReadSingle()
                NewBone.VertexCount = ReadUShort()
                For k = 0 To NewBone.VertexCount - 1
                    NewVertexWeight = New clsVertexWeight
                    NewVertexWeight.Index = ReadUShort()
                    NewVertexWeight.Weight = ReadSingle()
                    NewBone.VertexWeights.Add(NewVertexWeight)
                Next
                Result.Bones.Add(NewBone)
            Next
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Reads a UInteger count followed by that many variable-length partition records, each read by
    ''' GetSkinPartitionBlock in stream order.
    ''' </summary>
    Private Function GetNiSkinPartition() As clsNiSkinPartition
        Dim Result As clsNiSkinPartition
        Dim j As Integer

        Result = New clsNiSkinPartition
        Result.SkinPartitionBlockCount = ReadUInteger()
        For j = 0 To Result.SkinPartitionBlockCount - 1
            Result.SkinPartitionBlocks.Add(GetSkinPartitionBlock)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' The shader type is read before the common name and controller fields. In the Select below,
    ''' it also decides how many extra singles follow those fields.
    ''' </summary>
    Private Function GetBSLightingShaderProperty() As clsBSLightingShaderProperty
        Dim Result As clsBSLightingShaderProperty
        Dim j As Integer

        Result = New clsBSLightingShaderProperty
        Result.SkyrimShaderType = ReadInteger()
        Result.NameIndex = ReadUInteger()
        Result.ExtraDataListCount = ReadUInteger()
        For j = 0 To Result.ExtraDataListCount - 1
            Result.ExtraDataListIndex.Add(ReadInteger())
        Next
        Result.ControllerIndex = ReadInteger()
        Result.ShaderFlag1 = ReadUInteger
        Result.ShaderFlag2 = ReadUInteger
        Result.TextureTranslation.U = ReadSingle()
        Result.TextureTranslation.V = ReadSingle()
        Result.TextureRepeat.U = ReadSingle()
        Result.TextureRepeat.V = ReadSingle()
        Result.TextureSetIndex = ReadInteger()
        Result.EmissiveColor.R = ReadSingle()
        Result.EmissiveColor.G = ReadSingle()
        Result.EmissiveColor.B = ReadSingle()
        Result.EmissiveSaturation = ReadSingle()
        Result.Unknown1 = ReadUInteger()
        Result.Alpha = ReadSingle()
        Result.Unknown2 = ReadSingle()
        Result.Glossiness = ReadSingle()
        Result.SpecularColor.R = ReadSingle()
        Result.SpecularColor.G = ReadSingle()
        Result.SpecularColor.B = ReadSingle()
        Result.SpecularStrength = ReadSingle()
        Result.LightingEffect1 = ReadSingle()
        Result.LightingEffect2 = ReadSingle()

        ' Extra singles by type: type 1 reads one, 5 and 6 read three, 7 reads two, 11 and 14 read
        ' four, and 16 reads seven (28 bytes). Any other type reads nothing extra.
        ' WriteBSLightingShaderProperty uses the same table, so sizes match on both sides.
        Select Case Result.SkyrimShaderType
            Case 1
                Result.T1EnvironmentMapStrength = ReadSingle()
            Case 5
                Result.T5Unknown.X = ReadSingle()
                Result.T5Unknown.Y = ReadSingle()
                Result.T5Unknown.Z = ReadSingle()
            Case 6
                Result.T6Unknown.R = ReadSingle()
                Result.T6Unknown.G = ReadSingle()
                Result.T6Unknown.B = ReadSingle()
            Case 7
                Result.T7Unknown.Add(ReadSingle())
                Result.T7Unknown.Add(ReadSingle())
            Case 11
                Result.T11Unknown1 = ReadSingle()
                Result.T11Unknown2.R = ReadSingle()
                Result.T11Unknown2.G = ReadSingle()
                Result.T11Unknown2.B = ReadSingle()
            Case 14
                Result.T14Unknown.X = ReadSingle()
                Result.T14Unknown.Y = ReadSingle()
                Result.T14Unknown.Z = ReadSingle()
                Result.T14Unknown.W = ReadSingle()
            Case 16
                Result.T16EyeCubemapScale = ReadSingle()
                Result.T16LeftEyeReflectionCenter.X = ReadSingle()
                Result.T16LeftEyeReflectionCenter.Y = ReadSingle()
                Result.T16LeftEyeReflectionCenter.Z = ReadSingle()
                Result.T16RightEyeReflectionCenter.X = ReadSingle()
                Result.T16RightEyeReflectionCenter.Y = ReadSingle()
                Result.T16RightEyeReflectionCenter.Z = ReadSingle()
        End Select

        Return Result
    End Function

    Private Function GetBSShaderTextureSet() As clsBSShaderTextureSet
        Dim Result As clsBSShaderTextureSet
        Dim j As Integer

        Result = New clsBSShaderTextureSet
        ' TextureCount is a signed Integer, so a zero or negative count reads no strings. Each
        ' texture entry is a four-byte length-prefixed string.
        Result.TextureCount = ReadInteger()
        For j = 0 To Result.TextureCount - 1
            Result.Textures.Add(ReadString)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Reads the common name, extra data and controller fields, then a UShort flags value and a
    ''' one-byte threshold.
    ''' </summary>
    Private Function GetNiAlphaProperty() As clsNiAlphaProperty
        Dim Result As clsNiAlphaProperty
        Dim j As Integer

        Result = New clsNiAlphaProperty
        Result.NameIndex = ReadUInteger()
        Result.ExtraDataListCount = ReadUInteger()
        For j = 0 To Result.ExtraDataListCount - 1
            Result.ExtraDataListIndex.Add(ReadInteger())
        Next
        Result.ControllerIndex = ReadInteger()
        Result.Flags = ReadUShort()
        Result.Threshold = ReadByte()

        Return Result
    End Function

    Private Function GetBSDismemberSkinInstance() As clsBSDismemberSkinInstance
        Dim Result As clsBSDismemberSkinInstance
        Dim j As Integer
        Dim k As Integer
        Dim NewPartition As clsPartition

        Result = New clsBSDismemberSkinInstance
        Result.DataIndex = ReadInteger()
        Result.SkinPartitionIndex = ReadInteger()
        Result.SkeletonRootIndex = ReadInteger()
        Result.BoneCount = ReadUInteger()
        For j = 0 To Result.BoneCount - 1
            Result.BoneIndices.Add(ReadInteger())
        Next
        ' PartitionCount is a signed Integer, unlike BoneCount above, so a zero or negative count
        ' reads no partitions. Each partition is two UShorts, four bytes in all.
        Result.PartitionCount = ReadInteger()
        For k = 0 To Result.PartitionCount - 1
            NewPartition = New clsPartition
            NewPartition.BSPartFlag = ReadUShort()
            NewPartition.BSDismemberBodyPartType = ReadUShort()
            Result.Partitions.Add(NewPartition)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' VertexCount is a UShort here. Each info record is a fixed 25 bytes from
    ''' GetAdditionalDataInfo, while each data block's length depends on its own counts, so the
    ''' blocks must be read in order.
    ''' </summary>
    Private Function GetNiAdditionalGeometryData() As clsNiAdditionalGeometryData
        Dim Result As clsNiAdditionalGeometryData
        Dim j As Integer
        Dim k As Integer
        Result = New clsNiAdditionalGeometryData
        Result.VertexCount = ReadUShort()
        Result.BlockInfoCount = ReadUInteger()
        For j = 0 To Result.BlockInfoCount - 1
            Result.BlockInfos.Add(GetAdditionalDataInfo)
        Next
        Result.BlockCount = ReadInteger()
        For k = 0 To Result.BlockCount - 1
            Result.Blocks.Add(GetAdditionalDataBlock)
        Next
        Return Result
    End Function
#End Region
#Region "Write Nif"
    ''' <summary>
    ''' Mirrors GetSkinPartitionBlock. Counts are written from the count fields, not from the list
    ''' lengths, and every loop indexes the lists by those counts. Each list must therefore hold at
    ''' least as many entries as its count says: extra entries are not written, and a shortfall
    ''' throws when indexed.
    ''' </summary>
    Private Sub WriteSkinPartitionBlock(ByVal Target As clsSkinPartitionBlock)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer

        WriteUShort(Target.VertexCount)
        WriteUShort(Target.TriangleCount)
        WriteUShort(Target.BoneCount)
        WriteUShort(Target.StripCount)
        WriteUShort(Target.WeightPerVertexCount)

        For j = 0 To Target.BoneCount - 1
            WriteUShort(Target.Bones(j))
        Next
        WriteByte(Target.HasVertexMap)
        If Target.HasVertexMap = 1 Then
            For k = 0 To Target.VertexCount - 1
                WriteUShort(Target.VertexMaps(k))
            Next
        End If
        WriteByte(Target.HasVertexWeight)
        If Target.HasVertexWeight = 1 Then
            For m = 0 To Target.VertexCount - 1
                For n = 0 To Target.WeightPerVertexCount - 1
                    WriteSingle(Target.VertexWeights(m)(n))
                Next
            Next
        End If
        For o = 0 To Target.StripCount - 1
            WriteUShort(Target.StripLengths(o))
        Next
        WriteByte(Target.HasFaces)
        ' The same HasFaces = 1 and StripCount = 0 test as the reader keeps triangle data out of
        ' the stream whenever strips exist.
        If Target.HasFaces = 1 And Target.StripCount = 0 Then
            For p = 0 To Target.TriangleCount - 1
                WriteUShort(Target.Triangles(p).P1)
                WriteUShort(Target.Triangles(p).P2)
                WriteUShort(Target.Triangles(p).P3)
            Next
        End If
        WriteByte(Target.HasBoneIndices)
        If Target.HasBoneIndices = 1 Then
            For q = 0 To Target.VertexCount - 1
                For r = 0 To Target.WeightPerVertexCount - 1
                    WriteByte(Target.BoneIndices(q)(r))
                Next
            Next
        End If
        WriteUShort(Target.Unknown)
    End Sub
    ''' <summary>
    ''' Writes the fixed 25-byte record in the order GetAdditionalDataInfo reads it.
    ''' </summary>
    Private Sub WriteAdditionalDataInfo(ByVal Target As clsAdditionalDataInfo)
        WriteInteger(Target.DataType)
        WriteInteger(Target.ChannelBytesPerElementCount)
        WriteInteger(Target.ChannelByteCount)
        WriteInteger(Target.TotalBytesPerElementCount)
        WriteInteger(Target.BlockIndex)
        WriteInteger(Target.ChannelOffset)
        WriteByte(Target.Unknown)
    End Sub
    ''' <summary>
    ''' Each data row is written as exactly BlockSize bytes, so every row in Data needs at least
    ''' BlockSize entries, whatever DataSizes holds.
    ''' </summary>
    Private Sub WriteAdditionalDataBlock(ByVal Target As clsAdditionalDataBlock)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer

        WriteByte(Target.HasData)
        WriteInteger(Target.BlockSize)
        WriteInteger(Target.BlockCount)
        For j = 0 To Target.BlockCount - 1
            WriteInteger(Target.BlockOffsets(j))
        Next
        WriteInteger(Target.DataCount)
        For k = 0 To Target.DataCount - 1
            WriteInteger(Target.DataSizes(k))
        Next
        For m = 0 To Target.DataCount - 1
            For n = 0 To Target.BlockSize - 1
                WriteByte(Target.Data(m)(n))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Writes the header from its stored fields as they are. BlockCount, the type tables,
    ''' BlockSizes and the string table are not recomputed from the objects, so they must already
    ''' describe what WriteNif will emit.
    ''' </summary>
    Private Sub WriteNiHeader(ByVal Target As clsNiHeader)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer

        ' HeaderString must not contain a linefeed, because WriteLine adds one as the terminator
        ' the reader stops at.
        WriteLine(Target.HeaderString)
        WriteUInteger(Target.Version)
        WriteByte(Target.EndianType)
        WriteUInteger(Target.UserVersion)
        WriteUInteger(Target.BlockCount)
        WriteUInteger(Target.UserVersion2)
        WriteShortString(Target.Creator)
        WriteShortString(Target.ExportInfo1)
        WriteShortString(Target.ExportInfo2)
        WriteUShort(Target.BlockTypeCount)
        For j = 0 To Target.BlockTypeCount - 1
            WriteString(Target.BlockTypes(j))
        Next
        For k = 0 To Target.BlockCount - 1
            WriteUShort(Target.BlockTypeIndices(k))
        Next
        For m = 0 To Target.BlockCount - 1
            WriteUInteger(Target.BlockSizes(m))
        Next
        WriteUInteger(Target.StringCount)
        WriteUInteger(Target.MaxStringLength)
        For n = 0 To Target.StringCount - 1
            WriteString(Target.Strings(n))
        Next
        WriteUInteger(Target.Unknown)
    End Sub
    ''' <summary>
    ''' RootCount is written before the roots and also drives the loop, so Roots needs at least
    ''' RootCount entries.
    ''' </summary>
    Private Sub WriteNiFooter(ByVal Target As clsNiFooter)
        Dim j As Integer

        WriteUInteger(Target.RootCount)
        For j = 0 To Target.RootCount - 1
            WriteInteger(Target.Roots(j))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetBSFadeNode field for field. The byte layout is the same as WriteNiNode's.
    ''' </summary>
    Private Sub WriteBSFadeNode(ByVal Target As clsBSFadeNode)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer

        WriteUInteger(Target.NameIndex)
        WriteUInteger(Target.ExtraDataListCount)
        For j = 0 To Target.ExtraDataListCount - 1
            WriteInteger(Target.ExtraDataListIndex(j))
        Next
        WriteInteger(Target.ControllerIndex)
        WriteUShort(Target.Flags)
        WriteUShort(Target.Unknown)
        WriteSingle(Target.Translation.X)
        WriteSingle(Target.Translation.Y)
        WriteSingle(Target.Translation.Z)
        WriteSingle(Target.Rotation.X1)
        WriteSingle(Target.Rotation.Y1)
        WriteSingle(Target.Rotation.Z1)
        WriteSingle(Target.Rotation.X2)
        WriteSingle(Target.Rotation.Y2)
        WriteSingle(Target.Rotation.Z2)
        WriteSingle(Target.Rotation.X3)
        WriteSingle(Target.Rotation.Y3)
        WriteSingle(Target.Rotation.Z3)
        WriteSingle(Target.Scale)
        WriteInteger(Target.CollisionObjectIndex)
        WriteUInteger(Target.ChildCount)
        For k = 0 To Target.ChildCount - 1
            WriteInteger(Target.ChildrenIndex(k))
        Next
        WriteUInteger(Target.EffectsCount)
        For m = 0 To Target.EffectsCount - 1
            WriteInteger(Target.EffectsIndex(m))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetNiNode field for field. Any change here must be matched in WriteBSFadeNode and
    ''' both readers.
    ''' </summary>
    Private Sub WriteNiNode(ByVal Target As clsNiNode)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer

        WriteUInteger(Target.NameIndex)
        WriteUInteger(Target.ExtraDataListCount)
        For j = 0 To Target.ExtraDataListCount - 1
            WriteInteger(Target.ExtraDataListIndex(j))
        Next
        WriteInteger(Target.ControllerIndex)
        WriteUShort(Target.Flags)
        WriteUShort(Target.Unknown)
        WriteSingle(Target.Translation.X)
        WriteSingle(Target.Translation.Y)
        WriteSingle(Target.Translation.Z)
        WriteSingle(Target.Rotation.X1)
        WriteSingle(Target.Rotation.Y1)
        WriteSingle(Target.Rotation.Z1)
        WriteSingle(Target.Rotation.X2)
        WriteSingle(Target.Rotation.Y2)
        WriteSingle(Target.Rotation.Z2)
        WriteSingle(Target.Rotation.X3)
        WriteSingle(Target.Rotation.Y3)
        WriteSingle(Target.Rotation.Z3)
        WriteSingle(Target.Scale)
        WriteInteger(Target.CollisionObjectIndex)
        WriteUInteger(Target.ChildCount)
        For k = 0 To Target.ChildCount - 1
            WriteInteger(Target.ChildrenIndex(k))
        Next
        WriteUInteger(Target.EffectsCount)
        For m = 0 To Target.EffectsCount - 1
            WriteInteger(Target.EffectsIndex(m))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetNiTriShape, including the two parallel material lists written one after the
    ''' other.
    ''' </summary>
    Private Sub WriteNiTriShape(ByVal Target As clsNiTriShape)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        WriteUInteger(Target.NameIndex)
        WriteUInteger(Target.ExtraDataListCount)
        For j = 0 To Target.ExtraDataListCount - 1
            WriteInteger(Target.ExtraDataListIndex(j))
        Next
        WriteInteger(Target.ControllerIndex)
        WriteUShort(Target.Flags)
        WriteUShort(Target.Unknown)
        WriteSingle(Target.Translation.X)
        WriteSingle(Target.Translation.Y)
        WriteSingle(Target.Translation.Z)
        WriteSingle(Target.Rotation.X1)
        WriteSingle(Target.Rotation.Y1)
        WriteSingle(Target.Rotation.Z1)
        WriteSingle(Target.Rotation.X2)
        WriteSingle(Target.Rotation.Y2)
        WriteSingle(Target.Rotation.Z2)
        WriteSingle(Target.Rotation.X3)
        WriteSingle(Target.Rotation.Y3)
        WriteSingle(Target.Rotation.Z3)
        WriteSingle(Target.Scale)
        WriteInteger(Target.CollisionObjectIndex)
        WriteInteger(Target.DataIndex)
        WriteInteger(Target.SkinInstanceIndex)
        WriteUInteger(Target.MaterialCount)
        For k = 0 To Target.MaterialCount - 1
            WriteInteger(Target.MaterialNameIndex(k))
        Next
        For m = 0 To Target.MaterialCount - 1
            WriteInteger(Target.MaterialExtraDataIndex(m))
        Next
        WriteInteger(Target.ActiveMaterialIndex)
        WriteByte(Target.DirtyFlag)
        ' The two property references are written with no count before them, matching the fixed
        ' pair GetNiTriShape reads.
        WriteInteger(Target.PropertyIndex(0))
        WriteInteger(Target.PropertyIndex(1))
    End Sub
    ''' <summary>
    ''' Mirrors GetNiTriShapeData. Each Has byte is written first and then decides whether its array
    ''' follows, and every array is indexed up to VertexCount.
    ''' </summary>
    Private Sub WriteNiTriShapeData(ByVal Target As clsNiTriShapeData)
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim t As Integer
        Dim u As Integer
        WriteUInteger(Target.Unknown1)
        WriteUShort(Target.VertexCount)
        WriteByte(Target.KeepFlags)
        WriteByte(Target.CompressFlags)
        WriteByte(Target.HasVertices)
        If Target.HasVertices = 1 Then
            For j = 0 To Target.VertexCount - 1
                WriteSingle(Target.Vertices(j).X)
                WriteSingle(Target.Vertices(j).Y)
                WriteSingle(Target.Vertices(j).Z)
            Next
        End If
        WriteUShort(Target.UVSetCount)
        WriteUInteger(Target.Unknown2)
        WriteByte(Target.HasNormals)
        If Target.HasNormals = 1 Then
            For k = 0 To Target.VertexCount - 1
                WriteSingle(Target.Normals(k).X)
                WriteSingle(Target.Normals(k).Y)
                WriteSingle(Target.Normals(k).Z)
            Next
            For m = 0 To Target.VertexCount - 1
                WriteSingle(Target.Tangents(m).X)
                WriteSingle(Target.Tangents(m).Y)
                WriteSingle(Target.Tangents(m).Z)
            Next
            For n = 0 To Target.VertexCount - 1
                WriteSingle(Target.BiNormals(n).X)
                WriteSingle(Target.BiNormals(n).Y)
                WriteSingle(Target.BiNormals(n).Z)
            Next
        End If
        WriteSingle(Target.Center.X)
        WriteSingle(Target.Center.Y)
        WriteSingle(Target.Center.Z)
        WriteSingle(Target.Radius)
        WriteByte(Target.HasVertexColors)
        If Target.HasVertexColors = 1 Then
            For o = 0 To Target.VertexCount - 1
                WriteSingle(Target.VertexColors(o).R)
                WriteSingle(Target.VertexColors(o).G)
                WriteSingle(Target.VertexColors(o).B)
                WriteSingle(Target.VertexColors(o).A)
            Next
        End If
        ' Only UVSets(0) is written, as VertexCount pairs, matching the single set the reader
        ' takes.
        For p = 0 To 0
            For q = 0 To Target.VertexCount - 1
                WriteSingle(Target.UVSets(p)(q).U)
                WriteSingle(Target.UVSets(p)(q).V)
            Next
        Next
        WriteUShort(Target.ConsistencyType)
        WriteInteger(Target.AdditionalDataIndex)
        WriteUShort(Target.TriangleCount)
        WriteUInteger(Target.TrianglePointCount)
        WriteByte(Target.HasTriangles)
        If Target.HasTriangles = 1 Then
            For r = 0 To Target.TriangleCount - 1
                WriteUShort(Target.Triangles(r).P1)
                WriteUShort(Target.Triangles(r).P2)
                WriteUShort(Target.Triangles(r).P3)
            Next
        End If
        ' Each group's own VertexCount is written before its indices, so the reader can size the
        ' group.
        WriteUShort(Target.MatchGroupCount)
        For t = 0 To Target.MatchGroupCount - 1
            WriteUShort(Target.MatchGroup(t).VertexCount)
            For u = 0 To Target.MatchGroup(t).VertexCount - 1
                WriteUShort(Target.MatchGroup(t).VertexIndices(u))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetNiSkinInstance: three references, a bone count, then that many bone references.
    ''' </summary>
    Private Sub WriteNiSkinInstance(ByVal Target As clsNiSkinInstance)
        Dim j As Integer

        WriteInteger(Target.DataIndex)
        WriteInteger(Target.SkinPartitionIndex)
        WriteInteger(Target.SkeletonRootIndex)
        WriteUInteger(Target.BoneCount)
        For j = 0 To Target.BoneCount - 1
            WriteInteger(Target.BoneIndices(j))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetNiSkinData, writing the overall transform in rotation, translation, scale order.
    ''' </summary>
    Private Sub WriteNiSkinData(ByVal Target As clsNiSkinData)
        Dim j As Integer
        Dim k As Integer
        WriteSingle(Target.SkinTransform.Rotation.X1)
        WriteSingle(Target.SkinTransform.Rotation.Y1)
        WriteSingle(Target.SkinTransform.Rotation.Z1)
        WriteSingle(Target.SkinTransform.Rotation.X2)
        WriteSingle(Target.SkinTransform.Rotation.Y2)
        WriteSingle(Target.SkinTransform.Rotation.Z2)
        WriteSingle(Target.SkinTransform.Rotation.X3)
        WriteSingle(Target.SkinTransform.Rotation.Y3)
        WriteSingle(Target.SkinTransform.Rotation.Z3)
        WriteSingle(Target.SkinTransform.Translation.X)
        WriteSingle(Target.SkinTransform.Translation.Y)
        WriteSingle(Target.SkinTransform.Translation.Z)
        WriteSingle(Target.SkinTransform.Scale)
        WriteUInteger(Target.BoneCount)
        WriteByte(Target.HasVertexWeights)
        ' Per-bone records are written only when HasVertexWeights is 1, so Bones may be empty
        ' otherwise. Each bone's VertexCount must not exceed its VertexWeights list.
        If Target.HasVertexWeights = 1 Then
            For j = 0 To Target.BoneCount - 1
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.X1)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Y1)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Z1)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.X2)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Y2)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Z2)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.X3)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Y3)
                WriteSingle(Target.Bones(j).SkinTransForm.Rotation.Z3)
                WriteSingle(Target.Bones(j).SkinTransForm.Translation.X)
                WriteSingle(Target.Bones(j).SkinTransForm.Translation.Y)
                WriteSingle(Target.Bones(j).SkinTransForm.Translation.Z)
                WriteSingle(Target.Bones(j).SkinTransForm.Scale)
                WriteSingle(Target.Bones(j).BoundingSphereOffset.X)
                WriteSingle(Target.Bones(j).BoundingSphereOffset.Y)
                WriteSingle(Target.Bones(j).BoundingSphereOffset.Z)
                WriteSingle(Target.Bones(j).BoundingSphereRadius)
                WriteUShort(Target.Bones(j).VertexCount)
                For k = 0 To Target.Bones(j).VertexCount - 1
                    WriteUShort(Target.Bones(j).VertexWeights(k).Index)
                    WriteSingle(Target.Bones(j).VertexWeights(k).Weight)
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the count and then each partition record in order.
    ''' </summary>
    Private Sub WriteNiSkinPartition(ByVal Target As clsNiSkinPartition)
        Dim j As Integer

        WriteUInteger(Target.SkinPartitionBlockCount)
        For j = 0 To Target.SkinPartitionBlockCount - 1
            WriteSkinPartitionBlock(Target.SkinPartitionBlocks(j))
        Next
    End Sub

    ''' <summary>
    ''' Mirrors GetBSLightingShaderProperty. SkyrimShaderType is written first and chooses the tail
    ''' written below.
    ''' </summary>
    Private Sub WriteBSLightingShaderProperty(ByVal Target As clsBSLightingShaderProperty)
        Dim j As Integer

        WriteInteger(Target.SkyrimShaderType)
        WriteUInteger(Target.NameIndex)
        WriteUInteger(Target.ExtraDataListCount)
        For j = 0 To Target.ExtraDataListCount - 1
            WriteInteger(Target.ExtraDataListIndex(j))
        Next
        WriteInteger(Target.ControllerIndex)
        WriteUInteger(Target.ShaderFlag1)
        WriteUInteger(Target.ShaderFlag2)
        WriteSingle(Target.TextureTranslation.U)
        WriteSingle(Target.TextureTranslation.V)
        WriteSingle(Target.TextureRepeat.U)
        WriteSingle(Target.TextureRepeat.V)
        WriteInteger(Target.TextureSetIndex)
        WriteSingle(Target.EmissiveColor.R)
        WriteSingle(Target.EmissiveColor.G)
        WriteSingle(Target.EmissiveColor.B)
        WriteSingle(Target.EmissiveSaturation)
        WriteUInteger(Target.Unknown1)
        WriteSingle(Target.Alpha)
        WriteSingle(Target.Unknown2)
        WriteSingle(Target.Glossiness)
        WriteSingle(Target.SpecularColor.R)
        WriteSingle(Target.SpecularColor.G)
        WriteSingle(Target.SpecularColor.B)
        WriteSingle(Target.SpecularStrength)
        WriteSingle(Target.LightingEffect1)
        WriteSingle(Target.LightingEffect2)

        Select Case Target.SkyrimShaderType
            Case 1
                WriteSingle(Target.T1EnvironmentMapStrength)
            Case 5
                WriteSingle(Target.T5Unknown.X)
                WriteSingle(Target.T5Unknown.Y)
                WriteSingle(Target.T5Unknown.Z)
            Case 6
                WriteSingle(Target.T6Unknown.R)
                WriteSingle(Target.T6Unknown.G)
                WriteSingle(Target.T6Unknown.B)
            ' Type 7 needs T7Unknown to hold at least two values, since both are indexed directly.
            Case 7
                WriteSingle(Target.T7Unknown(0))
                WriteSingle(Target.T7Unknown(1))
            Case 11
                WriteSingle(Target.T11Unknown1)
                WriteSingle(Target.T11Unknown2.R)
                WriteSingle(Target.T11Unknown2.G)
                WriteSingle(Target.T11Unknown2.B)
            Case 14
                WriteSingle(Target.T14Unknown.X)
                WriteSingle(Target.T14Unknown.Y)
                WriteSingle(Target.T14Unknown.Z)
                WriteSingle(Target.T14Unknown.W)
            Case 16
                WriteSingle(Target.T16EyeCubemapScale)
                WriteSingle(Target.T16LeftEyeReflectionCenter.X)
                WriteSingle(Target.T16LeftEyeReflectionCenter.Y)
                WriteSingle(Target.T16LeftEyeReflectionCenter.Z)
                WriteSingle(Target.T16RightEyeReflectionCenter.X)
                WriteSingle(Target.T16RightEyeReflectionCenter.Y)
                WriteSingle(Target.T16RightEyeReflectionCenter.Z)
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors GetBSShaderTextureSet: a signed count, then each texture as a length-prefixed
    ''' string.
    ''' </summary>
    Private Sub WriteBSShaderTextureSet(ByVal Target As clsBSShaderTextureSet)
        Dim j As Integer

        WriteInteger(Target.TextureCount)
        For j = 0 To Target.TextureCount - 1
            WriteString(Target.Textures(j))
        Next
    End Sub
    ''' <summary>
    ''' Mirrors GetNiAlphaProperty, ending with the one-byte threshold.
    ''' </summary>
    Private Sub WriteNiAlphaProperty(ByVal Target As clsNiAlphaProperty)
        Dim j As Integer

        WriteUInteger(Target.NameIndex)
        WriteUInteger(Target.ExtraDataListCount)
        For j = 0 To Target.ExtraDataListCount - 1
            WriteInteger(Target.ExtraDataListIndex(j))
        Next
        WriteInteger(Target.ControllerIndex)
        WriteUShort(Target.Flags)
        WriteByte(Target.Threshold)
    End Sub
    ''' <summary>
    ''' Mirrors GetBSDismemberSkinInstance, writing each partition as two UShorts.
    ''' </summary>
    Private Sub WriteBSDismemberSkinInstance(ByVal Target As clsBSDismemberSkinInstance)
        Dim j As Integer
        Dim k As Integer

        WriteInteger(Target.DataIndex)
        WriteInteger(Target.SkinPartitionIndex)
        WriteInteger(Target.SkeletonRootIndex)
        WriteUInteger(Target.BoneCount)
        For j = 0 To Target.BoneCount - 1
            WriteInteger(Target.BoneIndices(j))
        Next
        WriteInteger(Target.PartitionCount)
        For k = 0 To Target.PartitionCount - 1
            WriteUShort(Target.Partitions(k).BSPartFlag)
            WriteUShort(Target.Partitions(k).BSDismemberBodyPartType)
        Next

    End Sub
    ''' <summary>
    ''' Mirrors GetNiAdditionalGeometryData: the info records first, then the variable-length
    ''' blocks.
    ''' </summary>
    Private Sub WriteNiAdditionalGeometryData(ByVal Target As clsNiAdditionalGeometryData)
        Dim j As Integer
        Dim k As Integer

        WriteUShort(Target.VertexCount)
        WriteUInteger(Target.BlockInfoCount)
        For j = 0 To Target.BlockInfoCount - 1
            WriteAdditionalDataInfo(Target.BlockInfos(j))
        Next
        WriteInteger(Target.BlockCount)
        For k = 0 To Target.BlockCount - 1
            WriteAdditionalDataBlock(Target.Blocks(k))
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Reads a model from disk. The open is retried in a loop, and then the header, every block
    ''' listed in it and the footer are read from the shared stream in file order.
    ''' </summary>
    Public Function GetNif(ByVal SourceFileName As String) As clsNif
        Dim Result As clsNif
        Dim j As Integer
        Dim BlockType As String

        Result = New clsNif
        ' The loop ends only through Exit Do after a successful open, or through End.
        Do
            Try
                ' The file is opened for reading. An IOException on a file that exists, such as
                ' a sharing conflict, leads to the prompt below; a missing file goes to the caller.
                NifStream = File.Open(SourceFileName, FileMode.Open, FileAccess.Read)
                Exit Do
            Catch ex As System.IO.IOException When File.Exists(SourceFileName)
                ' Choosing Retry runs the empty branch, so the loop tries the open again. Choosing
                ' Cancel runs End, which stops the whole application at once instead of returning
                ' to the caller.
                If MessageBox.Show(SourceFileName & vbNewLine & vbNewLine & "Another program has not release this file from use or has not close it after use. You can try again or close the program that is accessing this file.", "File in Use.", MessageBoxButtons.RetryCancel, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Retry Then
                Else
                    End
                End If
            End Try
        Loop
        ' Blocks carry no type tag of their own. The type of block j is found through
        ' BlockTypeIndices(j) into BlockTypes, and blocks are read back to back in header order.
        ' Only the twelve names below are parsed. A block of any other type reads no bytes and
        ' adds no entry, so the stream position and the NiObjects indices stay in line with the
        ' header only while every block is of a listed type.
        ' The stream is closed once the footer has been read, or when a read fails on the way.
        ' UpdateHeadStructure then runs on the parsed object with the stream already closed.
        Try
            Result.NiHeader = GetNiHeader()
            For j = 0 To Result.NiHeader.BlockCount - 1
                ' An index outside BlockTypes throws here and ends the parse.
                BlockType = Result.NiHeader.BlockTypes(Result.NiHeader.BlockTypeIndices(j))
                Select Case BlockType
                    Case "BSFadeNode"
                        Result.NiObjects.Add(GetBSFadeNode())
                    Case "NiNode"
                        Result.NiObjects.Add(GetNiNode())
                    Case "NiTriShape"
                        Result.NiObjects.Add(GetNiTriShape())
                    Case "NiTriShapeData"
                        Result.NiObjects.Add(GetNiTriShapeData())
                    Case "NiSkinInstance"
                        Result.NiObjects.Add(GetNiSkinInstance())
                    Case "NiSkinData"
                        Result.NiObjects.Add(GetNiSkinData())
                    Case "NiSkinPartition"
                        Result.NiObjects.Add(GetNiSkinPartition())
                    Case "BSLightingShaderProperty"
                        Result.NiObjects.Add(GetBSLightingShaderProperty())
                    Case "BSShaderTextureSet"
                        Result.NiObjects.Add(GetBSShaderTextureSet())
                    Case "NiAlphaProperty"
                        Result.NiObjects.Add(GetNiAlphaProperty())
                    Case "BSDismemberSkinInstance"
                        Result.NiObjects.Add(GetBSDismemberSkinInstance())
                    Case "NiAdditionalGeometryData"
                        Result.NiObjects.Add(GetNiAdditionalGeometryData())
                End Select
            Next
            ' The footer is read right after the last block, so any block reader that takes too
            ' few or too many bytes also shifts the footer read.
            Result.NiFooter = GetNiFooter()
        Finally
            NifStream.Close()
        End Try
        Result.UpdateHeadStructure()
        Return Result
    End Function
    ''' <summary>
    ''' Parses the same way as the file overload, but over a MemoryStream built on the caller's
    ''' array, with no retry prompt. The block-type list here must stay identical to the one in the
    ''' file overload and to the dispatch in WriteNif, so a new type has to be added in all three
    ''' places.
    ''' </summary>
    Public Function GetNif(ByVal RAWNifData As Byte()) As clsNif
        Dim Result As clsNif
        Dim j As Integer
        Dim BlockType As String

        Result = New clsNif
        ' The new stream replaces whatever stream the shared field held before.
        NifStream = New MemoryStream(RAWNifData)
        Result.NiHeader = GetNiHeader()
        For j = 0 To Result.NiHeader.BlockCount - 1
            BlockType = Result.NiHeader.BlockTypes(Result.NiHeader.BlockTypeIndices(j))
            Select Case BlockType
                Case "BSFadeNode"
                    Result.NiObjects.Add(GetBSFadeNode())
                Case "NiNode"
                    Result.NiObjects.Add(GetNiNode())
                Case "NiTriShape"
                    Result.NiObjects.Add(GetNiTriShape())
                Case "NiTriShapeData"
                    Result.NiObjects.Add(GetNiTriShapeData())
                Case "NiSkinInstance"
                    Result.NiObjects.Add(GetNiSkinInstance())
                Case "NiSkinData"
                    Result.NiObjects.Add(GetNiSkinData())
                Case "NiSkinPartition"
                    Result.NiObjects.Add(GetNiSkinPartition())
                Case "BSLightingShaderProperty"
                    Result.NiObjects.Add(GetBSLightingShaderProperty())
                Case "BSShaderTextureSet"
                    Result.NiObjects.Add(GetBSShaderTextureSet())
                Case "NiAlphaProperty"
                    Result.NiObjects.Add(GetNiAlphaProperty())
                Case "BSDismemberSkinInstance"
                    Result.NiObjects.Add(GetBSDismemberSkinInstance())
                Case "NiAdditionalGeometryData"
                    Result.NiObjects.Add(GetNiAdditionalGeometryData())
            End Select
        Next
        Result.NiFooter = GetNiFooter()
        NifStream.Close()
        Result.UpdateHeadStructure()
        Return Result
    End Function

    ''' <summary>
    ''' Writes a model to disk. FileMode.Create replaces any existing file at TargetFileName, and
    ''' then the header, each object and the footer are written in list order.
    ''' </summary>
    Public Sub WriteNif(ByVal SourceNif As clsNif, ByVal TargetFileName As String)
        Dim j As Integer
        Dim BlockType As Object

        NifStream = File.Open(TargetFileName, FileMode.Create, FileAccess.Write)
        Try
            WriteNiHeader(SourceNif.NiHeader)
            For j = 0 To SourceNif.NiObjects.Count - 1
                ' BlockType is an Object, so the string comparisons and the calls that pass
                ' NiObjects(j) to typed parameters are resolved at run time. An object whose Type
                ' matches none of the twelve names writes nothing, which leaves the file out of
                ' step with the header's block list.
                BlockType = SourceNif.NiObjects(j).Type
                If BlockType = "BSFadeNode" Then
                    WriteBSFadeNode(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiNode" Then
                    WriteNiNode(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiTriShape" Then
                    WriteNiTriShape(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiTriShapeData" Then
                    WriteNiTriShapeData(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiSkinInstance" Then
                    WriteNiSkinInstance(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiSkinData" Then
                    WriteNiSkinData(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiSkinPartition" Then
                    WriteNiSkinPartition(SourceNif.NiObjects(j))
                ElseIf BlockType = "BSLightingShaderProperty" Then
                    WriteBSLightingShaderProperty(SourceNif.NiObjects(j))
                ElseIf BlockType = "BSShaderTextureSet" Then
                    WriteBSShaderTextureSet(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiAlphaProperty" Then
                    WriteNiAlphaProperty(SourceNif.NiObjects(j))
                ElseIf BlockType = "BSDismemberSkinInstance" Then
                    WriteBSDismemberSkinInstance(SourceNif.NiObjects(j))
                ElseIf BlockType = "NiAdditionalGeometryData" Then
                    WriteNiAdditionalGeometryData(SourceNif.NiObjects(j))
                End If
            Next
            WriteNiFooter(SourceNif.NiFooter)
        Finally
            ' The stream is closed even after a failed write, but the partly written file stays on
            ' disk.
            NifStream.Close()
        End Try
    End Sub

End Class
