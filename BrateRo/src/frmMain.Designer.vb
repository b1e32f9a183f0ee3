<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim UltraExplorerBarGroup1 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarGroup = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarGroup()
    Dim UltraExplorerBarItem1 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem()
    Dim Appearance1 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim Appearance2 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim UltraExplorerBarItem2 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem()
    Dim Appearance3 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim UltraExplorerBarItem3 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem()
    Dim Appearance4 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim UltraExplorerBarItem4 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem()
    Dim Appearance5 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim UltraExplorerBarItem5 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem()
    Dim Appearance6 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim Appearance7 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim RibbonTab1 As Synetors.Win.UltraWinToolbars.RibbonTab = New Synetors.Win.UltraWinToolbars.RibbonTab("ribbonHome")
    Dim RibbonGroup1 As Synetors.Win.UltraWinToolbars.RibbonGroup = New Synetors.Win.UltraWinToolbars.RibbonGroup("ImportExport")
    Dim ButtonTool1 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Import")
    Dim ButtonTool2 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Export")
    Dim RibbonGroup5 As Synetors.Win.UltraWinToolbars.RibbonGroup = New Synetors.Win.UltraWinToolbars.RibbonGroup("DeviceSync")
    Dim ButtonTool22 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("SyncDeviceDatabase")
    Dim LabelTool1 As Synetors.Win.UltraWinToolbars.LabelTool = New Synetors.Win.UltraWinToolbars.LabelTool("SyncState")
    Dim ButtonTool3 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Import")
    Dim Appearance8 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool4 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Export")
    Dim Appearance9 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool5 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("SyncDeviceDatabase")
    Dim Appearance10 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool6 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("ButtonTool1")
    Dim Appearance11 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool7 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("ButtonTool2")
    Dim ButtonTool8 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("StartSync")
    Dim Appearance12 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim StateButtonTool1 As Synetors.Win.UltraWinToolbars.StateButtonTool = New Synetors.Win.UltraWinToolbars.StateButtonTool("ButtonTool3", "")
    Dim ButtonTool9 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("ButtonTool4")
    Dim ButtonTool10 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("ButtonTool5")
    Dim ButtonTool11 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("StopSync")
    Dim Appearance13 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool12 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("ButtonTool6")
    Dim Appearance14 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim LabelTool2 As Synetors.Win.UltraWinToolbars.LabelTool = New Synetors.Win.UltraWinToolbars.LabelTool("lblSyncState")
    Dim LabelTool3 As Synetors.Win.UltraWinToolbars.LabelTool = New Synetors.Win.UltraWinToolbars.LabelTool("SyncState")
    Dim ButtonTool13 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Start Sync")
    Dim Appearance15 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool14 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Stop Sync")
    Dim Appearance16 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool15 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("btnUpdater")
    Dim RibbonTab2 As Synetors.Win.UltraWinToolbars.RibbonTab = New Synetors.Win.UltraWinToolbars.RibbonTab("ribbonHome")
    Dim RibbonGroup2 As Synetors.Win.UltraWinToolbars.RibbonGroup = New Synetors.Win.UltraWinToolbars.RibbonGroup("ImportExport")
    Dim ButtonTool16 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Import")
    Dim ButtonTool17 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Export")
    Dim RibbonGroup3 As Synetors.Win.UltraWinToolbars.RibbonGroup = New Synetors.Win.UltraWinToolbars.RibbonGroup("Device Sync")
    Dim ButtonTool18 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("SyncDeviceDatabase")
    Dim RibbonGroup4 As Synetors.Win.UltraWinToolbars.RibbonGroup = New Synetors.Win.UltraWinToolbars.RibbonGroup("ribbonGroup1")
    Dim ButtonTool19 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Import")
    Dim Appearance17 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool20 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("Export")
    Dim Appearance18 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim ButtonTool21 As Synetors.Win.UltraWinToolbars.ButtonTool = New Synetors.Win.UltraWinToolbars.ButtonTool("SyncDeviceDatabase")
    Dim Appearance19 As Synetors.Win.Appearance = New Synetors.Win.Appearance()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
    Me.UltraGridExcelExporter1 = New Synetors.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
    Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
    Me.UltraRadialMenu1 = New Synetors.Win.UltraWinRadialMenu.UltraRadialMenu(Me.components)
    Me.UltraTabbedMdiManager1 = New Synetors.Win.UltraWinTabbedMdi.UltraTabbedMdiManager(Me.components)
    Me.UltraExplorerBar1 = New Synetors.Win.UltraWinExplorerBar.UltraExplorerBar()
    Me._frmMain_Toolbars_Dock_Area_Left = New Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea()
    Me._frmMain_Toolbars_Dock_Area_Right = New Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea()
    Me._frmMain_Toolbars_Dock_Area_Top = New Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea()
    Me._frmMain_Toolbars_Dock_Area_Bottom = New Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea()
    Me.UltraGridExcelExporter2 = New Synetors.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(Me.components)
    Me.tUpdateTimer = New System.Windows.Forms.Timer(Me.components)
    Me.llUpdateLabel = New System.Windows.Forms.LinkLabel()
    Me.utmToolbar = New Synetors.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
    Me.UltraToolbarsManager1 = New Synetors.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
    CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraRadialMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.utmToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'FileSystemWatcher1
    '
    Me.FileSystemWatcher1.EnableRaisingEvents = True
    Me.FileSystemWatcher1.SynchronizingObject = Me
    '
    'UltraRadialMenu1
    '
    Me.UltraRadialMenu1.OwningControl = Me
    '
    'UltraTabbedMdiManager1
    '
    Me.UltraTabbedMdiManager1.MdiParent = Me
    '
    'UltraExplorerBar1
    '
    Me.UltraExplorerBar1.Dock = System.Windows.Forms.DockStyle.Left
    UltraExplorerBarItem1.Key = "Products"
    Appearance1.Image = My.Resources.Resources.application
    UltraExplorerBarItem1.Settings.AppearancesLarge.Appearance = Appearance1
    Appearance2.Image = My.Resources.Resources.application
    UltraExplorerBarItem1.Settings.AppearancesSmall.Appearance = Appearance2
    UltraExplorerBarItem1.Text = "Products"
    UltraExplorerBarItem2.Key = "Vessels"
    Appearance3.Image = My.Resources.Resources.application
    UltraExplorerBarItem2.Settings.AppearancesSmall.Appearance = Appearance3
    UltraExplorerBarItem2.Text = "Vessels"
    UltraExplorerBarItem3.Key = "Materials"
    Appearance4.Image = My.Resources.Resources.application
    UltraExplorerBarItem3.Settings.AppearancesSmall.Appearance = Appearance4
    UltraExplorerBarItem3.Text = "Materials"
    UltraExplorerBarItem4.Key = "Ingredients"
    Appearance5.Image = My.Resources.Resources.application
    UltraExplorerBarItem4.Settings.AppearancesSmall.Appearance = Appearance5
    UltraExplorerBarItem4.Text = "Ingredients"
    UltraExplorerBarItem5.Key = "Users"
    Appearance6.Image = My.Resources.Resources.user_group
    UltraExplorerBarItem5.Settings.AppearancesSmall.Appearance = Appearance6
    UltraExplorerBarItem5.Text = "Users"
    UltraExplorerBarGroup1.Items.AddRange(New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarItem() {UltraExplorerBarItem1, UltraExplorerBarItem2, UltraExplorerBarItem3, UltraExplorerBarItem4, UltraExplorerBarItem5})
    Appearance7.ForeColor = System.Drawing.SystemColors.ButtonFace
    UltraExplorerBarGroup1.Settings.NotificationBadgeSettings.Appearance = Appearance7
    UltraExplorerBarGroup1.Text = "Main Menu"
    Me.UltraExplorerBar1.Groups.AddRange(New Synetors.Win.UltraWinExplorerBar.UltraExplorerBarGroup() {UltraExplorerBarGroup1})
    Me.UltraExplorerBar1.GroupSettings.Style = Synetors.Win.UltraWinExplorerBar.GroupStyle.Flat
    Me.UltraExplorerBar1.Location = New System.Drawing.Point(8, 162)
    Me.UltraExplorerBar1.Name = "UltraExplorerBar1"
    Me.UltraExplorerBar1.Size = New System.Drawing.Size(198, 272)
    Me.UltraExplorerBar1.Style = Synetors.Win.UltraWinExplorerBar.UltraExplorerBarStyle.Office2007
    Me.UltraExplorerBar1.TabIndex = 12
    Me.UltraExplorerBar1.ViewStyle = Synetors.Win.UltraWinExplorerBar.UltraExplorerBarViewStyle.Explorer
    '
    '_frmMain_Toolbars_Dock_Area_Left
    '
    Me._frmMain_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
    Me._frmMain_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
    Me._frmMain_Toolbars_Dock_Area_Left.DockedPosition = Synetors.Win.UltraWinToolbars.DockedPosition.Left
    Me._frmMain_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
    Me._frmMain_Toolbars_Dock_Area_Left.InitialResizeAreaExtent = 8
    Me._frmMain_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 162)
    Me._frmMain_Toolbars_Dock_Area_Left.Name = "_frmMain_Toolbars_Dock_Area_Left"
    Me._frmMain_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(8, 272)
    Me._frmMain_Toolbars_Dock_Area_Left.ToolbarsManager = Me.utmToolbar
    '
    '_frmMain_Toolbars_Dock_Area_Right
    '
    Me._frmMain_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
    Me._frmMain_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
    Me._frmMain_Toolbars_Dock_Area_Right.DockedPosition = Synetors.Win.UltraWinToolbars.DockedPosition.Right
    Me._frmMain_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
    Me._frmMain_Toolbars_Dock_Area_Right.InitialResizeAreaExtent = 8
    Me._frmMain_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(700, 162)
    Me._frmMain_Toolbars_Dock_Area_Right.Name = "_frmMain_Toolbars_Dock_Area_Right"
    Me._frmMain_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(8, 272)
    Me._frmMain_Toolbars_Dock_Area_Right.ToolbarsManager = Me.utmToolbar
    '
    '_frmMain_Toolbars_Dock_Area_Top
    '
    Me._frmMain_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
    Me._frmMain_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
    Me._frmMain_Toolbars_Dock_Area_Top.DockedPosition = Synetors.Win.UltraWinToolbars.DockedPosition.Top
    Me._frmMain_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
    Me._frmMain_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
    Me._frmMain_Toolbars_Dock_Area_Top.Name = "_frmMain_Toolbars_Dock_Area_Top"
    Me._frmMain_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(708, 162)
    Me._frmMain_Toolbars_Dock_Area_Top.ToolbarsManager = Me.utmToolbar
    '
    '_frmMain_Toolbars_Dock_Area_Bottom
    '
    Me._frmMain_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
    Me._frmMain_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
    Me._frmMain_Toolbars_Dock_Area_Bottom.DockedPosition = Synetors.Win.UltraWinToolbars.DockedPosition.Bottom
    Me._frmMain_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
    Me._frmMain_Toolbars_Dock_Area_Bottom.InitialResizeAreaExtent = 8
    Me._frmMain_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 434)
    Me._frmMain_Toolbars_Dock_Area_Bottom.Name = "_frmMain_Toolbars_Dock_Area_Bottom"
    Me._frmMain_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(708, 8)
    Me._frmMain_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.utmToolbar
    '
    'tUpdateTimer
    '
    Me.tUpdateTimer.Enabled = True
    Me.tUpdateTimer.Interval = 3600000
    '
    'llUpdateLabel
    '
    Me.llUpdateLabel.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.llUpdateLabel.Location = New System.Drawing.Point(0, 421)
    Me.llUpdateLabel.Name = "llUpdateLabel"
    Me.llUpdateLabel.Size = New System.Drawing.Size(708, 13)
    Me.llUpdateLabel.TabIndex = 17
    Me.llUpdateLabel.TabStop = True
    Me.llUpdateLabel.Text = "A newer version of Bratero is available. Click here to update."
    Me.llUpdateLabel.Visible = False
    '
    'utmToolbar
    '
    Me.utmToolbar.DesignerFlags = 1
    Me.utmToolbar.DockWithinContainer = Me
    Me.utmToolbar.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
    Me.utmToolbar.Ribbon.ApplicationMenuButtonImage = My.Resources.Resources.Logo_Circle_4x48
    Me.utmToolbar.Ribbon.Caption = ""
    RibbonTab1.Caption = "Home"
    RibbonGroup1.Caption = "Import/Export"
    ButtonTool1.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool1.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool2.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool2.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    RibbonGroup1.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2})
    RibbonGroup5.Caption = "Device Sync"
    ButtonTool22.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool22.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    RibbonGroup5.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool22})
    RibbonTab1.Groups.AddRange(New Synetors.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1, RibbonGroup5})
    Me.utmToolbar.Ribbon.NonInheritedRibbonTabs.AddRange(New Synetors.Win.UltraWinToolbars.RibbonTab() {RibbonTab1})
    Me.utmToolbar.Ribbon.TabItemToolbar.NonInheritedTools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {LabelTool1})
    Me.utmToolbar.Ribbon.Visible = True
    Me.utmToolbar.ShowFullMenusDelay = 500
    Appearance8.Image = My.Resources.Resources.application2
    ButtonTool3.SharedPropsInternal.AppearancesLarge.Appearance = Appearance8
    ButtonTool3.SharedPropsInternal.Caption = "Import"
    Appearance9.Image = My.Resources.Resources.application2
    ButtonTool4.SharedPropsInternal.AppearancesLarge.Appearance = Appearance9
    ButtonTool4.SharedPropsInternal.Caption = "Export"
    Appearance10.Image = My.Resources.Resources.PDA32
    ButtonTool5.SharedPropsInternal.AppearancesLarge.Appearance = Appearance10
    ButtonTool5.SharedPropsInternal.Caption = "Sync"
    Appearance11.Image = My.Resources.Resources.PDA32
    ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance11
    ButtonTool6.SharedPropsInternal.Caption = "StartSyncServer"
    ButtonTool7.SharedPropsInternal.Caption = "ButtonTool2"
    Appearance12.Image = My.Resources.Resources.PDA32
    ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance12
    ButtonTool8.SharedPropsInternal.Caption = "StartSync"
    ButtonTool9.SharedPropsInternal.Caption = "StartSync"
    ButtonTool10.SharedPropsInternal.Caption = "StopSync"
    Appearance13.Image = My.Resources.Resources.PDA32
    ButtonTool11.SharedPropsInternal.AppearancesSmall.Appearance = Appearance13
    ButtonTool11.SharedPropsInternal.Caption = "StopSync"
    Appearance14.Image = My.Resources.Resources.PDA32
    ButtonTool12.SharedPropsInternal.AppearancesSmall.Appearance = Appearance14
    ButtonTool12.SharedPropsInternal.Caption = "Start Sync"
    LabelTool2.SharedPropsInternal.Caption = "Sync Stopped"
    LabelTool2.SharedPropsInternal.DisplayStyle = Synetors.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
    LabelTool3.SharedPropsInternal.Caption = "Not Syncing"
    LabelTool3.SharedPropsInternal.DisplayStyle = Synetors.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
    Appearance15.Image = My.Resources.Resources.PDA32
    ButtonTool13.SharedPropsInternal.AppearancesSmall.Appearance = Appearance15
    ButtonTool13.SharedPropsInternal.Caption = "Start Sync"
    Appearance16.Image = My.Resources.Resources.PDA32
    ButtonTool14.SharedPropsInternal.AppearancesSmall.Appearance = Appearance16
    ButtonTool14.SharedPropsInternal.Caption = "Stop Sync"
    ButtonTool15.SharedPropsInternal.Caption = "Bratero is up to Date"
    ButtonTool15.SharedPropsInternal.DisplayStyle = Synetors.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
    Me.utmToolbar.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, ButtonTool7, ButtonTool8, StateButtonTool1, ButtonTool9, ButtonTool10, ButtonTool11, ButtonTool12, LabelTool2, LabelTool3, ButtonTool13, ButtonTool14, ButtonTool15})
    '
    'UltraToolbarsManager1
    '
    Me.UltraToolbarsManager1.DesignerFlags = 1
    Me.UltraToolbarsManager1.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
    Me.UltraToolbarsManager1.Office2007UICompatibility = False
    Me.UltraToolbarsManager1.Ribbon.ApplicationMenuButtonImage = My.Resources.Resources.Logo_Circle_4x48
    Me.UltraToolbarsManager1.Ribbon.Caption = ""
    RibbonTab2.Caption = "Home"
    RibbonGroup2.Caption = "Import/Export"
    ButtonTool16.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool16.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool17.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool17.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    RibbonGroup2.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool16, ButtonTool17})
    RibbonGroup3.Caption = "Device Sync"
    ButtonTool18.InstanceProps.MinimumSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    ButtonTool18.InstanceProps.PreferredSizeOnRibbon = Synetors.Win.UltraWinToolbars.RibbonToolSize.Large
    RibbonGroup3.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool18})
    RibbonGroup4.Caption = "ribbonGroup1"
    RibbonTab2.Groups.AddRange(New Synetors.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup2, RibbonGroup3, RibbonGroup4})
    Me.UltraToolbarsManager1.Ribbon.NonInheritedRibbonTabs.AddRange(New Synetors.Win.UltraWinToolbars.RibbonTab() {RibbonTab2})
    Me.UltraToolbarsManager1.Ribbon.Visible = True
    Me.UltraToolbarsManager1.ShowFullMenusDelay = 500
    Appearance17.Image = My.Resources.Resources.application2
    ButtonTool19.SharedPropsInternal.AppearancesLarge.Appearance = Appearance17
    ButtonTool19.SharedPropsInternal.Caption = "Import"
    Appearance18.Image = My.Resources.Resources.application2
    ButtonTool20.SharedPropsInternal.AppearancesLarge.Appearance = Appearance18
    ButtonTool20.SharedPropsInternal.Caption = "Export"
    Appearance19.Image = My.Resources.Resources.PDA32
    ButtonTool21.SharedPropsInternal.AppearancesLarge.Appearance = Appearance19
    ButtonTool21.SharedPropsInternal.Caption = "Sync"
    Me.UltraToolbarsManager1.Tools.AddRange(New Synetors.Win.UltraWinToolbars.ToolBase() {ButtonTool19, ButtonTool20, ButtonTool21})
    '
    'frmMain
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(708, 442)
    Me.Controls.Add(Me.llUpdateLabel)
    Me.Controls.Add(Me.UltraExplorerBar1)
    Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Left)
    Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Right)
    Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Bottom)
    Me.Controls.Add(Me._frmMain_Toolbars_Dock_Area_Top)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.IsMdiContainer = True
    Me.Margin = New System.Windows.Forms.Padding(2)
    Me.Name = "frmMain"
    Me.Text = "Bratero"
    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
    CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraRadialMenu1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraTabbedMdiManager1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.utmToolbar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraToolbarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
  Friend WithEvents UltraGridExcelExporter1 As Synetors.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
  Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
  Friend WithEvents UltraRadialMenu1 As Synetors.Win.UltraWinRadialMenu.UltraRadialMenu
  Friend WithEvents UltraTabbedMdiManager1 As Synetors.Win.UltraWinTabbedMdi.UltraTabbedMdiManager
  Friend WithEvents UltraExplorerBar1 As Synetors.Win.UltraWinExplorerBar.UltraExplorerBar
  Friend WithEvents _frmMain_Toolbars_Dock_Area_Left As Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea
  Friend WithEvents utmToolbar As Synetors.Win.UltraWinToolbars.UltraToolbarsManager
  Friend WithEvents _frmMain_Toolbars_Dock_Area_Right As Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea
  Friend WithEvents _frmMain_Toolbars_Dock_Area_Bottom As Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea
  Friend WithEvents _frmMain_Toolbars_Dock_Area_Top As Synetors.Win.UltraWinToolbars.UltraToolbarsDockArea
  Friend WithEvents UltraGridExcelExporter2 As Synetors.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
  Friend WithEvents UltraToolbarsManager1 As Synetors.Win.UltraWinToolbars.UltraToolbarsManager
  Friend WithEvents tUpdateTimer As System.Windows.Forms.Timer
  Friend WithEvents llUpdateLabel As System.Windows.Forms.LinkLabel

End Class
