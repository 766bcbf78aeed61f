'----------------------------------------------------------------
'概要:Excel（CreateObject("Excel.Application", "")）の代替
'     COM の Excel が無い環境で、mdlLibraryExcel・物件データの Excel 出力・
'     インポートのシート一覧が遅延バインディングで呼ぶメンバーだけを持つ。
'     ブックは内部に保持し、SaveAs で NPOI により .xlsx（XSSF）/.xls（HSSF）へ書き出す。
'     Open は NPOI で読み込む（シート名と値）。
'----------------------------------------------------------------
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.HSSF.UserModel
Imports NPOI.HSSF.Util
Imports NPOI.XSSF.UserModel

#Region " Application "

<ProgId("Excel.Application")> _
Public Class ExcelApplication
    Private mWorkbooks As New ExcelWorkbooks
    Private mblnDisplayAlerts As Boolean = True
    Private mblnVisible As Boolean = False

    ''' <summary>
    ''' .xlsx を書ける版（12.0 以降）として答える
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            ' The version is always "16.0", whatever is installed, unlike Excel, which reports its
            ' own version; any version check therefore sees 12.0 or later.
            Return "16.0"
        End Get
    End Property

    ' 確認メッセージは出さないので、値を保持するだけ
    Public Property DisplayAlerts() As Boolean
        Get
            Return mblnDisplayAlerts
        End Get
        Set(ByVal value As Boolean)
            mblnDisplayAlerts = value
        End Set
    End Property

    ' 画面を持たないので、値を保持するだけ
    Public Property Visible() As Boolean
        Get
            Return mblnVisible
        End Get
        Set(ByVal value As Boolean)
            mblnVisible = value
        End Set
    End Property

    Public ReadOnly Property Workbooks() As ExcelWorkbooks
        Get
            Return mWorkbooks
        End Get
    End Property

    ' 保存していないブックは確認なしで破棄する
    Public Sub Quit()
        Call mWorkbooks.Close()
    End Sub
End Class

#End Region

#Region " Workbooks / Workbook "

