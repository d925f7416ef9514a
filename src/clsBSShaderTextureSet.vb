''' <summary>
''' Holds the texture paths of a BSShaderTextureSet block. Clone copies the strings into a new list,
''' and GetSize counts 4 bytes for the count plus, for each path, a 4-byte length and its
''' characters.
''' </summary>
Public Class clsBSShaderTextureSet
    Public TextureCount As Integer
    Public Textures As New List(Of String)

    Public Function Clone() As clsBSShaderTextureSet
        Dim temp As New clsBSShaderTextureSet
        temp.TextureCount = Me.TextureCount
        For i = 0 To Me.Textures.Count - 1 Step 1
            temp.Textures.Add(Me.Textures.Item(i))
        Next
        Return temp
    End Function
    Public Function Type() As String
        Return "BSShaderTextureSet"
    End Function
    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        For i = 0 To Me.Textures.Count - 1 Step 1
            ' For example, paths of 10 and 12 characters give 4 + 14 + 16 = 34.
            tmpSize = tmpSize + (4 + Me.Textures.Item(i).Length)
        Next
        Return tmpSize
    End Function
End Class
