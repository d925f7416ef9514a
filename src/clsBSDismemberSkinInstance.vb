''' <summary>
''' Holds the fields of a BSDismemberSkinInstance block as public members. Clone produces an
''' independent copy and GetSize computes the serialized byte length. GetSize takes its lengths from
''' the lists rather than from BoneCount or PartitionCount, so a count field and its list can
''' disagree if only one of them is updated.
''' </summary>
Public Class clsBSDismemberSkinInstance
    Public DataIndex As Integer
    Public SkinPartitionIndex As Integer
    Public SkeletonRootIndex As Integer
    Public BoneCount As UInt32
    Public BoneIndices As New List(Of Integer)
    Public PartitionCount As Integer
    Public Partitions As New List(Of clsPartition)

    Public Function Clone() As clsBSDismemberSkinInstance
        Dim temp As New clsBSDismemberSkinInstance
        temp.DataIndex = Me.DataIndex
        temp.SkinPartitionIndex = Me.SkinPartitionIndex
        temp.SkeletonRootIndex = Me.SkeletonRootIndex
        temp.BoneCount = Me.BoneCount
        For i = 0 To Me.BoneIndices.Count - 1 Step 1
            temp.BoneIndices.Add(Me.BoneIndices.Item(i))
        Next
        temp.PartitionCount = Me.PartitionCount
        For i = 0 To Me.Partitions.Count - 1 Step 1
            ' Each partition is cloned as well, so edits to the copy's partitions do not reach
            ' this instance; bone indices are plain integers and are copied by value.
            temp.Partitions.Add(Me.Partitions.Item(i).Clone)
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "BSDismemberSkinInstance"
    End Function
    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + (Me.BoneIndices.Count * 4)
        tmpSize = tmpSize + 4
        ' Each partition counts as 4 bytes here whatever it holds; for example, 2 bones and 3
        ' partitions give 16 + 8 + 4 + 12 = 40 bytes.
        tmpSize = tmpSize + (Me.Partitions.Count * 4)
        Return tmpSize
    End Function
End Class
