' Rewrites the integer block references held by NIF block objects when blocks are replaced or
' shifted. ReplaceIndices chooses the index-holding members from the runtime class name, then
' passes each member to ReplaceIndex. ReplaceIndex swaps exact matches, and UpdateIndex shifts
' indices at or above a threshold. Members are reached through late binding on Object, so only the
' member names listed per class matter.
Partial Public Class clsNif

    Private Sub ReplaceIndex(ByRef Source As Object, ByVal TargetIndex As UInteger, ByVal Replacement As UInteger)
        ' A List(Of Integer) is edited in place, and every element equal to TargetIndex is
        ' replaced, duplicates included; any other value is compared as a single scalar.
        If TypeOf Source Is List(Of Integer) Then
            For i As Integer = 0 To Source.Count - 1
                If Source(i) = TargetIndex Then Source(i) = Replacement
            Next
        Else
            If Source = TargetIndex Then Source = Replacement
        End If
    End Sub

    ''' <summary>
    ''' Shifts each index at or above StartFrom by Displacement; with StartFrom 5 and Displacement
    ''' -1, the list {3, 5, 7, -1} becomes {3, 4, 6, -1}.
    ''' </summary>
    Private Sub UpdateIndex(ByRef Source As Object, ByVal StartFrom As UInteger, Displacement As Integer)
        If TypeOf Source Is List(Of Integer) Then
            For i As Integer = 0 To Source.Count - 1
                ' Negative entries are never shifted, whatever StartFrom is.
                If Source(i) < 0 Then Continue For
                If Source(i) < StartFrom Then Continue For
                Source(i) += Displacement
            Next
        Else
            If Source < 0 Then Exit Sub
            If Source < StartFrom Then Exit Sub
            Source += Displacement
        End If
    End Sub

    Private Sub ReplaceIndices(ByRef Source As Object, ByVal TargetIndex As UInteger, ByVal Replacement As UInteger)
        ' Matching is on the class name string, so any type not listed here, including a renamed
        ' class, is left unchanged.
        Select Case TypeName(Source)
            Case "clsBSFadeNode", "clsNiNode"
                ReplaceIndex(Source.ExtraDataListIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.ControllerIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.CollisionObjectIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.ChildrenIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.EffectsIndex, TargetIndex, Replacement)
            Case "clsNiTriShape"
                ReplaceIndex(Source.ExtraDataListIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.ControllerIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.CollisionObjectIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.DataIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.SkinInstanceIndex, TargetIndex, Replacement)
                ' Only the first two PropertyIndex slots are examined.
                ReplaceIndex(Source.PropertyIndex(0), TargetIndex, Replacement)
                ReplaceIndex(Source.PropertyIndex(1), TargetIndex, Replacement)
            Case "clsNiTriShapeData"
                ReplaceIndex(Source.AdditionalDataIndex, TargetIndex, Replacement)
            Case "clsNiSkinInstance", "clsBSDismemberSkinInstance"
                ReplaceIndex(Source.DataIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.SkinPartitionIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.SkeletonRootIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.BoneIndices, TargetIndex, Replacement)
            Case "clsBSLightingShaderProperty"
                ReplaceIndex(Source.ExtraDataListIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.ControllerIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.TextureSetIndex, TargetIndex, Replacement)
            Case "clsNiAlphaProperty"
                ReplaceIndex(Source.ExtraDataListIndex, TargetIndex, Replacement)
                ReplaceIndex(Source.ControllerIndex, TargetIndex, Replacement)
        End Select
    End Sub

End Class
