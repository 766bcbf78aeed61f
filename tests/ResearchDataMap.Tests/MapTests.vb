Imports System.IO
Imports ResearchDataMap
Imports ResearchDataMap.mdlProjection

''' <summary>
''' 地図描画（タイル、復元、反転座標・モノトーンのスタイル、プロット）
''' </summary>
Public Class MapTests
    Inherits MainFormTest

    'タイル左上の画面座標
    Private Function TileCorner(ByVal nX As Integer, ByVal nY As Integer) As Point
        ' Converts the tile's x and y back to latitude and longitude at the current zoom, then to
        ' picMap pixels.
        Dim nZoom As Integer = GetPrivate(frm, "mnZoom")
        Return CallPrivate(frm, "GetLatLngToPoint", frm.picMap, New LatLng(prjGetYToLat(nY, nZoom), prjGetXToLng(nX, nZoom)))
    End Function

    ''' <summary>
    ''' The bitmap is built on the MemoryStream, which therefore stays open for the bitmap's
    ''' lifetime.
    ''' </summary>
    Private Function Download(ByVal sUrl As String) As Bitmap
        Using wc As New Net.WebClient
            Return New Bitmap(New MemoryStream(wc.DownloadData(sUrl)))
        End Using
    End Function

    '中心のタイルと、その地図上の位置の画素を比べる
    Private Sub AssertCentreTileDrawn(ByVal sUrl As String, ByVal nX As Integer, ByVal nY As Integer)
        Dim bmpTile As Bitmap = Download(sUrl)
        Dim bmpMap As Bitmap = frm.picMap.Image
        Dim pnt As Point = TileCorner(nX, nY)
        ' Seven x positions across tile row 128, from near the left edge to near the right edge.
        For Each d As Integer In New Integer() {3, 64, 100, 128, 140, 200, 252}
            Assert.Equal(bmpTile.GetPixel(d, 128).ToArgb, bmpMap.GetPixel(pnt.X + d, pnt.Y + 128).ToArgb)
        Next
    End Sub

    <Fact>
    Public Sub LoadDrawsTilesAtTheirPlacesAndDrawMapTrueRestoresIt()
        Dim ll As LatLng = GetPrivate(frm, "mCenterLL")
        ' Standard tile column from longitude; for example, 139.65 at zoom 14 gives floor(319.65 /
        ' 360 * 16384) = 14547.
        Dim nX As Integer = Math.Floor((ll.Lng + 180) / 360 * 2 ^ 14)
        Dim nY As Integer = GetLatToY(ll.Lat, 14)
        ' Stepping back one tile when the corner lies right of or below the picture's middle keeps
        ' every compared pixel on screen.
        If TileCorner(nX, nY).Y > frm.picMap.Height / 2 Then nY -= 1
        If TileCorner(nX, nY).X > frm.picMap.Width / 2 Then nX -= 1
        AssertCentreTileDrawn("http://localhost:18089/tiles/std/14/" & nX & "/" & nY & ".png", nX, nY)

        '上書きした地図が最後の描画に戻る
        Dim bmpLast As New Bitmap(CType(frm.picMap.Image, Bitmap))
        Using g As Graphics = Graphics.FromImage(frm.picMap.Image)
            g.Clear(Color.Black)
        End Using
        ' DrawMap(True) must restore the image from the last drawing without starting the
        ' background worker.
        CallPrivate(frm, "DrawMap", True)
        Assert.Equal(bmpLast.GetPixel(300, 200).ToArgb, CType(frm.picMap.Image, Bitmap).GetPixel(300, 200).ToArgb)
        Assert.False(frm.bgWorker.IsBusy)
    End Sub

    <Fact>
    Public Sub ReverseStyleAsksForFlippedRowAndNextZoom()
        ' Index 2 selects the reverse style.
        frm.toolMapType.SelectedIndex = 2
        WaitMap()
        Dim ll As LatLng = GetPrivate(frm, "mCenterLL")
        Dim nX As Integer = prjGetLngToX(ll.Lng, 14)
        ' The row is counted from the bottom: the y of latitude -180 minus the y of the centre
        ' latitude.
        Dim nY As Integer = GetLatToY(-180, 14) - GetLatToY(ll.Lat, 14)
        ' The cache is stored under the style name, zoom 14, x and y, as a .jpg file.
        Dim sCache As String = Path.Combine(sDir, "MapCache", "rev", "14", CStr(nX), nY & ".jpg")
        Assert.True(File.Exists(sCache))
        Dim bmpCache As New Bitmap(sCache)
        ' The server's zoom-15 tile with the same x and y must match the cached zoom-14 tile at
        ' two pixels.
        Dim bmpUrl As Bitmap = Download("http://localhost:18089/tiles/rev/15/" & nX & "/" & nY & ".jpg")
        Assert.Equal(bmpUrl.GetPixel(128, 128).ToArgb, bmpCache.GetPixel(128, 128).ToArgb)
        Assert.Equal(bmpUrl.GetPixel(40, 128).ToArgb, bmpCache.GetPixel(40, 128).ToArgb)
    End Sub

    <Fact>
    Public Sub MonotoneStyleDrawsGrey()
        ' Index 1 selects the monotone style.
        frm.toolMapType.SelectedIndex = 1
        WaitMap()
        Dim bmp As Bitmap = frm.picMap.Image
        Dim clr As Color
        ' Samples every 97 px along the middle row, from x 10 up to 10 px before the right edge.
        For x As Integer = 10 To bmp.Width - 10 Step 97
            clr = bmp.GetPixel(x, bmp.Height \ 2)
            Assert.True(clr.R = clr.G And clr.G = clr.B, clr.ToString)
        Next
        ' The source tile itself is coloured, so the grey on the map comes from the form's
        ' conversion.
        Dim clrTile As Color = Download("http://localhost:18089/tiles/mono/14/0/0.png").GetPixel(128, 20)
        Assert.False(clrTile.R = clrTile.G And clrTile.G = clrTile.B)
    End Sub

    <Fact>
    Public Sub PlotDataDrawsAllLayersMovedLabelsAndFilteredRows()
        'ユーザーデータ（3 件）を作成し、システムデータベースにリンク
        Using cnUser As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & mdlConst.gstrUserPath)
            cnUser.Open()
            Dim cmd As Mono.Data.Sqlite.SqliteCommand = cnUser.CreateCommand
            cmd.CommandText = "CREATE TABLE [店舗] ([番号] DOUBLE, [店名] TEXT, [緯度] DOUBLE, [経度] DOUBLE);" & _
                "INSERT INTO [店舗] VALUES (1, 'A', 35.640, 139.670), (2, 'B', 35.630, 139.660), (3, 'C', 35.635, 139.675)"
            cmd.ExecuteNonQuery()
        End Using
        ' The link makes the table readable through the system connection.
        Assert.True(mdlAdox.adoxCreateLinkTable("店舗"))
        mdlOledb.OledbCommandExecute(mdlConst.cn, "INSERT INTO [sysLayer] VALUES (1, '店舗', TRUE, TRUE, 1)")
        mdlOledb.OledbCommandExecute(mdlConst.cn, "INSERT INTO [sysUserTable] (ID, TableName, IDField, LatField, LngField, CaptionField, PersonalField, PlotColor, PlotSize, FontName, FontColor, FontSize, LabelColor) VALUES (1, '店舗', '番号', '緯度', '経度', '店名', '店名', -16776961, 10, 'Sans', -16777216, 9, -16)")
        ' Label positions for store 2, for apartment M003, and a store-table row with the ID M001,
        ' which must not move apartment M001's label.
        mdlOledb.OledbCommandExecute(mdlConst.cn, "INSERT INTO [sysLabel] VALUES ('2', '店舗', 35.633, 139.665), ('M003', 'マンションデータ', 35.639, 139.651), ('M001', '店舗', 35.6, 139.6)")

        ' Reset reloads the layers and redraws the map.
        frm.toolReset.PerformClick()
        WaitMap()
        Dim rctPnt() As frmMain.typRect = GetPrivate(frm, "mRctPnt")
        Dim rctLbl() As frmMain.typRect = GetPrivate(frm, "mRctLbl")
        ' Apartment plots come first in the array.
        Assert.Equal("マンションデータ", rctPnt(0).table)
        Assert.Equal(3, rctPnt.Count(Function(r) r.table = "店舗"))
        Dim n As Integer = Array.FindIndex(rctLbl, Function(r) r.table = "店舗" And r.id = "2")
        Assert.Equal(35.633, rctLbl(n).latlng.Lat)
        Assert.Equal(139.665, rctLbl(n).latlng.Lng)
        ' The label rectangle's corner is the stored position in picData pixels plus 5 px on each
        ' axis.
        Assert.Equal(CType(CallPrivate(frm, "GetLatLngToPoint", frm.picData, New LatLng(35.633, 139.665)), Point) + New Size(5, 5), rctLbl(n).rct.Location)
        n = Array.FindIndex(rctLbl, Function(r) r.id = "M003")
        Assert.Equal(139.651, rctLbl(n).latlng.Lng)
        '同じIDのユーザーデータのラベル位置は物件に使わない
        Assert.Equal(12, frm.dgvProperty.Rows.Count)
        ' Apartment M001 keeps its own longitude and not the 139.6 of the store-table row.
        Assert.Equal(139.6812, rctLbl(Array.FindIndex(rctLbl, Function(r) r.id = "M001")).latlng.Lng)

        '絞込み中のユーザーデータは絞込み後の行のみ
        CallPrivate(frm, "SetUserTableCombo")
        frm.toolUserTable.SelectedIndex = 0
        ' With the view filtered, a direct PlotData call must plot only IDs 2 and 3.
        CType(GetPrivate(frm, "mdtUser"), DataTable).DefaultView.RowFilter = "[番号] >= 2"
        CallPrivate(frm, "PlotData", frm.picData)
        rctPnt = GetPrivate(frm, "mRctPnt")
        Assert.Equal(New String() {"2", "3"}, rctPnt.Where(Function(r) r.table = "店舗").Select(Function(r) r.id).ToArray)
        WaitMap()
    End Sub

End Class
