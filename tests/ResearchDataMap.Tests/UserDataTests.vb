''' <summary>
''' ユーザーデータの一覧、絞込み、詳細
''' </summary>
Public Class UserDataTests
    Inherits UserTableTest

    ''' <summary>
    ''' The filter dialog taken from gFormFilterUserData, set by OpenFilter or by the boolean test
    ''' itself.
    ''' </summary>
    Private fFilter As ResearchDataMap.frmFilterUserData

    '店舗（文字・数値・日付の列）を取り込んで一覧に表示し、絞込み画面を開く
    Private Sub OpenFilter()
        ' Five shops with areas 40, 80, 120, 60 and 200 and opening dates from 2018 to 2023; the
        ' expected IDs in the tests below follow from these values.
        Dim sFile As String = MakeFile("店舗.csv", New Object()() { _
            New Object() {"ID", "名称", "面積", "開業日", "緯度", "経度"}, _
            New Object() {1, "駅前店", 40, "2019/04/01", 35.62, 139.65}, _
            New Object() {2, "本店", 80, "2021/06/15", 35.64, 139.68}, _
            New Object() {3, "駅前二号店", 120, "2022/01/10", 35.65, 139.66}, _
            New Object() {4, "倉庫", 60, "2018/03/01", 35.63, 139.64}, _
            New Object() {5, "支店", 200, "2023/05/20", 35.645, 139.672}})
        Assert.Empty(Import(sFile, Sub(f) f.cmdImport.PerformClick()))
        ' Selecting the first user table loads its rows into dgvUserTable and sets the label with
        ' the row count.
        frm.toolUserTable.SelectedIndex = 0
        Assert.Equal(5, frm.dgvUserTable.Rows.Count)
        Assert.Equal("店舗(5 件)", frm.lblUserData.Text)
        frm.toolFilterUserData.PerformClick()
        fFilter = ResearchDataMap.mdlConst.gFormFilterUserData
        Assert.True(fFilter.Visible)
    End Sub

    '操作中に開いたメッセージボックスの本文
    Private Function Messages(ByVal act As Action) As List(Of String)
        ' Each modal form seen while act runs adds its body and is closed with OK, so an empty
        ' list means no message was shown.
        Dim lstMsg As New List(Of String)
        OnDialog(act, Sub(f)
                          lstMsg.Add(MessageText(f))
                          f.DialogResult = DialogResult.OK
                      End Sub)
        Return lstMsg
    End Function

    Private Function ShownIDs() As String
        Dim rctPnt As Array = GetPrivate(frm, "mRctPnt")
        ' The result is the grid IDs in row order, then "|", then the plotted 店舗 ids sorted as
        ' strings, for example "2,3|2,3".
        Return String.Join(",", frm.dgvUserTable.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ID").Value)) & "|" & _
               String.Join(",", rctPnt.Cast(Of ResearchDataMap.frmMain.typRect).Where(Function(r) r.table = "店舗").Select(Function(r) r.id).OrderBy(Function(s) s))
    End Function

    <Fact>
    Public Sub FilterGroupsNarrowRowsPlotsAndCount()
        OpenFilter()
        ' No message may appear: every condition in both groups is accepted.
        Assert.Empty(Messages( _
            Sub()
                '１組目：名称に「駅前」を含む、または面積 50～100
                fFilter.cmbField0.Text = "名称"
                fFilter.txtItem0.Text = "駅前"
                fFilter.cmdAdd0.PerformClick()
                fFilter.cmbField0.Text = "面積"
                fFilter.txtBgn0.Text = "50"
                fFilter.txtEnd0.Text = "100"
                fFilter.cmdAdd0.PerformClick()
                '２組目：開業日 2020/01/01 以降
                fFilter.cmdAddItem.PerformClick()
                Dim pnl1 As Control = fFilter.Controls("pnlFilter1")
                pnl1.Controls("cmbField1").Text = "開業日"
                pnl1.Controls("txtBgn1").Text = "2020/01/01"
                DirectCast(pnl1.Controls("cmdAdd1"), Button).PerformClick()
            End Sub))
        Assert.Equal(2, fFilter.lstFilter0.Items.Count)
        Assert.Equal(1, DirectCast(fFilter.Controls("pnlFilter1").Controls("lstFilter1"), ListBox).Items.Count)
        fFilter.OK_Button.PerformClick()

        ' The first group gives IDs 1 and 3 by name and 2 and 4 by area, so 1, 2, 3 and 4; the
        ' second gives 2, 3 and 5 by date; only 2 and 3 are in both.
        Assert.Equal("店舗(2 件)", frm.lblUserData.Text)
        Assert.Equal("2,3|2,3", ShownIDs)

        '一覧のダブルクリックで詳細
        Dim sInfo As String = ""
        ' After the filter, row 1 is the shop with ID 3, which is the record the detail dialog
        ' should show.
        frm.dgvUserTable.CurrentCell = frm.dgvUserTable.Rows(1).Cells(0)
        ' The detail dialog is read through its title and the rows of dgvInfo, leaving out the new
        ' row, and is then closed.
        OnDialog(Sub() CallPrivate(frm.dgvUserTable, "OnDoubleClick", EventArgs.Empty), _
                 Sub(f)
                     Dim fi As ResearchDataMap.frmInfoUser = f
                     sInfo = f.Text & "|" & String.Join(",", fi.dgvInfo.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells(0).Value & "=" & r.Cells(1).Value))
                     f.Close()
                 End Sub)
        ' The date is expected through CDate(...).ToString, so it is compared in the current
        ' culture's format.
        Assert.Equal("【店舗】 3 のデータ|ID=3,名称=駅前二号店,面積=120,開業日=" & CDate("2022/01/10").ToString & ",緯度=35.65,経度=139.66", sInfo)
    End Sub

    <Fact>
    Public Sub FilterRefusesBadRangesSwapsReversedAndResets()
        ' The helper fills the range fields of group 0, adds the condition, and returns the
        ' message bodies that appeared.
        Dim addCondition As Func(Of String, String, String, List(Of String)) = _
            Function(sField, sBgn, sEnd) Messages(Sub()
                                                      fFilter.cmbField0.Text = sField
                                                      fFilter.txtBgn0.Text = sBgn
                                                      fFilter.txtEnd0.Text = sEnd
                                                      fFilter.cmdAdd0.PerformClick()
                                                  End Sub)
        OpenFilter()
        Dim lstMsg As List(Of String) = addCondition("面積", "abc", "")
        lstMsg.AddRange(addCondition("開業日", "", "2020/13/45"))
        lstMsg.AddRange(addCondition("面積", "80.5", "50"))       '逆順の範囲は入れ替える（小数はそのまま）
        ' Only the two bad inputs give messages; the reversed 80.5 and 50 is accepted silently and
        ' becomes the only condition in the list.
        Assert.Equal(New String() {"数値で入力してください", "日付で入力してください"}, lstMsg.ToArray)
        Assert.Equal("面積:50～80.5", fFilter.lstFilter0.Items(0).ToString)
        fFilter.OK_Button.PerformClick()
        ' Areas from 50 to 80.5 match ID 2 (80) and ID 4 (60).
        Assert.Equal("2,4|2,4", ShownIDs)
        Assert.Equal(Color.MediumOrchid.ToArgb, frm.lblUserData.BackColor.ToArgb)

        'リセットで条件なし（全件）に戻る
        frm.toolFilterUserData.PerformClick()
        ' The toolbar opens the same instance again, so its conditions stay until cmdReset clears
        ' them.
        Assert.Same(fFilter, ResearchDataMap.mdlConst.gFormFilterUserData)
        fFilter.cmdReset.PerformClick()
        fFilter.OK_Button.PerformClick()
        Assert.Equal("店舗(5 件)", frm.lblUserData.Text)
        Assert.Equal("1,2,3,4,5|1,2,3,4,5", ShownIDs)
        Assert.Equal(Color.MediumBlue.ToArgb, frm.lblUserData.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub FilterTakesTheItemOfABooleanField()
        Assert.Empty(Import(MakeFile("店舗.csv"), Sub(f) f.cmdImport.PerformClick()))
        ' A second connection of the same type as mdlConst.cn is opened on the user database to
        ' add a Boolean column outside the app.
        Dim cnUser As Object = Activator.CreateInstance(ResearchDataMap.mdlConst.cn.GetType)
        ResearchDataMap.mdlOledb.OpenConnection(cnUser, ResearchDataMap.mdlConst.gstrUserPath)
        Assert.True(ResearchDataMap.mdlOledb.OledbCommandExecute(cnUser, "ALTER TABLE [店舗] ADD COLUMN [営業] BOOLEAN"))
        ' Only ID 2 gets False, so filtering the item "False" must leave that one shop in the grid
        ' and on the map.
        Assert.True(ResearchDataMap.mdlOledb.OledbCommandExecute(cnUser, "UPDATE [店舗] SET [営業] = ([ID] <> 2)"))
        ' The connection is closed before the app loads the table again by selecting it.
        cnUser.Close()
        frm.toolUserTable.SelectedIndex = 0
        frm.toolFilterUserData.PerformClick()
        fFilter = ResearchDataMap.mdlConst.gFormFilterUserData
        fFilter.cmbField0.Text = "営業"
        Assert.True(fFilter.txtItem0.Visible)                   '真偽の列は項目の欄で指定する
        fFilter.txtItem0.Text = "False"
        Assert.Empty(Messages(AddressOf fFilter.cmdAdd0.PerformClick))
        fFilter.OK_Button.PerformClick()
        Assert.Equal("2|2", ShownIDs)
    End Sub

End Class
