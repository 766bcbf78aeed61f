' Wraps late-bound Excel automation and OLE DB query text for exporting and importing
' spreadsheets. A typical export runs in this order. GetExcelFileName picks a path, with an
' extension that depends on the installed Excel version and on whether an ACE OLE DB provider is
' registered. GetExcelObject opens a new workbook with the wanted sheet count. The value, border,
' merge and print-area helpers then address sheets by 1-based index. SaveExcelObject writes the
' file and leaves Excel visible. Each version probe starts and quits its own Excel instance, and
' the two connection-string builders produce SQL that reads a worksheet or a text-file folder as a
' table.
Imports System.IO
Imports System.Data.OleDb

Module mdlLibraryExcel

    ''' <summary>
    ''' Border settings passed to DrawExcelRuledLine and DrawExcelRuledLineRange; style fields take
    ''' XlLineStyle values and weight fields XlBorderWeight values, and a weight of xlNone makes
    ''' those routines leave the border's weight untouched.
    ''' </summary>
    Public Structure typExcelRuledLine
        Public LeftLineStyle As Integer '枠線のスタイル
        Public TopLineStyle As Integer 'のスタイル
        Public BottomLineStyle As Integer 'のスタイル
        Public RightLineStyle As Integer 'のスタイル
        Public InsideVerticalStyle As Integer '中線のスタイル
        Public InsideHorizontalStyle As Integer '中線のスタイル

        Public LeftWeight As Integer '枠線の太さ
        Public TopWeight As Long '枠線の太さ
        Public BottomWeight As Long '枠線の太さ
        Public RightWeight As Long '枠線の太さ
        Public InsideVerticalWeight As Long '中線の太さ
        Public InsideHorizontalWeight As Long '中線の太さ
    End Structure

    'Member of XlLineStyle
    Public Const xlSolid As Integer = 1 '実線
    Public Const xlContinuous As Integer = 1 '実線による罫線
    'Member of XlBorderWeight
    Public Const xlHairline As Integer = 1 '極細
    Public Const xlThin As Integer = 2 '細線
    Public Const xlThick As Integer = 4 '極太
    Public Const xlManual As Integer = -4135 '手動
    Public Const xlNone As Integer = -4142 '無色
    Public Const xlPasteFormats As Integer = -4122
    'Member of XlBordersIndex
    Public Const xlEdgeLeft As Integer = 7
    Public Const xlEdgeTop As Integer = 8
    Public Const xlEdgeBottom As Integer = 9
    Public Const xlEdgeRight As Integer = 10
    Public Const xlInsideVertical As Integer = 11
    Public Const xlInsideHorizontal As Integer = 12
    'Member of XlPaperSize
    Public Const xlPaperA3 As Integer = 8 'サイズ：　A3
    Public Const xlPaperA4 As Integer = 9 'サイズ：　A4
    'Member of XlPageOrientation
    Public Const xlPortrait As Integer = 1 '印刷の向き：縦方向
    Public Const xlLandscape As Integer = 2 '印刷の向き：横方向
    'Member of XlFileFormat
    Public Const xlWorkbookNormal As Integer = -4143
    Public Const xlWorkbookDefault As Integer = 51
    Public Const xlExcel9795 As Integer = 43
    Public Const xlExcel8 As Integer = 56

    ''' <summary>
    ''' Returns True only if an Excel.Application can be created, quit and released; any error jumps
    ''' to L0 and leaves the default False.
    ''' </summary>
    Public Function CanExcelCreate() As Boolean
        On Error GoTo L0
        Dim exl As Object
        exl = CreateObject("Excel.Application", "")
        exl.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(exl)
        CanExcelCreate = True
        On Error GoTo 0
L0:
    End Function

    ''' <summary>
    ''' Returns the chosen path, or "" when the dialog is cancelled; the default name is sName plus
    ''' "_" and today's date as yyyyMMdd.
    ''' </summary>
    Public Function GetExcelFileName(ByVal sName As String) As String
        Dim dlgExcel As SaveFileDialog = New SaveFileDialog()
        Dim nIndex As Integer
        Dim sFilter As String = ""
        Dim sFile As String = ""
        Dim sExtension As String

        ' GetExcelExtension and GetExcelFileDialogFilter each start a separate Excel instance to
        ' read its version, so opening this dialog launches Excel twice.
        sExtension = mdlLibraryExcel.GetExcelExtension()

        mdlLibraryExcel.GetExcelFileDialogFilter(sFilter, nIndex, sExtension)

        dlgExcel.FileName = sName & "_" & Format(Now, "yyyyMMdd")   'デフォルトのファイル名
        dlgExcel.AddExtension = True  '拡張子を自動で付加する
        dlgExcel.Title = sName & "の出力"   'ダイアログのタイトル
        dlgExcel.Filter = sFilter   'フィルタ
        ' nIndex stays 0 and sFilter stays "" when no Excel is found, since
        ' GetExcelFileDialogFilter then assigns neither.
        dlgExcel.FilterIndex = nIndex   '初期選択インデックス
        dlgExcel.RestoreDirectory = True  '前回のフォルダへ戻る

        If dlgExcel.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            sFile = dlgExcel.FileName
        End If

        GetExcelFileName = sFile
    End Function

    ''' <summary>
    ''' Returns ".xlsx" when Excel's major version is above 11 and an ACE provider is registered,
    ''' ".xls" when Excel exists without both, and "" when Excel cannot be started.
    ''' </summary>
    Public Function GetExcelExtension() As String
        Dim sVer As String
        Dim sExtension As String = ""

        sVer = GetExcelVersion()
        If sVer <> "" Then
            If CInt(sVer) > 11 And _
                ExistExcelAceDriver() Then
                sExtension = ".xlsx"
            Else
                sExtension = ".xls"
            End If
        End If

        GetExcelExtension = sExtension

    End Function

    ''' <summary>
    ''' On failure control jumps to L0 with sVer never assigned, so Nothing is returned; VB string
    ''' comparison treats Nothing as equal to "", which is what the callers' sVer &lt;&gt; "" tests
    ''' rely on.
    ''' </summary>
    Public Function GetExcelVersion() As String
        On Error GoTo L0
        Dim exl As Object
        Dim sVer As String
        exl = CreateObject("Excel.Application", "")
        ' Version comes back as text such as "12.0"; callers convert it with CInt.
        sVer = exl.Version
        exl.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(exl)
        On Error GoTo 0
