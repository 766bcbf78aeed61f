<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.toolSelect = New System.Windows.Forms.ToolStripButton()
        Me.toolMove = New System.Windows.Forms.ToolStripButton()
        Me.toolInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolZoomUp = New System.Windows.Forms.ToolStripButton()
        Me.toolZoomDown = New System.Windows.Forms.ToolStripButton()
        Me.toolMapType = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolMarker = New System.Windows.Forms.ToolStripButton()
        Me.toolLabel = New System.Windows.Forms.ToolStripButton()
        Me.toolScale = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolCircle = New System.Windows.Forms.ToolStripButton()
        Me.toolRect = New System.Windows.Forms.ToolStripButton()
        Me.toolPolygon = New System.Windows.Forms.ToolStripButton()
        Me.toolMeasure = New System.Windows.Forms.ToolStripButton()
        Me.toolReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolSearchProperty = New System.Windows.Forms.ToolStripButton()
        Me.toolAddress = New System.Windows.Forms.ToolStripButton()
        Me.toolSearchMap = New System.Windows.Forms.ToolStripButton()
        Me.toolRouteSearch = New System.Windows.Forms.ToolStripButton()
        Me.toolLayer = New System.Windows.Forms.ToolStripButton()
        Me.toolUserTable = New System.Windows.Forms.ToolStripComboBox()
        Me.toolFilterUserData = New System.Windows.Forms.ToolStripButton()
        Me.toolImport = New System.Windows.Forms.ToolStripButton()
        Me.toolExcel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolPrint = New System.Windows.Forms.ToolStripButton()
        Me.toolSaveGraphics = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tspLoadMap = New System.Windows.Forms.ToolStripProgressBar()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.pnlMap = New System.Windows.Forms.Panel()
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.picData = New System.Windows.Forms.PictureBox()
        Me.picScale = New System.Windows.Forms.PictureBox()
        Me.picGrub = New System.Windows.Forms.PictureBox()
        Me.cmdZoomUp = New System.Windows.Forms.Button()
        Me.cmdZoomDown = New System.Windows.Forms.Button()
        Me.cmdListView = New System.Windows.Forms.Button()
        Me.cmdUserView = New System.Windows.Forms.Button()
        Me.pnlUserData = New System.Windows.Forms.Panel()
        Me.lblUserData = New System.Windows.Forms.Label()
        Me.dgvUserTable = New System.Windows.Forms.DataGridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lblPropertyList = New System.Windows.Forms.Label()
        Me.dgvProperty = New System.Windows.Forms.DataGridView()
        Me.dgvTerm = New System.Windows.Forms.DataGridView()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmiReDraw = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmiSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.prnDocument = New System.Drawing.Printing.PrintDocument()
        Me.prnDialog = New System.Windows.Forms.PrintDialog()
        Me.prvDialog = New System.Windows.Forms.PrintPreviewDialog()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.cmsMenu.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.pnlMap.SuspendLayout()
        Me.pnlUserData.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrub, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvUserTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTerm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1280, 24)
        Me.MenuStrip.TabIndex = 0
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintSetupToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Text = "ファイル(&F)"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Text = "新規作成(&N)"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Text = "開く(&O)"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "上書き保存(&S)"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Text = "名前を付けて保存(&A)"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.Text = "印刷(&P)"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Text = "印刷プレビュー(&V)"
        '
        'PrintSetupToolStripMenuItem
        '
        Me.PrintSetupToolStripMenuItem.Name = "PrintSetupToolStripMenuItem"
        Me.PrintSetupToolStripMenuItem.Text = "プリンターの設定(&U)"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "終了(&X)"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSelect, Me.toolMove, Me.toolInfo, Me.ToolStripSeparator1, Me.toolZoomUp, Me.toolZoomDown, Me.toolMapType, Me.ToolStripSeparator2, Me.toolMarker, Me.toolLabel, Me.toolScale, Me.ToolStripSeparator9, Me.toolCircle, Me.toolRect, Me.toolPolygon, Me.toolMeasure, Me.toolReset, Me.ToolStripSeparator6, Me.toolSearchProperty, Me.toolAddress, Me.toolSearchMap, Me.toolRouteSearch, Me.toolLayer, Me.toolUserTable, Me.toolFilterUserData, Me.toolImport, Me.toolExcel, Me.ToolStripSeparator7, Me.toolPrint, Me.toolSaveGraphics})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(1280, 25)
        Me.ToolStrip.TabIndex = 1
        '
        'toolSelect
        '
        Me.toolSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolSelect.Name = "toolSelect"
        Me.toolSelect.Text = "選択"
        Me.toolSelect.ToolTipText = "選択"
        '
        'toolMove
        '
        Me.toolMove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolMove.Name = "toolMove"
        Me.toolMove.Text = "移動"
        Me.toolMove.ToolTipText = "移動"
        '
        'toolInfo
        '
        Me.toolInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolInfo.Name = "toolInfo"
        Me.toolInfo.Text = "情報"
        Me.toolInfo.ToolTipText = "情報"
        '
        'toolZoomUp
        '
        Me.toolZoomUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolZoomUp.Name = "toolZoomUp"
        Me.toolZoomUp.Text = "拡大"
        Me.toolZoomUp.ToolTipText = "拡大"
        '
        'toolZoomDown
        '
        Me.toolZoomDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolZoomDown.Name = "toolZoomDown"
        Me.toolZoomDown.Text = "縮小"
        Me.toolZoomDown.ToolTipText = "縮小"
        '
        'toolMarker
        '
        Me.toolMarker.Checked = True
        Me.toolMarker.CheckOnClick = True
        Me.toolMarker.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolMarker.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolMarker.Name = "toolMarker"
        Me.toolMarker.Text = "マーカー"
        Me.toolMarker.ToolTipText = "マーカー"
        '
        'toolLabel
        '
        Me.toolLabel.Checked = True
        Me.toolLabel.CheckOnClick = True
        Me.toolLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolLabel.Name = "toolLabel"
        Me.toolLabel.Text = "ラベル"
        Me.toolLabel.ToolTipText = "ラベル"
        '
        'toolScale
        '
        Me.toolScale.Checked = True
        Me.toolScale.CheckOnClick = True
        Me.toolScale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.toolScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolScale.Name = "toolScale"
        Me.toolScale.Text = "尺度"
        Me.toolScale.ToolTipText = "尺度"
        '
        'toolCircle
        '
        Me.toolCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolCircle.Name = "toolCircle"
        Me.toolCircle.Text = "円"
        Me.toolCircle.ToolTipText = "円"
        '
        'toolRect
        '
        Me.toolRect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolRect.Name = "toolRect"
        Me.toolRect.Text = "矩形"
        Me.toolRect.ToolTipText = "矩形"
        '
        'toolPolygon
        '
        Me.toolPolygon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolPolygon.Name = "toolPolygon"
        Me.toolPolygon.Text = "多角形"
        Me.toolPolygon.ToolTipText = "多角形"
        '
        'toolMeasure
        '
        Me.toolMeasure.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolMeasure.Name = "toolMeasure"
        Me.toolMeasure.Text = "計測"
        Me.toolMeasure.ToolTipText = "計測"
        '
        'toolReset
        '
        Me.toolReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolReset.Name = "toolReset"
        Me.toolReset.Text = "リセット"
        Me.toolReset.ToolTipText = "リセット"
        '
        'toolSearchProperty
        '
        Me.toolSearchProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolSearchProperty.Name = "toolSearchProperty"
        Me.toolSearchProperty.Text = "物件検索"
        Me.toolSearchProperty.ToolTipText = "物件検索"
        '
        'toolAddress
        '
        Me.toolAddress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolAddress.Name = "toolAddress"
        Me.toolAddress.Text = "住所検索"
        Me.toolAddress.ToolTipText = "住所検索"
        '
        'toolSearchMap
        '
        Me.toolSearchMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolSearchMap.Name = "toolSearchMap"
        Me.toolSearchMap.Text = "地図検索"
        Me.toolSearchMap.ToolTipText = "地図検索"
        Me.toolSearchMap.Visible = False
        '
        'toolRouteSearch
        '
        Me.toolRouteSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolRouteSearch.Name = "toolRouteSearch"
        Me.toolRouteSearch.Text = "経路検索"
        Me.toolRouteSearch.ToolTipText = "経路検索"
        Me.toolRouteSearch.Visible = False
        '
        'toolLayer
        '
        Me.toolLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolLayer.Name = "toolLayer"
        Me.toolLayer.Text = "レイヤー"
        Me.toolLayer.ToolTipText = "レイヤー"
        '
        'toolFilterUserData
        '
        Me.toolFilterUserData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolFilterUserData.Name = "toolFilterUserData"
        Me.toolFilterUserData.Text = "絞込み"
        Me.toolFilterUserData.ToolTipText = "絞込み"
        '
        'toolImport
        '
        Me.toolImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolImport.Name = "toolImport"
        Me.toolImport.Text = "インポート"
        Me.toolImport.ToolTipText = "インポート"
        '
        'toolExcel
        '
        Me.toolExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolExcel.Name = "toolExcel"
        Me.toolExcel.Text = "Excel出力"
        Me.toolExcel.ToolTipText = "Excel出力"
        '
        'toolPrint
        '
        Me.toolPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolPrint.Name = "toolPrint"
        Me.toolPrint.Text = "印刷"
        Me.toolPrint.ToolTipText = "印刷"
        '
        'toolSaveGraphics
        '
        Me.toolSaveGraphics.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolSaveGraphics.Name = "toolSaveGraphics"
        Me.toolSaveGraphics.Text = "画像保存"
        Me.toolSaveGraphics.ToolTipText = "画像保存"
        '
        'toolMapType
        '
        Me.toolMapType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.toolMapType.Name = "toolMapType"
        Me.toolMapType.Size = New System.Drawing.Size(110, 25)
        Me.toolMapType.ToolTipText = "地図の種類"
        '
        'toolUserTable
        '
        Me.toolUserTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.toolUserTable.Name = "toolUserTable"
        Me.toolUserTable.Size = New System.Drawing.Size(120, 25)
        Me.toolUserTable.ToolTipText = "ユーザーデータ"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspLoadMap})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 778)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1280, 22)
        Me.StatusStrip.TabIndex = 3
        '
        'tspLoadMap
        '
        Me.tspLoadMap.Name = "tspLoadMap"
        Me.tspLoadMap.Size = New System.Drawing.Size(200, 16)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1MinSize = 0
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1280, 729)
        Me.SplitContainer1.SplitterDistance = 480
        Me.SplitContainer1.TabIndex = 2
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1MinSize = 0
        Me.SplitContainer3.Panel2MinSize = 0
        Me.SplitContainer3.Panel1.Controls.Add(Me.pnlMap)
        Me.SplitContainer3.Panel2.Controls.Add(Me.pnlUserData)
        Me.SplitContainer3.Size = New System.Drawing.Size(1280, 480)
        Me.SplitContainer3.SplitterDistance = 1276
        Me.SplitContainer3.TabIndex = 0
        '
        'pnlMap
        '
        Me.pnlMap.Controls.Add(Me.cmdUserView)
        Me.pnlMap.Controls.Add(Me.cmdListView)
        Me.pnlMap.Controls.Add(Me.cmdZoomDown)
        Me.pnlMap.Controls.Add(Me.cmdZoomUp)
        Me.pnlMap.Controls.Add(Me.picScale)
        Me.pnlMap.Controls.Add(Me.picMap)
        Me.pnlMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMap.Location = New System.Drawing.Point(0, 0)
        Me.pnlMap.Name = "pnlMap"
        Me.pnlMap.Size = New System.Drawing.Size(1276, 480)
        Me.pnlMap.TabIndex = 0
        '
        'picMap
        '
        Me.picMap.BackColor = System.Drawing.Color.White
        Me.picMap.ContextMenuStrip = Me.cmsMenu
        Me.picMap.Controls.Add(Me.picData)
        Me.picMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picMap.Location = New System.Drawing.Point(0, 0)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(1276, 480)
        Me.picMap.TabIndex = 0
        Me.picMap.TabStop = False
        '
        'picData
        '
        Me.picData.BackColor = System.Drawing.Color.Transparent
        Me.picData.ContextMenuStrip = Me.cmsMenu
        Me.picData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picData.Location = New System.Drawing.Point(0, 0)
        Me.picData.Name = "picData"
        Me.picData.Size = New System.Drawing.Size(1276, 480)
        Me.picData.TabIndex = 0
        Me.picData.TabStop = False
        '
        'picScale
        '
        Me.picScale.BackColor = System.Drawing.Color.Transparent
        Me.picScale.Location = New System.Drawing.Point(1206, 445)
        Me.picScale.Name = "picScale"
        Me.picScale.Size = New System.Drawing.Size(60, 35)
        Me.picScale.TabIndex = 1
        Me.picScale.TabStop = False
        Me.picScale.Visible = False
        '
        'picGrub
        '
        Me.picGrub.Location = New System.Drawing.Point(0, 0)
        Me.picGrub.Name = "picGrub"
        Me.picGrub.Size = New System.Drawing.Size(16, 16)
        Me.picGrub.TabIndex = 0
        Me.picGrub.TabStop = False
        Me.picGrub.Visible = False
        '
        'cmdZoomUp
        '
        Me.cmdZoomUp.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
        Me.cmdZoomUp.Location = New System.Drawing.Point(10, 10)
        Me.cmdZoomUp.Name = "cmdZoomUp"
        Me.cmdZoomUp.Size = New System.Drawing.Size(24, 24)
        Me.cmdZoomUp.TabIndex = 2
        Me.cmdZoomUp.Text = "＋"
        Me.cmdZoomUp.UseVisualStyleBackColor = True
        Me.ToolTip.SetToolTip(Me.cmdZoomUp, "拡大")
        '
        'cmdZoomDown
        '
        Me.cmdZoomDown.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
        Me.cmdZoomDown.Location = New System.Drawing.Point(10, 40)
        Me.cmdZoomDown.Name = "cmdZoomDown"
        Me.cmdZoomDown.Size = New System.Drawing.Size(24, 24)
        Me.cmdZoomDown.TabIndex = 2
        Me.cmdZoomDown.Text = "－"
        Me.cmdZoomDown.UseVisualStyleBackColor = True
        Me.ToolTip.SetToolTip(Me.cmdZoomDown, "縮小")
        '
        'cmdListView
        '
        Me.cmdListView.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdListView.Location = New System.Drawing.Point(626, 456)
        Me.cmdListView.Name = "cmdListView"
        Me.cmdListView.Size = New System.Drawing.Size(24, 24)
        Me.cmdListView.TabIndex = 2
        Me.cmdListView.Text = "↓"
        Me.cmdListView.UseVisualStyleBackColor = True
        Me.ToolTip.SetToolTip(Me.cmdListView, "物件一覧の表示／非表示")
        '
        'cmdUserView
        '
        Me.cmdUserView.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdUserView.Location = New System.Drawing.Point(1250, 228)
        Me.cmdUserView.Name = "cmdUserView"
        Me.cmdUserView.Size = New System.Drawing.Size(24, 24)
        Me.cmdUserView.TabIndex = 2
        Me.cmdUserView.Text = "←"
        Me.cmdUserView.UseVisualStyleBackColor = True
        Me.ToolTip.SetToolTip(Me.cmdUserView, "ユーザーデータの表示／非表示")
        '
        'pnlUserData
        '
        Me.pnlUserData.Controls.Add(Me.dgvUserTable)
        Me.pnlUserData.Controls.Add(Me.lblUserData)
        Me.pnlUserData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlUserData.Location = New System.Drawing.Point(0, 0)
        Me.pnlUserData.Name = "pnlUserData"
        Me.pnlUserData.Size = New System.Drawing.Size(0, 420)
        Me.pnlUserData.TabIndex = 0
        Me.pnlUserData.Visible = False
        '
        'lblUserData
        '
        Me.lblUserData.BackColor = System.Drawing.Color.MediumBlue
        Me.lblUserData.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUserData.ForeColor = System.Drawing.Color.White
        Me.lblUserData.Name = "lblUserData"
        Me.lblUserData.Size = New System.Drawing.Size(0, 18)
        Me.lblUserData.TabIndex = 0
        Me.lblUserData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgvUserTable
        '
        Me.dgvUserTable.AllowUserToAddRows = False
        Me.dgvUserTable.AllowUserToDeleteRows = False
        Me.dgvUserTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUserTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUserTable.Name = "dgvUserTable"
        Me.dgvUserTable.ReadOnly = True
        Me.dgvUserTable.RowHeadersVisible = False
        Me.dgvUserTable.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUserTable.TabIndex = 1
        '
        'dgvProperty
        '
        Me.dgvProperty.AllowUserToAddRows = False
        Me.dgvProperty.AllowUserToDeleteRows = False
        Me.dgvProperty.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProperty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvProperty.Name = "dgvProperty"
        Me.dgvProperty.ReadOnly = True
        Me.dgvProperty.RowHeadersVisible = False
        Me.dgvProperty.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProperty.TabIndex = 1
        '
        'dgvTerm
        '
        Me.dgvTerm.AllowUserToAddRows = False
        Me.dgvTerm.AllowUserToDeleteRows = False
        Me.dgvTerm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTerm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTerm.Name = "dgvTerm"
        Me.dgvTerm.ReadOnly = True
        Me.dgvTerm.RowHeadersVisible = False
        Me.dgvTerm.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTerm.TabIndex = 1
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1MinSize = 0
        Me.SplitContainer2.Panel2MinSize = 0
        Me.SplitContainer2.Panel1.Controls.Add(Me.dgvProperty)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblPropertyList)
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvTerm)
        Me.SplitContainer2.Size = New System.Drawing.Size(1280, 245)
        Me.SplitContainer2.SplitterDistance = 760
        Me.SplitContainer2.TabIndex = 0
        '
        'lblPropertyList
        '
        Me.lblPropertyList.BackColor = System.Drawing.Color.MediumBlue
        Me.lblPropertyList.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPropertyList.ForeColor = System.Drawing.Color.White
        Me.lblPropertyList.Name = "lblPropertyList"
        Me.lblPropertyList.Size = New System.Drawing.Size(600, 18)
        Me.lblPropertyList.TabIndex = 0
        Me.lblPropertyList.Text = "物件一覧"
        Me.lblPropertyList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmsMenu
        '
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmiReDraw, Me.ToolStripSeparator8, Me.cmiSave})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(150, 54)
        '
        'cmiReDraw
        '
        Me.cmiReDraw.Name = "cmiReDraw"
        Me.cmiReDraw.Text = "再描画"
        '
        'cmiSave
        '
        Me.cmiSave.Name = "cmiSave"
        Me.cmiSave.Text = "地図画像の保存"
        '
        'prnDocument
        '
        Me.prnDocument.DocumentName = "地図"
        '
        'prnDialog
        '
        Me.prnDialog.Document = Me.prnDocument
        Me.prnDialog.UseEXDialog = True
        '
        'prvDialog
        '
        Me.prvDialog.Document = Me.prnDocument
        Me.prvDialog.Name = "prvDialog"
        Me.prvDialog.Visible = False
        '
        'bgWorker
        '
        Me.bgWorker.WorkerReportsProgress = True
        Me.bgWorker.WorkerSupportsCancellation = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.Text = "物件調査マップ"
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvUserTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMap.ResumeLayout(False)
        Me.pnlUserData.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents toolSaveGraphics As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolScale As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolLabel As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolSearchMap As System.Windows.Forms.ToolStripButton
    Private WithEvents toolMarker As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolCircle As System.Windows.Forms.ToolStripButton
    Friend WithEvents prnDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents toolRect As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolRouteSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents prnDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents toolLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolPolygon As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolAddress As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolZoomUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolZoomDown As System.Windows.Forms.ToolStripButton
    Private WithEvents toolSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents toolMove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents prvDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlMap As System.Windows.Forms.Panel
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents picGrub As System.Windows.Forms.PictureBox
    Friend WithEvents toolMapType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents picData As System.Windows.Forms.PictureBox
    Friend WithEvents tspLoadMap As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmdZoomUp As System.Windows.Forms.Button
    Friend WithEvents cmdZoomDown As System.Windows.Forms.Button
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmiReDraw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmiSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolMeasure As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgvProperty As System.Windows.Forms.DataGridView
    Friend WithEvents lblPropertyList As System.Windows.Forms.Label
    Friend WithEvents toolSearchProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolFilterUserData As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
End Class
