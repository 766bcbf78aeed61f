''' <summary>
''' 物件検索（frmSearchProperty）と住所検索（frmAddress）
''' </summary>
Public Class SearchTests
    Inherits MainFormTest

    '表示中のプロットのID
    Private Function PlotIDs() As List(Of String)
        ' Reads the private mRctPnt array of the main form by reflection and takes each element's
        ' id through late binding, so the test can see which records are plotted now.
        Dim lst As New List(Of String)
        For Each o As Object In GetPrivate(frm, "mRctPnt")
            lst.Add(o.id)
        Next
        Return lst
    End Function

    'メッセージボックスの本文を確かめて答える
    Private Shared Sub Answer(ByVal act As Action, ByVal sText As String, Optional ByVal res As DialogResult = DialogResult.OK)
        ' sMsg is set inside the callback that OnDialog runs while the modal box is open; if no
        ' modal form appears it stays Nothing and the Contains check fails.
        Dim sMsg As String = Nothing
        OnDialog(act, Sub(f)
                          sMsg = MessageText(f)
                          f.DialogResult = res
                      End Sub)
        ' Only a part of the body is required, so extra wording around sText does not break the
        ' test.
        Assert.Contains(sText, sMsg)
    End Sub

    <Fact>
    Public Sub SearchPropertyByCitiesCompanyAndRange()
        ' The toolbar click opens the search dialog and stores it in mdlConst.gFormSearchProperty,
        ' which is where the test takes the instance from.
        frm.toolSearchProperty.PerformClick()
        Dim f As ResearchDataMap.frmSearchProperty = ResearchDataMap.mdlConst.gFormSearchProperty
        f.cmbPref.SelectedIndex = f.cmbPref.FindStringExact("東京都")
        Assert.Equal(4, f.lstCity.Items.Count)          '空白＋３区
        f.lstCity.SetSelected(f.lstCity.FindStringExact("世田谷区"), True)
        f.lstCity.SetSelected(f.lstCity.FindStringExact("目黒区"), True)
        f.cmdAdd.PerformClick()
        Assert.Equal(2, f.lstAddress.Items.Count)
        f.txtConstructionCompany.Text = "東都建設"     'M001 M003 M012
        f.txtMinPriceEnd.Text = "6000"                  '逆の範囲は入れ替える：最小価格 6000 以上
        f.txtMinPriceBgn.Text = "99999"
        ' The search closes the dialog and redraws the map on bgWorker; WaitMap must finish before
        ' the grid is checked and before the test ends.
        f.cmdSearch.PerformClick()
        WaitMap()
        Assert.False(f.Visible)
        ' Of the three properties of that company, only M003 and M012 pass both the city and the
        ' price condition, and they appear in that row order.
        Assert.Equal(2, frm.dgvProperty.Rows.Count)
        Assert.Equal("M003", frm.dgvProperty.Rows(0).Cells("ID").Value)
        Assert.Equal("M012", frm.dgvProperty.Rows(1).Cells("ID").Value)
        Assert.StartsWith("物件一覧 (2 件)", frm.lblPropertyList.Text)
        ' MediumOrchid marks a narrowed list; the unfiltered start state in StartTests uses
        ' MediumBlue.
        Assert.Equal(Color.MediumOrchid.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
        Assert.True(frm.toolSearchProperty.Checked)
        Dim lstPlot As List(Of String) = PlotIDs()
        Assert.Contains("M003", lstPlot)
        Assert.DoesNotContain("M001", lstPlot)          '検索外の物件はプロットしない
    End Sub

    <Fact>
    Public Sub SearchPropertyAsksAllRefusesTextAndReportsNoHit()
        frm.toolSearchProperty.PerformClick()
        Dim f As ResearchDataMap.frmSearchProperty = ResearchDataMap.mdlConst.gFormSearchProperty
        ' A search with no condition asks before searching everything, and answering No leaves the
        ' dialog open with nothing changed.
        Answer(AddressOf f.cmdSearch.PerformClick, "全件検索を行いますか", DialogResult.No)
        Assert.True(f.Visible)
        f.txtFloorAllBgn.Text = "abc"
        ' A non-numeric unit count is refused with a message before any search is run.
        Answer(AddressOf f.cmdSearch.PerformClick, "数値で入力してください")
        f.txtFloorAllBgn.Text = "50"
        f.txtProperty.Text = "ルミエール"                'M002 は 36 戸
        ' 50 units or more together with the name that only M002 (36 units) matches gives no hit,
        ' so a message is shown and the dialog stays.
        Answer(AddressOf f.cmdSearch.PerformClick, "該当する物件が存在しません")
        Assert.True(f.Visible)
        f.txtFloorAllBgn.Text = "" : f.txtProperty.Text = ""
        ' With both fields cleared and Yes answered, all 12 properties are listed, but the label
        ' keeps the searched colour.
        Answer(AddressOf f.cmdSearch.PerformClick, "全件検索を行いますか", DialogResult.Yes)
        Assert.False(f.Visible)
        Assert.Equal(12, frm.dgvProperty.Rows.Count)
        Assert.Equal(Color.MediumOrchid.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
        '桁区切りの数値も数値として比べ、逆の範囲は入れ替える：総戸数 40 以上 1000 未満
        frm.toolSearchProperty.PerformClick()
        ' The dialog is read again from the global after the toolbar click, because the test does
        ' not rely on it being the same instance.
        f = ResearchDataMap.mdlConst.gFormSearchProperty
        f.txtFloorAllBgn.Text = "1,000" : f.txtFloorAllEnd.Text = "40"
        ' Whatever modal form appears is closed with OK without checking its text.
        OnDialog(AddressOf f.cmdSearch.PerformClick, Sub(d) d.DialogResult = DialogResult.OK)
        WaitMap()
        ' "1,000" is read as 1000 and swapped with 40, so the range becomes 40 to 1000 and six of
        ' the 12 properties fall in it.
        Assert.Equal(6, frm.dgvProperty.Rows.Count)
    End Sub

    <Fact>
    Public Sub AddressTownLineStationAndNameMoveTheMap()
        frm.toolAddress.PerformClick()
        Dim f As ResearchDataMap.frmAddress = ResearchDataMap.mdlConst.gFormAddress
        Assert.True(f.Visible)
        f.cmbPref.SelectedIndex = f.cmbPref.FindStringExact("東京都")
        f.lstCity.SelectedIndex = f.lstCity.FindStringExact("目黒区")
        ' Choosing the ward fills the town list; 目黒区 is expected to have six entries.
        Assert.Equal(6, f.lstTown.Items.Count)
        f.lstTown.SelectedIndex = f.lstTown.FindStringExact("祐天寺二丁目")
        f.cmdMove.PerformClick()
        WaitMap()
        Assert.False(f.Visible)
        ' The result is checked through the private map centre mCenterLL against the expected
        ' coordinates of the chosen town.
        Assert.Equal(New ResearchDataMap.LatLng(35.637, 139.688), GetPrivate(frm, "mCenterLL"))

        frm.toolAddress.PerformClick()
        ' Page index 1 is the railway and station page, which cmdMove reads from when it is
        ' selected.
        f.tacAddress.SelectedIndex = 1
        f.cmbRail.SelectedIndex = f.cmbRail.FindStringExact("東急東横線")
        f.lstStation.SelectedIndex = f.lstStation.FindStringExact("中目黒")
        CallPrivate(f, "OnActivated", EventArgs.Empty)      '地区が同じなら再表示で選択は消えない
        Assert.Equal("中目黒", f.lstStation.Text)
        f.cmdMove.PerformClick()
        WaitMap()
        Assert.Equal(New ResearchDataMap.LatLng(35.644, 139.6987), GetPrivate(frm, "mCenterLL"))

        frm.toolAddress.PerformClick()
        f.txtStation.Text = "渋谷"
        ' The name search lists one entry for each line serving that station; picking the first
        ' entry also selects 渋谷 in lstStation, which is what cmdMove then uses.
        f.cmdStationSearch.PerformClick()
        Assert.Equal(2, f.lstSearchStation.Items.Count)   '田園都市線と東横線
        f.lstSearchStation.SelectedIndex = 0
        Assert.Equal("渋谷", f.lstStation.Text)
        f.cmdMove.PerformClick()
        WaitMap()
        Assert.Equal(New ResearchDataMap.LatLng(35.658, 139.7016), GetPrivate(frm, "mCenterLL"))
    End Sub

    <Fact>
    Public Sub AddressRefusesNoChoiceAndEmptyStationName()
        frm.toolAddress.PerformClick()
        Dim f As ResearchDataMap.frmAddress = ResearchDataMap.mdlConst.gFormAddress
        ' The centre is kept before the refused actions so the end of the test can show that the
        ' map never moved.
        Dim llBefore As Object = GetPrivate(frm, "mCenterLL")
        Answer(AddressOf f.cmdMove.PerformClick, "項目が指定されていません")
        f.tacAddress.SelectedIndex = 1
        ' On the station page an empty station name is refused, and cmdMove still has nothing to
        ' move to.
        Answer(AddressOf f.cmdStationSearch.PerformClick, "駅名を入力してください")
        Answer(AddressOf f.cmdMove.PerformClick, "項目が指定されていません")
        Assert.True(f.Visible)
        Assert.Equal(llBefore, GetPrivate(frm, "mCenterLL"))
    End Sub

End Class
