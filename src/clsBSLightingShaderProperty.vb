''' <summary>
''' Stores a BSLightingShaderProperty block: a fixed run of shader fields, followed by extra fields
''' whose presence depends on SkyrimShaderType. Clone and GetSize both branch on that value with the
''' same cases (1, 5, 6, 7, 11, 14 and 16), so a type-specific field takes part in copying and
''' sizing only when the type selects it. Any other type value adds nothing beyond the common
''' fields. The extra-data list is sized from its actual length, not from ExtraDataListCount.
''' </summary>
Public Class clsBSLightingShaderProperty
    ''' <summary>
    ''' Selects which of the T-prefixed fields below are copied by Clone and counted by GetSize; the
    ''' number in each prefix matches its Case value.
    ''' </summary>
    Public SkyrimShaderType As UInt32
    Public NameIndex As UInt32
    Public ExtraDataListCount As UInt32
    Public ExtraDataListIndex As New List(Of Integer)
    Public ControllerIndex As Integer
    Public ShaderFlag1 As UInt32
    Public ShaderFlag2 As UInt32
    Public TextureTranslation As New clsTexCoord
    Public TextureRepeat As New clsTexCoord
    Public TextureSetIndex As Integer
    Public EmissiveColor As New clsColor3
    Public EmissiveSaturation As Single
    Public Unknown1 As UInt32
    Public Alpha As Single
    Public Unknown2 As Single
    Public Glossiness As Single
    Public SpecularColor As New clsColor3
    Public SpecularStrength As Single
    Public LightingEffect1 As Single
    Public LightingEffect2 As Single
    Public T1EnvironmentMapStrength As Single
    ''' <summary>
    ''' The T-prefixed fields are always allocated but carry meaning only for the matching shader
    ''' type; for other types Clone leaves the copy's own default instances in place.
    ''' </summary>
    Public T5Unknown As New clsVector3
    Public T6Unknown As New clsColor3
    ''' <summary>
    ''' GetSize counts a fixed 8 bytes for type 7, no matter how many items this list holds.
    ''' </summary>
    Public T7Unknown As New List(Of Single)
    Public T11Unknown1 As Single
    Public T11Unknown2 As New clsColor4
    Public T14Unknown As New clsVector4
    Public T16EyeCubemapScale As Single
    Public T16LeftEyeReflectionCenter As New clsVector3
    Public T16RightEyeReflectionCenter As New clsVector3

    Public Function Clone() As clsBSLightingShaderProperty
        Dim temp As New clsBSLightingShaderProperty
        temp.SkyrimShaderType = Me.SkyrimShaderType
        temp.NameIndex = Me.NameIndex
        temp.ExtraDataListCount = Me.ExtraDataListCount
        For i = 0 To Me.ExtraDataListIndex.Count - 1 Step 1
            temp.ExtraDataListIndex.Add(Me.ExtraDataListIndex.Item(i))
        Next
        temp.ControllerIndex = Me.ControllerIndex
        temp.ShaderFlag1 = Me.ShaderFlag1
        temp.ShaderFlag2 = Me.ShaderFlag2
        temp.TextureTranslation = Me.TextureTranslation.Clone
        temp.TextureRepeat = Me.TextureRepeat.Clone
        temp.TextureSetIndex = Me.TextureSetIndex
        temp.EmissiveColor = Me.EmissiveColor.Clone
        temp.EmissiveSaturation = Me.EmissiveSaturation
        temp.Unknown1 = Me.Unknown1
        temp.Alpha = Me.Alpha
        temp.Unknown2 = Me.Unknown2
        temp.Glossiness = Me.Glossiness
        temp.SpecularColor = Me.SpecularColor.Clone
        temp.SpecularStrength = Me.SpecularStrength
        temp.LightingEffect1 = Me.LightingEffect1
        temp.LightingEffect2 = Me.LightingEffect2
        ' Only the fields for the current shader type are copied, so a clone of a type-1 property
        ' keeps default T5 to T16 values rather than the source's values.
        Select Case Me.SkyrimShaderType
            Case 1
                temp.T1EnvironmentMapStrength = Me.T1EnvironmentMapStrength
            Case 5
                temp.T5Unknown = Me.T5Unknown.Clone
            Case 6
                temp.T6Unknown = Me.T6Unknown.Clone
            Case 7
                For i = 0 To Me.T7Unknown.Count - 1 Step 1
                    temp.T7Unknown.Add(Me.T7Unknown.Item(i))
                Next
            Case 11
                temp.T11Unknown1 = Me.T11Unknown1
                temp.T11Unknown2 = Me.T11Unknown2.Clone
            Case 14
                temp.T14Unknown = Me.T14Unknown.Clone
            Case 16
                temp.T16EyeCubemapScale = Me.T16EyeCubemapScale
                temp.T16LeftEyeReflectionCenter = Me.T16LeftEyeReflectionCenter.Clone
                temp.T16RightEyeReflectionCenter = Me.T16RightEyeReflectionCenter.Clone
        End Select
        Return temp
    End Function
    Public Function Type() As String
        Return "BSLightingShaderProperty"
    End Function
    Public Function GetSize() As UInt32
        ' Adds one term per field in declaration order, starting with 4 bytes for
        ' SkyrimShaderType; vectors and colours count 4 bytes per component.
        Dim tmpSize As UInt32 = 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + (Me.ExtraDataListIndex.Count * 4)
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 2 * 4
        tmpSize = tmpSize + 2 * 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 3 * 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 3 * 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        tmpSize = tmpSize + 4
        ' With no extra data the common part comes to 100 bytes, so a type-1 property totals 104
        ' and a type-16 property totals 128.
        Select Case Me.SkyrimShaderType
            Case 1
                tmpSize = tmpSize + 4
            Case 5
                tmpSize = tmpSize + 3 * 4
            Case 6
                tmpSize = tmpSize + 3 * 4
            Case 7
                tmpSize = tmpSize + 2 * 4
            Case 11
                ' 4 bytes for T11Unknown1 plus four 4-byte components for the clsColor4.
                tmpSize = tmpSize + 4 + 4 * 4
            Case 14
                tmpSize = tmpSize + 4 * 4
            Case 16
                ' One 4-byte cubemap scale plus two 3-component vectors (3 * 2 * 4 = 24), giving
                ' 28 bytes.
                tmpSize = tmpSize + 4 + 3 * 2 * 4
        End Select
        Return tmpSize
    End Function
End Class
