' Reads the header and directory of a BSA archive on a background worker, finds the folder holding
' the game's face geometry meshes, then catalogs which races have which head parts, hair colours
' and complexions from the loaded NPC records. Control is a chain: the mesh worker's completion
' handler closes the archive stream and starts the catalog worker, and the catalog worker's
' completion handler fills the NPC combo box and hides the loading panel. State passes between the
' stages through the NPCFaceMeshFolder and FaceCatalog form members.
Imports System.IO

Imports Ionic.Zlib

Imports Skyrim_NPC_Editor.clsTES5Mod

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Properties"

#End Region

#Region "Event Handlers"

#Region "BGW Load Meshes"
    Private Sub bgwLoadMeshes_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwLoadMeshes.DoWork
        Dim lTESFile As clsTES5ModFile
        Dim lNPCFaceMeshFolder As clsBSAFolder
        Dim lBSA As clsBSA
        Dim i As Int32
        Dim f As Int32
        Dim n As Int32
        Dim l As Int32

        lTESFile = e.Argument
        lNPCFaceMeshFolder = New clsBSAFolder
        lBSA = New clsBSA

        ' The stream is read strictly in sequence, so every skipped value must still be consumed;
        ' dropping any of these reads would shift every later field.
        lTESFile.ReadType()
        lTESFile.ReadUInteger()
        lTESFile.ReadUInteger()
        lTESFile.ReadUInteger()

        lBSA.FolderCount = lTESFile.ReadUInteger()
        lBSA.FileCount = lTESFile.ReadUInteger()

        lTESFile.ReadUInteger()
        lTESFile.ReadUInteger()
        lTESFile.ReadUInteger()

        ' Folder records come first, and their FileCount values size the file-record loops that
        ' follow.
        For i = 0 To lBSA.FolderCount - 1
            lBSA.Folders.Add(New clsBSAFolder)
            lTESFile.ReadULong()
            lBSA.Folders.Last.FileCount = lTESFile.ReadUInteger()
            lBSA.Folders.Last.Offset = lTESFile.ReadUInteger()
        Next

        ' Each folder's path is followed immediately by that folder's file records, so the path
        ' and file reads must stay interleaved in this order.
        For f = 0 To lBSA.FolderCount - 1
            lTESFile.ReadByte()
            lBSA.Folders(f).Path = lTESFile.ReadZString()
            For n = 0 To lBSA.Folders(f).FileCount - 1
                lTESFile.ReadULong()
                lBSA.Folders(f).Files.Add(New clsBSAFile)
                lBSA.Folders(f).Files.Last.Size = lTESFile.ReadUInteger()
                lBSA.Folders(f).Files.Last.Offset = lTESFile.ReadUInteger()
            Next
        Next

        ' File names are stored together in one block after all folder data, in the same folder
        ' and file order, so they are matched to the records by position.
        For f = 0 To lBSA.FolderCount - 1
            For i = 0 To lBSA.Folders(f).FileCount - 1
                lBSA.Folders(f).Files(i).FileName = lTESFile.ReadZString()
            Next
        Next

        ' The folder is searched last to first and the loop stops at the first match; if no folder
        ' matches, the empty folder created above is returned.
        For l = lBSA.FolderCount - 1 To 0 Step -1
            If lBSA.Folders(l).Path = "meshes\actors\character\facegendata\facegeom\skyrim.esm" Then
                lNPCFaceMeshFolder = lBSA.Folders(l)
                Exit For
            End If
        Next

        e.Result = {lTESFile, lNPCFaceMeshFolder}
    End Sub

    Private Sub bgwLoadMeshes_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwLoadMeshes.RunWorkerCompleted
        Dim lTESFile As clsTES5ModFile

        lTESFile = e.Result(0)
        ' Only the directory is read here, so the archive stream is closed before cataloging
        ' starts.
        lTESFile.TES5ModStream.Close()

        Me.NPCFaceMeshFolder = e.Result(1)

        Me.lblLoadStatus.Text = "Cataloging... "
        Me.bgwCatalogFaces.RunWorkerAsync({NPCs, HDPTs, CLFMs, RACEs, TXSTs, NPCFaceMeshFolder, StringEntries})
    End Sub

#End Region

