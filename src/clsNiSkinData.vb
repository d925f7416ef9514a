''' <summary>
''' Holds an NiSkinData block: an overall skin transform, a vertex-weight flag and a list of
''' per-bone entries. It is cloned deeply and sized by adding fixed parts to each bone's GetSize.
''' </summary>
Public Class clsNiSkinData
    Public SkinTransform As New clsTransformGroup
    Public BoneCount As UInt32
    Public HasVertexWeights As Byte
    Public Bones As New List(Of clsSkinData)

    Public Function Clone() As clsNiSkinData
        Dim temp As New clsNiSkinData
        temp.SkinTransform = Me.SkinTransform.Clone
        temp.BoneCount = Me.BoneCount
        temp.HasVertexWeights = Me.HasVertexWeights
        For i = 0 To Me.Bones.Count - 1 Step 1
            temp.Bones.Add(Me.Bones.Item(i).Clone)
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "NiSkinData"
    End Function
    Public Function GetSize() As UInt32
        ' The skin transform counts as a fixed 52 bytes, so with no bones the size is 52 + 4 + 1 =
        ' 57.
        Dim tmpSize As UInt32 = 52
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 1
        For i = 0 To Me.Bones.Count - 1 Step 1
            tmpSize = tmpSize + Me.Bones.Item(i).GetSize
        Next
        Return tmpSize
    End Function

End Class
