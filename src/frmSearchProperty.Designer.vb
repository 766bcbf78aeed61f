<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchProperty
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchProperty))
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblFloorAll = New System.Windows.Forms.Label
        Me.txtFloorAllBgn = New System.Windows.Forms.TextBox
        Me.lblSiteArea = New System.Windows.Forms.Label
        Me.lblManagementCompany = New System.Windows.Forms.Label
        Me.txtManagementCompany = New System.Windows.Forms.TextBox
        Me.lblConstructionCompany = New System.Windows.Forms.Label
        Me.txtConstructionCompany = New System.Windows.Forms.TextBox
        Me.lblOthers = New System.Windows.Forms.Label
        Me.txtOthers = New System.Windows.Forms.TextBox
        Me.lblFloorPlan = New System.Windows.Forms.Label
        Me.txtFloorPlan = New System.Windows.Forms.TextBox
        Me.lblFloorPrice = New System.Windows.Forms.Label
        Me.cmbPref = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFloorAllEnd = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSiteAreaEnd = New System.Windows.Forms.TextBox
        Me.txtSiteAreaBgn = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtMinPriceEnd = New System.Windows.Forms.TextBox
        Me.txtMinPriceBgn = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtMaxPriceEnd = New System.Windows.Forms.TextBox
        Me.txtMaxPriceBgn = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtMaxAreaEnd = New System.Windows.Forms.TextBox
        Me.txtMaxAreaBgn = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtMinAreaEnd = New System.Windows.Forms.TextBox
        Me.txtMinAreaBgn = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtFloorSellEnd = New System.Windows.Forms.TextBox
        Me.txtFloorSellBgn = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lstCity = New System.Windows.Forms.ListBox
        Me.lblProperty = New System.Windows.Forms.Label
        Me.txtProperty = New System.Windows.Forms.TextBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.lstAddress = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.DarkGreen
        Me.lblAddress.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblAddress.Location = New System.Drawing.Point(12, 52)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(511, 23)
        Me.lblAddress.TabIndex = 85
        Me.lblAddress.Text = "住所"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFloorAll
        '
        Me.lblFloorAll.BackColor = System.Drawing.Color.DarkGreen
        Me.lblFloorAll.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorAll.Location = New System.Drawing.Point(13, 242)
        Me.lblFloorAll.Name = "lblFloorAll"
        Me.lblFloorAll.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorAll.TabIndex = 89
        Me.lblFloorAll.Text = "総戸数"
        Me.lblFloorAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorAllBgn
        '
        Me.txtFloorAllBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorAllBgn.Location = New System.Drawing.Point(92, 245)
        Me.txtFloorAllBgn.Name = "txtFloorAllBgn"
        Me.txtFloorAllBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtFloorAllBgn.TabIndex = 8
        '
        'lblSiteArea
        '
        Me.lblSiteArea.BackColor = System.Drawing.Color.DarkGreen
        Me.lblSiteArea.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblSiteArea.Location = New System.Drawing.Point(272, 239)
        Me.lblSiteArea.Name = "lblSiteArea"
        Me.lblSiteArea.Size = New System.Drawing.Size(73, 22)
        Me.lblSiteArea.TabIndex = 93
        Me.lblSiteArea.Text = "敷地面積"
        Me.lblSiteArea.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblManagementCompany
        '
        Me.lblManagementCompany.BackColor = System.Drawing.Color.DarkGreen
        Me.lblManagementCompany.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblManagementCompany.Location = New System.Drawing.Point(272, 268)
        Me.lblManagementCompany.Name = "lblManagementCompany"
        Me.lblManagementCompany.Size = New System.Drawing.Size(73, 22)
        Me.lblManagementCompany.TabIndex = 103
        Me.lblManagementCompany.Text = "管理会社"
        Me.lblManagementCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtManagementCompany
        '
        Me.txtManagementCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtManagementCompany.Location = New System.Drawing.Point(351, 270)
        Me.txtManagementCompany.Name = "txtManagementCompany"
        Me.txtManagementCompany.Size = New System.Drawing.Size(171, 19)
        Me.txtManagementCompany.TabIndex = 13
        '
        'lblConstructionCompany
        '
        Me.lblConstructionCompany.BackColor = System.Drawing.Color.DarkGreen
        Me.lblConstructionCompany.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblConstructionCompany.Location = New System.Drawing.Point(13, 270)
        Me.lblConstructionCompany.Name = "lblConstructionCompany"
        Me.lblConstructionCompany.Size = New System.Drawing.Size(73, 22)
        Me.lblConstructionCompany.TabIndex = 105
        Me.lblConstructionCompany.Text = "施工会社"
        Me.lblConstructionCompany.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtConstructionCompany
        '
        Me.txtConstructionCompany.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConstructionCompany.Location = New System.Drawing.Point(92, 272)
        Me.txtConstructionCompany.Name = "txtConstructionCompany"
        Me.txtConstructionCompany.Size = New System.Drawing.Size(171, 19)
        Me.txtConstructionCompany.TabIndex = 12
        '
        'lblOthers
        '
        Me.lblOthers.BackColor = System.Drawing.Color.DarkGreen
        Me.lblOthers.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblOthers.Location = New System.Drawing.Point(13, 299)
        Me.lblOthers.Name = "lblOthers"
        Me.lblOthers.Size = New System.Drawing.Size(73, 42)
        Me.lblOthers.TabIndex = 107
        Me.lblOthers.Text = "その他"
        Me.lblOthers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOthers
        '
        Me.txtOthers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOthers.Location = New System.Drawing.Point(93, 299)
        Me.txtOthers.Multiline = True
        Me.txtOthers.Name = "txtOthers"
        Me.txtOthers.Size = New System.Drawing.Size(428, 42)
        Me.txtOthers.TabIndex = 14
        '
        'lblFloorPlan
        '
        Me.lblFloorPlan.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblFloorPlan.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorPlan.Location = New System.Drawing.Point(11, 438)
        Me.lblFloorPlan.Name = "lblFloorPlan"
        Me.lblFloorPlan.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorPlan.TabIndex = 117
        Me.lblFloorPlan.Text = "間取り"
        Me.lblFloorPlan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorPlan
        '
        Me.txtFloorPlan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorPlan.Location = New System.Drawing.Point(90, 440)
        Me.txtFloorPlan.Name = "txtFloorPlan"
        Me.txtFloorPlan.Size = New System.Drawing.Size(171, 19)
        Me.txtFloorPlan.TabIndex = 23
        '
        'lblFloorPrice
        '
        Me.lblFloorPrice.BackColor = System.Drawing.Color.RoyalBlue
        Me.lblFloorPrice.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblFloorPrice.Location = New System.Drawing.Point(12, 383)
        Me.lblFloorPrice.Name = "lblFloorPrice"
        Me.lblFloorPrice.Size = New System.Drawing.Size(73, 22)
        Me.lblFloorPrice.TabIndex = 113
        Me.lblFloorPrice.Text = "最小価格"
        Me.lblFloorPrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbPref
        '
        Me.cmbPref.FormattingEnabled = True
        Me.cmbPref.Location = New System.Drawing.Point(92, 80)
        Me.cmbPref.Name = "cmbPref"
        Me.cmbPref.Size = New System.Drawing.Size(169, 20)
        Me.cmbPref.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DimGray
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(13, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 22)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "都道府県"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DimGray
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(13, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 22)
        Me.Label2.TabIndex = 133
        Me.Label2.Text = "市区町村"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFloorAllEnd
        '
        Me.txtFloorAllEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorAllEnd.Location = New System.Drawing.Point(192, 245)
        Me.txtFloorAllEnd.Name = "txtFloorAllEnd"
        Me.txtFloorAllEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtFloorAllEnd.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(169, 247)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 136
        Me.Label3.Text = "～"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(428, 244)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 139
        Me.Label4.Text = "～"
        '
        'txtSiteAreaEnd
        '
        Me.txtSiteAreaEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSiteAreaEnd.Location = New System.Drawing.Point(451, 242)
        Me.txtSiteAreaEnd.Name = "txtSiteAreaEnd"
        Me.txtSiteAreaEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtSiteAreaEnd.TabIndex = 11
        '
        'txtSiteAreaBgn
        '
        Me.txtSiteAreaBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSiteAreaBgn.Location = New System.Drawing.Point(351, 242)
        Me.txtSiteAreaBgn.Name = "txtSiteAreaBgn"
        Me.txtSiteAreaBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtSiteAreaBgn.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkGreen
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(12, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(511, 23)
        Me.Label5.TabIndex = 140
        Me.Label5.Text = "物件情報"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(11, 354)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(511, 23)
        Me.Label6.TabIndex = 141
        Me.Label6.Text = "販売期情報"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(167, 388)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 144
        Me.Label7.Text = "～"
        '
        'txtMinPriceEnd
        '
        Me.txtMinPriceEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinPriceEnd.Location = New System.Drawing.Point(190, 386)
        Me.txtMinPriceEnd.Name = "txtMinPriceEnd"
        Me.txtMinPriceEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtMinPriceEnd.TabIndex = 16
        '
        'txtMinPriceBgn
        '
        Me.txtMinPriceBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinPriceBgn.Location = New System.Drawing.Point(90, 386)
        Me.txtMinPriceBgn.Name = "txtMinPriceBgn"
        Me.txtMinPriceBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtMinPriceBgn.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(427, 388)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 148
        Me.Label8.Text = "～"
        '
        'txtMaxPriceEnd
        '
        Me.txtMaxPriceEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxPriceEnd.Location = New System.Drawing.Point(450, 386)
        Me.txtMaxPriceEnd.Name = "txtMaxPriceEnd"
        Me.txtMaxPriceEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtMaxPriceEnd.TabIndex = 18
        '
        'txtMaxPriceBgn
        '
        Me.txtMaxPriceBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxPriceBgn.Location = New System.Drawing.Point(350, 386)
        Me.txtMaxPriceBgn.Name = "txtMaxPriceBgn"
        Me.txtMaxPriceBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtMaxPriceBgn.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(272, 383)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 22)
        Me.Label9.TabIndex = 145
        Me.Label9.Text = "最大価格"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(427, 415)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 156
        Me.Label10.Text = "～"
        '
        'txtMaxAreaEnd
        '
        Me.txtMaxAreaEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxAreaEnd.Location = New System.Drawing.Point(450, 413)
        Me.txtMaxAreaEnd.Name = "txtMaxAreaEnd"
        Me.txtMaxAreaEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtMaxAreaEnd.TabIndex = 22
        '
        'txtMaxAreaBgn
        '
        Me.txtMaxAreaBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMaxAreaBgn.Location = New System.Drawing.Point(350, 413)
        Me.txtMaxAreaBgn.Name = "txtMaxAreaBgn"
        Me.txtMaxAreaBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtMaxAreaBgn.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(272, 410)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 22)
        Me.Label11.TabIndex = 153
        Me.Label11.Text = "最大面積"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(167, 415)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 152
        Me.Label12.Text = "～"
        '
        'txtMinAreaEnd
        '
        Me.txtMinAreaEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinAreaEnd.Location = New System.Drawing.Point(190, 413)
        Me.txtMinAreaEnd.Name = "txtMinAreaEnd"
        Me.txtMinAreaEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtMinAreaEnd.TabIndex = 20
        '
        'txtMinAreaBgn
        '
        Me.txtMinAreaBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMinAreaBgn.Location = New System.Drawing.Point(90, 413)
        Me.txtMinAreaBgn.Name = "txtMinAreaBgn"
        Me.txtMinAreaBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtMinAreaBgn.TabIndex = 19
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(12, 410)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 22)
        Me.Label13.TabIndex = 149
        Me.Label13.Text = "最小面積"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(427, 443)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(17, 12)
        Me.Label14.TabIndex = 160
        Me.Label14.Text = "～"
        '
        'txtFloorSellEnd
        '
        Me.txtFloorSellEnd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorSellEnd.Location = New System.Drawing.Point(450, 441)
        Me.txtFloorSellEnd.Name = "txtFloorSellEnd"
        Me.txtFloorSellEnd.Size = New System.Drawing.Size(71, 19)
        Me.txtFloorSellEnd.TabIndex = 25
        '
        'txtFloorSellBgn
        '
        Me.txtFloorSellBgn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorSellBgn.Location = New System.Drawing.Point(350, 441)
        Me.txtFloorSellBgn.Name = "txtFloorSellBgn"
        Me.txtFloorSellBgn.Size = New System.Drawing.Size(71, 19)
        Me.txtFloorSellBgn.TabIndex = 24
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.RoyalBlue
        Me.Label15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(272, 438)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(73, 22)
        Me.Label15.TabIndex = 157
        Me.Label15.Text = "販売戸数"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(313, 479)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(95, 32)
        Me.cmdSearch.TabIndex = 26
        Me.cmdSearch.Text = "検索"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(427, 479)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(95, 32)
        Me.cmdClose.TabIndex = 27
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'lstCity
        '
        Me.lstCity.FormattingEnabled = True
        Me.lstCity.ItemHeight = 12
        Me.lstCity.Location = New System.Drawing.Point(92, 111)
        Me.lstCity.Name = "lstCity"
        Me.lstCity.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstCity.Size = New System.Drawing.Size(169, 100)
        Me.lstCity.TabIndex = 2
        '
        'lblProperty
        '
        Me.lblProperty.BackColor = System.Drawing.Color.DarkGreen
        Me.lblProperty.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.lblProperty.Location = New System.Drawing.Point(13, 214)
        Me.lblProperty.Name = "lblProperty"
        Me.lblProperty.Size = New System.Drawing.Size(73, 22)
        Me.lblProperty.TabIndex = 161
        Me.lblProperty.Text = "物件名"
        Me.lblProperty.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtProperty
        '
        Me.txtProperty.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtProperty.Location = New System.Drawing.Point(93, 217)
        Me.txtProperty.Name = "txtProperty"
        Me.txtProperty.Size = New System.Drawing.Size(430, 19)
        Me.txtProperty.TabIndex = 7
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(284, 99)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(37, 25)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = ">>"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(284, 142)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(37, 25)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "<<"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(284, 186)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(37, 25)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "CLR"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'lstAddress
        '
        Me.lstAddress.FormattingEnabled = True
        Me.lstAddress.ItemHeight = 12
        Me.lstAddress.Location = New System.Drawing.Point(348, 87)
        Me.lstAddress.Name = "lstAddress"
        Me.lstAddress.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAddress.Size = New System.Drawing.Size(173, 124)
        Me.lstAddress.TabIndex = 6
        '
        'frmSearchProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(547, 522)
        Me.Controls.Add(Me.lstAddress)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.txtProperty)
        Me.Controls.Add(Me.lblProperty)
        Me.Controls.Add(Me.lstCity)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtFloorSellEnd)
        Me.Controls.Add(Me.txtFloorSellBgn)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtMaxAreaEnd)
        Me.Controls.Add(Me.txtMaxAreaBgn)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtMinAreaEnd)
        Me.Controls.Add(Me.txtMinAreaBgn)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtMaxPriceEnd)
        Me.Controls.Add(Me.txtMaxPriceBgn)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtMinPriceEnd)
        Me.Controls.Add(Me.txtMinPriceBgn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSiteAreaEnd)
        Me.Controls.Add(Me.txtSiteAreaBgn)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFloorAllEnd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbPref)
        Me.Controls.Add(Me.lblFloorPlan)
        Me.Controls.Add(Me.txtFloorPlan)
        Me.Controls.Add(Me.lblFloorPrice)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblFloorAll)
        Me.Controls.Add(Me.txtFloorAllBgn)
        Me.Controls.Add(Me.lblSiteArea)
        Me.Controls.Add(Me.lblManagementCompany)
        Me.Controls.Add(Me.txtManagementCompany)
        Me.Controls.Add(Me.lblConstructionCompany)
        Me.Controls.Add(Me.txtConstructionCompany)
        Me.Controls.Add(Me.lblOthers)
        Me.Controls.Add(Me.txtOthers)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSearchProperty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "物件検索"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents lblFloorAll As System.Windows.Forms.Label
    Friend WithEvents txtFloorAllBgn As System.Windows.Forms.TextBox
    Friend WithEvents lblSiteArea As System.Windows.Forms.Label
    Friend WithEvents lblManagementCompany As System.Windows.Forms.Label
    Friend WithEvents txtManagementCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblConstructionCompany As System.Windows.Forms.Label
    Friend WithEvents txtConstructionCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblOthers As System.Windows.Forms.Label
    Friend WithEvents txtOthers As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorPlan As System.Windows.Forms.Label
    Friend WithEvents txtFloorPlan As System.Windows.Forms.TextBox
    Friend WithEvents lblFloorPrice As System.Windows.Forms.Label
    Friend WithEvents cmbPref As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFloorAllEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSiteAreaEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtSiteAreaBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMinPriceEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtMinPriceBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPriceEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxPriceBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMaxAreaEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxAreaBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtMinAreaEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtMinAreaBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtFloorSellEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtFloorSellBgn As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lstCity As System.Windows.Forms.ListBox
    Friend WithEvents lblProperty As System.Windows.Forms.Label
    Friend WithEvents txtProperty As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lstAddress As System.Windows.Forms.ListBox
End Class
