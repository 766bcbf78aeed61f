<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterUserData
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.pnlFilter0 = New System.Windows.Forms.Panel
        Me.txtItem0 = New System.Windows.Forms.TextBox
        Me.lstFilter0 = New System.Windows.Forms.ListBox
        Me.lblField0 = New System.Windows.Forms.Label
        Me.cmbField0 = New System.Windows.Forms.ComboBox
        Me.cmdDel0 = New System.Windows.Forms.Button
        Me.txtEnd0 = New System.Windows.Forms.TextBox
        Me.lblBetween0 = New System.Windows.Forms.Label
        Me.cmdAdd0 = New System.Windows.Forms.Button
        Me.txtBgn0 = New System.Windows.Forms.TextBox
        Me.lblItem0 = New System.Windows.Forms.Label
        Me.cmdAddItem = New System.Windows.Forms.Button
        Me.cmdDelItem = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlFilter0.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(374, 86)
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
        Me.OK_Button.TabIndex = 9
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 10
        Me.Cancel_Button.Text = "キャンセル"
        '
        'pnlFilter0
        '
        Me.pnlFilter0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFilter0.Controls.Add(Me.txtItem0)
        Me.pnlFilter0.Controls.Add(Me.lstFilter0)
        Me.pnlFilter0.Controls.Add(Me.lblField0)
        Me.pnlFilter0.Controls.Add(Me.cmbField0)
        Me.pnlFilter0.Controls.Add(Me.cmdDel0)
        Me.pnlFilter0.Controls.Add(Me.txtEnd0)
        Me.pnlFilter0.Controls.Add(Me.lblBetween0)
        Me.pnlFilter0.Controls.Add(Me.cmdAdd0)
        Me.pnlFilter0.Controls.Add(Me.txtBgn0)
        Me.pnlFilter0.Controls.Add(Me.lblItem0)
        Me.pnlFilter0.Location = New System.Drawing.Point(12, 12)
        Me.pnlFilter0.Name = "pnlFilter0"
        Me.pnlFilter0.Size = New System.Drawing.Size(509, 64)
        Me.pnlFilter0.TabIndex = 1
        '
        'txtItem0
        '
        Me.txtItem0.Location = New System.Drawing.Point(79, 33)
        Me.txtItem0.Name = "txtItem0"
        Me.txtItem0.Size = New System.Drawing.Size(147, 19)
        Me.txtItem0.TabIndex = 2
        Me.txtItem0.Visible = False
        '
        'lstFilter0
        '
        Me.lstFilter0.FormattingEnabled = True
        Me.lstFilter0.ItemHeight = 12
        Me.lstFilter0.Location = New System.Drawing.Point(272, 10)
        Me.lstFilter0.Name = "lstFilter0"
        Me.lstFilter0.Size = New System.Drawing.Size(222, 40)
        Me.lstFilter0.TabIndex = 5
        '
        'lblField0
        '
        Me.lblField0.Location = New System.Drawing.Point(3, 10)
        Me.lblField0.Name = "lblField0"
        Me.lblField0.Size = New System.Drawing.Size(70, 15)
        Me.lblField0.TabIndex = 0
        Me.lblField0.Text = "フィールド名"
        Me.lblField0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbField0
        '
        Me.cmbField0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField0.FormattingEnabled = True
        Me.cmbField0.Location = New System.Drawing.Point(79, 8)
        Me.cmbField0.Name = "cmbField0"
        Me.cmbField0.Size = New System.Drawing.Size(147, 20)
        Me.cmbField0.TabIndex = 1
        '
        'cmdDel0
        '
        Me.cmdDel0.Location = New System.Drawing.Point(232, 32)
        Me.cmdDel0.Name = "cmdDel0"
        Me.cmdDel0.Size = New System.Drawing.Size(34, 20)
        Me.cmdDel0.TabIndex = 4
        Me.cmdDel0.Text = "←"
        Me.cmdDel0.UseVisualStyleBackColor = True
        '
        'txtEnd0
        '
        Me.txtEnd0.Location = New System.Drawing.Point(167, 33)
        Me.txtEnd0.Name = "txtEnd0"
        Me.txtEnd0.Size = New System.Drawing.Size(59, 19)
        Me.txtEnd0.TabIndex = 3
        Me.txtEnd0.Visible = False
        '
        'lblBetween0
        '
        Me.lblBetween0.AutoSize = True
        Me.lblBetween0.Location = New System.Drawing.Point(144, 36)
        Me.lblBetween0.Name = "lblBetween0"
        Me.lblBetween0.Size = New System.Drawing.Size(17, 12)
        Me.lblBetween0.TabIndex = 4
        Me.lblBetween0.Text = "～"
        Me.lblBetween0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblBetween0.Visible = False
        '
        'cmdAdd0
        '
        Me.cmdAdd0.Location = New System.Drawing.Point(232, 7)
        Me.cmdAdd0.Name = "cmdAdd0"
        Me.cmdAdd0.Size = New System.Drawing.Size(34, 20)
        Me.cmdAdd0.TabIndex = 3
        Me.cmdAdd0.Text = "→"
        Me.cmdAdd0.UseVisualStyleBackColor = True
        '
        'txtBgn0
        '
        Me.txtBgn0.Location = New System.Drawing.Point(79, 33)
        Me.txtBgn0.Name = "txtBgn0"
        Me.txtBgn0.Size = New System.Drawing.Size(59, 19)
        Me.txtBgn0.TabIndex = 2
        Me.txtBgn0.Visible = False
        '
        'lblItem0
        '
        Me.lblItem0.Location = New System.Drawing.Point(3, 35)
        Me.lblItem0.Name = "lblItem0"
        Me.lblItem0.Size = New System.Drawing.Size(70, 15)
        Me.lblItem0.TabIndex = 2
        Me.lblItem0.Text = "項目"
        Me.lblItem0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAddItem
        '
        Me.cmdAddItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddItem.Location = New System.Drawing.Point(12, 89)
        Me.cmdAddItem.Name = "cmdAddItem"
        Me.cmdAddItem.Size = New System.Drawing.Size(74, 21)
        Me.cmdAddItem.TabIndex = 6
        Me.cmdAddItem.Text = "項目を追加"
        Me.cmdAddItem.UseVisualStyleBackColor = True
        '
        'cmdDelItem
        '
        Me.cmdDelItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelItem.Location = New System.Drawing.Point(92, 89)
        Me.cmdDelItem.Name = "cmdDelItem"
        Me.cmdDelItem.Size = New System.Drawing.Size(74, 21)
        Me.cmdDelItem.TabIndex = 7
        Me.cmdDelItem.Text = "項目を削除"
        Me.cmdDelItem.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.Location = New System.Drawing.Point(172, 89)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(74, 21)
        Me.cmdReset.TabIndex = 8
        Me.cmdReset.Text = "リセット"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'frmFilterUserData
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(532, 124)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdDelItem)
        Me.Controls.Add(Me.cmdAddItem)
        Me.Controls.Add(Me.pnlFilter0)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilterUserData"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データの抽出"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlFilter0.ResumeLayout(False)
        Me.pnlFilter0.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents pnlFilter0 As System.Windows.Forms.Panel
    Friend WithEvents cmbField0 As System.Windows.Forms.ComboBox
    Friend WithEvents lblField0 As System.Windows.Forms.Label
    Friend WithEvents txtBgn0 As System.Windows.Forms.TextBox
    Friend WithEvents txtItem0 As System.Windows.Forms.TextBox
    Friend WithEvents lblItem0 As System.Windows.Forms.Label
    Friend WithEvents lblBetween0 As System.Windows.Forms.Label
    Friend WithEvents txtEnd0 As System.Windows.Forms.TextBox
    Friend WithEvents cmdDel0 As System.Windows.Forms.Button
    Friend WithEvents cmdAdd0 As System.Windows.Forms.Button
    Friend WithEvents lstFilter0 As System.Windows.Forms.ListBox
    Friend WithEvents cmdAddItem As System.Windows.Forms.Button
    Friend WithEvents cmdDelItem As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button

End Class
