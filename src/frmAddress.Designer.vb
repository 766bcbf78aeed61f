<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddress))
        Me.tacAddress = New System.Windows.Forms.TabControl
        Me.tabAddress = New System.Windows.Forms.TabPage
        Me.lstTown = New System.Windows.Forms.ListBox
        Me.lblTown = New System.Windows.Forms.Label
        Me.lstCity = New System.Windows.Forms.ListBox
        Me.lblCity = New System.Windows.Forms.Label
        Me.cmbPref = New System.Windows.Forms.ComboBox
        Me.lblPref = New System.Windows.Forms.Label
        Me.tabStation = New System.Windows.Forms.TabPage
        Me.pnlSearchStation = New System.Windows.Forms.Panel
        Me.lstSearchStation = New System.Windows.Forms.ListBox
        Me.cmdStationSearch = New System.Windows.Forms.Button
        Me.txtStation = New System.Windows.Forms.TextBox
        Me.lblExplanation = New System.Windows.Forms.Label
        Me.lblSearch = New System.Windows.Forms.Label
        Me.lstStation = New System.Windows.Forms.ListBox
        Me.lblStation = New System.Windows.Forms.Label
        Me.cmbRail = New System.Windows.Forms.ComboBox
        Me.lblRail = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdMove = New System.Windows.Forms.Button
        Me.tacAddress.SuspendLayout()
        Me.tabAddress.SuspendLayout()
        Me.tabStation.SuspendLayout()
        Me.pnlSearchStation.SuspendLayout()
        Me.SuspendLayout()
        '
        'tacAddress
        '
        Me.tacAddress.Controls.Add(Me.tabAddress)
        Me.tacAddress.Controls.Add(Me.tabStation)
        Me.tacAddress.Location = New System.Drawing.Point(12, 12)
        Me.tacAddress.Name = "tacAddress"
        Me.tacAddress.SelectedIndex = 0
        Me.tacAddress.Size = New System.Drawing.Size(530, 302)
        Me.tacAddress.TabIndex = 0
        '
        'tabAddress
        '
        Me.tabAddress.Controls.Add(Me.lstTown)
        Me.tabAddress.Controls.Add(Me.lblTown)
        Me.tabAddress.Controls.Add(Me.lstCity)
        Me.tabAddress.Controls.Add(Me.lblCity)
        Me.tabAddress.Controls.Add(Me.cmbPref)
        Me.tabAddress.Controls.Add(Me.lblPref)
        Me.tabAddress.Location = New System.Drawing.Point(4, 21)
        Me.tabAddress.Name = "tabAddress"
        Me.tabAddress.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAddress.Size = New System.Drawing.Size(522, 277)
        Me.tabAddress.TabIndex = 0
        Me.tabAddress.Text = "住所検索"
        Me.tabAddress.UseVisualStyleBackColor = True
        '
        'lstTown
        '
        Me.lstTown.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstTown.FormattingEnabled = True
        Me.lstTown.ItemHeight = 15
        Me.lstTown.Location = New System.Drawing.Point(283, 41)
        Me.lstTown.Name = "lstTown"
        Me.lstTown.Size = New System.Drawing.Size(233, 154)
        Me.lstTown.TabIndex = 3
        '
        'lblTown
        '
        Me.lblTown.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTown.Location = New System.Drawing.Point(280, 15)
        Me.lblTown.Name = "lblTown"
        Me.lblTown.Size = New System.Drawing.Size(87, 23)
        Me.lblTown.TabIndex = 4
        Me.lblTown.Text = "町名"
        Me.lblTown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstCity
        '
        Me.lstCity.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstCity.FormattingEnabled = True
        Me.lstCity.ItemHeight = 15
        Me.lstCity.Location = New System.Drawing.Point(9, 94)
        Me.lstCity.Name = "lstCity"
        Me.lstCity.Size = New System.Drawing.Size(233, 169)
        Me.lstCity.TabIndex = 2
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCity.Location = New System.Drawing.Point(6, 67)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(87, 23)
        Me.lblCity.TabIndex = 2
        Me.lblCity.Text = "市区町村名"
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbPref
        '
        Me.cmbPref.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPref.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbPref.FormattingEnabled = True
        Me.cmbPref.Location = New System.Drawing.Point(9, 41)
        Me.cmbPref.Name = "cmbPref"
        Me.cmbPref.Size = New System.Drawing.Size(233, 23)
        Me.cmbPref.TabIndex = 1
        '
        'lblPref
        '
        Me.lblPref.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPref.Location = New System.Drawing.Point(6, 15)
        Me.lblPref.Name = "lblPref"
        Me.lblPref.Size = New System.Drawing.Size(87, 23)
        Me.lblPref.TabIndex = 0
        Me.lblPref.Text = "都道府県名"
        Me.lblPref.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabStation
        '
        Me.tabStation.Controls.Add(Me.pnlSearchStation)
        Me.tabStation.Controls.Add(Me.lstStation)
        Me.tabStation.Controls.Add(Me.lblStation)
        Me.tabStation.Controls.Add(Me.cmbRail)
        Me.tabStation.Controls.Add(Me.lblRail)
        Me.tabStation.Location = New System.Drawing.Point(4, 21)
        Me.tabStation.Name = "tabStation"
        Me.tabStation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabStation.Size = New System.Drawing.Size(522, 277)
        Me.tabStation.TabIndex = 1
        Me.tabStation.Text = "駅検索"
        Me.tabStation.UseVisualStyleBackColor = True
        '
        'pnlSearchStation
        '
        Me.pnlSearchStation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSearchStation.Controls.Add(Me.lstSearchStation)
        Me.pnlSearchStation.Controls.Add(Me.cmdStationSearch)
        Me.pnlSearchStation.Controls.Add(Me.txtStation)
        Me.pnlSearchStation.Controls.Add(Me.lblExplanation)
        Me.pnlSearchStation.Controls.Add(Me.lblSearch)
        Me.pnlSearchStation.Location = New System.Drawing.Point(268, 41)
        Me.pnlSearchStation.Name = "pnlSearchStation"
        Me.pnlSearchStation.Size = New System.Drawing.Size(248, 222)
        Me.pnlSearchStation.TabIndex = 8
        '
        'lstSearchStation
        '
        Me.lstSearchStation.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstSearchStation.FormattingEnabled = True
        Me.lstSearchStation.ItemHeight = 15
        Me.lstSearchStation.Location = New System.Drawing.Point(6, 105)
        Me.lstSearchStation.Name = "lstSearchStation"
        Me.lstSearchStation.Size = New System.Drawing.Size(233, 109)
        Me.lstSearchStation.TabIndex = 8
        '
        'cmdStationSearch
        '
        Me.cmdStationSearch.Location = New System.Drawing.Point(169, 77)
        Me.cmdStationSearch.Name = "cmdStationSearch"
        Me.cmdStationSearch.Size = New System.Drawing.Size(70, 22)
        Me.cmdStationSearch.TabIndex = 7
        Me.cmdStationSearch.Text = "検索"
        Me.cmdStationSearch.UseVisualStyleBackColor = True
        '
        'txtStation
        '
        Me.txtStation.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtStation.Location = New System.Drawing.Point(6, 52)
        Me.txtStation.Name = "txtStation"
        Me.txtStation.Size = New System.Drawing.Size(233, 19)
        Me.txtStation.TabIndex = 6
        '
        'lblExplanation
        '
        Me.lblExplanation.AutoSize = True
        Me.lblExplanation.Location = New System.Drawing.Point(4, 33)
        Me.lblExplanation.Name = "lblExplanation"
        Me.lblExplanation.Size = New System.Drawing.Size(156, 12)
        Me.lblExplanation.TabIndex = 1
        Me.lblExplanation.Text = "検索する駅名を入力してください"
        '
        'lblSearch
        '
        Me.lblSearch.BackColor = System.Drawing.Color.MediumSlateBlue
        Me.lblSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSearch.ForeColor = System.Drawing.Color.White
        Me.lblSearch.Location = New System.Drawing.Point(0, 0)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(246, 23)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "駅名検索"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lstStation
        '
        Me.lstStation.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstStation.FormattingEnabled = True
        Me.lstStation.ItemHeight = 15
        Me.lstStation.Location = New System.Drawing.Point(9, 94)
        Me.lstStation.Name = "lstStation"
        Me.lstStation.Size = New System.Drawing.Size(233, 169)
        Me.lstStation.TabIndex = 5
        '
        'lblStation
        '
        Me.lblStation.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStation.Location = New System.Drawing.Point(6, 68)
        Me.lblStation.Name = "lblStation"
        Me.lblStation.Size = New System.Drawing.Size(87, 23)
        Me.lblStation.TabIndex = 6
        Me.lblStation.Text = "駅名"
        Me.lblStation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbRail
        '
        Me.cmbRail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRail.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbRail.FormattingEnabled = True
        Me.cmbRail.Location = New System.Drawing.Point(9, 41)
        Me.cmbRail.Name = "cmbRail"
        Me.cmbRail.Size = New System.Drawing.Size(233, 23)
        Me.cmbRail.Sorted = True
        Me.cmbRail.TabIndex = 4
        '
        'lblRail
        '
        Me.lblRail.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRail.Location = New System.Drawing.Point(6, 15)
        Me.lblRail.Name = "lblRail"
        Me.lblRail.Size = New System.Drawing.Size(87, 23)
        Me.lblRail.TabIndex = 4
        Me.lblRail.Text = "沿線名"
        Me.lblRail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(451, 320)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(91, 35)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdMove
        '
        Me.cmdMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMove.Location = New System.Drawing.Point(354, 320)
        Me.cmdMove.Name = "cmdMove"
        Me.cmdMove.Size = New System.Drawing.Size(91, 35)
        Me.cmdMove.TabIndex = 9
        Me.cmdMove.Text = "地図"
        Me.cmdMove.UseVisualStyleBackColor = True
        '
        'frmAddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(554, 360)
        Me.Controls.Add(Me.cmdMove)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.tacAddress)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmAddress"
        Me.TopMost = True
        Me.tacAddress.ResumeLayout(False)
        Me.tabAddress.ResumeLayout(False)
        Me.tabStation.ResumeLayout(False)
        Me.pnlSearchStation.ResumeLayout(False)
        Me.pnlSearchStation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tacAddress As System.Windows.Forms.TabControl
    Friend WithEvents tabAddress As System.Windows.Forms.TabPage
    Friend WithEvents tabStation As System.Windows.Forms.TabPage
    Friend WithEvents lblPref As System.Windows.Forms.Label
    Friend WithEvents cmbPref As System.Windows.Forms.ComboBox
    Friend WithEvents lstCity As System.Windows.Forms.ListBox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents lstTown As System.Windows.Forms.ListBox
    Friend WithEvents lblTown As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdMove As System.Windows.Forms.Button
    Friend WithEvents lstStation As System.Windows.Forms.ListBox
    Friend WithEvents lblStation As System.Windows.Forms.Label
    Friend WithEvents cmbRail As System.Windows.Forms.ComboBox
    Friend WithEvents lblRail As System.Windows.Forms.Label
    Friend WithEvents pnlSearchStation As System.Windows.Forms.Panel
    Friend WithEvents lblExplanation As System.Windows.Forms.Label
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents cmdStationSearch As System.Windows.Forms.Button
    Friend WithEvents txtStation As System.Windows.Forms.TextBox
    Friend WithEvents lstSearchStation As System.Windows.Forms.ListBox
End Class
