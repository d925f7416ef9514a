''' <summary>
''' Plain data records for a binary block-based file format: vectors, matrices, colours, texture
''' coordinates, skin and partition data, extra-data blocks, the file header and footer, and two
''' node block types. Every class exposes public fields and a Clone that builds a fresh instance and
''' copies each field. Clone also clones nested objects and rebuilds each list, including inner
''' lists, so a copy never shares a mutable list or sub-object with its source. Some classes also
''' provide GetSize, which totals the serialized byte width of their content: fixed widths for
''' scalar fields (Single and Int32 take 4 bytes, UInt16 2, Byte 1) plus list lengths times element
''' widths.
''' </summary>
Public Class clsTexCoord
    Public U As Single
    Public V As Single

    Public Function Clone() As clsTexCoord
        ' Assigning to the function name sets the return value, and the With block writes into
        ' that new instance, so the source's fields are only read.
        Clone = New clsTexCoord
        With Clone
            .U = U
            .V = V
        End With
    End Function
End Class
Public Class clsVertexWeight
    ''' <summary>
    ''' A 16-bit index that clsSkinData.GetSize counts as 2 bytes; with 4 for Weight, each entry
    ''' takes 6 bytes.
    ''' </summary>
    Public Index As UInt16
    Public Weight As Single

    Public Function Clone() As clsVertexWeight
        Clone = New clsVertexWeight
        With Clone
            .Index = Index
            .Weight = Weight
        End With
    End Function
End Class
Public Class clsVector3
    Public X As Single
    Public Y As Single
    Public Z As Single

    Public Function Clone() As clsVector3
        Clone = New clsVector3
        With Clone
            .X = X
            .Y = Y
            .Z = Z
        End With
    End Function
End Class
Public Class clsVector4
    Public X As Single
    Public Y As Single
    Public Z As Single
    Public W As Single

    Public Function Clone() As clsVector4
        Clone = New clsVector4
        With Clone
            .X = X
            .Y = Y
            .Z = Z
            .W = W
        End With
    End Function
