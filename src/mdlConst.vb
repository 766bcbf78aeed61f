Imports System.Data.OleDb

'----------------------------------------------------------------
'概要:共通定数・共通変数
'----------------------------------------------------------------
Module mdlConst

    'システムデータベース（プログラムのフォルダ）
    Public ReadOnly gstrSystemPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "ResearchDataMap.mdb")
    ''' <summary>
    ''' Appended as the Jet OLEDB:Database Password when mdlAdox opens the system database.
    ''' </summary>
    Public Const gstrSystemPass As String = ""

    'ユーザーデータベース（インポートしたテーブルを保持）
    Public ReadOnly gstrUserPath As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "UserData.mdb")
    ''' <summary>
    ''' Passed as PWD in the link provider string when a user table is linked, so the link can open
    ''' the user file.
    ''' </summary>
    Public Const gstrUserPass As String = ""

    'システムデータベースへの接続（起動時に開き、終了時に閉じる）
    Public cn As New OleDbConnection

    '選択中の地図スタイル
    Public gtypMapStyle As frmMain.typMapStyle
    Public gblnReverse As Boolean

    'モードレスフォーム
    Public gFormAddress As frmAddress
    Public gFormSearchProperty As frmSearchProperty
    Public gFormFilterUserData As frmFilterUserData

End Module
