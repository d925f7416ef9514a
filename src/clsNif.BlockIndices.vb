' Collects the indices of every NIF block reachable from a starting block by recursively following
' the references each known block class holds into NiObjects. GetBlockIndices does a depth-first
' walk, using the class-level TempObjectList as a visited set so each block is reported once per
' walk and reference cycles end. Which references are followed depends on the block's runtime
' class name. Skin instances follow their skeleton root and bones only when Exhaustive is set, and
' then only for targets whose child list does not already contain the skin instance.
Partial Public Class clsNif

#Region "Reading, Writing & Changing NIFS"

    ''' <summary>
    ''' Returns Source's own index first, followed by each referenced block's subtree in the order
    ''' the references are checked below. Exhaustive changes only the two skin-instance cases.
    ''' </summary>
    Private Function GetBlockIndices(ByVal Source As Object, Exhaustive As Boolean) As List(Of UInteger)
        ' Assigning to the function name makes this list the return value, so the early Return
        ' below hands back an empty list.
        GetBlockIndices = New List(Of UInteger)
        ' TempObjectList is shared across the whole recursion and is never cleared here, so
        ' objects left in it from an earlier call are skipped too. A block reached by two paths,
        ' or through a cycle, is therefore listed only once.
        If TempObjectList.Contains(Source) Then Return GetBlockIndices
        ' Source is marked before any recursion, so a reference back to it from its own subtree
        ' stops at the check above.
        TempObjectList.Add(Source)
        GetBlockIndices.Add(NiObjects.IndexOf(Source))
        ' Source is late bound: TypeName gives the runtime class name, and the member reads below
        ' are resolved at run time, so each Case may only read members its class has. Any class
        ' not listed adds only its own index and ends that branch.
        Select Case TypeName(Source)
            ' Both node classes are walked alike: extra data, controller, collision object,
            ' children, then effects. For example, a node whose only reference is one child shape,
            ' which refers only to one data block, yields [node, shape, data].
            Case "clsBSFadeNode", "clsNiNode"
                If Source.ExtraDataListCount > 0 Then
                    For c As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ExtraDataListIndex(c)), Exhaustive))
                    Next
                End If
                ' An index of -1 means no reference is set; the same test guards every
                ' single-index field below.
                If Source.ControllerIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ControllerIndex), Exhaustive))
                End If
                If Source.CollisionObjectIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.CollisionObjectIndex), Exhaustive))
                End If
                If Source.ChildCount > 0 Then
                    For c As Integer = 0 To Source.ChildCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ChildrenIndex(c)), Exhaustive))
                    Next
                End If
                If Source.EffectsCount > 0 Then
                    For c As Integer = 0 To Source.EffectsCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.EffectsIndex(c)), Exhaustive))
                    Next
                End If
            ' Shapes add their geometry data, skin instance and two property slots to the
            ' node-style extra data, controller and collision references.
            Case "clsNiTriShape"
                If Source.ExtraDataListCount > 0 Then
                    For c As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ExtraDataListIndex(c)), Exhaustive))
                    Next
                End If
                If Source.ControllerIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ControllerIndex), Exhaustive))
                End If
                If Source.CollisionObjectIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.CollisionObjectIndex), Exhaustive))
                End If
                If Source.DataIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.DataIndex), Exhaustive))
                End If
                If Source.SkinInstanceIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.SkinInstanceIndex), Exhaustive))
                End If
                ' Only property slots 0 and 1 are followed; any further slots are not read.
                If Source.PropertyIndex(0) > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.PropertyIndex(0)), Exhaustive))
                End If
                If Source.PropertyIndex(1) > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.PropertyIndex(1)), Exhaustive))
                End If
            Case "clsNiTriShapeData"
                If Source.AdditionalDataIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.AdditionalDataIndex), Exhaustive))
                End If
            Case "clsNiSkinInstance"
                If Source.DataIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.DataIndex), Exhaustive))
                End If
                If Source.SkinPartitionIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.SkinPartitionIndex), Exhaustive))
                End If
                ' Without Exhaustive, a skin instance's walk stops at its data and skin partition
                ' blocks.
                If Exhaustive Then
                    If Source.SkeletonRootIndex > -1 Then
                        ' The skeleton root is followed only when the list GetAllChildrenIndices
                        ' returns for it lacks this skin instance's index. When the index is
                        ' present, the root is skipped and not reported.
                        Dim ChildrenIndices As List(Of UInteger) = GetAllChildrenIndices(NiObjects(Source.SkeletonRootIndex))
                        If Not ChildrenIndices.Contains(NiObjects.IndexOf(Source)) Then
                            GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.SkeletonRootIndex), Exhaustive))
                        End If
                    End If
                    If Source.BoneCount > 0 Then
                        For c As Integer = 0 To Source.BoneCount - 1
                            ' The same test runs for each bone, so a bone whose returned child
                            ' list already holds this skin instance is skipped.
                            Dim ChildrenIndices As List(Of UInteger) = GetAllChildrenIndices(NiObjects(Source.BoneIndices(c)))
                            If Not ChildrenIndices.Contains(NiObjects.IndexOf(Source)) Then
                                GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.BoneIndices(c)), Exhaustive))
                            End If
                        Next
                    End If
                End If
            ' Shader properties follow extra data and controller, plus their texture set.
            Case "clsBSLightingShaderProperty"
                If Source.ExtraDataListCount > 0 Then
                    For c As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ExtraDataListIndex(c)), Exhaustive))
                    Next
                End If
                If Source.ControllerIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ControllerIndex), Exhaustive))
                End If
                If Source.TextureSetIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.TextureSetIndex), Exhaustive))
                End If
            ' Alpha properties follow only extra data and controller.
            Case "clsNiAlphaProperty"
                If Source.ExtraDataListCount > 0 Then
                    For c As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ExtraDataListIndex(c)), Exhaustive))
                    Next
                End If
                If Source.ControllerIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.ControllerIndex), Exhaustive))
                End If
            ' Handled exactly like clsNiSkinInstance, so a change to one of these two cases needs
            ' the same change in the other.
            Case "clsBSDismemberSkinInstance"
                If Source.DataIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.DataIndex), Exhaustive))
                End If
                If Source.SkinPartitionIndex > -1 Then
                    GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.SkinPartitionIndex), Exhaustive))
                End If
                If Exhaustive Then
                    If Source.SkeletonRootIndex > -1 Then
                        Dim ChildrenIndices As List(Of UInteger) = GetAllChildrenIndices(NiObjects(Source.SkeletonRootIndex))
                        If Not ChildrenIndices.Contains(NiObjects.IndexOf(Source)) Then
                            GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.SkeletonRootIndex), Exhaustive))
                        End If
                    End If
                    If Source.BoneCount > 0 Then
                        For c As Integer = 0 To Source.BoneCount - 1
                            Dim ChildrenIndices As List(Of UInteger) = GetAllChildrenIndices(NiObjects(Source.BoneIndices(c)))
                            If Not ChildrenIndices.Contains(NiObjects.IndexOf(Source)) Then
                                GetBlockIndices.AddRange(GetBlockIndices(NiObjects(Source.BoneIndices(c)), Exhaustive))
                            End If
                        Next
                    End If
                End If
        End Select
    End Function

#End Region

End Class
