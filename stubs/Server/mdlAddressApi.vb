'----------------------------------------------------------------
'概要:住所API(geoapi.heartrails.com / express.heartrails.com の /api/json)の代替
'      AddressData.json の都道府県・町・沿線・駅から、クエリに合うものを求めて
'      {"response": {...}} で返す
'----------------------------------------------------------------
Module mdlAddressApi

    Private Const SEARCH_RADIUS_KM As Double = 5.0  '位置検索で町を探す半径(km)
    Private Const EARTH_RADIUS_KM As Double = 6371.0 '地球の半径(km)

    Private mdicData As Dictionary(Of String, Object)   'AddressData.json の内容

#Region " データ読込 "

    '***************************************************************
    'データファイルの読込
    '***************************************************************
    Public Sub LoadData(ByVal sFile As String)
        Dim jss As New JavaScriptSerializer
        mdicData = jss.Deserialize(Of Dictionary(Of String, Object))(File.ReadAllText(sFile, Encoding.UTF8))
    End Sub

#End Region

#Region " 応答 "

    '***************************************************************
    'クエリに対する応答 JSON の作成
    '  該当なしのとき、呼出し側が ContainsKey で確かめる駅・位置検索はキーを省く
    '  一覧をそのまま読む都道府県・市区町村・町・沿線は空の一覧を返す
    '***************************************************************
    Public Function GetAnswer(ByVal dicQuery As Dictionary(Of String, String)) As String
        Dim dicRes As New Dictionary(Of String, Object)
        Dim arrList As ArrayList

        ' Methods of the geo API and the express API are answered from this one dispatch, whatever
        ' host the request named, and every answer comes only from the loaded AddressData.json,
        ' unlike the public services, which answer from their own full data.
        Select Case GetValue(dicQuery, "method")
            Case "getPrefectures"
                dicRes("prefecture") = mdicData("prefecture")

            Case "getCities"
                dicRes("location") = GetCities(GetValue(dicQuery, "prefecture"))

            Case "getTowns"
                dicRes("location") = GetTowns(GetValue(dicQuery, "prefecture"), GetValue(dicQuery, "city"))

            Case "searchByGeoLocation"
                Dim dblX As Double, dblY As Double
                If Double.TryParse(GetValue(dicQuery, "x"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblX) And _
                   Double.TryParse(GetValue(dicQuery, "y"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblY) Then
                    arrList = SearchTowns(dblX, dblY)
                    If arrList.Count > 0 Then dicRes("location") = arrList
                Else
                    dicRes("error") = "x と y (経度・緯度)を指定してください"
                End If

            Case "getLines"
                dicRes("line") = GetLines(GetValue(dicQuery, "area"))

            Case "getStations"
                arrList = GetStations(GetValue(dicQuery, "line"), GetValue(dicQuery, "name"))
                If arrList.Count > 0 Then dicRes("station") = arrList

            Case Else
                dicRes("error") = "method が正しくありません"
        End Select

        Dim dicAnswer As New Dictionary(Of String, Object)
        dicAnswer("response") = dicRes

        Dim jss As New JavaScriptSerializer
        GetAnswer = jss.Serialize(dicAnswer)
    End Function

    '***************************************************************
    'クエリ値の取得(指定なしは空文字)
    '***************************************************************
    Private Function GetValue(ByVal dicQuery As Dictionary(Of String, String), ByVal sKey As String) As String
        GetValue = ""
        If dicQuery.ContainsKey(sKey) Then GetValue = dicQuery(sKey)
    End Function

#End Region

#Region " 住所 "

    '***************************************************************
    '市区町村の一覧(都道府県指定、町のデータ順で重複なし)
    '***************************************************************
    Private Function GetCities(ByVal sPref As String) As ArrayList
        Dim arrCity As New ArrayList
        Dim lstName As New List(Of String)

        For Each dicTown As Dictionary(Of String, Object) In CType(mdicData("town"), ArrayList)
            If CStr(dicTown("prefecture")) = sPref And Not lstName.Contains(CStr(dicTown("city"))) Then
                lstName.Add(CStr(dicTown("city")))

                Dim dicCity As New Dictionary(Of String, Object)
                dicCity("prefecture") = dicTown("prefecture")
                dicCity("city") = dicTown("city")
                arrCity.Add(dicCity)
            End If
        Next

        GetCities = arrCity
    End Function

    '***************************************************************
    '町の一覧(都道府県・市区町村指定、空の条件は絞り込まない)
    '***************************************************************
    Private Function GetTowns(ByVal sPref As String, ByVal sCity As String) As ArrayList
        Dim arrTown As New ArrayList

        For Each dicTown As Dictionary(Of String, Object) In CType(mdicData("town"), ArrayList)
            If (sPref = "" Or CStr(dicTown("prefecture")) = sPref) And (sCity = "" Or CStr(dicTown("city")) = sCity) Then
                arrTown.Add(dicTown)
            End If
        Next

        GetTowns = arrTown
    End Function

    '***************************************************************
    '指定経緯度から近い町の一覧(半径 SEARCH_RADIUS_KM 以内、近い順)
    '***************************************************************
    Private Function SearchTowns(ByVal dblX As Double, ByVal dblY As Double) As ArrayList
        Dim lstDist As New List(Of Double)
        Dim lstTown As New List(Of Dictionary(Of String, Object))

        For Each dicTown As Dictionary(Of String, Object) In CType(mdicData("town"), ArrayList)
            Dim dblDist As Double = GetDistanceKm(dblX, dblY, CDbl(dicTown("x")), CDbl(dicTown("y")))
            If dblDist <= SEARCH_RADIUS_KM Then
                '距離の昇順に挿入
                Dim nPos As Integer = 0
                Do While nPos < lstDist.Count AndAlso lstDist(nPos) <= dblDist
                    nPos += 1
                Loop

                Dim dicFound As New Dictionary(Of String, Object)(dicTown)
                dicFound("distance") = Math.Round(dblDist * 1000)  '距離(m)
                lstDist.Insert(nPos, dblDist)
                lstTown.Insert(nPos, dicFound)
            End If
        Next

        SearchTowns = New ArrayList(lstTown)
    End Function

    '***************************************************************
    '2点間の距離(km、球面上の大円距離)
    '***************************************************************
    Private Function GetDistanceKm(ByVal dblX1 As Double, ByVal dblY1 As Double, ByVal dblX2 As Double, ByVal dblY2 As Double) As Double
        Dim dblRad As Double = Math.PI / 180
        Dim dblLat As Double = (dblY2 - dblY1) * dblRad
        Dim dblLng As Double = (dblX2 - dblX1) * dblRad
        Dim dblA As Double = Math.Sin(dblLat / 2) ^ 2 + Math.Cos(dblY1 * dblRad) * Math.Cos(dblY2 * dblRad) * Math.Sin(dblLng / 2) ^ 2

        GetDistanceKm = 2 * EARTH_RADIUS_KM * Math.Asin(Math.Min(1, Math.Sqrt(dblA)))
    End Function

#End Region

#Region " 沿線・駅 "

    '***************************************************************
    '沿線名の一覧(地区指定、地区内の都道府県に駅のある沿線)
    '***************************************************************
    Private Function GetLines(ByVal sArea As String) As ArrayList
        Dim arrLine As New ArrayList
        Dim dicArea As Dictionary(Of String, Object) = CType(mdicData("area"), Dictionary(Of String, Object))

        If Not dicArea.ContainsKey(sArea) Then Return arrLine

        Dim arrPref As ArrayList = CType(dicArea(sArea), ArrayList)
        For Each dicLine As Dictionary(Of String, Object) In CType(mdicData("line"), ArrayList)
            For Each dicStation As Dictionary(Of String, Object) In CType(dicLine("station"), ArrayList)
                If arrPref.Contains(dicStation("prefecture")) Then
                    arrLine.Add(dicLine("name"))
                    Exit For
                End If
            Next
        Next

        GetLines = arrLine
    End Function

    '***************************************************************
    '駅の一覧(沿線名・駅名指定、空の条件は絞り込まない、沿線内は順番どおり)
    '  前後の駅は沿線内の並びから求める(端の駅は null)
    '***************************************************************
    Private Function GetStations(ByVal sLine As String, ByVal sName As String) As ArrayList
        Dim arrStation As New ArrayList

        If sLine = "" And sName = "" Then Return arrStation

        For Each dicLine As Dictionary(Of String, Object) In CType(mdicData("line"), ArrayList)
            If sLine = "" Or CStr(dicLine("name")) = sLine Then
                Dim arrData As ArrayList = CType(dicLine("station"), ArrayList)

                For nIndex As Integer = 0 To arrData.Count - 1
                    Dim dicData As Dictionary(Of String, Object) = CType(arrData(nIndex), Dictionary(Of String, Object))
                    If sName = "" Or CStr(dicData("name")) = sName Then
                        Dim dicStation As New Dictionary(Of String, Object)
                        dicStation("name") = dicData("name")
                        dicStation("prev") = Nothing
                        If nIndex > 0 Then dicStation("prev") = CType(arrData(nIndex - 1), Dictionary(Of String, Object))("name")
                        dicStation("next") = Nothing
                        If nIndex < arrData.Count - 1 Then dicStation("next") = CType(arrData(nIndex + 1), Dictionary(Of String, Object))("name")
                        dicStation("x") = dicData("x")
                        dicStation("y") = dicData("y")
                        dicStation("postal") = dicData("postal")
                        dicStation("line") = dicLine("name")
                        dicStation("prefecture") = dicData("prefecture")
                        arrStation.Add(dicStation)
                    End If
                Next
            End If
        Next

        GetStations = arrStation
    End Function

#End Region

End Module