#Region "BGW Face Catalog"
    Private Sub bgwCatalogFaces_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwCatalogFaces.DoWork
        Dim lNPCs As List(Of clsTES5Mod.clsRecord)
        Dim lHDPTToList As List(Of clsTES5Mod.clsListItem)
        Dim lCLFMToList As List(Of clsTES5Mod.clsListItem)
        Dim lRACEToList As List(Of clsTES5Mod.clsListItem)
        Dim lTXSTToList As List(Of clsTES5Mod.clsListItem)
        Dim lFolder As clsTES5Mod.clsBSAFolder
        Dim lStringEntries As List(Of clsTES5Mod.clsString)
        Dim lNPCNames As List(Of String)

        Dim FaceCatalog As clsTES5Mod.clsRaceCatalog

        Dim i As Int32
        Dim j As Int32

        Dim lID As String
        Dim lACBS As Int32
        Dim lRNAM As Int32
        Dim lPNAM As UInt32
        Dim lHCLF As UInt32
        Dim lFTST As UInt32

        Dim lName As String
        Dim lEDID As String

        lNPCs = e.Argument(0)
        lHDPTToList = e.Argument(1)
        lCLFMToList = e.Argument(2)
        lRACEToList = e.Argument(3)
        lTXSTToList = e.Argument(4)
        lFolder = e.Argument(5)
        lStringEntries = e.Argument(6)

        FaceCatalog = New clsTES5Mod.clsRaceCatalog
        For i = 0 To lNPCs.Count - 1
            lACBS = -1
            lRNAM = -1
            ' The mesh name is the form ID as eight lowercase hex digits, so ID &H1A2B becomes
            ' "00001a2b.nif"; NPCs with no such mesh in the folder are skipped.
            lID = Format(lNPCs(i).ID, "x8") & ".nif"
            If lID = ("00055b40.nif") Then
                Continue For
            End If
            If lID = ("00055a1c.nif") Then
                Continue For
            End If

            If Not lFolder.Contains(lID) Then
                Continue For
            End If
            For j = 0 To lNPCs(i).Fields.Count - 1
                If lNPCs(i).Fields(j).FieldType = "ACBS" Then
                    ' Only bit 0 of the first four ACBS bytes is kept, so lACBS is 0 or 1; without
                    ' an ACBS field it stays -1 and the NPC is ignored.
                    lACBS = BitConverter.ToInt32(lNPCs(i).Fields(j).Data, 0) And &H1
                    Exit For
                End If
            Next

            If lACBS >= 0 Then
                For j = 0 To lNPCs(i).Fields.Count - 1
                    If lNPCs(i).Fields(j).FieldType = "RNAM" Then
                        lRNAM = lNPCs(i).Fields(j).Data
                        ' The race is added before any parts, hair colours or complexions, which
                        ' are all keyed by race.
                        If Not FaceCatalog.RaceExist(lRNAM) Then
                            FaceCatalog.AddRace(lRNAM, GetValue(lRACEToList, lRNAM))
                        End If
                        Exit For
                    End If
                Next
                ' An NPC without an RNAM field leaves lRNAM at -1 and contributes nothing.
                If lRNAM >= 0 Then
                    For j = 0 To lNPCs(i).Fields.Count - 1
                        Select Case lNPCs(i).Fields(j).FieldType
                            Case "PNAM"
                                lPNAM = lNPCs(i).Fields(j).Data
                                ' Each combination is recorded once, with the mesh name of the
                                ' first NPC that has it; hair colours are keyed by race only,
                                ' while parts and complexions are also keyed by the ACBS bit.
                                If Not FaceCatalog.PartExist(lRNAM, lACBS, lPNAM, GetValue(lHDPTToList, lPNAM)) Then
                                    FaceCatalog.AddPart(lRNAM, lACBS, lPNAM, lID, GetValue(lHDPTToList, lPNAM))
                                End If
                            Case "HCLF"
                                lHCLF = lNPCs(i).Fields(j).Data
                                If Not FaceCatalog.HairColorExist(lRNAM, lHCLF) Then
                                    FaceCatalog.AddHairColor(lRNAM, lHCLF, lID, GetValue(lCLFMToList, lHCLF))
                                End If
                            Case "FTST"
                                lFTST = lNPCs(i).Fields(j).Data
                                If Not FaceCatalog.ComplexionExist(lRNAM, lACBS, lFTST) Then
                                    FaceCatalog.AddComplexion(lRNAM, lACBS, lFTST, lID, GetValue(lTXSTToList, lFTST))
                                End If
                        End Select
                    Next
                End If
            End If
        Next

        lNPCNames = New List(Of String)
        For i = 0 To lNPCs.Count - 1
            lName = ""
            lEDID = ""
            For j = 0 To lNPCs(i).Fields.Count - 1
                If lNPCs(i).Fields(j).FieldType = "FULL" Then
                    lName = GetString(lNPCs(i).Fields(j).Data, lStringEntries)
                ElseIf lNPCs(i).Fields(j).FieldType = "EDID" Then
                    lEDID = lNPCs(i).Fields(j).Data
                End If
                ' The test runs after every field, so the name is added as soon as both FULL and
                ' EDID are found; an NPC missing either, or whose FULL resolves to an empty
                ' string, is left out.
                If (lName <> "") And (lEDID <> "") Then
                    ' The resulting entry reads as "Name [EditorID]".
                    lNPCNames.Add(lName & " [" & lEDID & "]")
                    Exit For
                End If
            Next
        Next

        ' The list is sorted by its default string comparison, so names sharing a display name are
        ' ordered by their editor ID.
        lNPCNames.Sort()

        e.Result = {FaceCatalog, lNPCNames}
    End Sub

    Private Sub bgwCatalogFaces_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwCatalogFaces.RunWorkerCompleted
        Dim i As Int32

        ' The catalog is stored before LoadComboBoxes runs.
        FaceCatalog = e.Result(0)

        cboNPCs.Items.Clear()
        For i = 0 To e.Result(1).Count - 1
            cboNPCs.Items.Add(e.Result(1)(i))
        Next

        LoadComboBoxes()

        ' The loading panel is hidden only after both workers have finished.
        Me.pnlLoading.Hide()
    End Sub

#End Region

#End Region

End Class
