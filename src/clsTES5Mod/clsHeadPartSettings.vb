' Reads shader flags, a color and an alpha threshold from a NIF mesh's property blocks into
' clsMeshSettings, and clsHeadPartSettings builds one such object for each head part the NIF has.
Namespace clsTES5Mod

    Public Class clsMeshSettings
        Public Color As clsColor3
        Public ShaderFlags1 As UInt32
        Public ShaderFlags2 As UInt32
        ''' <summary>
        ''' Kept at 128 when the mesh has no clsNiAlphaProperty.
        ''' </summary>
        Public Threshold As Byte = 128

        ''' <summary>
        ''' Used only by Clone, so outside code must build settings from a NIF.
        ''' </summary>
        Private Sub New()
            'Hide this function
        End Sub

        Public Sub New(ByVal SourceNif As Object, ByVal PartIndex As Object)
            UpdateSettings(SourceNif, PartIndex)
        End Sub

        ''' <summary>
        ''' Walks the mesh's property indices, skipping -1 entries; if several shader properties are
        ''' listed, the last one's flags win, and Color changes only when T6Unknown is set. Fields
        ''' are never reset, so calling this again keeps any value the new mesh does not supply.
        ''' </summary>
        Public Sub UpdateSettings(ByVal SourceNif As Object, ByVal PartIndex As Object)
            ' SourceNif and PartIndex are Object, so NiObjects is resolved at run time, and the
            ' entry at PartIndex must convert to clsNiTriShape.
            Dim SourceMesh As clsNiTriShape = SourceNif.NiObjects(PartIndex)
            For i As Integer = 0 To SourceMesh.PropertyIndex.Count - 1
                If SourceMesh.PropertyIndex(i) > -1 Then
                    If TypeOf SourceNif.NiObjects(SourceMesh.PropertyIndex(i)) Is clsBSLightingShaderProperty Then
                        Dim shaderProp As clsBSLightingShaderProperty = DirectCast(SourceNif.NiObjects(SourceMesh.PropertyIndex(i)), clsBSLightingShaderProperty)
                        ShaderFlags1 = shaderProp.ShaderFlag1
                        ShaderFlags2 = shaderProp.ShaderFlag2
                        If shaderProp.T6Unknown IsNot Nothing Then 'Has been tested to be the Hair/FacialHair color used for Tint Mask 2
                            Color = shaderProp.T6Unknown
                        End If

                    ElseIf TypeOf SourceNif.NiObjects(SourceMesh.PropertyIndex(i)) Is clsNiAlphaProperty Then
                        Dim alphaProp As clsNiAlphaProperty = SourceNif.NiObjects(SourceMesh.PropertyIndex(i))
                        Threshold = alphaProp.Threshold
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Copies the four fields without reading a NIF; Color is assigned, not copied member by
        ''' member.
        ''' </summary>
        Public Function Clone() As clsMeshSettings
            Dim tmpNew As New clsMeshSettings
            tmpNew.ShaderFlags1 = ShaderFlags1
            tmpNew.ShaderFlags2 = ShaderFlags2
            tmpNew.Threshold = Threshold
            tmpNew.Color = Color
            Return tmpNew
        End Function
    End Class

    Public Class clsHeadPartSettings
        Public DefaultSettings As clsMeshSettings
        Public HairSettings As clsMeshSettings
        Public HairLineSettings As clsMeshSettings
        Public FacialHairSettings As clsMeshSettings
        Public BrowsSettings As clsMeshSettings
        Public EyesSettings As clsMeshSettings
        Public MarksSettings As clsMeshSettings

        ''' <summary>
        ''' Hair, hairline, facial hair and brows are checked in that order, and the first one
        ''' present becomes DefaultSettings, the same object as that part's field. Example: a NIF
        ''' with only brows and eyes gets BrowsSettings as default; with none of those four,
        ''' DefaultSettings stays Nothing.
        ''' </summary>
        Public Sub New(ByVal SourceNif As clsNif)
            If SourceNif.PartIndices.Hair > -1 Then
                HairSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.Hair)
                If DefaultSettings Is Nothing Then
                    DefaultSettings = HairSettings
                End If
            End If
            If SourceNif.PartIndices.HairLine > -1 Then
                HairLineSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.HairLine)
                If DefaultSettings Is Nothing Then
                    DefaultSettings = HairLineSettings
                End If
            End If
            If SourceNif.PartIndices.FacialHair > -1 Then
                FacialHairSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.FacialHair)
                If DefaultSettings Is Nothing Then
                    DefaultSettings = FacialHairSettings
                End If
            End If
            If SourceNif.PartIndices.Brows > -1 Then
                BrowsSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.Brows)
                If DefaultSettings Is Nothing Then
                    DefaultSettings = BrowsSettings
                End If
            End If
            ' Eyes and marks get settings but are never chosen as DefaultSettings.
            If SourceNif.PartIndices.Eyes > -1 Then
                EyesSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.Eyes)
            End If
            If SourceNif.PartIndices.Marks > -1 Then
                MarksSettings = New clsMeshSettings(SourceNif, SourceNif.PartIndices.Marks)
            End If
        End Sub
    End Class


End Namespace
