' Loads map tiles on a background worker, paints them into picMap, and draws plotted records,
' labels, drawn figures, measurement lines and a scale bar over the map. DrawMap queues the
' visible tiles and bgWorker_ProgressChanged paints each tile as it arrives. On completion the map
' is copied into mMapLast and PlotData runs, which fills the parallel mRctPnt/mRctLbl arrays
' through DrawPlot before RedrawPlot paints them on picData. The picData mouse handlers act on the
' checked tool and on drag flags that MouseDown sets and MouseUp clears. Figures and measure
' points share mpathShape and mpntCoord, which CheckContainsShape shifts or rescales when the map
' moves and then uses to build the property list query.
Imports System.Data.OleDb
Imports ADOX
Imports ResearchDataMap.mdlGeneral
Imports System.Web.Script
Imports System.Web.Script.Serialization

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '-----< メンバー変数 >---------------------------------------------------------------------------

    Dim mpntMouse As Point                              'マウス座標
    Dim mpntLast As Point                               '最後に描いた頂点
    Dim mCenterP As Point                               'マップの中心座標（画像座標）

    ''' <summary>
    ''' Indexed in step with mRctLbl: entry i of each array describes the same record, and DrawPlot
    ''' stores i in num for both.
    ''' </summary>
    Dim mRctPnt() As typRect                            'プロット情報配列
    Dim mRctLbl() As typRect                            'ラベル情報配列
    Dim mrctMov As typRect                              '移動用プロット
    Dim mMapImage As Bitmap                             '描画中マップの一時バッファ

    ''' <summary>
    ''' Shared by polygon drawing and the measuring tool. It holds vertices or measure points in
    ''' picData pixels and is shifted or rescaled together with mpathShape.
    ''' </summary>
    Dim mpntCoord() As Point                            '図形の頂点配列
    ''' <summary>
    ''' Holds whichever figure is current: a rubber-band circle or rectangle, a polygon, or the
    ''' measurement polyline. CheckContainsShape calls IsVisible on it to decide which properties
    ''' fall inside.
    ''' </summary>
    Dim mpathShape As Drawing2D.GraphicsPath            '描画済み図形パス
    Dim mDrawFigure As enmDrawMode                      '新規作成中の図形
    Dim mExistFigure As enmDrawMode                     '描画済み図形
    ''' <summary>
    ''' Holds one 10 x 10 hit box per entry of mpntCoord at the same index, so the two arrays must
    ''' grow together.
    ''' </summary>
    Dim mrctMeasure() As typRect                        '計測点（PictureBox座標）

    Dim mnZoom As Integer                               '地図の拡大レベル
    Dim mclsMapStyle As List(Of MapStyle)               '地図スタイル一覧
    ''' <summary>
    ''' Copy taken when tile loading completes. DrawMap(True) restores from it without fetching any
    ''' tiles.
    ''' </summary>
    Dim mMapLast As Bitmap                              '最後に描画を終えたマップ
    Dim mnLastPnt As Integer                            '選択色表示中のプロット
    Dim mblnMapHover As Boolean                         'マップ上にマウスがある
    Dim mblnSearch As Boolean                           '物件検索結果を表示中
    Dim mblnShpDrag As Boolean                          '図形のドラッグ中
    Dim mblnLblDrag As Boolean                          'ラベルのドラッグ中
    Dim mblnMapDrag As Boolean                          'マップのドラッグ中
    Dim mblnMeasureDrag As Boolean                      '計測点のドラッグ中
    Dim mblnPolygon As Boolean                          'ポリゴンの頂点入力中
    ''' <summary>
    ''' Keeps the grab point inside the label during a drag, so the label does not jump to put its
    ''' corner under the cursor.
    ''' </summary>
    Dim mpntOffset As Point                             'ドラッグ開始位置とラベル左上の差
    Dim mstrSelectPropertyID As String                  '選択中の物件ID

    Friend WithEvents picScale As System.Windows.Forms.PictureBox

#Region " プロット "

    ''' <summary>
    ''' データのプロット
    ''' </summary>
    ''' <param name="tUser">ユーザー設定値</param>
    Private Sub DrawPlot(ByVal pic As PictureBox, ByVal dt As DataTable, ByVal stbl As String, ByVal tUser As typUserData)

        Dim j As Integer
        Dim pntT As Point
        Dim pntL As Point
        Dim rctT As Rectangle
        Dim rctL As Rectangle
        Dim sTxt As String
        Dim sizF As New SizeF
        Dim lltT As LatLng
        Dim fntT As Font
        Dim sfmt As New StringFormat
        Dim g As Graphics
        Dim row As DataRow


        ' PlotData plots the property table first, so this branch resets both arrays to one empty
        ' slot and gives pic a fresh bitmap. Every other table appends after the entries already
        ' present.
        If stbl = "マンションデータ" Then

            j = 0
            ReDim mRctPnt(j)                                    'ポイント情報配列の初期化
            ReDim mRctLbl(j)                                    'ラベル情報配列の初期化

            pic.Image = New Bitmap(pic.Width, pic.Height)       '描画バッファの初期化
        Else
            ' Growing to index j, the current length, adds one empty slot for this table's first
            ' kept row. For example, with 5 entries j is 5 and the arrays become length 6.
            j = mRctPnt.Length
            If j <= 0 Then j = 0
            ReDim Preserve mRctPnt(j)                           'ポイント情報配列の初期化
            ReDim Preserve mRctLbl(j)                           'ラベル情報配列の初期化
        End If

        '指定テーブルにデータがない場合は終了
        If mRctPnt.Length <= 0 Then
            Exit Sub
        End If
        If dt Is Nothing Then Exit Sub

        '全探索
        For Each row In dt.Rows

            '描画用のGraphicオブジェクトの生成
            g = Graphics.FromImage(pic.Image)

            'データのマップ座標値（ピクセル）を取得
            lltT = New LatLng(row(tUser.FieldLatitude), row(tUser.FieldLongitude))          'フィールドに定義された緯度経度情報を取得
            pntT = GetLatLngToPoint(pic, lltT)

            'PictureBoxの描画範囲内データのみ調査対象
            If (pntT.X >= pic.Left And pntT.X <= (pic.Left + pic.Width)) And (pntT.Y >= pic.Top And pntT.Y <= (pic.Top + pic.Height)) _
                Or (stbl = "マンションデータ") And mExistFigure <> enmDrawMode.Normal Then

                'プロット情報追加
                If j > mRctPnt.Length - 1 Then
                    ReDim Preserve mRctPnt(j)                                                   'プロット情報配列を１つ増やす
                    ReDim Preserve mRctLbl(j)                                                   'ラベル情報配列を１つ増やす
                End If

                'プロット
                rctT = New Rectangle(pntT.X - tUser.PlotSize / 2, pntT.Y - tUser.PlotSize / 2, tUser.PlotSize, tUser.PlotSize)
                mRctPnt(j).num = j
                mRctPnt(j).id = row(tUser.FieldID)
                mRctPnt(j).str = row(tUser.FieldPersonal)                                       'デフォルトデータの名字
                mRctPnt(j).rct = rctT                                                           'デフォルトデータのマップ座標値（ピクセル）
                mRctPnt(j).latlng = lltT                                                        'デフォルトデータの緯度経度情報
                mRctPnt(j).table = stbl
                mRctPnt(j).Color = tUser.PlotColor
                mRctPnt(j).Size = tUser.PlotSize

                'ラベル文字列設定(複数の項目を改行で区切り結合)
                sTxt = GetLabelString(row, tUser.FieldCaption)
                mRctLbl(j).str = sTxt

                'ラベル文字列の描画範囲
                fntT = GetLabelFont(tUser.FontName, tUser.FontSize)
                ' The 1000 px width limit makes MeasureString wrap longer text. The measured size
                ' becomes the label box, so the background fill in DrawLabel fits the text.
                sizF = g.MeasureString(sTxt, fntT, 1000, sfmt)
                fntT.Dispose()

                'ラベルの緯度経度座標（ピクセル）
                lltT = New LatLng(row.Item("LabelLatitude"), row.Item("LabelLongitude"))        'フィールドに定義された緯度経度情報を取得
                pntL = GetLatLngToPoint(pic, lltT)

                'ラベル文字列の描画範囲（ピクセル）
                rctL = New Rectangle(pntL.X + 5, pntL.Y + 5, sizF.Width, sizF.Height)

                mRctLbl(j).num = j
                mRctLbl(j).id = row(tUser.FieldID)
                mRctLbl(j).rct = rctL
                mRctLbl(j).latlng = lltT
                mRctLbl(j).table = stbl
                mRctLbl(j).Color = tUser.LabelColor
                mRctLbl(j).Size = tUser.FontSize
                mRctLbl(j).Font = tUser.FontName
                mRctLbl(j).FontColor = tUser.FontColor

                'レコードごとの処理
                j += 1

            End If
            g.Dispose()
        Next

        SetLayerVisible()                       'レイヤーの表示状態を現在のレイヤー選択状況に合わせる
        Call RedrawPlot()                       'プロット描画

    End Sub


    ''' <summary>
    ''' プロットテーブルのデータをプロットラベル名に変換
    ''' </summary>
    ''' <param name="row">プロットテーブルのデータ</param>
    ''' <param name="fld">プロットラベル名に対応するフィールド名（複数はカンマ(,)区切り）</param>
    Private Function GetLabelString(ByVal row As DataRow, ByVal fld As String) As String

        Dim sFld() As String

        GetLabelString = ""                                                     'プロットラベル名

        ' For example, fld "Name, Room" yields the row's Name and Room values joined by CRLF. Trim
        ' removes the space after the comma, and a field name that is not a column of the row
        ' makes row.Item throw.
        sFld = Split(fld, ",")

        For Each v In sFld
            If GetLabelString <> "" Then GetLabelString &= vbCrLf               '項目複数の場合は改行文字で区切り
            GetLabelString &= row.Item(Trim(v))                                 'フィールドデータを取得しプロットラベル名に設定
        Next v

    End Function

    ''' <summary>
    ''' ラベル描画
    ''' </summary>
    ''' <param name="typ">typedef ラベルデータ</param>
    Private Sub DrawLabel(ByVal g As Graphics, ByVal typ As typRect)

        Dim fnt As Font
        Dim brs As SolidBrush

        If typ.visible = False Then Exit Sub                                        'ラベルが非表示レイヤーの場合は描画しない

        fnt = GetLabelFont(typ.Font, typ.Size)                                      'typRectからフォントデータ作成

        '背景
        brs = New SolidBrush(Color.FromArgb(typ.Color))
        g.FillRectangle(brs, typ.rct)
        brs.Dispose()

        'テキスト
        brs = New SolidBrush(Color.FromArgb(typ.FontColor))
        g.DrawString(typ.str, fnt, brs, typ.rct.Left, typ.rct.Top)

        brs.Dispose()
        fnt.Dispose()

    End Sub

    ''' <summary>
    ''' 設定プロパティからフォントの生成
    ''' </summary>
    Private Function GetLabelFont(sFont As String, nFont As Integer) As Font
        GetLabelFont = New Font(sFont, nFont)
    End Function

    ''' <summary>
    ''' 引き出し線描画（プロットとラベルを結ぶ）
    ''' ラベル座標がプロット座標と異なり、プロットとラベルが共に表示中の場合描画
    ''' </summary>
    Private Sub DrawLeaderLine(ByVal g As Graphics, ByVal rct1 As typRect, ByVal rct2 As typRect)

        ' A line is drawn only when the label's lat/lng differs from the plot's and both are
        ' visible. Its ends are 5 px inside each box's top-left corner, which is the centre of a
        ' size-10 plot.
        If (rct1.latlng.Lat <> rct2.latlng.Lat Or rct1.latlng.Lng <> rct2.latlng.Lng) And rct1.visible And rct2.visible Then
            g.DrawLine(Pens.Black, rct1.rct.Location.X + 5, rct1.rct.Location.Y + 5, rct2.rct.Location.X + 5, rct2.rct.Location.Y + 5)
        End If

    End Sub

#End Region

#Region " 選択プロットの矩形 "

    Private Sub DrawMoveBox(ByVal p As Point)

        Dim pntT As Point
        Dim rctT As Rectangle

        pntT = p                               'アクティブプロットの左上座標を表示座標に変換
        ' Only the frame is shifted by both strip heights and the box height. mrctMov keeps the
        ' unshifted p, which MouseUp later recomputes the same way.
        pntT.Y = pntT.Y + ToolStrip.Height + MenuStrip.Height + mrctMov.rct.Height   '左上座標を左下座標にする
        rctT = mrctMov.rct
        rctT.Location = pntT
        ' A reversible frame inverts the pixels beneath it, so drawing the same rectangle twice
        ' restores them.
        ControlPaint.DrawReversibleFrame(rctT, Color.Transparent, FrameStyle.Thick) '移動枠の下地塗り
        mrctMov.rct.Location = p

        picMap.Refresh()

    End Sub

#End Region

#Region " マウスイベントハンドラ共通処理 "

    Private Function AdjustCursorLocation(ByVal p As Point) As Point

        AdjustCursorLocation = p
        ' MouseMove adds both strip heights before calling MoveMeasurePoint, and this subtracts
        ' them again, so the measure vertex ends at the raw picData mouse position.
        AdjustCursorLocation.Y = p.Y - ToolStrip.Height - MenuStrip.Height               'メニューの縦幅分座標をずらす

    End Function

    ''' <summary>
    ''' 描画中のマップの保存
    ''' </summary>
    Private Sub SaveNowMap(Optional ByVal bMap As Boolean = True, Optional ByVal bData As Boolean = True)

        Dim cRct As Rectangle
        Dim g As Graphics
        Dim pae As PaintEventArgs

        ' Renders picMap, picData or both through their paint handlers into a fresh bitmap.
        ' mMapImage therefore holds what is on screen rather than picMap.Image alone, and
        ' LoadNowMap puts it back.
        cRct = picMap.ClientRectangle
        mMapImage = New Bitmap(cRct.Width, cRct.Height)

        g = Graphics.FromImage(mMapImage)
        pae = New PaintEventArgs(g, cRct)

        If bMap Then
            InvokePaintBackground(picMap, pae)
            InvokePaint(picMap, pae)
        End If

        If bData Then
            InvokePaintBackground(picData, pae)
            InvokePaint(picData, pae)
        End If

        g.Dispose()

    End Sub

    ''' <summary>
    ''' 保存中のマップデータの読み込み
    ''' </summary>
    Private Sub LoadNowMap()
        ' Assigning the saved buffer wipes any rubber band drawn since SaveNowMap. MouseDown saves
        ' the map for circles and rectangles, so each MouseMove restarts from the same picture.
        picMap.Image = mMapImage
        picMap.Refresh()
    End Sub

#End Region

#Region " 描画図形 "

    Private Sub DrawRubberBandtmpCircle(ByVal p As Point)

        Dim tmpBrs As SolidBrush
        Dim g As Graphics
        Dim y As Integer
        Dim x As Integer
        Dim rct As Rectangle
        Dim pntR As Point
        Dim new_width As Integer

        ' While tiles are still loading, the preview is skipped and mpathShape keeps the shape
        ' from the previous move.
        If bgWorker.IsBusy() Then Exit Sub

        '例：(100,100) で押して (130,110) まで動かした場合
        ' The size is twice the larger axis offset, so the example above gives a 60 x 60 box and
        ' the ellipse is always a circle.
        x = Math.Abs(mpntMouse.X - p.X) * 2
        y = Math.Abs(mpntMouse.Y - p.Y) * 2
        If x > y Then
            new_width = x
        Else
            new_width = y
        End If

        '左上座標の計算（押した点が円の中心。上の例では (70,70)）
        pntR.X = mpntMouse.X - new_width \ 2
        pntR.Y = mpntMouse.Y - new_width \ 2

        '画面初期化
        LoadNowMap()

        ' The path is rebuilt on every move, so after the drag it holds only the final circle,
        ' which CheckContainsShape then uses.
        mpathShape.Reset()

        'マウス軌跡
        g = picData.CreateGraphics()

        '既存パスへの追加
        mpathShape.StartFigure()                                                        '描画終了後の円を追加
        rct = New Rectangle(pntR.X, pntR.Y, new_width, new_width)
        mpathShape.AddEllipse(rct)
        mpathShape.CloseFigure()

        tmpBrs = New SolidBrush(Color.FromArgb(128, Color.Red))
        g.FillPath(tmpBrs, mpathShape)
        tmpBrs.Dispose()

        g.Dispose()

    End Sub

    ''' <summary>
    ''' GraphicPathの図形を描画
    ''' </summary>
    Private Sub DrawRubberBandShape(Optional ByVal Scale As Single = 0)

        Dim pen As Pen
        Dim brs As SolidBrush
        Dim g As Graphics

        pen = New Pen(Color.Red, 3)
        brs = New SolidBrush(Color.FromArgb(128, Color.Red))

        ' Waits until tile loading finishes, so that tiles painted into picMap.Image afterwards
        ' cannot cover the figure.
        WaitAsyncCancel()                                                   '非同期処理中の場合、中断

        g = Graphics.FromImage(picMap.Image)

        ' With Scale 0 the factor 2^0 is 1, so the two translations cancel and the path keeps its
        ' position.
        ShapePathTranslate(Scale)                                           '図形座標を現在のマップスケールに合わせる
        g.DrawPath(pen, mpathShape)
        g.FillPath(brs, mpathShape)

        pen.Dispose()
        brs.Dispose()
        g.Dispose()

        picMap.Refresh()

    End Sub

    Private Sub DrawRubberBandtmpRect(ByVal p As Point)

        Dim tmpBrs As SolidBrush
        Dim g As Graphics
        Dim x As Integer
        Dim y As Integer
        Dim rct As Rectangle
        Dim pntR As Point

        If bgWorker.IsBusy() Then Exit Sub

        ' Normalises the corners so any drag direction gives a positive size. For example,
        ' pressing at (100,100) and moving to (60,130) gives top-left (60,100) and size 40 x 30.
        If mpntMouse.X > p.X Then
            pntR.X = p.X
        Else
            pntR.X = mpntMouse.X
        End If
        If mpntMouse.Y > p.Y Then
            pntR.Y = p.Y
        Else
            pntR.Y = mpntMouse.Y
        End If

        x = Math.Abs(mpntMouse.X - p.X)                                     '幅を求める
        y = Math.Abs(mpntMouse.Y - p.Y)                                     '高さを求める

        LoadNowMap()                                                            '画面初期化
        mpathShape.Reset()

        'マウス軌跡
        g = picData.CreateGraphics()

        '既存パスへの追加
        mpathShape.StartFigure()                                                '描画終了後の矩形を追加
        rct = New Rectangle(pntR.X, pntR.Y, x, y)
        mpathShape.AddRectangle(rct)
        mpathShape.CloseAllFigures()

        tmpBrs = New SolidBrush(Color.FromArgb(128, Color.Red))
        g.FillPath(tmpBrs, mpathShape)

        tmpBrs.Dispose()
        g.Dispose()

    End Sub

    Private Sub DrawRubberBandLine(ByVal p As Point, ByVal bFirst As Boolean)

        Dim pen As Pen
        Dim g As Graphics

        pen = New Pen(Color.Red, 3)

        '描画中のラインの描画
        g = Graphics.FromImage(picMap.Image)

        ' The first click only stores vertex 0 in the one-slot array that MouseDown prepared. Each
        ' later click grows mpntCoord by one and adds a segment from this click back to the
        ' previous vertex.
        If bFirst = False Then
            'ラインの描画
            ReDim Preserve mpntCoord(UBound(mpntCoord) + 1)                'ポリゴン保存用配列を１つ増やす

            mpathShape.StartFigure()
            mpathShape.AddLine(p.X, p.Y, mpntLast.X, mpntLast.Y)                'マウスイベント移行の点から始まる線を描画
            mpathShape.CloseAllFigures()
            ' The path keeps every earlier segment, so each click redraws the whole outline drawn
            ' so far.
            g.DrawPath(pen, mpathShape)
        End If

        mpntCoord(UBound(mpntCoord)) = p                                       'ポリゴンの頂点座標を保存

        picMap.Refresh()

        pen.Dispose()
        g.Dispose()

        ' mpntLast becomes the start of the next segment and, in DrawRubberBandPolygon, of the
        ' closing edge.
        mpntLast = p                                                           '最後に描いた頂点座標を保存

    End Sub

    ''' <summary>
    ''' マウスイベント移行の点から始まる線を追加し、ポリゴンを描画
    ''' GraphicsPath.PointCount(専用バッファ取得処理あり)の負荷低減のため
    ''' 描画ごとに格納処理後の頂点数はmpntCoord配列の添え字とする
    ''' </summary>
    ''' <param name="bAdd">描画確定の場合True</param>
    Private Sub DrawRubberBandPolygon(ByVal bAdd As Boolean, Optional ByVal Scale As Single = 0)

        Dim pen As Pen
        Dim brs As SolidBrush
        Dim g As Graphics
        Dim p As Integer

        pen = New Pen(Color.Red, 3)
        brs = New SolidBrush(Color.FromArgb(128, Color.Red))

        WaitAsyncCancel()                                                       '非同期処理中の場合、中断

        ' UBound 2 means three vertices, so the method draws nothing unless mpntCoord has at least
        ' four entries.
        If UBound(mpntCoord) <= 2 Then pen.Dispose() : brs.Dispose() : Exit Sub '頂点が少ない場合描画不要

        'パス追加
        g = Graphics.FromImage(picMap.Image)
        ' The closing edge runs from the last vertex to mpntMouse, the position of the most recent
        ' MouseDown.
        If bAdd Then
            mpathShape.StartFigure()
            mpathShape.AddLine(mpntLast.X, mpntLast.Y, mpntMouse.X, mpntMouse.Y)    'マウスイベント移行の点から始まる線を描画
            mpathShape.CloseFigure()
        End If

        ShapePathTranslate(Scale)                                               '図形座標を現在のマップスケールに合わせる
        ' This outline comes from the segment path, before the path is replaced by the polygon
        ' below.
        g.DrawPath(pen, mpathShape)
        picMap.Refresh()

        'ポリゴンの頂点座標の再取得（表示座標に追従するため）
        mpathShape.Reset()
        mpathShape.AddPolygon(mpntCoord)

        'ポリゴンの頂点座標を現在のマップスケールに合わせて更新
        ShapePathTranslate(Scale)
        For p = 0 To UBound(mpntCoord)                                          'MonoのAddPolygonは始点を閉じる点として加えるため頂点数で回す
            ' Copying the transformed points back makes mpntCoord follow the zoom, so the next
            ' rescale or containment test starts from current pixel positions.
            mpntCoord(p).X = mpathShape.PathPoints(p).X
            mpntCoord(p).Y = mpathShape.PathPoints(p).Y
        Next

        ' The fill uses the rebuilt polygon path, so the interior is filled as one closed shape.
        g.FillPath(brs, mpathShape)
        pen.Dispose()
        brs.Dispose()
        g.Dispose()

        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' GraphicsPathのマップスケール変換
    ''' 原点に移動→スケール変換→中心座標に移動
    ''' </summary>
    Private Sub ShapePathTranslate(ByVal Scale As Single)

        ' Scales about mCenterP rather than the origin. For example, with Scale 1 (factor 2) and
        ' centre (200,150), point (300,200) moves to (100,50), scales to (200,100) and returns to
        ' (400,250), doubling its distance from the centre. Scale -1 halves that distance instead.
        Dim matTrans As New Drawing2D.Matrix

        matTrans.Reset()
        matTrans.Translate(0 - mCenterP.X, 0 - mCenterP.Y)                      '原点に移動
        mpathShape.Transform(matTrans)

        ' Scale counts zoom steps and is turned into the factor 2^Scale here.
        Scale = 2 ^ Scale
        matTrans.Reset()
        matTrans.Scale(Scale, Scale)                                            'スケール変換
        mpathShape.Transform(matTrans)

        matTrans.Reset()
        matTrans.Translate(mCenterP.X, mCenterP.Y)                              '中心座標に移動
        mpathShape.Transform(matTrans)

    End Sub