End Class
''' <summary>
''' Nine Singles take 36 bytes, which is the width the node GetSize methods count for Rotation.
''' </summary>
Public Class clsMatrix33
    Public X1 As Single
    Public Y1 As Single
    Public Z1 As Single
    Public X2 As Single
    Public Y2 As Single
    Public Z2 As Single
    Public X3 As Single
    Public Y3 As Single
    Public Z3 As Single

    Public Function Clone() As clsMatrix33
        Clone = New clsMatrix33
        With Clone
            .X1 = X1
            .Y1 = Y1
            .Z1 = Z1
            .X2 = X2
            .Y2 = Y2
            .Z2 = Z2
            .X3 = X3
            .Y3 = Y3
            .Z3 = Z3
        End With
    End Function
End Class
Public Class clsColor3
    Public R As Single
    Public G As Single
    Public B As Single

    Public Function Clone() As clsColor3
        Clone = New clsColor3
        With Clone
            .R = R
            .G = G
            .B = B
        End With
    End Function
End Class
Public Class clsColor4
    Public R As Single
    Public G As Single
    Public B As Single
    Public A As Single

    Public Function Clone() As clsColor4
        Clone = New clsColor4
        With Clone
            .R = R
            .G = G
            .B = B
            .A = A
        End With
    End Function
End Class
Public Class clsMatchGroup
    ''' <summary>
    ''' VertexCount is kept apart from VertexIndices.Count, and Clone copies each as is, so any
    ''' difference between them carries over to the copy.
    ''' </summary>
    Public VertexCount As UInt16
    Public VertexIndices As New List(Of UInt16)

    Public Function Clone() As clsMatchGroup
        Clone = New clsMatchGroup
        With Clone
            .VertexCount = VertexCount
            For i = 0 To VertexIndices.Count - 1
                .VertexIndices.Add(VertexIndices.Item(i))
            Next i
        End With
    End Function
End Class

''' <summary>
''' A nine-Single rotation, a three-Single translation and a Single scale make 36 + 12 + 4 = 52
''' bytes, the fixed width clsSkinData.GetSize adds for it.
''' </summary>
Public Class clsTransformGroup
    Public Rotation As New clsMatrix33
    Public Translation As New clsVector3
    Public Scale As Single

    Public Function Clone() As clsTransformGroup
        Clone = New clsTransformGroup
        With Clone
            ' Cloned rather than assigned, so the copy gets its own matrix and vector objects and
            ' editing one transform leaves the other unchanged.
            .Rotation = Rotation.Clone
            .Translation = Translation.Clone
            .Scale = Scale
        End With
    End Function
End Class
Public Class clsSkinData
    Public SkinTransForm As New clsTransformGroup
    Public BoundingSphereOffset As New clsVector3
    Public BoundingSphereRadius As Single
    ''' <summary>
    ''' VertexCount is a separate field; GetSize and Clone go by the length of VertexWeights, not by
    ''' this value.
    ''' </summary>
    Public VertexCount As UInt16
    Public VertexWeights As New List(Of clsVertexWeight)

    Public Function Clone() As clsSkinData
        Clone = New clsSkinData
        With Clone
            .SkinTransForm = SkinTransForm.Clone
            .BoundingSphereOffset = BoundingSphereOffset.Clone
            .BoundingSphereRadius = BoundingSphereRadius
            .VertexCount = VertexCount
            For i = 0 To VertexWeights.Count - 1
                .VertexWeights.Add(VertexWeights.Item(i).Clone)
            Next i
        End With
    End Function

    ''' <summary>
    ''' The fixed part is 52 + 12 + 4 + 2 = 70 bytes, then 6 per weight; with 10 weights that is 70
    ''' + 60 = 130.
    ''' </summary>
    Public Function GetSize() As UInt32
        GetSize = 52 '--SkinTransform
        GetSize += 12 '--Vector3
        GetSize += 4 '--Radius
        GetSize += 2 '--VertexCount
        ' Counts 2 bytes for the UInt16 Index and 4 for the Single Weight, taken from the list
        ' length.
        GetSize += VertexWeights.Count * 6 'Index + Weight
    End Function
End Class

''' <summary>
''' Each Has byte sits before the list it relates to, but the lists hold the data directly and are
''' sized and copied whatever the flags say.
''' </summary>
Public Class clsSkinPartitionBlock
    Public VertexCount As UInt16
    Public TriangleCount As UInt16
    Public BoneCount As UInt16
    Public StripCount As UInt16
    Public WeightPerVertexCount As UInt16
    Public Bones As New List(Of UInt16)
    Public HasVertexMap As Byte
    Public VertexMaps As New List(Of UInt16)
    Public HasVertexWeight As Byte
    ''' <summary>
    ''' Holds one inner list of weights per row; rows need not have equal length, and GetSize counts
    ''' every inner entry.
    ''' </summary>
    Public VertexWeights As New List(Of List(Of Single))
    Public StripLengths As New List(Of UInt16)
    Public HasFaces As Byte
    Public Triangles As New List(Of clsTriangle)
    Public HasBoneIndices As Byte
    ''' <summary>
    ''' Holds one inner list of byte-wide bone indices per row, which GetSize counts at 1 byte per
    ''' entry.
    ''' </summary>
    Public BoneIndices As New List(Of List(Of Byte))
    Public Unknown As UInt16

    Public Function Clone() As clsSkinPartitionBlock
        Clone = New clsSkinPartitionBlock
        With Clone
            .VertexCount = VertexCount
            .TriangleCount = TriangleCount
            .BoneCount = BoneCount
            .StripCount = StripCount
            .WeightPerVertexCount = WeightPerVertexCount
            For i = 0 To Bones.Count - 1
                .Bones.Add(Bones.Item(i))
            Next i
            .HasVertexMap = HasVertexMap
            For i = 0 To VertexMaps.Count - 1
                .VertexMaps.Add(VertexMaps.Item(i))
            Next i
            .HasVertexWeight = HasVertexWeight
            ' Each inner list is rebuilt into a new Temp list, so the copy's rows are not the same
            ' List objects as the source's.
            For i = 0 To VertexWeights.Count - 1
                Dim Temp As New List(Of Single)
                For j = 0 To VertexWeights.Item(i).Count - 1
                    Temp.Add(VertexWeights.Item(i).Item(j))
                Next j
                .VertexWeights.Add(Temp)
            Next i
            For i = 0 To StripLengths.Count - 1
                .StripLengths.Add(StripLengths.Item(i))
            Next i
            .HasFaces = HasFaces
            ' Triangles are cloned one by one, so corner edits on the copy do not reach the
            ' source.
            For i = 0 To Triangles.Count - 1
                .Triangles.Add(Triangles.Item(i).Clone)
            Next i
            .HasBoneIndices = HasBoneIndices
            For i = 0 To BoneIndices.Count - 1
                Dim Temp As New List(Of Byte)
                For j = 0 To BoneIndices.Item(i).Count - 1
                    Temp.Add(BoneIndices.Item(i).Item(j))
                Next j
                .BoneIndices.Add(Temp)
            Next i
            .Unknown = Unknown
        End With
    End Function

    ''' <summary>
    ''' The fixed fields total 16 bytes: five UInt16 counts, four flag bytes and Unknown. Example: 3
    ''' bones, 4 vertex maps, 4 weight rows of 2, no strips, 2 triangles and 4 bone-index rows of 2
    ''' give 16 + 6 + 8 + 32 + 0 + 12 + 8 = 82.
    ''' </summary>
    Public Function GetSize() As UInt32
        GetSize = 2 'VertexCount
        GetSize += 2 'TriangleCount
        GetSize += 2 'BoneCount
        GetSize += 2 'StripCount
        GetSize += 2 'WeightPerVertexCount
        GetSize += Bones.Count * 2
        GetSize += 1 '--HasVertexMap
        GetSize += VertexMaps.Count * 2
        GetSize += 1 '--HasVertexWeight
        ' Adds 4 per Single across all rows, that is, 4 times the total number of inner entries.
        For i = 0 To VertexWeights.Count - 1
            For j = 0 To VertexWeights.Item(i).Count - 1
                GetSize += 4
            Next j
        Next i
        GetSize += StripLengths.Count * 2
        GetSize += 1 '--HasFaces
        ' Each triangle has three UInt16 corners, so it takes 6 bytes.
        GetSize += Triangles.Count * 3 * 2
        GetSize += 1 '--HasBoneIndices
        For i = 0 To BoneIndices.Count - 1
            For j = 0 To BoneIndices.Item(i).Count - 1
                GetSize += 1
            Next j
        Next i
        GetSize += 2 'Unknown
    End Function