L0:
        GetExcelVersion = sVer
    End Function

    Public Sub GetExcelFileDialogFilter(ByRef sFilter As String, ByRef nIndex As Integer, Optional ByVal sExtension As String = "")
        Dim sVer As String

        sVer = GetExcelVersion()
        If sVer <> "" Then
            ' FilterIndex is 1-based, so 1 picks the first pattern in whichever filter is built
            ' below.
            nIndex = 1
            ' Same rule as GetExcelExtension, so the filter always offers the extension that
            ' function returns.
            If CInt(sVer) > 11 And _
               ExistExcelAceDriver() Then
                sFilter = "Microsoft Excel ファイル(*.xlsx)|*.xlsx|Microsoft Excel 97-2003 ファイル(*.xls)|*.xls"
                ' With the two-pattern filter, passing ".xls" preselects the second entry so the
                ' dialog opens on the old format.
                If sExtension = ".xls" Then
                    nIndex = 2
                End If
            Else
                sFilter = "Microsoft Excel ファイル(*.xls)|*.xls"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans the OLE DB root enumerator and matches any provider whose first column contains the
    ''' ACE provider name; the reader is closed on both the found and the not-found path, and the
    ''' function defaults to False.
    ''' </summary>
    Public Function ExistExcelAceDriver() As Boolean
        Dim rd As OleDbDataReader = OleDbEnumerator.GetRootEnumerator
        Dim sTmp As String

        While rd.Read
            sTmp = rd.GetString(0)
            If sTmp.IndexOf("Microsoft.ACE.OLEDB") >= 0 Then
                ExistExcelAceDriver = True
                rd.Close()
                Exit Function
            End If
        End While
        rd.Close()
    End Function

    ''' <summary>
    ''' Creates a new Excel instance and workbook and hands back the application, Workbooks,
    ''' Workbook and Worksheets objects through ByRef so later helpers and SaveExcelObject can use
    ''' them.
    ''' </summary>
    Public Sub GetExcelObject(ByRef exl As Object, ByRef books As Object, ByRef book As Object, ByRef sheets As Object, Optional ByVal sheetcount As Integer = 1)
        Dim i As Integer
        Dim sheet As Object
        ' Only the CreateObject call is guarded; later errors propagate to the caller, and on
        ' failure the ByRef arguments are left as passed.
        On Error GoTo L0
        exl = CreateObject("Excel.Application", "")
        On Error GoTo 0

        ' Alerts must be off before deleting sheets so Excel does not ask for confirmation.
        exl.DisplayAlerts = False
        books = exl.Workbooks
        book = books.Add
        sheets = book.Worksheets

        If sheets.Count > 1 Then
            ' Deletes items Count-1 down to 1, keeping the last sheet; going downward keeps each
            ' index valid as earlier sheets vanish. Example: 3 default sheets lose item 2, then
            ' item 1, leaving one.
            For i = sheets.Count - 1 To 1 Step -1
                sheet = sheets.Item(i)
                sheet.Delete()
                System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
            Next i
        End If

        ' Adds sheetcount-1 sheets to the one kept, so sheetcount 4 yields 4 sheets; a sheetcount
        ' of 1 or less adds none.
        For i = 1 To sheetcount - 1
            sheets.Add()
        Next i

        Exit Sub