#End Region

#Region " 計測ツール "

    ''' <summary>
    ''' マウスポインタのドラッグによる空間上の計測ポイントの移動
    ''' </summary>
    ''' <param name="p">マウスの現在座標</param>
    Private Sub MoveMeasurePoint(ByVal p As Point)

        Dim g As Graphics
        Dim i As Integer
        Dim pen As Pen
        Dim pntT As Point

        pen = New Pen(Color.Blue, 4)

        ' Restores the last completed map copy without fetching tiles, which erases the previous
        ' drag frame and lines.
        DrawMap(True)

        pntT = AdjustCursorLocation(p)

        '移動点の座標取得（PictureBox座標）
        mpntCoord(mrctMov.num).X = pntT.X
        mpntCoord(mrctMov.num).Y = pntT.Y

        '移動点の矩形取得
        mrctMov.rct.Location = New Point(p.X, p.Y + ToolStrip.Height)           'mpntCoordに対してメニューを下にした座標にずれているのでToolStripの幅だけずらす
        mrctMeasure(mrctMov.num).rct.Location = New Point(pntT.X - 5, pntT.Y - 5)    '矩形を計測点の中央に

        '計測パスの生成
        mpathShape.Reset()
        mpathShape.StartFigure()
        For i = 1 To UBound(mpntCoord)
            mpathShape.AddLine(mpntCoord(i - 1).X, mpntCoord(i - 1).Y, mpntCoord(i).X, mpntCoord(i).Y)
        Next
        mpathShape.CloseFigure()

        '計測パス間ラインを描画
        g = Graphics.FromImage(picMap.Image)
        ' The reversible frame is drawn on screen, not into picMap.Image, so it does not persist
        ' in the bitmap.
        ControlPaint.DrawReversibleFrame(mrctMov.rct, Color.Transparent, FrameStyle.Thick) '移動枠の下地塗り
        pen.DashStyle = Drawing2D.DashStyle.DashDot
        pen.StartCap = Drawing2D.LineCap.RoundAnchor
        pen.EndCap = Drawing2D.LineCap.ArrowAnchor
        g.DrawLines(pen, mpathShape.PathData.Points)                           'mpathShapeに含まれるすべての点を接続したラインを描画

        pen.Dispose()
        g.Dispose()

        picMap.Refresh()

    End Sub

    ''' <summary>
    ''' マウスポインタのドラッグ後の計測ポイント、軌跡の再描画
    ''' </summary>
    Private Sub RedrawMeasurePoint()

        Dim g As Graphics
        Dim pen As Pen

        pen = New Pen(Color.Black, 4)

        ' Starts a fresh tile load and waits for it to finish, so the tiles are complete before
        ' the final black lines and points are drawn over them. The drag preview in
        ' MoveMeasurePoint uses blue instead.
        DrawMap(False)
        WaitAsyncCancel()                                                      '地図の読込終了を待つ

        g = Graphics.FromImage(picMap.Image)

        pen.DashStyle = Drawing2D.DashStyle.DashDot
        pen.StartCap = Drawing2D.LineCap.RoundAnchor
        pen.EndCap = Drawing2D.LineCap.ArrowAnchor
        g.DrawLines(pen, mpathShape.PathData.Points)                           'mpathShapeに含まれるすべての点を接続したラインを描画

        DrawMeasurePoint()                                                     '計測点描画
        picMap.Refresh()

        pen.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' 計測点描画
    ''' </summary>
    Private Sub DrawMeasurePoint()

        Dim gra As Graphics
        Dim i As Integer
        Dim dist As Double
        Dim fnt As New Font("MS UI Gothic", 8)
        Dim sfmt As New StringFormat
        Dim sizf As New SizeF
        Dim sTxt As String

        gra = Graphics.FromImage(picMap.Image)

        ' Expects mrctMeasure to have as many entries as mpntCoord; AddMeasurePoint grows both
        ' arrays together.
        For i = 0 To UBound(mpntCoord)
            gra.FillEllipse(Brushes.White, mrctMeasure(i).rct)
            gra.DrawEllipse(Pens.Black, mrctMeasure(i).rct)

            '計測点間の累計距離の計算
            If i > 0 Then
                ' dist accumulates, so each label shows the total path length from the first
                ' point, which itself gets no label.
                dist = dist + CalcDistance(GetPointToLatLng(picMap, mpntCoord(i - 1)), GetPointToLatLng(picMap, mpntCoord(i)))
                ' For example, segments of 600 and 700 label the second point "600 m" and the
                ' third "1.30 km". A total of exactly 1000 still shows "1,000 m".
                If dist > 1000 Then
                    sTxt = Format(dist / 1000, "#,##0.00") & " km"
                Else
                    sTxt = Format(dist, "#,##0") & " m"
                End If

                'ラベル文字列の描画範囲
                sizf = gra.MeasureString(sTxt, fnt, 1000, sfmt)

                ' The box sits 5 px from the point and the text 7 px, leaving a 2 px margin inside
                ' the box.
                gra.FillRectangle(Brushes.Ivory, mpntCoord(i).X + 5, mpntCoord(i).Y + 5, CInt(sizf.Width), CInt(sizf.Height))
                gra.DrawRectangle(Pens.Black, mpntCoord(i).X + 5, mpntCoord(i).Y + 5, CInt(sizf.Width), CInt(sizf.Height))
                gra.DrawString(sTxt, fnt, Brushes.Black, mpntCoord(i).X + 7, mpntCoord(i).Y + 7)
            End If

        Next

        gra.Dispose()

    End Sub

