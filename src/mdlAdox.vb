'----------------------------------------------------------------
'概要:ADOXによるリンクテーブル操作
'----------------------------------------------------------------
Module mdlAdox

    ''' <summary>
    ''' ユーザーデータベースのテーブルをシステムデータベースに同名でリンク
    ''' </summary>
    Public Function adoxCreateLinkTable(ByVal sTable As String) As Boolean
        ' Returns True only after Append succeeds. On any error, a message box shows the exception
        ' text and the function returns the Boolean default, False.
        Dim cat As New ADOX.Catalog
        Dim tbl As New ADOX.Table

        Try
            cat.ActiveConnection = GetAdoxConnectionString()

            tbl.Name = sTable
            tbl.ParentCatalog = cat
            ' The link points at the user database file and at its table of the same name, and
            ' opens that file with the user database password.
            tbl.Properties("Jet OLEDB:Link Datasource").Value = gstrUserPath
            tbl.Properties("Jet OLEDB:Link Provider String").Value = "MS Access;PWD=" & gstrUserPass
            tbl.Properties("Jet OLEDB:Remote Table Name").Value = sTable
            tbl.Properties("Jet OLEDB:Create Link").Value = True

            cat.Tables.Append(tbl)
            adoxCreateLinkTable = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Runs on both success and failure, so the catalog's connection is always released
            ' before returning.
            cat.ActiveConnection = Nothing
        End Try
    End Function

    ''' <summary>
    ''' リンクテーブルの削除
    ''' </summary>
    Public Function adoxDeleteLinkTable(ByVal sTable As String) As Boolean
        Dim cat As New ADOX.Catalog

        ' Any error, such as an unknown table name, is swallowed without a message, so callers
        ' learn of a failure only from the False result.
        Try
            cat.ActiveConnection = GetAdoxConnectionString()
            cat.Tables.Delete(sTable)
            adoxDeleteLinkTable = True
        Catch ex As Exception
        Finally
            cat.ActiveConnection = Nothing
        End Try
    End Function

    'システムデータベースの接続文字列
    Private Function GetAdoxConnectionString() As String
        ' The path is wrapped in double quotes so that a folder name containing spaces or
        ' semicolons is still read as one Data Source value.
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & gstrSystemPath & """;Jet OLEDB:Database Password=" & gstrSystemPass
    End Function

End Module
