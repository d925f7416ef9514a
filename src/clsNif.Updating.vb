' Rewrites the block references, name-string indices and header tables of this clsNif so they
' match its block list. EditIndices and UpdateStringList adjust a list of blocks, the second
' moving names from another clsNif's string table into this one's. UpdateBlockInfo and
' UpdateStringInfo rebuild the header's block and string tables from NiObjects. Blocks are held as
' Object and dispatched on TypeName, so fields are bound late and unlisted types are passed over.
Imports Ionic.Zlib

Partial Public Class clsNif

#Region "Editing and Updating Info"

    ''' <summary>
    ''' Hands each reference field of the listed block types to UpdateIndex with the offset
    ''' Displacement; blocks of any other type keep their fields as they are.
    ''' </summary>
    Private Sub EditIndices(ByVal SourceList As List(Of Object), ByVal Displacement As Integer)
        For n As Integer = 0 To SourceList.Count - 1
            Select Case TypeName(SourceList(n))

                Case "clsBSFadeNode", "clsNiNode"
                    'Then Extra data list index
                    UpdateIndex(SourceList(n).ExtraDataListIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).ControllerIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).CollisionObjectIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).ChildrenIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).EffectsIndex, 0, Displacement)


                Case "clsNiTriShape"
                    UpdateIndex(SourceList(n).ExtraDataListIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).ControllerIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).CollisionObjectIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).DataIndex, 0, Displacement)

                    UpdateIndex(SourceList(n).SkinInstanceIndex, 0, Displacement)
                    ' A tri-shape has two property slots, and both are adjusted.
                    UpdateIndex(SourceList(n).PropertyIndex(0), 0, Displacement)
                    UpdateIndex(SourceList(n).PropertyIndex(1), 0, Displacement)


                Case "clsNiTriShapeData"
                    UpdateIndex(SourceList(n).AdditionalDataIndex, 0, Displacement)

                Case "clsNiSkinInstance", "clsBSDismemberSkinInstance"
                    UpdateIndex(SourceList(n).DataIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).SkinPartitionIndex, 0, Displacement)

                Case "clsBSLightingShaderProperty"
                    UpdateIndex(SourceList(n).ExtraDataListIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).ControllerIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).TextureSetIndex, 0, Displacement)


                Case "clsNiAlphaProperty"
                    UpdateIndex(SourceList(n).ExtraDataListIndex, 0, Displacement)
                    UpdateIndex(SourceList(n).ControllerIndex, 0, Displacement)

            End Select

        Next
    End Sub

    ''' <summary>
    ''' Moves name references from SourceNif's string table into this header's table. Example:
    ''' source Strings {"A","B"}, own Strings {"B"}; a block with NameIndex 0 reads "A", which is
    ''' appended at position 1, so its NameIndex becomes 1. A name already present is reused, so
    ''' equal names share one entry.
    ''' </summary>
    Private Sub UpdateStringList(ByVal SourceNif As clsNif, ByRef SourceObjects As List(Of Object))
        Dim tempString As String

        For n As Integer = 0 To SourceObjects.Count - 1
            Select Case TypeName(SourceObjects(n))
                Case "clsBSFadeNode", "clsNiNode", "clsNiTriShape", "clsBSLightingShaderProperty", "clsNiAlphaProperty"
                    ' A NameIndex of 4294967295 (all 32 bits set) is skipped and left unchanged.
                    If Not SourceObjects(n).NameIndex = 4294967295 Then
                        tempString = SourceNif.NiHeader.Strings(SourceObjects(n).NameIndex)
                        If Not NiHeader.Strings.Contains(tempString) Then
                            NiHeader.Strings.Add(tempString)
                        End If
                        SourceObjects(n).NameIndex = NiHeader.Strings.IndexOf(tempString)
                    End If

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the per-block header tables from NiObjects in list order. Type names are stored
    ''' once each in first-seen order: blocks NiNode, NiTriShape, NiNode give BlockTypes {NiNode,
    ''' NiTriShape} and BlockTypeIndices {0, 1, 0}.
    ''' </summary>
    Public Sub UpdateBlockInfo()
        NiHeader.BlockCount = NiObjects.Count

        NiHeader.BlockSizes.Clear()
        NiHeader.BlockTypes.Clear()
        NiHeader.BlockTypeIndices.Clear()


        For n As Integer = 0 To NiObjects.Count - 1
            NiHeader.BlockSizes.Add(NiObjects(n).GetSize)
            If Not NiHeader.BlockTypes.Contains(NiObjects(n).Type) Then
                NiHeader.BlockTypes.Add(NiObjects(n).Type)
            End If
            NiHeader.BlockTypeIndices.Add(NiHeader.BlockTypes.IndexOf(NiObjects(n).Type))
        Next

        NiHeader.BlockTypeCount = NiHeader.BlockTypes.Count
    End Sub

    ''' <summary>
    ''' Replaces the header string table with the strings collected from the first block, remapping
    ''' each named block's index from the old table to the new one; NiObjects must hold at least one
    ''' block.
    ''' </summary>
    Public Sub UpdateStringInfo()
        Dim MaxString As Integer


        Dim tempStrings As List(Of String)
        tempStrings = GetAllStrings(NiObjects(0), False)

        MaxString = 0


        For n As Integer = 0 To NiObjects.Count - 1
            Select Case TypeName(NiObjects(n))
                Case "clsBSFadeNode", "clsNiNode", "clsNiTriShape", "clsBSLightingShaderProperty", "clsNiAlphaProperty"
                    If Not NiObjects(n).NameIndex = 4294967295 Then
                        ' The old table is still in NiHeader.Strings here, which is why it is only
                        ' replaced after the loop.
                        NiObjects(n).NameIndex = tempStrings.IndexOf(NiHeader.Strings(NiObjects(n).NameIndex))

                        ' MaxStringLength is measured over these block names only.
                        If tempStrings(NiObjects(n).NameIndex).Length > MaxString Then
                            MaxString = tempStrings(NiObjects(n).NameIndex).Length
                        End If
                    End If

            End Select

        Next
        NiHeader.Strings = tempStrings
        NiHeader.StringCount = NiHeader.Strings.Count
        NiHeader.MaxStringLength = MaxString

    End Sub

    ''' <summary>
    ''' TempObjectList is shared with the walk, so it is cleared before each call rather than
    ''' keeping entries from an earlier one.
    ''' </summary>
    Private Function GetAllStrings(ByVal Source As Object, ByVal Exhaustive As Boolean) As List(Of String)
        TempObjectList.Clear()

        Return GetStrings(Source, Exhaustive)
    End Function

    Private Function GetAllBlockIndices(ByVal Source As Object, ByVal Exhaustive As Boolean) As List(Of UInteger)
        TempObjectList.Clear()
        Return GetBlockIndices(Source, Exhaustive)
    End Function


#End Region


End Class
