''' <summary>
''' Holds an NiTriShape block: node fields (name, extra data, controller, flags and transform),
''' links to collision, geometry data and skin instance, material lists and property references.
''' Clone builds a new instance, copying the index lists item by item and cloning the translation
''' vector and rotation matrix. GetSize adds one fixed width per scalar field and 4 bytes per entry
''' in the extra-data and material lists.
''' </summary>
Public Class clsNiTriShape
    Public NameIndex As UInt32
    Public ExtraDataListCount As UInt32
    Public ExtraDataListIndex As New List(Of Integer)
    Public ControllerIndex As Integer
    Public Flags As UInt16
    Public Unknown As UInt16
    Public Translation As New clsVector3
    Public Rotation As New clsMatrix33
    Public Scale As Single
    Public CollisionObjectIndex As Integer
    Public DataIndex As Integer
    Public SkinInstanceIndex As Integer
    Public MaterialCount As UInt32
    Public MaterialNameIndex As New List(Of Integer)
    Public MaterialExtraDataIndex As New List(Of Integer)
    Public ActiveMaterialIndex As Integer
    Public DirtyFlag As Byte
    ''' <summary>
    ''' GetSize counts this list as a fixed 2 * 4 bytes, whatever its length.
    ''' </summary>
    Public PropertyIndex As New List(Of Integer)

    Public Function Clone() As clsNiTriShape
        Dim temp As New clsNiTriShape
        temp.NameIndex = Me.NameIndex
        temp.ExtraDataListCount = Me.ExtraDataListCount
        For i = 0 To Me.ExtraDataListIndex.Count - 1 Step 1
            temp.ExtraDataListIndex.Add(Me.ExtraDataListIndex.Item(i))
        Next
        temp.ControllerIndex = Me.ControllerIndex
        temp.Flags = Me.Flags
        temp.Unknown = Me.Unknown
        temp.Translation = Me.Translation.Clone
        temp.Rotation = Me.Rotation.Clone
        temp.Scale = Me.Scale
        temp.CollisionObjectIndex = Me.CollisionObjectIndex
        temp.DataIndex = Me.DataIndex
        temp.SkinInstanceIndex = Me.SkinInstanceIndex
        temp.MaterialCount = Me.MaterialCount
        For i = 0 To Me.MaterialNameIndex.Count - 1 Step 1
            temp.MaterialNameIndex.Add(Me.MaterialNameIndex.Item(i))
        Next
        ' Clone copies both material lists as they stand and does not compare them with
        ' MaterialCount.
        For i = 0 To Me.MaterialExtraDataIndex.Count - 1 Step 1
            temp.MaterialExtraDataIndex.Add(Me.MaterialExtraDataIndex.Item(i))
        Next
        temp.ActiveMaterialIndex = Me.ActiveMaterialIndex
        temp.DirtyFlag = Me.DirtyFlag
        For i = 0 To Me.PropertyIndex.Count - 1 Step 1
            temp.PropertyIndex.Add(Me.PropertyIndex.Item(i))
        Next
        Return temp
    End Function

    ''' <summary>
    ''' Has no body; every list, vector and matrix field is already created by its initializer.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Function Type() As String
        Return "NiTriShape"
    End Function

    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + (Me.ExtraDataListIndex.Count * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + (3 * 4)
        ' The 3x3 rotation matrix counts as nine 4-byte values.
        tmpSize = tmpSize + (3 * 3 * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + (Me.MaterialNameIndex.Count * 4)
        tmpSize = tmpSize + (Me.MaterialExtraDataIndex.Count * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 1
        ' Property references take exactly 8 bytes, independent of PropertyIndex.Count.
        tmpSize = tmpSize + (2 * 4)
        ' With all lists empty the total is 4+4+4+2+2+12+36+4+4+4+4+4+4+1+8 = 97 bytes.
        Return tmpSize
    End Function

End Class
