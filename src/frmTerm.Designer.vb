<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTerm))
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblTerm = New System.Windows.Forms.Label()
        Me.lblFloorOthers = New System.Windows.Forms.Label()
        Me.txtFloorOthers = New System.Windows.Forms.TextBox()
        Me.lblFloorDeposit = New System.Windows.Forms.Label()
        Me.txtFloorDeposit = New System.Windows.Forms.TextBox()
        Me.lblFloorFunds = New System.Windows.Forms.Label()
        Me.txtFloorFunds = New System.Windows.Forms.TextBox()
        Me.lblFloorSell = New System.Windows.Forms.Label()
        Me.txtFloorSell = New System.Windows.Forms.TextBox()
        Me.lblFloorAdminCost = New System.Windows.Forms.Label()
        Me.txtFloorAdminCost = New System.Windows.Forms.TextBox()
        Me.lblFloorPlan = New System.Windows.Forms.Label()
        Me.txtFloorPlan = New System.Windows.Forms.TextBox()
        Me.lblFloorArea = New System.Windows.Forms.Label()
        Me.txtFloorArea = New System.Windows.Forms.TextBox()
        Me.lblFloorPrice = New System.Windows.Forms.Label()
        Me.txtFloorPrice = New System.Windows.Forms.TextBox()
        Me.lblFloorMostPrice = New System.Windows.Forms.Label()
        Me.txtFloorMostPrice = New System.Windows.Forms.TextBox()
        Me.txtTermName = New System.Windows.Forms.TextBox()
        Me.lblTermName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(340, 194)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 28)
        Me.cmdClose.TabIndex = 16
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblTerm
        '
        Me.lblTerm.BackColor = System.Drawing.Color.MediumBlue
        Me.lblTerm.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTerm.ForeColor = System.Drawing.Color.White
        Me.lblTerm.Location = New System.Drawing.Point(0, 0)
        Me.lblTerm.Name = "lblTerm"
        Me.lblTerm.Size = New System.Drawing.Size(427, 18)
        Me.lblTerm.TabIndex = 88
        Me.lblTerm.Text = "販売期概要"
        Me.lblTerm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFloorOthers
        '
        Me.lblFloorOthers.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorOthers.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorOthers.Location = New System.Drawing.Point(6, 146)
        Me.lblFloorOthers.Name = "lblFloorOthers"
        Me.lblFloorOthers.Size = New System.Drawing.Size(73, 42)
        Me.lblFloorOthers.TabIndex = 107
        Me.lblFloorOthers.Text = "その他の費用"
        Me.lblFloorOthers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorOthers
        '
        Me.txtFloorOthers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorOthers.Location = New System.Drawing.Point(85, 146)
        Me.txtFloorOthers.Multiline = True
        Me.txtFloorOthers.Name = "txtFloorOthers"
        Me.txtFloorOthers.Size = New System.Drawing.Size(335, 42)
        Me.txtFloorOthers.TabIndex = 108
        '
        'lblFloorDeposit
        '
        Me.lblFloorDeposit.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorDeposit.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorDeposit.Location = New System.Drawing.Point(6, 119)
        Me.lblFloorDeposit.Name = "lblFloorDeposit"
        Me.lblFloorDeposit.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorDeposit.TabIndex = 103
        Me.lblFloorDeposit.Text = "修繕積立金"
        Me.lblFloorDeposit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorDeposit
        '
        Me.txtFloorDeposit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorDeposit.Location = New System.Drawing.Point(85, 121)
        Me.txtFloorDeposit.Name = "txtFloorDeposit"
        Me.txtFloorDeposit.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorDeposit.TabIndex = 104
        '
        'lblFloorFunds
        '
        Me.lblFloorFunds.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorFunds.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorFunds.Location = New System.Drawing.Point(216, 119)
        Me.lblFloorFunds.Name = "lblFloorFunds"
        Me.lblFloorFunds.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorFunds.TabIndex = 105
        Me.lblFloorFunds.Text = "積立基金"
        Me.lblFloorFunds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorFunds
        '
        Me.txtFloorFunds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorFunds.Location = New System.Drawing.Point(295, 121)
        Me.txtFloorFunds.Name = "txtFloorFunds"
        Me.txtFloorFunds.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorFunds.TabIndex = 106
        '
        'lblFloorSell
        '
        Me.lblFloorSell.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorSell.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorSell.Location = New System.Drawing.Point(6, 94)
        Me.lblFloorSell.Name = "lblFloorSell"
        Me.lblFloorSell.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorSell.TabIndex = 99
        Me.lblFloorSell.Text = "販売戸数"
        Me.lblFloorSell.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorSell
        '
        Me.txtFloorSell.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorSell.Location = New System.Drawing.Point(85, 96)
        Me.txtFloorSell.Name = "txtFloorSell"
        Me.txtFloorSell.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorSell.TabIndex = 100
        '
        'lblFloorAdminCost
        '
        Me.lblFloorAdminCost.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorAdminCost.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorAdminCost.Location = New System.Drawing.Point(216, 94)
        Me.lblFloorAdminCost.Name = "lblFloorAdminCost"
        Me.lblFloorAdminCost.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorAdminCost.TabIndex = 101
        Me.lblFloorAdminCost.Text = "管理費"
        Me.lblFloorAdminCost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorAdminCost
        '
        Me.txtFloorAdminCost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorAdminCost.Location = New System.Drawing.Point(295, 96)
        Me.txtFloorAdminCost.Name = "txtFloorAdminCost"
        Me.txtFloorAdminCost.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorAdminCost.TabIndex = 102
        '
        'lblFloorPlan
        '
        Me.lblFloorPlan.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorPlan.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorPlan.Location = New System.Drawing.Point(6, 69)
        Me.lblFloorPlan.Name = "lblFloorPlan"
        Me.lblFloorPlan.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorPlan.TabIndex = 95
        Me.lblFloorPlan.Text = "間取り"
        Me.lblFloorPlan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorPlan
        '
        Me.txtFloorPlan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorPlan.Location = New System.Drawing.Point(85, 71)
        Me.txtFloorPlan.Name = "txtFloorPlan"
        Me.txtFloorPlan.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorPlan.TabIndex = 96
        '
        'lblFloorArea
        '
        Me.lblFloorArea.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorArea.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorArea.Location = New System.Drawing.Point(216, 69)
        Me.lblFloorArea.Name = "lblFloorArea"
        Me.lblFloorArea.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorArea.TabIndex = 97
        Me.lblFloorArea.Text = "専有面積"
        Me.lblFloorArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorArea
        '
        Me.txtFloorArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorArea.Location = New System.Drawing.Point(295, 71)
        Me.txtFloorArea.Name = "txtFloorArea"
        Me.txtFloorArea.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorArea.TabIndex = 98
        '
        'lblFloorPrice
        '
        Me.lblFloorPrice.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorPrice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorPrice.Location = New System.Drawing.Point(6, 44)
        Me.lblFloorPrice.Name = "lblFloorPrice"
        Me.lblFloorPrice.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorPrice.TabIndex = 91
        Me.lblFloorPrice.Text = "価格"
        Me.lblFloorPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorPrice
        '
        Me.txtFloorPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorPrice.Location = New System.Drawing.Point(85, 46)
        Me.txtFloorPrice.Name = "txtFloorPrice"
        Me.txtFloorPrice.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorPrice.TabIndex = 92
        '
        'lblFloorMostPrice
        '
        Me.lblFloorMostPrice.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorMostPrice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorMostPrice.Location = New System.Drawing.Point(216, 44)
        Me.lblFloorMostPrice.Name = "lblFloorMostPrice"
        Me.lblFloorMostPrice.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorMostPrice.TabIndex = 93
        Me.lblFloorMostPrice.Text = "最多価格帯"
        Me.lblFloorMostPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorMostPrice
        '
        Me.txtFloorMostPrice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorMostPrice.Location = New System.Drawing.Point(295, 46)
        Me.txtFloorMostPrice.Name = "txtFloorMostPrice"
        Me.txtFloorMostPrice.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorMostPrice.TabIndex = 94
        '
        'txtTermName
        '
        Me.txtTermName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTermName.Location = New System.Drawing.Point(85, 21)
        Me.txtTermName.Name = "txtTermName"
        Me.txtTermName.Size = New System.Drawing.Size(335, 19)
        Me.txtTermName.TabIndex = 90
        '
        'lblTermName
        '
        Me.lblTermName.BackColor = System.Drawing.Color.DarkGreen
        Me.lblTermName.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTermName.Location = New System.Drawing.Point(6, 19)
        Me.lblTermName.Name = "lblTermName"
        Me.lblTermName.Size = New System.Drawing.Size(73, 22)
        Me.lblTermName.TabIndex = 89
        Me.lblTermName.Text = "販売期"
        Me.lblTermName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmTerm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(427, 232)
        Me.Controls.Add(Me.lblTerm)
        Me.Controls.Add(Me.lblFloorOthers)
        Me.Controls.Add(Me.txtFloorOthers)
        Me.Controls.Add(Me.lblFloorDeposit)
        Me.Controls.Add(Me.txtFloorDeposit)
        Me.Controls.Add(Me.lblFloorFunds)
        Me.Controls.Add(Me.txtFloorFunds)
        Me.Controls.Add(Me.lblFloorSell)
        Me.Controls.Add(Me.txtFloorSell)
        Me.Controls.Add(Me.lblFloorAdminCost)
        Me.Controls.Add(Me.txtFloorAdminCost)
        Me.Controls.Add(Me.lblFloorPlan)
        Me.Controls.Add(Me.txtFloorPlan)
        Me.Controls.Add(Me.lblFloorArea)
        Me.Controls.Add(Me.txtFloorArea)
        Me.Controls.Add(Me.lblFloorPrice)
        Me.Controls.Add(Me.txtFloorPrice)
        Me.Controls.Add(Me.lblFloorMostPrice)
        Me.Controls.Add(Me.txtFloorMostPrice)
        Me.Controls.Add(Me.txtTermName)
        Me.Controls.Add(Me.lblTermName)
        Me.Controls.Add(Me.cmdClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmTerm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "販売期情報"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblTerm As System.Windows.Forms.Label
    Friend WithEvents lblFloorOthers As System.Windows.Forms.Label
    Friend WithEvents txtFloorOthers As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorDeposit As System.Windows.Forms.Label
    Friend WithEvents txtFloorDeposit As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorFunds As System.Windows.Forms.Label
    Friend WithEvents txtFloorFunds As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorSell As System.Windows.Forms.Label
    Friend WithEvents txtFloorSell As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorAdminCost As System.Windows.Forms.Label
    Friend WithEvents txtFloorAdminCost As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorPlan As System.Windows.Forms.Label
    Friend WithEvents txtFloorPlan As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorArea As System.Windows.Forms.Label
    Friend WithEvents txtFloorArea As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorPrice As System.Windows.Forms.Label
    Friend WithEvents txtFloorPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorMostPrice As System.Windows.Forms.Label
    Friend WithEvents txtFloorMostPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtTermName As System.Windows.Forms.TextBox
    Friend WithEvents lblTermName As System.Windows.Forms.Label
End Class
