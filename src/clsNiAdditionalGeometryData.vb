''' <summary>
''' Holds an NiAdditionalGeometryData block as block-info and data-block lists. Clone makes deep
''' copies of both lists, and GetSize sums fixed-size parts with each block's own GetSize.
''' BlockInfoCount and BlockCount are copied by Clone, but GetSize uses the actual list lengths.
''' </summary>
Public Class clsNiAdditionalGeometryData
    Public VertexCount As UInt16
    Public BlockInfoCount As UInt32
    Public BlockInfos As New List(Of clsAdditionalDataInfo)
    Public BlockCount As Integer
    Public Blocks As New List(Of clsAdditionalDataBlock)

    Public Function Clone() As clsNiAdditionalGeometryData
        Dim temp As New clsNiAdditionalGeometryData
        temp.VertexCount = Me.VertexCount
        temp.BlockInfoCount = Me.BlockInfoCount
        For i = 0 To Me.BlockInfos.Count - 1 Step 1
            temp.BlockInfos.Add(Me.BlockInfos.Item(i).Clone)
        Next
        temp.BlockCount = Me.BlockCount
        For i = 0 To Me.Blocks.Count - 1 Step 1
            temp.Blocks.Add(Me.Blocks.Item(i).Clone)
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "NiAdditionalGeometryData"
    End Function
    Public Function GetSize() As UInt32
        ' Starts at 2 bytes because VertexCount is 16-bit; for example, 3 infos and no blocks give
        ' 2 + 4 + 75 + 4 = 85.
        Dim tmpSize As UInt32 = 2
        tmpSize = tmpSize + 4
        ' Each block info counts as a fixed 25 bytes.
        tmpSize = tmpSize + (Me.BlockInfos.Count * 25)
        tmpSize = tmpSize + 4
        For i = 0 To Me.Blocks.Count - 1 Step 1
            tmpSize = tmpSize + Me.Blocks.Item(i).GetSize
        Next
        Return tmpSize
    End Function
End Class
