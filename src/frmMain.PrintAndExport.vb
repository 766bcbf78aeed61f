' Handles the term grid for the selected property, map capture for printing and saving, moving the
' map to an address-search result, toggling side panels, distance calculation and Excel export of
' property and term data. Map capture copies picMap's on-screen pixels into mMapImage, and the
' print handler, the file save and the preview form all read that shared field. Excel export
' builds a quoted ID list from mdtProperty and runs two background workers behind progress
' dialogs. The term sheet runs only when the property dialog returns OK, and the workbook is saved
' and its COM objects released afterwards.
Imports System.ComponentModel
Imports System.Threading


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdListView As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents cmdUserView As System.Windows.Forms.Button
    Friend WithEvents pnlUserData As System.Windows.Forms.Panel
    Friend WithEvents dgvTerm As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Passed to Thread.Sleep before every row and every merge step of both export workers, so each
    ''' unit adds that many milliseconds to the export time.
    ''' </summary>
    Private VAL_WAITMILLISECOND As Integer

    ''' <summary>
    ''' Current map centre, handed to the address form and overwritten by MoveSelectAddress before
    ''' the map is redrawn.
    ''' </summary>
    Private mCenterLL As LatLng

    ''' <summary>
    ''' ID of the selected term, matched against the ID column to restore the selection after the
    ''' user sorts the grid.
    ''' </summary>
    Private mstrSelectTermID As String

    ''' <summary>
    ''' Source of the BukkenID values that are exported; an empty table makes the export return
    ''' before any file dialog opens.
    ''' </summary>
    Private mdtProperty As DataTable


#Region "  物件情報　リスト"


    '期一覧グリッド　データソート後、選択する
    Private Sub dgvTerm_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvTerm.Sorted
        ' Stays 0 when no row matches mstrSelectTermID, so the first row is selected in that case.
        Dim prevRowInx As Integer
        With dgvTerm
            Dim dt As DataTable = CType(.DataSource, DataTable)
            ' The view is built over the grid's own table and given the grid's sort, so view index
            ' i is the same row as grid index i.
            Dim dv As New DataView(dt)
            If Not IsNothing(.SortedColumn) Then
                Dim Sort As String
                If .SortOrder = Windows.Forms.SortOrder.Ascending Then
                    Sort = "ASC"
                Else
                    Sort = "DESC"
                End If
                ' For example, a descending sort on TermName gives "TermName DESC"; this relies on
                ' the grid column Name matching the data column name.
                dv.Sort = .SortedColumn.Name & " " & Sort
            End If
            For i As Integer = 0 To dv.Count - 1
                If mstrSelectTermID = CStr(dv(i).Item("ID")) Then
                    prevRowInx = i
                    Exit For
                End If
            Next i
            dv.Dispose()
            dt.Dispose()
            ' Scrolling first and then setting CurrentCell brings the restored row into view and
            ' makes it the current row.
            .FirstDisplayedScrollingRowIndex = prevRowInx
            .CurrentCell = .Rows(prevRowInx).Cells("TermName")
            .Rows(prevRowInx).Selected = True
        End With
    End Sub

    '物件の期一覧グリッドを設定
    Private Sub SetTermDataGrid(ByVal sID As String)
        Dim strSQL As String
        Dim dt As DataTable

        ' Single quotes in the ID are doubled so they cannot end the SQL literal; TermNo DESC puts
        ' the highest term number in row 0.
        strSQL = "SELECT * FROM [tblTermInfo] WHERE [BukkenID] = '" & Replace(sID, "'", "''") & "' ORDER BY [TermNo] DESC"
        dt = OledbGetDataTable(cn, strSQL)

        With dgvTerm
            .DataSource = dt

            .ReadOnly = True
            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightSlateGray

            ' SELECT * returns the key columns, which are hidden here because the user only reads
            ' term details.
            .Columns("ID").Visible = False
            .Columns("BukkenID").Visible = False
            .Columns("TermNo").Visible = False

            ' A property with no term rows leaves the grid empty.
            If .Rows.Count > 0 Then .Rows(0).Selected = True
        End With

        ' Header captions are set after binding because the columns are created by the DataSource
        ' assignment.
        SetDataGridViewHeaderText(dgvTerm)
    End Sub

    ''' <summary>
    ''' Every key is marked handled, so the grid skips its own keyboard processing such as arrow-key
    ''' moves; the other two grids do the same.
    ''' </summary>
    Private Sub dgvProperty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvProperty.KeyDown
        e.Handled = True
    End Sub

    Private Sub dgvTerm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvTerm.KeyDown
        e.Handled = True
    End Sub

    Private Sub dgvUserTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvUserTable.KeyDown
        e.Handled = True
    End Sub


    '入力エリアのテキストをクリア
    Private Sub ClearTextBox(ByVal ParentControl As Control)
        ' Depth-first recursion reaches text boxes nested in panels and group boxes; TextBoxBase
        ' also covers RichTextBox and MaskedTextBox.
        For Each thisControl As Control In ParentControl.Controls
            If thisControl.HasChildren Then
                ClearTextBox(thisControl)
            End If
            If TypeOf thisControl Is TextBoxBase Then
                thisControl.Text = String.Empty
            End If
        Next
    End Sub

