<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfo))
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblTraffic = New System.Windows.Forms.Label
        Me.txtTraffic = New System.Windows.Forms.TextBox
        Me.lblFloorAll = New System.Windows.Forms.Label
        Me.txtFloorAll = New System.Windows.Forms.TextBox
        Me.lblConstruction = New System.Windows.Forms.Label
        Me.txtConstruction = New System.Windows.Forms.TextBox
        Me.lblSiteArea = New System.Windows.Forms.Label
        Me.txtSiteArea = New System.Windows.Forms.TextBox
        Me.lblDroit = New System.Windows.Forms.Label
        Me.txtDroit = New System.Windows.Forms.TextBox
        Me.lblCompletion = New System.Windows.Forms.Label
        Me.txtCompletion = New System.Windows.Forms.TextBox
        Me.lblMoveIn = New System.Windows.Forms.Label
        Me.txtMoveIn = New System.Windows.Forms.TextBox
        Me.lblManagementForm = New System.Windows.Forms.Label
        Me.txtManagementForm = New System.Windows.Forms.TextBox
        Me.lblManagementCompany = New System.Windows.Forms.Label
        Me.txtManagementCompany = New System.Windows.Forms.TextBox
        Me.lblConstructionCompany = New System.Windows.Forms.Label
        Me.txtConstructionCompany = New System.Windows.Forms.TextBox
        Me.lblOthers = New System.Windows.Forms.Label
        Me.txtOthers = New System.Windows.Forms.TextBox
        Me.lblCompanyInfo = New System.Windows.Forms.Label
        Me.txtCompanyInfo = New System.Windows.Forms.TextBox
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblProperty = New System.Windows.Forms.Label
        Me.txtProperty = New System.Windows.Forms.TextBox
        Me.lblSchedule = New System.Windows.Forms.Label
        Me.txtSchedule = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(442, 18)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "物件概要"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.DarkGreen
        Me.lblAddress.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAddress.Location = New System.Drawing.Point(16, 57)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(73, 42)
        Me.lblAddress.TabIndex = 85
        Me.lblAddress.Text = "住所"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress
        '
        Me.txtAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddress.Location = New System.Drawing.Point(95, 57)
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(335, 42)
        Me.txtAddress.TabIndex = 2
        '
        'lblTraffic
        '
        Me.lblTraffic.BackColor = System.Drawing.Color.DarkGreen
        Me.lblTraffic.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblTraffic.Location = New System.Drawing.Point(16, 105)
        Me.lblTraffic.Name = "lblTraffic"
        Me.lblTraffic.Size = New System.Drawing.Size(73, 42)
        Me.lblTraffic.TabIndex = 88
        Me.lblTraffic.Text = "交通"
        Me.lblTraffic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTraffic
        '
        Me.txtTraffic.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTraffic.Location = New System.Drawing.Point(95, 105)
        Me.txtTraffic.Multiline = True
        Me.txtTraffic.Name = "txtTraffic"
        Me.txtTraffic.Size = New System.Drawing.Size(335, 42)
        Me.txtTraffic.TabIndex = 3
        '
        'lblFloorAll
        '
        Me.lblFloorAll.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorAll.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorAll.Location = New System.Drawing.Point(16, 151)
        Me.lblFloorAll.Name = "lblFloorAll"
        Me.lblFloorAll.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorAll.TabIndex = 90
        Me.lblFloorAll.Text = "総戸数"
        Me.lblFloorAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorAll
        '
        Me.txtFloorAll.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorAll.Location = New System.Drawing.Point(95, 153)
        Me.txtFloorAll.Name = "txtFloorAll"
        Me.txtFloorAll.Size = New System.Drawing.Size(125, 19)
        Me.txtFloorAll.TabIndex = 4
        '
        'lblConstruction
        '
        Me.lblConstruction.BackColor = System.Drawing.Color.DarkGreen
        Me.lblConstruction.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConstruction.Location = New System.Drawing.Point(226, 153)
        Me.lblConstruction.Name = "lblConstruction"
        Me.lblConstruction.Size = New System.Drawing.Size(73, 22)
        Me.lblConstruction.TabIndex = 92
        Me.lblConstruction.Text = "構造・階数"
        Me.lblConstruction.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConstruction
        '
        Me.txtConstruction.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConstruction.Location = New System.Drawing.Point(305, 155)
        Me.txtConstruction.Name = "txtConstruction"
        Me.txtConstruction.Size = New System.Drawing.Size(125, 19)
        Me.txtConstruction.TabIndex = 5
        '
        'lblSiteArea
        '
        Me.lblSiteArea.BackColor = System.Drawing.Color.DarkGreen
        Me.lblSiteArea.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSiteArea.Location = New System.Drawing.Point(16, 176)
        Me.lblSiteArea.Name = "lblSiteArea"
        Me.lblSiteArea.Size = New System.Drawing.Size(73, 22)
        Me.lblSiteArea.TabIndex = 94
        Me.lblSiteArea.Text = "敷地面積"
        Me.lblSiteArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSiteArea
        '
        Me.txtSiteArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSiteArea.Location = New System.Drawing.Point(95, 179)
        Me.txtSiteArea.Name = "txtSiteArea"
        Me.txtSiteArea.Size = New System.Drawing.Size(125, 19)
        Me.txtSiteArea.TabIndex = 6
        '
        'lblDroit
        '
        Me.lblDroit.BackColor = System.Drawing.Color.DarkGreen
        Me.lblDroit.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblDroit.Location = New System.Drawing.Point(226, 177)
        Me.lblDroit.Name = "lblDroit"
        Me.lblDroit.Size = New System.Drawing.Size(73, 22)
        Me.lblDroit.TabIndex = 96
        Me.lblDroit.Text = "権利形態"
        Me.lblDroit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDroit
        '
        Me.txtDroit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDroit.Location = New System.Drawing.Point(305, 179)
        Me.txtDroit.Name = "txtDroit"
        Me.txtDroit.Size = New System.Drawing.Size(125, 19)
        Me.txtDroit.TabIndex = 7
        '
        'lblCompletion
        '
        Me.lblCompletion.BackColor = System.Drawing.Color.DarkGreen
        Me.lblCompletion.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCompletion.Location = New System.Drawing.Point(16, 202)
        Me.lblCompletion.Name = "lblCompletion"
        Me.lblCompletion.Size = New System.Drawing.Size(73, 22)
        Me.lblCompletion.TabIndex = 98
        Me.lblCompletion.Text = "完成時期"
        Me.lblCompletion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompletion
        '
        Me.txtCompletion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCompletion.Location = New System.Drawing.Point(95, 204)
        Me.txtCompletion.Name = "txtCompletion"
        Me.txtCompletion.Size = New System.Drawing.Size(125, 19)
        Me.txtCompletion.TabIndex = 8
        '
        'lblMoveIn
        '
        Me.lblMoveIn.BackColor = System.Drawing.Color.DarkGreen
        Me.lblMoveIn.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblMoveIn.Location = New System.Drawing.Point(226, 201)
        Me.lblMoveIn.Name = "lblMoveIn"
        Me.lblMoveIn.Size = New System.Drawing.Size(73, 22)
        Me.lblMoveIn.TabIndex = 100
        Me.lblMoveIn.Text = "入居時期"
        Me.lblMoveIn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMoveIn
        '
        Me.txtMoveIn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoveIn.Location = New System.Drawing.Point(305, 204)
        Me.txtMoveIn.Name = "txtMoveIn"
        Me.txtMoveIn.Size = New System.Drawing.Size(125, 19)
        Me.txtMoveIn.TabIndex = 9
        '
        'lblManagementForm
        '
        Me.lblManagementForm.BackColor = System.Drawing.Color.DarkGreen
        Me.lblManagementForm.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblManagementForm.Location = New System.Drawing.Point(16, 227)
        Me.lblManagementForm.Name = "lblManagementForm"
        Me.lblManagementForm.Size = New System.Drawing.Size(73, 22)
        Me.lblManagementForm.TabIndex = 102
        Me.lblManagementForm.Text = "管理形態"
        Me.lblManagementForm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtManagementForm
        '
        Me.txtManagementForm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtManagementForm.Location = New System.Drawing.Point(95, 229)
        Me.txtManagementForm.Name = "txtManagementForm"
        Me.txtManagementForm.Size = New System.Drawing.Size(335, 19)
        Me.txtManagementForm.TabIndex = 10
        '
        'lblManagementCompany
        '
        Me.lblManagementCompany.BackColor = System.Drawing.Color.DarkGreen
        Me.lblManagementCompany.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblManagementCompany.Location = New System.Drawing.Point(16, 252)
        Me.lblManagementCompany.Name = "lblManagementCompany"
        Me.lblManagementCompany.Size = New System.Drawing.Size(73, 22)
        Me.lblManagementCompany.TabIndex = 104
        Me.lblManagementCompany.Text = "管理会社"
        Me.lblManagementCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtManagementCompany
        '
        Me.txtManagementCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtManagementCompany.Location = New System.Drawing.Point(95, 254)
        Me.txtManagementCompany.Name = "txtManagementCompany"
        Me.txtManagementCompany.Size = New System.Drawing.Size(125, 19)
        Me.txtManagementCompany.TabIndex = 11
        '
        'lblConstructionCompany
        '
        Me.lblConstructionCompany.BackColor = System.Drawing.Color.DarkGreen
        Me.lblConstructionCompany.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConstructionCompany.Location = New System.Drawing.Point(226, 252)
        Me.lblConstructionCompany.Name = "lblConstructionCompany"
        Me.lblConstructionCompany.Size = New System.Drawing.Size(73, 22)
        Me.lblConstructionCompany.TabIndex = 106
        Me.lblConstructionCompany.Text = "施工会社"
        Me.lblConstructionCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConstructionCompany
        '
        Me.txtConstructionCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConstructionCompany.Location = New System.Drawing.Point(305, 254)
        Me.txtConstructionCompany.Name = "txtConstructionCompany"
        Me.txtConstructionCompany.Size = New System.Drawing.Size(125, 19)
        Me.txtConstructionCompany.TabIndex = 12
        '
        'lblOthers
        '
        Me.lblOthers.BackColor = System.Drawing.Color.DarkGreen
        Me.lblOthers.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblOthers.Location = New System.Drawing.Point(16, 279)
        Me.lblOthers.Name = "lblOthers"
        Me.lblOthers.Size = New System.Drawing.Size(73, 42)
        Me.lblOthers.TabIndex = 108
        Me.lblOthers.Text = "その他"
        Me.lblOthers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOthers
        '
        Me.txtOthers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOthers.Location = New System.Drawing.Point(95, 279)
        Me.txtOthers.Multiline = True
        Me.txtOthers.Name = "txtOthers"
        Me.txtOthers.Size = New System.Drawing.Size(335, 42)
        Me.txtOthers.TabIndex = 13
        '
        'lblCompanyInfo
        '
        Me.lblCompanyInfo.BackColor = System.Drawing.Color.DarkGreen
        Me.lblCompanyInfo.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblCompanyInfo.Location = New System.Drawing.Point(16, 327)
        Me.lblCompanyInfo.Name = "lblCompanyInfo"
        Me.lblCompanyInfo.Size = New System.Drawing.Size(73, 42)
        Me.lblCompanyInfo.TabIndex = 110
        Me.lblCompanyInfo.Text = "会社概要"
        Me.lblCompanyInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCompanyInfo
        '
        Me.txtCompanyInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCompanyInfo.Location = New System.Drawing.Point(95, 327)
        Me.txtCompanyInfo.Multiline = True
        Me.txtCompanyInfo.Name = "txtCompanyInfo"
        Me.txtCompanyInfo.Size = New System.Drawing.Size(335, 42)
        Me.txtCompanyInfo.TabIndex = 14
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(264, 424)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(80, 28)
        Me.cmdPrint.TabIndex = 1
        Me.cmdPrint.Text = "印刷"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(350, 424)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(80, 28)
        Me.cmdClose.TabIndex = 16
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lblProperty
        '
        Me.lblProperty.BackColor = System.Drawing.Color.DarkGreen
        Me.lblProperty.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProperty.Location = New System.Drawing.Point(16, 31)
        Me.lblProperty.Name = "lblProperty"
        Me.lblProperty.Size = New System.Drawing.Size(73, 22)
        Me.lblProperty.TabIndex = 114
        Me.lblProperty.Text = "物件名"
        Me.lblProperty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProperty
        '
        Me.txtProperty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProperty.Location = New System.Drawing.Point(95, 34)
        Me.txtProperty.Name = "txtProperty"
        Me.txtProperty.Size = New System.Drawing.Size(335, 19)
        Me.txtProperty.TabIndex = 1
        '
        'lblSchedule
        '
        Me.lblSchedule.BackColor = System.Drawing.Color.DarkGreen
        Me.lblSchedule.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSchedule.Location = New System.Drawing.Point(16, 375)
        Me.lblSchedule.Name = "lblSchedule"
        Me.lblSchedule.Size = New System.Drawing.Size(73, 42)
        Me.lblSchedule.TabIndex = 116
        Me.lblSchedule.Text = "販売" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "スケジュール"
        Me.lblSchedule.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSchedule
        '
        Me.txtSchedule.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSchedule.Location = New System.Drawing.Point(95, 375)
        Me.txtSchedule.Multiline = True
        Me.txtSchedule.Name = "txtSchedule"
        Me.txtSchedule.Size = New System.Drawing.Size(335, 42)
        Me.txtSchedule.TabIndex = 115
        '
        'frmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(442, 459)
        Me.Controls.Add(Me.lblSchedule)
        Me.Controls.Add(Me.txtSchedule)
        Me.Controls.Add(Me.lblProperty)
        Me.Controls.Add(Me.txtProperty)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.lblTraffic)
        Me.Controls.Add(Me.txtTraffic)
        Me.Controls.Add(Me.lblFloorAll)
        Me.Controls.Add(Me.txtFloorAll)
        Me.Controls.Add(Me.lblConstruction)
        Me.Controls.Add(Me.txtConstruction)
        Me.Controls.Add(Me.lblSiteArea)
        Me.Controls.Add(Me.txtSiteArea)
        Me.Controls.Add(Me.lblDroit)
        Me.Controls.Add(Me.txtDroit)
        Me.Controls.Add(Me.lblCompletion)
        Me.Controls.Add(Me.txtCompletion)
        Me.Controls.Add(Me.lblMoveIn)
        Me.Controls.Add(Me.txtMoveIn)
        Me.Controls.Add(Me.lblManagementForm)
        Me.Controls.Add(Me.txtManagementForm)
        Me.Controls.Add(Me.lblManagementCompany)
        Me.Controls.Add(Me.txtManagementCompany)
        Me.Controls.Add(Me.lblConstructionCompany)
        Me.Controls.Add(Me.txtConstructionCompany)
        Me.Controls.Add(Me.lblOthers)
        Me.Controls.Add(Me.txtOthers)
        Me.Controls.Add(Me.lblCompanyInfo)
        Me.Controls.Add(Me.txtCompanyInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "物件情報"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblTraffic As System.Windows.Forms.Label
    Friend WithEvents txtTraffic As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorAll As System.Windows.Forms.Label
    Friend WithEvents txtFloorAll As System.Windows.Forms.TextBox
    Friend WithEvents lblConstruction As System.Windows.Forms.Label
    Friend WithEvents txtConstruction As System.Windows.Forms.TextBox
    Friend WithEvents lblSiteArea As System.Windows.Forms.Label
    Friend WithEvents txtSiteArea As System.Windows.Forms.TextBox
    Friend WithEvents lblDroit As System.Windows.Forms.Label
    Friend WithEvents txtDroit As System.Windows.Forms.TextBox
    Friend WithEvents lblCompletion As System.Windows.Forms.Label
    Friend WithEvents txtCompletion As System.Windows.Forms.TextBox
    Friend WithEvents lblMoveIn As System.Windows.Forms.Label
    Friend WithEvents txtMoveIn As System.Windows.Forms.TextBox
    Friend WithEvents lblManagementForm As System.Windows.Forms.Label
    Friend WithEvents txtManagementForm As System.Windows.Forms.TextBox
    Friend WithEvents lblManagementCompany As System.Windows.Forms.Label
    Friend WithEvents txtManagementCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblConstructionCompany As System.Windows.Forms.Label
    Friend WithEvents txtConstructionCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblOthers As System.Windows.Forms.Label
    Friend WithEvents txtOthers As System.Windows.Forms.TextBox
    Friend WithEvents lblCompanyInfo As System.Windows.Forms.Label
    Friend WithEvents txtCompanyInfo As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lblProperty As System.Windows.Forms.Label
    Friend WithEvents txtProperty As System.Windows.Forms.TextBox
    Friend WithEvents lblSchedule As System.Windows.Forms.Label
    Friend WithEvents txtSchedule As System.Windows.Forms.TextBox
End Class