#End Region

#Region " 尺度 "

    ''' <summary>
    ''' 現在のマップの横100ピクセル分の東西方向の距離登録しダイアログを表示
    ''' </summary>
    ''' <param name="nDist">設定済距離</param>
    Private Sub ViewScale(Optional ByVal nDist As Integer = 0)

        Dim nDigit As Integer
        Dim nBase As Integer
        Dim nMap As Integer
        Dim sTxt As String
        Dim nMeter As Integer
        Dim fnt As New Font("MS UI Gothic", 8)
        Dim sfmt As New StringFormat
        Dim sizf As New SizeF
        Dim gra As Graphics
        Dim nLeft As Integer
        Dim llt1 As LatLng
        Dim llt2 As LatLng

        ' Visibility follows the toolbar toggle, but the bar is recomputed either way.
        picScale.Visible = toolScale.Checked
        picScale.Image = New Bitmap(picMap.Width, picMap.Height)                        '描画バッファの初期化
        gra = Graphics.FromImage(picScale.Image)

        ' The distance is measured along a 100 px line starting at the box's current top-left
        ' corner, so the box position feeds into the result.
        nLeft = picScale.Left                                                           '尺度表示の左上座標
        nMap = picScale.Top

        '横100ピクセル分の地理座標（経度）の長さを求める
        llt1 = GetPointToLatLng(picMap, New Point(nLeft, nMap))
        llt2 = GetPointToLatLng(picMap, New Point(nLeft + 100, nMap))
        ' nMeter is the ground distance in metres covered by 100 horizontal pixels, measured at the
        ' scale box's top-left corner.
        nMeter = CalcDistance(llt1, llt2)

        ' With no preset distance, the bar distance is rounded down to the leading digit of nMeter.
        ' For 347 m, nDigit is 2, the leading digit is 3 and nBase is 300. The bar is then nBase *
        ' 100 / nMeter pixels wide, here 300 * 100 / 347, about 86 px.
        If nDist = 0 Then
            '距離の桁数を求める
            nDigit = Len(CStr(nMeter)) - 1

            '最小目盛の桁数に対して刻みの良い数字を求める
            nBase = CStr(nMeter).Substring(0, 1)                                           '最上位の数を取得
            nBase = nBase * (10 ^ nDigit)                                               '刻み設定
        Else
            nBase = nDist
        End If

        'ピクセル変換
        nMap = nBase * 100 / nMeter

        ' The box width follows the bar, with 5 px margins. For example, an 86 px bar gives a box
        ' 101 px wide and 35 px high.
        picScale.Width = nMap + 15
        picScale.Height = 35

        gra.FillRectangle(Brushes.LightYellow, 0, 0, nMap + 10, 30)     '枠四角
        gra.DrawRectangle(Pens.Black, 0, 0, nMap + 10, 30)
        gra.FillRectangle(Brushes.Black, 5, 5, nMap, 10)                '表示バー

        ' Above 1000 m the label switches to whole kilometres, so 3000 shows "3 km" while 1000
        ' itself shows "1,000 m".
        If nBase > 1000 Then
            sTxt = Format(nBase / 1000, "#,##0") & " km"
        Else
            sTxt = Format(nBase, "#,##0") & " m"
        End If

        sizf = gra.MeasureString(sTxt, fnt, 1000, sfmt)              '寸法文字列の寸法
        ' The text is centred horizontally within the frame's width and placed below the bar.
        gra.DrawString(sTxt, fnt, Brushes.Black, CInt((nMap + 10) / 2 - sizf.Width / 2), 20)

        gra.Dispose()

    End Sub

    ''' <summary>
    ''' 尺度の表示位置を右下に設定
    ''' </summary>
    Private Sub SetScaleDefaultPosition()
        ' Places the box 70 px in from the map's right edge and flush with its bottom, using
        ' whatever height the box has at that moment.
        picScale.Left = picMap.Left + picMap.Width - 70
        picScale.Top = picMap.Top + picMap.Height - picScale.Height
    End Sub

#End Region

#Region " チェック処理 "

    ''' <summary>
    ''' 図形(GraphicPath)内のデータを検出し、対象図形内にデータがある場合
    ''' WHERE句の生成、該当するデータのプロパティ表示
    ''' マップの移動、スケール設定時の表示座標の補正
    ''' </summary>
    ''' <param name="offsetX">シフト横幅</param>
    ''' <param name="offsetY">シフト縦幅</param>
    ''' <param name="Scale">拡大ずみマウススクロール回数</param>
    Private Sub CheckContainsShape(Optional ByVal offsetX As Integer = 0, Optional ByVal offsetY As Integer = 0, Optional ByVal Scale As Single = 0, Optional ByVal bAdd As Boolean = False)

        Dim bExists As Boolean
        Dim i As Integer
        Dim matTrans As Drawing2D.Matrix
        Dim sWhere As String
        Dim sProperty As String = ""
        Dim sExists As String = ""

        SetModePropertyLabelColor(Color.MediumOrchid)

        'マップ移動時のデータ表示座標の補正
        If offsetX <> 0 Or offsetY <> 0 Then
            matTrans = New Drawing2D.Matrix
            matTrans.Reset()
            matTrans.Translate(offsetX, offsetY)                    '移動
            mpathShape.Transform(matTrans)
            matTrans.Dispose()

            For i = 0 To mRctPnt.Length - 1
                mRctPnt(i).rct.Location = New Point(mRctPnt(i).rct.Location.X + offsetX, mRctPnt(i).rct.Location.Y + offsetY)
            Next

            If Not IsNothing(mpntCoord) Then
                For i = 0 To mpntCoord.Length - 1
                    mpntCoord(i).X = mpntCoord(i).X + offsetX
                    mpntCoord(i).Y = mpntCoord(i).Y + offsetY
                Next
            End If

        End If

        'マップスケール変更時のデータ表示座標の補正
        If Scale <> 0 Then

            For i = 0 To mRctPnt.Length - 1
                mRctPnt(i).rct.X = mRctPnt(i).rct.X - mCenterP.X
                mRctPnt(i).rct.Y = mRctPnt(i).rct.Y - mCenterP.Y

                mRctPnt(i).rct.X = mRctPnt(i).rct.X * (2 ^ Scale)
                mRctPnt(i).rct.Y = mRctPnt(i).rct.Y * (2 ^ Scale)

                mRctPnt(i).rct.X = mRctPnt(i).rct.X + mCenterP.X
                mRctPnt(i).rct.Y = mRctPnt(i).rct.Y + mCenterP.Y
            Next

        End If

        '図形描画
        If (toolCircle.Checked Or toolRect.Checked Or toolPolygon.Checked) And mDrawFigure <> enmDrawMode.Normal Then
            mExistFigure = mDrawFigure
        End If

        Select Case mExistFigure
            Case enmDrawMode.Circle, enmDrawMode.Rect
                DrawRubberBandShape(Scale)

            Case enmDrawMode.Polygon
                DrawRubberBandPolygon(bAdd, Scale)

        End Select

        ' With bAdd True, a property counts when the top-left of its plot box lies inside the
        ' figure. Otherwise every visible property is listed.
        If bAdd Then
            '図形内のデータを検出しSQL文の生成
            For i = 0 To UBound(mRctPnt)
                If (mpathShape.IsVisible(mRctPnt(i).rct.Location) And mRctPnt(i).table = "マンションデータ") Then
                    If sExists <> "" Then sExists = sExists & ", "
                    ' Single quotes are doubled for the SQL literal. For example, ids A'1 and B
                    ' give 'A''1', 'B'.
                    sExists = sExists & "'" & Replace(mRctPnt(i).id, "'", "''") & "'"
                    bExists = True
                End If
            Next
        Else
            '表示中のデータを検出しSQL文の生成
            For i = 0 To mRctPnt.Length - 1
                If (mRctPnt(i).visible And mRctPnt(i).table = "マンションデータ") Then
                    If sExists <> "" Then sExists = sExists & ", "
                    sExists = sExists & "'" & Replace(mRctPnt(i).id, "'", "''") & "'"
                    bExists = True
                End If
            Next

        End If

        If bExists Then
            sWhere = "WHERE [マンションデータ].[ID] IN (" & sExists & ")"
            sProperty = GetSQLStringProperty(sWhere)
            SetPropertyDataSource(sProperty)
        Else
            ' With no matches, the filter ID = '' keeps the same columns, including the label
            ' aliases, but matches only rows with an empty ID.
            sProperty = "SELECT [マンションデータ].*, [緯度] AS [LabelLatitude], [経度] AS [LabelLongitude] FROM [マンションデータ] WHERE [ID] = ''"
            SetPropertyDataSource(sProperty)
        End If

    End Sub

#End Region

#Region " データ処理 "

    Private Sub RedrawPlot()

        Dim tmpBrs As SolidBrush
        Dim i As Integer
        Dim g As Graphics

        'データの描画処理用バッファ
        With picData
            ' Each call starts from a fresh bitmap, so plots that moved or were hidden leave no
            ' trace.
            .Image = New Bitmap(.Width, .Height)                                    'データの描画処理用バッファの初期化
            g = Graphics.FromImage(.Image)

            For i = 0 To UBound(mRctPnt)
                tmpBrs = New SolidBrush(Color.FromArgb(mRctPnt(i).Color))
                ' A marker needs both the entry's visible flag and the marker tool. Labels ignore
                ' the marker tool, and DrawLabel checks their own visible flag.
                If mRctPnt(i).visible And toolMarker.Checked Then                   'デフォルトプロットの表示・非表示設定対応（マーカー表示）
                    g.FillEllipse(tmpBrs, mRctPnt(i).rct)                               'デフォルトデータの描画
                End If
                If toolLabel.Checked Then                                           'ラベル表示
                    ' The leader line is drawn first so the label box covers its end.
                    DrawLeaderLine(g, mRctPnt(i), mRctLbl(i))                           '引き出し線描画
                    DrawLabel(g, mRctLbl(i))                                            'ラベル描画
                End If
                tmpBrs.Dispose()

            Next
            g.Dispose()

            .Refresh()
        End With

    End Sub

#End Region

#Region " 起動・終了 "

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'システムデータベースに接続
        If Not OpenConnection(cn, gstrSystemPath, gstrSystemPass) Then
            Me.Close()
            Exit Sub
        End If

        ' Created once here; every later figure or measurement calls Reset and reuses this path.
        mpathShape = New Drawing2D.GraphicsPath
        ' One-slot arrays keep the UBound and Length loops valid before anything has been plotted.
        ReDim mRctPnt(0)
        ReDim mRctLbl(0)

        '地図スタイルの読込
        ReadMapStyle()

        '初期表示位置
        mCenterLL = New LatLng(35.635, 139.67)
        ' The centre and zoom must be set before SelectedIndex is assigned below, because
        ' selecting a style draws the map.
        mnZoom = 14

        gFormAddress = New frmAddress

        SetUserTableCombo()

        '地図スタイルの選択（スタイル設定、地図・物件一覧・尺度の描画）
        toolMapType.SelectedIndex = 0
        SetScaleDefaultPosition()

    End Sub

    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '地図の読込を中断し、終了を待ってから切断
        bgWorker.CancelAsync()
        WaitAsyncCancel()
        cn.Close()
    End Sub

    ''' <summary>
    ''' 地図スタイル設定ファイルの読込
    ''' </summary>
    Private Sub ReadMapStyle()
        Dim jss As New JavaScriptSerializer
        Dim sJson As String

        ' The JSON file is read as UTF-8 from the folder of the executable.
        sJson = IO.File.ReadAllText(IO.Path.Combine(My.Application.Info.DirectoryPath, "MapStyle.json"), System.Text.Encoding.UTF8)
        mclsMapStyle = jss.Deserialize(Of List(Of MapStyle))(sJson)

        ' Items are added in list order, so an index in toolMapType matches the same position in
        ' mclsMapStyle.
        toolMapType.Items.Clear()
        For Each sty As MapStyle In mclsMapStyle
            toolMapType.Items.Add(sty.Description)
        Next
    End Sub

    ''' <summary>
    ''' ユーザーテーブルのコンボ設定
    ''' </summary>
    Private Sub SetUserTableCombo()
        Dim dt As DataTable

        ' Detaching the handler stops clearing and refilling the combo from running the selection
        ' logic.
        RemoveHandler toolUserTable.SelectedIndexChanged, AddressOf toolUserTable_SelectedIndexChanged
        toolUserTable.Items.Clear()
        ' Rows with ID 0 are left out of the combo.
        dt = OledbGetDataTable(cn, "SELECT [TableName] FROM [sysUserTable] WHERE [ID] <> 0 ORDER BY [ID]")
        For Each row As DataRow In dt.Rows
            toolUserTable.Items.Add(row("TableName"))
        Next
        AddHandler toolUserTable.SelectedIndexChanged, AddressOf toolUserTable_SelectedIndexChanged
    End Sub

    '物件一覧ラベルの色
    Private Sub SetModePropertyLabelColor(ByVal clr As Color)
        lblPropertyList.BackColor = clr
    End Sub

    'ユーザーデータラベルの色
    Private Sub SetModeUserDataLabelColor(ByVal clr As Color)
        lblUserData.BackColor = clr
    End Sub

    ''' <summary>
    ''' 分割位置の変更後、マップをパネルに合わせて再描画
    ''' </summary>
    Private Sub ResizeMap()
        ' The map is sized to the panel before redrawing, so the tile range and centre pixel use
        ' the new size. The scale box is repositioned before ViewScale measures from its location.
        picMap.Size = pnlMap.ClientSize
        DrawMap(False)
        SetScaleDefaultPosition()
        ViewScale(0)
    End Sub

