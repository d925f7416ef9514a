''' <summary>
''' Holds an NiTriShapeData block: vertex positions, normals, tangents, binormals, colours and UV
''' sets, the bounding centre and radius, triangles and match groups, each with its count or
''' presence-flag field. Clone deep-copies every list and builds a fresh inner list for each UV set,
''' so the copy shares no vectors, colours or texture coordinates with the source. GetSize works
''' from the lists' actual contents rather than the stored counts and flags, so an empty list adds
''' nothing even when its Has flag is set.
''' </summary>
Public Class clsNiTriShapeData
    Public Unknown1 As Integer
    Public VertexCount As UInt16
    Public KeepFlags As Byte
    Public CompressFlags As Byte
    Public HasVertices As Byte
    Public Vertices As New List(Of clsVector3)
    Public UVSetCount As UInt16
    Public Unknown2 As UInt32
    Public HasNormals As Byte
    Public Normals As New List(Of clsVector3)
    Public Tangents As New List(Of clsVector3)
    Public BiNormals As New List(Of clsVector3)
    Public Center As New clsVector3
    Public Radius As Single
    Public HasVertexColors As Byte
    Public VertexColors As New List(Of clsColor4)
    ''' <summary>
    ''' The outer list has one entry per UV set, and each inner list holds that set's texture
    ''' coordinates.
    ''' </summary>
    Public UVSets As New List(Of List(Of clsTexCoord))
    Public ConsistencyType As UInt16
    Public AdditionalDataIndex As Integer
    Public TriangleCount As UInt16
    Public TrianglePointCount As UInt32
    Public HasTriangles As Byte
    Public Triangles As New List(Of clsTriangle)
    Public MatchGroupCount As UInt16
    ''' <summary>
    ''' In GetSize each match group adds a 2-byte count plus 2 bytes per vertex index.
    ''' </summary>
    Public MatchGroup As New List(Of clsMatchGroup)

    Public Function Clone() As clsNiTriShapeData
        Dim temp As New clsNiTriShapeData
        temp.Unknown1 = Me.Unknown1
        temp.VertexCount = Me.VertexCount
        temp.KeepFlags = Me.KeepFlags
        temp.CompressFlags = Me.CompressFlags
        temp.HasVertices = Me.HasVertices
        For i = 0 To Me.Vertices.Count - 1 Step 1
            temp.Vertices.Add(Me.Vertices.Item(i).Clone)
        Next
        temp.UVSetCount = Me.UVSetCount
        temp.Unknown2 = Me.Unknown2
        temp.HasNormals = Me.HasNormals
        For i = 0 To Me.Normals.Count - 1 Step 1
            temp.Normals.Add(Me.Normals.Item(i).Clone)
        Next
        For i = 0 To Me.Tangents.Count - 1 Step 1
            temp.Tangents.Add(Me.Tangents.Item(i).Clone)
        Next
        For i = 0 To Me.BiNormals.Count - 1 Step 1
            temp.BiNormals.Add(Me.BiNormals.Item(i).Clone)
        Next
        temp.Center = Me.Center.Clone
        temp.Radius = Me.Radius
        temp.HasVertexColors = Me.HasVertexColors
        For i = 0 To Me.VertexColors.Count - 1 Step 1
            temp.VertexColors.Add(Me.VertexColors.Item(i).Clone)
        Next
        For i = 0 To Me.UVSets.Count - 1 Step 1
            ' A new inner list is built for each set, because adding the source's inner list
            ' itself would make both objects share it.
            Dim tmpList As New List(Of clsTexCoord)
            For j = 0 To Me.UVSets.Item(i).Count - 1 Step 1
                tmpList.Add(Me.UVSets.Item(i).Item(j).Clone)
            Next
            temp.UVSets.Add(tmpList)
        Next
        temp.ConsistencyType = Me.ConsistencyType
        temp.AdditionalDataIndex = Me.AdditionalDataIndex
        temp.TriangleCount = Me.TriangleCount
        temp.TrianglePointCount = Me.TrianglePointCount
        temp.HasTriangles = Me.HasTriangles
        For i = 0 To Me.Triangles.Count - 1 Step 1
            temp.Triangles.Add(Me.Triangles.Item(i).Clone)
        Next
        temp.MatchGroupCount = Me.MatchGroupCount
        For i = 0 To Me.MatchGroup.Count - 1 Step 1
            temp.MatchGroup.Add(Me.MatchGroup.Item(i).Clone)
        Next
        Return temp
    End Function

    Public Function Type() As String
        Return "NiTriShapeData"
    End Function

    Public Function GetSize() As UInt32
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 1
        tmpSize = tmpSize + 1
        tmpSize = tmpSize + 1
        ' Each vertex, normal, tangent and binormal is three 4-byte floats, which is 12 bytes.
        tmpSize = tmpSize + (Me.Vertices.Count * 3 * 4)
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 1
        tmpSize = tmpSize + (Me.Normals.Count * 3 * 4)
        tmpSize = tmpSize + (Me.Tangents.Count * 3 * 4)
        tmpSize = tmpSize + (Me.BiNormals.Count * 3 * 4)
        tmpSize = tmpSize + (3 * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 1
        ' Each colour is four 4-byte components.
        tmpSize = tmpSize + (Me.VertexColors.Count * 4 * 4)
        ' UV coordinates are counted one by one at 8 bytes each, so sets of different lengths
        ' still sum correctly; for example, two sets of 4 coordinates add 64 bytes.
        For i = 0 To Me.UVSets.Count - 1 Step 1
            For j = 0 To Me.UVSets.Item(i).Count - 1 Step 1
                tmpSize = tmpSize + (2 * 4)
            Next
        Next
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 2
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 1
        ' Each triangle is three 16-bit indices, which is 6 bytes.
        tmpSize = tmpSize + (Me.Triangles.Count * 3 * 2)
        tmpSize = tmpSize + 2
        ' For example, one match group with 3 vertex indices adds 2 + 6 = 8 bytes.
        For i = 0 To Me.MatchGroup.Count - 1 Step 1
            tmpSize = tmpSize + 2
            For j = 0 To Me.MatchGroup.Item(i).VertexIndices.Count - 1 Step 1
                tmpSize = tmpSize + 2
            Next
        Next
        ' With every list empty the fixed parts total 48 bytes; 4 vertices with normals, one UV
        ' set of 4 coordinates and 2 triangles give 48 + 48 + 48 + 32 + 12 = 188.
        Return tmpSize
    End Function
End Class
