Imports ResearchDataMap

''' <summary>
''' 共通モジュールの規則（WHERE 句、コンボの一致、リンクテーブル）
''' </summary>
Public Class ModuleTests
    Inherits MainFormTest

    <Fact>
    Public Sub CheckAddWhereMakesWhereClause()
        Assert.Equal("", mdlLibrary.CheckAddWhere(""))
        Assert.Equal("WHERE [ID] = 'M001'", mdlLibrary.CheckAddWhere("[ID] = 'M001'"))
        Assert.Equal("WHERE [ID] = 'M001'", mdlLibrary.CheckAddWhere("WHERE [ID] = 'M001'"))
        '呼び出し元：条件付きの値取得
        Assert.Equal("ルミエール三軒茶屋", mdlOledb.OledbGetValue(mdlConst.cn, "マンションデータ", "物件名", "[ID] = 'M002'"))
    End Sub

    <Fact>
    Public Sub ComboSelectedIndexMatchesWholeOrPart()
        Dim cmb As New ComboBox
        Dim items(2) As clsItem
        For i As Integer = 0 To 2
            items(i) = New clsItem
        Next
        items(0).SetValue("物件ID", "ID列")
        items(1).SetValue("北緯", "緯度(度)")
        items(2).SetValue("緯度", "緯度")
        mdlComboListbox.SetComboItem(cmb, items)
        Assert.Equal(2, mdlComboListbox.GetComboSelectedIndex(cmb, "緯度", EnumComboItem.Content, False))
        Assert.Equal(1, mdlComboListbox.GetComboSelectedIndex(cmb, "緯度", EnumComboItem.Content, True))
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
        Assert.False(mdlOledb.OledbExistTable(mdlConst.cn, "地点"))
        Assert.True(mdlAdox.adoxCreateLinkTable("地点"))
        Assert.Equal(2, mdlOledb.OledbGetRecordCount(mdlConst.cn, "[地点]"))
        Assert.True(mdlAdox.adoxDeleteLinkTable("地点"))
        Assert.False(mdlOledb.OledbExistTable(mdlConst.cn, "地点"))
        Assert.False(mdlAdox.adoxDeleteLinkTable("地点"))
    End Sub

End Class
