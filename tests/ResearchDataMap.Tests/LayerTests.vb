Imports System.Reflection

''' <summary>
''' レイヤー設定（表示・ラベル、順序、詳細設定、削除）
''' </summary>
Public Class LayerTests
    Inherits UserTableTest

    'レイヤー画面と、その中で開く詳細画面・色の設定・メッセージボックスに応答する
    Private Function OnLayer(ByVal answerLayer As Action(Of ResearchDataMap.frmLayer), _
                             Optional ByVal answerDetail As Action(Of ResearchDataMap.frmLayerDetail) = Nothing, _
                             Optional ByVal clrs As Queue(Of Color) = Nothing) As List(Of String)
        ' Collects message-box texts together with the messages of exceptions thrown in the detail
        ' window, in the order they occur.
        Dim lstMsg As New List(Of String)
        'Mono の ColorDialog が開くフォーム（owner が ColorDialog）
        Dim typDialogForm As Type = GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic)
        ' The layer window is opened from the toolbar, and every dialog that appears meanwhile is
        ' routed by its type below.
        OnDialog(Sub() frm.toolLayer.PerformClick(), _
                 Sub(f)
                     If TypeOf f Is ResearchDataMap.frmLayer Then
                         ' The layer actions are queued on the window's message loop, so dialogs
                         ' they open reach this same callback.
                         f.BeginInvoke(answerLayer, f)
                     ElseIf TypeOf f Is ResearchDataMap.frmLayerDetail Then
                         '詳細画面での例外も記録して閉じる（BeginInvoke の中の例外では画面が残る）
                         f.BeginInvoke(Sub()
                                           Try
                                               ' answerDetail must be supplied whenever the layer
                                               ' actions open the detail window; calling a missing
                                               ' delegate throws and is recorded like any other
                                               ' exception.
                                               answerDetail(f)
                                           Catch ex As Exception
                                               lstMsg.Add(ex.Message)
                                               f.Close()
                                           End Try
                                       End Sub)
                     ElseIf typDialogForm.IsInstanceOfType(f) Then
                         ' The ColorDialog is reached through the private owner field so that its
                         ' Color can be set before the form returns OK.
                         Dim dlg As ColorDialog = typDialogForm.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                         ' Each colour dialog takes the next queued colour, so the queue order
                         ' must match the order in which the test opens them.
                         dlg.Color = clrs.Dequeue
                         f.DialogResult = DialogResult.OK
                     Else
                         ' Every other form is a message box: its text is recorded and it is
                         ' answered Yes, which accepts confirmations such as a deletion.
                         lstMsg.Add(MessageText(f))
                         f.DialogResult = DialogResult.Yes
                     End If
                 End Sub)
        ' Waits for the redraw caused by the layer changes before callers read the plots.
        WaitMap()
        Return lstMsg
    End Function

    <Fact>
    Public Sub LayerSettingsApplyToMap()
        ' An extra address column lets the label use two items and lets the personal field point
        ' at the address.
        Assert.Empty(Import(MakeFile("店舗.csv", New Object()() { _
            New Object() {"ID", "名称", "住所", "緯度", "経度"}, _
            New Object() {1, "店A", "世田谷区池尻", 35.62, 139.65}, _
            New Object() {2, "店B", "目黒区青葉台", 35.64, 139.68}}), Sub(f) f.cmdImport.PerformClick()))
        Dim sFont As String = ""
        Dim sGrid As String = ""
        ' The order is plot colour, font colour, label colour, matching the three OnClick calls in
        ' the detail actions.
        Dim clrs As New Queue(Of Color)({Color.Green, Color.Navy, Color.Yellow})
        Dim lstMsg As List(Of String) = OnLayer( _
            Sub(f)
                With f.dgvLayer
                    .Rows(0).Cells("ViewFlg").Value = False      'マンションデータを非表示
                    ' Making a store-row cell current lets cmdUp move that row and lets cmdDetail
                    ' open the store's settings.
                    .CurrentCell = .Rows(1).Cells("LabelFlg")
                    .CurrentCell.Value = False                  '店舗のラベルを非表示
                    f.cmdUp.PerformClick()                      '店舗を先頭へ
                    ' The row order is read after the move and before the detail window opens.
                    sGrid = String.Join(",", .Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("TableName").Value))
                End With
                f.cmdDetail.PerformClick()
                f.cmdOK.PerformClick()
            End Sub, _
            Sub(d)
                ' Raising OnClick by reflection opens one colour dialog per label, each answered
                ' from clrs.
                CallPrivate(d.lblPlotColor, "OnClick", EventArgs.Empty)
                CallPrivate(d.lblFontColor, "OnClick", EventArgs.Empty)
                CallPrivate(d.lblLabelColor, "OnClick", EventArgs.Empty)
                d.cmbPlotSize.Text = "大"
                ' "大" is not numeric, so one message is recorded and the detail window stays open.
                d.OK_Button.PerformClick()                      '数値でないサイズは断る
                d.cmbFontSize.Text = "0"                        '0 のフォントは作れないので入力途中として扱う
                d.cmbPlotSize.Text = "16"
                d.cmbFontSize.Text = "12"
                ' The last font in the list is chosen, whatever fonts exist, and its name is kept
                ' to compare with the label's font.
                d.cmbFontName.SelectedIndex = d.cmbFontName.Items.Count - 1
                sFont = d.cmbFontName.Text
                ' Selecting order 0 and then 1 assigns 名称 and 住所 as the label lines, which gives
                ' the two-line label "店A", newline, "世田谷区池尻".
                d.cmbLabelOrder.SelectedIndex = 0
                d.cmbLabelItem.Text = "名称"
                d.cmbLabelOrder.SelectedIndex = 1
                d.cmbLabelItem.Text = "住所"
                d.cmbPersonal.Text = "住所"
                d.OK_Button.PerformClick()
            End Sub, clrs)
        ' Only the size message appears; the font size of 0 produced no message.
        Assert.Equal(New String() {"サイズは数値で指定してください" & vbCrLf}, lstMsg.ToArray)
        Assert.Equal("店舗,マンションデータ", sGrid)
        Dim dtLayer As DataTable = ResearchDataMap.mdlOledb.OledbGetDataTable(ResearchDataMap.mdlConst.cn, "SELECT [TableName], [ViewFlg], [LabelFlg] FROM [sysLayer] ORDER BY [Sort]")
        ' Rows are flattened in Sort order: the store first, visible with labels off, then the
        ' apartments, hidden with labels on.
        Assert.Equal("店舗,True,False,マンションデータ,False,True", String.Join(",", dtLayer.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray)))
        '地図：マンションデータのプロットは非表示、店舗は詳細設定の色・大きさ・ラベル（非表示）・詳細項目
        Dim lstPnt As List(Of ResearchDataMap.frmMain.typRect) = UserPoints("店舗")
        Assert.DoesNotContain(UserPoints("マンションデータ"), Function(r) r.visible)
        Dim rctLbl As Array = GetPrivate(frm, "mRctLbl")
        ' The label array is indexed by the plot's num field.
        Dim lbl As ResearchDataMap.frmMain.typRect = rctLbl(lstPnt(0).num)
        ' The plot's str holds the personal field, here the address chosen in the detail window.
        Assert.Equal(New Object() {True, Color.Green.ToArgb, 16, "世田谷区池尻"}, New Object() {lstPnt(0).visible, lstPnt(0).Color, lstPnt(0).Size, lstPnt(0).str})
        Assert.Equal(New Object() {False, "店A" & vbCrLf & "世田谷区池尻", sFont, 12, Color.Navy.ToArgb, Color.Yellow.ToArgb}, _
                     New Object() {lbl.visible, lbl.str, lbl.Font, lbl.Size, lbl.FontColor, lbl.Color})
        Dim bmp As Bitmap = frm.picData.Image
        ' A point 8 px into the plot rectangle lies inside the size-16 plot, so it must carry the
        ' plot colour in the data image.
        Dim pnt As Point = lstPnt(0).rct.Location + New Size(8, 8)
        Assert.Equal(Color.Green.ToArgb, bmp.GetPixel(pnt.X, pnt.Y).ToArgb)
    End Sub

    <Fact>
    Public Sub DeleteLayerDropsTableAndLinkButNotApartments()
        Assert.Empty(Import(MakeFile("店舗.csv"), Sub(f) f.cmdImport.PerformClick()))
        ' Selecting the store table shows its user data, so the deletion must also clear that
        ' panel.
        frm.toolUserTable.SelectedIndex = 0
        Dim lstMsg As List(Of String) = OnLayer( _
            Sub(f)
                f.dgvLayer.CurrentCell = f.dgvLayer.Rows(0).Cells("TableName")
                f.cmdDelete.PerformClick()
                f.dgvLayer.CurrentCell = f.dgvLayer.Rows(1).Cells("TableName")
                f.cmdDelete.PerformClick()
                f.cmdClose.PerformClick()
            End Sub)
        ' Three messages arrive, and the second is the refusal to delete the apartment table.
        Assert.Equal(3, lstMsg.Count)
        Assert.Equal("このテーブルは削除できません", lstMsg(1))
        ' The store table is gone from the combo, and the user-data label is emptied.
        Assert.Equal(0, frm.toolUserTable.Items.Count)
        Assert.Equal("", frm.lblUserData.Text)
        Assert.Empty(UserPoints("店舗"))
        Assert.NotEmpty(UserPoints("マンションデータ"))
        'リンク・ユーザーデータベースのテーブル・システムテーブルの行が消えている
        Dim cnUser As Object = Activator.CreateInstance(ResearchDataMap.mdlConst.cn.GetType)
        ResearchDataMap.mdlOledb.OpenConnection(cnUser, ResearchDataMap.mdlConst.gstrUserPath)
        Assert.False(ResearchDataMap.mdlOledb.OledbExistTable(cnUser, "店舗"))
        cnUser.Close()
        Assert.False(ResearchDataMap.mdlOledb.OledbExistTable(ResearchDataMap.mdlConst.cn, "店舗"))
        ' One row remains in each system table, so only the deleted table's rows were removed.
        Assert.Equal(1, ResearchDataMap.mdlOledb.OledbGetRecordCount(ResearchDataMap.mdlConst.cn, "sysUserTable"))
        Assert.Equal(1, ResearchDataMap.mdlOledb.OledbGetRecordCount(ResearchDataMap.mdlConst.cn, "sysLayer"))
    End Sub

    <Fact>
    Public Sub DeleteLayerWithoutSettingsKeepsTheOtherLayersSettings()
        Assert.Empty(Import(MakeFile("店舗.csv"), Sub(f) f.cmdImport.PerformClick()))
        ' Removes the store's settings row, leaving a layer that has no settings.
        Assert.True(ResearchDataMap.mdlOledb.OledbCommandExecute(ResearchDataMap.mdlConst.cn, "DELETE * FROM [sysUserTable] WHERE [TableName] = '店舗'"))
        Dim sLeft As String = ""
        OnLayer(Sub(f)
                    f.dgvLayer.CurrentCell = f.dgvLayer.Rows(1).Cells("TableName")
                    f.cmdDelete.PerformClick()
                    ' Deleting the layer that has no settings must still leave the other table's
                    ' entry in the window's private mtypUserData.
                    sLeft = String.Join(",", CType(GetPrivate(f, "mtypUserData"), ResearchDataMap.frmLayer.typUserData()).Select(Function(t) t.TableName))
                    f.cmdClose.PerformClick()
                End Sub)
        Assert.Equal("マンションデータ", sLeft)
    End Sub

End Class
