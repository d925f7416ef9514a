' Prepares the main form when it loads and starts loading the game data. The load handler records
' the screen's DPI scale, sets up the save dialog and calls LoadPaths. StartLoad opens the strings
' file, retrying while another program holds it, then passes the open stream to a background
' worker. The two dialog routines clear a path, point the shared open dialog at the game's data
' folders and swap the loading picture for the file-selection panel. DPIFixX and DPIFixY read the
' ratios set during Load, so Load must run before them.
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.ComponentModel
Imports Ionic.Zlib

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.SkyrimIcon

        ' Set DPI Ratio, Graphics object to detect hi-dpi screens. Used throughout this form.
        With Me.CreateGraphics()
            ' Divides by 96, the DPI of a screen at 100% scale, so a 144 DPI screen gives a ratio
            ' of 1.5.
            DPIRatioX = .DpiX / 96
            DPIRatioY = .DpiY / 96
            ' The Graphics object is only needed for the two DPI values, so it is released right
            ' away.
            .Dispose()
        End With

        ' Set the File Save options.
        With sfdSave
            .AddExtension = True
            .AutoUpgradeEnabled = True
            .DefaultExt = ".esp"
            .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            .OverwritePrompt = True
            .Title = "Save Files"
            .Filter = "Plugin (*.esp) |*.esp"
        End With

        ' Load the paths to the files that are needed by this program.
        LoadPaths()
    End Sub

    ' Loading Procedures

    Sub StartLoad()
        Dim TempFile As New clsTES5ModFile

        ' If the open fails with an IOException, choosing Retry jumps back here and Cancel ends
        ' the whole application.
        Retry:
        Try
            TempFile.TES5ModStream = File.Open(SkyrimStringsPath, FileMode.Open, FileAccess.Read)
        Catch ex As IOException
            If (MessageBox.Show(SkyrimStringsPath & vbCrLf & vbCrLf & "Another program has not release this file from use or has not close it after use. You can try again or close the program that is accessing this file.", "File in Use.", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = DialogResult.Retry) Then
                GoTo Retry
            Else
                End
            End If
        End Try

        lblLoadStatus.Text = "Indexing Strings..."
        tlpLoader.Show()

        ' The open stream goes to the worker as its argument, so the file stays open for reading
        ' while the worker runs.
        bgwLoadStrings.RunWorkerAsync(TempFile)
    End Sub

    Public Function DPIFixX(Source As Integer) As Integer
        ' The Double product is converted back to Integer, so a ratio of 1.5 turns 100 into 150.
        Return DPIRatioX * Source
    End Function

    Public Function DPIFixY(Source As Integer) As Integer
        Return DPIRatioY * Source
    End Function

    ' Path Cleanup

    Public Sub ShowMeshFileDialog()
        ' This now *requires* the meshes file be present.
        SkyrimMeshPath = Nothing

        With ofdLoad
            .AutoUpgradeEnabled = True
            .DefaultExt = ".bsa"
            .InitialDirectory = SkyrimInstalledPath & "Data\"
            .Title = "Please select Skyrim - Meshes.bsa file:"
            .Filter = ("BSA Files (*.BSA) |*.bsa;*.BSA;*.Bsa")
        End With

        lblLoadStatus.Text = "Cannot find Skyrim's meshes file."
        lblLoadMessage.Text = "Please locate the file: Skyrim - Meshes.bsa."

        ' The loading picture is hidden and the file panel is shown, so the user can pick the
        ' file.
        picLoader.Hide()
        tlpFileLoad.Show()
    End Sub

    Public Sub ShowStringFileDialog()
        ' This now *requires* the strings file be present.
        SkyrimStringsPath = Nothing

        With ofdLoad
            .AutoUpgradeEnabled = True
            .DefaultExt = ".STRINGS"
            .InitialDirectory = SkyrimInstalledPath & "Data\Strings\"
            .Title = "Please select Skyrim's strings file:"
            .Filter = ("STRINGS Files (*.STRINGS) |*.STRINGS;*.strings;*.Strings")
        End With

        lblLoadStatus.Text = "Cannot find Skyrim's strings file."
        lblLoadMessage.Text = "Please locate the strings file according to your game's language."

        picLoader.Hide()
        tlpFileLoad.Show()
    End Sub

End Class
