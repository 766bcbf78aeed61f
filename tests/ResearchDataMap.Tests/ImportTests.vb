Imports System.IO
Imports NPOI.SS.UserModel

''' <summary>
''' ユーザーデータのテスト共通処理：取り込むファイルの作成、インポート画面の操作
''' </summary>
Public MustInherit Class UserTableTest
    Inherits MainFormTest

    ''' <summary>
    ''' Default rows for MakeFile: a header row and three points. IDs and coordinates are numbers
    ''' and names are strings, which decides the cell type each value gets in a workbook. The import
    ''' tests expect the header names to preselect the ID, latitude and longitude fields, and expect
    ''' 3 data rows.
    ''' </summary>
    Private Shared ReadOnly sRows()() As Object = { _
        New Object() {"ID", "名称", "緯度", "経度"}, _
        New Object() {1, "店A", 35.62, 139.65}, _
        New Object() {2, "店B", 35.64, 139.68}, _
        New Object() {3, "店C", 35.65, 139.66}}

    'テスト用の CSV／Excel ファイルを作る（Excel は 1 枚目にメモ、2 枚目にデータ）
    Protected Shared Function MakeFile(ByVal sName As String, Optional ByVal vRows()() As Object = Nothing) As String
        ' Every file goes into one "rdm-import" folder under the temp directory, and the name also
        ' picks the format, so reusing a name overwrites the earlier file.
        Dim sFile As String = Path.Combine(Path.GetTempPath, "rdm-import", sName)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        ' Nothing selects the shared sample rows; callers pass their own rows to test duplicate
        ' IDs or bad coordinates.
        If vRows Is Nothing Then vRows = sRows
        If sName.EndsWith(".csv") Then
            ' Rows are joined with plain commas and no quoting, so a value must not contain a
            ' comma. Numbers are written through ToString in the current culture.
            File.WriteAllLines(sFile, vRows.Select(Function(r) String.Join(",", r)))
            Return sFile
        End If
        ' Any name not ending in ".csv" becomes a workbook: ".xls" gives the binary HSSF format,
        ' and any other name gives XSSF.
        Dim wb As IWorkbook = If(sName.EndsWith(".xls"), New NPOI.HSSF.UserModel.HSSFWorkbook, New NPOI.XSSF.UserModel.XSSFWorkbook)
        ' The memo sheet comes first, so the data is on the second sheet and the import window has
        ' to list both sheets.
        wb.CreateSheet("メモ").CreateRow(0).CreateCell(0).SetCellValue("説明")
        Dim sh As ISheet = wb.CreateSheet("店舗")
        For r As Integer = 0 To vRows.Length - 1
            Dim row As IRow = sh.CreateRow(r)
            For c As Integer = 0 To vRows(r).Length - 1
                ' Strings become text cells, and every other value goes through CDbl, so rows
                ' should hold only strings and numbers.
                If TypeOf vRows(r)(c) Is String Then
                    row.CreateCell(c).SetCellValue(CStr(vRows(r)(c)))
                Else
                    row.CreateCell(c).SetCellValue(CDbl(vRows(r)(c)))
                End If
            Next
        Next
        ' FileMode.Create replaces an existing file, and closing the stream here lets the import
        ' open the file afterwards.
        Using fs As New FileStream(sFile, FileMode.Create)
            wb.Write(fs)
        End Using
        Return sFile
    End Function

    ''' <summary>
    ''' toolImport の後の処理（ImportUserData）を実行し、frmImport を answer で操作する。
    ''' 開いたメッセージボックスの本文を返す
    ''' </summary>
    Protected Function Import(ByVal sFile As String, ByVal answer As Action(Of ResearchDataMap.frmImport)) As List(Of String)
        ' Collects, in order, the text of every dialog other than the import window that opens
        ' while ImportUserData runs.
        Dim lstMsg As New List(Of String)
        ' OnDialog runs the first action and passes each dialog opened during it to the second.
        ' ImportUserData is private on the main form, so it is called by reflection.
        OnDialog(Sub() CallPrivate(frm, "ImportUserData", sFile), _
                 Sub(f)
                     ' Only the import window is given to answer; every other form is treated as a
                     ' message box.
                     If TypeOf f Is ResearchDataMap.frmImport Then
                         'メッセージボックスにも応答できるよう、タイマーの処理を終えてから操作する
                         f.BeginInvoke(answer, f)
                     Else
                         ' Message boxes raised by buttons that answer clicks are recorded here
                         ' too, then closed with OK so the import window continues.
                         lstMsg.Add(MessageText(f))
                         f.DialogResult = DialogResult.OK
                     End If
                 End Sub)
        ' An empty list means the import showed no message box at all, which the success tests
        ' assert.
        Return lstMsg
    End Function

    ''' <summary>
    ''' Reads the main form's private mRctPnt after the import redraws, and keeps only the plots of
    ''' the named table so apartment plots stay out of the counts.
    ''' </summary>
    Protected Function UserPoints(ByVal sTable As String) As List(Of ResearchDataMap.frmMain.typRect)
        Dim rctPnt As Array = GetPrivate(frm, "mRctPnt")
        Return rctPnt.Cast(Of ResearchDataMap.frmMain.typRect).Where(Function(r) r.table = sTable).ToList
    End Function

End Class

''' <summary>
''' ユーザーデータのインポート
''' </summary>
Public Class ImportTests
    Inherits UserTableTest

    <Fact>
    Public Sub ImportCsvAddsLayerAndPlots()
        Dim sColumns As String = ""
        Dim lstMsg As List(Of String) = Import(MakeFile("店舗.csv"), _
            Sub(f)
                ' Captures the defaults before clicking import: the table name taken from the file
                ' name, the combos preselected from the header names, and 3 grid rows, so the
                ' header row is not counted as data.
                sColumns = f.txtTable.Text & "|" & f.cmbID.Text & "|" & f.cmbLat.Text & "|" & f.cmbLng.Text & "|" & f.dgvImport.Rows.Count
                f.cmdImport.PerformClick()
            End Sub)
        Assert.Empty(lstMsg)
        Assert.Equal("店舗|ID|緯度|経度|3", sColumns)
        Assert.Contains("店舗", frm.toolUserTable.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Dim lstPnt As List(Of ResearchDataMap.frmMain.typRect) = UserPoints("店舗")
        Assert.Equal(3, lstPnt.Count)
        ' Compared to 6 decimal places; the CSV import leaves the coordinates unconverted.
        Assert.Equal(35.62, lstPnt.First(Function(r) r.id = "1").latlng.Lat, 6)
    End Sub

    <Fact>
    Public Sub ImportExcelListsSheetsAndConvertsToWorldGeodetic()
        Dim sSheets As String = ""
        ' The same rows are imported once per Excel format into separate tables. The datum
        ' conversion is switched on only for the .xlsx pass.
        For Each sExt As String In New String() {".xls", ".xlsx"}
            ' The suffixes "xls" and "xlsx" keep the two passes from using the same table name.
            Dim sTable As String = "店舗" & sExt.Substring(1)
            Dim lstMsg As List(Of String) = Import(MakeFile("店舗" & sExt), _
                Sub(f)
                    sSheets = String.Join(",", f.cmbSheet.Items.Cast(Of Object).Select(Function(o) o.ToString))
                    ' Index 1 is the data sheet, because MakeFile puts the memo sheet first.
                    f.cmbSheet.SelectedIndex = 1
                    f.txtTable.Text = sTable
                    f.chkConvert.Checked = (sExt = ".xlsx")
                    f.cmdImport.PerformClick()
                End Sub)
            Assert.Empty(lstMsg)
            Assert.Equal("メモ,店舗", sSheets)
            Assert.Contains(sTable, frm.toolUserTable.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Equal(3, UserPoints(sTable).Count)
        Next
        '世界測地系への変換（緯度を先に変換し、経度はその緯度で変換する）
        Dim llXls As ResearchDataMap.mdlProjection.LatLng = UserPoints("店舗xls").First(Function(r) r.id = "1").latlng
        Dim llXlsx As ResearchDataMap.mdlProjection.LatLng = UserPoints("店舗xlsx").First(Function(r) r.id = "1").latlng
        ' The .xls table was imported with conversion off, so its latitude stays exactly the raw
        ' 35.62.
        Assert.Equal(35.62, llXls.Lat, 6)
        ' The expected latitude is built from the raw latitude and longitude, 35.62 and 139.65.
        Dim dLat As Double = 35.62 - 35.62 * 0.00010695 + 139.65 * 0.000017464 + 0.0046017
        Assert.Equal(dLat, llXlsx.Lat, 6)
        ' The longitude formula takes dLat, the already converted latitude, rather than 35.62, so
        ' converting in the other order would give a different expected value.
        Assert.Equal(139.65 - dLat * 0.000046038 - 139.65 * 0.000083043 + 0.01004, llXlsx.Lng, 6)
    End Sub

    <Fact>
    Public Sub ImportChecksRefuseBadInput()
        ' Two rows share ID 1, and the second row's latitude of 95.0 is out of range, so a single
        ' attempt must fail both checks.
        Dim sBad As String = MakeFile("不正.csv", New Object()() { _
            New Object() {"ID", "名称", "緯度", "経度"}, _
            New Object() {1, "店A", 35.62, 139.65}, _
            New Object() {1, "店B", 95.0, 139.68}})
        ' One window handles three attempts, each adding one message; cmdClose then ends the
        ' window without importing.
        Dim lstMsg As List(Of String) = Import(sBad, _
            Sub(f)
                f.cmdImport.PerformClick()              '重複ID・範囲外の緯度
                f.txtTable.Text = "マンションデータ"
                f.cmdImport.PerformClick()              '使用中のテーブル名
                f.txtTable.Text = ""
                f.cmdImport.PerformClick()              '未指定
                f.cmdClose.PerformClick()
            End Sub)
        ' Exactly one message per click, so all the checks of one attempt are combined into a
        ' single message box.
        Assert.Equal(3, lstMsg.Count)
        Assert.Contains("IDフィールドの値が一意ではありません", lstMsg(0))
        Assert.Contains("緯度経度フィールドが条件を満たしていません", lstMsg(0))
        ' The first attempt's message holds only the data errors and no table-name error.
        Assert.DoesNotContain("このテーブル名", lstMsg(0))
        ' "マンションデータ" is the apartment table already on the map, so that name counts as in use.
        Assert.Contains("このテーブル名は既に使われています", lstMsg(1))
        ' An empty table name yields only the missing-item message, with its trailing newline, and
        ' no data checks.
        Assert.Equal("指定されていない項目があります" & vbNewLine, lstMsg(2))
        '数値でない緯度（Jet ではデータ型の不一致）
        lstMsg = Import(MakeFile("文字.csv", New Object()() { _
            New Object() {"ID", "名称", "緯度", "経度"}, _
            New Object() {1, "店A", 35.62, 139.65}, _
            New Object() {2, "店B", "abc", 139.68}}), _
            Sub(f)
                f.cmdImport.PerformClick()
                f.cmdClose.PerformClick()
            End Sub)
        ' A non-numeric latitude is reported with the same message as an out-of-range latitude,
        ' and nothing else.
        Assert.Equal({"緯度経度フィールドが条件を満たしていません"}, lstMsg)
        ' A refused import adds no layer, and no table of that name can be read through the system
        ' connection.
        Assert.Equal(0, frm.toolUserTable.Items.Count)
        Assert.Null(ResearchDataMap.mdlOledb.OledbGetDataTable(ResearchDataMap.mdlConst.cn, "SELECT * FROM [文字]"))
    End Sub

    <Fact>
    Public Sub AlternativeImportKeepsDates()
        ' A date-time string column checks that ReImportUserData stores a date value that reads
        ' back with its time.
        Dim sFile As String = MakeFile("開店.csv", New Object()() { _
            New Object() {"ID", "開店日", "緯度", "経度"}, _
            New Object() {1, "2024/01/05 09:30", 35.62, 139.65}})
        ' A second connection of the same type as the system connection, opened on the user
        ' database, is what the alternative import writes to and what the value is read back
        ' through.
        Dim cnUser As Object = Activator.CreateInstance(ResearchDataMap.mdlConst.cn.GetType)
        ResearchDataMap.mdlOledb.OpenConnection(cnUser, ResearchDataMap.mdlConst.gstrUserPath)
        '別の方式のインポート（トランザクションは引数で返る）
        Dim args() As Object = {cnUser, Nothing, sFile, "開店.csv", "開店"}
        Dim lstMsg As New List(Of String)
        ' Every dialog shown is recorded and closed with OK; the assert that follows requires that
        ' there were none.
        OnDialog(Sub() Assert.True(CallPrivate(frm, "ReImportUserData", args)), _
                 Sub(f)
                     lstMsg.Add(MessageText(f))
                     f.DialogResult = DialogResult.OK
                 End Sub)
        Assert.Empty(lstMsg)
        ' Late-bound Commit on the returned transaction, done before reading the value back and
        ' closing the connection.
        args(1).Commit()
        ' CDate must give the exact date and time from the file, so a value that lost its time
        ' would fail here.
        Assert.Equal(#1/5/2024 9:30:00 AM#, CDate(ResearchDataMap.mdlOledb.OledbGetValue(cnUser, "開店", "開店日")))
        ResearchDataMap.mdlOledb.CloseConnection(cnUser)
    End Sub

End Class