End Class

''' <summary>
''' Has seven fixed fields, all value types, so Clone is a straight field copy.
''' </summary>
Public Class clsAdditionalDataInfo
    Public DataType As Int32
    Public ChannelBytesPerElementCount As Int32
    Public ChannelByteCount As Int32
    Public TotalBytesPerElementCount As Int32
    Public BlockIndex As Int32
    Public ChannelOffset As Int32
    Public Unknown As Byte

    Public Function Clone() As clsAdditionalDataInfo
        Clone = New clsAdditionalDataInfo
        With Clone
            .DataType = DataType
            .ChannelBytesPerElementCount = ChannelBytesPerElementCount
            .ChannelByteCount = ChannelByteCount
            .TotalBytesPerElementCount = TotalBytesPerElementCount
            .BlockIndex = BlockIndex
            .ChannelOffset = ChannelOffset
            .Unknown = Unknown
        End With
    End Function
End Class
''' <summary>
''' Data holds one inner byte list per entry. DataCount, BlockCount and the lists are independent
''' fields that Clone copies separately.
''' </summary>
Public Class clsAdditionalDataBlock
    Public HasData As Byte
    Public BlockSize As Int32
    Public BlockCount As Int32
    Public BlockOffsets As New List(Of Int32)
    Public DataCount As Int32
    Public DataSizes As New List(Of Int32)
    Public Data As New List(Of List(Of Byte))

    Public Function Clone() As clsAdditionalDataBlock
        Clone = New clsAdditionalDataBlock
        With Clone
            .HasData = HasData
            .BlockSize = BlockSize
            .BlockCount = BlockCount
            For i = 0 To BlockOffsets.Count - 1
                .BlockOffsets.Add(BlockOffsets.Item(i))
            Next i
            .DataCount = DataCount
            For i = 0 To DataSizes.Count - 1
                .DataSizes.Add(DataSizes.Item(i))
            Next i
            For i = 0 To Data.Count - 1
                Dim Temp As New List(Of Byte)
                For j = 0 To Data.Item(i).Count - 1
                    Temp.Add(Data.Item(i).Item(j))
                Next j
                .Data.Add(Temp)
            Next i
        End With
    End Function

    ''' <summary>
    ''' The fixed part is HasData 1 + BlockSize 4 + BlockCount 4 + DataCount 4 = 13 bytes. With 2
    ''' offsets, 1 size and a single 10-byte data row, the total is 13 + 8 + 4 + 10 = 35.
    ''' </summary>
    Public Function GetSize() As UInt32
        GetSize = 1 'HasData
        GetSize += 4 'BlockSize
        GetSize += 4 'BlockCount
        GetSize += BlockOffsets.Count * 4
        GetSize += 4 'DataCount
        GetSize += DataSizes.Count * 4
        ' Every byte of every Data row counts once, so rows of unequal length are summed exactly.
        For i = 0 To Data.Count - 1
            For j = 0 To Data.Item(i).Count - 1
                GetSize += 1 'Data
            Next j
        Next i
    End Function
End Class

''' <summary>
''' Counts such as BlockTypeCount, BlockCount and StringCount are stored next to their lists, not
''' derived from them, and Clone copies both sides unchanged.
''' </summary>
Public Class clsNiHeader
    Public HeaderString As String '--Gamebryo File Format, Version XX.X.X.X
    Public Version As Int32
    Public EndianType As Byte '--01
    Public UserVersion As UInt32
    Public BlockCount As UInt32
    Public UserVersion2 As UInt32
    Public Creator As String
    Public ExportInfo1 As String
    Public ExportInfo2 As String
    Public BlockTypeCount As UInt16
    Public BlockTypes As New List(Of String)
    Public BlockTypeIndices As New List(Of Int16)
    Public BlockSizes As New List(Of UInt32)
    Public StringCount As UInt32
    Public MaxStringLength As UInt32
    Public Strings As New List(Of String)
    Public Unknown As UInt32

    Public Function Clone() As clsNiHeader
        Clone = New clsNiHeader
        With Clone
            ' Strings are copied by reference; .NET strings are immutable, so the copy cannot be
            ' changed through the source.
            .HeaderString = HeaderString
            .Version = Version
            .EndianType = EndianType
            .UserVersion = UserVersion
            .BlockCount = BlockCount
            .UserVersion2 = UserVersion2
            .Creator = Creator
            .ExportInfo1 = ExportInfo1
            .ExportInfo2 = ExportInfo2
            .BlockTypeCount = BlockTypeCount
            For i = 0 To BlockTypes.Count - 1
                .BlockTypes.Add(BlockTypes.Item(i))
            Next i
            For i = 0 To BlockTypeIndices.Count - 1
                .BlockTypeIndices.Add(BlockTypeIndices.Item(i))
            Next i
            For i = 0 To BlockSizes.Count - 1
                .BlockSizes.Add(BlockSizes.Item(i))
            Next i
            .StringCount = StringCount
            .MaxStringLength = MaxStringLength
            For i = 0 To Strings.Count - 1
                .Strings.Add(Strings.Item(i))
            Next i
            .Unknown = Unknown
        End With
    End Function
End Class

Public Class clsNiFooter
    ''' <summary>
    ''' RootCount is separate from Roots.Count and is copied as is.
    ''' </summary>
    Public RootCount As UInt32
    Public Roots As New List(Of Int32)

    Public Function Clone() As clsNiFooter
        Clone = New clsNiFooter
        With Clone
            .RootCount = RootCount
            For i = 0 To Roots.Count - 1
                .Roots.Add(Roots.Item(i))
            Next i
        End With
    End Function