#End Region

#Region "  地図操作および　印刷保存処理"


    '印刷プレビュー＆印刷処理
    Private Sub ShowPrintDialog()
        ' The capture must happen before the dialog opens, because PrintPage draws mMapImage and
        ' the dialog would otherwise cover the map.
        mMapImage = GetMapGraphics()

        prvDialog.ShowDialog()
    End Sub

    '描画されている地図イメージを取得
    Private Function GetMapGraphics() As Bitmap
        ' Converts the client area to screen coordinates, because CopyFromScreen reads screen
        ' pixels and anything overlapping picMap ends up in the image.
        Dim scrRect As Rectangle = picMap.RectangleToScreen(picMap.ClientRectangle)
        GetMapGraphics = New Bitmap(scrRect.Width, scrRect.Height, Imaging.PixelFormat.Format32bppArgb)

        Dim g As Graphics = Graphics.FromImage(GetMapGraphics)
        g.CopyFromScreen(scrRect.X, scrRect.Y, 0, 0, scrRect.Size, CopyPixelOperation.SourceCopy)
        g.Dispose()
    End Function

    '印刷イベント　イメージ印刷
    Private Sub prnDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prnDocument.PrintPage
        ' Draws at the page origin at native pixel size with no scaling to fit the page.
        e.Graphics.DrawImage(mMapImage, New Point(0, 0))
    End Sub

    '地図画像を保存
    Private Sub SaveMapWindow()
        Dim fd As New SaveFileDialog

        ' Captured before the save dialog opens so the dialog does not appear in the image.
        mMapImage = GetMapGraphics()

        ' The 14-digit timestamp suffix makes the default names sort in time order.
        fd.FileName = "地図画像_" & Format(Now, "yyyyMMddHHmmss")
        fd.Filter = "Windows ビットマップ(*.bmp)|*.bmp|Windows メタファイル(*.wmf)|*.wmf"
        fd.Title = "保存先のファイルを選択してください"
        fd.RestoreDirectory = True
        If fd.ShowDialog() <> DialogResult.OK Then Exit Sub

        SaveMapGraphics(fd.FileName)
    End Sub

    '画面表示されている地図を画像として保存
    Private Sub SaveMapGraphics(ByVal sFile As String)
        ' Bmp is the fallback for any other extension; the match is case-sensitive, so ".BMP" also
        ' falls through to Bmp.
        Dim format As Imaging.ImageFormat = Imaging.ImageFormat.Bmp

        With mMapImage
            Dim ext As String = IO.Path.GetExtension(sFile)

            Select Case ext
                Case ".bmp"
                    format = Imaging.ImageFormat.Bmp
                Case ".wmf"
                    format = Imaging.ImageFormat.Wmf
            End Select

            .Save(sFile, format)
            ' mMapImage is disposed here, so anything reading it later needs a fresh capture.
            .Dispose()
        End With
    End Sub

    '地図情報を印刷プレビュー表示
    Private Sub PrintMapPicture()
        Dim pviewMap As frmPreviewMap = New frmPreviewMap

        ' Redraws the map, then blocks until tile loading finishes so the captured image is
        ' complete.
        DrawMap(False)
        '地図タイルの読込終了まで待つ
        WaitAsyncCancel()

        ' Shapes are rechecked only when a drawing mode other than Normal is active; plots are
        ' then redrawn on top before the map is saved.
        If mExistFigure <> enmDrawMode.Normal Then
            CheckContainsShape(0, 0, 0, False)
        End If
        RedrawPlot()

        SaveNowMap(True, True)

        ' The preview gets mMapImage as it stands after SaveNowMap.
        pviewMap.MapImage = mMapImage

        pviewMap.ShowDialog(Me)
        pviewMap.Dispose()
    End Sub

