''' <summary>
''' Holds one triangle as three 16-bit vertex indices, six bytes when sized; Clone copies all three.
''' </summary>
Public Class clsTriangle
    Public P1 As UInt16
    Public P2 As UInt16
    Public P3 As UInt16

    Public Function Clone() As clsTriangle
        Clone = New clsTriangle
        With Clone
            .P1 = P1
            .P2 = P2
            .P3 = P3
        End With
    End Function
End Class