L0:
        MessageBox.Show("Microsoft Excel がインストールされていないか、見つかりません")

    End Sub

    ''' <summary>
    ''' Selects sheet 1 so the saved workbook opens on it, shows Excel, and saves with a file format
    ''' chosen from the extension.
    ''' </summary>
    Public Sub SaveExcelObject(ByRef exl As Object, ByRef book As Object, ByRef sheets As Object, ByVal sFile As String)
        Dim nFmt As Integer
        On Error GoTo L0
        sheets(1).Select()
        exl.DisplayAlerts = False
        exl.Visible = True

        ' Case-insensitive: .xls saves as xlExcel8 (56) on Excel 2007 (12) or later and as
        ' xlWorkbookNormal (-4143) before it, and .xlsx as xlWorkbookDefault (51).
        Select Case Path.GetExtension(sFile).ToUpper
            Case ".XLS"
                nFmt = IIf(CInt(exl.Version) > 11, xlExcel8, xlWorkbookNormal)
            Case ".XLSX"
                nFmt = xlWorkbookDefault
        End Select

        book.SaveAs(sFile, nFmt)

        ' Excel is released but not quit, so the saved workbook stays open and visible to the
        ' user.
        System.Runtime.InteropServices.Marshal.ReleaseComObject(exl)
        On Error GoTo 0
        Exit Sub

