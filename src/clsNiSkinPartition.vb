''' <summary>
''' Holds an NiSkinPartition block as a list of partition blocks. Clone clones each block, and
''' GetSize adds each block's GetSize to 4 bytes for the count.
''' </summary>
Public Class clsNiSkinPartition
    Public SkinPartitionBlockCount As UInt32
    Public SkinPartitionBlocks As New List(Of clsSkinPartitionBlock)

    Public Function Clone() As clsNiSkinPartition
        Dim temp As New clsNiSkinPartition
        temp.SkinPartitionBlockCount = Me.SkinPartitionBlockCount
        For i = 0 To Me.SkinPartitionBlocks.Count - 1 Step 1
            temp.SkinPartitionBlocks.Add(Me.SkinPartitionBlocks.Item(i).Clone)
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "NiSkinPartition"
    End Function
    Public Function GetSize() As UInt32
        ' An empty block list still yields 4 bytes.
        Dim tmpSize As UInt32 = 4
        For i = 0 To Me.SkinPartitionBlocks.Count - 1 Step 1
            tmpSize = tmpSize + Me.SkinPartitionBlocks.Item(i).GetSize
        Next
        Return tmpSize
    End Function
End Class