#End Region

#Region " 地図描画 "

    ''' <summary>
    ''' 地図の描画
    ''' </summary>
    ''' <param name="blnLast">Trueの場合は最後に描画したマップを復元</param>
    Private Sub DrawMap(ByVal blnLast As Boolean)

        Dim state As New typState
        Dim lltT As LatLng
        Dim nX1, nX2, nY1, nY2, nX, nY As Integer
        Dim rctView As Rectangle
        Dim typRct As typMapRect
        Dim g As Graphics

        ' This path copies mMapLast, so later drawing onto picMap.Image leaves the saved copy
        ' intact, and nothing is fetched.
        If blnLast Then
            If Not IsNothing(mMapLast) Then picMap.Image = New Bitmap(mMapLast)
            picMap.Refresh()
            Exit Sub
        End If

        '通常モードは全物件表示
        If Not mblnSearch And mExistFigure = enmDrawMode.Normal Then
            SetPropertyDataSource(GetSQLStringProperty(""))
        End If

        '読込中の地図を中断
        If bgWorker.IsBusy Then
            bgWorker.CancelAsync()
            WaitAsyncCancel()
        End If

        ' The centre pixel is recomputed for the current size; ShapePathTranslate and
        ' CheckContainsShape scale around it.
        mCenterP = New Point(picMap.Width / 2, picMap.Height / 2)
        ' A width or height of 0 would make Bitmap throw, so at least 1 px is used. The white fill
        ' shows wherever a tile fails to load.
        picMap.Image = New Bitmap(Math.Max(picMap.Width, 1), Math.Max(picMap.Height, 1))
        g = Graphics.FromImage(picMap.Image)
        g.Clear(Color.White)
        g.Dispose()

        '表示範囲の緯度経度（GetPointToLatLngのYは下端から上向き）
        lltT = GetPointToLatLng(picMap, New Point(0, 0))
        state.rect.Lat1 = lltT.Lat : state.rect.Lng1 = lltT.Lng
        lltT = GetPointToLatLng(picMap, New Point(picMap.Width, picMap.Height))
        state.rect.Lat2 = lltT.Lat : state.rect.Lng2 = lltT.Lng

        '表示範囲のタイル番号（丸め誤差分を前後に１つ広げる）
        nX1 = prjGetLngToX(state.rect.Lng1, mnZoom) - 1
        nX2 = prjGetLngToX(state.rect.Lng2, mnZoom) + 1
        nY1 = Math.Min(prjGetLatToY(state.rect.Lat1, mnZoom), prjGetLatToY(state.rect.Lat2, mnZoom)) - 1
        nY2 = Math.Max(prjGetLatToY(state.rect.Lat1, mnZoom), prjGetLatToY(state.rect.Lat2, mnZoom)) + 1

        rctView = New Rectangle(0, 0, picMap.Width, picMap.Height)
        ' ReDim to -1 gives an empty array, so Length starts at 0 and each ReDim Preserve to
        ' Length below adds exactly one slot.
        ReDim state.mapRect(-1)
        For nX = nX1 To nX2
            For nY = nY1 To nY2
                'タイル左上の位置
                typRct.nX = nX : typRct.nY = nY
                typRct.latlng = New LatLng(prjGetYToLat(nY, mnZoom), prjGetXToLng(nX, mnZoom))
                typRct.point = GetLatLngToPoint(picMap, typRct.latlng)
                ' Only tiles whose 256 x 256 square overlaps the view are queued. For example, in
                ' an 800 x 600 view a tile placed at (-300,100) spans x -300 to -44 and is
                ' dropped.
                If rctView.IntersectsWith(New Rectangle(typRct.point, New Size(256, 256))) Then
                    typRct.url = GetDigitalMapUrl(mnZoom, nX, nY)
                    ' The cache layout is MapCache\<tile>\<zoom>\<x>\<y>.<ext> beside the
                    ' executable. cache records whether the file already exists, so DoWork
                    ' downloads only the missing tiles.
                    typRct.path = IO.Path.Combine(My.Application.Info.DirectoryPath, "MapCache", gtypMapStyle.Tile, CStr(mnZoom), CStr(nX), nY & "." & gtypMapStyle.ext)
                    typRct.cache = IO.File.Exists(typRct.path)
                    ReDim Preserve state.mapRect(state.mapRect.Length)
                    state.mapRect(state.mapRect.Length - 1) = typRct
                End If
            Next
        Next
        state.cnt = state.mapRect.Length

        tspLoadMap.Value = 0
        bgWorker.RunWorkerAsync(state)

    End Sub

    ''' <summary>
    ''' 地図タイルの読込中は終了まで待つ
    ''' </summary>
    Private Sub WaitAsyncCancel()
        ' Despite the name, this only waits; callers that want to stop the load call CancelAsync
        ' first. Pumping messages lets ProgressChanged and RunWorkerCompleted run on the UI thread
        ' during the wait, and Sleep(10) keeps the loop from spinning.
        While bgWorker.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    '地図タイルの取得（非同期）
    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Dim state As typState = e.Argument
        Dim wc As New System.Net.WebClient
        Dim i As Integer

        For i = 0 To state.cnt - 1
            ' Cancellation is checked before each tile, so a cancelled load stops after at most
            ' one more download.
            If bgWorker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            With state.mapRect(i)
                Try
                    If Not .cache Then
                        ' The folder is created first because DownloadFile does not create missing
                        ' directories.
                        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(.path))
                        wc.DownloadFile(.url, .path)
                    End If
                    state.idx = i
                    state.num = i + 1
                    ' Reading all bytes into a MemoryStream releases the cache file at once,
                    ' instead of keeping it open for the image's lifetime.
                    state.img = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(.path)))
                    ' The percentage counts processed tiles, so the 3rd of 12 gives 3 / 12 * 100 =
                    ' 25. The same state carries idx and img to ProgressChanged.
                    bgWorker.ReportProgress(CInt(state.num / state.cnt * 100), state)
                Catch ex As Exception
                    '取得できないタイルは空白のまま
                End Try
            End With
        Next

        wc.Dispose()
    End Sub

    '地図タイルの描画
    Private Sub bgWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorker.ProgressChanged
        Dim state As typState = e.UserState
        Dim g As Graphics
        Dim rctT As Rectangle
        Dim attr As New Imaging.ImageAttributes

        ' Each tile is drawn as a 256 px square at the pixel position DrawMap precomputed for it.
        rctT = New Rectangle(state.mapRect(state.idx).point, New Size(256, 256))
        g = Graphics.FromImage(picMap.Image)
        If gtypMapStyle.mon Then
            'モノトーン表示
            attr.SetColorMatrix(New Imaging.ColorMatrix(New Single()() { _
                New Single() {0.299, 0.299, 0.299, 0, 0}, _
                New Single() {0.587, 0.587, 0.587, 0, 0}, _
                New Single() {0.114, 0.114, 0.114, 0, 0}, _
                New Single() {0, 0, 0, 1, 0}, _
                New Single() {0, 0, 0, 0, 1}}))
        End If
        ' Without a colour matrix, attr is empty and the tile is drawn unchanged.
        g.DrawImage(state.img, rctT, 0, 0, state.img.Width, state.img.Height, GraphicsUnit.Pixel, attr)
        g.Dispose()
        ' DoWork creates a new image for every tile, so each one is disposed once it has been
        ' painted.
        state.img.Dispose()

        tspLoadMap.Value = e.ProgressPercentage
        picMap.Refresh()
    End Sub

    '地図タイルの読込終了
    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        ' A cancelled load leaves mMapLast and the plots as they were.
        If e.Cancelled Then Exit Sub

        ' The snapshot is taken before plotting, and plots go to picData, so mMapLast holds the
        ' painted tiles without markers.
        mMapLast = New Bitmap(picMap.Image)
        tspLoadMap.Value = 0

        PlotData(picData)
        ViewScale(0)
    End Sub

    ''' <summary>
    ''' 全レイヤーのプロット（マンションデータ、ユーザーテーブルの順）
    ''' </summary>
    Private Sub PlotData(ByVal pic As PictureBox)
        Dim dtLayer As DataTable
        Dim dt As DataTable
        Dim tUser As typUserData
        Dim row As DataRow
        Dim sTbl As String

        mnLastPnt = 0                                       'プロット情報配列を作り直すため選択色の位置も初期化
        ' Layers are processed in sysLayer.Sort order, and that order decides the sequence of
        ' entries in mRctPnt.
        dtLayer = OledbGetDataTable(cn, "SELECT [sysUserTable].* FROM [sysLayer] INNER JOIN [sysUserTable] ON [sysLayer].[ID] = [sysUserTable].[ID] ORDER BY [sysLayer].[Sort]")

        'マンションデータ（プロット情報配列を初期化）
        For Each row In dtLayer.Select("[TableName] = 'マンションデータ'")
            DrawPlot(pic, mdtProperty, "マンションデータ", GetUserDataFromRow(row))
        Next

        For Each row In dtLayer.Rows
            sTbl = row("TableName")
            ' Skips the property table, which is already plotted, and any listed table that no
            ' longer exists in the database.
            If sTbl = "マンションデータ" Or Not OledbExistTable(cn, sTbl) Then Continue For
            tUser = GetUserDataFromRow(row)

            ' Aliasing the lat/lng fields as LabelLatitude/LabelLongitude gives every row a
            ' default label position on its own plot.
            dt = OledbGetDataTable(cn, "SELECT [" & sTbl & "].*, [" & tUser.FieldLatitude & "] AS [LabelLatitude], [" & tUser.FieldLongitude & "] AS [LabelLongitude] FROM [" & sTbl & "]")
            SetUserLabelPosition(dt, sTbl, tUser.FieldID)

            'ユーザーデータの絞込み
            If sTbl = toolUserTable.Text And Not IsNothing(mdtUser) Then
                dt.DefaultView.RowFilter = mdtUser.DefaultView.RowFilter
                dt = dt.DefaultView.ToTable
            End If

            DrawPlot(pic, dt, sTbl, tUser)
        Next
    End Sub

    'sysUserTableの行からプロット設定を取得
    Private Function GetUserDataFromRow(ByVal row As DataRow) As typUserData
        With GetUserDataFromRow
            .TableName = row("TableName")
            .PlotColor = row("PlotColor")
            .PlotSize = row("PlotSize")
            .FontName = row("FontName")
            .FontColor = row("FontColor")
            .FontSize = row("FontSize")
            .LabelColor = row("LabelColor")
            .FieldID = row("IDField")
            .FieldLatitude = row("LatField")
            .FieldLongitude = row("LngField")
            .FieldCaption = row("CaptionField")
            .FieldPersonal = row("PersonalField")
        End With
    End Function

    '移動済みラベルの位置をsysLabelから設定
    Private Sub SetUserLabelPosition(ByVal dt As DataTable, ByVal sTbl As String, ByVal sFldID As String)
        Dim cmd As OleDbCommand
        Dim dr As OleDbDataReader
        Dim dicLabel As New Dictionary(Of String, LatLng)
        Dim row As DataRow

        cmd = cn.CreateCommand
        ' OleDb binds ? placeholders by position, so the parameter name only labels the value.
        cmd.CommandText = "SELECT [ID], [Latitude], [Longitude] FROM [sysLabel] WHERE [TableName] = ?"
        cmd.Parameters.AddWithValue("TableName", sTbl)
        dr = cmd.ExecuteReader
        While dr.Read
            ' Keys are compared as strings so numeric and text ids match. A repeated ID keeps the
            ' last position read.
            dicLabel(CStr(dr("ID"))) = New LatLng(dr("Latitude"), dr("Longitude"))
        End While
        dr.Close()

        For Each row In dt.Rows
            ' Rows without a saved position keep the default label position from the query
            ' aliases.
            If dicLabel.ContainsKey(CStr(row(sFldID))) Then
                row("LabelLatitude") = dicLabel(CStr(row(sFldID))).Lat
                row("LabelLongitude") = dicLabel(CStr(row(sFldID))).Lng
            End If
        Next
    End Sub

