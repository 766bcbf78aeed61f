Imports System.IO
Imports NPOI.SS.UserModel

''' <summary>
''' Excel 出力、地図画像の保存・再描画・リセット、印刷プレビュー
''' </summary>
Public Class ExportTests
    Inherits MainFormTest

    'Mono のファイル保存ダイアログにファイル名を入れて保存を押す
    Private Shared Sub AnswerSaveFile(ByVal f As Form, ByVal sFile As String)
        ' Only top-level controls are scanned, and only editable ComboBoxes (DropDown style) get
        ' the path, so DropDownList selectors such as a type list keep their choice; the form must
        ' have an AcceptButton that is a Button, or the cast and click fail.
        For Each ctl As Control In f.Controls
            If ctl.GetType Is GetType(ComboBox) AndAlso CType(ctl, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then ctl.Text = sFile
        Next
        CType(f.AcceptButton, Button).PerformClick()
    End Sub

    '白以外の画素が大半（地図タイルが写っている）
    Private Shared Function HasMap(ByVal bmp As Bitmap) As Boolean
        ' One pixel in 16 is sampled each way: a 1200x900 image gives 75 x 57 = 4275 samples, and
        ' the map counts as present when fewer than 2137 are exactly opaque white; the tile stub's
        ' fills (red up to 250, green 240) never match white.
        Dim nWhite As Integer, nAll As Integer
        For x As Integer = 0 To bmp.Width - 1 Step 16
            For y As Integer = 0 To bmp.Height - 1 Step 16
                nAll += 1
                If bmp.GetPixel(x, y).ToArgb = Color.White.ToArgb Then nWhite += 1
            Next
        Next
        Return nWhite < nAll \ 2
    End Function

    ''' <summary>
    ''' Runs once per extension; the HSSF assertion below shows ".xls" must produce the old binary
    ''' workbook and ".xlsx" the other one.
    ''' </summary>
    <Theory>
    <InlineData(".xlsx")>
    <InlineData(".xls")>
    Public Sub ExcelExportWritesPropertyAndTermSheets(ByVal sExt As String)
        Dim sFile As String = Path.Combine(Path.GetTempPath, "rdm-export-" & Guid.NewGuid.ToString("N") & sExt)
        ' M003's term rows are removed before exporting so that the term sheet later shows M003 as
        ' a single row with empty term columns.
        ResearchDataMap.mdlOledb.OledbCommandExecute(ResearchDataMap.mdlConst.cn, "DELETE FROM [tblTermInfo] WHERE [BukkenID] = 'M003'")
        '進捗ダイアログ（物件、続いて期分け）は自分で閉じる
        OnDialog(Sub() frm.toolExcel.PerformClick(), Sub(f)
                                                         If Not TypeOf f Is ResearchDataMap.frmProgressDialog Then AnswerSaveFile(f, sFile)
                                                     End Sub)
        Dim wb As IWorkbook
        ' The stream is closed before File.Delete, and WorkbookFactory picks the format from the
        ' file content, not the name.
        Using fs As New FileStream(sFile, FileMode.Open, FileAccess.Read)
            wb = WorkbookFactory.Create(fs)
        End Using
        File.Delete(sFile)
        Assert.Equal(sExt = ".xls", TypeOf wb Is NPOI.HSSF.UserModel.HSSFWorkbook)
        Dim shP As ISheet = wb.GetSheetAt(0), shT As ISheet = wb.GetSheetAt(1)
        Assert.Equal({"物件データ一覧", "期分けデータ"}, {shP.SheetName, shT.SheetName})
        Dim fmt As New DataFormatter
        ' DataFormatter gives the text as Excel would display it, so numbers and strings compare
        ' alike as strings.
        Dim cellText As Func(Of ISheet, Integer, Integer, String) = Function(sh, r, c) fmt.FormatCellValue(sh.GetRow(r).GetCell(c))
        ' Spot-checks header columns A, B, G and Q rather than every heading.
        Assert.Equal({"物件ID", "物件名", "総戸数", "会社概要"}, {cellText(shP, 0, 0), cellText(shP, 0, 1), cellText(shP, 0, 6), cellText(shP, 0, 16)})
        Assert.Equal({"物件ID", "期名", "価格", "総戸数"}, {cellText(shT, 0, 0), cellText(shT, 0, 6), cellText(shT, 0, 7), cellText(shT, 0, 12)})
        '一覧の物件が１行ずつ（物件ID 順）
        Dim lstID As New List(Of String)
        ' Grid IDs are sorted ordinally to match the sheet's ID order; LastRowNum is zero-based,
        ' so 12 means a header plus 12 property rows, and row i must hold the i-th smallest ID.
        For Each row As DataGridViewRow In frm.dgvProperty.Rows
            lstID.Add(CStr(row.Cells("BukkenID").Value))
        Next
        lstID.Sort(StringComparer.Ordinal)
        Assert.Equal(12, shP.LastRowNum)
        For i As Integer = 1 To 12
            Assert.Equal(lstID(i - 1), cellText(shP, i, 0))
        Next
        Assert.Equal("セレスティア池尻大橋", cellText(shP, 1, 1))
        '期分け：M001 は２期、物件の列（物件ID～徒歩）は期の行にわたって結合
        Assert.Equal({"M001", "第1期", "第2期"}, {cellText(shT, 1, 0), cellText(shT, 1, 6), cellText(shT, 2, 6)})
        ' A2:A3 and F2:F3 cover M001's two term rows; no merged region may start at column G
        ' (index 6) or later, where the term columns begin.
        Assert.Contains(shT.MergedRegions, Function(rgn) rgn.FormatAsString = "A2:A3")
        Assert.Contains(shT.MergedRegions, Function(rgn) rgn.FormatAsString = "F2:F3")
        Assert.DoesNotContain(shT.MergedRegions, Function(rgn) rgn.FirstColumn >= 6)
        '期の無い物件（M003）は期の列が空の１行
        Assert.Equal({"M003", "", "M004"}, {cellText(shT, 6, 0), cellText(shT, 6, 6), cellText(shT, 7, 0)})
    End Sub

    <Fact>
    Public Sub SaveGraphicsRedrawAndResetAfterFigure()
        '画面（Xvfb 1280x1024）から取り込めるよう、画面内に収める
        frm.Location = New Point(0, 0)
        frm.Size = New Size(1200, 900)
        '矩形で抽出
        frm.toolRect.PerformClick()
        WaitMap()
        ' Coordinates are relative to picData and follow WaitMap so the map is ready; the 1..11
        ' range requires a strict subset of the 12 properties, and the label colour marks an
        ' extracted list.
        Mouse(frm.picData, "MouseDown", 300, 50)
        Mouse(frm.picData, "MouseMove", 900, 450)
        Mouse(frm.picData, "MouseUp", 900, 450)
        Dim nRows As Integer = frm.dgvProperty.Rows.Count
        Assert.InRange(nRows, 1, 11)
        Assert.Equal(Color.MediumOrchid.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
        '地図画像の保存
        Dim sFile As String = Path.Combine(Path.GetTempPath, "rdm-map-" & Guid.NewGuid.ToString("N") & ".bmp")
        OnDialog(Sub() frm.toolSaveGraphics.PerformClick(), Sub(f) AnswerSaveFile(f, sFile))
        Using bmp As New Bitmap(sFile)
            Assert.Equal(frm.picMap.Size, bmp.Size)
            Assert.True(HasMap(bmp))
        End Using
        File.Delete(sFile)
        'メタファイルを選ぶとビットマップでは保存しない
        sFile = Path.ChangeExtension(sFile, ".wmf")
        OnDialog(Sub() frm.toolSaveGraphics.PerformClick(), Sub(f) AnswerSaveFile(f, sFile))
        ' A BMP file begins with "BM", so any other first two characters show the .wmf choice
        ' wrote another format; the file must hold at least two characters or Substring throws.
        Assert.NotEqual("BM", File.ReadAllText(sFile).Substring(0, 2))
        File.Delete(sFile)
        '再描画：地図を描き直し、抽出はそのまま
        Dim imgOld As Image = frm.picMap.Image
        frm.cmiReDraw.PerformClick()
        WaitMap()
        Assert.NotSame(imgOld, frm.picMap.Image)
        Assert.True(HasMap(frm.picMap.Image))
        Assert.Equal(nRows, frm.dgvProperty.Rows.Count)
        'リセットで全物件の一覧に戻る
        frm.toolReset.PerformClick()
        WaitMap()
        Assert.Equal(12, frm.dgvProperty.Rows.Count)
        Assert.Equal(Color.MediumBlue.ToArgb, frm.lblPropertyList.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub PrintShowsPreviewOfCurrentMapAndPrintsIt()
        Dim bmp As Bitmap = Nothing
        'プリンター（CUPS の PDF キュー）は利用者の ~/PDF に PDF を書く
        Dim sPdfDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(sPdfDir)
        ' Existing PDFs are recorded so the one produced by this print is found with Except.
        Dim lstOld As String() = Directory.GetFiles(sPdfDir, "*.pdf")
        'プレビューで印刷を押し、印刷ダイアログは OK、印刷後にプレビューを閉じる
        OnDialog(Sub() CType(GetPrivate(frm, "_toolPrint"), ToolStripButton).PerformClick(), _
                 Sub(f)
                     If TypeOf f Is ResearchDataMap.frmPreviewMap Then
                         bmp = GetPrivate(f, "_Image")
                         ' BeginInvoke lets this callback return before cmdPrint runs; the print
                         ' dialog it opens then arrives in the Else branch and is accepted, and
                         ' the preview closes afterwards.
                         f.BeginInvoke(Sub()
                                           CType(f, ResearchDataMap.frmPreviewMap).cmdPrint.PerformClick()
                                           f.Close()
                                       End Sub)
                     Else
                         CType(f.AcceptButton, Button).PerformClick()
                     End If
                 End Sub)
        ' Same reference means the preview shows the form's own mMapImage, sized to picMap's
        ' client area.
        Assert.Same(GetPrivate(frm, "mMapImage"), bmp)
        Assert.Equal(frm.picMap.ClientSize, bmp.Size)
        Assert.True(HasMap(bmp))

        '新しい PDF（1 ページ、地図の画像入り）ができるまで待つ
        Dim sPdf As String = ""
        ' Polls at most 600 times at 100 ms, about a minute; a partly written file is reread until
        ' its text ends with the PDF "%%EOF" trailer, and if none appears sPdf stays empty and the
        ' assertions below fail.
        For i As Integer = 1 To 600
            Dim sNew As String = Directory.GetFiles(sPdfDir, "*.pdf").Except(lstOld).FirstOrDefault
            If sNew IsNot Nothing Then sPdf = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(sNew))
            If sPdf.TrimEnd.EndsWith("%%EOF") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' ASCII decoding keeps PDF keywords readable; the checks require one page, an embedded
        ' image, and an image width equal to the preview bitmap's pixel width.
        Assert.Contains("/Count 1", sPdf)
        Assert.Contains("/Subtype/Image", sPdf)
        Assert.Contains("/Width " & bmp.Width, sPdf)
    End Sub

End Class
