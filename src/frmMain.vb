' Holds the designer-managed half of the main window, which declares every control and dialog as a
' field and disposes the form's component container. The constructor runs InitializeComponent, and
' the control fields stay Nothing until something assigns them. Four BackgroundWorker fields sit
' beside the controls, so long-running work can be run off the UI thread. Class-level fields then
' hold the state that both parts of the class share: Skyrim file paths, DPI ratios, and Public
' lists of records, list items and string entries. Any code that reads these fields depends on
' them having been filled in first.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls must not be touched before InitializeComponent returns, since each control field is
    ''' Nothing until it is assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' form's own window resources are still released.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then. The Nothing check covers a form that never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form.Dispose releases the window handle and disposes the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in the other part of this class attach to these controls with
    ''' Handles clauses, and reassigning a field moves those handlers to the new object. Friend
    ''' exposes the controls to the rest of the assembly.
    ''' </summary>
    Friend WithEvents cboInventoryList As System.Windows.Forms.ComboBox
    Friend WithEvents btnInventoryAdd As System.Windows.Forms.Button
    Friend WithEvents nudInventoryCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents flpSpellMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblSpellID As System.Windows.Forms.Label
    Friend WithEvents flpSpells As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cboSpellList As System.Windows.Forms.ComboBox
    Friend WithEvents btnSpellAdd As System.Windows.Forms.Button
    Friend WithEvents flpAIPackMain As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblAIPackID As System.Windows.Forms.Label
    Friend WithEvents flpAIPacks As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cboAIPackList As System.Windows.Forms.ComboBox
    Friend WithEvents btnAIPackAdd As System.Windows.Forms.Button
    Friend WithEvents tlpAppearance As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAEyesType As System.Windows.Forms.Label
    Friend WithEvents lblAHair As System.Windows.Forms.Label
    Friend WithEvents lblALipsType As System.Windows.Forms.Label
    Friend WithEvents cboAHair As System.Windows.Forms.ComboBox
    Friend WithEvents lblAUnknownType As System.Windows.Forms.Label
    Friend WithEvents lblANoseType As System.Windows.Forms.Label
    Friend WithEvents lblAHairColor As System.Windows.Forms.Label
    Friend WithEvents cboAHairColor As System.Windows.Forms.ComboBox
    Friend WithEvents lblAComplexion As System.Windows.Forms.Label
    Friend WithEvents cboAComplexion As System.Windows.Forms.ComboBox
    Friend WithEvents lblAMarks As System.Windows.Forms.Label
    Friend WithEvents cboAMarks As System.Windows.Forms.ComboBox
    Friend WithEvents lblABrows As System.Windows.Forms.Label
    Friend WithEvents cboABrows As System.Windows.Forms.ComboBox
    Friend WithEvents lblAEyes As System.Windows.Forms.Label
    Friend WithEvents cboAEyes As System.Windows.Forms.ComboBox
    Friend WithEvents lblAFacialHair As System.Windows.Forms.Label
    Friend WithEvents cboAFacialHair As System.Windows.Forms.ComboBox
    Friend WithEvents nudAEyesType As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudAUnknownType As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudANoseType As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudALipsType As System.Windows.Forms.NumericUpDown
    Friend WithEvents tlpMainControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnCreateMod As System.Windows.Forms.Button
    Friend WithEvents sfdSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblContactInfo As System.Windows.Forms.Label
    Friend WithEvents ofdLoad As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlInventoryAdd As System.Windows.Forms.Panel
    Friend WithEvents pnlFactionHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlFactionAdd As System.Windows.Forms.Panel
    Friend WithEvents pnlInventoryHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlSpellHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlSpellAdd As System.Windows.Forms.Panel
    Friend WithEvents pnlAIPackHeader As System.Windows.Forms.Panel
    Friend WithEvents pnlAIPackAdd As System.Windows.Forms.Panel
    Friend WithEvents lblStance As System.Windows.Forms.Label
    Friend WithEvents lblEssential As System.Windows.Forms.Label
    Friend WithEvents lblAutoLevel As System.Windows.Forms.Label
    Friend WithEvents lblLootCorpse As System.Windows.Forms.Label
    Friend WithEvents cboInfoStance As System.Windows.Forms.ComboBox
    Friend WithEvents cboInfoEssential As System.Windows.Forms.ComboBox
    Friend WithEvents cboInfoAutoLevel As System.Windows.Forms.ComboBox
    Friend WithEvents cboInfoLootCorpse As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLoading As System.Windows.Forms.Panel
    Friend WithEvents flpLoading As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents picLoader As System.Windows.Forms.PictureBox
    Friend WithEvents tlpLoader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblLoadStatus As System.Windows.Forms.Label
    Friend WithEvents tlpFileLoad As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSelectFile As System.Windows.Forms.Button
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
    ''' <summary>
    ''' Each BackgroundWorker raises DoWork on a thread-pool thread, so its handler must not touch
    ''' controls directly. ProgressChanged and RunWorkerCompleted are raised on the UI thread when
    ''' RunWorkerAsync is called from it.
    ''' </summary>
    Friend WithEvents bgwLoadStrings As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwLoadESM As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwLoadMeshes As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwCatalogFaces As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' A bare Dim at class level is Private. Both ratios are 0 until assigned.
    ''' </summary>
    Dim DPIRatioX As Single
    Dim DPIRatioY As Single

    ''' <summary>
    ''' These path strings start as Nothing, not as empty strings, until assigned.
    ''' </summary>
    Dim SkyrimInstalledPath As String
    Dim SkyrimESMPath As String
    Dim SkyrimMeshPath As String
    Dim SkyrimStringsPath As String
    ''' <summary>
    ''' Every Public list below starts as Nothing. Each must be assigned a new List before Add or
    ''' enumeration, or a NullReferenceException follows. Because they are Public, other classes can
    ''' read or replace them.
    ''' </summary>
    Public NPCs As List(Of clsTES5Mod.clsRecord)
    Public HDPTs As List(Of clsTES5Mod.clsListItem)
    Public FACTs As List(Of clsTES5Mod.clsListItem)
    Public CLFMs As List(Of clsTES5Mod.clsListItem)
    Public VTYPs As List(Of clsTES5Mod.clsListItem)
    Public RACEs As List(Of clsTES5Mod.clsListItem)
    Public ITEMs As List(Of clsTES5Mod.clsListItem)
    Public PACKs As List(Of clsTES5Mod.clsListItem)
    Public CLASes As List(Of clsTES5Mod.clsListItem)
    Public CSTYs As List(Of clsTES5Mod.clsListItem)
    Public OTFTs As List(Of clsTES5Mod.clsListItem)
    Public TXSTs As List(Of clsTES5Mod.clsListItem)
    Public SPELs As List(Of clsTES5Mod.clsListItem)
    ''' <summary>
    ''' The string entries are kept apart from the record lists, in their own list of
    ''' clsTES5Mod.clsString.
    ''' </summary>
    Public StringEntries As List(Of clsTES5Mod.clsString)
    ''' <summary>
    ''' Both this folder and FaceCatalog stay Nothing until code assigns them.
    ''' </summary>
    Public NPCFaceMeshFolder As clsTES5Mod.clsBSAFolder
    Public FaceCatalog As clsTES5Mod.clsRaceCatalog
    ''' <summary>
    ''' Typed as Object, so it can hold a reference of any type. Members called on it are resolved
    ''' late, at run time, when Option Strict is Off.
    ''' </summary>
    Dim DeleteTarget As Object
End Class
