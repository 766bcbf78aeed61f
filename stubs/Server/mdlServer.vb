'----------------------------------------------------------------
'概要:代替サーバー(住所API geoapi/express.heartrails.com と地図タイルサーバーの代わり)
'      HttpListener で http://+:<ポート>/ を待ち受ける(ポートは第1引数、既定 18089)
'      住所APIへは http_proxy でこのサーバーを指すと、元のホスト名とパスのまま届く
'----------------------------------------------------------------
Module mdlServer

    Private Const DEFAULT_PORT As Integer = 18089   '既定のポート番号

#Region " 起動 "

    '***************************************************************
    'メイン処理(終了されるまで要求に応答し続ける)
    '***************************************************************
    Public Sub Main(ByVal args() As String)
        Dim nPort As Integer = DEFAULT_PORT

        If args.Length > 0 Then nPort = CInt(args(0))

        Call mdlAddressApi.LoadData(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AddressData.json"))

        Dim lsnServer As New HttpListener
        lsnServer.Prefixes.Add("http://+:" & nPort & "/")
        lsnServer.Start()
        Console.WriteLine("ResearchDataMapStub: http://+:" & nPort & "/")

        Do
            Call HandleRequest(lsnServer.GetContext())
        Loop
    End Sub

#End Region

#Region " 要求処理 "

    '***************************************************************
    '1件の要求への応答
    '***************************************************************
    Private Sub HandleRequest(ByVal ctxRequest As HttpListenerContext)
        Dim resAnswer As HttpListenerResponse = ctxRequest.Response

        Try
            Dim sPath As String = ctxRequest.Request.Url.AbsolutePath
            Dim sContentType As String = ""
            Dim bytBody() As Byte = Nothing

            If ctxRequest.Request.HttpMethod = "GET" Then
                ' Any GET to /api/json reaches the same address handler, whatever its Host header,
                ' so geoapi.heartrails.com and express.heartrails.com requests are not told apart
                ' here, unlike the real hosts, which each serve only their own methods.
                If sPath = "/api/json" Then
                    '住所API
                    Dim dicQuery As Dictionary(Of String, String) = GetQuery(ctxRequest.Request.Url.Query)
                    bytBody = Encoding.UTF8.GetBytes(mdlAddressApi.GetAnswer(dicQuery))
                    sContentType = "application/json; charset=utf-8"
                ElseIf sPath.StartsWith("/tiles/") Then
                    '地図タイル
                    bytBody = mdlTileServer.GetTileImage(sPath, sContentType)
                End If
            End If

            If bytBody Is Nothing Then
                resAnswer.StatusCode = 404
                bytBody = Encoding.UTF8.GetBytes("Not Found")
                sContentType = "text/plain; charset=utf-8"
            End If

            resAnswer.ContentType = sContentType
            resAnswer.ContentLength64 = bytBody.Length
            resAnswer.OutputStream.Write(bytBody, 0, bytBody.Length)
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Try
                resAnswer.StatusCode = 500
            Catch
                '応答を書き始めた後は状態コードを変えられない
            End Try
        Finally
            resAnswer.Close()
        End Try
    End Sub

    '***************************************************************
    'クエリ文字列の分解(値は UTF-8 として復号)
    '***************************************************************
    Private Function GetQuery(ByVal sQuery As String) As Dictionary(Of String, String)
        Dim dicQuery As New Dictionary(Of String, String)

        For Each sPair As String In sQuery.TrimStart("?"c).Split("&"c)
            If sPair = "" Then Continue For

            Dim nPos As Integer = sPair.IndexOf("="c)
            Dim sKey As String = sPair
            Dim sValue As String = ""
            If nPos >= 0 Then
                sKey = sPair.Substring(0, nPos)
                sValue = sPair.Substring(nPos + 1)
            End If

            dicQuery(Uri.UnescapeDataString(sKey.Replace("+", " "))) = Uri.UnescapeDataString(sValue.Replace("+", " "))
        Next

        GetQuery = dicQuery
    End Function

#End Region

End Module