L0:
        ' Resume Next lets each cleanup step run even if an earlier one fails, so Excel is shown,
        ' quit and released before the message appears.
        On Error Resume Next
        exl.Visible = True
        exl.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(exl)
        Call MessageBox.Show("Excelを保存できません" & vbCrLf & Err.Description)
    End Sub

    ''' <summary>
    ''' num is the 1-based sheet index in the Worksheets collection.
    ''' </summary>
    Public Sub SetExcelSheetName(ByRef sheets As Object, ByVal num As Integer, ByVal str As String)
        sheets(num).Name = str
    End Sub

    ''' <summary>
    ''' Opens sPath in a private Excel instance and returns its worksheet names in sheet order as a
    ''' zero-based array; if Excel cannot be created, a message is shown and Nothing is returned.
    ''' </summary>
    Public Function GetExcelSheetNames(ByVal sPath As String) As String()
        Dim i As Integer
        Dim exl As Object
        Dim books As Object
        Dim book As Object
        Dim sheets As Object
        Dim sheet As Object
        Dim ar() As String

        On Error GoTo L0
        exl = CreateObject("Excel.Application", "")
        On Error GoTo 0

        books = exl.Workbooks
        books.Open(sPath)
        book = books(1)

        sheets = book.WorkSheets

        ' ReDim with Count-1 gives exactly Count slots, so sheet i lands in ar(i-1).
        ReDim ar(sheets.Count - 1)

        For i = 1 To sheets.Count
            sheet = sheets(i)
            ar(i - 1) = sheet.Name
            System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
        Next i
        ' The workbook is closed before the COM references are released and Excel is quit.
        books.Close()

        System.Runtime.InteropServices.Marshal.ReleaseComObject(sheets)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(book)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(books)
        exl.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(exl)

        GetExcelSheetNames = ar

        Exit Function
L0:
        Call MessageBox.Show("Microsoft Excel がインストールされていないか、見つかりません")
    End Function

    '印刷範囲設定
    '　左上から右下までを印刷範囲とする
    Public Sub SetExcelPrintArea(ByVal xsh As Object, _
                                 ByVal nPaperSize As Integer, _
                                 ByVal nOrientation As Integer, _
                                 ByVal nEndRow As Integer, _
                                 ByVal nEndCol As Integer, _
                                 Optional ByVal nStartRow As Integer = 1, _
                                 Optional ByVal nStartCol As Integer = 1)

        ' Each PageSetup assignment that fails is skipped and the rest still run.
        On Error Resume Next
        With xsh
            '用紙サイズを設定する
            .PageSetup.PaperSize = nPaperSize
            '印刷の向き（縦or横）を設定する
            .PageSetup.Orientation = nOrientation
            '印刷範囲を設定する
            '  例）エクセルのシート設定でいうところの　"A1:G41"
            .PageSetup.PrintArea = .Cells(nStartRow, nStartCol).Address & ":" & .Cells(nEndRow, nEndCol).Address

            'プリントスケーリング　→　「XXページに合わせる」を選択
            .PageSetup.Zoom = False
            '高さ　→　何ページに合わせるか
            .PageSetup.FitToPagesTall = 1
            '幅　→　何ページに合わせるか
            .PageSetup.FitToPagesWide = 1
        End With
        On Error GoTo 0

    End Sub

    ' エクセル罫線情報の取得
    Public Function SetExcelRuledLine(Optional ByVal LeftLineStyle As Integer = xlContinuous, _
                                      Optional ByVal TopLineStyle As Integer = xlContinuous, _
                                      Optional ByVal BottomLineStyle As Integer = xlContinuous, _
                                      Optional ByVal RightLineStyle As Integer = xlContinuous, _
                                      Optional ByVal VerticalLineStyle As Integer = xlContinuous, _
                                      Optional ByVal HorizontalLineStyle As Integer = xlContinuous, _
                                      Optional ByVal LeftWeight As Integer = xlThin, _
                                      Optional ByVal TopWeight As Integer = xlThin, _
                                      Optional ByVal BottomWeight As Integer = xlThin, _
                                      Optional ByVal RightWeight As Integer = xlThin, _
                                      Optional ByVal VerticalWeight As Integer = xlThin, _
                                      Optional ByVal HorizontalWeight As Integer = xlThin) As mdlLibraryExcel.typExcelRuledLine
        Dim wk As mdlLibraryExcel.typExcelRuledLine
        wk.LeftLineStyle = LeftLineStyle
        wk.TopLineStyle = TopLineStyle
        wk.BottomLineStyle = BottomLineStyle
        wk.RightLineStyle = RightLineStyle
        wk.InsideVerticalStyle = VerticalLineStyle
        wk.InsideHorizontalStyle = HorizontalLineStyle

        wk.LeftWeight = LeftWeight
        wk.TopWeight = TopWeight
        wk.BottomWeight = BottomWeight
        wk.RightWeight = RightWeight
        wk.InsideVerticalWeight = VerticalWeight
        wk.InsideHorizontalWeight = HorizontalWeight

        SetExcelRuledLine = wk
    End Function

    ''' <summary>
    ''' Sets the four edges of the single cell at nRow, nCol and always overwrites its fill colour,
    ''' which defaults to 16777215 (&amp;HFFFFFF, white).
    ''' </summary>
    Public Sub DrawExcelRuledLine(ByVal sheet As Object, _
                                  ByVal nRow As Long, _
                                  ByVal nCol As Integer, _
                                  ByRef RuledLine As mdlLibraryExcel.typExcelRuledLine, _
                                  Optional ByVal nBackColor As Integer = 16777215)

        With sheet
            '左枠
            With .Cells(nRow, nCol).Borders(xlEdgeLeft)
                .LineStyle = RuledLine.LeftLineStyle
                ' A weight of xlNone skips the Weight assignment, so a border can be cleared
                ' through LineStyle without also setting a weight.
                If RuledLine.LeftWeight <> xlNone Then
                    .Weight = RuledLine.LeftWeight
                End If
            End With

            '上枠
            With .Cells(nRow, nCol).Borders(xlEdgeTop)
                .LineStyle = RuledLine.TopLineStyle
                If RuledLine.TopWeight <> xlNone Then
                    .Weight = RuledLine.TopWeight
                End If
            End With

            '下枠
            With .Cells(nRow, nCol).Borders(xlEdgeBottom)
                .LineStyle = RuledLine.BottomLineStyle
                If RuledLine.BottomWeight <> xlNone Then
                    .Weight = RuledLine.BottomWeight
                End If
            End With

            '右枠
            With .Cells(nRow, nCol).Borders(xlEdgeRight)
                .LineStyle = RuledLine.RightLineStyle
                If RuledLine.RightWeight <> xlNone Then
                    .Weight = RuledLine.RightWeight
                End If
            End With

            .Cells(nRow, nCol).Interior.Color = nBackColor
        End With

    End Sub

    ''' <summary>
    ''' Applies RuledLine to the rectangle on sheet num from nStartRow, nStartCol to nEndRow,
    ''' nEndCol, or to the single start cell when both end arguments are 0, then sets its fill
    ''' colour.
    ''' </summary>
    Public Sub DrawExcelRuledLineRange(ByVal sheets As Object, _
                                       ByVal num As Integer, _
                                       ByRef RuledLine As mdlLibraryExcel.typExcelRuledLine, _
                                       ByVal nStartRow As Integer, _
                                       ByVal nStartCol As Integer, _
                                       Optional ByVal nEndRow As Integer = 0, _
                                       Optional ByVal nEndCol As Integer = 0, _
                                       Optional ByVal nBackColor As Integer = 16777215)

        Dim sheet As Object

        sheet = sheets(num)

        With sheet
            '左枠
            With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlEdgeLeft)
                .LineStyle = RuledLine.LeftLineStyle
                If RuledLine.LeftWeight <> xlNone Then
                    .Weight = RuledLine.LeftWeight
                End If
            End With

            '上枠
            With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlEdgeTop)
                .LineStyle = RuledLine.TopLineStyle
                If RuledLine.TopWeight <> xlNone Then
                    .Weight = RuledLine.TopWeight
                End If
            End With

            '下枠
            With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlEdgeBottom)
                .LineStyle = RuledLine.BottomLineStyle
                If RuledLine.BottomWeight <> xlNone Then
                    .Weight = RuledLine.BottomWeight
                End If
            End With

            '右枠
            With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlEdgeRight)
                .LineStyle = RuledLine.RightLineStyle
                If RuledLine.RightWeight <> xlNone Then
                    .Weight = RuledLine.RightWeight
                End If
            End With

            ' The inner vertical border is set only when the end column is more than one past the
            ' start column, e.g. columns 2 to 4 (difference 2) but not 2 to 3.
            If nEndCol <> 0 And nEndCol - nStartCol > 1 Then
                '縦中線
                With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlInsideVertical)
                    .LineStyle = RuledLine.InsideVerticalStyle
                    If RuledLine.InsideVerticalWeight <> xlNone Then
                        .Weight = RuledLine.InsideVerticalWeight
                    End If
                End With
            End If

            ' The same rule for inner horizontal lines: rows 5 to 7 get them, rows 5 to 6 do not.
            If nEndRow <> 0 And nEndRow - nStartRow > 1 Then
                '横中線
                With .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Borders(xlInsideHorizontal)
                    .LineStyle = RuledLine.InsideHorizontalStyle
                    If RuledLine.InsideHorizontalWeight <> xlNone Then
                        .Weight = RuledLine.InsideHorizontalWeight
                    End If
                End With
            End If

            .Range(R1ToA1(sheet, nStartRow, nStartCol, nEndRow, nEndCol)).Interior.Color = nBackColor
        End With

        System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)

    End Sub

    ''' <summary>
    ''' Turns 1-based row and column numbers into an absolute A1 address using the sheet's own
    ''' Address: r1=3, c1=2 alone gives "$B$3", and adding r2=5, c2=4 gives "$B$3:$D$5".
    ''' </summary>
    Public Function R1ToA1(ByRef sheet As Object, _
                           ByVal r1 As Integer, _
                           ByVal c1 As Integer, _
                           Optional ByVal r2 As Integer = 0, _
                           Optional ByVal c2 As Integer = 0) As String

        Dim sAdr As String = ""

        ' The range form is chosen unless both end arguments are 0.
        If r2 = 0 And c2 = 0 Then
            sAdr = sheet.Cells(r1, c1).Address
        Else
            sAdr = sheet.Range(sheet.Cells(r1, c1), sheet.Cells(r2, c2)).Address
        End If

        R1ToA1 = sAdr

    End Function

    Public Sub SetExcelCellValue(ByRef sheets As Object, ByVal num As Integer, ByVal r As Integer, ByVal c As Integer, ByVal sVal As String)
        Dim sheet As Object
        sheet = sheets.Item(num)
        sheet.Cells(r, c).Value = sVal
        System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
    End Sub

    ''' <summary>
    ''' Writes sVal across row r starting at column c, one cell per element.
    ''' </summary>
    Public Sub SetExcelRowValue(ByRef sheets As Object, ByVal num As Integer, ByVal r As Integer, ByVal c As Integer, ByVal sVal() As String)
        Dim nCnt As Integer
        Dim sheet As Object
        Dim rng As Object

        sheet = sheets.Item(num)

        ' When the joined text is longer than 911 characters, each cell is written separately;
        ' otherwise the array goes in one Resize call. Example: "a","bb","c" join to length 4, so
        ' r=5, c=3 fills C5:E5 in one write.
        If Len(Join(sVal, "")) > 911 Then
            For nCnt = 0 To UBound(sVal)
                sheet.Cells(r, c + nCnt).Value = sVal(nCnt)
            Next nCnt
        Else
            rng = sheet.Range(R1ToA1(sheet, r, c))
            rng.Resize(1, UBound(sVal) + 1).Value = sVal
            System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        End If

        System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)

    End Sub

    ''' <summary>
    ''' Only the first array of the ParamArray is used; it is written from A2 so row 1 keeps the
    ''' existing headers.
    ''' </summary>
    Public Sub SetExcelRangeValue(ByRef sheets As Object, _
                                  ByVal num As Integer, _
                                  ByVal ParamArray sval()(,) As String)
        Dim nCnt As Integer
        Dim rng As Object
        Dim sheet As Object

        Dim sHead As String
        sheet = sheets.Item(num)
        rng = sheet.Range("A2")
        ' The array's first dimension gives rows and its second columns; a 3 by 4 array (bounds 2
        ' and 3) fills A2:D4.
        rng.Resize(UBound(sval(0), 1) + 1, UBound(sval(0), 2) + 1).Value = sval(0)
        For nCnt = 1 To UBound(sval(0), 2) + 1
            sHead = sheet.Cells(1, nCnt).Value
            Select Case sHead
                Case "物件ID"
                Case Else
                    ' Every column whose row-1 header is not "物件ID" is passed through
                    ' TextToColumns over the header and all data rows, and the last row is
                    ' UBound+2 because data starts at row 2. In the 3 by 4 example this covers
                    ' rows 1 to 4.
                    sheet.Range(R1ToA1(sheet, 1, nCnt, UBound(sval(0), 1) + 2, nCnt)).TextToColumns()
            End Select
        Next nCnt
        System.Runtime.InteropServices.Marshal.ReleaseComObject(rng)
        System.Runtime.InteropServices.Marshal.ReleaseComObject(sheet)
    End Sub

    ''' <summary>
    ''' Merges the rectangle r1, c1 to r2, c2 on sheet num into one cell.
    ''' </summary>
    Public Sub SetExcelCellMerge(ByRef sheets As Object, ByVal num As Integer, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        Dim sheet As Object
        Dim sRange As String
        sheet = sheets.Item(num)
        sRange = R1ToA1(sheet, r1, c1, r2, c2)
        sheet.Range(sRange).Merge()
    End Sub

    ''' <summary>
    ''' Builds a SELECT INTO statement that copies a worksheet or text file into table sTable.
    ''' Example: "dir\in.xlsx" with sSource "Sheet1" and sTable "T" gives SELECT * INTO [T] FROM
    ''' [Excel 12.0 xml;DATABASE=dir\in.xlsx].[Sheet1$].
    ''' </summary>
    Public Function GetImportConnectionString(ByVal sPath As String, ByVal sSource As String, ByVal sTable As String, Optional ByVal sWhr As String = "") As String
        Dim sExtend As String = ""
        Dim sExt As String

        sExt = Path.GetExtension(sPath).ToUpper

        Select Case sExt
            Case ".XLS"
                sExtend = "Excel 8.0"
                ' A worksheet is addressed as a table by its name followed by "$".
                sSource = sSource & "$"
            Case ".XLSX"
                sExtend = "Excel 12.0 xml"
                sSource = sSource & "$"
            Case ".CSV", ".TXT"
                sExtend = "Text"
                ' For text files the DATABASE is the containing folder, and sSource is expected to
                ' name the file inside it, which acts as the table.
                sPath = Path.GetDirectoryName(sPath) & "\"
        End Select

        ' The trailing space separates the source from any clause appended below; an extension
        ' outside the four cases leaves the provider part empty.
        GetImportConnectionString = "SELECT * INTO [" & sTable & "] FROM [" & sExtend & _
            ";DATABASE=" & sPath & "].[" & _
            sSource & "] "
        If sWhr <> "" Then
            ' The WHERE part is whatever mdlLibrary.CheckAddWhere returns for sWhr, added only
            ' when sWhr is not empty.
            GetImportConnectionString += mdlLibrary.CheckAddWhere(sWhr)
        End If

    End Function

    ''' <summary>
    ''' Same source rules as GetImportConnectionString, but builds a plain SELECT of sFld,
    ''' defaulting to "*", with no target table.
    ''' </summary>
    Public Function GetSelectConnectionString(ByVal sPath As String, ByVal sSource As String, ByVal sTable As String, Optional ByVal sFld As String = "*", Optional ByVal sWhr As String = "") As String
        Dim sExtend As String = ""
        Dim sExt As String

        sExt = Path.GetExtension(sPath).ToUpper

        Select Case sExt
            Case ".XLS"
                sExtend = "Excel 8.0"
                sSource = sSource & "$"
            Case ".XLSX"
                sExtend = "Excel 12.0 xml"
                sSource = sSource & "$"
            Case ".CSV", ".TXT"
                sExtend = "Text"
                sPath = Path.GetDirectoryName(sPath) & "\"
        End Select

        GetSelectConnectionString = "SELECT " & sFld & " FROM [" & sExtend & _
            ";DATABASE=" & sPath & "].[" & _
            sSource & "] "
        If sWhr <> "" Then
            GetSelectConnectionString += mdlLibrary.CheckAddWhere(sWhr)
        End If

    End Function

End Module
