Option Explicit On
Option Infer Off

Partial Public Class clsNif

    ''' <summary>
    ''' Displace all references to indices to accommodate the adding or removal of objects within this nif.
    ''' </summary>
    ''' <param name="StartFrom">The position at which this nif has been edited.</param>
    ''' <param name="Displacement">The amount of nodes that are above or below this position.</param>
    ''' <remarks></remarks>
    Private Sub EditIndices(StartFrom As UInteger, Displacement As Integer)
        'The idea should be to check each kind of index of each type of object.
        'Depending on the type of object we may be able to skip a few checks.
        'Nif internal indices are first listed up in NiCommonBlocks. (Starting at 0).
        'Then in the other categories. (Starting at...?)

        'Initially, we start searching. 


        'We may have problems with the count of the blocks.
        For i As Integer = 0 To NiObjects.Count - 1
            'Some types have no index at all.
            Select Case TypeName(NiObjects(i))
                ' TypeName gives the exact runtime class name, so a block of any class not listed
                ' here, including a subclass of a listed one, keeps its references unshifted.
                Case "clsBSFadeNode", "clsNiNode"
                    ' Every reference a listed type holds must be passed here; one left out keeps
                    ' pointing at the old block position after the edit.
                    UpdateIndex(NiObjects(i).ExtraDataListIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).ControllerIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).CollisionObjectIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).ChildrenIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).EffectsIndex, StartFrom, Displacement)
                Case "clsNiTriShape"
                    UpdateIndex(NiObjects(i).ExtraDataListIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).ControllerIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).CollisionObjectIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).DataIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).SkinInstanceIndex, StartFrom, Displacement)
                    ' Only the first two property slots are shifted.
                    UpdateIndex(NiObjects(i).PropertyIndex(0), StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).PropertyIndex(1), StartFrom, Displacement)

                Case "clsNiTriShapeData"
                    UpdateIndex(NiObjects(i).AdditionalDataIndex, StartFrom, Displacement)
                Case "clsNiSkinInstance", "clsBSDismemberSkinInstance"
                    UpdateIndex(NiObjects(i).DataIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).SkinPartitionIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).SkeletonRootIndex, StartFrom, Displacement)
                    ' BoneIndices is passed as a whole, not element by element.
                    UpdateIndex(NiObjects(i).BoneIndices, StartFrom, Displacement)

                Case "clsBSLightingShaderProperty"
                    UpdateIndex(NiObjects(i).ExtraDataListIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).ControllerIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).TextureSetIndex, StartFrom, Displacement)
                Case "clsNiAlphaProperty"
                    UpdateIndex(NiObjects(i).ExtraDataListIndex, StartFrom, Displacement)
                    UpdateIndex(NiObjects(i).ControllerIndex, StartFrom, Displacement)
            End Select
        Next
    End Sub

End Class
