' Loads the game data in a fixed chain: one file dialog collects three paths, then background
' workers read the strings file, the master file and the mesh archive in turn. btnSelectFile_Click
' serves all three prompts and tells them apart by the dialog title, calling StartLoad once the
' master, strings and mesh paths are all set. Each worker receives an open clsTES5ModFile as its
' argument and hands it back in e.Result. Its RunWorkerCompleted handler, on the UI thread, closes
' that stream, stores the results in form fields, opens the next file and starts the next worker.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same ofdLoad dialog is reused for every prompt, so the Case strings must match the title
    ''' text exactly; any other title makes a successful pick do nothing.
    ''' </summary>
    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        If ofdLoad.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Select Case ofdLoad.Title
                Case "Please select Skyrim.esm file:"
                    If IO.File.Exists(ofdLoad.FileName) = True Then
                        SkyrimESMPath = ofdLoad.FileName
                        ' Two trims turn the chosen file into the install folder with a trailing
                        ' separator. For example, "C:\Games\Skyrim\Data\Skyrim.esm" first becomes
                        ' "C:\Games\Skyrim\Data", and the next line cuts it to "C:\Games\Skyrim\".
                        SkyrimInstalledPath = ofdLoad.FileName.Remove(ofdLoad.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar))
                        SkyrimInstalledPath = SkyrimInstalledPath.Remove(SkyrimInstalledPath.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                        ' The trailing separator kept above lets "Data\Strings\" be appended
                        ' directly. If this folder is missing, SkyrimStringsPath keeps whatever
                        ' value it already had, and the File.Exists test below decides what
                        ' happens.
                        If IO.Directory.Exists(SkyrimInstalledPath & "Data\Strings\") Then
                            Dim FileSearch As String() = IO.Directory.GetFiles(SkyrimInstalledPath & "Data\Strings\")
                            For FileIndex As Integer = 0 To FileSearch.Length - 1
                                ' The name is lowercased so the prefix and suffix tests ignore
                                ' case. The first match in GetFiles order wins, and that order is
                                ' not guaranteed when several matching files exist.
                                Dim FileName As String = FileSearch(FileIndex).Substring(FileSearch(FileIndex).LastIndexOf(IO.Path.DirectorySeparatorChar) + 1).ToLower()
                                If FileName.StartsWith("skyrim_") And FileName.EndsWith(".strings") Then
                                    SkyrimStringsPath = FileSearch(FileIndex)
                                    Exit For
                                End If
                            Next
                        End If
                        ' If no strings file was found, the user is asked for one. The mesh
                        ' archive is only looked for once a strings file exists, so the prompts
                        ' always come in the order master, strings, meshes.
                        If IO.File.Exists(SkyrimStringsPath) Then
                            If IO.File.Exists(SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa") Then
                                SkyrimMeshPath = SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa"
                                StartLoad()
                            Else
                                ShowMeshFileDialog()
                            End If
                        Else
                            ShowStringFileDialog()
                        End If
                    Else
                        MessageBox.Show("Cannot find file.")
                    End If
                ' This branch relies on SkyrimInstalledPath having been set by an earlier pick of
                ' the master file, because the mesh archive is looked up relative to it.
                Case "Please select Skyrim's strings file:"
                    If IO.File.Exists(ofdLoad.FileName) = True Then
                        SkyrimStringsPath = ofdLoad.FileName
                        If IO.File.Exists(SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa") Then
                            SkyrimMeshPath = SkyrimInstalledPath & "Data\Skyrim - Meshes.bsa"
                            StartLoad()
                        Else
                            ShowMeshFileDialog()
                        End If
                    Else
                        MessageBox.Show("Cannot find file.")
                    End If
                Case "Please select Skyrim - Meshes.bsa file:"
                    If IO.File.Exists(ofdLoad.FileName) = True Then
                        ' A mesh archive picked by hand is accepted from any folder; only its
                        ' existence is checked.
                        SkyrimMeshPath = ofdLoad.FileName
                        StartLoad()
                    Else
                        MessageBox.Show("Cannot find file.")
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs off the UI thread, so it touches only its argument and local lists. The header gives a
    ''' string count and a data size, and string data follows an 8-byte entry per string.
    ''' </summary>
    Private Sub bgwLoadStrings_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwLoadStrings.DoWork
        Dim StreamReader As clsTES5ModFile = e.Argument
        Dim ReturnStrings As New List(Of clsTES5Mod.clsString)
        Dim dwStringsCount As UInt32 = StreamReader.ReadUInteger()
        Dim DataSize As UInt32 = StreamReader.ReadUInteger()
        ' String data begins after the 8-byte header and the directory. For example, 1000 strings
        ' give 8 + 1000 * 8 = 8008.
        Dim CurrentStringStart As UInt32 = 8 + (dwStringsCount * 8)
        ' The UInt32 count minus an Integer 1 is evaluated as Long, so a count of zero gives an
        ' upper bound of -1 and the loop does not run.
        For iStringIndex As Integer = 0 To dwStringsCount - 1
            ' GetString receives the same data offset on every call, so locating each entry is
            ' left to GetString and the reader's current position.
            ReturnStrings.Add(StreamReader.GetString(CurrentStringStart))
        Next
        ' The array order is a contract with the completed handler, which reads index 0 as the
        ' strings and index 1 as the reader.
        e.Result = {ReturnStrings, StreamReader}
    End Sub

    ''' <summary>
    ''' Closes the strings stream before opening the master file, so only one file is held at a time
    ''' on this path.
    ''' </summary>
    Private Sub bgwLoadStrings_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwLoadStrings.RunWorkerCompleted
        Dim StreamReader As clsTES5ModFile = e.Result(1)
        StringEntries = e.Result(0)
        StreamReader.TES5ModStream.Close()
        Dim ESMReader As New clsTES5ModFile
        While True
            Try
                ' An IOException, such as a sharing conflict, shows a Retry/Cancel prompt. Retry
                ' loops back to try the open again, and Cancel ends the whole program with End.
                ESMReader.TES5ModStream = IO.File.Open(SkyrimESMPath, IO.FileMode.Open, IO.FileAccess.Read)
            Catch ex As IO.IOException
                If MessageBox.Show(SkyrimESMPath & vbNewLine & vbNewLine & "Another program has not release this file from use or has not close it after use. You can try again or close the program that is accessing this file.", "File in Use.", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Retry Then
                    Continue While
                Else
                    End
                End If
            End Try
            ' Reached only after a successful open, so the worker below always gets a readable
            ' stream.
            Exit While
        End While
        bgwLoadESM.RunWorkerAsync(ESMReader)
    End Sub

    ''' <summary>
    ''' Walks the master file one top-level group at a time. Chosen record types go into name-sorted
    ''' lists, NPC records are parsed fully, and every other group is skipped by seeking past it.
    ''' </summary>
    Private Sub bgwLoadESM_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwLoadESM.DoWork
        Dim FileReader As clsTES5ModFile = e.Argument

        Dim FileRecords As New List(Of clsTES5Mod.clsRecord)
        Dim HDPTList As New List(Of clsTES5Mod.clsListItem)
        Dim CLFMList As New List(Of clsTES5Mod.clsListItem)
        Dim FACTList As New List(Of clsTES5Mod.clsListItem)
        Dim VTYPList As New List(Of clsTES5Mod.clsListItem)
        Dim RACEList As New List(Of clsTES5Mod.clsListItem)
        Dim ITEMList As New List(Of clsTES5Mod.clsListItem)
        Dim PACKList As New List(Of clsTES5Mod.clsListItem)
        Dim CLASList As New List(Of clsTES5Mod.clsListItem)
        Dim CSTYList As New List(Of clsTES5Mod.clsListItem)
        Dim OTFTList As New List(Of clsTES5Mod.clsListItem)
        Dim TXSTList As New List(Of clsTES5Mod.clsListItem)
        Dim SPELList As New List(Of clsTES5Mod.clsListItem)
        Dim TES5ModGroup As clsTES5Mod.clsGroup
        Dim TES4Record As clsTES5Mod.clsRecord = New clsTES5Mod.clsRecord
        ' The header record must be read first so that the stream sits at the first top-level
        ' group when the loop starts.
        TES4Record = FileReader.GetTES4Record()
        Do While FileReader.TES5ModStream.Position < FileReader.TES5ModStream.Length
            TES5ModGroup = FileReader.GetGroup()
            Select Case TES5ModGroup.Label
                Case "SPEL"
                    ' Reports the category name as UserState for the label; ReportProgress throws
                    ' unless the worker has WorkerReportsProgress enabled.
                    bgwLoadESM.ReportProgress(0, "Spells")
                    Dim RecordsIndexed As UInt32 = 0
                    ' GroupSize counts the 24-byte group header that GetGroup has already
                    ' consumed, so only GroupSize - 24 bytes of records remain. Each record
                    ' advances the count by its 24-byte header plus its data. For example, with
                    ' GroupSize 124 and two records of 26 data bytes, the count goes 50 then 100,
                    ' and the loop stops.
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        SPELList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + SPELList.Last.RecordSize
                    Loop
                    SPELList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "TXST"
                    bgwLoadESM.ReportProgress(0, "Textures")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        TXSTList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + TXSTList.Last.RecordSize
                    Loop
                    TXSTList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "OTFT"
                    bgwLoadESM.ReportProgress(0, "Outfits")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        OTFTList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + OTFTList.Last.RecordSize
                    Loop
                    OTFTList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "CSTY"
                    bgwLoadESM.ReportProgress(0, "Combat Styles")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        CSTYList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + CSTYList.Last.RecordSize
                    Loop
                    CSTYList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "CLAS"
                    bgwLoadESM.ReportProgress(0, "Classes")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        CLASList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + CLASList.Last.RecordSize
                    Loop
                    CLASList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "PACK"
                    bgwLoadESM.ReportProgress(0, "AI Packs")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        PACKList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + PACKList.Last.RecordSize
                    Loop
                    PACKList.Sort(AddressOf clsTES5Mod.SortListItemName)
                ' Eleven record types share ITEMList, so sorting it inside this case would be
                ' repeated once per group; it is sorted once after the loop instead.
                Case "AMMO", "ARMO", "BOOK", "INGR", "KEYM", "LVLI", "MISC", "SCRL", "SLGM", "WEAP", "LIGH"
                    bgwLoadESM.ReportProgress(0, "Items")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        ITEMList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + ITEMList.Last.RecordSize
                    Loop
                Case "RACE"
                    bgwLoadESM.ReportProgress(0, "Races")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        RACEList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + RACEList.Last.RecordSize
                    Loop
                    RACEList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "VTYP"
                    bgwLoadESM.ReportProgress(0, "Voice Types")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        VTYPList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + VTYPList.Last.RecordSize
                    Loop
                    VTYPList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "CLFM"
                    bgwLoadESM.ReportProgress(0, "Colors")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        CLFMList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + CLFMList.Last.RecordSize
                    Loop
                    CLFMList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "FACT"
                    bgwLoadESM.ReportProgress(0, "Factions")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        FACTList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + FACTList.Last.RecordSize
                    Loop
                    FACTList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "HDPT"
                    bgwLoadESM.ReportProgress(0, "Head Parts")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        HDPTList.Add(FileReader.GetGenericListItem())
                        RecordsIndexed += 24 + HDPTList.Last.RecordSize
                    Loop
                    HDPTList.Sort(AddressOf clsTES5Mod.SortListItemName)
                Case "NPC_"
                    bgwLoadESM.ReportProgress(0, "NPCs")
                    Dim RecordsIndexed As UInt32 = 0
                    Do While RecordsIndexed < TES5ModGroup.GroupSize - 24
                        ' NPC records are read in full with GetNPCRecord rather than as list
                        ' items, and FileRecords is left in file order without sorting.
                        FileRecords.Add(FileReader.GetNPCRecord())
                        RecordsIndexed += 24 + FileRecords.Last.RecordSize
                    Loop
                Case Else
                    ' Skips the body of an unwanted group, using the same header-adjusted size as
                    ' the loops above, so the next GetGroup starts on a group boundary.
                    FileReader.TES5ModStream.Seek(TES5ModGroup.GroupSize - 24, IO.SeekOrigin.Current)
            End Select
        Loop

        ITEMList.Sort(AddressOf clsTES5Mod.SortListItemName)
        ' Index positions must match the assignments in bgwLoadESM_RunWorkerCompleted: reader at
        ' 0, NPCs at 1, and the lists in this order through SPEL at 13.
        e.Result = {FileReader, FileRecords, HDPTList, FACTList, CLFMList, VTYPList, RACEList, ITEMList, PACKList, CLASList, CSTYList, OTFTList, TXSTList, SPELList}
    End Sub

    Private Sub bgwLoadESM_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwLoadESM.ProgressChanged
        ' UserState is the category string passed to ReportProgress above.
        lblLoadStatus.Text = "Indexing " & e.UserState & "... "
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so form fields and the label can be set here. Reading e.Result throws
    ''' if the worker raised an exception.
    ''' </summary>
    Private Sub bgwLoadESM_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwLoadESM.RunWorkerCompleted
        Dim StreamReader As clsTES5ModFile = e.Result(0)
        ' The master file is closed before the mesh archive is opened, matching the
        ' one-file-at-a-time pattern of the strings step.
        StreamReader.TES5ModStream.Close()
        NPCs = e.Result(1)
        HDPTs = e.Result(2)
        FACTs = e.Result(3)
        CLFMs = e.Result(4)
        VTYPs = e.Result(5)
        RACEs = e.Result(6)
        ITEMs = e.Result(7)
        PACKs = e.Result(8)
        CLASes = e.Result(9)
        CSTYs = e.Result(10)
        OTFTs = e.Result(11)
        TXSTs = e.Result(12)
        SPELs = e.Result(13)
        Dim MeshReader As New clsTES5ModFile
        While True
            Try
                ' Uses the same retry-or-exit loop as the master file open; Cancel ends the
                ' program.
                MeshReader.TES5ModStream = IO.File.Open(SkyrimMeshPath, IO.FileMode.Open, IO.FileAccess.Read)
            Catch ex As IO.IOException
                If MessageBox.Show(SkyrimMeshPath & vbNewLine & vbNewLine & "Another program has not release this file from use or has not close it after use. You can try again or close the program that is accessing this file.", "File in Use.", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Retry Then
                    Continue While
                Else
                    End
                End If
            End Try
            Exit While
        End While
        lblLoadStatus.Text = "Indexing Meshes... "
        ' The label is set here because the mesh worker is handed only the open reader.
        bgwLoadMeshes.RunWorkerAsync(MeshReader)
    End Sub
End Class
