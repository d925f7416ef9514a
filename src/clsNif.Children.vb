' Grafts and prunes branches of the block list: InsertChild clones a branch from another file and
' links it under a target node, and RemoveChild detaches a child and deletes the blocks nothing
' else depends on; both then refresh block and string info.
Partial Public Class clsNif

    Public Sub InsertChild(SourceNif As clsNif, Source As Object, Target As Object, ChildOffset As UInt32, Ignore As UInt32)
        Dim TargetIndex As UInt32

        ' If the offset falls inside the child list, the branch goes where that child sits now;
        ' otherwise it goes just past the highest index in Target's branch.
        If ChildOffset < Target.ChildCount Then
            TargetIndex = CUInt(Target.ChildrenIndex(ChildOffset))
        Else
            Dim BranchIndices = GetAllBlockIndices(Target, False)
            BranchIndices.Sort()
            TargetIndex = BranchIndices.Item(BranchIndices.Count - 1) + 1
        End If

        Dim SourceIndices = SourceNif.GetAllBlockIndices(Source, False)
        SourceIndices.Remove(Ignore)

        Dim NewBlocks As New List(Of Object)

        For i = 0 To SourceIndices.Count - 1
            NewBlocks.Add(SourceNif.NiObjects(CInt(SourceIndices.Item(i))).Clone)
        Next
        UpdateStringList(SourceNif, NewBlocks)

        EditIndices(TargetIndex, NewBlocks.Count)

        ' Shifts references in the clones by the move distance; Source at 5 and TargetIndex 12
        ' gives 7.
        EditIndices(NewBlocks, TargetIndex - SourceNif.NiObjects.IndexOf(Source))

        For i = 0 To NewBlocks.Count - 1
            NiObjects.Insert(TargetIndex + i, NewBlocks.Item(i))
        Next i

        If ChildOffset < Target.ChildCount Then
            NiObjects.Item(NiObjects.IndexOf(Target)).ChildrenIndex.Insert(ChildOffset, TargetIndex)
        Else
            NiObjects.Item(NiObjects.IndexOf(Target)).ChildrenIndex.Add(TargetIndex)
        End If
        NiObjects.Item(NiObjects.IndexOf(Target)).ChildCount += 1

        UpdateBlockInfo()
        UpdateStringInfo()
    End Sub

    Public Sub RemoveChild(TargetIndex As UInt32)
        Dim RemovalIndices As List(Of UInt32) = GetAllBlockIndices(NiObjects.Item(TargetIndex), True)
        RemovalIndices.Sort()

        RemoveIndex(TargetIndex)

        ' Works from the highest index first, so each removal leaves the lower indices still to
        ' visit valid.
        For i = RemovalIndices.Count - 1 To 0 Step -1
            If GetDependentsCount(RemovalIndices.Item(i), RemovalIndices) = 0 Then
                EditIndices(RemovalIndices.Item(i), -1)
                NiObjects.Remove(NiObjects.Item(RemovalIndices.Item(i)))
            End If
        Next

        UpdateBlockInfo()
        UpdateStringInfo()
    End Sub
End Class
