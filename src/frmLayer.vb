' Manages the layer list stored in sysLayer. The grid shows the layers in Sort order and lets the
' user edit their flags, reorder them, delete them and change each layer's display settings. On
' load, the grid is bound to a DataTable filled through the shared adapter mda, and a parallel
' typUserData array is built from sysUserTable with one entry per layer, matched by layer ID
' rather than by grid position. The detail button edits array entries in memory; OK writes the
' flagged entries back in one transaction and then pushes the grid edits through the adapter.
' Deleting a layer drops its table, removes its rows under a second transaction and trims the
' array, and UserCancel and LayerDelete expose the outcome.
Imports System.Data.OleDb

Public Class frmLayer

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True only by the close button, so closing through OK or the window leaves it False.
    ''' </summary>
    Private _Cancel As Boolean
    ''' <summary>
    ''' Becomes True only after DeleteLayer has committed both transactions. A refused delete of the
    ''' protected layer leaves it unchanged.
    ''' </summary>
    Private _LayerDelete As Boolean

    ''' <summary>
    ''' Shared by SetLayerGrid, which fills mdt through it, and DataGridUpdate, which writes mdt
    ''' back through it, so the same adapter must be used for both calls.
    ''' </summary>
    Private mda As OleDbDataAdapter = New OleDbDataAdapter()
    Private mdt As DataTable
    ''' <summary>
    ''' Holds the ID of the row last clicked, kept as a string, so that the Sorted handler can pass
    ''' it on after a sort.
    ''' </summary>
    Private mstrSelectID As String

    ''' <summary>
    ''' Indexed by load order, but always looked up through GetUserDataIndex by ID, because
    ''' reordering and deleting change the grid's row positions.
    ''' </summary>
    Private mtypUserData() As typUserData

    Public Structure typUserData
        Dim ID As Integer
        Dim TableName As String
        Dim PlotColor As Integer
        Dim PlotSize As Integer
        Dim FontName As String
        Dim FontColor As Integer
        Dim FontSize As Integer
        Dim LabelColor As Integer
        Dim FieldCaption As String
        Dim FieldPersonal As String

        ''' <summary>
        ''' Marks an entry to be written back by UpdateUserDataParam. This form never sets it; it
        ''' can only change when cmdDetail_Click copies back the detail dialog's UserData.
        ''' </summary>
        Dim Update As Boolean
    End Structure

#Region "プロパティ"
    Public ReadOnly Property UserCancel() As Boolean
        Get
            Return _Cancel
        End Get
    End Property

    Public ReadOnly Property LayerDelete() As Boolean
        Get
            Return _LayerDelete
        End Get
    End Property
#End Region

#Region "ボタン処理"
    ''' ====================================================================
    ''' <summary>クローズボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdClose_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Records that the user chose to close the form without saving.
        _Cancel = True
        Me.Close()
    End Sub


    ''' ====================================================================
    ''' <summary>ロード処理</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub frmLayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The grid must be loaded first, because SetArrayUserData sizes the array from
        ' mdt.Rows.Count and reads each row's ID.
        SetLayerGrid()
        SetArrayUserData()
    End Sub

    ''' ====================================================================
    ''' <summary>レイヤ用DataGrid設定</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub SetLayerGrid()
        Dim strSqlCmd As String

        strSqlCmd = "SELECT * FROM [sysLayer] ORDER BY [Sort]"
        ' Passes mda along with the query, so that the same adapter can later generate and run the
        ' UPDATE in DataGridUpdate.
        mdt = OledbGetDataTableEX(cn, strSqlCmd, mda)

        With dgvLayer
            .DataSource = mdt

            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightSlateGray

            ' ID and TableName identify the layer and are locked, which leaves only the flag
            ' columns editable by hand.
            .Columns("ID").ReadOnly = True
            .Columns("TableName").ReadOnly = True

            ' Sort stays in the bound table, because MoveLayerOrder swaps its values and
            ' DataGridUpdate saves them, but the user never sees it.
            .Columns("Sort").Visible = False

            ' The four visible widths add up to 85% of the grid's width, leaving room for the row
            ' header and scroll bar.
            .Columns("ID").Width = CInt(.Width * 0.1)
            .Columns("TableName").Width = CInt(.Width * 0.55)
            .Columns("ViewFlg").Width = CInt(.Width * 0.1)
            .Columns("LabelFlg").Width = CInt(.Width * 0.1)
        End With

        SetDataGridViewHeaderText()
    End Sub

    ''' ====================================================================
    ''' <summary>DataGridViewのヘッダーテキスト変更</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub SetDataGridViewHeaderText()
        With dgvLayer
            For i As Integer = 0 To .ColumnCount - 1
                ' Columns not listed here, such as ID, keep their field name as the header.
                Select Case .Columns(i).Name
                    Case "TableName"
                        .Columns(i).HeaderText = "レイヤー名"
                    Case "ViewFlg"    '表示
                        .Columns(i).HeaderText = "表示"
                    Case "LabelFlg"   'ラベル
                        .Columns(i).HeaderText = "ラベル"
                    Case Else
                End Select
            Next i
        End With
    End Sub

    ''' ====================================================================
    ''' <summary>レイヤー毎の配列初期設定</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub SetArrayUserData()
        ' With n layer rows, ReDim to n - 1 gives exactly n entries. With no rows, ReDim to -1
        ' gives an empty array and the loop does not run.
        ReDim mtypUserData(mdt.Rows.Count - 1)

        Dim strSqlCmd As String
        Dim dt As DataTable

        For i As Integer = 0 To mtypUserData.Length - 1
            ' Issues one query per layer. The ID is formatted as an integer, so no quoting is
            ' needed.
            strSqlCmd = "SELECT * FROM [sysUserTable] WHERE [ID] = " & CInt(mdt.Rows(i)("ID"))

            dt = OledbGetDataTable(cn, strSqlCmd)
            ' Every entry carries its layer's ID, so GetUserDataIndex finds it. A layer with no
            ' sysUserTable row keeps a default entry otherwise: string fields Nothing.
            mtypUserData(i).ID = CInt(mdt.Rows(i)("ID"))
            If dt.Rows.Count > 0 Then
                With mtypUserData(i)
                    .ID = dt.Rows(0)("ID")
                    .TableName = dt.Rows(0)("TableName")
                    .PlotColor = dt.Rows(0)("PlotColor")
                    .PlotSize = dt.Rows(0)("PlotSize")
                    .FontName = dt.Rows(0)("FontName")
                    .FontColor = dt.Rows(0)("FontColor")
                    .FontSize = dt.Rows(0)("FontSize")
                    .LabelColor = dt.Rows(0)("LabelColor")
                    .FieldCaption = dt.Rows(0)("CaptionField")
                    .FieldPersonal = dt.Rows(0)("PersonalField")
                End With
            End If
            ' Each per-layer table is disposed inside the loop, so only one is held at a time.
            dt.Dispose()
        Next i
    End Sub

    ''' ====================================================================
    ''' <summary>適用ボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdOK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Display settings are saved first; if that fails, its transaction is rolled back, the
        ' grid edits are not saved and the form stays open.
        If UpdateUserDataParam() = False Then
            MessageBox.Show("更新時にエラーが発生しました")
            Exit Sub
        End If

        DataGridUpdate()

        ' Closing here leaves _Cancel False, so callers see a confirmed close.
        Me.Close()
    End Sub

    ''' ====================================================================
    ''' <summary>Gridのデータを更新</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub DataGridUpdate()
        Dim cb As OleDbCommandBuilder = New OleDbCommandBuilder(mda)

        ' Commits any cell still being edited into mdt; without this, the last change in the grid
        ' would be missed by Update.
        BindingContext(mdt).EndCurrentEdit()
        ' The command builder derives the UPDATE from the adapter's select command. Requesting it
        ' here builds it before Update runs.
        cb.GetUpdateCommand()
        ' Writes only the rows whose state changed in mdt, which covers edited flags and the Sort
        ' values swapped by MoveLayerOrder.
        mda.Update(mdt)
    End Sub

    ''' ====================================================================
    ''' <summary>行情報チェック終了</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub dgvLayer_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLayer.RowValidated
    End Sub

    ''' ====================================================================
    ''' <summary>行情報のチェック</summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub dgvLayer_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvLayer.RowValidating
        Dim dgv As DataGridView = CType(sender, DataGridView)

        With dgv
            ' Rows without uncommitted edits are not checked.
            If .IsCurrentRowDirty = False Then
                Exit Sub
            End If

            ' Compares the row against the same fixed layer name that DeleteLayer refuses to
            ' remove, together with its ViewFlg value.
            If CStr(.Rows(e.RowIndex).Cells("TableName").Value) = "マンションデータ" And _
                CBool(.Rows(e.RowIndex).Cells("ViewFlg").Value) = False Then
            End If
        End With
    End Sub

    ''' ====================================================================
    ''' <summary>DataGridの行選択終了</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub dgvLayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvLayer.Click
        ' Remembers the clicked row's ID so that the Sorted handler can pass it on.
        mstrSelectID = dgvLayer.CurrentRow.Cells("ID").Value
    End Sub

    ''' ====================================================================
    ''' <summary>DataGridの行を入れ替えたあと実行</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub dgvLayer_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvLayer.Sorted
        ' Runs after every sort, including the one MoveLayerOrder triggers, passing the last
        ' clicked ID and "ID" as the key column.
        SyncSortedDataGrid(dgvLayer, mstrSelectID, "ID")
    End Sub
#End Region

#Region "削除処理"
    ''' ====================================================================
    ''' <summary>削除ボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If IsNothing(dgvLayer.CurrentRow) Then Exit Sub

        ' Only an explicit No cancels; any other answer continues with the deletion.
        If MessageBox.Show("レイヤを削除すると元に戻せません。" & vbCrLf & "本当に削除しますか", _
                            "削除", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        ' On success the grid is reloaded from sysLayer, while the array was already trimmed
        ' inside DeleteLayer rather than rebuilt.
        If DeleteLayer() Then
            SetLayerGrid()
        Else
            MessageBox.Show("ユーザーテーブルを削除できませんでした")
        End If
    End Sub

    ''' ====================================================================
    ''' <summary>レイヤーの削除</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Function DeleteLayer() As Boolean
        ' This local cn shadows the shared connection for the whole function, which is why the
        ' shared one is written as mdlConst.cn below.
        Dim cn As OleDbConnection = New OleDbConnection()
        Dim nID As Integer
        Dim strSqlCmd As String
        Dim strTable As String
        Dim trUser As OleDbTransaction
        Dim cnTrans As OleDbTransaction
        ' Opens a separate connection to the user database, which holds the layer's own data
        ' table.
        If OpenConnection(cn, gstrUserPath, gstrUserPass) = False Then
            MessageBox.Show("ユーザーテーブルに接続出来ません")
            Exit Function
        End If

        nID = dgvLayer.CurrentRow.Cells("ID").Value
        strTable = dgvLayer.CurrentRow.Cells("TableName").Value
        ' The protected layer needs both ID 0 and its fixed name. Returning True here makes the
        ' caller reload the grid without showing an error, but the array and _LayerDelete are left
        ' alone.
        If nID = 0 And strTable = "マンションデータ" Then
            MessageBox.Show("このテーブルは削除できません")
            CloseConnection(cn)
            Return True
        End If

        ' The DROP stays uncommitted until the very end, so a later failure can still undo it
        ' through trUser.
        trUser = cn.BeginTransaction
        'ユーザパスから削除(トランザクション反映)
        strSqlCmd = "DROP TABLE [" & strTable & "]"
        If OledbCommandExecute(cn, strSqlCmd, trUser) = False Then
            trUser.Rollback()
            CloseConnection(cn)
            Exit Function
        End If

        'マンションパスから削除（以下の失敗時は接続を閉じ、未確定の DROP も戻す）
        cnTrans = mdlConst.cn.BeginTransaction
        If adoxDeleteLinkTable(strTable) = False Then
            cnTrans.Rollback()
            CloseConnection(cn)
            Exit Function
        End If

        'sysUserTable から削除
        strSqlCmd = "DELETE * FROM [sysUserTable] WHERE [TableName] = '" & Replace(strTable, "'", "''") & "'"
        If OledbCommandExecute(mdlConst.cn, strSqlCmd, cnTrans) = False Then
            cnTrans.Rollback()
            CloseConnection(cn)
            Exit Function
        End If

        'sysLayerから削除
        strSqlCmd = "DELETE * FROM [sysLayer] WHERE [TableName] = '" & Replace(strTable, "'", "''") & "'"
        If OledbCommandExecute(mdlConst.cn, strSqlCmd, cnTrans) = False Then
            cnTrans.Rollback()
            CloseConnection(cn)
            Exit Function
        End If

        'sysLabelから削除
        strSqlCmd = "DELETE * FROM [sysLabel] WHERE [TableName] = '" & Replace(strTable, "'", "''") & "'"
        If OledbCommandExecute(mdlConst.cn, strSqlCmd, cnTrans) = False Then
            cnTrans.Rollback()
            CloseConnection(cn)
            Exit Function
        End If


        ' The shared transaction is committed before the user-database transaction. Only after
        ' both commits is the array changed.
        cnTrans.Commit()
        trUser.Commit()
        CloseConnection(cn)

        '配列から該当テーブルを削除
        UserDataArrayRemove(GetUserDataIndex(nID))

        _LayerDelete = True

        Return True
    End Function

    '配列のID情報から番号を取得
    Private Function GetUserDataIndex(ByVal nID As Integer) As Integer
        ' Returns the first matching index. If no entry has that ID, the function falls through
        ' and returns Integer's default of 0.
        For i As Integer = 0 To mtypUserData.Length - 1
            If mtypUserData(i).ID = nID Then
                Return i
            End If
        Next i
    End Function

    ''' ====================================================================
    ''' <summary>選択要素のみ削除</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub UserDataArrayRemove(ByVal deleteIndex As Integer)
        ' Shifts every later entry down by one. For example, with 4 entries and deleteIndex 1,
        ' entries 2 and 3 are copied to positions 1 and 2.
        Array.Copy(mtypUserData, deleteIndex + 1, mtypUserData, deleteIndex, mtypUserData.Length - deleteIndex - 1)
        ' Shrinks the array by one, dropping the now-duplicated last slot. With 4 entries, the new
        ' upper bound is 2; with 1 entry, the array becomes empty.
        ReDim Preserve mtypUserData(mtypUserData.Length - 2)
    End Sub

    ''' ====================================================================
    ''' <summary>DB登録済みの情報を更新</summary>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Function UpdateUserDataParam() As Boolean
        Dim strSqlCmd As String
        Dim cnTrans As OleDbTransaction
        ' All UPDATEs run on the shared cn in one transaction, so either every flagged entry is
        ' saved or none is.
        cnTrans = cn.BeginTransaction

        For i As Integer = 0 To mtypUserData.Length - 1
            If mtypUserData(i).Update = True Then
                ' String fields have their apostrophes doubled, while numeric fields are
                ' concatenated as they are. Only the row whose ID matches the entry is updated.
                strSqlCmd = "UPDATE [sysUserTable] SET " & _
                                "[CaptionField] = '" & Replace(mtypUserData(i).FieldCaption, "'", "''") & "', " & _
                                "[PersonalField] = '" & Replace(mtypUserData(i).FieldPersonal, "'", "''") & "', " & _
                                "[PlotColor] = " & mtypUserData(i).PlotColor & ", " & _
                                "[PlotSize] = " & mtypUserData(i).PlotSize & ", " & _
                                "[FontName] = '" & Replace(mtypUserData(i).FontName, "'", "''") & "', " & _
                                "[FontColor] = " & mtypUserData(i).FontColor & ", " & _
                                "[FontSize] = " & mtypUserData(i).FontSize & ", " & _
                                "[LabelColor] = " & mtypUserData(i).LabelColor & " " & _
                                "WHERE [ID] = " & mtypUserData(i).ID
                If OledbCommandExecute(cn, strSqlCmd, cnTrans) = False Then
                    cnTrans.Rollback()
                    ' Leaving through Exit Function returns Boolean's default of False, which
                    ' cmdOK_Click reports as an error.
                    Exit Function
                End If
            End If
        Next i

        ' If no entry is flagged, this commits an empty transaction and still returns True.
        cnTrans.Commit()
        Return True
    End Function

    ''' ====================================================================
    ''' <summary>詳細ボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetail.Click
        Dim frmDetail As frmLayerDetail = New frmLayerDetail
        Dim nIndex As Integer

        If IsNothing(dgvLayer.CurrentRow) Then Exit Sub

        ' 順序の変更で行の並びが読込時と変わるため、配列の位置はIDで求める
        nIndex = GetUserDataIndex(dgvLayer.CurrentRow.Cells("ID").Value)

        ' Hands the dialog a copy of the structure, so cancelling leaves the array unchanged.
        frmDetail.UserData = mtypUserData(nIndex)

        frmDetail.ShowDialog(Me)

        If frmDetail.UserCancel = True Then
            frmDetail.Dispose()
            Exit Sub
        End If
        ' Only a confirmed dialog writes the edited copy back into the same array slot.
        mtypUserData(nIndex) = frmDetail.UserData
        frmDetail.Dispose()
    End Sub

    ''' ====================================================================
    ''' <summary>↑ボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MoveLayerOrder(-1)
    End Sub

    ''' ====================================================================
    ''' <summary>↓ボタン押下</summary>
    ''' <param name="sender">呼び出し元</param>
    ''' <param name="e">イベント変数</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MoveLayerOrder(1)
    End Sub

    ''' ====================================================================
    ''' <summary>選択列をn個上下に移動</summary>
    ''' <param name="n">n個分移動</param>
    ''' <remarks></remarks>
    ''' ====================================================================
    Private Sub MoveLayerOrder(ByVal n As Integer)
        With dgvLayer
            Dim nCurrentRowSort, nTargetRowSort As Integer
            Dim nTargetRow As Integer

            If IsNothing(.CurrentRow) Then Exit Sub

            ' n is -1 for up and 1 for down. Moving past the first or last row leaves the grid
            ' unchanged.
            nTargetRow = .CurrentRow.Index + n
            If nTargetRow < 0 Or nTargetRow > .Rows.Count - 1 Then Exit Sub

            nCurrentRowSort = .Rows(.CurrentRow.Index).Cells("Sort").Value
            nTargetRowSort = .Rows(nTargetRow).Cells("Sort").Value

            ' Swaps the two Sort values. For example, if the current row at index 2 has Sort 30
            ' and the row at index 1 has Sort 20, moving up gives the current row 20 and the other
            ' row 30.
            .Rows(.CurrentRow.Index).Cells("Sort").Value = nTargetRowSort
            .Rows(nTargetRow).Cells("Sort").Value = nCurrentRowSort

            ' Re-sorting by Sort moves the swapped row into the target position. This also raises
            ' the Sorted event handled above.
            .Sort(.Columns("Sort"), System.ComponentModel.ListSortDirection.Ascending)

            ' After the sort, the moved row sits at nTargetRow, so the cursor and selection follow
            ' it there.
            .CurrentCell = .Rows(nTargetRow).Cells("ID")
            .Rows(nTargetRow).Selected = True
        End With
    End Sub
#End Region
End Class
