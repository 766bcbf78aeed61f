''' <summary>
''' Edits one layer's display settings: plot size and colour, label font, label background colour,
''' the fields shown in the label, and one individual-information field. On load the incoming
''' UserData is copied into the combos and colour labels. Each change handler then writes back into
''' the private copy mtypUserData and redraws a preview into picLegend through DrawLegend. The label
''' fields are held in mstrLabel, one entry per position picked in cmbLabelOrder. They are joined
''' with commas into FieldCaption only when OK passes validation, which also sets Update, while
''' Cancel sets the flag read through UserCancel.
''' </summary>
Public Class frmLayerDetail

#Region " プロパティ "

    Dim _Cancel As Boolean
    ''' <summary>
    ''' Working copy of the layer settings; every handler writes here, and the caller reads it back
    ''' through UserData after the form closes.
    ''' </summary>
    Dim mtypUserData As frmLayer.typUserData
    ''' <summary>
    ''' Label field names in display order; index n matches position n+1 in cmbLabelOrder. It stays
    ''' Nothing until Initialize fills it, and DrawLegend and cmbLabelOrder_SelectedIndexChanged
    ''' test for that.
    ''' </summary>
    Dim mstrLabel() As String
    ''' <summary>
    ''' Set while cmbLabelOrder_SelectedIndexChanged moves cmbLabelItem, so that
    ''' cmbLabelItem_SelectedIndexChanged does not write that move back into mstrLabel.
    ''' </summary>
    Dim mblnLabel As Boolean

    Public Property UserData() As frmLayer.typUserData
        Get
            Return mtypUserData
        End Get
        Set(ByVal value As frmLayer.typUserData)
            mtypUserData = value
        End Set
    End Property

    ''' <summary>
    ''' キャンセルしたかどうかを返す
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UserCancel() As Boolean
        Get
            Return _Cancel
        End Get
    End Property

#End Region