Public Class ExcelWorkbooks
    Private mlstBook As New List(Of ExcelWorkbook)

    ''' <summary>
    ''' 新規ブック（Excel 2013 以降の既定どおりシート 1 枚）
    ''' </summary>
    Public Function Add() As ExcelWorkbook
        Dim book As New ExcelWorkbook
        ' A new book always gets exactly one sheet here, while Excel takes the count from
        ' Application.SheetsInNewWorkbook.
        Call book.Worksheets.Add()
        mlstBook.Add(book)
        Return book
    End Function

    ''' <summary>
    ''' NPOI でファイルを読み込む（.xls/.xlsx）。シート名・セルの値・作業中のシートを取り込む
    ''' </summary>
    Public Function Open(ByVal sFile As String) As ExcelWorkbook
        Dim book As New ExcelWorkbook
        Dim wb As IWorkbook
        Dim i As Integer

        Using fs As New FileStream(sFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            wb = WorkbookFactory.Create(fs)
        End Using
        ' Only sheet names, cell values and the active sheet are read. Fills, borders and merged
        ' regions in the file are dropped, unlike Excel, which opens the whole book. A later
        ' SaveAs therefore writes the book without them.
        For i = 0 To wb.NumberOfSheets - 1
            Dim sh As ISheet = wb.GetSheetAt(i)
            Dim sheet As New ExcelWorksheet(book, sh.SheetName)
            book.mlstSheet.Add(sheet)
            For Each row As IRow In sh
                For Each cell As ICell In row
                    sheet.GetCell(cell.RowIndex + 1, cell.ColumnIndex + 1, True).vValue = GetNpoiValue(cell, cell.CellType)
                Next cell
            Next row
        Next i
        book.mActive = book.mlstSheet(wb.ActiveSheetIndex)
        wb.Close()

        mlstBook.Add(book)
        Return book
    End Function

    Private Function GetNpoiValue(ByVal cell As ICell, ByVal nType As CellType) As Object
        Select Case nType
            Case CellType.String
                Return cell.StringCellValue
            ' A date-formatted cell comes back as its Double serial number, unlike Excel's
            ' Range.Value, which gives a Date.
            Case CellType.Numeric
                Return cell.NumericCellValue
            Case CellType.Boolean
                Return cell.BooleanCellValue
            Case CellType.Formula
                ' 数式は保存されている計算結果を値とする
                Return GetNpoiValue(cell, cell.CachedFormulaResultType)
        End Select
        ' Blank cells and error cells both give Nothing, unlike Excel, which returns an error
        ' value for an error cell.
        Return Nothing
    End Function

    ''' <summary>
    ''' nIndex は 1 から
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ExcelWorkbook
        Get
            Return mlstBook(nIndex - 1)
        End Get
    End Property

    ' すべてのブックを閉じる（保存はしない）
    Public Sub Close()
        mlstBook.Clear()
    End Sub
End Class

Public Class ExcelWorkbook
    'Member of XlFileFormat
    Private Const xlWorkbookNormal As Integer = -4143
    Private Const xlWorkbookDefault As Integer = 51
    Private Const xlExcel8 As Integer = 56

    Friend mlstSheet As New List(Of ExcelWorksheet)
    Friend mActive As ExcelWorksheet
    Private mSheets As ExcelWorksheets

    Public Sub New()
        mSheets = New ExcelWorksheets(Me)
    End Sub

    Public ReadOnly Property Worksheets() As ExcelWorksheets
        Get
            Return mSheets
        End Get
    End Property

    Friend Function FindSheet(ByVal sName As String) As ExcelWorksheet
        Dim sheet As ExcelWorksheet
        For Each sheet In mlstSheet
            If String.Equals(sheet.Name, sName, StringComparison.OrdinalIgnoreCase) Then Return sheet
        Next sheet
        Return Nothing
    End Function

    ''' <summary>
    ''' 51 は .xlsx（XSSF）、-4143・56 は .xls（HSSF）で書き出す。既存のファイルは上書きする
    ''' </summary>
    Public Sub SaveAs(ByVal sFile As String, Optional ByVal nFormat As Integer = xlWorkbookDefault)
        Dim wb As IWorkbook
        Dim dicStyle As New Dictionary(Of String, ICellStyle)
        Dim nPalette As Short = 63   'HSSF で色を置き換えるパレット番号（末尾から使う）
        Dim nIndex As Integer

        Select Case nFormat
            Case xlWorkbookDefault
                wb = New XSSFWorkbook()
            Case xlWorkbookNormal, xlExcel8
                wb = New HSSFWorkbook()
            ' Any other FileFormat throws, whereas Excel saves in many more formats. The output
            ' type follows nFormat only, not the extension of sFile.
            Case Else
                Throw New ArgumentException("この形式では保存できません: FileFormat=" & nFormat)
        End Select

        For Each sheet As ExcelWorksheet In mlstSheet
            Dim sh As ISheet = wb.CreateSheet(sheet.Name)
            For Each dat As ExcelCellData In sheet.mdicCell.Values
                Dim row As IRow = sh.GetRow(dat.nRow - 1)
                If row Is Nothing Then row = sh.CreateRow(dat.nRow - 1)
                Dim cell As ICell = row.CreateCell(dat.nCol - 1)
                If TypeOf dat.vValue Is String Then
                    cell.SetCellValue(CStr(dat.vValue))
                ElseIf TypeOf dat.vValue Is Boolean Then
                    cell.SetCellValue(CBool(dat.vValue))
                ElseIf dat.vValue IsNot Nothing Then
                    cell.SetCellValue(CDbl(dat.vValue))
                End If
                If dat.nColor >= 0 Or dat.nBorder(0) + dat.nBorder(1) + dat.nBorder(2) + dat.nBorder(3) > 0 Then
                    cell.CellStyle = GetCellStyle(wb, dicStyle, dat, nPalette)
                End If
            Next dat
            For Each rgn As CellRangeAddress In sheet.mlstMerge
                sh.AddMergedRegion(rgn)
            Next rgn
        Next sheet

        nIndex = mlstSheet.IndexOf(mActive)
        wb.SetActiveSheet(nIndex)
        wb.SetSelectedTab(nIndex)

        Using fs As New FileStream(sFile, FileMode.Create, FileAccess.Write)
            wb.Write(fs)
        End Using
        wb.Close()
    End Sub

    ' 罫線と塗りつぶしが同じセルは同じスタイルを使う（スタイル数の上限があるため）
    Private Function GetCellStyle(ByVal wb As IWorkbook, ByVal dicStyle As Dictionary(Of String, ICellStyle), ByVal dat As ExcelCellData, ByRef nPalette As Short) As ICellStyle
        Dim sKey As String = String.Join(",", dat.nBorder) & "," & dat.nColor
        Dim st As ICellStyle = Nothing
        Dim bytRGB() As Byte

        If dicStyle.TryGetValue(sKey, st) Then Return st

        st = wb.CreateCellStyle()
        st.BorderLeft = CType(dat.nBorder(0), BorderStyle)
        st.BorderTop = CType(dat.nBorder(1), BorderStyle)
        st.BorderBottom = CType(dat.nBorder(2), BorderStyle)
        st.BorderRight = CType(dat.nBorder(3), BorderStyle)
        If dat.nColor >= 0 Then
            ' Excel の色は &HBBGGRR
            bytRGB = New Byte() {CByte(dat.nColor And &HFF), CByte((dat.nColor >> 8) And &HFF), CByte((dat.nColor >> 16) And &HFF)}
            st.FillPattern = FillPattern.SolidForeground
            If TypeOf wb Is XSSFWorkbook Then
                CType(st, XSSFCellStyle).SetFillForegroundColor(New XSSFColor(bytRGB))
            Else
                ' .xls はパレットの色しか使えないので、無い色はパレットの末尾から置き換える
                Dim pal As HSSFPalette = CType(wb, HSSFWorkbook).GetCustomPalette()
                Dim clr As HSSFColor = pal.FindColor(bytRGB(0), bytRGB(1), bytRGB(2))
                If clr Is Nothing Then
                    pal.SetColorAtIndex(nPalette, bytRGB(0), bytRGB(1), bytRGB(2))
                    clr = pal.GetColor(nPalette)
                    nPalette = nPalette - 1S
                End If
                st.FillForegroundColor = clr.Indexed
            End If
        End If
        dicStyle.Add(sKey, st)
        Return st
    End Function
End Class

#End Region

#Region " Worksheets / Worksheet "

Public Class ExcelWorksheets
    Private mBook As ExcelWorkbook

    Friend Sub New(ByVal book As ExcelWorkbook)
        mBook = book
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mBook.mlstSheet.Count
        End Get
    End Property

    ''' <summary>
    ''' nIndex は 1 から
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ExcelWorksheet
        Get
            Return mBook.mlstSheet(nIndex - 1)
        End Get
    End Property

    ''' <summary>
    ''' 作業中のシートの前に "SheetN" を挿入し、作業中のシートにする
    ''' </summary>
    Public Function Add() As ExcelWorksheet
        Dim n As Integer = 1
        Dim sheet As ExcelWorksheet

        Do While mBook.FindSheet("Sheet" & n) IsNot Nothing
            n = n + 1
        Loop
        sheet = New ExcelWorksheet(mBook, "Sheet" & n)
        If mBook.mActive Is Nothing Then
            mBook.mlstSheet.Add(sheet)
        Else
            mBook.mlstSheet.Insert(mBook.mlstSheet.IndexOf(mBook.mActive), sheet)
        End If
        mBook.mActive = sheet
        Return sheet
    End Function
End Class

Public Class ExcelWorksheet
    Private mBook As ExcelWorkbook
    Private msName As String
    Friend mdicCell As New Dictionary(Of Long, ExcelCellData)
    Friend mlstMerge As New List(Of CellRangeAddress)

    Friend Sub New(ByVal book As ExcelWorkbook, ByVal sName As String)
        mBook = book
        msName = sName
    End Sub

    Public Property Name() As String
        Get
            Return msName
        End Get
        Set(ByVal value As String)
            ' Excel と同じく、使えない文字・長さと他のシートとの重複は受け付けない
            WorkbookUtil.ValidateSheetName(value)
            Dim sheet As ExcelWorksheet = mBook.FindSheet(value)
            If sheet IsNot Nothing AndAlso sheet IsNot Me Then
                Throw New ArgumentException("同じ名前のシートがあります: " & value)
            End If
            msName = value
        End Set
    End Property

    ' 作業中のシートにする（保存したブックはこのシートで開く）
    Public Sub [Select]()
        mBook.mActive = Me
    End Sub

    Public Sub Delete()
        Dim nIndex As Integer = mBook.mlstSheet.IndexOf(Me)
        If mBook.mlstSheet.Count = 1 Then
            Throw New InvalidOperationException("ブックには少なくとも 1 枚のシートが必要です")
        End If
        mBook.mlstSheet.RemoveAt(nIndex)
        If mBook.mActive Is Me Then
            mBook.mActive = mBook.mlstSheet(Math.Min(nIndex, mBook.mlstSheet.Count - 1))
        End If
    End Sub

    ''' <summary>
    ''' nRow, nCol は 1 から（(1,1) が A1）
    ''' </summary>
    Public ReadOnly Property Cells(ByVal nRow As Integer, ByVal nCol As Integer) As ExcelRange
        Get
            Return New ExcelRange(Me, nRow, nCol, nRow, nCol)
        End Get
    End Property

    ''' <summary>
    ''' Range("$A$1:$G$41") のようなアドレス、または Range(Cells(..), Cells(..)) の 2 隅で囲む範囲
    ''' </summary>
    Public ReadOnly Property Range(ByVal vCell1 As Object, Optional ByVal vCell2 As Object = Nothing) As ExcelRange
        Get
            Dim rng1 As ExcelRange = ToRange(vCell1)
            Dim rng2 As ExcelRange
            If vCell2 Is Nothing Then Return rng1
            rng2 = ToRange(vCell2)
            Return New ExcelRange(Me, Math.Min(rng1.mnRow1, rng2.mnRow1), Math.Min(rng1.mnCol1, rng2.mnCol1), _
                                  Math.Max(rng1.mnRow2, rng2.mnRow2), Math.Max(rng1.mnCol2, rng2.mnCol2))
        End Get
    End Property

    Private Function ToRange(ByVal vCell As Object) As ExcelRange
        Dim adr As CellRangeAddress
        If TypeOf vCell Is ExcelRange Then Return CType(vCell, ExcelRange)
        ' Only A1-style address text is parsed. A defined name, which Excel also accepts here, is
        ' not looked up.
        adr = CellRangeAddress.ValueOf(CStr(vCell))
        Return New ExcelRange(Me, adr.FirstRow + 1, adr.FirstColumn + 1, adr.LastRow + 1, adr.LastColumn + 1)
    End Function

    Friend Function GetCell(ByVal nRow As Integer, ByVal nCol As Integer, ByVal blnCreate As Boolean) As ExcelCellData
        Dim nKey As Long = CLng(nRow) * 65536L + nCol
        Dim dat As ExcelCellData = Nothing
        If Not mdicCell.TryGetValue(nKey, dat) And blnCreate Then
            dat = New ExcelCellData(nRow, nCol)
            mdicCell.Add(nKey, dat)
        End If
        Return dat
    End Function
End Class

' 1 セル分の値・罫線（左・上・下・右の NPOI BorderStyle）・塗りつぶし（&HBBGGRR、-1 はなし）
Friend Class ExcelCellData
    Public nRow As Integer
    Public nCol As Integer
    Public vValue As Object
    Public nBorder(3) As Integer
    Public nColor As Integer = -1

    Public Sub New(ByVal r As Integer, ByVal c As Integer)
        nRow = r
        nCol = c
    End Sub
End Class

#End Region

#Region " Range / Borders / Interior "

Public Class ExcelRange
    'Member of XlBordersIndex
    Private Const xlEdgeLeft As Integer = 7
    Private Const xlEdgeTop As Integer = 8
    Private Const xlEdgeBottom As Integer = 9
    Private Const xlEdgeRight As Integer = 10
    Private Const xlInsideVertical As Integer = 11
    Private Const xlInsideHorizontal As Integer = 12

    Private mSheet As ExcelWorksheet
    Friend mnRow1, mnCol1, mnRow2, mnCol2 As Integer

    Friend Sub New(ByVal sheet As ExcelWorksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        mSheet = sheet
        mnRow1 = r1
        mnCol1 = c1
        mnRow2 = r2
        mnCol2 = c2
    End Sub

    ''' <summary>
    ''' 1 セルならその値、複数セルなら 1 から始まる 2 次元配列。
    ''' 設定は、1 次元配列なら各行の列に順に、2 次元配列なら行・列に対応させ、それ以外は全セルに同じ値。
    ''' 空文字は空のセルにする
    ''' </summary>
    Public Property Value() As Object
        Get
            Dim dat As ExcelCellData
            Dim ar As Array
            Dim r, c As Integer
            If mnRow1 = mnRow2 And mnCol1 = mnCol2 Then
                dat = mSheet.GetCell(mnRow1, mnCol1, False)
                If dat Is Nothing Then Return Nothing
                Return dat.vValue
            End If
            ar = Array.CreateInstance(GetType(Object), New Integer() {mnRow2 - mnRow1 + 1, mnCol2 - mnCol1 + 1}, New Integer() {1, 1})
            For r = mnRow1 To mnRow2
                For c = mnCol1 To mnCol2
                    dat = mSheet.GetCell(r, c, False)
                    If dat IsNot Nothing Then ar.SetValue(dat.vValue, r - mnRow1 + 1, c - mnCol1 + 1)
                Next c
            Next r
            Return ar
        End Get
        Set(ByVal value As Object)
            Dim ar As Array = TryCast(value, Array)
            Dim vVal As Object
            Dim r, c, i, j As Integer
            For r = mnRow1 To mnRow2
                For c = mnCol1 To mnCol2
                    vVal = value
                    If ar IsNot Nothing Then
                        i = ar.GetLowerBound(0) + r - mnRow1
                        j = ar.GetLowerBound(ar.Rank - 1) + c - mnCol1
                        ' 配列より外のセルは変えない
                        If j > ar.GetUpperBound(ar.Rank - 1) Then Continue For
                        If ar.Rank = 1 Then
                            vVal = ar.GetValue(j)
                        ElseIf i <= ar.GetUpperBound(0) Then
                            vVal = ar.GetValue(i, j)
                        Else
                            Continue For
                        End If
                    End If
                    If TypeOf vVal Is String AndAlso CStr(vVal) = "" Then vVal = Nothing
                    mSheet.GetCell(r, c, True).vValue = vVal
                Next c
            Next r
        End Set
    End Property

    ''' <summary>
    ''' 絶対参照のアドレス。1 セルは "$C$2"、複数セルは "$A$1:$G$41"
    ''' </summary>
    Public ReadOnly Property Address() As String
        Get
            Dim sAdr As String = "$" & CellReference.ConvertNumToColString(mnCol1 - 1) & "$" & mnRow1
            If mnRow1 = mnRow2 And mnCol1 = mnCol2 Then Return sAdr
            Return sAdr & ":$" & CellReference.ConvertNumToColString(mnCol2 - 1) & "$" & mnRow2
        End Get
    End Property

    ' 左上のセルはそのままで、nRows 行 nCols 列にした範囲
    Public ReadOnly Property Resize(ByVal nRows As Integer, ByVal nCols As Integer) As ExcelRange
        Get
            Return New ExcelRange(mSheet, mnRow1, mnCol1, mnRow1 + nRows - 1, mnCol1 + nCols - 1)
        End Get
    End Property

    Public ReadOnly Property Borders(ByVal nIndex As Integer) As ExcelBorder
        Get
            Return New ExcelBorder(Me, nIndex)
        End Get
    End Property

    Public ReadOnly Property Interior() As ExcelInterior
        Get
            Return New ExcelInterior(Me)
        End Get
    End Property

    ''' <summary>
    ''' セルを結合する。値は左上のセルだけ残す（DisplayAlerts = False の Excel と同じ）。1 セルなら何もしない
    ''' </summary>
    Public Sub Merge()
        Dim r, c As Integer
        Dim dat As ExcelCellData
        If mnRow1 = mnRow2 And mnCol1 = mnCol2 Then Exit Sub
        For r = mnRow1 To mnRow2
            For c = mnCol1 To mnCol2
                dat = mSheet.GetCell(r, c, False)
                If dat IsNot Nothing And (r <> mnRow1 Or c <> mnCol1) Then dat.vValue = Nothing
            Next c
        Next r
        mSheet.mlstMerge.Add(New CellRangeAddress(mnRow1 - 1, mnRow2 - 1, mnCol1 - 1, mnCol2 - 1))
    End Sub

    ' 罫線の位置（XlBordersIndex）に当たる各セルの辺に線を引く
    Friend Sub SetBorder(ByVal nIndex As Integer, ByVal nStyle As BorderStyle)
        Dim r, c As Integer
        For r = mnRow1 To mnRow2
            For c = mnCol1 To mnCol2
                Select Case nIndex
                    Case xlEdgeLeft
                        If c = mnCol1 Then SetCellBorder(r, c, 0, nStyle)
                    Case xlEdgeTop
                        If r = mnRow1 Then SetCellBorder(r, c, 1, nStyle)
                    Case xlEdgeBottom
                        If r = mnRow2 Then SetCellBorder(r, c, 2, nStyle)
                    Case xlEdgeRight
                        If c = mnCol2 Then SetCellBorder(r, c, 3, nStyle)
                    Case xlInsideVertical
                        If c > mnCol1 Then SetCellBorder(r, c, 0, nStyle)
                        If c < mnCol2 Then SetCellBorder(r, c, 3, nStyle)
                    Case xlInsideHorizontal
                        If r > mnRow1 Then SetCellBorder(r, c, 1, nStyle)
                        If r < mnRow2 Then SetCellBorder(r, c, 2, nStyle)
                    Case Else
                        ' Diagonal borders (xlDiagonalDown 5, xlDiagonalUp 6), which Excel
                        ' accepts, reach this branch and throw.
                        Throw New NotSupportedException("この罫線の位置は扱えません: " & nIndex)
                End Select
            Next c
        Next r
    End Sub

    Private Sub SetCellBorder(ByVal r As Integer, ByVal c As Integer, ByVal nSide As Integer, ByVal nStyle As BorderStyle)
        mSheet.GetCell(r, c, True).nBorder(nSide) = nStyle
    End Sub

    Friend Sub SetColor(ByVal nColor As Integer)
        Dim r, c As Integer
        For r = mnRow1 To mnRow2
            For c = mnCol1 To mnCol2
                mSheet.GetCell(r, c, True).nColor = nColor And &HFFFFFF
            Next c
        Next r
    End Sub
End Class

Public Class ExcelBorder
    'Member of XlLineStyle
    Private Const xlContinuous As Integer = 1
    Private Const xlLineStyleNone As Integer = -4142
    'Member of XlBorderWeight
    Private Const xlHairline As Integer = 1
    Private Const xlThin As Integer = 2
    Private Const xlMedium As Integer = -4138
    Private Const xlThick As Integer = 4

    Private mRange As ExcelRange
    Private mnIndex As Integer
    Private mnLineStyle As Integer = xlContinuous
    Private mnWeight As Integer = xlThin

    Friend Sub New(ByVal rng As ExcelRange, ByVal nIndex As Integer)
        mRange = rng
        mnIndex = nIndex
    End Sub

    ' 実線（xlContinuous）と線なし（xlLineStyleNone）だけを扱う
    Public WriteOnly Property LineStyle() As Integer
        Set(ByVal value As Integer)
            mnLineStyle = value
            Call Apply()
        End Set
    End Property

    ' 線なしの罫線に太さを設定すると実線になる
    Public WriteOnly Property Weight() As Integer
        Set(ByVal value As Integer)
            mnWeight = value
            If mnLineStyle = xlLineStyleNone Then mnLineStyle = xlContinuous
            Call Apply()
        End Set
    End Property

    Private Sub Apply()
        Dim nStyle As BorderStyle
        Select Case mnLineStyle
            Case xlLineStyleNone
                nStyle = BorderStyle.None
            Case xlContinuous
                Select Case mnWeight
                    Case xlHairline
                        nStyle = BorderStyle.Hair
                    Case xlThin
                        nStyle = BorderStyle.Thin
                    Case xlMedium
                        nStyle = BorderStyle.Medium
                    Case xlThick
                        nStyle = BorderStyle.Thick
                    Case Else
                        Throw New ArgumentException("罫線の太さが正しくありません: " & mnWeight)
                End Select
            Case Else
                Throw New NotSupportedException("この線の種類は扱えません: " & mnLineStyle)
        End Select
        Call mRange.SetBorder(mnIndex, nStyle)
    End Sub
End Class

Public Class ExcelInterior
    Private mRange As ExcelRange

    Friend Sub New(ByVal rng As ExcelRange)
        mRange = rng
    End Sub

    ''' <summary>
    ''' 塗りつぶしの色（Excel の色番号 &HBBGGRR）
    ''' </summary>
    Public WriteOnly Property Color() As Integer
        Set(ByVal value As Integer)
            Call mRange.SetColor(value)
        End Set
    End Property
End Class

#End Region
