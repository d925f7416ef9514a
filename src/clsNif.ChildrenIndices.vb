Option Explicit On


Partial Public Class clsNif
#Region "Get All Nif Children Indices"

    ''' <summary>
    ''' Gets the index of the object and all its children. Does not include properties on NINodes unless Source is a NINode.
    ''' </summary>
    ''' <param name="Source">The source of parent of the tree, must be the object (NiNode NiTriShape or NiTriShapeData) not index.</param>
    ''' <returns>List of the top level object index and all child indices.</returns>
    Private Function GetAllChildrenIndices(ByVal Source As Object) As List(Of UInteger)
        ' No visited set is kept, so a block reached through two links is listed twice. The walk
        ' assumes links never lead back to an ancestor.
        Dim Objects As New List(Of UInteger)
        ' Source must be an element of NiObjects. Otherwise IndexOf returns -1 and CUInt raises an
        ' OverflowException. The root is always the first entry of the result.
        Objects.Add(CUInt(NiObjects.IndexOf(Source)))

        'Property lists belong to its parent NINode, no need to add them to the list.
        'If type is NINode
        Select Case TypeName(Source)
            ' The result is depth first: each link's whole subtree is added before the next link,
            ' in the order extra data, controller, collision, children, effects.
            Case "clsBSFadeNode", "clsNiNode"
                'looking for Collision references, children, effects, and controllers
                'extra data
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        ' Source is late bound, so a member missing from the runtime type fails
                        ' only when this line runs.
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ExtraDataListIndex(i))))
                    Next
                End If

                'controller
                If Source.ControllerIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ControllerIndex)))
                End If
                'collision
                If Source.CollisionObjectIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.CollisionObjectIndex)))
                End If
                'children
                If Source.ChildCount > 0 Then
                    For i As Integer = 0 To Source.ChildCount - 1
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ChildrenIndex(i))))
                    Next
                End If
                'effects
                If Source.EffectsCount > 0 Then
                    For i As Integer = 0 To Source.EffectsCount - 1
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.EffectsIndex(i))))
                    Next
                End If
            Case "clsNiTriShape"
                'Looking for properties, skin instance, DataIndex and collision reference objects, and controllers
                'Extra Data
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ExtraDataListIndex(i))))
                    Next
                End If


                'controller
                If Source.ControllerIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ControllerIndex)))
                End If
                'collision
                If Source.CollisionObjectIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.CollisionObjectIndex)))
                End If
                'type data
                If Source.DataIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.DataIndex)))
                End If
                'skin instance
                If Source.SkinInstanceIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.SkinInstanceIndex)))
                End If
                'properties (Does not track booleans)
                If Source.PropertyIndex(0) > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.PropertyIndex(0))))
                End If
                If Source.PropertyIndex(1) > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.PropertyIndex(1))))
                End If
            Case "clsNiTriShapeData"
                'Looking for AdditionalData
                If Source.AdditionalDataIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.AdditionalDataIndex)))
                End If
            Case "clsNiSkinInstance"
                'Data Index, SkinPartitionIndex
                If Source.DataIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.DataIndex)))
                End If
                If Source.SkinPartitionIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.SkinPartitionIndex)))
                End If
            Case "clsBSLightingShaderProperty"
                'extra data, controller, texture set
                'extra data
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ExtraDataListIndex(i))))
                    Next
                End If
                'controller
                If Source.ControllerIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ControllerIndex)))
                End If
                'Texture Set
                If Source.TextureSetIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.TextureSetIndex)))
                End If
            Case "clsNiAlphaProperty"
                'extra data and controller
                'extra data
                If Source.ExtraDataListCount > 0 Then
                    For i As Integer = 0 To Source.ExtraDataListCount - 1
                        Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ExtraDataListIndex(i))))
                    Next
                End If
                'controller
                If Source.ControllerIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.ControllerIndex)))
                End If
            ' This is walked the same way as clsNiSkinInstance, so keep both cases in step.
            Case "clsBSDismemberSkinInstance"
                'Data Index, SkinPartitionIndex
                If Source.DataIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.DataIndex)))
                End If
                If Source.SkinPartitionIndex > -1 Then
                    Objects.AddRange(GetAllChildrenIndices(NiObjects(Source.SkinPartitionIndex)))
                End If
        End Select

        Return Objects
    End Function
#End Region

End Class
