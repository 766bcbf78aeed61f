<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImport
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
        Me.dgvImport = New System.Windows.Forms.DataGridView
        Me.lblCaption = New System.Windows.Forms.Label
        Me.pnlFile = New System.Windows.Forms.Panel
        Me.txtSheet = New System.Windows.Forms.TextBox
        Me.cmbSheet = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdImport = New System.Windows.Forms.Button
        Me.pnlField = New System.Windows.Forms.Panel
        Me.cmbID = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbLat = New System.Windows.Forms.ComboBox
        Me.cmbLng = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtTable = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkConvert = New System.Windows.Forms.CheckBox
        CType(Me.dgvImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFile.SuspendLayout()
        Me.pnlField.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvImport
        '
        Me.dgvImport.AllowUserToAddRows = False
        Me.dgvImport.AllowUserToDeleteRows = False
        Me.dgvImport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvImport.Location = New System.Drawing.Point(12, 236)
        Me.dgvImport.Name = "dgvImport"
        Me.dgvImport.RowTemplate.Height = 21
        Me.dgvImport.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvImport.Size = New System.Drawing.Size(515, 198)
        Me.dgvImport.TabIndex = 7
        '
        'lblCaption
        '
        Me.lblCaption.AutoSize = True
        Me.lblCaption.Location = New System.Drawing.Point(23, 221)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.Size = New System.Drawing.Size(57, 12)
        Me.lblCaption.TabIndex = 10
        Me.lblCaption.Text = "データ内容"
        '
        'pnlFile
        '
        Me.pnlFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFile.Controls.Add(Me.txtSheet)
        Me.pnlFile.Controls.Add(Me.cmbSheet)
        Me.pnlFile.Controls.Add(Me.Label1)
        Me.pnlFile.Location = New System.Drawing.Point(12, 12)
        Me.pnlFile.Name = "pnlFile"
        Me.pnlFile.Size = New System.Drawing.Size(515, 53)
        Me.pnlFile.TabIndex = 14
        '
        'txtSheet
        '
        Me.txtSheet.Location = New System.Drawing.Point(6, 24)
        Me.txtSheet.Name = "txtSheet"
        Me.txtSheet.Size = New System.Drawing.Size(496, 19)
        Me.txtSheet.TabIndex = 1
        '
        'cmbSheet
        '
        Me.cmbSheet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSheet.FormattingEnabled = True
        Me.cmbSheet.Location = New System.Drawing.Point(6, 24)
        Me.cmbSheet.Name = "cmbSheet"
        Me.cmbSheet.Size = New System.Drawing.Size(496, 20)
        Me.cmbSheet.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "下記のデータをインポートします"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(422, 203)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(93, 27)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(323, 203)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(93, 27)
        Me.cmdImport.TabIndex = 8
        Me.cmdImport.Text = "インポート"
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'pnlField
        '
        Me.pnlField.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlField.Controls.Add(Me.cmbID)
        Me.pnlField.Controls.Add(Me.Label6)
        Me.pnlField.Controls.Add(Me.cmbLat)
        Me.pnlField.Controls.Add(Me.cmbLng)
        Me.pnlField.Controls.Add(Me.Label2)
        Me.pnlField.Controls.Add(Me.Label5)
        Me.pnlField.Controls.Add(Me.Label4)
        Me.pnlField.Location = New System.Drawing.Point(12, 71)
        Me.pnlField.Name = "pnlField"
        Me.pnlField.Size = New System.Drawing.Size(515, 60)
        Me.pnlField.TabIndex = 15
        '
        'cmbID
        '
        Me.cmbID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbID.FormattingEnabled = True
        Me.cmbID.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbID.Location = New System.Drawing.Point(50, 27)
        Me.cmbID.Name = "cmbID"
        Me.cmbID.Size = New System.Drawing.Size(116, 20)
        Me.cmbID.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 30)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "ＩＤ："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbLat
        '
        Me.cmbLat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLat.FormattingEnabled = True
        Me.cmbLat.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbLat.Location = New System.Drawing.Point(218, 27)
        Me.cmbLat.Name = "cmbLat"
        Me.cmbLat.Size = New System.Drawing.Size(116, 20)
        Me.cmbLat.TabIndex = 4
        '
        'cmbLng
        '
        Me.cmbLng.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLng.FormattingEnabled = True
        Me.cmbLng.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cmbLng.Location = New System.Drawing.Point(386, 27)
        Me.cmbLng.Name = "cmbLng"
        Me.cmbLng.Size = New System.Drawing.Size(116, 20)
        Me.cmbLng.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(145, 12)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "各フィールドを指定してください"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(340, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 12)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "経度："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(172, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "緯度："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTable
        '
        Me.txtTable.Location = New System.Drawing.Point(75, 25)
        Me.txtTable.Name = "txtTable"
        Me.txtTable.Size = New System.Drawing.Size(427, 19)
        Me.txtTable.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 12)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "テーブル名："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.txtTable)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(12, 137)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(515, 60)
        Me.Panel1.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(139, 12)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "テーブル名を指定してください"
        '
        'chkConvert
        '
        Me.chkConvert.AutoSize = True
        Me.chkConvert.Location = New System.Drawing.Point(131, 209)
        Me.chkConvert.Name = "chkConvert"
        Me.chkConvert.Size = New System.Drawing.Size(186, 16)
        Me.chkConvert.TabIndex = 7
        Me.chkConvert.Text = "日本測地系を世界測地系に変換"
        Me.chkConvert.UseVisualStyleBackColor = True
        '
        'frmImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(538, 446)
        Me.Controls.Add(Me.chkConvert)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlField)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.pnlFile)
        Me.Controls.Add(Me.lblCaption)
        Me.Controls.Add(Me.dgvImport)
        Me.Name = "frmImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データインポート"
        Me.TopMost = True
        CType(Me.dgvImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFile.ResumeLayout(False)
        Me.pnlFile.PerformLayout()
        Me.pnlField.ResumeLayout(False)
        Me.pnlField.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvImport As System.Windows.Forms.DataGridView
    Friend WithEvents lblCaption As System.Windows.Forms.Label
    Friend WithEvents pnlFile As System.Windows.Forms.Panel
    Friend WithEvents txtSheet As System.Windows.Forms.TextBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmbSheet As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlField As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTable As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbLng As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbLat As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbID As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkConvert As System.Windows.Forms.CheckBox
End Class
