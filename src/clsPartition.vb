''' <summary>
''' Holds two 16-bit partition values, a flag and a part type; Clone returns a separate copy.
''' </summary>
Public Class clsPartition
    Public BSPartFlag As UInt16
    Public BSDismemberBodyPartType As UInt16

    Public Function Clone() As clsPartition
        Clone = New clsPartition
        With Clone
            .BSPartFlag = BSPartFlag
            .BSDismemberBodyPartType = BSDismemberBodyPartType
        End With
    End Function
End Class
