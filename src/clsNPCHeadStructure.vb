''' <summary>
''' Describes a whole NPC head as a root fade node, its bone nodes and a parts root, followed by
''' eleven head parts. Each part is a triple: the NiTriShape, its name string and a
''' clsNPCHeadPartStructure holding that shape's related blocks. The class has no methods.
''' </summary>
Public Class clsNPCHeadStructure
    Public Root As clsBSFadeNode
    Public RootName As String
    ''' <summary>
    ''' Bones and BonesName are the only fields created on construction; every other field stays
    ''' Nothing until assigned.
    ''' </summary>
    Public Bones As New List(Of clsNiNode)
    Public BonesName As New List(Of String)
    Public PartsRoot As clsNiNode
    Public PartsRootName As String
    ''' <summary>
    ''' The same shape, name and structure pattern repeats for every part below.
    ''' </summary>
    Public Mouth As clsNiTriShape
    Public MouthName As String
    Public MouthStructure As clsNPCHeadPartStructure
    Public Head As clsNiTriShape
    Public HeadName As String
    Public HeadStructure As clsNPCHeadPartStructure
    Public HairLine As clsNiTriShape
    Public HairLineName As String
    Public HairLineStructure As clsNPCHeadPartStructure
    Public Hair As clsNiTriShape
    Public HairName As String
    Public HairStructure As clsNPCHeadPartStructure
    Public HairShaved As clsNiTriShape
    Public HairShavedName As String
    Public HairShavedStructure As clsNPCHeadPartStructure
    Public FacialHair As clsNiTriShape
    Public FacialHairName As String
    Public FacialHairStructure As clsNPCHeadPartStructure
    Public FacialHairBit As clsNiTriShape
    Public FacialHairBitName As String
    Public FacialHairBitStructure As clsNPCHeadPartStructure
    Public Brows As clsNiTriShape
    Public BrowsName As String
    Public BrowsStructure As clsNPCHeadPartStructure
    Public Eyes As clsNiTriShape
    Public EyesName As String
    Public EyesStructure As clsNPCHeadPartStructure
    Public Marks1 As clsNiTriShape
    Public Marks1Name As String
    Public Marks1Structure As clsNPCHeadPartStructure
    Public Marks2 As clsNiTriShape
    Public Marks2Name As String
    Public Marks2Structure As clsNPCHeadPartStructure

End Class