End Class

''' <summary>
''' Has the same fields, Clone and GetSize as clsNiNode; only the Type string differs.
''' </summary>
Public Class clsBSFadeNode
    Public NameIndex As UInt32
    Public ExtraDataListCount As UInt32
    Public ExtraDataListIndex As New List(Of Int32)
    Public ControllerIndex As Int32
    Public Flags As UInt16
    Public Unknown As UInt16
    Public Translation As New clsVector3
    Public Rotation As New clsMatrix33
    Public Scale As Single
    Public CollisionObjectIndex As Int32
    Public ChildCount As UInt32
    Public ChildrenIndex As New List(Of Int32)
    Public EffectsCount As UInt32
    Public EffectsIndex As New List(Of Int32)

    Public Function Clone() As clsBSFadeNode
        Clone = New clsBSFadeNode
        With Clone
            .NameIndex = NameIndex
            .ExtraDataListCount = ExtraDataListCount
            For i = 0 To ExtraDataListIndex.Count - 1
                .ExtraDataListIndex.Add(ExtraDataListIndex.Item(i))
            Next i
            .ControllerIndex = ControllerIndex
            .Flags = Flags
            .Unknown = Unknown
            .Translation = Translation.Clone
            .Rotation = Rotation.Clone
            .Scale = Scale
            .CollisionObjectIndex = CollisionObjectIndex
            .ChildCount = ChildCount
            For i = 0 To ChildrenIndex.Count - 1
                .ChildrenIndex.Add(ChildrenIndex.Item(i))
            Next i
            .EffectsCount = EffectsCount
            For i = 0 To EffectsIndex.Count - 1
                .EffectsIndex.Add(EffectsIndex.Item(i))
            Next i
        End With
    End Function

    ''' <summary>
    ''' Bracketed because Type is a Visual Basic keyword; returns the fixed block type name for this
    ''' class.
    ''' </summary>
    Public Function [Type]() As String
        Return "BSFadeNode"
    End Function

    ''' <summary>
    ''' The fixed part is 80 bytes across eleven fields, including the 12-byte vector and the
    ''' 36-byte matrix, plus 4 per list entry. A node with 2 children and 1 extra-data reference is
    ''' 80 + 12 = 92.
    ''' </summary>
    Public Function GetSize() As UInt32
        GetSize = 4 'NameIndex
        GetSize += 4 'ExtraDataListCount
        GetSize += ExtraDataListIndex.Count * 4 'ExtraDataList
        GetSize += 4 'ControllerIndex
        GetSize += 2 'Flags
        GetSize += 2 'Unknown
        GetSize += 12 'Vector3
        GetSize += 36 'Matrix33
        GetSize += 4 'Scale
        GetSize += 4 'CollisionObjectIndex
        GetSize += 4 'ChildCount
        GetSize += ChildrenIndex.Count * 4 'ChildrenList
        GetSize += 4 'EffectsCount
        GetSize += EffectsIndex.Count * 4 'EffectsList
    End Function
