Imports ResearchDataMap
Imports ResearchDataMap.mdlProjection

''' <summary>
''' 地図のマウス操作（選択、ラベル移動、移動、情報、円・矩形・多角形、計測）
''' </summary>
Public Class MouseToolTests
    Inherits UserTableTest

    '非公開のツールボタン
    Private Function Tool(ByVal sName As String) As ToolStripButton
        ' The private toolbar buttons are read from their underscore-prefixed backing fields.
        Return GetPrivate(frm, "_" & sName)
    End Function

    Private Function Plots() As frmMain.typRect()
        Return GetPrivate(frm, "mRctPnt")
    End Function

    Private Function Centre(ByVal r As frmMain.typRect) As Point
        ' Integer division gives the rectangle's centre.
        Return New Point(r.rct.X + r.rct.Width \ 2, r.rct.Y + r.rct.Height \ 2)
    End Function

    '他の物件から最も離れている物件
    Private Function LonelyApartment() As frmMain.typRect
        ' Only apartment plots whose centre lies inside the picture are candidates.
        Dim lst = Plots.Where(Function(r) r.table = "マンションデータ" And frm.picData.ClientRectangle.Contains(Centre(r))).ToList
        ' Distance is the x plus y gap between rectangle corners. The apartment with the largest
        ' nearest-neighbour distance wins, so clicks and figures around it catch no other plot.
        ' This needs at least two candidates.
        Return lst.OrderByDescending(Function(a) lst.Where(Function(b) b.id <> a.id).Min(Function(b) Math.Abs(a.rct.X - b.rct.X) + Math.Abs(a.rct.Y - b.rct.Y))).First
    End Function

    Private Sub Click(ByVal p As Point)
        ' Down, Up and Click follow the order of a real click.
        Mouse(frm.picData, "MouseDown", p.X, p.Y)
        Mouse(frm.picData, "MouseUp", p.X, p.Y)
        Mouse(frm.picData, "MouseClick", p.X, p.Y)
    End Sub

    Private Function ListedIDs() As String()
        Return frm.dgvProperty.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ID").Value)).ToArray
    End Function

    <Fact>
    Public Sub SelectTurnsPlotYellowAndSelectsRow()
        Tool("toolSelect").PerformClick()
        Dim a As frmMain.typRect = LonelyApartment()
        Click(Centre(a))
        Assert.Equal(Color.Yellow.ToArgb, CType(frm.picData.Image, Bitmap).GetPixel(Centre(a).X, Centre(a).Y).ToArgb)
        Assert.Equal(a.id, frm.dgvProperty.CurrentRow.Cells("ID").Value)
        Assert.True(frm.dgvTerm.Rows.Count > 0)
    End Sub

    <Fact>
    Public Sub LabelMoveIsStoredAndDrawnThere()
        Tool("toolSelect").PerformClick()
        Dim lbl As frmMain.typRect = CType(GetPrivate(frm, "mRctLbl"), frmMain.typRect()).First(Function(r) r.table = "マンションデータ")
        ' Presses 3 px inside the label's corner.
        Dim p As New Point(lbl.rct.X + 3, lbl.rct.Y + 3)
        Mouse(frm.picData, "MouseDown", p.X, p.Y)
        Mouse(frm.picData, "MouseMove", p.X + 40, p.Y + 30)
        Mouse(frm.picData, "MouseUp", p.X + 40, p.Y + 30)
        Dim sWhere As String = "[ID] = '" & lbl.id & "' AND [TableName] = 'マンションデータ'"
        Dim ll As New LatLng(mdlOledb.OledbGetValue(mdlConst.cn, "sysLabel", "Latitude", sWhere), mdlOledb.OledbGetValue(mdlConst.cn, "sysLabel", "Longitude", sWhere))
        Dim lblNew As frmMain.typRect = CType(GetPrivate(frm, "mRctLbl"), frmMain.typRect()).First(Function(r) r.id = lbl.id)
        ' The stored latitude must equal the in-memory label position to 9 decimal places.
        Assert.Equal(ll.Lat, lblNew.latlng.Lat, 9)
        ' The new rectangle must be moved by the drag distance, with up to 6 px of tolerance.
        Assert.InRange(lblNew.rct.X, lbl.rct.X + 40, lbl.rct.X + 46)
        Assert.InRange(lblNew.rct.Y, lbl.rct.Y + 30, lbl.rct.Y + 36)
    End Sub

    <Fact>
    Public Sub DragMovesCentreByDraggedDistance()
        Tool("toolMove").PerformClick()
        Dim llOld As LatLng = GetPrivate(frm, "mCenterLL")
        Mouse(frm.picData, "MouseDown", 400, 300)
        Mouse(frm.picData, "MouseUp", 450, 320)
        WaitMap()
        Dim llNew As LatLng = GetPrivate(frm, "mCenterLL")
        ' A drag of 50 px to the right moves the centre west by 50 pixels' worth of longitude.
        Assert.Equal(llOld.Lng - 50 * prjGetLngPerPixel(14), llNew.Lng, 9)
        ' A drag of 20 px down moves the centre north, using the latitude per pixel at the old
        ' centre's row.
        Assert.Equal(llOld.Lat + 20 * prjGetLatPerPixel(prjGetLatToY(llOld.Lat, 14, False), 14), llNew.Lat, 9)
    End Sub

    <Fact>
    Public Sub InfoOpensApartmentAndUserRowWindows()
        ' Imports the store data so that store plots exist.
        Import(MakeFile("店舗.csv"), Sub(f) f.cmdImport.PerformClick())
        frm.toolInfo.PerformClick()
        Dim lstOpened As New List(Of String)
        For Each r As frmMain.typRect In {LonelyApartment(), Plots.First(Function(p) p.table = "店舗")}
            OnDialog(Sub() Click(Centre(r)), _
                     Sub(f)
                         ' The apartment window keeps its ID in _ID and the user-row window keeps
                         ' it in msID.
                         lstOpened.Add(f.GetType.Name & ":" & If(TypeOf f Is frmInfo, GetPrivate(f, "_ID"), GetPrivate(f, "msID")))
                         f.Close()
                     End Sub)
        Next
        Assert.Equal(2, lstOpened.Count)
        ' Apartment IDs are "M0" plus two digits, and store IDs are single digits.
        Assert.Matches("^frmInfo:M0\d\d$", lstOpened(0))
        Assert.Matches("^frmInfoUser:\d$", lstOpened(1))
    End Sub

    <Fact>
    Public Sub FiguresListExactlyTheApartmentsInside()
        Dim a As frmMain.typRect = LonelyApartment()
        Dim c As Point = Centre(a)

        '円は押した点が中心：物件（の左上）の 12 px 下で押し、横に 20 px 引く
        frm.toolCircle.PerformClick()
        WaitMap()
        ' Pressing 12 px below the corner and dragging 20 px right gives a circle of radius 20
        ' around the press point.
        Mouse(frm.picData, "MouseDown", a.rct.X, a.rct.Y + 12)
        Mouse(frm.picData, "MouseMove", a.rct.X + 20, a.rct.Y + 12)
        Mouse(frm.picData, "MouseUp", a.rct.X + 20, a.rct.Y + 12)
        Assert.Equal({a.id}, ListedIDs)

        frm.toolRect.PerformClick()
        WaitMap()
        ' Draws a 40 px square centred on the plot.
        Mouse(frm.picData, "MouseDown", c.X - 20, c.Y - 20)
        Mouse(frm.picData, "MouseMove", c.X + 20, c.Y + 20)
        Mouse(frm.picData, "MouseUp", c.X + 20, c.Y + 20)
        Assert.Equal({a.id}, ListedIDs)

        frm.toolPolygon.PerformClick()
        WaitMap()
        ' The last vertex is repeated, and the double-click at that same point ends the polygon.
        For Each p As Point In {New Point(c.X - 30, c.Y - 30), New Point(c.X + 30, c.Y - 30), New Point(c.X, c.Y + 30), New Point(c.X, c.Y + 30)}
            Mouse(frm.picData, "MouseDown", p.X, p.Y)
            Mouse(frm.picData, "MouseUp", p.X, p.Y)
        Next
        Mouse(frm.picData, "DoubleClick", c.X, c.Y + 30)
        Assert.Equal({a.id}, ListedIDs)
        ' The list header turns this colour after a figure filters the list.
        Assert.Equal(Color.MediumOrchid.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
        WaitMap()
    End Sub

    '矩形内の描かれた（透明でない）画素の数
    Private Function Painted(ByVal rct As Rectangle) As Integer
        Dim bmp As Bitmap = frm.picData.Image
        Dim n As Integer
        ' The rectangle is clipped to the image so that GetPixel stays in bounds.
        rct.Intersect(New Rectangle(Point.Empty, bmp.Size))
        For x As Integer = rct.Left To rct.Right - 1
            For y As Integer = rct.Top To rct.Bottom - 1
                ' Only pixels that are not fully transparent count as drawn.
                If bmp.GetPixel(x, y).A > 0 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub MarkerAndLabelButtonsHideAndShowPlotsAndLabels()
        Dim a As frmMain.typRect = LonelyApartment()
        Dim lbl As frmMain.typRect = CType(GetPrivate(frm, "mRctLbl"), frmMain.typRect()).First(Function(r) r.id = a.id)
        Assert.True(Painted(a.rct) > 0 And Painted(lbl.rct) > 0)
        ' toolMarker toggles only the plots and toolLabel only the labels, and pressing each twice
        ' restores both.
        Tool("toolMarker").PerformClick()
        Assert.Equal(0, Painted(a.rct))
        Assert.True(Painted(lbl.rct) > 0)
        Tool("toolLabel").PerformClick()
        Assert.Equal(0, Painted(lbl.rct))
        Tool("toolMarker").PerformClick()
        Tool("toolLabel").PerformClick()
        Assert.True(Painted(a.rct) > 0 And Painted(lbl.rct) > 0)
    End Sub

    <Fact>
    Public Sub MeasureShowsDistanceBetweenPoints()
        frm.toolMeasure.PerformClick()
        Dim p1 As New Point(300, 100), p2 As New Point(300, 300)
        Click(p1)
        Click(p2)

        '期待値：CalcDistance の距離を同じ書式・同じ位置に描いた画像
        Dim dist As Double = CallPrivate(frm, "CalcDistance", CallPrivate(frm, "GetPointToLatLng", frm.picMap, p1), CallPrivate(frm, "GetPointToLatLng", frm.picMap, p2))
        ' Distances over 1000 m are shown in km with two decimals; shorter ones in whole metres.
        Dim sTxt As String = If(dist > 1000, Format(dist / 1000, "#,##0.00") & " km", Format(dist, "#,##0") & " m")
        Dim bmpMap As Bitmap = frm.picMap.Image
        Dim bmpExp As New Bitmap(bmpMap.Width, bmpMap.Height)
        Dim sizf As SizeF
        ' Same font as the form, with the box at p2 plus 5 and the text at p2 plus 7.
        Using g As Graphics = Graphics.FromImage(bmpExp), fnt As New Font("MS UI Gothic", 8)
            sizf = g.MeasureString(sTxt, fnt, 1000, New StringFormat)
            g.FillRectangle(Brushes.Ivory, p2.X + 5, p2.Y + 5, CInt(sizf.Width), CInt(sizf.Height))
            g.DrawString(sTxt, fnt, Brushes.Black, p2.X + 7, p2.Y + 7)
        End Using
        ' Compares only the area inside the text box, starting 12 px right of p2.
        For x As Integer = p2.X + 12 To p2.X + CInt(sizf.Width)
            For y As Integer = p2.Y + 7 To p2.Y + CInt(sizf.Height)
                Assert.Equal(bmpExp.GetPixel(x, y).ToArgb, bmpMap.GetPixel(x, y).ToArgb)
            Next
        Next
        WaitMap()
    End Sub

End Class
