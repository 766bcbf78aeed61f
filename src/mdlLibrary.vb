Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

'----------------------------------------------------------------
'概要:共通ライブラリ
'----------------------------------------------------------------
Module mdlLibrary

    ''' <summary>
    ''' 条件式をWHERE句に変換（空文字はそのまま、WHEREで始まる場合もそのまま）
    ''' </summary>
    Public Function CheckAddWhere(ByVal swhr As String) As String
        If Trim(swhr) = "" Then Return ""
        ' The test ignores case and needs a space after WHERE. So "where x=1" is returned
        ' unchanged, while "x=1" becomes "WHERE x=1".
        If Trim(swhr).ToUpper.StartsWith("WHERE ") Then Return swhr
        Return "WHERE " & swhr
    End Function

    ''' <summary>
    ''' URLからJSONを取得し、"response"の内容を返す
    ''' </summary>
    Public Function GetJSONResponse(ByVal sUrl As String) As Dictionary(Of String, Object)
        Dim wc As New WebClient
        Dim sJson As String
        Dim jss As New JavaScriptSerializer
        Dim dicRet As Dictionary(Of String, Object)

        wc.Encoding = Encoding.UTF8
        sJson = wc.DownloadString(sUrl)
        wc.Dispose()

        dicRet = jss.Deserialize(Of Dictionary(Of String, Object))(sJson)
        ' Only the value under the top-level "response" key is returned, converted to a
        ' dictionary. If that key is missing, the lookup throws KeyNotFoundException.
        Return dicRet("response")
    End Function

End Module