#End Region

    '住所検索
    Private Sub toolAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolAddress.Click
        gFormAddress.CenterLatLng = mCenterLL
        ' The address form is modeless; it is only made visible, and MoveSelectAddress acts on its
        ' selection later.
        If Not gFormAddress.Visible Then gFormAddress.Visible = True
    End Sub

    '住所検索で選択した　座標に移動する
    Public Sub MoveSelectAddress()
        ResetMode()

        Dim dbLat As Double = gFormAddress.SelectLatitude
        Dim dbLng As Double = gFormAddress.SelectLongitude

        ' A zero in either coordinate counts as no selection, so a genuine latitude or longitude
        ' of exactly 0 is also ignored.
        If dbLat = 0 Or dbLng = 0 Then
            Exit Sub
        Else
            mCenterLL.Lat = dbLat
            mCenterLL.Lng = dbLng
            DrawMap(False)
        End If
    End Sub

    Private Sub cmiReDraw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiReDraw.Click
        DrawMap(False)
    End Sub

    Private Sub cmiSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmiSave.Click
        SaveMapWindow()
    End Sub

    '2点間の距離を計算
    Private Function CalcDistance(ByVal ll1 As LatLng, ByVal ll2 As LatLng) As Double
        ' Converts both points to radians, scales the latitude and longitude differences by
        ' curvature terms taken at the mean latitude, and joins them with Pythagoras. For example,
        ' points 1° apart in longitude on latitude 0 give dMy = 0, dW = 1, dC ≈ 0.017453, dY ≈
        ' 6378137 × 0.017453 ≈ 111319 and dX = 0, so the result is ≈ 111319.
        Dim dblDistance As Double

        ll1.Lat = ll1.Lat * Math.PI / 180
        ll1.Lng = ll1.Lng * Math.PI / 180

        ll2.Lat = ll2.Lat * Math.PI / 180
        ll2.Lng = ll2.Lng * Math.PI / 180

        Dim dM As Double
        Dim dP As Double
        Dim dC As Double
        Dim dN As Double

        Dim dMy As Double = ll1.Lat + ((ll2.Lat - ll1.Lat) / 2)
        dP = Math.Abs(ll1.Lat - ll2.Lat)
        dC = Math.Abs(ll1.Lng - ll2.Lng)
        Dim dW As Double = 1 - 0.00669438 * (Math.Pow(Math.Sin(dMy), 2))
        dN = 6335439.0# / Math.Sqrt(Math.Pow(dW, 3))
        dM = 6378137.0# / Math.Sqrt(dW)
        Dim dX As Double = dN * dP
        Dim dY As Double = dM * Math.Cos(dMy) * dC
        dblDistance = Math.Sqrt(Math.Pow(dX, 2) + Math.Pow(dY, 2))

        Return dblDistance
    End Function

    Private Sub cmdListView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListView.Click
        ' The toggle target is the opposite of the list's current visibility.
        Dim blnVisible As Boolean = Not SplitContainer2.Visible
        ViewList(blnVisible)
    End Sub

    Private Sub ViewList(ByVal bln As Boolean)
        Dim distance As Integer
        Dim text As String
        If bln Then
            text = "↓"
            ' When shown, the list gets the lower 40 %; for example a form height of 800 puts the
            ' splitter at 480. When hidden, the splitter moves to the full form height.
            distance = CInt(Me.Height * 0.6)
        Else
            text = "↑"
            distance = Me.Height
        End If
        SplitContainer2.Visible = bln
        cmdListView.Text = text
        SplitContainer1.SplitterDistance = distance

        ResizeMap()
    End Sub

    Private Sub cmdUserView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUserView.Click
        ViewUserTableGrid()
    End Sub

    Private Sub ViewUserTableGrid()
        Dim blnVisible As Boolean = Not pnlUserData.Visible
        Dim distance As Integer
        Dim text As String
        If blnVisible Then
            text = "→"
            ' The same toggle is applied horizontally; for example a width of 1000 puts the
            ' splitter at 600 when the user panel is shown.
            distance = CInt(Me.Width * 0.6)
        Else
            text = "←"
            distance = Me.Width
        End If
        pnlUserData.Visible = blnVisible
        cmdUserView.Text = text
        SplitContainer3.SplitterDistance = distance

        ResizeMap()
    End Sub

