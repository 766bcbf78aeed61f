<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLayerDetail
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.pnlFont = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbFontSize = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblFontColor = New System.Windows.Forms.Label
        Me.cmbFontName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlPlot = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbPlotSize = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblPlotColor = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbLabelItem = New System.Windows.Forms.ComboBox
        Me.pnlLabel = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblLabelColor = New System.Windows.Forms.Label
        Me.cmbLabelOrder = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.pnlPersonal = New System.Windows.Forms.Panel
        Me.cmbPersonal = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.pnlLegend = New System.Windows.Forms.Panel
        Me.picLegend = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlFont.SuspendLayout()
        Me.pnlPlot.SuspendLayout()
        Me.pnlLabel.SuspendLayout()
        Me.pnlPersonal.SuspendLayout()
        Me.pnlLegend.SuspendLayout()
        CType(Me.picLegend, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(341, 316)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 10
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 11
        Me.Cancel_Button.Text = "キャンセル"
        '
        'pnlFont
        '
        Me.pnlFont.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFont.Controls.Add(Me.Label4)
        Me.pnlFont.Controls.Add(Me.cmbFontSize)
        Me.pnlFont.Controls.Add(Me.Label3)
        Me.pnlFont.Controls.Add(Me.lblFontColor)
        Me.pnlFont.Controls.Add(Me.cmbFontName)
        Me.pnlFont.Location = New System.Drawing.Point(254, 70)
        Me.pnlFont.Name = "pnlFont"
        Me.pnlFont.Size = New System.Drawing.Size(228, 71)
        Me.pnlFont.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(143, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "色"
        '
        'cmbFontSize
        '
        Me.cmbFontSize.FormattingEnabled = True
        Me.cmbFontSize.Location = New System.Drawing.Point(51, 39)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(70, 20)
        Me.cmbFontSize.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "サイズ"
        '
        'lblFontColor
        '
        Me.lblFontColor.BackColor = System.Drawing.Color.White
        Me.lblFontColor.Location = New System.Drawing.Point(166, 39)
        Me.lblFontColor.Name = "lblFontColor"
        Me.lblFontColor.Size = New System.Drawing.Size(44, 20)
        Me.lblFontColor.TabIndex = 5
        '
        'cmbFontName
        '
        Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontName.FormattingEnabled = True
        Me.cmbFontName.Location = New System.Drawing.Point(11, 11)
        Me.cmbFontName.Name = "cmbFontName"
        Me.cmbFontName.Size = New System.Drawing.Size(199, 20)
        Me.cmbFontName.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(264, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "フォント"
        '
        'pnlPlot
        '
        Me.pnlPlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPlot.Controls.Add(Me.Label6)
        Me.pnlPlot.Controls.Add(Me.cmbPlotSize)
        Me.pnlPlot.Controls.Add(Me.Label7)
        Me.pnlPlot.Controls.Add(Me.lblPlotColor)
        Me.pnlPlot.Location = New System.Drawing.Point(254, 11)
        Me.pnlPlot.Name = "pnlPlot"
        Me.pnlPlot.Size = New System.Drawing.Size(228, 40)
        Me.pnlPlot.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(147, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 16)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "色"
        '
        'cmbPlotSize
        '
        Me.cmbPlotSize.FormattingEnabled = True
        Me.cmbPlotSize.Location = New System.Drawing.Point(55, 8)
        Me.cmbPlotSize.Name = "cmbPlotSize"
        Me.cmbPlotSize.Size = New System.Drawing.Size(70, 20)
        Me.cmbPlotSize.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(13, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "サイズ"
        '
        'lblPlotColor
        '
        Me.lblPlotColor.BackColor = System.Drawing.Color.White
        Me.lblPlotColor.Location = New System.Drawing.Point(170, 8)
        Me.lblPlotColor.Name = "lblPlotColor"
        Me.lblPlotColor.Size = New System.Drawing.Size(44, 20)
        Me.lblPlotColor.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(264, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "プロット"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(264, 158)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 12)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "ラベル"
        '
        'cmbLabelItem
        '
        Me.cmbLabelItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLabelItem.FormattingEnabled = True
        Me.cmbLabelItem.Location = New System.Drawing.Point(68, 15)
        Me.cmbLabelItem.Name = "cmbLabelItem"
        Me.cmbLabelItem.Size = New System.Drawing.Size(142, 20)
        Me.cmbLabelItem.TabIndex = 7
        '
        'pnlLabel
        '
        Me.pnlLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLabel.Controls.Add(Me.Label10)
        Me.pnlLabel.Controls.Add(Me.lblLabelColor)
        Me.pnlLabel.Controls.Add(Me.cmbLabelOrder)
        Me.pnlLabel.Controls.Add(Me.cmbLabelItem)
        Me.pnlLabel.Location = New System.Drawing.Point(254, 163)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(228, 74)
        Me.pnlLabel.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(143, 47)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(23, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "色"
        '
        'lblLabelColor
        '
        Me.lblLabelColor.BackColor = System.Drawing.Color.White
        Me.lblLabelColor.Location = New System.Drawing.Point(166, 43)
        Me.lblLabelColor.Name = "lblLabelColor"
        Me.lblLabelColor.Size = New System.Drawing.Size(44, 20)
        Me.lblLabelColor.TabIndex = 8
        '
        'cmbLabelOrder
        '
        Me.cmbLabelOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLabelOrder.FormattingEnabled = True
        Me.cmbLabelOrder.Location = New System.Drawing.Point(11, 15)
        Me.cmbLabelOrder.Name = "cmbLabelOrder"
        Me.cmbLabelOrder.Size = New System.Drawing.Size(51, 20)
        Me.cmbLabelOrder.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(264, 251)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "個別情報"
        '
        'pnlPersonal
        '
        Me.pnlPersonal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPersonal.Controls.Add(Me.cmbPersonal)
        Me.pnlPersonal.Location = New System.Drawing.Point(254, 256)
        Me.pnlPersonal.Name = "pnlPersonal"
        Me.pnlPersonal.Size = New System.Drawing.Size(228, 49)
        Me.pnlPersonal.TabIndex = 13
        '
        'cmbPersonal
        '
        Me.cmbPersonal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPersonal.FormattingEnabled = True
        Me.cmbPersonal.Location = New System.Drawing.Point(11, 15)
        Me.cmbPersonal.Name = "cmbPersonal"
        Me.cmbPersonal.Size = New System.Drawing.Size(199, 20)
        Me.cmbPersonal.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(28, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 12)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "凡例"
        '
        'pnlLegend
        '
        Me.pnlLegend.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlLegend.Controls.Add(Me.picLegend)
        Me.pnlLegend.Location = New System.Drawing.Point(18, 11)
        Me.pnlLegend.Name = "pnlLegend"
        Me.pnlLegend.Size = New System.Drawing.Size(228, 294)
        Me.pnlLegend.TabIndex = 15
        '
        'picLegend
        '
        Me.picLegend.BackColor = System.Drawing.Color.White
        Me.picLegend.Location = New System.Drawing.Point(11, 12)
        Me.picLegend.Name = "picLegend"
        Me.picLegend.Size = New System.Drawing.Size(203, 268)
        Me.picLegend.TabIndex = 16
        Me.picLegend.TabStop = False
        '
        'frmLayerDetail
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(499, 354)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.pnlLegend)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.pnlPersonal)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.pnlLabel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.pnlPlot)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlFont)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLayerDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "レイヤ設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlFont.ResumeLayout(False)
        Me.pnlPlot.ResumeLayout(False)
        Me.pnlLabel.ResumeLayout(False)
        Me.pnlPersonal.ResumeLayout(False)
        Me.pnlLegend.ResumeLayout(False)
        CType(Me.picLegend, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents pnlFont As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblFontColor As System.Windows.Forms.Label
    Friend WithEvents cmbFontName As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlPlot As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbPlotSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblPlotColor As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbLabelItem As System.Windows.Forms.ComboBox
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel
    Friend WithEvents cmbLabelOrder As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pnlPersonal As System.Windows.Forms.Panel
    Friend WithEvents cmbPersonal As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnlLegend As System.Windows.Forms.Panel
    Friend WithEvents picLegend As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblLabelColor As System.Windows.Forms.Label

End Class
