''' <summary>
''' Holds an NiAlphaProperty block: name index, extra-data references, a controller reference,
''' 16-bit flags and a one-byte threshold. Clone copies every field into a new instance. GetSize
''' follows the field widths in declaration order.
''' </summary>
Public Class clsNiAlphaProperty
    Public NameIndex As UInt32
    Public ExtraDataListCount As UInt32
    Public ExtraDataListIndex As New List(Of Integer)
    Public ControllerIndex As Integer
    Public Flags As UInt16
    Public Threshold As Byte

    Public Function Clone() As clsNiAlphaProperty
        Dim temp As New clsNiAlphaProperty
        temp.NameIndex = Me.NameIndex
        temp.ExtraDataListCount = Me.ExtraDataListCount
        For i = 0 To Me.ExtraDataListIndex.Count - 1 Step 1
            temp.ExtraDataListIndex.Add(Me.ExtraDataListIndex.Item(i))
        Next
        temp.ControllerIndex = Me.ControllerIndex
        temp.Flags = Me.Flags
        temp.Threshold = Me.Threshold
        Return temp
    End Function

    Public Function Type() As String
        Return "NiAlphaProperty"
    End Function
    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + (Me.ExtraDataListIndex.Count * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 1
        ' With no extra data the total is 4 + 4 + 4 + 2 + 1 = 15 bytes; each extra-data index adds
        ' 4 more.
        Return tmpSize
    End Function
End Class