#Region " OKボタンイベント処理 "

    ''' <summary>
    ''' Only this handler sets _Cancel, so UserCancel is True only after this button; mtypUserData
    ''' is left as edited, but Update stays unset.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        _Cancel = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' データ設定ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' On failure the form stays open, and FieldCaption and Update are left untouched.
        If Not Me.CheckLayerDetailData() Then Exit Sub

        'ラベル設定
        mtypUserData.FieldCaption = String.Join(",", mstrLabel)
        ' Lets the caller tell a confirmed edit from a closed dialog.
        mtypUserData.Update = True

        Me.Close()

    End Sub

    ''' <summary>
    ''' 画面情報チェック処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckLayerDetailData() As Boolean

        ' Messages are gathered so all problems are shown in one box rather than one at a time.
        Dim strMsg As String = ""

        ' The sign check is reached only when both texts are numeric, so CDbl is never given text
        ' it cannot convert.
        If Not IsNumeric(cmbPlotSize.Text) Or Not IsNumeric(cmbFontSize.Text) Then
            strMsg &= "サイズは数値で指定してください" & vbCrLf
        Else
            If CDbl(cmbPlotSize.Text) <= 0 Or CDbl(cmbFontSize.Text) <= 0 Then
                strMsg &= "サイズは正の値で指定してください" & vbCrLf
            End If
        End If

        If cmbFontName.Text = "" Or cmbPersonal.Text = "" Then
            strMsg &= "項目を選択してください" & vbCrLf
        End If

        If strMsg <> "" Then
            MessageBox.Show(strMsg)
            ' Leaving without Return yields the Boolean default, False.
            Exit Function
        End If

        Return True

    End Function

#End Region


#Region " フォーム初期化処理 "

    Private Sub frmLayerDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォーム情報設定
        Call Initialize()
        'レジェンドフォーム描画
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()

        'スタイル用フォント選択コンボ設定
        SetFontCombo()

        'スタイル用サイズコンボ設定
        SetLayerNumericCombo(cmbPlotSize, 6, 40, 2, mtypUserData.PlotSize)

        ' Font sizes run 6 to 24 in steps of 1. Plot sizes above run 6, 8, … 40, so a stored plot
        ' size of 7 matches no item and is shown only as text.
        SetLayerNumericCombo(cmbFontSize, 6, 24, 1, mtypUserData.FontSize)

        ''個別情報項目選択セット
        Call SetLabelFieldCombo()
        ' This runs after SetLabelFieldCombo has filled mstrLabel, so selection events raised
        ' while the combos fill find a label array to work on.
        Call SetComboFieldList(cmbPersonal, mtypUserData.TableName)
        cmbPersonal.SelectedIndex = GetComboSelectedIndex(cmbPersonal, _
                                                          mtypUserData.FieldPersonal, _
                                                          EnumComboItem.Content, _
                                                          False)

        ' Colours are stored as ARGB integers and shown as the labels' back colours, which
        ' GetSelectColor later opens the dialog with.
        lblPlotColor.BackColor = Color.FromArgb(mtypUserData.PlotColor)
        lblFontColor.BackColor = Color.FromArgb(mtypUserData.FontColor)
        lblLabelColor.BackColor = Color.FromArgb(mtypUserData.LabelColor)

        ' Replaces the array SetLabelFieldCombo built, splitting on the comma that OK_Button_Click
        ' joins with; "A,B" gives {"A","B"}, and an empty caption gives one empty entry.
        mstrLabel = Split(mtypUserData.FieldCaption, ",")
        cmbLabelItem.SelectedIndex = GetComboSelectedIndex(cmbLabelItem, _
                                                           mstrLabel(0), _
                                                           EnumComboItem.Content, _
                                                           False)

    End Sub

    ''' <summary>
    ''' ラベル表示のためのコンボ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabelFieldCombo()

        'データ順セット
        SetLayerNumericCombo(Me.cmbLabelOrder, 1, 8, 1, 1)

        ' String.Split with no arguments splits on white space. This must happen before
        ' cmbLabelItem is filled, because filling it can raise cmbLabelItem_SelectedIndexChanged,
        ' which indexes mstrLabel without a Nothing check.
        mstrLabel = mtypUserData.FieldCaption.Split

        'ラベル項目用のコンボセット
        Call SetComboFieldList(Me.cmbLabelItem, mtypUserData.TableName)

        'ラベル文字列の先頭の項目を選択
        Me.cmbLabelItem.SelectedIndex = GetComboSelectedIndex(Me.cmbLabelItem, mstrLabel(0), EnumComboItem.Content, False)

    End Sub

    ''' <summary>
    ''' ラベル項目順変更イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbLabelOrder_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLabelOrder.SelectedIndexChanged

        ' Filling cmbLabelOrder in SetLabelFieldCombo can raise this before mstrLabel exists.
        If IsNothing(mstrLabel) Then Exit Sub

        mblnLabel = True

        'ラベル文字列より項目が多い場合は先頭項目を選択
        If Me.cmbLabelOrder.SelectedIndex < Me.mstrLabel.Length Then
            Me.cmbLabelItem.SelectedIndex = GetComboSelectedIndex(Me.cmbLabelItem, mstrLabel(Me.cmbLabelOrder.SelectedIndex), EnumComboItem.Content, False)
        Else
            Me.cmbLabelItem.SelectedIndex = 0
        End If

        ' Cleared before DrawLegend so later user picks in cmbLabelItem are stored again.
        mblnLabel = False

        Me.DrawLegend()

    End Sub

    ''' <summary>
    ''' ラベル後項目選択イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbLabelItem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLabelItem.SelectedIndexChanged

        If mblnLabel Then Exit Sub

        ' Example: mstrLabel {"A","B"} with index 3 chosen is grown to four slots,
        ' {"A","B",Nothing,Nothing}, and slot 3 then gets the field.
        If Me.cmbLabelOrder.SelectedIndex > (mstrLabel.Length - 1) Then
            'ラベル文字列の要素が足りない場合は追加
            ReDim Preserve Me.mstrLabel(Me.cmbLabelOrder.SelectedIndex)
        End If

        Me.mstrLabel(Me.cmbLabelOrder.SelectedIndex) = Me.cmbLabelItem.Text

        'ラベル文字列から余分な要素を削除
        For ii As Integer = mstrLabel.Length - 1 To 0 Step -1
            If mstrLabel(ii) = "" Then ArrayRemove(mstrLabel, ii)
        Next

        'ラベル名にあったコンボの項目を選択
        If mstrLabel.Length > Me.cmbLabelOrder.SelectedIndex Then
            Me.cmbLabelItem.SelectedIndex = GetComboSelectedIndex(Me.cmbLabelItem, Me.mstrLabel(Me.cmbLabelOrder.SelectedIndex), EnumComboItem.Content, False)
        End If

        Me.DrawLegend()

    End Sub

    ''' <summary>
    ''' フォント選択コンボのための設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontCombo()

        Dim fontFam() As System.Drawing.FontFamily = System.Drawing.FontFamily.Families
        Dim font As System.Drawing.FontFamily
        Dim nCnt As Integer
        ' The array starts with one slot and grows one element at a time through ReDim Preserve as
        ' matches are found.
        Dim items(0) As clsItem

        cmbFontName.DropDownStyle = ComboBoxStyle.DropDownList
        ' Owner draw lets each name be drawn in its own typeface through cmbFontName_DrawItem;
        ' DropDownList stops typed names that match no installed font.
        cmbFontName.DrawMode = DrawMode.OwnerDrawFixed
        cmbFontName.ItemHeight = 11
        AddHandler cmbFontName.DrawItem, AddressOf cmbFontName_DrawItem

        '利用可能なフォントをコンボに設定
        For Each font In fontFam
            ' Only families with a regular style are offered, because the Font constructors in
            ' cmbFontName_DrawItem and DrawLegend ask for the default regular style.
            If font.IsStyleAvailable(FontStyle.Regular) Then
                If nCnt > items.Length - 1 Then ReDim Preserve items(nCnt)
                items(nCnt) = New clsItem
                items(nCnt).SetValue(font.Name, font.Name)
                nCnt += 1
            End If
        Next

        'コンボリストから選択項目を削除
        cmbFontName.Items.Clear()

        '選択項目をセット
        Call SetComboItem(cmbFontName, items)

        'フォントから選択位置を求めコンボの位置を設定
        cmbFontName.SelectedIndex = GetComboSelectedIndex(cmbFontName, mtypUserData.FontName, EnumComboItem.Content, False)

        'コンボに該当項目がない場合は先頭データ選択
        If cmbFontName.SelectedIndex < 0 Then
            ' A stored font name that is not installed falls back to the first listed family.
            cmbFontName.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' フォントコンボボックス項目描画処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbFontName_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        e.DrawBackground()
        Dim cmb As ComboBox = CType(sender, ComboBox)
        Dim fontName As String

        ' Index -1 comes when the edit area is drawn with no item selected, so the combo's current
        ' text is drawn instead.
        If e.Index > -1 Then
            fontName = cmb.Items(e.Index).ToString()
        Else
            fontName = cmb.Text
        End If

        'コンボの文字列と同じフォント名のFontを作成する
        Dim f As Font = New Font(fontName, cmb.Font.Size)
        Dim b As SolidBrush = New SolidBrush(e.ForeColor)

        '描画する文字列が中央に来るように位置を調整（上下）
        Dim yPos As Single = (e.Bounds.Height - e.Graphics.MeasureString(fontName, f).Height) / 2

        'フォント名を背景に描画する
        e.Graphics.DrawString(fontName, f, b, e.Bounds.X, e.Bounds.Y + yPos)

        'リソースを解放する
        f.Dispose()
        b.Dispose()

        e.DrawFocusRectangle()

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="cmb">コンボ名称</param>
    ''' <param name="nStart">開始</param>
    ''' <param name="nEnd">終了</param>
    ''' <param name="nStep"></param>
    ''' <param name="nVal">コンボ選択項目</param>
    ''' <remarks></remarks>
    Private Sub SetLayerNumericCombo(ByVal cmb As ComboBox, ByVal nStart As Integer, ByVal nEnd As Integer, ByVal nStep As Integer, ByVal nVal As Integer)

        ' Items are built the same way as in SetFontCombo, with value and display both the number.
        Dim items(0) As clsItem
        Dim nCnt As Integer

        With cmb
            For ii As Integer = nStart To nEnd Step nStep
                If nCnt > items.Length - 1 Then ReDim Preserve items(nCnt)
                items(nCnt) = New clsItem
                items(nCnt).SetValue(ii, ii)
                nCnt += 1
            Next

            .Items.Clear()
            SetComboItem(cmb, items)

            .SelectedIndex = GetComboSelectedIndex(cmb, nVal, EnumComboItem.Content, False)
            ' A value not on the list, such as plot size 7 against 6, 8, …, is put in the text,
            ' which raises TextChanged.
            If .SelectedIndex < 0 Then .Text = nVal

        End With

    End Sub