#End Region

#Region " マップのマウス操作 "

    Private Sub picData_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picData.MouseDown
        Dim n As Integer

        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Stored for the drag distance in MouseUp, for the DoubleClick hit test and as the closing
        ' point of a polygon.
        mpntMouse = e.Location

        If toolSelect.Checked Then
            ' Labels are tested before plots, so a label lying over a plot is grabbed rather than
            ' the plot selected.
            If HitTest(mRctLbl, e.Location, n) Then
                'ラベル移動の開始
                mrctMov = mRctLbl(n)
                mpntOffset = New Point(e.X - mrctMov.rct.X, e.Y - mrctMov.rct.Y)
                mblnLblDrag = True
            ElseIf HitTest(mRctPnt, e.Location, n) Then
                SelectPlot(n)
            End If

        ElseIf toolMove.Checked Then
            mblnMapDrag = True

        ElseIf toolMeasure.Checked Then
            If Not IsNothing(mrctMeasure) AndAlso HitTest(mrctMeasure, e.Location, n) Then
                '計測点移動の開始
                mrctMov = mrctMeasure(n)
                ' AddMeasurePoint never sets num, so it is set here; MoveMeasurePoint uses it as
                ' the index of the point to move.
                mrctMov.num = n
                mblnMeasureDrag = True
            Else
                AddMeasurePoint(e.Location)
            End If

        ElseIf mDrawFigure = enmDrawMode.Circle Or mDrawFigure = enmDrawMode.Rect Then
            ' Only the map is saved, so each rubber-band preview starts from the map without the
            ' picData layer.
            SaveNowMap(True, False)
            mblnShpDrag = True

        ElseIf mDrawFigure = enmDrawMode.Polygon Then
            If Not mblnPolygon Then
                '新しいポリゴンの開始
                ReDim mpntCoord(0)
                mpathShape.Reset()
                mblnPolygon = True
                DrawRubberBandLine(e.Location, True)
            Else
                DrawRubberBandLine(e.Location, False)
            End If
        End If
    End Sub

    Private Sub picData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picData.MouseMove
        If e.Button <> MouseButtons.Left Then Exit Sub

        If mblnLblDrag Then
            DrawMoveBox(New Point(e.X - mpntOffset.X, e.Y - mpntOffset.Y))
        ElseIf mblnMeasureDrag Then
            ' The strip heights added here are removed again by AdjustCursorLocation inside
            ' MoveMeasurePoint.
            MoveMeasurePoint(New Point(e.X, e.Y + ToolStrip.Height + MenuStrip.Height))
        ElseIf mblnShpDrag Then
            If mDrawFigure = enmDrawMode.Circle Then
                DrawRubberBandtmpCircle(e.Location)
            ElseIf mDrawFigure = enmDrawMode.Rect Then
                DrawRubberBandtmpRect(e.Location)
            End If
        End If
    End Sub

    Private Sub picData_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picData.MouseUp
        Dim nX As Integer, nY As Integer

        If mblnLblDrag Then
            mblnLblDrag = False
            ' A click without movement leaves the label where it was.
            If e.Location <> mpntMouse Then
                mrctMov.rct.Location = New Point(e.X - mpntOffset.X, e.Y - mpntOffset.Y)
                RedrawMoveLabel()
            End If

        ElseIf mblnMapDrag Then
            mblnMapDrag = False
            nX = e.X - mpntMouse.X
            nY = e.Y - mpntMouse.Y
            If nX = 0 And nY = 0 Then Exit Sub
            'ドラッグ分だけ中心を移動
            mCenterLL = GetMovedCenterLatLng(picMap.Width / 2 - nX, picMap.Height / 2 - nY, mnZoom)
            DrawMap(False)
            ' The figure, plots and vertices shift by the same delta, and no rescale is applied.
            If mExistFigure <> enmDrawMode.Normal Then CheckContainsShape(nX, nY, 0, False)

        ElseIf mblnMeasureDrag Then
            mblnMeasureDrag = False
            RedrawMeasurePoint()

        ElseIf mblnShpDrag Then
            mblnShpDrag = False
            ' Restoring the saved map removes the last preview before the figure is finalised and
            ' drawn.
            LoadNowMap()
            CheckContainsShape(0, 0, 0, True)
        End If
    End Sub

    Private Sub picData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picData.DoubleClick
        Dim n As Integer

        If toolSelect.Checked Then
            ' The hit test uses mpntMouse from the preceding MouseDown, since this event carries
            ' no location.
            If HitTest(mRctPnt, mpntMouse, n) Then OpenPlotInfo(n)

        ElseIf mDrawFigure = enmDrawMode.Polygon And mblnPolygon Then
            'ポリゴンの確定
            mblnPolygon = False
            CheckContainsShape(0, 0, 0, True)
        End If
    End Sub

    Private Sub picData_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picData.MouseClick
        Dim nHit() As Integer = Nothing
        Dim tSel As typSelInfo

        If Not toolInfo.Checked Or e.Button <> MouseButtons.Left Then Exit Sub
        ' HitTestArray collects every overlapping plot, so stacked plots can be chosen from a
        ' list.
        If Not HitTestArray(mRctPnt, e.Location, nHit) Then Exit Sub

        If nHit.Length = 1 Then
            OpenPlotInfo(nHit(0))
        Else
            '重なっているプロットから選択
            tSel = SelectPlotInfo(nHit)
            If Not tSel.cancel Then OpenPlotInfo(tSel.idx)
        End If
    End Sub

    '計測ツールの選択時は計測点を初期化
    Private Sub toolMeasure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolMeasure.Click
        ' Clearing both arrays makes AddMeasurePoint start again at index 0 on the next click.
        mpntCoord = Nothing
        mrctMeasure = Nothing
    End Sub

    ''' <summary>
    ''' 計測点の追加
    ''' </summary>
    Private Sub AddMeasurePoint(ByVal p As Point)
        Dim n As Integer = 0
        Dim i As Integer

        ' n is the current number of points and also the index of the new one; both arrays grow to
        ' hold it.
        If Not IsNothing(mrctMeasure) Then n = mrctMeasure.Length
        ReDim Preserve mpntCoord(n)
        ReDim Preserve mrctMeasure(n)
        mpntCoord(n) = p
        mrctMeasure(n).rct = New Rectangle(p.X - 5, p.Y - 5, 10, 10)
        mrctMeasure(n).visible = True

        '計測パスの生成
        mpathShape.Reset()
        For i = 1 To n
            mpathShape.AddLine(mpntCoord(i - 1), mpntCoord(i))
        Next

        ' For the first point, only its marker is drawn onto the current map. From the second
        ' point on, the map is reloaded and every line and point is redrawn.
        If n > 0 Then
            RedrawMeasurePoint()
        Else
            DrawMeasurePoint()
            picMap.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' プロットの選択（選択色表示と一覧の選択行）
    ''' </summary>
    Private Sub SelectPlot(ByVal n As Integer)
        Dim sfldID As String = ""

        With mRctPnt(n)
            ' Highlighting applies to every table, but the grid is synced only for the property
            ' table or the table shown in toolUserTable.
            SelectPlotDataColorChange(.id, .table)
            If .table = "マンションデータ" Then
                mstrSelectPropertyID = .id
                SetPropertyDataGrid(.id)
            ElseIf .table = toolUserTable.Text Then
                mstrSelectUserID = .id
                GetUserTableSelectField(.table, sfldID)
                SyncSortedDataGrid(dgvUserTable, .id, sfldID)
            End If
        End With
    End Sub

    ''' <summary>
    ''' プロットの情報表示
    ''' </summary>
    Private Sub OpenPlotInfo(ByVal n As Integer)
        Dim tSel As New typSelInfo

        tSel.idx = n
        tSel.sid = mRctPnt(n).id
        tSel.table = mRctPnt(n).table
        tSel.latlng = mRctPnt(n).latlng
        ' Property rows open the property window; rows from every other table open the user-data
        ' window.
        If tSel.table = "マンションデータ" Then
            OpenInfoWindow(tSel)
        Else
            OpenInfoUser(tSel)
        End If
    End Sub

    ''' <summary>
    ''' 重なっているプロットの選択ダイアログ
    ''' </summary>
    Private Function SelectPlotInfo(ByVal nHit() As Integer) As typSelInfo
        Dim frm As New Form
        Dim lst As New ListBox
        Dim cmdOK As New Button
        Dim i As Integer

        frm.Text = "情報を表示するデータの選択"
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ClientSize = New Size(260, 180)
        lst.SetBounds(5, 5, 250, 140)
        For i = 0 To nHit.Length - 1
            lst.Items.Add(mRctPnt(nHit(i)).table & " : " & mRctPnt(nHit(i)).str)
        Next
        ' Preselecting the first item keeps SelectedIndex valid, so idx is set even when the
        ' dialog is closed without OK.
        lst.SelectedIndex = 0
        cmdOK.SetBounds(175, 150, 80, 25)
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        frm.AcceptButton = cmdOK
        frm.Controls.AddRange(New Control() {lst, cmdOK})

        ' Any result other than OK, such as closing the window, counts as cancelled.
        SelectPlotInfo.cancel = (frm.ShowDialog(Me) <> DialogResult.OK)
        SelectPlotInfo.idx = nHit(lst.SelectedIndex)
        frm.Dispose()
    End Function

#End Region

End Class