End Class
Public Class clsNiNode
    Public NameIndex As UInt32
    Public ExtraDataListCount As UInt32
    Public ExtraDataListIndex As New List(Of Int32)
    Public ControllerIndex As Int32
    Public Flags As UInt16
    Public Unknown As UInt16
    Public Translation As New clsVector3
    Public Rotation As New clsMatrix33
    Public Scale As Single
    Public CollisionObjectIndex As Int32
    Public ChildCount As UInt32
    Public ChildrenIndex As New List(Of Int32)
    Public EffectsCount As UInt32
    Public EffectsIndex As New List(Of Int32)

    ''' <summary>
    ''' Translation and Rotation are cloned and the three index lists rebuilt, so re-pointing
    ''' children on the copy leaves the source node unchanged.
    ''' </summary>
    Public Function Clone() As clsNiNode
        Clone = New clsNiNode
        With Clone
            .NameIndex = NameIndex
            .ExtraDataListCount = ExtraDataListCount
            For i = 0 To ExtraDataListIndex.Count - 1
                .ExtraDataListIndex.Add(ExtraDataListIndex.Item(i))
            Next i
            .ControllerIndex = ControllerIndex
            .Flags = Flags
            .Unknown = Unknown
            .Translation = Translation.Clone
            .Rotation = Rotation.Clone
            .Scale = Scale
            .CollisionObjectIndex = CollisionObjectIndex
            .ChildCount = ChildCount
            For i = 0 To ChildrenIndex.Count - 1
                .ChildrenIndex.Add(ChildrenIndex.Item(i))
            Next i
            .EffectsCount = EffectsCount
            For i = 0 To EffectsIndex.Count - 1
                .EffectsIndex.Add(EffectsIndex.Item(i))
            Next i
        End With
    End Function

    Public Function [Type]() As String
        Return "NiNode"
    End Function

    ''' <summary>
    ''' Uses the same 80-byte fixed part as clsBSFadeNode, plus 4 bytes per ExtraDataListIndex,
    ''' ChildrenIndex and EffectsIndex entry.
    ''' </summary>
    Public Function GetSize() As UInt32
        GetSize = 4 'NameIndex
        GetSize += 4 'ExtraDataListCount
        GetSize += ExtraDataListIndex.Count * 4 'ExtraDataList
        GetSize += 4 'ControllerIndex
        GetSize += 2 'Flags
        GetSize += 2 'Unknown
        GetSize += 12 'Vector3
        GetSize += 36 'Matrix33
        GetSize += 4 'Scale
        GetSize += 4 'CollisionObjectIndex
        GetSize += 4 'ChildCount
        GetSize += ChildrenIndex.Count * 4 'ChildrenList
        GetSize += 4 'EffectsCount
        GetSize += EffectsIndex.Count * 4 'EffectsList
    End Function
End Class