#Region " ユーザデータ エクスポート＆インポート "

    Private Sub PropertyInfoExcel()

        Dim sWhere As String = ""

        Dim objExcel As Object = Nothing
        Dim objBooks As Object = Nothing
        Dim objBook As Object = Nothing
        Dim objSheets As Object = Nothing

        Dim i As Integer

        'Microsoft Excel がインストール済み？
        If Not CanExcelCreate() Then
            MessageBox.Show("Microsoft Excel がインストールされていないか、見つかりません")
            Exit Sub
        End If

        ' Checked before asking for a file name, so no empty workbook is created.
        If mdtProperty.Rows.Count <= 0 Then Exit Sub

        Dim Rslt As DialogResult

        'Excel ファイル指定（保存）
        Dim Filename As String = GetExcelFileName("物件一覧")
        ' An empty name means the save dialog was cancelled.
        If Filename = "" Then Exit Sub

        'Excel ファイル作成
        GetExcelObject(objExcel, objBooks, objBook, objSheets, 2)

        '出力対象の物件ID一覧を作成
        For i = 0 To mdtProperty.Rows.Count - 1
            ' Builds the SQL IN list, for example IDs A1 and O'K become 'A1', 'O''K'; both query
            ' builders insert it unchanged.
            If sWhere <> "" Then sWhere &= ", "
            sWhere = sWhere & "'" & Replace(CStr(mdtProperty.Rows(i)("BukkenID")), "'", "''") & "'"
        Next i

        ' レコードセットからExcel出力
        OutputExcelPropertyList(objSheets, sWhere, Rslt)
        ' レコードセットからExcel出力
        If Rslt = DialogResult.OK Then OutputExcelTermList(objSheets, sWhere)

        ''Excel ファイル保存
        SaveExcelObject(objExcel, objBook, objSheets, Filename)

        ''オブジェクト廃棄
        Runtime.InteropServices.Marshal.ReleaseComObject(objSheets)
        Runtime.InteropServices.Marshal.ReleaseComObject(objBook)
        Runtime.InteropServices.Marshal.ReleaseComObject(objBooks)
        Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)

    End Sub

    'Excel出力(物件データ)
    Private Sub OutputExcelPropertyList(ByRef sheets As Object, ByVal sID As String, ByRef Rslt As DialogResult)

        ' DoWork receives a single argument, so the sheets object and the ID list travel together
        ' in this structure.
        Dim state As typExcelState = Nothing
        state.sheets = sheets
        state.ID = sID
        Dim frmDialog As frmProgressDialog = New frmProgressDialog("物件情報出力", AddressOf DoWorkOutputExcelPropertyList, state)
        Rslt = frmDialog.ShowDialog(Me)
        frmDialog.Dispose()
    End Sub

    Private Sub DoWorkOutputExcelPropertyList( _
    ByVal sender As System.Object, _
    ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim i, j, per As Integer

        Dim myBGW As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim state As typExcelState = Nothing
        state = CType(e.Argument, typExcelState)
        Dim sheets As Object = state.sheets
        Dim sID As String = state.ID

        ' The query runs on the worker thread through the shared connection cn.
        Dim sSQL As String = GetExcelPropertyListSQL(sID)
        Dim dt As DataTable = OledbGetDataTable(cn, sSQL)

        Dim sFieldArray() As String
        Dim sValueArray(0, 0) As String

        ' フィールド数, レコード数取得

        SetExcelSheetName(sheets, 1, "物件データ一覧")

        ' 項目名を出力
        For i = 0 To dt.Columns.Count - 1
            SetExcelCellValue(sheets, 1, 1, (i + 1), GetDataFieldCaption(dt.Columns(i).ColumnName))
        Next i

        ' Sized from the query result; each row's values are copied into sFieldArray and written
        ' as one Excel row.
        ReDim sValueArray(dt.Rows.Count - 1, dt.Columns.Count - 1)
        ReDim sFieldArray(dt.Columns.Count - 1)

        ' レコードがなくなるまで繰り返し
        For i = 1 To dt.Rows.Count
            ' Cancellation is checked once per row, so a cancel takes effect before the next row
            ' is written.
            If myBGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If
            Thread.Sleep(VAL_WAITMILLISECOND)
            ' For example, with 3 rows the progress values are CInt(33.3) = 33, then 67, then 100.
            per = CInt(i / dt.Rows.Count * 100)
            myBGW.ReportProgress(per, "物件データ処理: " & CStr(per) & " % 終了")
            ' レコードの数だけ繰り返し

            For j = 0 To dt.Columns.Count - 1
                ' A DBNull leaves the array element as Nothing, so that cell is written empty;
                ' each row has its own slice, so no value carries over.
                If Not IsDBNull(dt.Rows(i - 1)(j)) Then sValueArray(i - 1, j) = CStr(dt.Rows(i - 1)(j))
                sFieldArray(j) = sValueArray(i - 1, j)
            Next j
            ' Written at i + 1 because sheet row 1 holds the captions.
            SetExcelRowValue(sheets, 1, i + 1, 1, sFieldArray)
        Next i

        Dim RuledLine As typExcelRuledLine = SetExcelRuledLine(xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlThin, xlThin, xlThin, xlThin, xlThin, xlThin)
        DrawExcelRuledLineRange(sheets, 1, RuledLine, 1, 1, dt.Rows.Count + 1, dt.Columns.Count, &HFFFFFF)
        ' The header row is drawn a second time with LightGray converted to a Win32 colour value,
        ' after the whole-table pass.
        DrawExcelRuledLineRange(sheets, 1, RuledLine, 1, 1, 1, dt.Columns.Count, ColorTranslator.ToWin32(Color.LightGray))

        dt.Dispose()
    End Sub

    'Excel出力(期データ)
    Private Sub OutputExcelTermList(ByRef sheets As Object, ByVal sID As String)

        Dim state As typExcelState = Nothing
        state.sheets = sheets
        state.ID = sID
        Dim frmDialog As frmProgressDialog = New frmProgressDialog("期分け情報出力", AddressOf DoWorkOutputExcelTermList, state)
        frmDialog.ShowDialog(Me)
        frmDialog.Dispose()
    End Sub

    Private Sub DoWorkOutputExcelTermList( _
    ByVal sender As System.Object, _
    ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim i, j, per As Integer

        Dim myBGW As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim state As typExcelState = Nothing
        state = CType(e.Argument, typExcelState)
        Dim sheets As Object = state.sheets
        Dim sID As String = state.ID

        Dim sFieldArray() As String
        Dim sValueArray(0, 0) As String
        Dim sSQL As String = GetExcelPropertyTermSQL(sID)
        ' Tracks the previous row's BukkenID so the loop can tell where each property's group of
        ' terms ends.
        Dim sID_OLD As String = ""
        Dim iIDRowArray(0) As Integer
        Dim iIDRowOffset As Integer = 1

        SetExcelSheetName(sheets, 2, "期分けデータ")

        Dim dt As DataTable = OledbGetDataTable(cn, sSQL)

        '固定カラム番号
        Dim iIDCol, iTermCol As Integer
        ' フィールド数, レコード数取得
        For i = 0 To dt.Columns.Count - 1
            SetExcelCellValue(sheets, 2, 1, (i + 1), GetDataFieldCaption(dt.Columns(i).ColumnName))
            ' Both default to 0 when the column is absent.
            If dt.Columns(i).ColumnName = "BukkenID" Then iIDCol = i
            If dt.Columns(i).ColumnName = "TermName" Then iTermCol = i
        Next i

        ReDim sValueArray(dt.Rows.Count - 1, dt.Columns.Count - 1)
        ReDim sFieldArray(dt.Columns.Count - 1)

        ' レコードがなくなるまで繰り返し
        For i = 1 To dt.Rows.Count
            If myBGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If
            Thread.Sleep(VAL_WAITMILLISECOND)
            per = CInt(i / dt.Rows.Count * 100)
            myBGW.ReportProgress(per, "期分けデータ処理: " & CStr(per) & " % 終了")
            ' レコードの数だけ繰り返し

            For j = 0 To dt.Columns.Count - 1
                ' A property with no term rows has DBNull term cells, written as empty cells.
                If Not IsDBNull(dt.Rows(i - 1)(j)) Then sValueArray(i - 1, j) = CStr(dt.Rows(i - 1)(j))
                sFieldArray(j) = sValueArray(i - 1, j)
            Next j
            SetExcelRowValue(sheets, 2, i + 1, 1, sFieldArray)
            ' A new ID adds one slot, and the last slot is overwritten on every row, so each slot
            ' ends up holding the last row number of its property. For example, A, A, B gives {2,
            ' 3}.
            If sID_OLD <> CStr(dt.Rows(i - 1)(iIDCol)) Then
                If sID_OLD <> "" Then
                    ReDim Preserve iIDRowArray(UBound(iIDRowArray) + 1)
                End If
            End If
            iIDRowArray(UBound(iIDRowArray)) = i

            sID_OLD = CStr(dt.Rows(i - 1)(iIDCol))  '旧物件コード入れ替え
        Next i

        For i = 0 To UBound(iIDRowArray)
            If myBGW.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If
            Thread.Sleep(VAL_WAITMILLISECOND)
            ' With a single group, per keeps its last value from the row loop instead of dividing
            ' by zero.
            If UBound(iIDRowArray) > 0 Then
                per = CInt(i / UBound(iIDRowArray) * 100)
            End If
            myBGW.ReportProgress(per, "Excelセル処理: " & CStr(per) & " % 終了")
            ' Merges the property columns from BukkenID up to the column before TermName over each
            ' group. With {2, 3}, sheet rows 2–3 are merged first, then row 4 alone.
            For j = iIDCol To iTermCol - 1
                SetExcelCellMerge(sheets, 2, iIDRowOffset + 1, j + 1, iIDRowArray(i) + 1, j + 1)
            Next j
            iIDRowOffset = iIDRowArray(i) + 1
        Next i

        Dim RuledLine As typExcelRuledLine = SetExcelRuledLine(xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlContinuous, xlThin, xlThin, xlThin, xlThin, xlThin, xlThin)
        DrawExcelRuledLineRange(sheets, 2, RuledLine, 2, 1, dt.Rows.Count + 1, dt.Columns.Count, &HFFFFFF)
        DrawExcelRuledLineRange(sheets, 2, RuledLine, 1, 1, 1, dt.Columns.Count, ColorTranslator.ToWin32(Color.LightGray))

        dt.Dispose()
    End Sub

    '物件情報レポート取得
    Private Function GetExcelPropertyListSQL(ByVal sID As String) As String
        Dim sSQL As String

        ' The RIGHT JOIN keeps every listed property even without an outline record; the outline
        ' columns are then null and exported as empty cells.
        sSQL = "SELECT [マンションデータ].[BukkenID]," _
            & " [マンションデータ].[物件名]," _
            & " [マンションデータ].[所在地]," _
            & " [マンションデータ].[沿線]," _
            & " [マンションデータ].[駅]," _
            & " [マンションデータ].[徒歩]," _
            & " [tblOutlineInfo].[OutlineFloorAll]," _
            & " [tblOutlineInfo].[OutlineConstruction]," _
            & " [tblOutlineInfo].[OutlineSiteArea]," _
            & " [tblOutlineInfo].[OutlineDroit]," _
            & " [tblOutlineInfo].[OutlineCompletion]," _
            & " [tblOutlineInfo].[OutlineMoveIn]," _
            & " [tblOutlineInfo].[OutlineManagementForm]," _
            & " [tblOutlineInfo].[OutlineManagementCompany]," _
            & " [tblOutlineInfo].[OutlineConstructionCompany]," _
            & " [tblOutlineInfo].[OutlineOthers]," _
            & " [tblOutlineInfo].[OutlineCompanyInfo]" _
            & " FROM [tblOutlineInfo]" _
            & " RIGHT JOIN [マンションデータ] ON [tblOutlineInfo].[BukkenID] = [マンションデータ].[BukkenID]" _
            & " WHERE [マンションデータ].[BukkenID] IN (" & sID & ")" _
            & " ORDER BY [マンションデータ].[BukkenID]"

        Return sSQL
    End Function

    '期分け記録取得
    Private Function GetExcelPropertyTermSQL(ByVal sID As String) As String
        Dim sSQL As String

        ' Ordering by BukkenID and then TermNo keeps each property's terms contiguous, which the
        ' merge grouping in DoWorkOutputExcelTermList depends on.
        sSQL = "SELECT [マンションデータ].[BukkenID]," _
            & " [マンションデータ].[物件名]," _
            & " [マンションデータ].[所在地]," _
            & " [マンションデータ].[沿線]," _
            & " [マンションデータ].[駅]," _
            & " [マンションデータ].[徒歩]," _
            & " [tblTermInfo].[TermName]," _
            & " [tblTermInfo].[FloorPrice]," _
            & " [tblTermInfo].[FloorMostPrice]," _
            & " [tblTermInfo].[FloorPlan]," _
            & " [tblTermInfo].[FloorArea]," _
            & " [tblTermInfo].[FloorSell]," _
            & " [tblTermInfo].[FloorAll]" _
            & " FROM [tblTermInfo]" _
            & " RIGHT JOIN [マンションデータ] ON [tblTermInfo].[BukkenID] = [マンションデータ].[BukkenID]" _
            & " WHERE [マンションデータ].[BukkenID] IN (" & sID & " )" _
            & " ORDER BY [マンションデータ].[BukkenID], [tblTermInfo].[TermNo]"

        Return sSQL
    End Function

    'Excelフィールド名翻訳
    Private Function GetDataFieldCaption(ByVal str As String) As String
        ' Unknown names are returned unchanged, so the Japanese-named columns of マンションデータ pass
        ' through as their own captions; OutlineFloorAll and FloorAll share one caption.
        Select Case str
            Case "BukkenID"
                str = "物件ID"
            Case "BukkenNewImage"
                str = "ステータス"
            Case "BukkenName"
                str = "物件名"
            Case "BukkenAddress"
                str = "所在地"
            Case "BukkenRail"
                str = "沿線"
            Case "BukkenStation"
                str = "駅"
            Case "BukkenToGo"
                str = "徒歩・バス"
            Case "OutlineFloorAll"
                str = "総戸数"
            Case "OutlineConstruction"
                str = "構造・階数"
            Case "OutlineSiteArea"
                str = "敷地面積"
            Case "OutlineDroit"
                str = "権利形態"
            Case "OutlineCompletion"
                str = "完成時期"
            Case "OutlineMoveIn"
                str = "入居時期"
            Case "OutlineManagementForm"
                str = "管理形態"
            Case "OutlineManagementCompany"
                str = "管理会社"
            Case "OutlineConstructionCompany"
                str = "施工会社"
            Case "OutlineOthers"
                str = "その他"
            Case "OutlineCompanyInfo"
                str = "会社概要"
            Case "TermName"
                str = "期名"
            Case "FloorPrice"
                str = "価格"
            Case "FloorMostPrice"
                str = "最多価格帯"
            Case "FloorPlan"
                str = "間取り"
            Case "FloorArea"
                str = "専有面積"
            Case "FloorSell"
                str = "販売戸数"
            Case "FloorAll"
                str = "総戸数"
        End Select

        Return str
    End Function


    'ユーザデータのインポート処理
    Private Sub toolImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolImport.Click
        ' An empty string means no file was chosen.
        Dim sFile As String = GetImportFileName()
        If sFile = "" Then
            Exit Sub
        End If

        ' A False result from ImportUserData is reported as an interrupted import.
        If Not ImportUserData(sFile) Then
            MessageBox.Show("インポート処理を中断しました")
        End If
    End Sub

#End Region

End Class
