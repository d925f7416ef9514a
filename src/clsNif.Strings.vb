' Collects the header string-table entries reachable from one block of the NIF object graph by
' following its references depth-first. GetStrings dispatches on each block's runtime class name,
' adds that block's own name, and then recurses into the blocks it references through NiObjects
' indices. TempObjectList is shared state recording every block already visited, and nothing here
' empties it. Entries therefore persist across calls, and a block visited once contributes nothing
' to a later walk unless the list is cleared elsewhere.
Option Explicit On
Option Infer On

Imports Ionic.Zlib

Partial Public Class clsNif

#Region "Strings"

    ''' <summary>
    ''' Returns names in visit order: the block's own name first, then each referenced block's
    ''' strings in the order its references are checked. Equal strings held by different blocks
    ''' appear once per block. Classes not named in the Select contribute nothing and are not
    ''' descended into. Source is late-bound, so each member access is resolved at run time against
    ''' the actual class.
    ''' </summary>
    Private Function GetStrings(Source As Object, Exhaustive As Boolean) As List(Of String)
        'Exhaustive flag is to avoid duplicate, redundant work when expecting to walk the entire tree

        Dim Result As New List(Of String)

        ' Each block is walked at most once. Without this guard, a cycle such as a bone node that
        ' leads back to its skin instance would recurse endlessly, and blocks shared by several
        ' parents would repeat their strings.
        If TempObjectList.Contains(Source) Then
            Return Result
        Else
            ' The block is marked before its references are followed, so a cycle back to it stops
            ' immediately rather than after one extra pass.
            TempObjectList.Add(Source)
        End If

        Dim ChildrenIndices As List(Of UInt32)

        ' Dispatch compares against class-name text, so renaming a block class silently drops it
        ' from the walk.
        Select Case TypeName(Source)
            Case "clsBSFadeNode", "clsNiNode"
                'Name
                If Not Source.NameIndex = &HFFFFFFFFL Then
                    ' The name is added only when NameIndex is not the all-ones sentinel. Any
                    ' other value indexes NiHeader.Strings directly.
                    Result.Add(NiHeader.Strings(Source.NameIndex))
                End If

                'ExtraData
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.ExtraDataListIndex(i)), Exhaustive))
                    Next
                End If

                'Controller
                If Source.ControllerIndex > -1 Then
                    ' For block references, -1 means "no reference", unlike the all-ones sentinel
                    ' used for names.
                    Result.AddRange(GetStrings(NiObjects(Source.ControllerIndex), Exhaustive))
                End If

                'CollisionObject
                If Source.CollisionObjectIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.CollisionObjectIndex), Exhaustive))
                End If

                'Children
                If Source.ChildCount > 0 Then
                    For i As Integer = 0 To Source.ChildCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.ChildrenIndex(i)), Exhaustive))
                    Next
                End If

                'Effects
                If Source.EffectsCount > 0 Then
                    For i As Integer = 0 To Source.EffectsCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.EffectsIndex(i)), Exhaustive))
                    Next
                End If
            ' Tri shapes follow the same common references as nodes, plus geometry data, skin
            ' instance and two property slots.
            Case "clsNiTriShape"
                'Name
                If Not Source.NameIndex = &HFFFFFFFFL Then
                    Result.Add(NiHeader.Strings(Source.NameIndex))
                End If

                'ExtraData
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.ExtraDataListIndex(i)), Exhaustive))
                    Next
                End If

                'Controller
                If Source.ControllerIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.ControllerIndex), Exhaustive))
                End If

                'CollisionObject
                If Source.CollisionObjectIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.CollisionObjectIndex), Exhaustive))
                End If

                'NiTriShapeData
                If Source.DataIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.DataIndex), Exhaustive))
                End If

                'SkinInstance
                If Source.SkinInstanceIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.SkinInstanceIndex), Exhaustive))
                End If

                'Shader
                If Source.PropertyIndex(0) > -1 Then
                    ' Property slot 0 is read as the shader and slot 1 as the alpha property. Only
                    ' these two slots are followed.
                    Result.AddRange(GetStrings(NiObjects(Source.PropertyIndex(0)), Exhaustive))
                End If

                'Alpha
                If Source.PropertyIndex(1) > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.PropertyIndex(1)), Exhaustive))
                End If
            ' Geometry data carries no name, so only its additional-data reference can yield
            ' strings.
            Case "clsNiTriShapeData"
                'AdditionalDataIndex
                If Source.AdditionalDataIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.AdditionalDataIndex), Exhaustive))
                End If
            Case "clsNiSkinInstance"
                'NiSkinData
                If Source.DataIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.DataIndex), Exhaustive))
                End If

                'NiSkinPartition
                If Source.SkinPartitionIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.SkinPartitionIndex), Exhaustive))
                End If

                ' The skeleton root and bones are followed only in exhaustive mode. Each is walked
                ' only when this skin instance's own block index is absent from that node's
                ' descendants. For example, with a skin instance at index 5, a root whose subtree
                ' contains block 5 is skipped, while a bone at 9 whose subtree lacks 5 is walked.
                If Exhaustive Then
                    'Skeleton Root
                    If Source.SkeletonRootIndex > -1 Then
                        ' This rebuilds the full descendant index list of the skeleton root, so
                        ' its cost grows with the size of that subtree.
                        ChildrenIndices = GetAllChildrenIndices(NiObjects(Source.SkeletonRootIndex))
                        ' Source must be present in NiObjects. IndexOf would otherwise return -1,
                        ' and converting -1 to UInt32 raises an overflow.
                        If Not ChildrenIndices.Contains(CType(NiObjects.IndexOf(Source), UInt32)) Then
                            Result.AddRange(GetStrings(NiObjects(Source.SkeletonRootIndex), Exhaustive))
                        End If
                    End If

                    'Bones
                    If Source.BoneCount > 0 Then
                        For i As Integer = 0 To Source.BoneCount - 1
                            ' A fresh descendant list is built for every bone, so bones sharing a
                            ' subtree are each scanned separately.
                            ChildrenIndices = GetAllChildrenIndices(NiObjects(Source.BoneIndices(i)))
                            If Not ChildrenIndices.Contains(CType(NiObjects.IndexOf(Source), UInt32)) Then
                                Result.AddRange(GetStrings(NiObjects(Source.BoneIndices(i)), Exhaustive))
                            End If
                        Next
                    End If
                End If
            ' Shader properties follow name, extra data, controller and texture set, but have no
            ' collision object.
            Case "clsBSLightingShaderProperty"
                'Name
                If Not Source.NameIndex = &HFFFFFFFFL Then
                    Result.Add(NiHeader.Strings(Source.NameIndex))
                End If

                'ExtraData
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.ExtraDataListIndex(i)), Exhaustive))
                    Next
                End If

                'Controller
                If Source.ControllerIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.ControllerIndex), Exhaustive))
                End If

                'Textureset
                If Source.TextureSetIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.TextureSetIndex), Exhaustive))
                End If
            ' Alpha properties carry only a name, extra data and a controller.
            Case "clsNiAlphaProperty"
                'Name
                If Not Source.NameIndex = &HFFFFFFFFL Then
                    Result.Add(NiHeader.Strings(Source.NameIndex))
                End If

                'ExtraData
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Result.AddRange(GetStrings(NiObjects(Source.ExtraDataListIndex(i)), Exhaustive))
                    Next
                End If

                'Controller
                If Source.ControllerIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.ControllerIndex), Exhaustive))
                End If
            ' This branch follows the same steps as the plain skin instance branch, including the
            ' descendant check in exhaustive mode.
            Case "clsBSDismemberSkinInstance"
                'NiSkinData
                If Source.DataIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.DataIndex), Exhaustive))
                End If

                'NiSkinPartition
                If Source.SkinPartitionIndex > -1 Then
                    Result.AddRange(GetStrings(NiObjects(Source.SkinPartitionIndex), Exhaustive))
                End If

                If Exhaustive Then
                    'Skeleton Root
                    If Source.SkeletonRootIndex > -1 Then
                        ChildrenIndices = GetAllChildrenIndices(NiObjects(Source.SkeletonRootIndex))
                        If Not ChildrenIndices.Contains(CType(NiObjects.IndexOf(Source), UInt32)) Then
                            Result.AddRange(GetStrings(NiObjects(Source.SkeletonRootIndex), Exhaustive))
                        End If
                    End If

                    'Bones
                    If Source.BoneCount > 0 Then
                        For i As Integer = 0 To Source.BoneCount - 1
                            ChildrenIndices = GetAllChildrenIndices(NiObjects(Source.BoneIndices(i)))
                            If Not ChildrenIndices.Contains(CType(NiObjects.IndexOf(Source), UInt32)) Then
                                Result.AddRange(GetStrings(NiObjects(Source.BoneIndices(i)), Exhaustive))
                            End If
                        Next
                    End If
                End If
        End Select

        ' An empty list is returned for an already visited block or for an unhandled class.
        Return Result

    End Function

#End Region

End Class
