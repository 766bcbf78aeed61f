Imports System.ComponentModel

''' <summary>
''' 物件一覧：クリック、ダブルクリック、ソート、一覧とユーザーデータの表示切替
''' </summary>
Public Class ListTests
    Inherits MainFormTest

    '一覧の指定IDの行をクリックする
    Private Sub ClickRow(ByVal dgv As DataGridView, ByVal sID As String, Optional ByVal sEvent As String = "Click")
        ' Every row with the ID becomes current, so the last match wins. The cell is taken from
        ' the first visible column because a hidden cell cannot be current.
        For Each row As DataGridViewRow In dgv.Rows
            If row.Cells("ID").Value = sID Then dgv.CurrentCell = row.Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
        Next
        ' The event is raised on the grid itself after the current cell is set; the coordinates
        ' are not tied to the row.
        Mouse(dgv, sEvent, 0, 0)
    End Sub

    <Fact>
    Public Sub ClickCentresHighlightsAndListsTermsDoubleClicksOpenInfoAndTerm()
        ClickRow(frm.dgvProperty, "M012")
        WaitMap()
        ' Clicking a row centres the map on that apartment's coordinates.
        Assert.Equal(New ResearchDataMap.LatLng(35.6105, 139.6705), GetPrivate(frm, "mCenterLL"))
        ' The term grid is refilled for the clicked apartment: two terms, with M012-2 first.
        Assert.Equal(2, frm.dgvTerm.Rows.Count)
        Assert.Equal("M012-2", frm.dgvTerm.Rows(0).Cells("ID").Value)
        '選択した物件のプロットが黄色
        Dim rct As Rectangle = CType(GetPrivate(frm, "mRctPnt"), Array).Cast(Of Object).Single(Function(o) o.id = "M012").rct
        Dim bmp As Bitmap = frm.picData.Image
        Assert.Equal(Color.Yellow.ToArgb, bmp.GetPixel(rct.X + rct.Width \ 2, rct.Y + rct.Height \ 2).ToArgb)

        '空 (null) の項目は空欄、無くなった概要・期は空の画面で開く
        For Each sSql As String In New String() {"UPDATE [tblOutlineInfo] SET [OutlineOthers] = NULL WHERE [ID] = 'M012'", _
                                                 "DELETE * FROM [tblOutlineInfo] WHERE [ID] = 'M011'", _
                                                 "UPDATE [tblTermInfo] SET [FloorOthers] = NULL WHERE [ID] = 'M012-1'", _
                                                 "DELETE * FROM [tblTermInfo] WHERE [ID] = 'M012-2'"}
            ' The null field and the deleted rows are set up before the double-clicks.
            Assert.True(ResearchDataMap.mdlOledb.OledbCommandExecute(ResearchDataMap.mdlConst.cn, sSql))
        Next
        Dim sName As String = ""
        ' M012 keeps its outline row with a null field, while M011 has none, so both must open
        ' with empty text instead of failing.
        For Each sID As String In New String() {"M012", "M011"}
            OnDialog(Sub() ClickRow(frm.dgvProperty, sID, "DoubleClick"),
                     Sub(f)
                         sName &= CType(f, ResearchDataMap.frmInfo).txtProperty.Text & "," & CType(f, ResearchDataMap.frmInfo).txtOthers.Text & "|"
                         f.Close()
                     End Sub)
        Next
        Assert.Equal("自由が丘ブランシェ,|,|", sName)

        sName = ""
        For Each sID As String In New String() {"M012-1", "M012-2"}
            OnDialog(Sub() ClickRow(frm.dgvTerm, sID, "DoubleClick"),
                     Sub(f)
                         sName &= CType(f, ResearchDataMap.frmTerm).txtTermName.Text & "," & CType(f, ResearchDataMap.frmTerm).txtFloorOthers.Text & "|"
                         f.Close()
                     End Sub)
        Next
        ' M012-1 keeps its name and has a blank floor field; M012-2 was deleted and opens fully
        ' blank.
        Assert.Equal("第1期,|,|", sName)
    End Sub

    <Fact>
    Public Sub ClickApartmentWithoutTermsListsNoTerms()
        ' With all of M003's terms removed, clicking it must empty the term grid instead of
        ' keeping the previous rows.
        ResearchDataMap.mdlOledb.OledbCommandExecute(ResearchDataMap.mdlConst.cn, "DELETE FROM [tblTermInfo] WHERE [BukkenID] = 'M003'")
        ClickRow(frm.dgvProperty, "M003")
        WaitMap()
        Assert.Equal(0, frm.dgvTerm.Rows.Count)
    End Sub

    <Fact>
    Public Sub SortKeepsTheSelectedApartment()
        ClickRow(frm.dgvProperty, "M007")
        WaitMap()
        ' A descending sort by name moves rows, and the current row must follow M007.
        frm.dgvProperty.Sort(frm.dgvProperty.Columns("物件名"), ListSortDirection.Descending)
        Assert.Equal("M007", frm.dgvProperty.CurrentRow.Cells("ID").Value)
        Assert.True(frm.dgvProperty.CurrentRow.Selected)
        ' Index 6 is taken as M007's position before the sort, so this shows the row actually
        ' moved.
        Assert.NotEqual(6, frm.dgvProperty.CurrentRow.Index)
    End Sub

    <Fact>
    Public Sub ListAndUserDataPanelsFoldAndUnfold()
        ' The starting visibility is read rather than assumed, and each button is pressed twice so
        ' the form ends as it began.
        Dim blnList As Boolean = frm.SplitContainer2.Visible
        Dim blnUser As Boolean = frm.pnlUserData.Visible
        frm.cmdListView.PerformClick()
        Assert.Equal(Not blnList, frm.SplitContainer2.Visible)
        ' After a press, the button shows "↑" while the list is hidden and "↓" while it is shown.
        Assert.Equal(If(blnList, "↑", "↓"), frm.cmdListView.Text)
        frm.cmdListView.PerformClick()
        Assert.Equal(blnList, frm.SplitContainer2.Visible)
        Assert.Equal(If(blnList, "↓", "↑"), frm.cmdListView.Text)
        frm.cmdUserView.PerformClick()
        Assert.Equal(Not blnUser, frm.pnlUserData.Visible)
        Assert.Equal(If(blnUser, "←", "→"), frm.cmdUserView.Text)
        frm.cmdUserView.PerformClick()
        Assert.Equal(blnUser, frm.pnlUserData.Visible)
        Assert.Equal(If(blnUser, "→", "←"), frm.cmdUserView.Text)
        ' Waits for the redraw caused by the layout change.
        WaitMap()
    End Sub

End Class
