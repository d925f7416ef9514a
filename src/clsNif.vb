Partial Public Class clsNif

  'Class property
  Public NiHeader As clsNiHeader
  ''' <summary>
  ''' A block's position in this list is its block index; every reference field stores such a
  ''' position, and -1 means none.
  ''' </summary>
  Public NiObjects As New List(Of Object)
  Public NiFooter As clsNiFooter

  ''' <summary>
  ''' Filled by UpdateHeadStructure and read by ConstructNifFromStructure.
  ''' </summary>
  Public HeadStructure As New clsNPCHeadStructure

  'Class private local vars
  Private TempObjectList As New List(Of Object)

  Public Function GetHeadPartStructure(ByVal SourceBlock As clsNiTriShape) As clsNPCHeadPartStructure
    'Create a new head part structure
    Dim NewStructure As New clsNPCHeadPartStructure

    'Stage #1: load references from the shape
    If SourceBlock.DataIndex > -1 Then
      'Shape + optional extra info (tint mask, etc)
      NewStructure.Shape = NiObjects(SourceBlock.DataIndex)
      ' An index of -1 means no reference. Any other value is used directly as a position in
      ' NiObjects, and an index past the end throws.
      If NewStructure.Shape.AdditionalDataIndex > -1 Then
        NewStructure.ShapeAddition = NiObjects(NewStructure.Shape.AdditionalDataIndex)
      End If
    End If

    'Stage #2 : load skin instance info
    If SourceBlock.SkinInstanceIndex > -1 Then
      Dim SkinIndex As Integer
      Dim BoneIndex As Integer

      'Check BSSkin
      If TypeOf NiObjects(SourceBlock.SkinInstanceIndex) Is clsBSDismemberSkinInstance Then
        NewStructure.BSkin = NiObjects(SourceBlock.SkinInstanceIndex)
        If NewStructure.BSkin.DataIndex > -1 Then
          NewStructure.BSkinData = NiObjects(NewStructure.BSkin.DataIndex)
        End If
        If NewStructure.BSkin.SkinPartitionIndex > -1 Then
          NewStructure.BSkinPartition = NiObjects(NewStructure.BSkin.SkinPartitionIndex)
        End If
        'Note: skeleton root in actually optional, so also check for NiNode ref
        If NewStructure.BSkin.SkeletonRootIndex > -1 Then
          NewStructure.BSkinRoot = NiObjects(NewStructure.BSkin.SkeletonRootIndex)
          NewStructure.BSkinRootName = GetObjectName(NiObjects(NewStructure.BSkin.SkeletonRootIndex))
        End If
        'Loop through bone indices list
        For SkinIndex = 0 To (NewStructure.BSkin.BoneIndices.Count - 1) Step 1
          ' Only non-negative indices are kept, so a bone list and its names list stay parallel to
          ' each other. Their positions can still differ from BoneIndices when it contains -1
          ' entries.
          If NewStructure.BSkin.BoneIndices(SkinIndex) > -1 Then
            'Subject to an extra check:if the node was present in the main nif,
            'then the reference should already exist and can be used.
            NewStructure.BSkinBones.Add(NiObjects(NewStructure.BSkin.BoneIndices(SkinIndex)))
            NewStructure.BSkinBonesName.Add(GetObjectName(NiObjects(NewStructure.BSkin.BoneIndices(SkinIndex))))
          End If
        Next SkinIndex
      End If

      'Check NiSkinInstance
      If TypeOf NiObjects(SourceBlock.SkinInstanceIndex) Is clsNiSkinInstance Then
        NewStructure.Skin = NiObjects(SourceBlock.SkinInstanceIndex)
        If NewStructure.Skin.DataIndex > -1 Then
          NewStructure.SkinData = NiObjects(NewStructure.Skin.DataIndex)
        End If
        If NewStructure.Skin.SkinPartitionIndex > -1 Then
          NewStructure.SkinPartition = NiObjects(NewStructure.Skin.SkinPartitionIndex)
        End If
        If NewStructure.Skin.SkeletonRootIndex > -1 Then
          NewStructure.SkinRoot = NiObjects(NewStructure.Skin.SkeletonRootIndex)
          NewStructure.SkinRootName = GetObjectName(NiObjects(NewStructure.Skin.SkeletonRootIndex))
        End If
        For BoneIndex = 0 To (NewStructure.Skin.BoneIndices.Count - 1) Step 1
          If NewStructure.Skin.BoneIndices(BoneIndex) > -1 Then
            NewStructure.SkinBones.Add(NiObjects(NewStructure.Skin.BoneIndices(BoneIndex)))
            NewStructure.SkinBonesName.Add(GetObjectName(NiObjects(NewStructure.Skin.BoneIndices(BoneIndex))))
          End If
        Next BoneIndex
      End If
    End If

    'Stage #3 : find shader and alpha blocks
    Dim PropIndex As Integer
    ' If a shape lists several shader or alpha properties, the last one of each kind wins.
    For PropIndex = 0 To SourceBlock.PropertyIndex.Count - 1 Step 1
      If SourceBlock.PropertyIndex(PropIndex) >= 0 Then
        If TypeOf NiObjects(SourceBlock.PropertyIndex(PropIndex)) Is clsBSLightingShaderProperty Then
          'Shader property
          NewStructure.Shader = NiObjects(SourceBlock.PropertyIndex(PropIndex))
          'Also get the texture set
          If NewStructure.Shader.TextureSetIndex > -1 Then
            NewStructure.ShaderTexture = NiObjects(NewStructure.Shader.TextureSetIndex)
          End If
        ElseIf TypeOf NiObjects(SourceBlock.PropertyIndex(PropIndex)) Is clsNiAlphaProperty Then
          'Alpha properrty
          NewStructure.Alpha = NiObjects(SourceBlock.PropertyIndex(PropIndex))
        End If
      End If
    Next PropIndex

    'Finished
    Return NewStructure
  End Function

  Public Sub UpdateHeadStructure()
    'Scans the class members and populates the head structure
    Dim BlockIndex As Integer
    Dim BlockName As String

    ' A later block of the same kind overwrites an earlier one, so the last match wins. Bones are
    ' appended instead, so repeated bone names are kept twice. The fade node test runs before the
    ' null-name test, so an unnamed fade node is still taken as Root with RootName Nothing.
    For BlockIndex = 0 To NiObjects.Count - 1 Step 1
      BlockName = GetObjectName(NiObjects(BlockIndex))
      If TypeOf NiObjects(BlockIndex) Is clsBSFadeNode Then
        'This module's root should be a fade node
        HeadStructure.Root = NiObjects(BlockIndex)
        HeadStructure.RootName = BlockName
      ElseIf BlockName Is Nothing Then
        'Skip this block
      ElseIf BlockName.Contains("BSFaceGenNiNodeSkinned") Then
        'This is the actual parts root
        HeadStructure.PartsRoot = NiObjects(BlockIndex)
        HeadStructure.PartsRootName = BlockName
      ElseIf BlockName.Contains("NPC Head [Head]") Then
        HeadStructure.Bones.Add(NiObjects(BlockIndex))
        HeadStructure.BonesName.Add(BlockName)
      ElseIf BlockName.Contains("NPC Spine2 [Spn2]") Then
        HeadStructure.Bones.Add(NiObjects(BlockIndex))
        HeadStructure.BonesName.Add(BlockName)
      ElseIf BlockName.Contains("NPC R Clavicle [RClv]") Then
        HeadStructure.Bones.Add(NiObjects(BlockIndex))
        HeadStructure.BonesName.Add(BlockName)
      ElseIf BlockName.Contains("NPC L Clavicle [LClv]") Then
        HeadStructure.Bones.Add(NiObjects(BlockIndex))
        HeadStructure.BonesName.Add(BlockName)
      ElseIf BlockName.Contains("Mouth") Then
        HeadStructure.Mouth = NiObjects(BlockIndex)
        HeadStructure.MouthName = BlockName
        HeadStructure.MouthStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Head") Then
        HeadStructure.Head = NiObjects(BlockIndex)
        HeadStructure.HeadName = BlockName
        HeadStructure.HeadStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("HairLine") Then
        HeadStructure.HairLine = NiObjects(BlockIndex)
        HeadStructure.HairLineName = BlockName
        HeadStructure.HairLineStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Hair") And Not BlockName.Contains("HairShaved") Then
        HeadStructure.Hair = NiObjects(BlockIndex)
        HeadStructure.HairName = BlockName
        HeadStructure.HairStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("HairShaved") Then
        HeadStructure.HairShaved = NiObjects(BlockIndex)
        HeadStructure.HairShavedName = BlockName
        HeadStructure.HairShavedStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Beard") And (BlockName.Contains("Long") Or BlockName.Contains("Medium") Or BlockName.Contains("Short")) Then
        HeadStructure.FacialHairBit = NiObjects(BlockIndex)
        HeadStructure.FacialHairBitName = BlockName
        HeadStructure.FacialHairBitStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Beard") Or BlockName.Contains("Mustache") Then
        HeadStructure.FacialHair = NiObjects(BlockIndex)
        HeadStructure.FacialHairName = BlockName
        HeadStructure.FacialHairStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Brows") Then
        HeadStructure.Brows = NiObjects(BlockIndex)
        HeadStructure.BrowsName = BlockName
        HeadStructure.BrowsStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Eyes") Then
        HeadStructure.Eyes = NiObjects(BlockIndex)
        HeadStructure.EyesName = BlockName
        HeadStructure.EyesStructure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Marks") And (BlockName.Contains("LeftGash") Or BlockName.Contains("Scar") Or BlockName.Contains("NoGash")) Then
        HeadStructure.Marks1 = NiObjects(BlockIndex)
        HeadStructure.Marks1Name = BlockName
        HeadStructure.Marks1Structure = GetHeadPartStructure(NiObjects(BlockIndex))
      ElseIf BlockName.Contains("Marks") And BlockName.Contains("RightGash") Then
        HeadStructure.Marks2 = NiObjects(BlockIndex)
        HeadStructure.Marks2Name = BlockName
        HeadStructure.Marks2Structure = GetHeadPartStructure(NiObjects(BlockIndex))
      End If
    Next BlockIndex
  End Sub

  ''' <summary>
  ''' Preconditions are that ObjectIndex equals NiObjects.Count and StringIndex equals
  ''' NiHeader.Strings.Count. Each block is added at position ObjectIndex before the counter is
  ''' bumped, so the indices written into references match list positions. NewPartRootIndex must be
  ''' the block index of NewPartRoot.
  ''' </summary>
  Public Sub ConstructNifPartBlock(ByVal NewPartRoot As clsNiNode, ByVal NewPartRootIndex As UInteger,
                                   ByVal NewBonesName As List(Of String), ByVal NewBonesIndex As List(Of UInteger),
                                   ByVal NewPart As clsNiTriShape, ByVal NewPartName As String, ByVal NewPartStructure As clsNPCHeadPartStructure,
                                   ByRef ObjectIndex As UInteger, ByRef StringIndex As UInteger, ByRef TextureIndex As Integer)

    'this subroutine constructs the nif segment of a single head part (50% nifs) from scratch
    'the Part Root should be already available
    Dim NewShape As clsNiTriShape = NewPart.Clone
    ' The clone still holds indices into the source file's block list. They are reset first and
    ' only set again as each new child block is appended.
    NewShape.DataIndex = -1
    NewShape.SkinInstanceIndex = -1
    NewShape.PropertyIndex.Clear()
    NiObjects.Add(NewShape)
    NiHeader.Strings.Add(NewPartName)
    NewShape.NameIndex = StringIndex

    'update the children of the parts root
    With NewPartRoot
      ' ChildCount is kept equal to the length of ChildrenIndex.
      .ChildCount += 1
      NewPartRoot.ChildrenIndex.Add(CInt(ObjectIndex))
    End With

    ' Only the shape carries a name here, so StringIndex advances once per part while ObjectIndex
    ' advances once per block.
    StringIndex += 1
    ObjectIndex += 1

    'add the actual shape
    If NewPartStructure.Shape IsNot Nothing Then
      Dim NewShapeData As clsNiTriShapeData = NewPartStructure.Shape.Clone
      NewShapeData.AdditionalDataIndex = -1
      NiObjects.Add(NewShapeData)
      NewShape.DataIndex = CInt(ObjectIndex)
      ObjectIndex += 1

      'optional: extra data
      If NewPartStructure.ShapeAddition IsNot Nothing Then
        Dim NewShapeAddition As clsNiAdditionalGeometryData = NewPartStructure.ShapeAddition.Clone
        NiObjects.Add(NewShapeAddition)
        NewShapeData.AdditionalDataIndex = CInt(ObjectIndex)
        ObjectIndex += 1
      End If
    End If

    'add skin instance (skeleton root is -1 until it is set below)
    If NewPartStructure.Skin IsNot Nothing Then
      Dim NewSkinInstance As clsNiSkinInstance = NewPartStructure.Skin.Clone
      NewSkinInstance.DataIndex = -1
      NewSkinInstance.SkinPartitionIndex = -1
      NewSkinInstance.SkeletonRootIndex = -1
      NewSkinInstance.BoneCount = 0
      NewSkinInstance.BoneIndices.Clear()
      NiObjects.Add(NewSkinInstance)
      NewShape.SkinInstanceIndex = CInt(ObjectIndex)
      ObjectIndex += 1

      'add the skin data and the skin partition (if data is available)
      If NewPartStructure.SkinData IsNot Nothing Then
        Dim NewSkinData As clsNiSkinData = NewPartStructure.SkinData.Clone
        NiObjects.Add(NewSkinData)
        NewSkinInstance.DataIndex = CInt(ObjectIndex)
        ObjectIndex += 1
      End If
      If NewPartStructure.SkinPartition IsNot Nothing Then
        Dim NewSkinPartition As clsNiSkinPartition = NewPartStructure.SkinPartition.Clone
        NiObjects.Add(NewSkinPartition)
        NewSkinInstance.SkinPartitionIndex = CInt(ObjectIndex)
        ObjectIndex += 1
      End If

      'finally, add the skeleton root and skin (bone) references if possible
      'the actual skeleton root is a part root
      If NewPartStructure.SkinRoot IsNot Nothing Then
        ' The skeleton root is not copied from the source; it is always remapped to the new parts
        ' root block.
        NewSkinInstance.SkeletonRootIndex = CInt(NewPartRootIndex)
      End If
      If NewPartStructure.SkinBones IsNot Nothing Then
        Dim BoneIndex As Integer
        Dim NewBoneIndex As Integer
        ' Bones are matched by name against the bones already written. A source bone whose name is
        ' not in NewBonesName is dropped, so BoneCount can end up smaller than in the source. The
        ' order follows the source bone names.
        For BoneIndex = 0 To (NewPartStructure.SkinBonesName.Count - 1) Step 1
          For NewBoneIndex = 0 To (NewBonesName.Count - 1) Step 1
            If NewPartStructure.SkinBonesName(BoneIndex) = NewBonesName(NewBoneIndex) Then
              NewSkinInstance.BoneCount += 1
              NewSkinInstance.BoneIndices.Add(CInt(NewBonesIndex(NewBoneIndex)))
              Exit For
            End If
          Next NewBoneIndex
        Next BoneIndex
      End If
    End If

    'Add BSSkin instance (the BSSkin::Instance clone contains 0xFFFFFFFF skeleton root)
    'This makes sure the node's transform isn't messed up and it doesn't affect the head's transform
    'basically the skeleton root should be the tree's root
    If NewPartStructure.BSkin IsNot Nothing Then
      Dim NewSkinInstance As clsBSDismemberSkinInstance = NewPartStructure.BSkin.Clone
      NewSkinInstance.DataIndex = -1
      NewSkinInstance.SkinPartitionIndex = -1
      NewSkinInstance.SkeletonRootIndex = -1
      NewSkinInstance.BoneCount = 0
      NewSkinInstance.BoneIndices.Clear()
      NiObjects.Add(NewSkinInstance)
      NewShape.SkinInstanceIndex = CInt(ObjectIndex)
      ObjectIndex += 1

      'add the skin data and the skin partition (if data is available)
      If NewPartStructure.BSkinData IsNot Nothing Then
        Dim NewSkinData As clsNiSkinData = NewPartStructure.BSkinData.Clone
        NiObjects.Add(NewSkinData)
        NewSkinInstance.DataIndex = CInt(ObjectIndex)
        ObjectIndex += 1
      End If
      If NewPartStructure.BSkinPartition IsNot Nothing Then
        Dim NewSkinPartition As clsNiSkinPartition = NewPartStructure.BSkinPartition.Clone
        NiObjects.Add(NewSkinPartition)
        NewSkinInstance.SkinPartitionIndex = CInt(ObjectIndex)
        ObjectIndex += 1
      End If

      'finally, add the skeleton root and skin (bone indices list) references if possible
      'the actual skeleton root is a part root
      If NewPartStructure.BSkinRoot IsNot Nothing Then
        NewSkinInstance.SkeletonRootIndex = CInt(NewPartRootIndex)
      End If
      If NewPartStructure.BSkinBones IsNot Nothing Then
        Dim BoneIndex As Integer
        Dim NewBoneIndex As Integer
        For BoneIndex = 0 To (NewPartStructure.BSkinBonesName.Count - 1) Step 1
          For NewBoneIndex = 0 To (NewBonesName.Count - 1) Step 1
            If NewPartStructure.BSkinBonesName(BoneIndex) = NewBonesName(NewBoneIndex) Then
              NewSkinInstance.BoneCount += 1
              NewSkinInstance.BoneIndices.Add(CInt(NewBonesIndex(NewBoneIndex)))
              Exit For
            End If
          Next NewBoneIndex
        Next BoneIndex
      End If
    End If

    'add shader property (must be done)
    'if texture index is flagged, distinguish between existing (-1: use existing) and new texture (-2: new texture)
    If NewPartStructure.Shader IsNot Nothing Then
      Dim NewShaderProperty As clsBSLightingShaderProperty = NewPartStructure.Shader.Clone
      NewShaderProperty.TextureSetIndex = -1
      NiObjects.Add(NewShaderProperty)
      NewShape.PropertyIndex.Add(CInt(ObjectIndex))
      ObjectIndex += 1

      'add texture set (preferably optional)
      If NewPartStructure.ShaderTexture IsNot Nothing Then
        Dim NewShaderTexture As clsBSShaderTextureSet = NewPartStructure.ShaderTexture.Clone
        ' TextureIndex selects how the texture set is placed. -2 appends the clone and writes its
        ' block index back through ByRef, so a later part sharing the same variable reuses it. -1
        ' always appends a fresh clone and leaves the variable unchanged. Any value of 0 or more
        ' points the shader at that existing block, and the clone made above is not added.
        Select Case TextureIndex
          Case -2
            'add new texture set, reset texture index
            TextureIndex = CInt(ObjectIndex)
            NewShaderProperty.TextureSetIndex = CInt(ObjectIndex)
            NiObjects.Add(NewShaderTexture)
            ObjectIndex += 1
          Case -1
            'add new texture set without keeping its index
            NewShaderProperty.TextureSetIndex = CInt(ObjectIndex)
            NiObjects.Add(NewShaderTexture)
            ObjectIndex += 1
          Case Else
            'use existing texture
            NewShaderProperty.TextureSetIndex = TextureIndex
        End Select
      End If
    End If

    'add alpha property (optional) and pad NewShape.PropertiesIndex if needed
    If NewPartStructure.Alpha IsNot Nothing Then
      Dim NewAlphaProperty As clsNiAlphaProperty = NewPartStructure.Alpha.Clone
      NiObjects.Add(NewAlphaProperty)
      NewShape.PropertyIndex.Add(CInt(ObjectIndex))
      ObjectIndex += 1
    End If
    ' The property list always ends with at least two entries, padded with -1. A shader-only shape
    ' gives [shader, -1], and a shape with neither shader nor alpha gives [-1, -1]. A shape with
    ' both keeps exactly two entries.
    Do Until NewShape.PropertyIndex.Count >= 2
      NewShape.PropertyIndex.Add(-1)
    Loop
  End Sub

  ''' <summary>
  ''' Rebuilds NiObjects and the header tables from HeadStructure alone. Every block index and
  ''' string index is reassigned from zero.
  ''' </summary>
  Public Sub ConstructNifFromStructure()
    'This class assumes the Head Structure holds all valid parts for constructing a
    'new head mesh from scratch, i.e. module is of type NPC

    'Create a new nif from scratch
    'Based on the part list, create a new header, footer and object list
    'Do not produce warnings, this method needs to be used carefully
    'Release the existing nif
    'Clear strings list
    NiHeader.Strings.Clear()
    'Clear objects list and release the memory
    NiObjects.Clear()

    'Non-essential skin parts are usually refered first and thus have low index
    'Everything else should have higher than the parts root count
    Dim HairLineIndex As Integer = -2
    Dim FacialHairIndex As Integer = -2
    Dim TextureIndex As Integer = -1
    ' Resulting block layout: the fade node at 0, bones at 1..n, the parts root at n+1, then the
    ' parts. With 4 bones, for example, bones take 1-4, the parts root takes 5 and the first
    ' part's shape takes 6. Strings follow the same order but advance only for named nodes and
    ' shapes.
    Dim BlockIndex As UInteger = 0
    Dim StringIndex As UInteger = 0
    Dim RootIndex As UInteger
    Dim NewRoot As clsBSFadeNode
    Dim NewPartsRoot As clsNiNode
    Dim NewBonesName As List(Of String)
    Dim NewBonesIndex As List(Of UInteger)
    Dim NewBone As clsNiNode
    Dim PartIndex As Integer
    Dim HeaderIndex As Integer
    Dim HeaderStringIndex As Integer
    'Start with the standard root tree (these are several children trees)
    'Those already present should copy themselves first: for each tree root
    'decode the header indices list and adjust to the current index state
    'Tree A: BSFadeNode followed by bones
    'Tree B: BSFaceGen root followed by parts
    NewRoot = HeadStructure.Root.Clone
    ' Root and PartsRoot must be set by UpdateHeadStructure before this runs. The lists were
    ' cleared above, but HeadStructure holds object references, so the source blocks can still be
    ' cloned.
    NiObjects.Add(NewRoot)
    NiHeader.Strings.Add(HeadStructure.RootName)
    NewRoot.NameIndex = StringIndex
    NewRoot.ChildCount = 0
    NewRoot.ChildrenIndex.Clear()
    StringIndex += 1
    BlockIndex += 1

    'add all bones in the list, keep track of bone references (strings and name index)
    NewBonesName = New List(Of String)
    NewBonesIndex = New List(Of UInteger)
    For PartIndex = 0 To HeadStructure.Bones.Count - 1 Step 1
      NewBone = HeadStructure.Bones(PartIndex).Clone
      NiObjects.Add(NewBone)
      NiHeader.Strings.Add(HeadStructure.BonesName(PartIndex))
      NewBonesName.Add(HeadStructure.BonesName(PartIndex))
      NewBonesIndex.Add(BlockIndex)
      'add the lowest index to the bone and predict children string index
      NewBone.NameIndex = StringIndex

      'update the children of the root
      With NewRoot
        .ChildCount += 1
        NewRoot.ChildrenIndex.Add(CInt(BlockIndex))
      End With

      StringIndex += 1
      BlockIndex += 1
    Next PartIndex

    'Get the root for parts (Tree B)
    RootIndex = BlockIndex
    NewPartsRoot = HeadStructure.PartsRoot.Clone
    NewPartsRoot.ChildCount = 0
    NewPartsRoot.ChildrenIndex.Clear()
    NiObjects.Add(NewPartsRoot)
    NiHeader.Strings.Add(HeadStructure.PartsRootName)

    'add node name and predict children string index
    NewPartsRoot.NameIndex = StringIndex

    'update the children of the root
    With NewRoot
      .ChildCount += 1
      NewRoot.ChildrenIndex.Add(CInt(BlockIndex))
    End With

    StringIndex += 1
    BlockIndex += 1

    'So far we have two trees (Tree A and Tree B)
    'Tree B contains the skin parts (same order as here)
    'Part order is very important to ensure textures are added in the correct order
    If HeadStructure.Mouth IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Mouth, HeadStructure.MouthName, HeadStructure.MouthStructure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.Head IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Head, HeadStructure.HeadName, HeadStructure.HeadStructure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.HairShaved IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.HairShaved, HeadStructure.HairShavedName, HeadStructure.HairShavedStructure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.HairLine IsNot Nothing Then
      ' HairLine and Hair share HairLineIndex, which starts at -2. The first of them that has a
      ' texture set appends it and records its index, and the second points its shader at that
      ' block. For example, if the hair line's set lands at block 40, the hair's shader also uses
      ' 40. If the hair line has no texture set, the index stays -2 and the hair adds its own.
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.HairLine, HeadStructure.HairLineName, HeadStructure.HairLineStructure,
                            BlockIndex, StringIndex, HairLineIndex)
    End If
    If HeadStructure.Hair IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Hair, HeadStructure.HairName, HeadStructure.HairStructure,
                            BlockIndex, StringIndex, HairLineIndex)
    End If
    If HeadStructure.Marks1 IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Marks1, HeadStructure.Marks1Name, HeadStructure.Marks1Structure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.Marks2 IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Marks2, HeadStructure.Marks2Name, HeadStructure.Marks2Structure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.Brows IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Brows, HeadStructure.BrowsName, HeadStructure.BrowsStructure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.Eyes IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.Eyes, HeadStructure.EyesName, HeadStructure.EyesStructure,
                            BlockIndex, StringIndex, TextureIndex)
    End If
    If HeadStructure.FacialHair IsNot Nothing Then
      ' FacialHair and FacialHairBit share one texture set through FacialHairIndex, in the same
      ' way as HairLine and Hair. Every other part passes TextureIndex, which stays -1, so each of
      ' those gets its own copy.
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.FacialHair, HeadStructure.FacialHairName, HeadStructure.FacialHairStructure,
                            BlockIndex, StringIndex, FacialHairIndex)
    End If
    If HeadStructure.FacialHairBit IsNot Nothing Then
      ConstructNifPartBlock(NewPartsRoot, RootIndex, NewBonesName, NewBonesIndex, HeadStructure.FacialHairBit, HeadStructure.FacialHairBitName, HeadStructure.FacialHairBitStructure,
                            BlockIndex, StringIndex, FacialHairIndex)
    End If

    'Update the header block sizes and type index lists
    NiHeader.BlockCount = CUInt(NiObjects.Count)
    NiHeader.BlockSizes.Clear()
    NiHeader.BlockTypes.Clear()
    NiHeader.BlockTypeIndices.Clear()
    ' Block types are listed in order of first appearance, and each block stores its position in
    ' that list. For example, types A, B, B, C, A give BlockTypes [A, B, C] and BlockTypeIndices
    ' [0, 1, 1, 2, 0].
    For HeaderIndex = 0 To NiObjects.Count - 1 Step 1
      NiHeader.BlockSizes.Add(NiObjects(HeaderIndex).GetSize)
      If Not NiHeader.BlockTypes.Contains(NiObjects(HeaderIndex).Type) Then
        NiHeader.BlockTypes.Add(NiObjects(HeaderIndex).Type)
      End If
      NiHeader.BlockTypeIndices.Add(CShort(NiHeader.BlockTypes.IndexOf(NiObjects(HeaderIndex).Type)))
    Next HeaderIndex
    NiHeader.BlockTypeCount = CUShort(NiHeader.BlockTypes.Count)
    NiHeader.StringCount = CUInt(NiHeader.Strings.Count)
    'Update the max string length
    Dim StringLength As UInteger = 0
    ' The length is measured in characters of the longest string, and stays 0 when there are no
    ' strings.
    For HeaderStringIndex = 0 To NiHeader.Strings.Count - 1 Step 1
      If NiHeader.Strings(HeaderStringIndex).Length > StringLength Then
        StringLength = NiHeader.Strings(HeaderStringIndex).Length
      End If
    Next HeaderStringIndex
    NiHeader.MaxStringLength = StringLength
  End Sub

#Region "Utilities"
  ''' <summary>
  ''' GetObjectName
  ''' Returns a given object's name given its source
  ''' For certain objects, such as BSLightingProperty,
  ''' the name's not relevant.
  ''' </summary>
  ''' <param name="Source"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function GetObjectName(ByVal Source As Object) As String
    If TypeOf Source Is clsBSFadeNode _
        Or TypeOf Source Is clsNiNode _
        Or TypeOf Source Is clsNiTriShape _
        Or TypeOf Source Is clsBSLightingShaderProperty _
        Or TypeOf Source Is clsNiAlphaProperty Then
      ' &HFFFFFFFF is the unsigned no-name marker. An unnamed object returns Nothing, the same as
      ' a type that carries no name.
      If Source.NameIndex = &HFFFFFFFFL Then
        Return Nothing
      Else
        Return NiHeader.Strings(Source.NameIndex)
      End If
    Else
      Return Nothing
    End If
  End Function

  ''' <summary>
  ''' Wrapper function for passing dialog text inside the tree view
  ''' </summary>
  ''' <param name="Source">The source object (expected to be a node)</param>
  ''' <returns>A string with the object info in human-readable text</returns>
  ''' <remarks></remarks>
  Private Function GetNodeText(ByVal Source As Object) As String
    ' Source must be in NiObjects, and the header type tables must match the current block list.
    ' If IndexOf returns -1, the BlockTypeIndices lookup throws. The output looks like "3: [type]
    ' name".
    Dim tmpIndex As Integer = NiObjects.IndexOf(Source)
    Dim BlockName As String = GetObjectName(Source)
    Dim tmpOutput As String

    tmpOutput = tmpIndex.ToString & ": "
    tmpOutput &= "[" & NiHeader.BlockTypes(NiHeader.BlockTypeIndices(tmpIndex)) & "]"
    If BlockName IsNot Nothing Then
      tmpOutput &= " " & BlockName
    End If
    Return tmpOutput
  End Function

#End Region

End Class
