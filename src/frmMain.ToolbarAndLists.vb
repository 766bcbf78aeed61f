' Handles the map's toolbar, mouse and list events on the main form, and converts between
' latitude/longitude and pixel positions on the map pictures. The map view lives in the shared
' fields mCenterLL and mnZoom. The pixel/latitude converters, zoom changes and row clicks all read
' or change these fields, then call DrawMap to repaint. Toolbar buttons switch modes through
' ResetMode and ToolStripChecked, which set mDrawFigure and mExistFigure. The property and user
' grids are filled from the database, and clicking a row can recentre the map and highlight the
' row's marker in mRctPnt. Map styles must be copied into gtypMapStyle before zoom limits or tile
' URLs are used.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Web.Script.Serialization

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' ラベル移動の終了
    Private Sub RedrawMoveLabel()
        ' Saves the moved label's top-left corner as a latitude/longitude row in sysLabel, keyed
        ' by ID and TableName, then replots.
        Dim ptP As System.Drawing.Point, ltLng As LatLng

        ' Y is flipped because GetPointToLatLng grows latitude with Y. For example, with a height
        ' of 600 and rct.Y = 100, ptP.Y is 500, which is 200 pixels past the centre. X is used as
        ' it stands.
        ptP.X = mrctMov.rct.X : ptP.Y = picData.Height - mrctMov.rct.Y

        '移動座標の緯度経度
        ltLng = GetPointToLatLng(picData, ptP)

        Dim sql As String, stmp As String
        Dim sID As String, sTable As String
        ' Single quotes are doubled so the ID and table name can sit inside SQL string literals.
        sID = Replace(mrctMov.id, "'", "''") : sTable = Replace(mrctMov.table, "'", "''")
        stmp = "[ID] = '" & sID & "' AND [TableName] = '" & sTable & "'"
        ' If a row already exists for this ID and table, it is updated; otherwise one is inserted.
        ' This keeps at most one label row per pair. Latitude and longitude go into the SQL as
        ' unquoted numeric text.
        If OledbGetRecordCount(cn, "sysLabel", "ID", stmp, "") > 0 Then
            sql = "UPDATE [sysLabel] " & _
                "SET [Latitude] = " & ltLng.Lat & ", " & _
                "[Longitude] = " & ltLng.Lng & " " & _
                "WHERE [ID] = '" & sID & "' AND [TableName] = '" & sTable & "'"
        Else
            sql = "INSERT INTO [sysLabel] " & _
                              "([ID], [TableName], [Latitude], [Longitude] ) " & _
                       "VALUES ('" & sID & "', " & _
                              "'" & sTable & "', " & _
                               ltLng.Lat & ", " & _
                               ltLng.Lng & ")"
        End If
        ' On failure the method leaves before touching the in-memory table or redrawing, so the
        ' screen still shows the old position.
        If Not OledbCommandExecute(cn, sql, Nothing) Then
            MessageBox.Show("ラベル移動の保存が出来ませんでした")
            Exit Sub
        End If

        ' Only property rows carry the LabelLatitude/LabelLongitude columns.
        If mrctMov.table = "マンションデータ" Then
            'マンションデータの場合はデータセットの更新
            With mdtProperty.Select("[ID] = '" & sID & "'")(0)
                ' Uses the first row that Select returns for this ID. Updating it in memory keeps
                ' mdtProperty in line with the saved row when PlotData redraws, without reloading
                ' it.
                .Item("LabelLatitude") = ltLng.Lat
                .Item("LabelLongitude") = ltLng.Lng
            End With
        End If
        ' Redraws the plotted data so the label appears at its new position.
        PlotData(picData)
    End Sub

    ' マップイベント
    ' マップホバーへ

    Private Sub picData_MouseHover(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                            Handles picData.MouseHover

        ' MouseHover fires only after the pointer rests on the map, so wheel zooming starts after
        ' that pause.
        mblnMapHover = True
    End Sub

    ' マップホバー解除
    Private Sub picData_MouseLeave(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                            Handles picData.MouseLeave

        ' Clearing the flag stops wheel events from zooming once the pointer has left the map.
        mblnMapHover = False
    End Sub

    ' マウスホイールイベント
    Private Sub frmMain_MouseWheel(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Wheel events arrive at the form, so this flag limits zooming to times when the pointer
        ' is over picData.
        If Not mblnMapHover Then Exit Sub

        ' Each event moves exactly one zoom level, whatever its size. A delta of 120 zooms in by
        ' one, and -120 or 0 zooms out by one.
        If e.Delta > 0 Then
            ExecMapZoom(1)
        Else
            ExecMapZoom(-1)
        End If
    End Sub

    ' 描画物接触状態

    Private Function HitTest(ByVal rct() As typRect, ByVal p As Point, ByRef num As Integer) As Boolean
        ' Returns the first visible rectangle that contains p and writes its index to num. If
        ' nothing is hit, num keeps the caller's value.
        HitTest = False

        Dim i As Integer
        For i = 0 To UBound(rct)
            If rct(i).rct.Contains(p.X, p.Y) And rct(i).visible Then
                num = i
                HitTest = True
                Exit For
            End If
        Next i
    End Function

    ' 描画物複数存在
    Private Function HitTestArray(ByVal rct() As typRect, ByVal p As Point, ByRef num() As Integer) As Boolean
        ' Collects, in ascending order, the indices of all visible rectangles that contain p. For
        ' example, hits at 2 and 5 give num = {2, 5}.
        HitTestArray = False

        Dim i As Integer, n As Integer
        ' num starts as a single 0. After a miss it is still {0}, so callers must check the return
        ' value before using it.
        ReDim num(0)
        For i = 0 To UBound(rct)
            If rct(i).rct.Contains(p.X, p.Y) And rct(i).visible Then
                If n > UBound(num) Then
                    ' The array grows one slot for each hit after the first.
                    ReDim Preserve num(n)
                End If
                num(n) = i
                n = n + 1
                HitTestArray = True
            End If
        Next i
    End Function

    ' マップイメージクラス
    ' デジタルマップURLの生成

    Private Function GetDigitalMapUrl(ByVal nZoom As Integer, _
                                      ByVal nX As Integer, _
                                      ByVal nY As Integer) As String

        ' 隣接縮尺の重複書き換え対策
        If gblnReverse Then
            ' With a reverse style, the tile URL uses a zoom one higher than the map's own zoom.
            nZoom = nZoom + 1
        End If

        ' Fills the style's template. For example, ".../{zoom}/{x}/{y}.{ext}" with zoom 15, x
        ' 29100, y 12900 and ext png becomes ".../15/29100/12900.png". The full-width ampersand is
        ' first changed to an ASCII &.
        GetDigitalMapUrl = gtypMapStyle.Url
        GetDigitalMapUrl = GetDigitalMapUrl.Replace("＆", "&")
        GetDigitalMapUrl = GetDigitalMapUrl.Replace("{zoom}", CStr(nZoom))
        GetDigitalMapUrl = GetDigitalMapUrl.Replace("{x}", CStr(nX))
        GetDigitalMapUrl = GetDigitalMapUrl.Replace("{y}", CStr(nY))
        GetDigitalMapUrl = GetDigitalMapUrl.Replace("{ext}", gtypMapStyle.ext)
    End Function

    ' 緯度経度をピクチャーポイントへ

    Private Function GetLatLngToPoint(ByVal pic As PictureBox, _
                                      ByRef ll As LatLng) As Point
        '緯度をピクセルに
        Try
            ' Any exception in the projection calls is swallowed, and the function then returns
            ' the default Point (0, 0).
            Dim nCX As Integer, nCY As Integer, nX As Integer, nY As Integer

            nCX = prjGetLngToX(mCenterLL.Lng, mnZoom)
            ' Latitude per pixel is looked up at the centre's row nCY, so one vertical scale is
            ' used across the whole picture.
            nCY = prjGetLatToY(mCenterLL.Lat, mnZoom, False)

            ' nX is positive when the point lies west of the centre. Storing it in an Integer
            ' rounds it to a whole pixel. For example, a centre at 139.70, a point at 139.71 and
            ' 0.0001 degrees per pixel give nX = -100, so X = Width/2 + 100.
            nX = (mCenterLL.Lng - ll.Lng) / prjGetLngPerPixel(mnZoom)
            ' As with nX: a centre at 35.68, a point at 35.69 and 0.0001 degrees per pixel give nY
            ' = 100, so Y = Height/2 - 100.
            nY = (ll.Lat - mCenterLL.Lat) / prjGetLatPerPixel(nCY, mnZoom)

            ' Subtracting the offsets from the picture's half-size places the map centre at the
            ' middle of pic.
            GetLatLngToPoint.X = pic.Width / 2 - nX
            GetLatLngToPoint.Y = pic.Height / 2 - nY

        Catch ex As Exception

        End Try
    End Function

    ' ピクチャーポイントを緯度経度へ

    Private Function GetPointToLatLng(ByVal pic As PictureBox, _
                                      ByRef p As Point) As LatLng
        ' The Y term adds to latitude as p.Y grows, the reverse of GetLatLngToPoint's screen Y.
        ' This is why RedrawMoveLabel flips Y before calling. The result is not rounded to pixels.
        Dim nCX As Integer, nCY As Integer
        nCX = prjGetLngToX(mCenterLL.Lng, mnZoom)
        nCY = prjGetLatToY(mCenterLL.Lat, mnZoom, False)

        GetPointToLatLng.Lng = mCenterLL.Lng + _
            (p.X - pic.Width / 2) * prjGetLngPerPixel(mnZoom)
        GetPointToLatLng.Lat = mCenterLL.Lat + _
            (p.Y - pic.Height / 2) * prjGetLatPerPixel(nCY, mnZoom)
    End Function

    ' ドラッグ時の移動座標緯度経度

    Private Function GetMovedCenterLatLng(ByVal x As Integer, _
                                          ByVal y As Integer, _
                                          ByVal z As Integer) As LatLng
        ' Gives the new map centre when the picMap pixel (x, y) should become the centre at zoom
        ' z. For example, on an 800x600 picture, (500, 300) moves the longitude by 100*dX and
        ' leaves the latitude unchanged.
        Dim ptCntr As Point

        ' 地図中心座標取得
        GetMovedCenterLatLng.Lat = mCenterLL.Lat
        GetMovedCenterLatLng.Lng = mCenterLL.Lng

        ' ピクチャーの中心点を取得
        ptCntr.X = picMap.Width / 2
        ptCntr.Y = picMap.Height / 2

        ' 高さ（緯度）の整数元に丸めた分ずれが生じること対策
        Dim Lt As LatLng, nYy As Integer, nLy As Integer
        Dim dLat As Double, dY As Double
        ' The latitude scale is taken at the current centre's pixel row for zoom z.
        nYy = prjGetLatToY(GetMovedCenterLatLng.Lat, z, False)
        Lt.Lat = prjGetYToLat(nYy, z, False)
        dY = prjGetLatPerPixel(nYy, z)
        ' Unlike GetPointToLatLng, a point below the centre (larger y) lowers the latitude here.
        GetMovedCenterLatLng.Lat = GetMovedCenterLatLng.Lat - _
                                   (y - ptCntr.Y) * dY

        ' 幅（経度）の整数元に丸めた分ずれが生じること対策
        Dim nXx As Integer
        Dim dLng, dX As Double
        nXx = prjGetLngToX(GetMovedCenterLatLng.Lng, z)
        Lt.Lng = prjGetXToLng(nXx, z)
        dX = prjGetLngPerPixel(z)
        ' A point right of the centre raises the longitude by the number of pixels times degrees
        ' per pixel.
        GetMovedCenterLatLng.Lng = GetMovedCenterLatLng.Lng + _
                                   (x - ptCntr.X) * dX
    End Function

    ' 物件検索
    Private Sub toolSearchProperty_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles toolSearchProperty.Click

        ' ResetMode sets gFormSearchProperty to Nothing, so each click creates a new search form.
        ResetMode()
        If IsNothing(gFormSearchProperty) Then
            gFormSearchProperty = New frmSearchProperty
        End If
        ' The form is shown modeless. RunSearchProperty later reads its UserCancel and SelectCode.
        If Not gFormSearchProperty.Visible Then gFormSearchProperty.Visible = True
    End Sub

    '物件検索 実行
    Public Sub RunSearchProperty()
        ' gFormSearchProperty must still be set when this runs, since its cancel flag and selected
        ' IDs are read first.
        Dim sSQL As String
        Dim arBID() As String
        Dim blnCancel As Boolean

        blnCancel = gFormSearchProperty.UserCancel
        arBID = gFormSearchProperty.SelectCode

        'キャンセル時
        If blnCancel Then Exit Sub

        '条件がない場合に全物件が描画されのを避ける
        Const sWhereBID As String = "WHERE [マンションデータ].[BukkenID] IN ("
        ' Clears any drawing figure, checks the search button and redraws the map before the
        ' results are loaded.
        mDrawFigure = enmDrawMode.Normal : mExistFigure = enmDrawMode.Normal
        ToolStripChecked(toolSearchProperty, Nothing)
        DrawMap(False)
        mblnSearch = True

        ' IDs are joined without quotes. For example, {"12", "15"} gives "WHERE
        ' [マンションデータ].[BukkenID] IN (12,15)". GetSQLStringProperty adds the label coordinates.
        sSQL = GetSQLStringProperty(sWhereBID & Join(arBID, ",") & ")")
        SetPropertyDataSource(sSQL)

        ' SetPropertyDataSource unchecks this button, so it is checked again afterwards.
        toolSearchProperty.Checked = True

        '検索タブ文字色
        SetModePropertyLabelColor(Color.MediumOrchid)
    End Sub

    '--------------------------------------------------------------------------------
    'ツールバー イベント
    '--------------------------------------------------------------------------------

    ' ツールバー選択ボタン

    Private Sub ToolStripClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles toolSelect.Click, toolMove.Click, toolMeasure.Click
        ' Select, move and measure share this handler. It drops any shape drawing mode but leaves
        ' mExistFigure as it is.
        mDrawFigure = enmDrawMode.Normal
        ToolStripChecked(sender, e)
    End Sub

    ' 描画ツール
    Private Sub toolShapeChecked(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                  Handles toolCircle.Click, toolRect.Click, toolPolygon.Click

        Dim sName As String
        ' ResetMode clears any earlier search or figure and redraws the map before the new shape
        ' mode is chosen from the button's Name.
        ResetMode()
        sName = CType(sender, ToolStripButton).Name
        If sName = "toolCircle" Then
            mDrawFigure = enmDrawMode.Circle
        ElseIf sName = "toolRect" Then
            mDrawFigure = enmDrawMode.Rect
        ElseIf sName = "toolPolygon" Then
            mDrawFigure = enmDrawMode.Polygon
        End If
        ToolStripChecked(sender, e)
    End Sub

    ' ツールバー選択制御
    Private Sub ToolStripChecked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Unchecks only move, select, info and measure; ResetMode unchecks the shape and search
        ' buttons.
        ResetToolStripChecked()

        '併用不可処理
        If mblnShpDrag Then
            ' A shape drag in progress cannot be combined with the newly chosen tool, so the
            ' current map is reloaded and the drag flag is cleared.
            LoadNowMap() : mblnShpDrag = False
        End If
        ' sender must be a ToolStripButton. RunSearchProperty passes toolSearchProperty directly.
        CType(sender, ToolStripButton).Checked = True
    End Sub

    ' ツールバー管理地図データ詳細表示

    Private Sub toolInfo_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolInfo.Click
        ' Works like ToolStripChecked but skips the shape-drag reset.
        mDrawFigure = enmDrawMode.Normal
        ResetToolStripChecked()
        toolInfo.Checked = True
    End Sub

    ' リセットモード
    Private Sub toolReset_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles toolReset.Click
        ResetMode()
    End Sub

    ' ツールバー選択モード初期化
    Private Sub ResetMode()
        ' Drops the search state and the reference to the search form without closing it, clears
        ' the drawing modes, and redraws. MediumBlue marks the normal mode; a search sets
        ' MediumOrchid.
        mblnSearch = False
        gFormSearchProperty = Nothing
        mDrawFigure = enmDrawMode.Normal : mExistFigure = enmDrawMode.Normal
        toolCircle.Checked = False : toolRect.Checked = False
        toolPolygon.Checked = False : toolMeasure.Checked = False
        toolSearchProperty.Checked = False
        DrawMap(False)
        SetModePropertyLabelColor(Color.MediumBlue)
    End Sub

    ' ツールバー選択ボタン初期化
    Private Sub ResetToolStripChecked()
        toolMove.Checked = False : toolSelect.Checked = False
        toolInfo.Checked = False : toolMeasure.Checked = False
    End Sub

    ' マーカー表示

    Private Sub toolMarker_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolMarker.Click
        ' Marker and label buttons both just redraw the plot; neither changes the tool mode.
        RedrawPlot()
    End Sub

    ' ラベル表示

    Private Sub toolLabel_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolLabel.Click
        RedrawPlot()
    End Sub

    ' スケール表示

    Private Sub toolScale_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolScale.Click
        ViewScale(0)
    End Sub

    '印刷
    Private Sub toolPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolPrint.Click
        PrintMapPicture()
    End Sub

    '地図画像の保存
    Private Sub toolSaveGraphics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolSaveGraphics.Click
        SaveMapWindow()
    End Sub

    'エクセルに出力
    Private Sub toolExcel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles toolExcel.Click
        PropertyInfoExcel()
    End Sub

    ' ズーム

    Private Sub toolZoomUp_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolZoomUp.Click
        ExecMapZoom(1)
    End Sub

    ''' <summary>
    ''' The toolbar and on-map zoom buttons and the wheel all go through ExecMapZoom.
    ''' </summary>
    Private Sub toolZoomDown_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolZoomDown.Click
        ExecMapZoom(-1)
    End Sub

    ' レイヤー設定
    Private Sub toolLayer_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles toolLayer.Click
        ' Delete and cancel can both be set. When a layer was deleted, the refresh below still
        ' runs.
        Dim frmLayer As frmLayer = New frmLayer

        frmLayer.ShowDialog(Me)
        'キャンセル時
        If frmLayer.UserCancel And Not frmLayer.LayerDelete Then frmLayer.Dispose() : Exit Sub

        If frmLayer.LayerDelete Then
            'レイヤー削除
            toolUserTable.Text = "" : SetUserTableCombo()
            SetUserTableDataSource(toolUserTable.Text)
        End If

        frmLayer.Dispose()
        ' Any change in the layer settings resets the modes, reapplies layer visibility and
        ' redraws.
        ResetMode() : SetLayerVisible() : DrawMap(False)
    End Sub

    Private Sub cmdZoomUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomUp.Click
        ExecMapZoom(1)
    End Sub

    Private Sub cmdZoomDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomDown.Click
        ExecMapZoom(-1)
    End Sub

    ''' <summary>
    ''' Out-of-range zooms leave everything unchanged. For example, with Max 18 and mnZoom 18, n = 1
    ''' fails the check and shows a message. Otherwise pending loads are cancelled before mnZoom
    ''' changes, and any existing figure is rescaled by n.
    ''' </summary>
    Private Sub ExecMapZoom(ByVal n As Integer)
        If CheckMapScale(mnZoom + n) Then
            WaitAsyncCancel()
            mnZoom = mnZoom + n
            DrawMap(False)
            If mExistFigure <> enmDrawMode.Normal Then CheckContainsShape(0, 0, n, False)
            ViewScale(0)
        End If
    End Sub

    ' 地図縮尺の存在チェック

    Public Function CheckMapScale(ByVal z As Long) As Boolean
        ' The range is inclusive at both ends. Outside it the result stays False and a message box
        ' is shown.
        If z >= gtypMapStyle.Min And _
           z <= gtypMapStyle.Max Then
            CheckMapScale = True
        End If

        If Not CheckMapScale Then
            MsgBox("該当する縮尺の地図がありません")
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Clamps to the current style's range. With Min 5 and Max 17, 18 becomes 17 and 3 becomes 5.
    ''' </summary>
    Public Function AdjustMapScale(ByVal val As Integer) As Integer
        If val > gtypMapStyle.Max Then
            val = gtypMapStyle.Max
        End If
        If val < gtypMapStyle.Min Then
            val = gtypMapStyle.Min
        End If
        AdjustMapScale = val
    End Function

    ' デジタルマップの種類
    Private Sub toolMapType_SelectedIndexChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                                 Handles toolMapType.SelectedIndexChanged
        ' Order matters: gtypMapStyle must hold the new style before the current zoom is clamped
        ' to its range and the map is redrawn.
        SetDigitalMapStyle()
        mnZoom = AdjustMapScale(mnZoom)
        DrawMap(False)
        ViewScale(0)
    End Sub

    ' デジタルマップの種類
    Private Sub SetDigitalMapStyle()
        Dim nIndex As Integer
        ' The combo's item order has to match the order of mclsMapStyle, because the index is used
        ' directly.
        nIndex = toolMapType.SelectedIndex
        With gtypMapStyle
            .ID = mclsMapStyle(nIndex).ID
            .Min = mclsMapStyle(nIndex).Min
            .Max = mclsMapStyle(nIndex).Max
            .Url = mclsMapStyle(nIndex).Url
            .Tile = mclsMapStyle(nIndex).Tile
            .ext = mclsMapStyle(nIndex).Extension
            .des = mclsMapStyle(nIndex).Description
            .rev = mclsMapStyle(nIndex).Reverse
            .mon = mclsMapStyle(nIndex).Monotone
        End With
        ' gblnReverse mirrors the style flag that GetDigitalMapUrl reads.
        gblnReverse = gtypMapStyle.rev
    End Sub

    ' マップアイテム変更
    ' 情報ユーザーデータ

    Private Sub toolUserTable_SelectedIndexChanged(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles toolUserTable.SelectedIndexChanged

        ' The old selected ID belongs to the previous table, so it is cleared before the new table
        ' is loaded. The reference to the filter form is also dropped.
        mstrSelectUserID = "" '選択行の初期化
        SetUserTableDataSource(toolUserTable.Text)
        SetModeUserDataLabelColor(Color.MediumBlue)
        gFormFilterUserData = Nothing
        If Not pnlUserData.Visible Then ViewUserTableGrid()
    End Sub

    Private Sub SetUserTableDataSource(ByVal sTbl As String)
        ' An empty or unknown table name clears the grid and label. Or evaluates both sides, so
        ' the existence check also runs for an empty name.
        If sTbl = "" Or Not OledbExistTable(cn, sTbl) Then
            mdtUser = Nothing
            lblUserData.Text = ""
        Else
            Dim sSQL As String
            sSQL = "SELECT * FROM [" & sTbl & "]"
            mdtUser = OledbGetDataTable(cn, sSQL)
            ' Shows the table name and row count, for example "T(42 件)".
            lblUserData.Text = sTbl & "(" & mdtUser.Rows.Count & " 件)"
        End If
        With dgvUserTable
            .DataSource = mdtUser
            .ReadOnly = True
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightSlateGray
        End With
    End Sub


    ' 物件一覧

    Private Sub SetPropertyDataSource(ByVal ssql As String)


        ' Unchecks search; RunSearchProperty checks it again after this call.
        toolSearchProperty.Checked = False

        mdtProperty = OledbGetDataTable(cn, ssql)
        lblPropertyList.Text = "物件一覧 (" & mdtProperty.Rows.Count & " 件)"
        With dgvProperty
            .DataSource = mdtProperty
            .ReadOnly = True
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightSlateGray

            ' The query must return every column named here. GetSQLStringProperty supplies
            ' LabelLatitude and LabelLongitude.
            .Columns("BukkenID").Visible = False : .Columns("沿線").Visible = False
            .Columns("駅").Visible = False : .Columns("徒歩").Visible = False
            .Columns("期数").Visible = False : .Columns("緯度").Visible = False
            .Columns("経度").Visible = False
            .Columns("LabelLatitude").Visible = False : .Columns("LabelLongitude").Visible = False
            ' Widths are shares of the grid width: a 500-pixel grid gives 50, 200 and 200.
            .Columns("ID").Width = .Width * 0.1
            .Columns("物件名").Width = .Width * 0.4
            .Columns("所在地").Width = .Width * 0.4

            ' Clearing the current cell leaves no row shown as selected after the reload.
            .CurrentCell = Nothing

        End With

        SetDataGridViewHeaderText(dgvProperty)
        PlotData(picData)
    End Sub

    ''' <summary>
    ''' Sets headers by column name. Columns not listed keep their default header.
    ''' </summary>
    Private Sub SetDataGridViewHeaderText(ByVal dgv As DataGridView)
        With dgv
            Dim i As Integer
            For i = 0 To .ColumnCount - 1
                Select Case .Columns(i).Name
                    Case "物件名"
                        .Columns(i).HeaderText = "物件名"
                    Case "所在地"
                        .Columns(i).HeaderText = "所在地"
                    Case "TermName"
                        .Columns(i).HeaderText = "期名"
                    Case "FloorPrice"
                        .Columns(i).HeaderText = "価格"
                    Case "FloorPlan"
                        .Columns(i).HeaderText = "間取り"
                    Case "FloorArea"
                        .Columns(i).HeaderText = "専有面積"
                    Case "FloorSell"
                        .Columns(i).HeaderText = "販売戸数"
                    Case "FloorAll"
                        .Columns(i).HeaderText = "総戸数"
                    Case "FloorMostPrice"
                        .Columns(i).HeaderText = "最多価格帯"
                    Case "FloorAdminCost"
                        .Columns(i).HeaderText = "管理費"
                    Case "FloorDeposit"
                        .Columns(i).HeaderText = "修繕積立金"
                    Case "FloorFunds"
                        .Columns(i).HeaderText = "修繕積立基金"
                    Case "FloorOthers"
                        .Columns(i).HeaderText = "その他の費用"
                End Select
            Next
        End With
    End Sub

    ' SQL文取得　ラベル座標対応

    Private Function GetSQLStringProperty(ByVal sWhr As String) As String
        ' The RIGHT JOIN keeps properties that have no saved label. Those rows fall back to the
        ' property's own coordinates for the label position. Only the property labels are joined,
        ' since a user table row may have the same ID.
        GetSQLStringProperty = "SELECT [マンションデータ].*, " & _
            "IIf([sysLabel].[Latitude] IS NULL, [マンションデータ].[緯度], [Latitude]) AS [LabelLatitude], " & _
            "IIf([sysLabel].[Longitude] IS NULL, [マンションデータ].[経度], [Longitude]) AS [LabelLongitude] " & _
            "FROM (SELECT * FROM [sysLabel] WHERE [TableName] = 'マンションデータ') AS [sysLabel] RIGHT JOIN [マンションデータ] ON [sysLabel].[ID] = [マンションデータ].[ID] " & sWhr
    End Function

    ' ユーザーテーブル転用
    Private Sub GetUserTableSelectField(ByVal stbl As String, _
                                   Optional ByRef sfldID As String = "", _
                                   Optional ByRef sfldLat As String = "", _
                                   Optional ByRef sfldLng As String = "")
        ' Reads the ID, latitude and longitude field names from the sysUserTable row for this
        ' table. The ByRef parameters are optional, so callers can ask for the ID field only.
        Dim sWhere As String
        '選択されているテーブル名から対象レコードのID、緯度、経度フィールド名を取得
        sWhere = "[TableName] = '" & Replace(stbl, "'", "''") & "'"
        sfldID = OledbGetValue(cn, "sysUserTable", "IDField", sWhere)
        sfldLat = OledbGetValue(cn, "sysUserTable", "LatField", sWhere)
        sfldLng = OledbGetValue(cn, "sysUserTable", "LngField", sWhere)
    End Sub

    ' ユーザー情報テーブル表示
    Private Sub OpenInfoUser(ByVal tSel As typSelInfo)
        ' Opens the user-record form modally for the given table and ID.
        Dim frmInfoUser As New frmInfoUser

        frmInfoUser.ID = tSel.sid
        frmInfoUser.Table = tSel.table
        frmInfoUser.ShowDialog(Me)
    End Sub

    ' マンション情報テーブル表示
    Private Sub OpenInfoWindow(ByVal tSel As typSelInfo)
        Dim frmInfo As New frmInfo

        ' The current map is saved first so that mMapImage holds it when it is passed to the info
        ' form.
        SaveNowMap(True, True)
        frmInfo.SelectID = tSel.sid
        frmInfo.MapImage = mMapImage
        frmInfo.ShowDialog(Me)
    End Sub

    ' 期情報テーブル表示
    Private Sub OpenInfoTerm(ByVal sID As String)
        ' Opens the term form modally for one term ID.
        Dim frmTerm As New frmTerm

        frmTerm.SelectID = sID
        frmTerm.ShowDialog(Me)
    End Sub

    ' 物件一覧ダブルクリックイベント
    Private Sub dgvProperty_DoubleClick(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles dgvProperty.DoubleClick
        Dim tSel As New typSelInfo

        With dgvProperty
            If IsNothing(.CurrentRow) Then Exit Sub
            ' Property rows are always keyed by the ID column.
            tSel.sid = .CurrentRow.Cells("ID").Value
            OpenInfoWindow(tSel)
        End With
    End Sub

    ' ユーザーテーブル一覧ダブルクリックイベント
    Private Sub dgvUserTable_DoubleClick(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles dgvUserTable.DoubleClick
        Dim sField As String
        Dim tSel As New typSelInfo

        With dgvUserTable
            If IsNothing(.CurrentRow) Then Exit Sub
            tSel.table = toolUserTable.Text
            ' Each user table stores its key column name in sysUserTable; that column's value
            ' identifies the record.
            sField = OledbGetValue(cn, "sysUserTable", "IDField", "[TableName] = '" _
                                                                    & Replace(tSel.table, "'", "''") & "'").ToString
            tSel.sid = .CurrentRow.Cells(sField).Value
            OpenInfoUser(tSel) 'ユーザーテーブルは専用フォームに
        End With
    End Sub

    ' 期一覧ダブルクリックイベント
    Private Sub dgvTerm_DoubleClick(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles dgvTerm.DoubleClick
        With dgvTerm
            If IsNothing(.CurrentRow) Then Exit Sub
            OpenInfoTerm(.CurrentRow.Cells("ID").Value)
        End With
    End Sub

    ' 期の選択時処理への分岐
    Private Sub SetPropertyDataGrid(ByVal sID As String)
        ' Loads the terms of the selected property, then keeps the property row in line through
        ' SyncSortedDataGrid.
        SetTermDataGrid(sID)
        SyncSortedDataGrid(dgvProperty, sID, "ID")
    End Sub

    ' ユーザーテーブル・ソート
    Private Sub dgvUserTable_Sorted(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles dgvUserTable.Sorted
        Dim sfldID As String = ""
        ' Only the ID field name is needed to find the remembered row again after sorting.
        GetUserTableSelectField(toolUserTable.Text, sfldID)
        SyncSortedDataGrid(dgvUserTable, mstrSelectUserID, sfldID)
    End Sub

    ' 物件一覧・ソート
    Private Sub dgvProperty_Sorted(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles dgvProperty.Sorted
        ' Sorting reorders rows, so the remembered property ID is passed back to
        ' SyncSortedDataGrid.
        SyncSortedDataGrid(dgvProperty, mstrSelectPropertyID, "ID")
    End Sub

    ' 物件の抽出結果が変わった時、期の一覧をクリア
    Private Sub dgvProperty_DataSourceChanged(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) Handles dgvProperty.DataSourceChanged
        ' New property results make the listed terms stale, so the term grid is emptied.
        dgvTerm.DataSource = Nothing
    End Sub

    ' 物件一覧・クリック、ユーザーテーブル・クリック
    Private Sub dgvProperty_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles dgvProperty.Click
        DataGridViewClick(dgvProperty)
    End Sub

    Private Sub dgvUserTable_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles dgvUserTable.Click
        DataGridViewClick(dgvUserTable)
    End Sub

    ' 一覧リストクリック 選択行の移動
    Private Sub DataGridViewClick(ByVal dgv As DataGridView)
        ' Handles a row click in either list. It finds the row's coordinates, recentres the map if
        ' the point is outside the middle area, highlights the marker and remembers the selection.
        Dim sfldID As String = "", sfldLat As String = "", sfldLng As String = "", stbl As String = ""
        Dim sKey As String
        Dim dLat As Double, dLng As Double, lt As LatLng, p As Point, ptMovCntr As Point
        Dim rctMapIn As Rectangle
        Dim nLeft As Integer, nTop As Integer, nWidth As Integer, nHeight As Integer
        With dgv
            'クリック行が存在しない時（データがない）はここまで
            If IsNothing(.CurrentRow) Then Exit Sub

            ' Property columns are fixed. For user tables, the field names come from sysUserTable.
            Select Case .Name
                Case "dgvProperty"
                    sfldID = "ID"
                    sfldLat = "緯度"
                    sfldLng = "経度"
                    stbl = "マンションデータ"
                Case "dgvUserTable"
                    GetUserTableSelectField(toolUserTable.Text, sfldID, sfldLat, sfldLng)
                    stbl = toolUserTable.Text
            End Select

            sKey = .CurrentRow.Cells(sfldID).Value
            dLat = .CurrentRow.Cells(sfldLat).Value
            dLng = .CurrentRow.Cells(sfldLng).Value

            ' A zero latitude or longitude counts as unset. A row with 35.6 and 0 is rejected.
            If dLat = 0 Or dLng = 0 Then MessageBox.Show("緯度経度が指定されていません") : Exit Sub
            lt = New LatLng(dLat, dLng)

            ' 選択地点ポイント
            p = GetLatLngToPoint(picMap, lt)

            ' 地図中央部の範囲
            With picMap
                ' The inner rectangle is the middle half of the map in each direction, in the map's
                ' own coordinates like p. For an 800x600 map it is 400x300 at (200, 150).
                nLeft = .Width / 4
                nTop = .Height / 4
                nWidth = .Width / 2
                nHeight = .Height / 2
                rctMapIn = New Rectangle(nLeft, nTop, nWidth, nHeight)
            End With

            ' 範囲外なら選択地点を中心に地図を移動
            If rctMapIn.Contains(p) = False Then
                ' Recentres on the row's own coordinates.
                mCenterLL.Lat = .CurrentRow.Cells(sfldLat).Value
                mCenterLL.Lng = .CurrentRow.Cells(sfldLng).Value

                DrawMap(False)
                WaitAsyncCancel()       '地図の読込後にプロットが描き直されるため、読込を待ってから選択色にする
                If mExistFigure <> enmDrawMode.Normal Then
                    ' After recentring, this point is the picture centre, so the offset is how far
                    ' the map moved. On an 800x600 map, p = (700, 100) gives (-300, 200), passed
                    ' with no zoom change.
                    ptMovCntr = GetLatLngToPoint(picMap, mCenterLL)
                    CheckContainsShape(ptMovCntr.X - p.X, ptMovCntr.Y - p.Y, 0, True)
                End If
            End If
            ' Marker highlighting runs whether or not the map moved.
            SelectPlotDataColorChange(sKey, stbl)
            Select Case dgv.Name
                Case "dgvProperty"
                    mstrSelectPropertyID = sKey
                    ' Remembers the property selection and also loads its terms; for user tables
                    ' only the ID is kept.
                    SetPropertyDataGrid(sKey)
                Case "dgvUserTable"
                    mstrSelectUserID = sKey
            End Select

            SyncSortedDataGrid(dgv, sKey, sfldID)
        End With
    End Sub

    ' マップ上の選択アイコン色変更
    Private Sub SelectPlotDataColorChange(ByVal sID As String, _
                                          ByVal stbl As String)
        ' Repaints the previous highlight red and the chosen marker yellow on picData's image,
        ' tracking the highlight in mnLastPnt.
        Dim grp As Graphics
        If IsNothing(mRctPnt) Then Exit Sub
        'テーブルに因らず

        Dim i As Integer, n As Integer
        ' Markers are matched by id alone, and the first match wins. If nothing matches, n stays
        ' 0.
        For i = 0 To UBound(mRctPnt)
            If mRctPnt(i).id = sID Then
                n = i : Exit For
            End If
        Next

        Try
            ' Drawing goes straight onto the picture's image, and Refresh shows it.
            grp = Graphics.FromImage(picData.Image)

            If mRctPnt(mnLastPnt).visible Then grp.FillEllipse(Brushes.Red, mRctPnt(mnLastPnt).rct)
            If mRctPnt(n).visible Then grp.FillEllipse(Brushes.Yellow, mRctPnt(n).rct)

            mnLastPnt = n
            picData.Refresh()
            grp.Dispose()

        Catch ex As Exception
            ' On any drawing error, the remembered highlight goes back to index 0.
            mnLastPnt = 0
        End Try

    End Sub

    ' 期一覧クリックイベント
    Private Sub dgvTerm_Click(ByVal sender As Object, _
                              ByVal e As System.EventArgs) Handles dgvTerm.Click
        If IsNothing(dgvTerm.CurrentRow) Then Exit Sub
        ' Stores the clicked term's ID. Unlike a property click, nothing else is reloaded.
        mstrSelectTermID = dgvTerm.CurrentRow.Cells("ID").Value
    End Sub

End Class
