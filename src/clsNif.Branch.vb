' Builds a display tree of this object's block list and copies a branch of blocks from another
' instance in under a chosen parent. GetBranch starts at one block in NiObjects and follows its
' stored block indices recursively, producing one TreeNode per reference. InsertChild clones the
' blocks of a source branch and shifts references both in this list and in the copies. It then
' splices the copies into NiObjects and registers the first inserted block as a new child of
' Target.
Option Explicit On

Imports Ionic.Zlib

Partial Public Class clsNif

    Public Function GetBranch(Source As Object) As TreeNode
        ' The node's Name holds the block's position in NiObjects as text, so a tree node can be
        ' traced back to its block.
        GetBranch = New TreeNode With {.Name = CStr(NiObjects.IndexOf(Source)), .Text = GetNodeText(Source)}

        ' Dispatch uses the runtime class name with late-bound member access; a type not listed
        ' here becomes a leaf with no child nodes.
        Select Case TypeName(Source)
            Case "clsBSFadeNode", "clsNiNode"
                If Source.ExtraDataListCount > 0 Then
                    For n As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ExtraDataListIndex(n))))
                    Next
                End If
                ' An index of -1 means the reference is empty and is skipped. A block referenced
                ' from two places appears twice in the tree.
                If Source.ControllerIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ControllerIndex)))
                If Source.CollisionObjectIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.CollisionObjectIndex)))
                If Source.ChildCount > 0 Then
                    For n As Integer = 0 To Source.ChildCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ChildrenIndex(n))))
                    Next
                End If
                If Source.EffectsCount > 0 Then
                    For n As Integer = 0 To Source.EffectsCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.EffectsIndex(n))))
                    Next
                End If
            Case "clsNiTriShape"
                If Source.ExtraDataListCount > 0 Then
                    For n As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ExtraDataListIndex(n))))
                    Next
                End If
                If Source.ControllerIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ControllerIndex)))
                If Source.CollisionObjectIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.CollisionObjectIndex)))
                If Source.DataIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.DataIndex)))
                If Source.SkinInstanceIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.SkinInstanceIndex)))
                ' Both property slots are checked separately, so a shape shows zero, one or two
                ' property nodes.
                If Source.PropertyIndex(0) > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.PropertyIndex(0))))
                If Source.PropertyIndex(1) > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.PropertyIndex(1))))
            Case "clsNiTriShapeData"
                If Source.AdditionalDataIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.AdditionalDataIndex)))
            Case "clsNiSkinInstance"
                If Source.DataIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.DataIndex)))
                If Source.SkinPartitionIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.SkinPartitionIndex)))
            Case "clsBSLightingShaderProperty"
                If Source.ExtraDataListCount > 0 Then
                    For n As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ExtraDataListIndex(n))))
                    Next
                End If
                If Source.ControllerIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ControllerIndex)))
                If Source.TextureSetIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.TextureSetIndex)))
            Case "clsNiAlphaProperty"
                If Source.ExtraDataListCount > 0 Then
                    For n As Integer = 0 To Source.ExtraDataListCount - 1
                        GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ExtraDataListIndex(n))))
                    Next
                End If
                If Source.ControllerIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.ControllerIndex)))
            Case "clsBSDismemberSkinInstance"
                If Source.DataIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.DataIndex)))
                If Source.SkinPartitionIndex > -1 Then GetBranch.Nodes.Add(GetBranch(NiObjects(Source.SkinPartitionIndex)))
        End Select
    End Function

    ''' <summary>
    ''' ChildOffset picks the slot among Target's children; any value at or past ChildCount appends
    ''' the copy as the last child.
    ''' </summary>
    Public Sub InsertChild(SourceNif As clsNif, Source As Object, Target As Object, ChildOffset As UInteger)
        Dim InsertOffset As UInteger
        If ChildOffset < Target.ChildCount Then
            ' Inserting at the existing child's block position puts the copy directly before that
            ' child's block.
            InsertOffset = Target.ChildrenIndex(ChildOffset)
        Else
            ' Appending places the copy after the highest index in Target's branch; for branch
            ' indices {3, 4, 7}, InsertOffset becomes 8.
            Dim SortedInsertIndices As List(Of UInteger) = GetAllBlockIndices(Target, False)
            SortedInsertIndices.Sort()
            InsertOffset = SortedInsertIndices(SortedInsertIndices.Count - 1) + 1
        End If

        ' Clones are taken so the blocks added here are separate objects from those in SourceNif.
        Dim SourceIndices As List(Of UInteger) = SourceNif.GetAllBlockIndices(Source, False)
        Dim SourceBlocks As New List(Of Object)
        For n As Integer = 0 To SourceIndices.Count - 1
            SourceBlocks.Add(SourceNif.NiObjects(CInt(SourceIndices(n))).Clone)
        Next
        UpdateStringList(SourceNif, SourceBlocks)
        ' Blocks from InsertOffset on move up by SourceBlocks.Count, so existing references are
        ' adjusted, whether the copy goes before a child or after Target's branch.
        EditIndices(InsertOffset, SourceBlocks.Count)
        ' Copied references are rebased by the shift of the source root. For a root at 10 and
        ' InsertOffset 5, the delta is -5, so a reference to 12 becomes 7.
        EditIndices(SourceBlocks, CInt(InsertOffset - SourceNif.NiObjects.IndexOf(Source)))
        ' Blocks are inserted in SourceBlocks order at consecutive positions, so the first copied
        ' block lands at InsertOffset, the index recorded as the new child.
        For n As Integer = 0 To SourceBlocks.Count - 1
            NiObjects.Insert(CInt(InsertOffset + n), SourceBlocks(n))
        Next

        If ChildOffset < Target.ChildCount Then
            ' Target is found again by identity after the insertions. The new entry goes at
            ' position ChildOffset, ahead of the old child whose index EditIndices already raised.
            NiObjects(NiObjects.IndexOf(Target)).ChildrenIndex.Insert(ChildOffset, InsertOffset)
        Else
            NiObjects(NiObjects.IndexOf(Target)).ChildrenIndex.Add(InsertOffset)
        End If
        ' ChildCount is kept separately from the ChildrenIndex list and must be raised to match
        ' it.
        NiObjects(NiObjects.IndexOf(Target)).ChildCount += 1

        ' These refresh calls come last so that they see the final block list.
        UpdateBlockInfo()
        UpdateStringInfo()
    End Sub

End Class
