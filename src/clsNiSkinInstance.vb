''' <summary>
''' Holds an NiSkinInstance block: references to skin data, skin partition and skeleton root, plus
''' the bone index list. Clone copies every field, and GetSize adds four 4-byte fields to 4 bytes
''' per bone index.
''' </summary>
Public Class clsNiSkinInstance
    Public DataIndex As Integer
    Public SkinPartitionIndex As Integer
    Public SkeletonRootIndex As Integer
    Public BoneCount As UInt32
    Public BoneIndices As New List(Of Integer)

    Public Function Clone() As clsNiSkinInstance
        Dim temp As New clsNiSkinInstance
        temp.DataIndex = Me.DataIndex
        temp.SkinPartitionIndex = Me.SkinPartitionIndex
        temp.SkeletonRootIndex = Me.SkeletonRootIndex
        temp.BoneCount = Me.BoneCount
        For i = 0 To Me.BoneIndices.Count - 1 Step 1
            temp.BoneIndices.Add(Me.BoneIndices.Item(i))
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "NiSkinInstance"
    End Function
    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        ' Uses the list length rather than BoneCount; for example, 5 bones give 16 + 20 = 36
        ' bytes.
        tmpSize = tmpSize + (Me.BoneIndices.Count * 4)
        Return tmpSize
    End Function
End Class
