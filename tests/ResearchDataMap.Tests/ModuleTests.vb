Imports ResearchDataMap

''' <summary>
''' 共通モジュールの規則（WHERE 句と引用符、コンボの一致、リンクテーブル、進捗画面）
''' </summary>
Public Class ModuleTests
    Inherits MainFormTest

    <Fact>
    Public Sub CheckAddWhereMakesWhereClause()
        ' An empty condition stays empty, a bare condition gets WHERE in front, and one already
        ' starting with WHERE is kept as it is.
        Assert.Equal("", mdlLibrary.CheckAddWhere(""))
        Assert.Equal("WHERE [ID] = 'M001'", mdlLibrary.CheckAddWhere("[ID] = 'M001'"))
        Assert.Equal("WHERE [ID] = 'M001'", mdlLibrary.CheckAddWhere("WHERE [ID] = 'M001'"))
        '呼び出し元：条件付きの値取得
        Assert.Equal("ルミエール三軒茶屋", mdlOledb.OledbGetValue(mdlConst.cn, "マンションデータ", "物件名", "[ID] = 'M002'"))
        '文字列の中の引用符
        Assert.Null(mdlOledb.OledbGetValue(mdlConst.cn, "マンションデータ", "ID", "[物件名] = " & mdlOledb.OledbQuotedString("O'Brien", mdlConst.cn, "マンションデータ", "物件名")))
    End Sub

    <Fact>
    Public Sub ProgressDialogShowsAboveMinimumAndDisposesSafely()
        ' Disposing without ever showing must not throw.
        Call New ProgressDialog().Dispose()
        Dim dlg As New ProgressDialog With {.Minimum = 5, .Maximum = 10}
        'ウィンドウマネージャーの無い X では Activated が来ないため、表示された画面で起こす
        Dim thActivate As New Threading.Thread( _
            Sub()
                Dim f As Form = Nothing
                ' Polls every 50 ms until the private form exists, has a handle and is visible.
                Do While f Is Nothing OrElse Not (f.IsHandleCreated AndAlso f.Visible)
                    Threading.Thread.Sleep(50)
                    f = GetPrivate(dlg, "mForm")
                Loop
                ' OnActivated is raised on the form's own thread through Invoke.
                f.Invoke(New MethodInvoker(Sub() CallPrivate(f, "OnActivated", EventArgs.Empty)))
            End Sub) With {.IsBackground = True}
        thActivate.Start()
        dlg.Show(frm)
        dlg.Dispose()
        ' A second Dispose must be harmless.
        dlg.Dispose()
        '画面のスレッドの終了を待つ（画面の後始末とテストの後始末を重ねない）
        CType(GetPrivate(dlg, "mThread"), Threading.Thread).Join()
    End Sub

    <Fact>
    Public Sub ComboSelectedIndexMatchesWholeOrPart()
        Dim cmb As New ComboBox
        Dim items(2) As clsItem
        For i As Integer = 0 To 2
            items(i) = New clsItem
        Next
        ' The first argument is matched with EnumComboItem.Value and the second with Content.
        items(0).SetValue("物件ID", "ID列")
        items(1).SetValue("北緯", "緯度(度)")
        items(2).SetValue("緯度", "緯度")
        mdlComboListbox.SetComboItem(cmb, items)
        ' A whole match finds item 2, while a partial match takes the first item containing the
        ' text, item 1.
        Assert.Equal(2, mdlComboListbox.GetComboSelectedIndex(cmb, "緯度", EnumComboItem.Content, False))
        Assert.Equal(1, mdlComboListbox.GetComboSelectedIndex(cmb, "緯度", EnumComboItem.Content, True))
        ' "ID" appears only inside "物件ID", so only the partial match finds it.
        Assert.Equal(0, mdlComboListbox.GetComboSelectedIndex(cmb, "ID", EnumComboItem.Value, True))
        Assert.Equal(-1, mdlComboListbox.GetComboSelectedIndex(cmb, "ID", EnumComboItem.Value, False))
    End Sub

    <Fact>
    Public Sub LinkTableIsSeenThroughCnUntilDeleted()
        Using cnUser As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & mdlConst.gstrUserPath)
            cnUser.Open()
            Dim cmd As Mono.Data.Sqlite.SqliteCommand = cnUser.CreateCommand
            cmd.CommandText = "CREATE TABLE [地点] ([ID] TEXT); INSERT INTO [地点] VALUES ('a'), ('b')"
            cmd.ExecuteNonQuery()
        End Using
        ' The table cannot be seen through the system connection before it is linked.
        Assert.False(mdlOledb.OledbExistTable(mdlConst.cn, "地点"))
        Assert.True(mdlAdox.adoxCreateLinkTable("地点"))
        ' The two rows are counted through the link.
        Assert.Equal(2, mdlOledb.OledbGetRecordCount(mdlConst.cn, "[地点]"))
        Assert.True(mdlAdox.adoxDeleteLinkTable("地点"))
        Assert.False(mdlOledb.OledbExistTable(mdlConst.cn, "地点"))
        ' Deleting a link that no longer exists returns False.
        Assert.False(mdlAdox.adoxDeleteLinkTable("地点"))
    End Sub

End Class
