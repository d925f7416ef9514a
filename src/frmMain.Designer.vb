Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lblNPCName = New System.Windows.Forms.Label()
        Me.cboNPCs = New System.Windows.Forms.ComboBox()
        Me.tlpMainForm = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpMainControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCreateMod = New System.Windows.Forms.Button()
        Me.lblContactInfo = New System.Windows.Forms.Label()
        Me.tbcNPCDetails = New System.Windows.Forms.TabControl()
        Me.tpgInfo = New System.Windows.Forms.TabPage()
        Me.tlpInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.cboInfoAssistance = New System.Windows.Forms.ComboBox()
        Me.lblInfoRace = New System.Windows.Forms.Label()
        Me.lblAssistance = New System.Windows.Forms.Label()
        Me.cboInfoRace = New System.Windows.Forms.ComboBox()
        Me.cboInfoMood = New System.Windows.Forms.ComboBox()
        Me.lblInfoAggression = New System.Windows.Forms.Label()
        Me.lblInfoMood = New System.Windows.Forms.Label()
        Me.cboInfoAggression = New System.Windows.Forms.ComboBox()
        Me.cboInfoMorality = New System.Windows.Forms.ComboBox()
        Me.lblInfoClass = New System.Windows.Forms.Label()
        Me.lblInfoMorality = New System.Windows.Forms.Label()
        Me.cboInfoClass = New System.Windows.Forms.ComboBox()
        Me.lblInfoConfidence = New System.Windows.Forms.Label()
        Me.lblInfoEnergy = New System.Windows.Forms.Label()
        Me.cboInfoConfidence = New System.Windows.Forms.ComboBox()
        Me.lblInfoVoice = New System.Windows.Forms.Label()
        Me.cboInfoVoice = New System.Windows.Forms.ComboBox()
        Me.lblInfoCombatStyle = New System.Windows.Forms.Label()
        Me.cboInfoCombatStyle = New System.Windows.Forms.ComboBox()
        Me.nudInfoEnergy = New System.Windows.Forms.NumericUpDown()
        Me.lblInfoCrimeFaction = New System.Windows.Forms.Label()
        Me.cboInfoCrimeFaction = New System.Windows.Forms.ComboBox()
        Me.lblInfoDefaultOutfit = New System.Windows.Forms.Label()
        Me.cboInfoDefaultOutfit = New System.Windows.Forms.ComboBox()
        Me.lblInfoSleepingOutfit = New System.Windows.Forms.Label()
        Me.cboInfoSleepingOutfit = New System.Windows.Forms.ComboBox()
        Me.cboInfoStance = New System.Windows.Forms.ComboBox()
        Me.lblStance = New System.Windows.Forms.Label()
        Me.lblEssential = New System.Windows.Forms.Label()
        Me.lblAutoLevel = New System.Windows.Forms.Label()
        Me.lblLootCorpse = New System.Windows.Forms.Label()
        Me.cboInfoEssential = New System.Windows.Forms.ComboBox()
        Me.cboInfoAutoLevel = New System.Windows.Forms.ComboBox()
        Me.cboInfoLootCorpse = New System.Windows.Forms.ComboBox()
        Me.tpgSkills = New System.Windows.Forms.TabPage()
        Me.tlpSkills = New System.Windows.Forms.TableLayoutPanel()
        Me.nudRestoration = New System.Windows.Forms.NumericUpDown()
        Me.lblRestoration = New System.Windows.Forms.Label()
        Me.lblDestruction = New System.Windows.Forms.Label()
        Me.lblAlteration = New System.Windows.Forms.Label()
        Me.lblOneHanded = New System.Windows.Forms.Label()
        Me.nudOneHanded = New System.Windows.Forms.NumericUpDown()
        Me.lblTwoHanded = New System.Windows.Forms.Label()
        Me.lblArchery = New System.Windows.Forms.Label()
        Me.lblBlock = New System.Windows.Forms.Label()
        Me.lblSmithing = New System.Windows.Forms.Label()
        Me.lblHeavyArmor = New System.Windows.Forms.Label()
        Me.lblPickpocket = New System.Windows.Forms.Label()
        Me.lblLightArmor = New System.Windows.Forms.Label()
        Me.lblLockpicking = New System.Windows.Forms.Label()
        Me.lblSneak = New System.Windows.Forms.Label()
        Me.lblAlchemy = New System.Windows.Forms.Label()
        Me.lblSpeechcraft = New System.Windows.Forms.Label()
        Me.lblConjuration = New System.Windows.Forms.Label()
        Me.lblIllusion = New System.Windows.Forms.Label()
        Me.lblEnchanting = New System.Windows.Forms.Label()
        Me.nudTwoHanded = New System.Windows.Forms.NumericUpDown()
        Me.nudArchery = New System.Windows.Forms.NumericUpDown()
        Me.nudBlock = New System.Windows.Forms.NumericUpDown()
        Me.nudSmithing = New System.Windows.Forms.NumericUpDown()
        Me.nudHeavyArmor = New System.Windows.Forms.NumericUpDown()
        Me.nudLightArmor = New System.Windows.Forms.NumericUpDown()
        Me.nudPickpocket = New System.Windows.Forms.NumericUpDown()
        Me.nudLockpicking = New System.Windows.Forms.NumericUpDown()
        Me.nudSneak = New System.Windows.Forms.NumericUpDown()
        Me.nudAlchemy = New System.Windows.Forms.NumericUpDown()
        Me.nudSpeechcraft = New System.Windows.Forms.NumericUpDown()
        Me.nudAlteration = New System.Windows.Forms.NumericUpDown()
        Me.nudConjuration = New System.Windows.Forms.NumericUpDown()
        Me.nudDestruction = New System.Windows.Forms.NumericUpDown()
        Me.nudIllusion = New System.Windows.Forms.NumericUpDown()
        Me.nudEnchanting = New System.Windows.Forms.NumericUpDown()
        Me.tpgFactions = New System.Windows.Forms.TabPage()
        Me.flpFactionMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlFactionHeader = New System.Windows.Forms.Panel()
        Me.lblFactionRank = New System.Windows.Forms.Label()
        Me.lblFactionID = New System.Windows.Forms.Label()
        Me.flpFactions = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlFactionAdd = New System.Windows.Forms.Panel()
        Me.btnFactionAdd = New System.Windows.Forms.Button()
        Me.cboFactionList = New System.Windows.Forms.ComboBox()
        Me.nudFactionRank = New System.Windows.Forms.NumericUpDown()
        Me.tpgInventory = New System.Windows.Forms.TabPage()
        Me.flpInventoryMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlInventoryHeader = New System.Windows.Forms.Panel()
        Me.lblInventoryCount = New System.Windows.Forms.Label()
        Me.lblInventoryItemID = New System.Windows.Forms.Label()
        Me.flpInventory = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlInventoryAdd = New System.Windows.Forms.Panel()
        Me.cboInventoryList = New System.Windows.Forms.ComboBox()
        Me.btnInventoryAdd = New System.Windows.Forms.Button()
        Me.nudInventoryCount = New System.Windows.Forms.NumericUpDown()
        Me.tpgSpells = New System.Windows.Forms.TabPage()
        Me.flpSpellMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlSpellHeader = New System.Windows.Forms.Panel()
        Me.lblSpellID = New System.Windows.Forms.Label()
        Me.flpSpells = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlSpellAdd = New System.Windows.Forms.Panel()
        Me.btnSpellAdd = New System.Windows.Forms.Button()
        Me.cboSpellList = New System.Windows.Forms.ComboBox()
        Me.tpgAppearance = New System.Windows.Forms.TabPage()
        Me.tlpAppearance = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAHair = New System.Windows.Forms.Label()
        Me.cboAHair = New System.Windows.Forms.ComboBox()
        Me.lblAHairColor = New System.Windows.Forms.Label()
        Me.cboAHairColor = New System.Windows.Forms.ComboBox()
        Me.lblAComplexion = New System.Windows.Forms.Label()
        Me.cboAComplexion = New System.Windows.Forms.ComboBox()
        Me.lblAMarks = New System.Windows.Forms.Label()
        Me.cboAMarks = New System.Windows.Forms.ComboBox()
        Me.lblABrows = New System.Windows.Forms.Label()
        Me.cboABrows = New System.Windows.Forms.ComboBox()
        Me.lblAEyes = New System.Windows.Forms.Label()
        Me.cboAEyes = New System.Windows.Forms.ComboBox()
        Me.lblAFacialHair = New System.Windows.Forms.Label()
        Me.cboAFacialHair = New System.Windows.Forms.ComboBox()
        Me.lblALipsType = New System.Windows.Forms.Label()
        Me.lblANoseType = New System.Windows.Forms.Label()
        Me.lblAUnknownType = New System.Windows.Forms.Label()
        Me.lblAEyesType = New System.Windows.Forms.Label()
        Me.nudALipsType = New System.Windows.Forms.NumericUpDown()
        Me.nudANoseType = New System.Windows.Forms.NumericUpDown()
        Me.nudAUnknownType = New System.Windows.Forms.NumericUpDown()
        Me.nudAEyesType = New System.Windows.Forms.NumericUpDown()
        Me.tpgAIPacks = New System.Windows.Forms.TabPage()
        Me.flpAIPackMain = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlAIPackHeader = New System.Windows.Forms.Panel()
        Me.lblAIPackID = New System.Windows.Forms.Label()
        Me.flpAIPacks = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlAIPackAdd = New System.Windows.Forms.Panel()
        Me.btnAIPackAdd = New System.Windows.Forms.Button()
        Me.cboAIPackList = New System.Windows.Forms.ComboBox()
        Me.ttpEntryError = New System.Windows.Forms.ToolTip(Me.components)
        Me.timDeleteTimer = New System.Windows.Forms.Timer(Me.components)
        Me.sfdSave = New System.Windows.Forms.SaveFileDialog()
        Me.ofdLoad = New System.Windows.Forms.OpenFileDialog()
        Me.pnlLoading = New System.Windows.Forms.Panel()
        Me.flpLoading = New System.Windows.Forms.FlowLayoutPanel()
        Me.tlpLoader = New System.Windows.Forms.TableLayoutPanel()
        Me.picLoader = New System.Windows.Forms.PictureBox()
        Me.lblLoadStatus = New System.Windows.Forms.Label()
        Me.tlpFileLoad = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSelectFile = New System.Windows.Forms.Button()
        Me.lblLoadMessage = New System.Windows.Forms.Label()
        Me.bgwLoadStrings = New System.ComponentModel.BackgroundWorker()
        Me.bgwLoadESM = New System.ComponentModel.BackgroundWorker()
        Me.bgwLoadMeshes = New System.ComponentModel.BackgroundWorker()
        Me.bgwCatalogFaces = New System.ComponentModel.BackgroundWorker()
        Me.tlpMainForm.SuspendLayout()
        Me.tlpMainControls.SuspendLayout()
        Me.tbcNPCDetails.SuspendLayout()
        Me.tpgInfo.SuspendLayout()
        Me.tlpInfo.SuspendLayout()
        CType(Me.nudInfoEnergy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgSkills.SuspendLayout()
        Me.tlpSkills.SuspendLayout()
        CType(Me.nudRestoration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudOneHanded, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTwoHanded, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudArchery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSmithing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudHeavyArmor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLightArmor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPickpocket, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLockpicking, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSneak, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAlchemy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSpeechcraft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAlteration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudConjuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDestruction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIllusion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudEnchanting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgFactions.SuspendLayout()
        Me.flpFactionMain.SuspendLayout()
        Me.pnlFactionHeader.SuspendLayout()
        Me.pnlFactionAdd.SuspendLayout()
        CType(Me.nudFactionRank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgInventory.SuspendLayout()
        Me.flpInventoryMain.SuspendLayout()
        Me.pnlInventoryHeader.SuspendLayout()
        Me.pnlInventoryAdd.SuspendLayout()
        CType(Me.nudInventoryCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgSpells.SuspendLayout()
        Me.flpSpellMain.SuspendLayout()
        Me.pnlSpellHeader.SuspendLayout()
        Me.pnlSpellAdd.SuspendLayout()
        Me.tpgAppearance.SuspendLayout()
        Me.tlpAppearance.SuspendLayout()
        CType(Me.nudALipsType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudANoseType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAUnknownType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAEyesType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgAIPacks.SuspendLayout()
        Me.flpAIPackMain.SuspendLayout()
        Me.pnlAIPackHeader.SuspendLayout()
        Me.pnlAIPackAdd.SuspendLayout()
        Me.pnlLoading.SuspendLayout()
        Me.flpLoading.SuspendLayout()
        Me.tlpLoader.SuspendLayout()
        CType(Me.picLoader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFileLoad.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNPCName
        '
        Me.lblNPCName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblNPCName.AutoSize = True
        Me.lblNPCName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNPCName.Location = New System.Drawing.Point(20, 49)
        Me.lblNPCName.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblNPCName.Name = "lblNPCName"
        Me.lblNPCName.Size = New System.Drawing.Size(0, 23)
        Me.lblNPCName.TabIndex = 3
        '
        'cboNPCs
        '
        Me.cboNPCs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboNPCs.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboNPCs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboNPCs.FormattingEnabled = True
        Me.cboNPCs.Location = New System.Drawing.Point(20, 20)
        Me.cboNPCs.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.cboNPCs.MaxDropDownItems = 10
        Me.cboNPCs.Name = "cboNPCs"
        Me.cboNPCs.Size = New System.Drawing.Size(454, 21)
        Me.cboNPCs.TabIndex = 0
        '
        'tlpMainForm
        '
        Me.tlpMainForm.ColumnCount = 1
        Me.tlpMainForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMainForm.Controls.Add(Me.cboNPCs, 0, 1)
        Me.tlpMainForm.Controls.Add(Me.lblNPCName, 0, 2)
        Me.tlpMainForm.Controls.Add(Me.tlpMainControls, 0, 4)
        Me.tlpMainForm.Controls.Add(Me.tbcNPCDetails, 0, 3)
        Me.tlpMainForm.Location = New System.Drawing.Point(0, 0)
        Me.tlpMainForm.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMainForm.Name = "tlpMainForm"
        Me.tlpMainForm.RowCount = 5
        Me.tlpMainForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMainForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 21.0!))
        Me.tlpMainForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpMainForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.tlpMainForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMainForm.Size = New System.Drawing.Size(494, 472)
        Me.tlpMainForm.TabIndex = 5
        '
        'tlpMainControls
        '
        Me.tlpMainControls.ColumnCount = 4
        Me.tlpMainControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMainControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMainControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpMainControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMainControls.Controls.Add(Me.btnCreateMod, 2, 1)
        Me.tlpMainControls.Controls.Add(Me.lblContactInfo, 1, 1)
        Me.tlpMainControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMainControls.Location = New System.Drawing.Point(0, 411)
        Me.tlpMainControls.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpMainControls.Name = "tlpMainControls"
        Me.tlpMainControls.RowCount = 2
        Me.tlpMainControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlpMainControls.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMainControls.Size = New System.Drawing.Size(494, 61)
        Me.tlpMainControls.TabIndex = 7
        '
        'btnCreateMod
        '
        Me.btnCreateMod.Location = New System.Drawing.Point(374, 8)
        Me.btnCreateMod.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCreateMod.Name = "btnCreateMod"
        Me.btnCreateMod.Size = New System.Drawing.Size(100, 26)
        Me.btnCreateMod.TabIndex = 0
        Me.btnCreateMod.Text = "Create Mod"
        Me.btnCreateMod.UseVisualStyleBackColor = True
        '
        'lblContactInfo
        '
        Me.lblContactInfo.AutoSize = True
        Me.lblContactInfo.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactInfo.Location = New System.Drawing.Point(20, 8)
        Me.lblContactInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.lblContactInfo.Name = "lblContactInfo"
        Me.lblContactInfo.Size = New System.Drawing.Size(128, 22)
        Me.lblContactInfo.TabIndex = 1
        Me.lblContactInfo.Text = "By belsavio" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Find me at Sky" & _
            "rimNexus.com"
        '
        'tbcNPCDetails
        '
        Me.tbcNPCDetails.Controls.Add(Me.tpgInfo)
        Me.tbcNPCDetails.Controls.Add(Me.tpgSkills)
        Me.tbcNPCDetails.Controls.Add(Me.tpgFactions)
        Me.tbcNPCDetails.Controls.Add(Me.tpgInventory)
        Me.tbcNPCDetails.Controls.Add(Me.tpgSpells)
        Me.tbcNPCDetails.Controls.Add(Me.tpgAppearance)
        Me.tbcNPCDetails.Controls.Add(Me.tpgAIPacks)
        Me.tbcNPCDetails.Enabled = False
        Me.tbcNPCDetails.Location = New System.Drawing.Point(20, 81)
        Me.tbcNPCDetails.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.tbcNPCDetails.Name = "tbcNPCDetails"
        Me.tbcNPCDetails.Padding = New System.Drawing.Point(0, 0)
        Me.tbcNPCDetails.SelectedIndex = 0
        Me.tbcNPCDetails.Size = New System.Drawing.Size(454, 330)
        Me.tbcNPCDetails.TabIndex = 6
        '
        'tpgInfo
        '
        Me.tpgInfo.Controls.Add(Me.tlpInfo)
        Me.tpgInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpgInfo.Margin = New System.Windows.Forms.Padding(2)
        Me.tpgInfo.Name = "tpgInfo"
        Me.tpgInfo.Size = New System.Drawing.Size(446, 304)
        Me.tpgInfo.TabIndex = 2
        Me.tpgInfo.Text = "Info"
        Me.tpgInfo.UseVisualStyleBackColor = True
        '
        'tlpInfo
        '
        Me.tlpInfo.ColumnCount = 7
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInfo.Controls.Add(Me.cboInfoAssistance, 5, 6)
        Me.tlpInfo.Controls.Add(Me.lblInfoRace, 1, 1)
        Me.tlpInfo.Controls.Add(Me.lblAssistance, 4, 6)
        Me.tlpInfo.Controls.Add(Me.cboInfoRace, 2, 1)
        Me.tlpInfo.Controls.Add(Me.cboInfoMood, 5, 5)
        Me.tlpInfo.Controls.Add(Me.lblInfoAggression, 4, 1)
        Me.tlpInfo.Controls.Add(Me.lblInfoMood, 4, 5)
        Me.tlpInfo.Controls.Add(Me.cboInfoAggression, 5, 1)
        Me.tlpInfo.Controls.Add(Me.cboInfoMorality, 5, 4)
        Me.tlpInfo.Controls.Add(Me.lblInfoClass, 1, 2)
        Me.tlpInfo.Controls.Add(Me.lblInfoMorality, 4, 4)
        Me.tlpInfo.Controls.Add(Me.cboInfoClass, 2, 2)
        Me.tlpInfo.Controls.Add(Me.lblInfoConfidence, 4, 2)
        Me.tlpInfo.Controls.Add(Me.lblInfoEnergy, 4, 3)
        Me.tlpInfo.Controls.Add(Me.cboInfoConfidence, 5, 2)
        Me.tlpInfo.Controls.Add(Me.lblInfoVoice, 1, 3)
        Me.tlpInfo.Controls.Add(Me.cboInfoVoice, 2, 3)
        Me.tlpInfo.Controls.Add(Me.lblInfoCombatStyle, 1, 4)
        Me.tlpInfo.Controls.Add(Me.cboInfoCombatStyle, 2, 4)
        Me.tlpInfo.Controls.Add(Me.nudInfoEnergy, 5, 3)
        Me.tlpInfo.Controls.Add(Me.lblInfoCrimeFaction, 1, 5)
        Me.tlpInfo.Controls.Add(Me.cboInfoCrimeFaction, 2, 5)
        Me.tlpInfo.Controls.Add(Me.lblInfoDefaultOutfit, 1, 6)
        Me.tlpInfo.Controls.Add(Me.cboInfoDefaultOutfit, 2, 6)
        Me.tlpInfo.Controls.Add(Me.lblInfoSleepingOutfit, 1, 7)
        Me.tlpInfo.Controls.Add(Me.cboInfoSleepingOutfit, 2, 7)
        Me.tlpInfo.Controls.Add(Me.cboInfoStance, 2, 8)
        Me.tlpInfo.Controls.Add(Me.lblStance, 1, 8)
        Me.tlpInfo.Controls.Add(Me.lblEssential, 4, 7)
        Me.tlpInfo.Controls.Add(Me.lblAutoLevel, 4, 8)
        Me.tlpInfo.Controls.Add(Me.lblLootCorpse, 4, 9)
        Me.tlpInfo.Controls.Add(Me.cboInfoEssential, 5, 7)
        Me.tlpInfo.Controls.Add(Me.cboInfoAutoLevel, 5, 8)
        Me.tlpInfo.Controls.Add(Me.cboInfoLootCorpse, 5, 9)
        Me.tlpInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpInfo.Name = "tlpInfo"
        Me.tlpInfo.RowCount = 11
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpInfo.Size = New System.Drawing.Size(446, 304)
        Me.tlpInfo.TabIndex = 35
        '
        'cboInfoAssistance
        '
        Me.cboInfoAssistance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoAssistance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoAssistance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoAssistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoAssistance.FormattingEnabled = True
        Me.cboInfoAssistance.Location = New System.Drawing.Point(325, 163)
        Me.cboInfoAssistance.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoAssistance.Name = "cboInfoAssistance"
        Me.cboInfoAssistance.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoAssistance.TabIndex = 14
        '
        'lblInfoRace
        '
        Me.lblInfoRace.AutoSize = True
        Me.lblInfoRace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoRace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoRace.Location = New System.Drawing.Point(20, 20)
        Me.lblInfoRace.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoRace.Name = "lblInfoRace"
        Me.lblInfoRace.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoRace.TabIndex = 7
        Me.lblInfoRace.Text = "Race:"
        Me.lblInfoRace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAssistance
        '
        Me.lblAssistance.AutoSize = True
        Me.lblAssistance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAssistance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssistance.Location = New System.Drawing.Point(250, 160)
        Me.lblAssistance.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAssistance.Name = "lblAssistance"
        Me.lblAssistance.Size = New System.Drawing.Size(75, 28)
        Me.lblAssistance.TabIndex = 33
        Me.lblAssistance.Text = "Assistance:"
        Me.lblAssistance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoRace
        '
        Me.cboInfoRace.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoRace.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoRace.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoRace.DropDownWidth = 250
        Me.cboInfoRace.Enabled = False
        Me.cboInfoRace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoRace.FormattingEnabled = True
        Me.cboInfoRace.Location = New System.Drawing.Point(115, 23)
        Me.cboInfoRace.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoRace.Name = "cboInfoRace"
        Me.cboInfoRace.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoRace.TabIndex = 1
        '
        'cboInfoMood
        '
        Me.cboInfoMood.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoMood.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoMood.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoMood.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoMood.FormattingEnabled = True
        Me.cboInfoMood.Location = New System.Drawing.Point(325, 135)
        Me.cboInfoMood.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoMood.Name = "cboInfoMood"
        Me.cboInfoMood.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoMood.TabIndex = 13
        '
        'lblInfoAggression
        '
        Me.lblInfoAggression.AutoSize = True
        Me.lblInfoAggression.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoAggression.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoAggression.Location = New System.Drawing.Point(250, 20)
        Me.lblInfoAggression.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoAggression.Name = "lblInfoAggression"
        Me.lblInfoAggression.Size = New System.Drawing.Size(75, 28)
        Me.lblInfoAggression.TabIndex = 23
        Me.lblInfoAggression.Text = "Aggression:"
        Me.lblInfoAggression.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfoMood
        '
        Me.lblInfoMood.AutoSize = True
        Me.lblInfoMood.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoMood.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoMood.Location = New System.Drawing.Point(250, 132)
        Me.lblInfoMood.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoMood.Name = "lblInfoMood"
        Me.lblInfoMood.Size = New System.Drawing.Size(75, 28)
        Me.lblInfoMood.TabIndex = 31
        Me.lblInfoMood.Text = "Mood:"
        Me.lblInfoMood.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoAggression
        '
        Me.cboInfoAggression.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoAggression.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoAggression.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoAggression.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoAggression.FormattingEnabled = True
        Me.cboInfoAggression.Location = New System.Drawing.Point(325, 23)
        Me.cboInfoAggression.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoAggression.Name = "cboInfoAggression"
        Me.cboInfoAggression.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoAggression.TabIndex = 9
        '
        'cboInfoMorality
        '
        Me.cboInfoMorality.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoMorality.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoMorality.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoMorality.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoMorality.FormattingEnabled = True
        Me.cboInfoMorality.Location = New System.Drawing.Point(325, 107)
        Me.cboInfoMorality.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoMorality.Name = "cboInfoMorality"
        Me.cboInfoMorality.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoMorality.TabIndex = 12
        '
        'lblInfoClass
        '
        Me.lblInfoClass.AutoSize = True
        Me.lblInfoClass.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoClass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoClass.Location = New System.Drawing.Point(20, 48)
        Me.lblInfoClass.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoClass.Name = "lblInfoClass"
        Me.lblInfoClass.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoClass.TabIndex = 9
        Me.lblInfoClass.Text = "Class:"
        Me.lblInfoClass.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfoMorality
        '
        Me.lblInfoMorality.AutoSize = True
        Me.lblInfoMorality.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoMorality.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoMorality.Location = New System.Drawing.Point(250, 104)
        Me.lblInfoMorality.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoMorality.Name = "lblInfoMorality"
        Me.lblInfoMorality.Size = New System.Drawing.Size(75, 28)
        Me.lblInfoMorality.TabIndex = 29
        Me.lblInfoMorality.Text = "Morality:"
        Me.lblInfoMorality.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoClass
        '
        Me.cboInfoClass.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoClass.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoClass.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoClass.DropDownWidth = 250
        Me.cboInfoClass.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoClass.FormattingEnabled = True
        Me.cboInfoClass.Location = New System.Drawing.Point(115, 51)
        Me.cboInfoClass.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoClass.Name = "cboInfoClass"
        Me.cboInfoClass.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoClass.TabIndex = 2
        '
        'lblInfoConfidence
        '
        Me.lblInfoConfidence.AutoSize = True
        Me.lblInfoConfidence.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoConfidence.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoConfidence.Location = New System.Drawing.Point(250, 48)
        Me.lblInfoConfidence.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoConfidence.Name = "lblInfoConfidence"
        Me.lblInfoConfidence.Size = New System.Drawing.Size(75, 28)
        Me.lblInfoConfidence.TabIndex = 25
        Me.lblInfoConfidence.Text = "Confidence:"
        Me.lblInfoConfidence.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInfoEnergy
        '
        Me.lblInfoEnergy.AutoSize = True
        Me.lblInfoEnergy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoEnergy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoEnergy.Location = New System.Drawing.Point(250, 76)
        Me.lblInfoEnergy.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoEnergy.Name = "lblInfoEnergy"
        Me.lblInfoEnergy.Size = New System.Drawing.Size(75, 28)
        Me.lblInfoEnergy.TabIndex = 27
        Me.lblInfoEnergy.Text = "Energy:"
        Me.lblInfoEnergy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoConfidence
        '
        Me.cboInfoConfidence.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoConfidence.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoConfidence.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoConfidence.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoConfidence.FormattingEnabled = True
        Me.cboInfoConfidence.Location = New System.Drawing.Point(325, 51)
        Me.cboInfoConfidence.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoConfidence.Name = "cboInfoConfidence"
        Me.cboInfoConfidence.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoConfidence.TabIndex = 10
        '
        'lblInfoVoice
        '
        Me.lblInfoVoice.AutoSize = True
        Me.lblInfoVoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoVoice.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoVoice.Location = New System.Drawing.Point(20, 76)
        Me.lblInfoVoice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoVoice.Name = "lblInfoVoice"
        Me.lblInfoVoice.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoVoice.TabIndex = 11
        Me.lblInfoVoice.Text = "Voice:"
        Me.lblInfoVoice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoVoice
        '
        Me.cboInfoVoice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoVoice.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoVoice.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoVoice.DropDownWidth = 250
        Me.cboInfoVoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoVoice.FormattingEnabled = True
        Me.cboInfoVoice.Location = New System.Drawing.Point(115, 79)
        Me.cboInfoVoice.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoVoice.Name = "cboInfoVoice"
        Me.cboInfoVoice.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoVoice.TabIndex = 3
        '
        'lblInfoCombatStyle
        '
        Me.lblInfoCombatStyle.AutoSize = True
        Me.lblInfoCombatStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoCombatStyle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoCombatStyle.Location = New System.Drawing.Point(20, 104)
        Me.lblInfoCombatStyle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoCombatStyle.Name = "lblInfoCombatStyle"
        Me.lblInfoCombatStyle.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoCombatStyle.TabIndex = 13
        Me.lblInfoCombatStyle.Text = "Combat Style:"
        Me.lblInfoCombatStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoCombatStyle
        '
        Me.cboInfoCombatStyle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoCombatStyle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoCombatStyle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoCombatStyle.DropDownWidth = 250
        Me.cboInfoCombatStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoCombatStyle.FormattingEnabled = True
        Me.cboInfoCombatStyle.Location = New System.Drawing.Point(115, 107)
        Me.cboInfoCombatStyle.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoCombatStyle.Name = "cboInfoCombatStyle"
        Me.cboInfoCombatStyle.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoCombatStyle.TabIndex = 4
        '
        'nudInfoEnergy
        '
        Me.nudInfoEnergy.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudInfoEnergy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudInfoEnergy.Location = New System.Drawing.Point(325, 80)
        Me.nudInfoEnergy.Margin = New System.Windows.Forms.Padding(0)
        Me.nudInfoEnergy.Name = "nudInfoEnergy"
        Me.nudInfoEnergy.Size = New System.Drawing.Size(100, 20)
        Me.nudInfoEnergy.TabIndex = 11
        '
        'lblInfoCrimeFaction
        '
        Me.lblInfoCrimeFaction.AutoSize = True
        Me.lblInfoCrimeFaction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoCrimeFaction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoCrimeFaction.Location = New System.Drawing.Point(20, 132)
        Me.lblInfoCrimeFaction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoCrimeFaction.Name = "lblInfoCrimeFaction"
        Me.lblInfoCrimeFaction.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoCrimeFaction.TabIndex = 17
        Me.lblInfoCrimeFaction.Text = "Crime Faction:"
        Me.lblInfoCrimeFaction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoCrimeFaction
        '
        Me.cboInfoCrimeFaction.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoCrimeFaction.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoCrimeFaction.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoCrimeFaction.DropDownWidth = 320
        Me.cboInfoCrimeFaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoCrimeFaction.FormattingEnabled = True
        Me.cboInfoCrimeFaction.Location = New System.Drawing.Point(115, 135)
        Me.cboInfoCrimeFaction.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoCrimeFaction.Name = "cboInfoCrimeFaction"
        Me.cboInfoCrimeFaction.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoCrimeFaction.TabIndex = 5
        '
        'lblInfoDefaultOutfit
        '
        Me.lblInfoDefaultOutfit.AutoSize = True
        Me.lblInfoDefaultOutfit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoDefaultOutfit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoDefaultOutfit.Location = New System.Drawing.Point(20, 160)
        Me.lblInfoDefaultOutfit.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoDefaultOutfit.Name = "lblInfoDefaultOutfit"
        Me.lblInfoDefaultOutfit.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoDefaultOutfit.TabIndex = 19
        Me.lblInfoDefaultOutfit.Text = "Default Outfit:"
        Me.lblInfoDefaultOutfit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoDefaultOutfit
        '
        Me.cboInfoDefaultOutfit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoDefaultOutfit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoDefaultOutfit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoDefaultOutfit.DropDownWidth = 250
        Me.cboInfoDefaultOutfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoDefaultOutfit.FormattingEnabled = True
        Me.cboInfoDefaultOutfit.Location = New System.Drawing.Point(115, 163)
        Me.cboInfoDefaultOutfit.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoDefaultOutfit.Name = "cboInfoDefaultOutfit"
        Me.cboInfoDefaultOutfit.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoDefaultOutfit.TabIndex = 6
        '
        'lblInfoSleepingOutfit
        '
        Me.lblInfoSleepingOutfit.AutoSize = True
        Me.lblInfoSleepingOutfit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoSleepingOutfit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoSleepingOutfit.Location = New System.Drawing.Point(20, 188)
        Me.lblInfoSleepingOutfit.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInfoSleepingOutfit.Name = "lblInfoSleepingOutfit"
        Me.lblInfoSleepingOutfit.Size = New System.Drawing.Size(95, 28)
        Me.lblInfoSleepingOutfit.TabIndex = 21
        Me.lblInfoSleepingOutfit.Text = "Sleeping Outfit:"
        Me.lblInfoSleepingOutfit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoSleepingOutfit
        '
        Me.cboInfoSleepingOutfit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoSleepingOutfit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoSleepingOutfit.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoSleepingOutfit.DropDownWidth = 250
        Me.cboInfoSleepingOutfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoSleepingOutfit.FormattingEnabled = True
        Me.cboInfoSleepingOutfit.Location = New System.Drawing.Point(115, 191)
        Me.cboInfoSleepingOutfit.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoSleepingOutfit.Name = "cboInfoSleepingOutfit"
        Me.cboInfoSleepingOutfit.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoSleepingOutfit.TabIndex = 7
        '
        'cboInfoStance
        '
        Me.cboInfoStance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoStance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoStance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoStance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoStance.FormattingEnabled = True
        Me.cboInfoStance.Location = New System.Drawing.Point(115, 219)
        Me.cboInfoStance.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoStance.Name = "cboInfoStance"
        Me.cboInfoStance.Size = New System.Drawing.Size(120, 21)
        Me.cboInfoStance.TabIndex = 8
        '
        'lblStance
        '
        Me.lblStance.AutoSize = True
        Me.lblStance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStance.Location = New System.Drawing.Point(20, 216)
        Me.lblStance.Margin = New System.Windows.Forms.Padding(0)
        Me.lblStance.Name = "lblStance"
        Me.lblStance.Size = New System.Drawing.Size(95, 28)
        Me.lblStance.TabIndex = 36
        Me.lblStance.Text = "Stance:"
        Me.lblStance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEssential
        '
        Me.lblEssential.AutoSize = True
        Me.lblEssential.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEssential.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEssential.Location = New System.Drawing.Point(250, 188)
        Me.lblEssential.Margin = New System.Windows.Forms.Padding(0)
        Me.lblEssential.Name = "lblEssential"
        Me.lblEssential.Size = New System.Drawing.Size(75, 28)
        Me.lblEssential.TabIndex = 37
        Me.lblEssential.Text = "Essential:"
        Me.lblEssential.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAutoLevel
        '
        Me.lblAutoLevel.AutoSize = True
        Me.lblAutoLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAutoLevel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoLevel.Location = New System.Drawing.Point(250, 216)
        Me.lblAutoLevel.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAutoLevel.Name = "lblAutoLevel"
        Me.lblAutoLevel.Size = New System.Drawing.Size(75, 28)
        Me.lblAutoLevel.TabIndex = 38
        Me.lblAutoLevel.Text = "Auto Level:"
        Me.lblAutoLevel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLootCorpse
        '
        Me.lblLootCorpse.AutoSize = True
        Me.lblLootCorpse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLootCorpse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLootCorpse.Location = New System.Drawing.Point(250, 244)
        Me.lblLootCorpse.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLootCorpse.Name = "lblLootCorpse"
        Me.lblLootCorpse.Size = New System.Drawing.Size(75, 28)
        Me.lblLootCorpse.TabIndex = 39
        Me.lblLootCorpse.Text = "Loot Corpse:"
        Me.lblLootCorpse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboInfoEssential
        '
        Me.cboInfoEssential.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoEssential.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoEssential.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoEssential.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoEssential.FormattingEnabled = True
        Me.cboInfoEssential.Location = New System.Drawing.Point(325, 191)
        Me.cboInfoEssential.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoEssential.Name = "cboInfoEssential"
        Me.cboInfoEssential.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoEssential.TabIndex = 15
        '
        'cboInfoAutoLevel
        '
        Me.cboInfoAutoLevel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoAutoLevel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoAutoLevel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoAutoLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoAutoLevel.FormattingEnabled = True
        Me.cboInfoAutoLevel.Location = New System.Drawing.Point(325, 219)
        Me.cboInfoAutoLevel.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoAutoLevel.Name = "cboInfoAutoLevel"
        Me.cboInfoAutoLevel.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoAutoLevel.TabIndex = 16
        '
        'cboInfoLootCorpse
        '
        Me.cboInfoLootCorpse.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInfoLootCorpse.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInfoLootCorpse.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInfoLootCorpse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInfoLootCorpse.FormattingEnabled = True
        Me.cboInfoLootCorpse.Location = New System.Drawing.Point(325, 247)
        Me.cboInfoLootCorpse.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInfoLootCorpse.Name = "cboInfoLootCorpse"
        Me.cboInfoLootCorpse.Size = New System.Drawing.Size(100, 21)
        Me.cboInfoLootCorpse.TabIndex = 17
        '
        'tpgSkills
        '
        Me.tpgSkills.AutoScroll = True
        Me.tpgSkills.Controls.Add(Me.tlpSkills)
        Me.tpgSkills.Location = New System.Drawing.Point(4, 22)
        Me.tpgSkills.Margin = New System.Windows.Forms.Padding(0)
        Me.tpgSkills.Name = "tpgSkills"
        Me.tpgSkills.Size = New System.Drawing.Size(446, 304)
        Me.tpgSkills.TabIndex = 0
        Me.tpgSkills.Text = "Skills"
        Me.tpgSkills.UseVisualStyleBackColor = True
        '
        'tlpSkills
        '
        Me.tlpSkills.ColumnCount = 7
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpSkills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpSkills.Controls.Add(Me.nudRestoration, 2, 9)
        Me.tlpSkills.Controls.Add(Me.lblRestoration, 1, 9)
        Me.tlpSkills.Controls.Add(Me.lblDestruction, 1, 8)
        Me.tlpSkills.Controls.Add(Me.lblAlteration, 1, 7)
        Me.tlpSkills.Controls.Add(Me.lblOneHanded, 1, 1)
        Me.tlpSkills.Controls.Add(Me.nudOneHanded, 2, 1)
        Me.tlpSkills.Controls.Add(Me.lblTwoHanded, 4, 1)
        Me.tlpSkills.Controls.Add(Me.lblArchery, 1, 2)
        Me.tlpSkills.Controls.Add(Me.lblBlock, 4, 2)
        Me.tlpSkills.Controls.Add(Me.lblSmithing, 1, 3)
        Me.tlpSkills.Controls.Add(Me.lblHeavyArmor, 4, 3)
        Me.tlpSkills.Controls.Add(Me.lblPickpocket, 4, 4)
        Me.tlpSkills.Controls.Add(Me.lblLightArmor, 1, 4)
        Me.tlpSkills.Controls.Add(Me.lblLockpicking, 1, 5)
        Me.tlpSkills.Controls.Add(Me.lblSneak, 4, 5)
        Me.tlpSkills.Controls.Add(Me.lblAlchemy, 1, 6)
        Me.tlpSkills.Controls.Add(Me.lblSpeechcraft, 4, 6)
        Me.tlpSkills.Controls.Add(Me.lblConjuration, 4, 7)
        Me.tlpSkills.Controls.Add(Me.lblIllusion, 4, 8)
        Me.tlpSkills.Controls.Add(Me.lblEnchanting, 4, 9)
        Me.tlpSkills.Controls.Add(Me.nudTwoHanded, 5, 1)
        Me.tlpSkills.Controls.Add(Me.nudArchery, 2, 2)
        Me.tlpSkills.Controls.Add(Me.nudBlock, 5, 2)
        Me.tlpSkills.Controls.Add(Me.nudSmithing, 2, 3)
        Me.tlpSkills.Controls.Add(Me.nudHeavyArmor, 5, 3)
        Me.tlpSkills.Controls.Add(Me.nudLightArmor, 2, 4)
        Me.tlpSkills.Controls.Add(Me.nudPickpocket, 5, 4)
        Me.tlpSkills.Controls.Add(Me.nudLockpicking, 2, 5)
        Me.tlpSkills.Controls.Add(Me.nudSneak, 5, 5)
        Me.tlpSkills.Controls.Add(Me.nudAlchemy, 2, 6)
        Me.tlpSkills.Controls.Add(Me.nudSpeechcraft, 5, 6)
        Me.tlpSkills.Controls.Add(Me.nudAlteration, 2, 7)
        Me.tlpSkills.Controls.Add(Me.nudConjuration, 5, 7)
        Me.tlpSkills.Controls.Add(Me.nudDestruction, 2, 8)
        Me.tlpSkills.Controls.Add(Me.nudIllusion, 5, 8)
        Me.tlpSkills.Controls.Add(Me.nudEnchanting, 5, 9)
        Me.tlpSkills.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSkills.Location = New System.Drawing.Point(0, 0)
        Me.tlpSkills.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSkills.Name = "tlpSkills"
        Me.tlpSkills.RowCount = 11
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSkills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpSkills.Size = New System.Drawing.Size(446, 304)
        Me.tlpSkills.TabIndex = 6
        '
        'nudRestoration
        '
        Me.nudRestoration.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudRestoration.Location = New System.Drawing.Point(146, 254)
        Me.nudRestoration.Margin = New System.Windows.Forms.Padding(0)
        Me.nudRestoration.Name = "nudRestoration"
        Me.nudRestoration.Size = New System.Drawing.Size(40, 20)
        Me.nudRestoration.TabIndex = 17
        '
        'lblRestoration
        '
        Me.lblRestoration.AutoSize = True
        Me.lblRestoration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRestoration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRestoration.Location = New System.Drawing.Point(56, 250)
        Me.lblRestoration.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRestoration.Name = "lblRestoration"
        Me.lblRestoration.Size = New System.Drawing.Size(90, 28)
        Me.lblRestoration.TabIndex = 29
        Me.lblRestoration.Text = "Restoration:"
        Me.lblRestoration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDestruction
        '
        Me.lblDestruction.AutoSize = True
        Me.lblDestruction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDestruction.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestruction.Location = New System.Drawing.Point(56, 222)
        Me.lblDestruction.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDestruction.Name = "lblDestruction"
        Me.lblDestruction.Size = New System.Drawing.Size(90, 28)
        Me.lblDestruction.TabIndex = 25
        Me.lblDestruction.Text = "Destruction:"
        Me.lblDestruction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlteration
        '
        Me.lblAlteration.AutoSize = True
        Me.lblAlteration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAlteration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlteration.Location = New System.Drawing.Point(56, 194)
        Me.lblAlteration.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlteration.Name = "lblAlteration"
        Me.lblAlteration.Size = New System.Drawing.Size(90, 28)
        Me.lblAlteration.TabIndex = 20
        Me.lblAlteration.Text = "Alteration:"
        Me.lblAlteration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOneHanded
        '
        Me.lblOneHanded.AutoSize = True
        Me.lblOneHanded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOneHanded.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOneHanded.Location = New System.Drawing.Point(56, 26)
        Me.lblOneHanded.Margin = New System.Windows.Forms.Padding(0)
        Me.lblOneHanded.Name = "lblOneHanded"
        Me.lblOneHanded.Size = New System.Drawing.Size(90, 28)
        Me.lblOneHanded.TabIndex = 6
        Me.lblOneHanded.Text = "One Handed:"
        Me.lblOneHanded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudOneHanded
        '
        Me.nudOneHanded.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudOneHanded.Location = New System.Drawing.Point(146, 30)
        Me.nudOneHanded.Margin = New System.Windows.Forms.Padding(0)
        Me.nudOneHanded.Name = "nudOneHanded"
        Me.nudOneHanded.Size = New System.Drawing.Size(40, 20)
        Me.nudOneHanded.TabIndex = 1
        '
        'lblTwoHanded
        '
        Me.lblTwoHanded.AutoSize = True
        Me.lblTwoHanded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTwoHanded.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTwoHanded.Location = New System.Drawing.Point(246, 26)
        Me.lblTwoHanded.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTwoHanded.Name = "lblTwoHanded"
        Me.lblTwoHanded.Size = New System.Drawing.Size(90, 28)
        Me.lblTwoHanded.TabIndex = 9
        Me.lblTwoHanded.Text = "Two Handed:"
        Me.lblTwoHanded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblArchery
        '
        Me.lblArchery.AutoSize = True
        Me.lblArchery.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblArchery.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArchery.Location = New System.Drawing.Point(56, 54)
        Me.lblArchery.Margin = New System.Windows.Forms.Padding(0)
        Me.lblArchery.Name = "lblArchery"
        Me.lblArchery.Size = New System.Drawing.Size(90, 28)
        Me.lblArchery.TabIndex = 8
        Me.lblArchery.Text = "Archery:"
        Me.lblArchery.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBlock
        '
        Me.lblBlock.AutoSize = True
        Me.lblBlock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBlock.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlock.Location = New System.Drawing.Point(246, 54)
        Me.lblBlock.Margin = New System.Windows.Forms.Padding(0)
        Me.lblBlock.Name = "lblBlock"
        Me.lblBlock.Size = New System.Drawing.Size(90, 28)
        Me.lblBlock.TabIndex = 10
        Me.lblBlock.Text = "Block:"
        Me.lblBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSmithing
        '
        Me.lblSmithing.AutoSize = True
        Me.lblSmithing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSmithing.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSmithing.Location = New System.Drawing.Point(56, 82)
        Me.lblSmithing.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSmithing.Name = "lblSmithing"
        Me.lblSmithing.Size = New System.Drawing.Size(90, 28)
        Me.lblSmithing.TabIndex = 11
        Me.lblSmithing.Text = "Smithing:"
        Me.lblSmithing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHeavyArmor
        '
        Me.lblHeavyArmor.AutoSize = True
        Me.lblHeavyArmor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeavyArmor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeavyArmor.Location = New System.Drawing.Point(246, 82)
        Me.lblHeavyArmor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblHeavyArmor.Name = "lblHeavyArmor"
        Me.lblHeavyArmor.Size = New System.Drawing.Size(90, 28)
        Me.lblHeavyArmor.TabIndex = 15
        Me.lblHeavyArmor.Text = "Heavy Armor:"
        Me.lblHeavyArmor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPickpocket
        '
        Me.lblPickpocket.AutoSize = True
        Me.lblPickpocket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPickpocket.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPickpocket.Location = New System.Drawing.Point(246, 110)
        Me.lblPickpocket.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPickpocket.Name = "lblPickpocket"
        Me.lblPickpocket.Size = New System.Drawing.Size(90, 28)
        Me.lblPickpocket.TabIndex = 16
        Me.lblPickpocket.Text = "Pickpocket:"
        Me.lblPickpocket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLightArmor
        '
        Me.lblLightArmor.AutoSize = True
        Me.lblLightArmor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLightArmor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLightArmor.Location = New System.Drawing.Point(56, 110)
        Me.lblLightArmor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLightArmor.Name = "lblLightArmor"
        Me.lblLightArmor.Size = New System.Drawing.Size(90, 28)
        Me.lblLightArmor.TabIndex = 13
        Me.lblLightArmor.Text = "Light Armor:"
        Me.lblLightArmor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLockpicking
        '
        Me.lblLockpicking.AutoSize = True
        Me.lblLockpicking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLockpicking.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLockpicking.Location = New System.Drawing.Point(56, 138)
        Me.lblLockpicking.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLockpicking.Name = "lblLockpicking"
        Me.lblLockpicking.Size = New System.Drawing.Size(90, 28)
        Me.lblLockpicking.TabIndex = 14
        Me.lblLockpicking.Text = "Lockpicking:"
        Me.lblLockpicking.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSneak
        '
        Me.lblSneak.AutoSize = True
        Me.lblSneak.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSneak.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSneak.Location = New System.Drawing.Point(246, 138)
        Me.lblSneak.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSneak.Name = "lblSneak"
        Me.lblSneak.Size = New System.Drawing.Size(90, 28)
        Me.lblSneak.TabIndex = 12
        Me.lblSneak.Text = "Sneak:"
        Me.lblSneak.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlchemy
        '
        Me.lblAlchemy.AutoSize = True
        Me.lblAlchemy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAlchemy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlchemy.Location = New System.Drawing.Point(56, 166)
        Me.lblAlchemy.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAlchemy.Name = "lblAlchemy"
        Me.lblAlchemy.Size = New System.Drawing.Size(90, 28)
        Me.lblAlchemy.TabIndex = 17
        Me.lblAlchemy.Text = "Alchemy:"
        Me.lblAlchemy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpeechcraft
        '
        Me.lblSpeechcraft.AutoSize = True
        Me.lblSpeechcraft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSpeechcraft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeechcraft.Location = New System.Drawing.Point(246, 166)
        Me.lblSpeechcraft.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSpeechcraft.Name = "lblSpeechcraft"
        Me.lblSpeechcraft.Size = New System.Drawing.Size(90, 28)
        Me.lblSpeechcraft.TabIndex = 21
        Me.lblSpeechcraft.Text = "Speechcraft:"
        Me.lblSpeechcraft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblConjuration
        '
        Me.lblConjuration.AutoSize = True
        Me.lblConjuration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblConjuration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConjuration.Location = New System.Drawing.Point(246, 194)
        Me.lblConjuration.Margin = New System.Windows.Forms.Padding(0)
        Me.lblConjuration.Name = "lblConjuration"
        Me.lblConjuration.Size = New System.Drawing.Size(90, 28)
        Me.lblConjuration.TabIndex = 18
        Me.lblConjuration.Text = "Conjuration:"
        Me.lblConjuration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIllusion
        '
        Me.lblIllusion.AutoSize = True
        Me.lblIllusion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblIllusion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIllusion.Location = New System.Drawing.Point(246, 222)
        Me.lblIllusion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIllusion.Name = "lblIllusion"
        Me.lblIllusion.Size = New System.Drawing.Size(90, 28)
        Me.lblIllusion.TabIndex = 23
        Me.lblIllusion.Text = "Illusion:"
        Me.lblIllusion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEnchanting
        '
        Me.lblEnchanting.AutoSize = True
        Me.lblEnchanting.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEnchanting.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnchanting.Location = New System.Drawing.Point(246, 250)
        Me.lblEnchanting.Margin = New System.Windows.Forms.Padding(0)
        Me.lblEnchanting.Name = "lblEnchanting"
        Me.lblEnchanting.Size = New System.Drawing.Size(90, 28)
        Me.lblEnchanting.TabIndex = 27
        Me.lblEnchanting.Text = "Enchanting:"
        Me.lblEnchanting.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudTwoHanded
        '
        Me.nudTwoHanded.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudTwoHanded.Location = New System.Drawing.Point(336, 30)
        Me.nudTwoHanded.Margin = New System.Windows.Forms.Padding(0)
        Me.nudTwoHanded.Name = "nudTwoHanded"
        Me.nudTwoHanded.Size = New System.Drawing.Size(40, 20)
        Me.nudTwoHanded.TabIndex = 2
        '
        'nudArchery
        '
        Me.nudArchery.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudArchery.Location = New System.Drawing.Point(146, 58)
        Me.nudArchery.Margin = New System.Windows.Forms.Padding(0)
        Me.nudArchery.Name = "nudArchery"
        Me.nudArchery.Size = New System.Drawing.Size(40, 20)
        Me.nudArchery.TabIndex = 3
        '
        'nudBlock
        '
        Me.nudBlock.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudBlock.Location = New System.Drawing.Point(336, 58)
        Me.nudBlock.Margin = New System.Windows.Forms.Padding(0)
        Me.nudBlock.Name = "nudBlock"
        Me.nudBlock.Size = New System.Drawing.Size(40, 20)
        Me.nudBlock.TabIndex = 4
        '
        'nudSmithing
        '
        Me.nudSmithing.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudSmithing.Location = New System.Drawing.Point(146, 86)
        Me.nudSmithing.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSmithing.Name = "nudSmithing"
        Me.nudSmithing.Size = New System.Drawing.Size(40, 20)
        Me.nudSmithing.TabIndex = 5
        '
        'nudHeavyArmor
        '
        Me.nudHeavyArmor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudHeavyArmor.Location = New System.Drawing.Point(336, 86)
        Me.nudHeavyArmor.Margin = New System.Windows.Forms.Padding(0)
        Me.nudHeavyArmor.Name = "nudHeavyArmor"
        Me.nudHeavyArmor.Size = New System.Drawing.Size(40, 20)
        Me.nudHeavyArmor.TabIndex = 6
        '
        'nudLightArmor
        '
        Me.nudLightArmor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudLightArmor.Location = New System.Drawing.Point(146, 114)
        Me.nudLightArmor.Margin = New System.Windows.Forms.Padding(0)
        Me.nudLightArmor.Name = "nudLightArmor"
        Me.nudLightArmor.Size = New System.Drawing.Size(40, 20)
        Me.nudLightArmor.TabIndex = 7
        '
        'nudPickpocket
        '
        Me.nudPickpocket.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudPickpocket.Location = New System.Drawing.Point(336, 114)
        Me.nudPickpocket.Margin = New System.Windows.Forms.Padding(0)
        Me.nudPickpocket.Name = "nudPickpocket"
        Me.nudPickpocket.Size = New System.Drawing.Size(40, 20)
        Me.nudPickpocket.TabIndex = 8
        '
        'nudLockpicking
        '
        Me.nudLockpicking.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudLockpicking.Location = New System.Drawing.Point(146, 142)
        Me.nudLockpicking.Margin = New System.Windows.Forms.Padding(0)
        Me.nudLockpicking.Name = "nudLockpicking"
        Me.nudLockpicking.Size = New System.Drawing.Size(40, 20)
        Me.nudLockpicking.TabIndex = 9
        '
        'nudSneak
        '
        Me.nudSneak.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudSneak.Location = New System.Drawing.Point(336, 142)
        Me.nudSneak.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSneak.Name = "nudSneak"
        Me.nudSneak.Size = New System.Drawing.Size(40, 20)
        Me.nudSneak.TabIndex = 10
        '
        'nudAlchemy
        '
        Me.nudAlchemy.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudAlchemy.Location = New System.Drawing.Point(146, 170)
        Me.nudAlchemy.Margin = New System.Windows.Forms.Padding(0)
        Me.nudAlchemy.Name = "nudAlchemy"
        Me.nudAlchemy.Size = New System.Drawing.Size(40, 20)
        Me.nudAlchemy.TabIndex = 11
        '
        'nudSpeechcraft
        '
        Me.nudSpeechcraft.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudSpeechcraft.Location = New System.Drawing.Point(336, 170)
        Me.nudSpeechcraft.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSpeechcraft.Name = "nudSpeechcraft"
        Me.nudSpeechcraft.Size = New System.Drawing.Size(40, 20)
        Me.nudSpeechcraft.TabIndex = 12
        '
        'nudAlteration
        '
        Me.nudAlteration.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudAlteration.Location = New System.Drawing.Point(146, 198)
        Me.nudAlteration.Margin = New System.Windows.Forms.Padding(0)
        Me.nudAlteration.Name = "nudAlteration"
        Me.nudAlteration.Size = New System.Drawing.Size(40, 20)
        Me.nudAlteration.TabIndex = 13
        '
        'nudConjuration
        '
        Me.nudConjuration.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudConjuration.Location = New System.Drawing.Point(336, 198)
        Me.nudConjuration.Margin = New System.Windows.Forms.Padding(0)
        Me.nudConjuration.Name = "nudConjuration"
        Me.nudConjuration.Size = New System.Drawing.Size(40, 20)
        Me.nudConjuration.TabIndex = 14
        '
        'nudDestruction
        '
        Me.nudDestruction.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudDestruction.Location = New System.Drawing.Point(146, 226)
        Me.nudDestruction.Margin = New System.Windows.Forms.Padding(0)
        Me.nudDestruction.Name = "nudDestruction"
        Me.nudDestruction.Size = New System.Drawing.Size(40, 20)
        Me.nudDestruction.TabIndex = 15
        '
        'nudIllusion
        '
        Me.nudIllusion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudIllusion.Location = New System.Drawing.Point(336, 226)
        Me.nudIllusion.Margin = New System.Windows.Forms.Padding(0)
        Me.nudIllusion.Name = "nudIllusion"
        Me.nudIllusion.Size = New System.Drawing.Size(40, 20)
        Me.nudIllusion.TabIndex = 16
        '
        'nudEnchanting
        '
        Me.nudEnchanting.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudEnchanting.Location = New System.Drawing.Point(336, 254)
        Me.nudEnchanting.Margin = New System.Windows.Forms.Padding(0)
        Me.nudEnchanting.Name = "nudEnchanting"
        Me.nudEnchanting.Size = New System.Drawing.Size(40, 20)
        Me.nudEnchanting.TabIndex = 18
        '
        'tpgFactions
        '
        Me.tpgFactions.Controls.Add(Me.flpFactionMain)
        Me.tpgFactions.Location = New System.Drawing.Point(4, 22)
        Me.tpgFactions.Margin = New System.Windows.Forms.Padding(0)
        Me.tpgFactions.Name = "tpgFactions"
        Me.tpgFactions.Size = New System.Drawing.Size(446, 304)
        Me.tpgFactions.TabIndex = 1
        Me.tpgFactions.Text = "Factions"
        Me.tpgFactions.UseVisualStyleBackColor = True
        '
        'flpFactionMain
        '
        Me.flpFactionMain.Controls.Add(Me.pnlFactionHeader)
        Me.flpFactionMain.Controls.Add(Me.flpFactions)
        Me.flpFactionMain.Controls.Add(Me.pnlFactionAdd)
        Me.flpFactionMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpFactionMain.Location = New System.Drawing.Point(20, 20)
        Me.flpFactionMain.Margin = New System.Windows.Forms.Padding(0)
        Me.flpFactionMain.Name = "flpFactionMain"
        Me.flpFactionMain.Size = New System.Drawing.Size(406, 264)
        Me.flpFactionMain.TabIndex = 4
        Me.flpFactionMain.WrapContents = False
        '
        'pnlFactionHeader
        '
        Me.pnlFactionHeader.Controls.Add(Me.lblFactionRank)
        Me.pnlFactionHeader.Controls.Add(Me.lblFactionID)
        Me.pnlFactionHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlFactionHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFactionHeader.Name = "pnlFactionHeader"
        Me.pnlFactionHeader.Size = New System.Drawing.Size(380, 26)
        Me.pnlFactionHeader.TabIndex = 4
        '
        'lblFactionRank
        '
        Me.lblFactionRank.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFactionRank.AutoSize = True
        Me.lblFactionRank.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFactionRank.Location = New System.Drawing.Point(220, 5)
        Me.lblFactionRank.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.lblFactionRank.Name = "lblFactionRank"
        Me.lblFactionRank.Size = New System.Drawing.Size(36, 13)
        Me.lblFactionRank.TabIndex = 1
        Me.lblFactionRank.Text = "Rank"
        '
        'lblFactionID
        '
        Me.lblFactionID.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFactionID.AutoSize = True
        Me.lblFactionID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFactionID.Location = New System.Drawing.Point(0, 5)
        Me.lblFactionID.Margin = New System.Windows.Forms.Padding(0)
        Me.lblFactionID.Name = "lblFactionID"
        Me.lblFactionID.Size = New System.Drawing.Size(64, 13)
        Me.lblFactionID.TabIndex = 0
        Me.lblFactionID.Text = "Faction ID"
        '
        'flpFactions
        '
        Me.flpFactions.AutoScroll = True
        Me.flpFactions.AutoSize = True
        Me.flpFactions.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpFactions.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpFactions.Location = New System.Drawing.Point(0, 26)
        Me.flpFactions.Margin = New System.Windows.Forms.Padding(0)
        Me.flpFactions.MaximumSize = New System.Drawing.Size(406, 202)
        Me.flpFactions.MinimumSize = New System.Drawing.Size(406, 0)
        Me.flpFactions.Name = "flpFactions"
        Me.flpFactions.Size = New System.Drawing.Size(406, 0)
        Me.flpFactions.TabIndex = 0
        Me.flpFactions.WrapContents = False
        '
        'pnlFactionAdd
        '
        Me.pnlFactionAdd.Controls.Add(Me.btnFactionAdd)
        Me.pnlFactionAdd.Controls.Add(Me.cboFactionList)
        Me.pnlFactionAdd.Controls.Add(Me.nudFactionRank)
        Me.pnlFactionAdd.Location = New System.Drawing.Point(0, 36)
        Me.pnlFactionAdd.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlFactionAdd.Name = "pnlFactionAdd"
        Me.pnlFactionAdd.Size = New System.Drawing.Size(380, 26)
        Me.pnlFactionAdd.TabIndex = 3
        '
        'btnFactionAdd
        '
        Me.btnFactionAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFactionAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFactionAdd.Location = New System.Drawing.Point(300, 2)
        Me.btnFactionAdd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnFactionAdd.Name = "btnFactionAdd"
        Me.btnFactionAdd.Size = New System.Drawing.Size(80, 21)
        Me.btnFactionAdd.TabIndex = 3
        Me.btnFactionAdd.Text = "Add"
        Me.btnFactionAdd.UseVisualStyleBackColor = True
        '
        'cboFactionList
        '
        Me.cboFactionList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboFactionList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFactionList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFactionList.DropDownWidth = 320
        Me.cboFactionList.FormattingEnabled = True
        Me.cboFactionList.Location = New System.Drawing.Point(0, 2)
        Me.cboFactionList.Margin = New System.Windows.Forms.Padding(0)
        Me.cboFactionList.Name = "cboFactionList"
        Me.cboFactionList.Size = New System.Drawing.Size(200, 21)
        Me.cboFactionList.TabIndex = 1
        '
        'nudFactionRank
        '
        Me.nudFactionRank.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudFactionRank.Location = New System.Drawing.Point(220, 3)
        Me.nudFactionRank.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.nudFactionRank.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudFactionRank.Name = "nudFactionRank"
        Me.nudFactionRank.Size = New System.Drawing.Size(50, 20)
        Me.nudFactionRank.TabIndex = 2
        '
        'tpgInventory
        '
        Me.tpgInventory.Controls.Add(Me.flpInventoryMain)
        Me.tpgInventory.Location = New System.Drawing.Point(4, 22)
        Me.tpgInventory.Margin = New System.Windows.Forms.Padding(2)
        Me.tpgInventory.Name = "tpgInventory"
        Me.tpgInventory.Size = New System.Drawing.Size(446, 304)
        Me.tpgInventory.TabIndex = 4
        Me.tpgInventory.Text = "Inventory"
        Me.tpgInventory.UseVisualStyleBackColor = True
        '
        'flpInventoryMain
        '
        Me.flpInventoryMain.Controls.Add(Me.pnlInventoryHeader)
        Me.flpInventoryMain.Controls.Add(Me.flpInventory)
        Me.flpInventoryMain.Controls.Add(Me.pnlInventoryAdd)
        Me.flpInventoryMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpInventoryMain.Location = New System.Drawing.Point(20, 20)
        Me.flpInventoryMain.Margin = New System.Windows.Forms.Padding(0)
        Me.flpInventoryMain.Name = "flpInventoryMain"
        Me.flpInventoryMain.Size = New System.Drawing.Size(406, 264)
        Me.flpInventoryMain.TabIndex = 5
        Me.flpInventoryMain.WrapContents = False
        '
        'pnlInventoryHeader
        '
        Me.pnlInventoryHeader.Controls.Add(Me.lblInventoryCount)
        Me.pnlInventoryHeader.Controls.Add(Me.lblInventoryItemID)
        Me.pnlInventoryHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlInventoryHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlInventoryHeader.Name = "pnlInventoryHeader"
        Me.pnlInventoryHeader.Size = New System.Drawing.Size(380, 26)
        Me.pnlInventoryHeader.TabIndex = 4
        '
        'lblInventoryCount
        '
        Me.lblInventoryCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInventoryCount.AutoSize = True
        Me.lblInventoryCount.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventoryCount.Location = New System.Drawing.Point(220, 5)
        Me.lblInventoryCount.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.lblInventoryCount.Name = "lblInventoryCount"
        Me.lblInventoryCount.Size = New System.Drawing.Size(40, 13)
        Me.lblInventoryCount.TabIndex = 1
        Me.lblInventoryCount.Text = "Count"
        '
        'lblInventoryItemID
        '
        Me.lblInventoryItemID.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInventoryItemID.AutoSize = True
        Me.lblInventoryItemID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventoryItemID.Location = New System.Drawing.Point(0, 5)
        Me.lblInventoryItemID.Margin = New System.Windows.Forms.Padding(0)
        Me.lblInventoryItemID.Name = "lblInventoryItemID"
        Me.lblInventoryItemID.Size = New System.Drawing.Size(51, 13)
        Me.lblInventoryItemID.TabIndex = 0
        Me.lblInventoryItemID.Text = "Item ID"
        Me.lblInventoryItemID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'flpInventory
        '
        Me.flpInventory.AutoScroll = True
        Me.flpInventory.AutoSize = True
        Me.flpInventory.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpInventory.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpInventory.Location = New System.Drawing.Point(0, 26)
        Me.flpInventory.Margin = New System.Windows.Forms.Padding(0)
        Me.flpInventory.MaximumSize = New System.Drawing.Size(406, 202)
        Me.flpInventory.MinimumSize = New System.Drawing.Size(406, 0)
        Me.flpInventory.Name = "flpInventory"
        Me.flpInventory.Size = New System.Drawing.Size(406, 0)
        Me.flpInventory.TabIndex = 0
        Me.flpInventory.WrapContents = False
        '
        'pnlInventoryAdd
        '
        Me.pnlInventoryAdd.Controls.Add(Me.cboInventoryList)
        Me.pnlInventoryAdd.Controls.Add(Me.btnInventoryAdd)
        Me.pnlInventoryAdd.Controls.Add(Me.nudInventoryCount)
        Me.pnlInventoryAdd.Location = New System.Drawing.Point(0, 36)
        Me.pnlInventoryAdd.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlInventoryAdd.Name = "pnlInventoryAdd"
        Me.pnlInventoryAdd.Size = New System.Drawing.Size(380, 26)
        Me.pnlInventoryAdd.TabIndex = 3
        '
        'cboInventoryList
        '
        Me.cboInventoryList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboInventoryList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInventoryList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboInventoryList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInventoryList.FormattingEnabled = True
        Me.cboInventoryList.Location = New System.Drawing.Point(0, 2)
        Me.cboInventoryList.Margin = New System.Windows.Forms.Padding(0)
        Me.cboInventoryList.Name = "cboInventoryList"
        Me.cboInventoryList.Size = New System.Drawing.Size(200, 21)
        Me.cboInventoryList.TabIndex = 1
        '
        'btnInventoryAdd
        '
        Me.btnInventoryAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnInventoryAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInventoryAdd.Location = New System.Drawing.Point(300, 2)
        Me.btnInventoryAdd.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnInventoryAdd.Name = "btnInventoryAdd"
        Me.btnInventoryAdd.Size = New System.Drawing.Size(80, 21)
        Me.btnInventoryAdd.TabIndex = 3
        Me.btnInventoryAdd.Text = "Add"
        Me.btnInventoryAdd.UseVisualStyleBackColor = True
        '
        'nudInventoryCount
        '
        Me.nudInventoryCount.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudInventoryCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudInventoryCount.Location = New System.Drawing.Point(220, 3)
        Me.nudInventoryCount.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.nudInventoryCount.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudInventoryCount.Name = "nudInventoryCount"
        Me.nudInventoryCount.Size = New System.Drawing.Size(50, 20)
        Me.nudInventoryCount.TabIndex = 2
        '
        'tpgSpells
        '
        Me.tpgSpells.Controls.Add(Me.flpSpellMain)
        Me.tpgSpells.Location = New System.Drawing.Point(4, 22)
        Me.tpgSpells.Margin = New System.Windows.Forms.Padding(2)
        Me.tpgSpells.Name = "tpgSpells"
        Me.tpgSpells.Size = New System.Drawing.Size(446, 304)
        Me.tpgSpells.TabIndex = 3
        Me.tpgSpells.Text = "Spells"
        Me.tpgSpells.UseVisualStyleBackColor = True
        '
        'flpSpellMain
        '
        Me.flpSpellMain.Controls.Add(Me.pnlSpellHeader)
        Me.flpSpellMain.Controls.Add(Me.flpSpells)
        Me.flpSpellMain.Controls.Add(Me.pnlSpellAdd)
        Me.flpSpellMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpSpellMain.Location = New System.Drawing.Point(20, 20)
        Me.flpSpellMain.Margin = New System.Windows.Forms.Padding(0)
        Me.flpSpellMain.Name = "flpSpellMain"
        Me.flpSpellMain.Size = New System.Drawing.Size(406, 264)
        Me.flpSpellMain.TabIndex = 6
        Me.flpSpellMain.WrapContents = False
        '
        'pnlSpellHeader
        '
        Me.pnlSpellHeader.Controls.Add(Me.lblSpellID)
        Me.pnlSpellHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpellHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSpellHeader.Name = "pnlSpellHeader"
        Me.pnlSpellHeader.Size = New System.Drawing.Size(380, 26)
        Me.pnlSpellHeader.TabIndex = 4
        '
        'lblSpellID
        '
        Me.lblSpellID.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSpellID.AutoSize = True
        Me.lblSpellID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpellID.Location = New System.Drawing.Point(0, 5)
        Me.lblSpellID.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSpellID.Name = "lblSpellID"
        Me.lblSpellID.Size = New System.Drawing.Size(50, 13)
        Me.lblSpellID.TabIndex = 0
        Me.lblSpellID.Text = "Spell ID"
        '
        'flpSpells
        '
        Me.flpSpells.AutoScroll = True
        Me.flpSpells.AutoSize = True
        Me.flpSpells.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpSpells.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpSpells.Location = New System.Drawing.Point(0, 26)
        Me.flpSpells.Margin = New System.Windows.Forms.Padding(0)
        Me.flpSpells.MaximumSize = New System.Drawing.Size(406, 202)
        Me.flpSpells.MinimumSize = New System.Drawing.Size(406, 0)
        Me.flpSpells.Name = "flpSpells"
        Me.flpSpells.Size = New System.Drawing.Size(406, 0)
        Me.flpSpells.TabIndex = 0
        Me.flpSpells.WrapContents = False
        '
        'pnlSpellAdd
        '
        Me.pnlSpellAdd.Controls.Add(Me.btnSpellAdd)
        Me.pnlSpellAdd.Controls.Add(Me.cboSpellList)
        Me.pnlSpellAdd.Location = New System.Drawing.Point(0, 36)
        Me.pnlSpellAdd.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlSpellAdd.Name = "pnlSpellAdd"
        Me.pnlSpellAdd.Size = New System.Drawing.Size(380, 26)
        Me.pnlSpellAdd.TabIndex = 3
        '
        'btnSpellAdd
        '
        Me.btnSpellAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnSpellAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSpellAdd.Location = New System.Drawing.Point(300, 2)
        Me.btnSpellAdd.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnSpellAdd.Name = "btnSpellAdd"
        Me.btnSpellAdd.Size = New System.Drawing.Size(80, 21)
        Me.btnSpellAdd.TabIndex = 2
        Me.btnSpellAdd.Text = "Add"
        Me.btnSpellAdd.UseVisualStyleBackColor = True
        '
        'cboSpellList
        '
        Me.cboSpellList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboSpellList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSpellList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSpellList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSpellList.FormattingEnabled = True
        Me.cboSpellList.Location = New System.Drawing.Point(0, 2)
        Me.cboSpellList.Margin = New System.Windows.Forms.Padding(0)
        Me.cboSpellList.Name = "cboSpellList"
        Me.cboSpellList.Size = New System.Drawing.Size(280, 21)
        Me.cboSpellList.TabIndex = 1
        '
        'tpgAppearance
        '
        Me.tpgAppearance.Controls.Add(Me.tlpAppearance)
        Me.tpgAppearance.Location = New System.Drawing.Point(4, 22)
        Me.tpgAppearance.Margin = New System.Windows.Forms.Padding(2)
        Me.tpgAppearance.Name = "tpgAppearance"
        Me.tpgAppearance.Size = New System.Drawing.Size(446, 304)
        Me.tpgAppearance.TabIndex = 5
        Me.tpgAppearance.Text = "Appearance"
        Me.tpgAppearance.UseVisualStyleBackColor = True
        '
        'tlpAppearance
        '
        Me.tlpAppearance.ColumnCount = 7
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpAppearance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.tlpAppearance.Controls.Add(Me.lblAHair, 1, 1)
        Me.tlpAppearance.Controls.Add(Me.cboAHair, 2, 1)
        Me.tlpAppearance.Controls.Add(Me.lblAHairColor, 1, 2)
        Me.tlpAppearance.Controls.Add(Me.cboAHairColor, 2, 2)
        Me.tlpAppearance.Controls.Add(Me.lblAComplexion, 1, 3)
        Me.tlpAppearance.Controls.Add(Me.cboAComplexion, 2, 3)
        Me.tlpAppearance.Controls.Add(Me.lblAMarks, 1, 4)
        Me.tlpAppearance.Controls.Add(Me.cboAMarks, 2, 4)
        Me.tlpAppearance.Controls.Add(Me.lblABrows, 1, 5)
        Me.tlpAppearance.Controls.Add(Me.cboABrows, 2, 5)
        Me.tlpAppearance.Controls.Add(Me.lblAEyes, 1, 6)
        Me.tlpAppearance.Controls.Add(Me.cboAEyes, 2, 6)
        Me.tlpAppearance.Controls.Add(Me.lblAFacialHair, 1, 7)
        Me.tlpAppearance.Controls.Add(Me.cboAFacialHair, 2, 7)
        Me.tlpAppearance.Controls.Add(Me.lblALipsType, 4, 4)
        Me.tlpAppearance.Controls.Add(Me.lblANoseType, 4, 3)
        Me.tlpAppearance.Controls.Add(Me.lblAUnknownType, 4, 2)
        Me.tlpAppearance.Controls.Add(Me.lblAEyesType, 4, 1)
        Me.tlpAppearance.Controls.Add(Me.nudALipsType, 5, 4)
        Me.tlpAppearance.Controls.Add(Me.nudANoseType, 5, 3)
        Me.tlpAppearance.Controls.Add(Me.nudAUnknownType, 5, 2)
        Me.tlpAppearance.Controls.Add(Me.nudAEyesType, 5, 1)
        Me.tlpAppearance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAppearance.Location = New System.Drawing.Point(0, 0)
        Me.tlpAppearance.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpAppearance.Name = "tlpAppearance"
        Me.tlpAppearance.RowCount = 9
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.tlpAppearance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAppearance.Size = New System.Drawing.Size(446, 304)
        Me.tlpAppearance.TabIndex = 36
        '
        'lblAHair
        '
        Me.lblAHair.AutoSize = True
        Me.lblAHair.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAHair.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAHair.Location = New System.Drawing.Point(18, 33)
        Me.lblAHair.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAHair.Name = "lblAHair"
        Me.lblAHair.Size = New System.Drawing.Size(80, 34)
        Me.lblAHair.TabIndex = 9
        Me.lblAHair.Text = "Hair:"
        Me.lblAHair.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAHair
        '
        Me.cboAHair.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAHair.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAHair.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAHair.DropDownWidth = 250
        Me.cboAHair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAHair.FormattingEnabled = True
        Me.cboAHair.Location = New System.Drawing.Point(98, 39)
        Me.cboAHair.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAHair.Name = "cboAHair"
        Me.cboAHair.Size = New System.Drawing.Size(180, 21)
        Me.cboAHair.TabIndex = 1
        '
        'lblAHairColor
        '
        Me.lblAHairColor.AutoSize = True
        Me.lblAHairColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAHairColor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAHairColor.Location = New System.Drawing.Point(18, 67)
        Me.lblAHairColor.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAHairColor.Name = "lblAHairColor"
        Me.lblAHairColor.Size = New System.Drawing.Size(80, 34)
        Me.lblAHairColor.TabIndex = 13
        Me.lblAHairColor.Text = "Hair Color:"
        Me.lblAHairColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAHairColor
        '
        Me.cboAHairColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAHairColor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAHairColor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAHairColor.DropDownWidth = 200
        Me.cboAHairColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAHairColor.FormattingEnabled = True
        Me.cboAHairColor.Location = New System.Drawing.Point(98, 73)
        Me.cboAHairColor.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAHairColor.Name = "cboAHairColor"
        Me.cboAHairColor.Size = New System.Drawing.Size(180, 21)
        Me.cboAHairColor.TabIndex = 2
        '
        'lblAComplexion
        '
        Me.lblAComplexion.AutoSize = True
        Me.lblAComplexion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAComplexion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAComplexion.Location = New System.Drawing.Point(18, 101)
        Me.lblAComplexion.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAComplexion.Name = "lblAComplexion"
        Me.lblAComplexion.Size = New System.Drawing.Size(80, 34)
        Me.lblAComplexion.TabIndex = 17
        Me.lblAComplexion.Text = "Complexion:"
        Me.lblAComplexion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAComplexion
        '
        Me.cboAComplexion.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAComplexion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAComplexion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAComplexion.DropDownWidth = 300
        Me.cboAComplexion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAComplexion.FormattingEnabled = True
        Me.cboAComplexion.Location = New System.Drawing.Point(98, 107)
        Me.cboAComplexion.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAComplexion.Name = "cboAComplexion"
        Me.cboAComplexion.Size = New System.Drawing.Size(180, 21)
        Me.cboAComplexion.TabIndex = 3
        '
        'lblAMarks
        '
        Me.lblAMarks.AutoSize = True
        Me.lblAMarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAMarks.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAMarks.Location = New System.Drawing.Point(18, 135)
        Me.lblAMarks.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAMarks.Name = "lblAMarks"
        Me.lblAMarks.Size = New System.Drawing.Size(80, 34)
        Me.lblAMarks.TabIndex = 19
        Me.lblAMarks.Text = "Marks:"
        Me.lblAMarks.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAMarks
        '
        Me.cboAMarks.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAMarks.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAMarks.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAMarks.DropDownWidth = 250
        Me.cboAMarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAMarks.FormattingEnabled = True
        Me.cboAMarks.Location = New System.Drawing.Point(98, 141)
        Me.cboAMarks.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAMarks.Name = "cboAMarks"
        Me.cboAMarks.Size = New System.Drawing.Size(180, 21)
        Me.cboAMarks.TabIndex = 4
        '
        'lblABrows
        '
        Me.lblABrows.AutoSize = True
        Me.lblABrows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblABrows.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblABrows.Location = New System.Drawing.Point(18, 169)
        Me.lblABrows.Margin = New System.Windows.Forms.Padding(0)
        Me.lblABrows.Name = "lblABrows"
        Me.lblABrows.Size = New System.Drawing.Size(80, 34)
        Me.lblABrows.TabIndex = 21
        Me.lblABrows.Text = "Brows:"
        Me.lblABrows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboABrows
        '
        Me.cboABrows.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboABrows.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboABrows.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboABrows.DropDownWidth = 250
        Me.cboABrows.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboABrows.FormattingEnabled = True
        Me.cboABrows.Location = New System.Drawing.Point(98, 175)
        Me.cboABrows.Margin = New System.Windows.Forms.Padding(0)
        Me.cboABrows.Name = "cboABrows"
        Me.cboABrows.Size = New System.Drawing.Size(180, 21)
        Me.cboABrows.TabIndex = 5
        '
        'lblAEyes
        '
        Me.lblAEyes.AutoSize = True
        Me.lblAEyes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAEyes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAEyes.Location = New System.Drawing.Point(18, 203)
        Me.lblAEyes.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAEyes.Name = "lblAEyes"
        Me.lblAEyes.Size = New System.Drawing.Size(80, 34)
        Me.lblAEyes.TabIndex = 36
        Me.lblAEyes.Text = "Eyes:"
        Me.lblAEyes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAEyes
        '
        Me.cboAEyes.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAEyes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAEyes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAEyes.DropDownWidth = 250
        Me.cboAEyes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAEyes.FormattingEnabled = True
        Me.cboAEyes.Location = New System.Drawing.Point(98, 209)
        Me.cboAEyes.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAEyes.Name = "cboAEyes"
        Me.cboAEyes.Size = New System.Drawing.Size(180, 21)
        Me.cboAEyes.TabIndex = 6
        '
        'lblAFacialHair
        '
        Me.lblAFacialHair.AutoSize = True
        Me.lblAFacialHair.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAFacialHair.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAFacialHair.Location = New System.Drawing.Point(18, 237)
        Me.lblAFacialHair.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAFacialHair.Name = "lblAFacialHair"
        Me.lblAFacialHair.Size = New System.Drawing.Size(80, 34)
        Me.lblAFacialHair.TabIndex = 40
        Me.lblAFacialHair.Text = "Facial Hair:"
        Me.lblAFacialHair.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAFacialHair
        '
        Me.cboAFacialHair.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAFacialHair.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAFacialHair.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAFacialHair.DropDownWidth = 250
        Me.cboAFacialHair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAFacialHair.FormattingEnabled = True
        Me.cboAFacialHair.Location = New System.Drawing.Point(98, 243)
        Me.cboAFacialHair.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAFacialHair.Name = "cboAFacialHair"
        Me.cboAFacialHair.Size = New System.Drawing.Size(180, 21)
        Me.cboAFacialHair.TabIndex = 7
        '
        'lblALipsType
        '
        Me.lblALipsType.AutoSize = True
        Me.lblALipsType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblALipsType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblALipsType.Location = New System.Drawing.Point(288, 135)
        Me.lblALipsType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblALipsType.Name = "lblALipsType"
        Me.lblALipsType.Size = New System.Drawing.Size(95, 34)
        Me.lblALipsType.TabIndex = 29
        Me.lblALipsType.Text = "Lips Type:"
        Me.lblALipsType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblANoseType
        '
        Me.lblANoseType.AutoSize = True
        Me.lblANoseType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblANoseType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblANoseType.Location = New System.Drawing.Point(288, 101)
        Me.lblANoseType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblANoseType.Name = "lblANoseType"
        Me.lblANoseType.Size = New System.Drawing.Size(95, 34)
        Me.lblANoseType.TabIndex = 27
        Me.lblANoseType.Text = "Nose Type:"
        Me.lblANoseType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAUnknownType
        '
        Me.lblAUnknownType.AutoSize = True
        Me.lblAUnknownType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAUnknownType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAUnknownType.Location = New System.Drawing.Point(288, 67)
        Me.lblAUnknownType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAUnknownType.Name = "lblAUnknownType"
        Me.lblAUnknownType.Size = New System.Drawing.Size(95, 34)
        Me.lblAUnknownType.TabIndex = 25
        Me.lblAUnknownType.Text = "Unknown Type:"
        Me.lblAUnknownType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAEyesType
        '
        Me.lblAEyesType.AutoSize = True
        Me.lblAEyesType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAEyesType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAEyesType.Location = New System.Drawing.Point(288, 33)
        Me.lblAEyesType.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAEyesType.Name = "lblAEyesType"
        Me.lblAEyesType.Size = New System.Drawing.Size(95, 34)
        Me.lblAEyesType.TabIndex = 23
        Me.lblAEyesType.Text = "Eyes Type:"
        Me.lblAEyesType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudALipsType
        '
        Me.nudALipsType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudALipsType.Enabled = False
        Me.nudALipsType.Location = New System.Drawing.Point(383, 142)
        Me.nudALipsType.Margin = New System.Windows.Forms.Padding(0)
        Me.nudALipsType.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudALipsType.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.nudALipsType.Name = "nudALipsType"
        Me.nudALipsType.Size = New System.Drawing.Size(40, 20)
        Me.nudALipsType.TabIndex = 11
        '
        'nudANoseType
        '
        Me.nudANoseType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudANoseType.Enabled = False
        Me.nudANoseType.Location = New System.Drawing.Point(383, 108)
        Me.nudANoseType.Margin = New System.Windows.Forms.Padding(0)
        Me.nudANoseType.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudANoseType.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.nudANoseType.Name = "nudANoseType"
        Me.nudANoseType.Size = New System.Drawing.Size(40, 20)
        Me.nudANoseType.TabIndex = 10
        '
        'nudAUnknownType
        '
        Me.nudAUnknownType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudAUnknownType.Enabled = False
        Me.nudAUnknownType.Location = New System.Drawing.Point(383, 74)
        Me.nudAUnknownType.Margin = New System.Windows.Forms.Padding(0)
        Me.nudAUnknownType.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAUnknownType.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.nudAUnknownType.Name = "nudAUnknownType"
        Me.nudAUnknownType.Size = New System.Drawing.Size(40, 20)
        Me.nudAUnknownType.TabIndex = 9
        '
        'nudAEyesType
        '
        Me.nudAEyesType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudAEyesType.Enabled = False
        Me.nudAEyesType.Location = New System.Drawing.Point(383, 40)
        Me.nudAEyesType.Margin = New System.Windows.Forms.Padding(0)
        Me.nudAEyesType.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAEyesType.Minimum = New Decimal(New Integer() {255, 0, 0, -2147483648})
        Me.nudAEyesType.Name = "nudAEyesType"
        Me.nudAEyesType.Size = New System.Drawing.Size(40, 20)
        Me.nudAEyesType.TabIndex = 8
        '
        'tpgAIPacks
        '
        Me.tpgAIPacks.Controls.Add(Me.flpAIPackMain)
        Me.tpgAIPacks.Location = New System.Drawing.Point(4, 22)
        Me.tpgAIPacks.Margin = New System.Windows.Forms.Padding(2)
        Me.tpgAIPacks.Name = "tpgAIPacks"
        Me.tpgAIPacks.Size = New System.Drawing.Size(446, 304)
        Me.tpgAIPacks.TabIndex = 6
        Me.tpgAIPacks.Text = "AI Packs"
        Me.tpgAIPacks.UseVisualStyleBackColor = True
        '
        'flpAIPackMain
        '
        Me.flpAIPackMain.Controls.Add(Me.pnlAIPackHeader)
        Me.flpAIPackMain.Controls.Add(Me.flpAIPacks)
        Me.flpAIPackMain.Controls.Add(Me.pnlAIPackAdd)
        Me.flpAIPackMain.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpAIPackMain.Location = New System.Drawing.Point(20, 20)
        Me.flpAIPackMain.Margin = New System.Windows.Forms.Padding(0)
        Me.flpAIPackMain.Name = "flpAIPackMain"
        Me.flpAIPackMain.Size = New System.Drawing.Size(406, 264)
        Me.flpAIPackMain.TabIndex = 7
        Me.flpAIPackMain.WrapContents = False
        '
        'pnlAIPackHeader
        '
        Me.pnlAIPackHeader.Controls.Add(Me.lblAIPackID)
        Me.pnlAIPackHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlAIPackHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlAIPackHeader.Name = "pnlAIPackHeader"
        Me.pnlAIPackHeader.Size = New System.Drawing.Size(380, 26)
        Me.pnlAIPackHeader.TabIndex = 4
        '
        'lblAIPackID
        '
        Me.lblAIPackID.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAIPackID.AutoSize = True
        Me.lblAIPackID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAIPackID.Location = New System.Drawing.Point(0, 5)
        Me.lblAIPackID.Margin = New System.Windows.Forms.Padding(0)
        Me.lblAIPackID.Name = "lblAIPackID"
        Me.lblAIPackID.Size = New System.Drawing.Size(87, 13)
        Me.lblAIPackID.TabIndex = 0
        Me.lblAIPackID.Text = "AI Package ID"
        '
        'flpAIPacks
        '
        Me.flpAIPacks.AutoScroll = True
        Me.flpAIPacks.AutoSize = True
        Me.flpAIPacks.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpAIPacks.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpAIPacks.Location = New System.Drawing.Point(0, 26)
        Me.flpAIPacks.Margin = New System.Windows.Forms.Padding(0)
        Me.flpAIPacks.MaximumSize = New System.Drawing.Size(406, 202)
        Me.flpAIPacks.MinimumSize = New System.Drawing.Size(406, 0)
        Me.flpAIPacks.Name = "flpAIPacks"
        Me.flpAIPacks.Size = New System.Drawing.Size(406, 0)
        Me.flpAIPacks.TabIndex = 0
        Me.flpAIPacks.WrapContents = False
        '
        'pnlAIPackAdd
        '
        Me.pnlAIPackAdd.Controls.Add(Me.btnAIPackAdd)
        Me.pnlAIPackAdd.Controls.Add(Me.cboAIPackList)
        Me.pnlAIPackAdd.Location = New System.Drawing.Point(0, 36)
        Me.pnlAIPackAdd.Margin = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.pnlAIPackAdd.Name = "pnlAIPackAdd"
        Me.pnlAIPackAdd.Size = New System.Drawing.Size(380, 26)
        Me.pnlAIPackAdd.TabIndex = 3
        '
        'btnAIPackAdd
        '
        Me.btnAIPackAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnAIPackAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAIPackAdd.Location = New System.Drawing.Point(300, 2)
        Me.btnAIPackAdd.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.btnAIPackAdd.Name = "btnAIPackAdd"
        Me.btnAIPackAdd.Size = New System.Drawing.Size(80, 21)
        Me.btnAIPackAdd.TabIndex = 2
        Me.btnAIPackAdd.Text = "Add"
        Me.btnAIPackAdd.UseVisualStyleBackColor = True
        '
        'cboAIPackList
        '
        Me.cboAIPackList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAIPackList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAIPackList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAIPackList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAIPackList.FormattingEnabled = True
        Me.cboAIPackList.Location = New System.Drawing.Point(0, 2)
        Me.cboAIPackList.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAIPackList.Name = "cboAIPackList"
        Me.cboAIPackList.Size = New System.Drawing.Size(280, 21)
        Me.cboAIPackList.TabIndex = 1
        '
        'ttpEntryError
        '
        Me.ttpEntryError.AutomaticDelay = 0
        Me.ttpEntryError.IsBalloon = True
        Me.ttpEntryError.ShowAlways = True
        '
        'timDeleteTimer
        '
        Me.timDeleteTimer.Interval = 2000
        '
        'pnlLoading
        '
        Me.pnlLoading.Controls.Add(Me.flpLoading)
        Me.pnlLoading.Location = New System.Drawing.Point(0, 0)
        Me.pnlLoading.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLoading.Name = "pnlLoading"
        Me.pnlLoading.Size = New System.Drawing.Size(494, 472)
        Me.pnlLoading.TabIndex = 6
        '
        'flpLoading
        '
        Me.flpLoading.Controls.Add(Me.tlpLoader)
        Me.flpLoading.Controls.Add(Me.lblLoadStatus)
        Me.flpLoading.Controls.Add(Me.tlpFileLoad)
        Me.flpLoading.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpLoading.Location = New System.Drawing.Point(0, 0)
        Me.flpLoading.Margin = New System.Windows.Forms.Padding(0)
        Me.flpLoading.Name = "flpLoading"
        Me.flpLoading.Size = New System.Drawing.Size(494, 472)
        Me.flpLoading.TabIndex = 0
        Me.flpLoading.WrapContents = False
        '
        'tlpLoader
        '
        Me.tlpLoader.ColumnCount = 3
        Me.tlpLoader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLoader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpLoader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLoader.Controls.Add(Me.picLoader, 1, 1)
        Me.tlpLoader.Location = New System.Drawing.Point(0, 0)
        Me.tlpLoader.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpLoader.Name = "tlpLoader"
        Me.tlpLoader.RowCount = 3
        Me.tlpLoader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLoader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpLoader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpLoader.Size = New System.Drawing.Size(494, 259)
        Me.tlpLoader.TabIndex = 3
        '
        'picLoader
        '
        Me.picLoader.Image = CType(resources.GetObject("picLoader.Image"), System.Drawing.Image)
        Me.picLoader.Location = New System.Drawing.Point(222, 199)
        Me.picLoader.Margin = New System.Windows.Forms.Padding(0)
        Me.picLoader.Name = "picLoader"
        Me.picLoader.Size = New System.Drawing.Size(50, 50)
        Me.picLoader.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLoader.TabIndex = 2
        Me.picLoader.TabStop = False
        '
        'lblLoadStatus
        '
        Me.lblLoadStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadStatus.Location = New System.Drawing.Point(0, 259)
        Me.lblLoadStatus.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLoadStatus.Name = "lblLoadStatus"
        Me.lblLoadStatus.Size = New System.Drawing.Size(494, 50)
        Me.lblLoadStatus.TabIndex = 4
        Me.lblLoadStatus.Text = "Loading..."
        Me.lblLoadStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpFileLoad
        '
        Me.tlpFileLoad.ColumnCount = 5
        Me.tlpFileLoad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFileLoad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.tlpFileLoad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFileLoad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpFileLoad.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFileLoad.Controls.Add(Me.btnSelectFile, 3, 0)
        Me.tlpFileLoad.Controls.Add(Me.lblLoadMessage, 1, 0)
        Me.tlpFileLoad.Location = New System.Drawing.Point(0, 309)
        Me.tlpFileLoad.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpFileLoad.Name = "tlpFileLoad"
        Me.tlpFileLoad.RowCount = 1
        Me.tlpFileLoad.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFileLoad.Size = New System.Drawing.Size(494, 49)
        Me.tlpFileLoad.TabIndex = 5
        Me.tlpFileLoad.Visible = False
        '
        'btnSelectFile
        '
        Me.btnSelectFile.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnSelectFile.Location = New System.Drawing.Point(317, 12)
        Me.btnSelectFile.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSelectFile.Name = "btnSelectFile"
        Me.btnSelectFile.Size = New System.Drawing.Size(100, 24)
        Me.btnSelectFile.TabIndex = 0
        Me.btnSelectFile.Text = "Browse"
        Me.btnSelectFile.UseVisualStyleBackColor = True
        '
        'lblLoadMessage
        '
        Me.lblLoadMessage.AutoSize = True
        Me.lblLoadMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoadMessage.Location = New System.Drawing.Point(80, 0)
        Me.lblLoadMessage.Name = "lblLoadMessage"
        Me.lblLoadMessage.Size = New System.Drawing.Size(214, 49)
        Me.lblLoadMessage.TabIndex = 1
        Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bgwLoadStrings
        '
        Me.bgwLoadStrings.WorkerReportsProgress = True
        '
        'bgwLoadESM
        '
        Me.bgwLoadESM.WorkerReportsProgress = True
        '
        'bgwLoadMeshes
        '
        Me.bgwLoadMeshes.WorkerReportsProgress = True
        '
        'bgwCatalogFaces
        '
        Me.bgwCatalogFaces.WorkerReportsProgress = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 472)
        Me.Controls.Add(Me.pnlLoading)
        Me.Controls.Add(Me.tlpMainForm)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Skyrim NPC Editor 0.50"
        Me.tlpMainForm.ResumeLayout(False)
        Me.tlpMainForm.PerformLayout()
        Me.tlpMainControls.ResumeLayout(False)
        Me.tlpMainControls.PerformLayout()
        Me.tbcNPCDetails.ResumeLayout(False)
        Me.tpgInfo.ResumeLayout(False)
        Me.tlpInfo.ResumeLayout(False)
        Me.tlpInfo.PerformLayout()
        CType(Me.nudInfoEnergy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgSkills.ResumeLayout(False)
        Me.tlpSkills.ResumeLayout(False)
        Me.tlpSkills.PerformLayout()
        CType(Me.nudRestoration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudOneHanded, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTwoHanded, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudArchery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudBlock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSmithing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudHeavyArmor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLightArmor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPickpocket, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLockpicking, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSneak, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAlchemy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSpeechcraft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAlteration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudConjuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDestruction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIllusion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudEnchanting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgFactions.ResumeLayout(False)
        Me.flpFactionMain.ResumeLayout(False)
        Me.flpFactionMain.PerformLayout()
        Me.pnlFactionHeader.ResumeLayout(False)
        Me.pnlFactionHeader.PerformLayout()
        Me.pnlFactionAdd.ResumeLayout(False)
        CType(Me.nudFactionRank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgInventory.ResumeLayout(False)
        Me.flpInventoryMain.ResumeLayout(False)
        Me.flpInventoryMain.PerformLayout()
        Me.pnlInventoryHeader.ResumeLayout(False)
        Me.pnlInventoryHeader.PerformLayout()
        Me.pnlInventoryAdd.ResumeLayout(False)
        CType(Me.nudInventoryCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgSpells.ResumeLayout(False)
        Me.flpSpellMain.ResumeLayout(False)
        Me.flpSpellMain.PerformLayout()
        Me.pnlSpellHeader.ResumeLayout(False)
        Me.pnlSpellHeader.PerformLayout()
        Me.pnlSpellAdd.ResumeLayout(False)
        Me.tpgAppearance.ResumeLayout(False)
        Me.tlpAppearance.ResumeLayout(False)
        Me.tlpAppearance.PerformLayout()
        CType(Me.nudALipsType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudANoseType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAUnknownType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAEyesType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgAIPacks.ResumeLayout(False)
        Me.flpAIPackMain.ResumeLayout(False)
        Me.flpAIPackMain.PerformLayout()
        Me.pnlAIPackHeader.ResumeLayout(False)
        Me.pnlAIPackHeader.PerformLayout()
        Me.pnlAIPackAdd.ResumeLayout(False)
        Me.pnlLoading.ResumeLayout(False)
        Me.flpLoading.ResumeLayout(False)
        Me.tlpLoader.ResumeLayout(False)
        Me.tlpLoader.PerformLayout()
        CType(Me.picLoader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpFileLoad.ResumeLayout(False)
        Me.tlpFileLoad.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