#End Region


#Region " カラー設定処理 "

    ''' <summary>
    ''' プロットカラー選択ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblPlotColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPlotColor.Click

        ' When the dialog is cancelled, GetSelectColor returns the label's current colour, so the
        ' stored value is unchanged.
        mtypUserData.PlotColor = GetSelectColor(lblPlotColor)
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' フォントカラー選択ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblFontColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFontColor.Click

        mtypUserData.FontColor = GetSelectColor(lblFontColor)
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' ラベル表示色選択ボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblLabelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLabelColor.Click

        mtypUserData.LabelColor = GetSelectColor(lblLabelColor)
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' 選択色取得処理
    ''' </summary>
    ''' <param name="lbl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectColor(ByVal lbl As Label) As Integer

        'カラーダイアログ表示
        Using dlg As New ColorDialog
            With dlg
                .Color = lbl.BackColor
                ' Only an OK result changes the label.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    lbl.BackColor = .Color
                End If

                ' After a cancelled dialog .Color still holds the label's colour assigned above,
                ' so the caller always gets a usable value.
                Return .Color.ToArgb

            End With
        End Using

    End Function

#End Region


#Region " フォントイベント処理 "

    ''' <summary>
    ''' フォント変更イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFontName.SelectedIndexChanged

        ' Also runs while SetFontCombo fills and selects, before mstrLabel exists, which is why
        ' DrawLegend returns early then.
        mtypUserData.FontName = cmbFontName.Text
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' フォントサイズ設定イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbFontSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFontSize.TextChanged

        ' TextChanged fires on every keystroke, so text that is not numeric yet is ignored and the
        ' last numeric size is kept. So is a number past the Integer range, or a size of 0 or less,
        ' with which no font can be made.
        If Not IsNumeric(cmbFontSize.Text) Then Exit Sub
        ' OrElse keeps CInt from being reached when the value is out of Integer range.
        If Math.Abs(CDbl(cmbFontSize.Text)) > Integer.MaxValue OrElse CInt(cmbFontSize.Text) <= 0 Then Exit Sub

        mtypUserData.FontSize = CInt(cmbFontSize.Text)
        Call DrawLegend()

    End Sub

    ''' <summary>
    ''' プロットサイズ設定イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbPlotSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPlotSize.TextChanged

        ' Unlike font size, zero or negative values are stored here; CheckLayerDetailData rejects
        ' them when OK is pressed.
        If Not IsNumeric(cmbPlotSize.Text) Then Exit Sub
        If Math.Abs(CDbl(cmbPlotSize.Text)) > Integer.MaxValue Then Exit Sub
        mtypUserData.PlotSize = CInt(cmbPlotSize.Text)
        Call DrawLegend()

    End Sub

