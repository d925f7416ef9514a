' Counts how many links from other objects in NiObjects point at one object index, skipping
' objects whose positions are excluded. Each object's runtime class name selects which of its
' index fields and index lists are compared with the target, and every match adds one to the
' total.
Partial Public Class clsNif

    ''' <summary>
    ''' SourceIndex is the position of the object being looked up. ExclusionList holds positions of
    ''' objects whose own links are ignored. A result of zero means that no remaining object of a
    ''' listed class points at SourceIndex.
    ''' </summary>
    Private Function GetDependentsCount(ByVal SourceIndex As UInt32, ByVal ExclusionList As List(Of UInt32)) As Integer
        Dim ReturnValue As Integer = 0
        For X As Integer = 0 To NiObjects.Count - 1 'Scan all Nif Objects looking for a possible dependency
            ' The exclusion test is on the referring object's position X, not on the target being
            ' counted.
            If ExclusionList.Contains(X) Then Continue For
            ' Classes not named in any Case add nothing, so links held by objects of other types
            ' are never counted.
            Select Case TypeName(NiObjects(X))
                Case "clsBSFadeNode", "clsNiNode"
                    If NiObjects(X).ExtraDataListCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).ExtraDataListCount - 1
                            ' Every matching entry counts, so a repeated index is counted each
                            ' time: extra data [4, 9, 4] with SourceIndex 4 adds 2.
                            If NiObjects(X).ExtraDataListIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                    If NiObjects(X).ControllerIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).CollisionObjectIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).ChildCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).ChildCount - 1
                            If NiObjects(X).ChildrenIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                    If NiObjects(X).EffectsCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).EffectsCount - 1
                            If NiObjects(X).EffectsIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                Case "clsNiTriShape"
                    If NiObjects(X).ExtraDataListCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).ExtraDataListCount - 1
                            If NiObjects(X).ExtraDataListIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                    If NiObjects(X).ControllerIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).CollisionObjectIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).DataIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).SkinInstanceIndex = SourceIndex Then ReturnValue += 1
                    ' Both property slots are checked separately, so a shape that uses the target
                    ' in both slots adds 2.
                    If NiObjects(X).PropertyIndex(0) = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).PropertyIndex(1) = SourceIndex Then ReturnValue += 1
                Case "clsNiTriShapeData"
                    If NiObjects(X).AdditionalDataIndex = SourceIndex Then ReturnValue += 1
                Case "clsNiSkinInstance", "clsBSDismemberSkinInstance"
                    If NiObjects(X).DataIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).SkinPartitionIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).SkeletonRootIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).BoneCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).BoneCount - 1
                            ' Every bone entry equal to SourceIndex adds one, so a skin instance
                            ' can add several counts on top of its data, partition and skeleton
                            ' root fields.
                            If NiObjects(X).BoneIndices(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                Case "clsBSLightingShaderProperty"
                    If NiObjects(X).ExtraDataListCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).ExtraDataListCount - 1
                            If NiObjects(X).ExtraDataListIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                    If NiObjects(X).ControllerIndex = SourceIndex Then ReturnValue += 1
                    If NiObjects(X).TextureSetIndex = SourceIndex Then ReturnValue += 1
                Case "clsNiAlphaProperty"
                    If NiObjects(X).ExtraDataListCount > 0 Then
                        For Y As Integer = 0 To NiObjects(X).ExtraDataListCount - 1
                            If NiObjects(X).ExtraDataListIndex(Y) = SourceIndex Then ReturnValue += 1
                        Next
                    End If
                    If NiObjects(X).ControllerIndex = SourceIndex Then ReturnValue += 1
            End Select
        Next X
        ' The sum covers every non-excluded object and every matched field or list entry.
        Return ReturnValue
    End Function
End Class
