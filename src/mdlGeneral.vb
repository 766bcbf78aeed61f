'----------------------------------------------------------------
'概要:汎用処理
'----------------------------------------------------------------
Module mdlGeneral

    ''' <summary>
    ''' 指定IDの行を選択行・表示行にする（該当行がない場合は何もしない）
    ''' </summary>
    Public Sub SyncSortedDataGrid(ByVal dgv As DataGridView, ByVal sID As String, ByVal sField As String)
        Dim row As DataGridViewRow

        If sID = "" Or sField = "" Then Exit Sub
        If Not dgv.Columns.Contains(sField) Then Exit Sub

        ' Rows are scanned in the grid's current display order, which may be sorted, and only the
        ' first row whose cell text equals sID is selected.
        For Each row In dgv.Rows
            If CStr(row.Cells(sField).Value) = sID Then
                '非表示列のセルは選択できないため、その場合は先頭の表示列
                If dgv.Columns(sField).Visible Then
                    dgv.CurrentCell = row.Cells(sField)
                Else
                    ' First needs at least one visible cell in the row; with none, it throws
                    ' InvalidOperationException.
                    dgv.CurrentCell = row.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                End If
                row.Selected = True
                ' Scrolls the grid so that the found row becomes the topmost displayed row.
                dgv.FirstDisplayedScrollingRowIndex = row.Index
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' テキストの数値化（空文字は0）
    ''' </summary>
    Public Function Nzf(ByVal vVal As Object) As Double
        If IsNothing(vVal) OrElse IsDBNull(vVal) OrElse Trim(vVal) = "" Then Return 0
        ' For example, "1,000" passes IsNumeric and becomes 1000, while "12abc" fails it and Val
        ' reads the leading digits as 12.
        If IsNumeric(vVal) Then Return CDbl(vVal)  '桁区切りのある数値（1,000）も読む
        Return Val(vVal)
    End Function

    ''' <summary>
    ''' 文字列配列から指定要素を削除
    ''' </summary>
    Public Sub ArrayRemove(ByRef arr() As String, ByVal nIndex As Integer)
        Dim i As Integer

        ' Shifts every later element one place left and then drops the last slot. Removing index 0
        ' from {"a","b","c"} leaves {"b","c"}; removing from a one-element array leaves an empty
        ' array.
        For i = nIndex To UBound(arr) - 1
            arr(i) = arr(i + 1)
        Next
        ReDim Preserve arr(UBound(arr) - 1)
    End Sub

End Module