#End Region


#Region " レジェンド描画処理 "

    ''' <summary>
    ''' レジェンド描画処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawLegend()

        Dim sizLabel As New System.Drawing.SizeF
        Dim sfmt As New System.Drawing.StringFormat
        Dim strLabel As String

        ' Handlers raised while Initialize fills the controls call this before the label array
        ' exists.
        If mstrLabel Is Nothing Then Exit Sub

        '描画対象作成（前の画像は解放）
        If Me.picLegend.Image IsNot Nothing Then Me.picLegend.Image.Dispose()
        Me.picLegend.Image = New System.Drawing.Bitmap(Me.picLegend.Width, Me.picLegend.Height)

        '描画対象からGraphicsオブジェクトを生成
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Me.picLegend.Image)

        Dim ptPlot As Point
        Dim ptLabel As Point

        ' The circle's centre is at least 20,20. Plot size 10 gives centre 20,20 and box 15,15 of
        ' size 10. Plot size 60 gives centre 30,30 and box 0,0 of size 60, so a large circle
        ' starts at the top-left corner.
        If CInt(mtypUserData.PlotSize / 2) < 20 Then
            ptPlot.X = 20
            ptPlot.Y = 20
        Else
            ptPlot.X = mtypUserData.PlotSize / 2
            ptPlot.Y = mtypUserData.PlotSize / 2
        End If

        Dim rcPlot As New System.Drawing.Rectangle( _
        ptPlot.X - mtypUserData.PlotSize / 2, _
        ptPlot.Y - mtypUserData.PlotSize / 2, _
        mtypUserData.PlotSize, _
        mtypUserData.PlotSize)

        ' Each label field goes on its own line.
        strLabel = String.Join(vbCrLf, mstrLabel)

        Dim fnt As New System.Drawing.Font(mtypUserData.FontName, mtypUserData.FontSize)

        'ラベル領域の幅を求める
        sizLabel = g.MeasureString(strLabel, fnt, 1000, sfmt)

        ' The label box starts at the circle's lower-right corner. With plot size 10 that is
        ' 25,25.
        ptLabel.X = ptPlot.X + mtypUserData.PlotSize / 2
        ptLabel.Y = ptPlot.Y + mtypUserData.PlotSize / 2

        Dim rcLabel As New System.Drawing.Rectangle( _
        ptLabel.X, ptLabel.Y, _
        sizLabel.Width, sizLabel.Height)

        Dim brs As System.Drawing.SolidBrush

        brs = New System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(mtypUserData.PlotColor))
        g.FillEllipse(brs, rcPlot)
        brs.Dispose()

        'ラベルの背景色
        brs = New System.Drawing.SolidBrush(Color.FromArgb(mtypUserData.LabelColor))

        g.FillRectangle(brs, rcLabel)
        g.DrawRectangle(Pens.Black, rcLabel)
        brs.Dispose()

        brs = New System.Drawing.SolidBrush(Color.FromArgb(mtypUserData.FontColor))
        g.DrawString(strLabel, fnt, brs, rcLabel.Left, rcLabel.Top)

        brs.Dispose()
        fnt.Dispose()
        sfmt.Dispose()
        g.Dispose()

    End Sub

#End Region


#Region " 個別情報選択処理 "

    ''' <summary>
    ''' 個別情報選択コンボ選択イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbPersonal_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPersonal.SelectedIndexChanged

        ' Stored as the selected field's display text, and checked for emptiness only when OK is
        ' pressed.
        mtypUserData.FieldPersonal = cmbPersonal.Text

    End Sub

#End Region

End Class
