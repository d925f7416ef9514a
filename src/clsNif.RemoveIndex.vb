' Clears every reference to one entry of NiObjects. RemoveIndex scans all objects in NiObjects and
' erases each link that points at the given index. Links kept as lists (extra data, children,
' effects, bones) lose their matching entries, and the paired count field is decremented so the
' count and the list stay in step. Single links (controller, collision object, data, skin
' instance, properties, skin partition, skeleton root, texture set, additional data) are set to -1
' instead. Objects are told apart by their runtime class name, so only the classes named in the
' Select Case are changed and any other object is left as is.
Partial Public Class clsNif

#Region "Object Locations"
#Region "Remove Index"
    ''' <summary>
    ''' Only references are cleared: the object at SourceIndex stays in NiObjects and no other index
    ''' is renumbered.
    ''' </summary>
    Private Sub RemoveIndex(ByVal SourceIndex As UInt32)
        Dim intI As Integer
        Dim intJ As Integer
        Dim intK As Integer
        Dim intL As Integer
        Dim intM As Integer
        Dim intN As Integer
        Dim intO As Integer

        For i = 0 To NiObjects.Count - 1
            ' TypeName gives the exact runtime class name, so each Case string must match a class
            ' name exactly as written; the fields are then read by name on whichever object
            ' matched.
            Select Case TypeName(NiObjects(i))
                Case "clsBSFadeNode", "clsNiNode"
                    If NiObjects(i).ExtraDataListCount > 0 Then
                        ' Walks positions from last to first. The For bounds are fixed when the
                        ' loop starts, so lowering the count inside the loop does not shorten it,
                        ' and a removal only shifts entries at or after the current position,
                        ' which have already been visited.
                        For intI = NiObjects(i).ExtraDataListCount - 1 To 0 Step -1
                            If NiObjects(i).ExtraDataListIndex(intI) = SourceIndex Then
                                NiObjects(i).ExtraDataListIndex.Remove(SourceIndex)
                                ' The count is a separate field and is not derived from the list,
                                ' so it is lowered by hand on each match; for example, a count of
                                ' 3 with one matching entry ends at 2.
                                NiObjects(i).ExtraDataListCount = NiObjects(i).ExtraDataListCount - 1
                            End If
                        Next
                    End If

                    If NiObjects(i).ControllerIndex = SourceIndex Then
                        ' A single-index slot cannot shrink, so -1 marks it as empty instead of
                        ' anything being removed.
                        NiObjects(i).ControllerIndex = -1
                    End If

                    If NiObjects(i).CollisionObjectIndex = SourceIndex Then
                        NiObjects(i).CollisionObjectIndex = -1
                    End If

                    If NiObjects(i).ChildCount > 0 Then
                        For intJ = NiObjects(i).ChildCount - 1 To 0 Step -1
                            If NiObjects(i).ChildrenIndex(intJ) = SourceIndex Then
                                ' Follows the same pattern as the extra data list, keeping
                                ' ChildCount equal to the number of entries left.
                                NiObjects(i).ChildrenIndex.Remove(SourceIndex)
                                NiObjects(i).ChildCount = NiObjects(i).ChildCount - 1
                            End If
                        Next
                    End If

                    If NiObjects(i).EffectsCount > 0 Then
                        For intK = NiObjects(i).EffectsCount - 1 To 0 Step -1
                            If NiObjects(i).EffectsIndex(intK) = SourceIndex Then
                                NiObjects(i).EffectsIndex.Remove(SourceIndex)
                                NiObjects(i).EffectsCount = NiObjects(i).EffectsCount - 1
                            End If
                        Next
                    End If
                ' Shapes carry the node-style extra data, controller and collision links, plus
                ' their own data, skin instance and two property slots.
                Case "clsNiTriShape"
                    If NiObjects(i).ExtraDataListCount > 0 Then
                        For intL = NiObjects(i).ExtraDataListCount - 1 To 0 Step -1
                            If NiObjects(i).ExtraDataListIndex(intL) = SourceIndex Then
                                NiObjects(i).ExtraDataListIndex.Remove(SourceIndex)
                                NiObjects(i).ExtraDataListCount = NiObjects(i).ExtraDataListCount - 1
                            End If
                        Next
                    End If

                    If NiObjects(i).ControllerIndex = SourceIndex Then
                        NiObjects(i).ControllerIndex = -1
                    End If

                    If NiObjects(i).CollisionObjectIndex = SourceIndex Then
                        NiObjects(i).CollisionObjectIndex = -1
                    End If

                    If NiObjects(i).DataIndex = SourceIndex Then
                        NiObjects(i).DataIndex = -1
                    End If

                    If NiObjects(i).SkinInstanceIndex = SourceIndex Then
                        NiObjects(i).SkinInstanceIndex = -1
                    End If

                    ' Both property slots are checked separately, so if the two slots hold the
                    ' same index, both are cleared.
                    If NiObjects(i).PropertyIndex(0) = SourceIndex Then
                        NiObjects(i).PropertyIndex(0) = -1
                    End If
                    If NiObjects(i).PropertyIndex(1) = SourceIndex Then
                        NiObjects(i).PropertyIndex(1) = -1
                    End If
                Case "clsNiTriShapeData"
                    ' Shape data has a single outgoing link to check.
                    If NiObjects(i).AdditionalDataIndex = SourceIndex Then
                        NiObjects(i).AdditionalDataIndex = -1
                    End If
                ' Both skin instance classes are handled with the same fields: data, skin
                ' partition, skeleton root, and a bone list paired with BoneCount.
                Case "clsNiSkinInstance", "clsBSDismemberSkinInstance"
                    If NiObjects(i).DataIndex = SourceIndex Then
                        NiObjects(i).DataIndex = -1
                    End If

                    If NiObjects(i).SkinPartitionIndex = SourceIndex Then
                        NiObjects(i).SkinPartitionIndex = -1
                    End If

                    If NiObjects(i).SkeletonRootIndex = SourceIndex Then
                        NiObjects(i).SkeletonRootIndex = -1
                    End If

                    If NiObjects(i).BoneCount > 0 Then
                        For intM = NiObjects(i).BoneCount - 1 To 0 Step -1
                            If NiObjects(i).BoneIndices(intM) = SourceIndex Then
                                NiObjects(i).BoneIndices.Remove(SourceIndex)
                                NiObjects(i).BoneCount = NiObjects(i).BoneCount - 1
                            End If
                        Next
                    End If
                ' The lighting shader has extra data, controller and texture set links to clear.
                Case "clsBSLightingShaderProperty"
                    If NiObjects(i).ExtraDataListCount > 0 Then
                        For intN = NiObjects(i).ExtraDataListCount - 1 To 0 Step -1
                            If NiObjects(i).ExtraDataListIndex(intN) = SourceIndex Then
                                NiObjects(i).ExtraDataListIndex.Remove(SourceIndex)
                                NiObjects(i).ExtraDataListCount = NiObjects(i).ExtraDataListCount - 1
                            End If
                        Next
                    End If

                    If NiObjects(i).ControllerIndex = SourceIndex Then
                        NiObjects(i).ControllerIndex = -1
                    End If

                    If NiObjects(i).TextureSetIndex = SourceIndex Then
                        NiObjects(i).TextureSetIndex = -1
                    End If
                ' The alpha property only has extra data and controller links to clear.
                Case "clsNiAlphaProperty"
                    If NiObjects(i).ExtraDataListCount > 0 Then
                        For intO = NiObjects(i).ExtraDataListCount - 1 To 0 Step -1
                            If NiObjects(i).ExtraDataListIndex(intO) = SourceIndex Then
                                NiObjects(i).ExtraDataListIndex.Remove(SourceIndex)
                                NiObjects(i).ExtraDataListCount = NiObjects(i).ExtraDataListCount - 1
                            End If
                        Next
                    End If

                    If NiObjects(i).ControllerIndex = SourceIndex Then
                        NiObjects(i).ControllerIndex = -1
                    End If
            End Select
        Next
    End Sub
#End Region
#End Region
End Class
