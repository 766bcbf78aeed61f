''' <summary>
''' 起動とパネルの表示切替
''' </summary>
Public Class StartTests
    Inherits MainFormTest

    <Fact>
    Public Sub StartShowsStylesListUserTablesAndPlots()
        ' After the constructor's WaitMap, the start state is the first map style, all 12
        ' properties in the unfiltered colour and no user tables.
        Assert.True(frm.toolMapType.Items.Count >= 2)
        Assert.Equal(0, frm.toolMapType.SelectedIndex)
        Assert.Equal(12, frm.dgvProperty.Rows.Count)
        Assert.StartsWith("物件一覧 (12 件)", frm.lblPropertyList.Text)
        Assert.Equal(Color.MediumBlue.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
        Assert.Equal(0, frm.toolUserTable.Items.Count)
        Dim rctPnt As Array = GetPrivate(frm, "mRctPnt")
        Assert.True(rctPnt.Length >= 8)
        '地図タイルが描画されている（白以外の画素がある）
        Dim bmp As Bitmap = frm.picMap.Image
        ' Only the centre pixel is sampled: any non-white value shows that tile images from the
        ' stub reached the picture box.
        Assert.NotEqual(Color.White.ToArgb, bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2).ToArgb)
    End Sub

End Class
