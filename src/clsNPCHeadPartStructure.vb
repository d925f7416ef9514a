''' <summary>
''' Groups the blocks that make up one head part: its geometry and additional geometry data, plus
''' two skinning paths. One path starts from an NiSkinInstance and the other from a
''' BSDismemberSkinInstance, and each carries its skin data, partition, skeleton root and bone nodes
''' with their names. Shader, texture set and alpha property complete it, and it has no methods.
''' </summary>
Public Class clsNPCHeadPartStructure
    Public Shape As clsNiTriShapeData
    Public ShapeAddition As clsNiAdditionalGeometryData
    Public Skin As clsNiSkinInstance
    Public SkinData As clsNiSkinData
    Public SkinPartition As clsNiSkinPartition
    Public SkinRoot As clsNiNode
    Public SkinRootName As String
    ''' <summary>
    ''' Unlike the block fields, which stay Nothing until assigned, the bone and bone-name lists
    ''' start empty.
    ''' </summary>
    Public SkinBones As New List(Of clsNiNode)
    Public SkinBonesName As New List(Of String)
    Public BSkin As clsBSDismemberSkinInstance
    Public BSkinData As clsNiSkinData
    Public BSkinPartition As clsNiSkinPartition
    Public BSkinRoot As clsNiNode
    Public BSkinRootName As String
    Public BSkinBones As New List(Of clsNiNode)
    Public BSkinBonesName As New List(Of String)
    Public Shader As clsBSLightingShaderProperty
    Public ShaderTexture As clsBSShaderTextureSet
    Public Alpha As clsNiAlphaProperty
End Class
