' Lets the user pick a map target either by address (prefecture, then city, then town) or by
' railway (line, then station, or a free-text station search), loading every list from JSON web
' APIs through mdlLibrary.GetJSONResponse. Each tab index owns one slot in mLatitude/mLongitude:
' slot 0 holds the chosen town's coordinates and slot 1 the chosen station's, and
' SelectLatitude/SelectLongitude read the slot of the current tab. The owner sets CenterLatLng,
' which reverse-geocodes the map center into a region name and flags the rail-line combo for
' reload on the next activation. cmdMove, or a double-click on a town or station, hides the form
' and then calls frmMain.MoveSelectAddress.
Option Explicit On
Option Strict On

Imports System.Data.OleDb
Imports System.Web.Script.Serialization
Imports System.Web

Public Class frmAddress
    ''' <summary>
    ''' One town row from the getTowns response; X is longitude and Y latitude, since
    ''' lstTown_SelectedIndexChanged copies Y into mLatitude and X into mLongitude.
    ''' </summary>
    Public Structure typTown
        Dim Pref As String
        Dim City As String
        Dim Town As String
        Dim X As Double
        Dim Y As Double
        Dim Postal As String
    End Structure

    ''' <summary>
    ''' One station row from the getStations response, with the same X/Y convention as typTown.
    ''' </summary>
    Public Structure typStation
        Dim Name As String
        Dim PrevStation As String
        Dim NextStation As String
        Dim X As Double
        Dim Y As Double
        Dim Postal As String
    End Structure

    ''' <summary>
    ''' Indexed by tab index, with slot 0 for the town and slot 1 for the station; every reset
    ''' writes 0 here, and cmdMove_Click treats 0 as nothing chosen.
    ''' </summary>
    Private mLatitude() As Double       '緯度配列
    Private mLongitude() As Double      '経度配列

    Private mCenterLL As LatLng         '地図の中心経緯度
    ''' <summary>
    ''' Kept in the same order as lstTown's items, so the list's SelectedIndex picks the matching
    ''' coordinates.
    ''' </summary>
    Private mtypTown() As typTown       '町のデータ型
    Private mtypStation() As typStation '駅のデータ型

    ''' <summary>
    ''' Region name produced by GetAreaName and sent as the area parameter when rail lines are
    ''' loaded; it is set by CenterLatLng or by choosing a station search result.
    ''' </summary>
    Private mstrArea As String          '地区名
    ''' <summary>
    ''' True after the region changes and cleared by SetRailCombo, so the rail lines reload at most
    ''' once per region change.
    ''' </summary>
    Private mblnComboLoad As Boolean    'コンボ・ボックスの再読込時に使用

    '選択された緯度
    Public ReadOnly Property SelectLatitude() As Double
        Get
            ' A tab whose slot was never filled or was reset returns 0.
            SelectLatitude = mLatitude(tacAddress.SelectedIndex)
        End Get
    End Property

    '選択された経度
    Public ReadOnly Property SelectLongitude() As Double
        Get
            SelectLongitude = mLongitude(tacAddress.SelectedIndex)
        End Get
    End Property

    '地図の中心経緯度
    Public WriteOnly Property CenterLatLng() As LatLng
        Set(ByVal value As LatLng)
            mCenterLL = value

            ' GetJSONArea makes a web request and is called twice here; moving the center within
            ' the same region leaves the flag and the loaded lines untouched.
            If mstrArea <> GetJSONArea() Then
                mstrArea = GetJSONArea()
                mblnComboLoad = True
            End If
        End Set
    End Property

    '***************************************************************
    'アクティベート時の処理
    '***************************************************************
    Private Sub frmAddress_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Rail lines are reloaded only when the region has changed. A selected search result has
        ' already loaded a line and station, and reloading the rail combo here would clear that choice.
        If mblnComboLoad And lstSearchStation.SelectedIndex < 0 Then
            SetRailCombo()
        End If

        ' The window title follows the caption of the active tab.
        Me.Text = tacAddress.TabPages(tacAddress.SelectedIndex).Text
    End Sub

    Private Sub tacAddress_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tacAddress.SelectedIndexChanged
        Me.Text = tacAddress.TabPages(tacAddress.SelectedIndex).Text
    End Sub


    '***************************************************************
    'フォームロード時の処理
    '***************************************************************
    Private Sub frmAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sized to the tab count so every tab index is valid for SelectLatitude and cmdMove_Click;
        ' this must happen before SetPrefCombo, which writes slot 0.
        ReDim mLatitude(tacAddress.TabCount - 1)    '緯度配列のサイズを設定
        ReDim mLongitude(tacAddress.TabCount - 1)   '経度配列のサイズを設定

        SetPrefCombo()  '都道府県コンボ・ボックスの設定
        SetRailCombo()  '沿線名コンボ・ボックスの設定
    End Sub


    '***************************************************************
    '都道府県名コンボ・ボックスの設定
    '***************************************************************
    Private Sub SetPrefCombo()
        ' Starting over clears the whole address cascade, its stored coordinates and the town
        ' data.
        cmbPref.Items.Clear()
        lstCity.Items.Clear()
        lstTown.Items.Clear()

        mLatitude(0) = 0
        mLongitude(0) = 0
        ReDim mtypTown(0)

        '都道府県名取得用JSON文字列
        Dim strPref As String = "http://geoapi.heartrails.com/api/json?method=getPrefectures"

        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strPref)  'JSON文字列の取得

        '都道府県名の設定
        Dim prefectures As ArrayList = CType(Response("prefecture"), ArrayList)
        ' Each prefecture name is used as both value and description.
        Dim itmItem(prefectures.Count - 1) As clsItem
        For Count As Integer = 0 To itmItem.Length - 1
            itmItem(Count) = New clsItem
            itmItem(Count).SetValue(prefectures(Count), prefectures(Count))
        Next Count
        mdlComboListbox.SetComboItem(cmbPref, itmItem) 'コンボ・ボックスへのセット
    End Sub

    '***************************************************************
    '都道府県名コンボ・ボックスのインデックス変更時の処理
    '***************************************************************
    Private Sub cmbPref_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPref.SelectedIndexChanged
        ' A new prefecture invalidates the city list, the town list and the stored town
        ' coordinates before anything is reloaded.
        lstCity.Items.Clear()
        lstTown.Items.Clear()
        mLatitude(0) = 0
        mLongitude(0) = 0

        ' An empty Description is treated as no selection, and the cascade stops there.
        If CType(cmbPref.SelectedItem, clsItem).Description = "" Then Exit Sub

        SetCityList()   '市区町村リストの設定
    End Sub

    '***************************************************************
    '市区町村名リストの設定
    '***************************************************************
    Private Sub SetCityList()
        '市区町村名取得用JSON文字列
        Dim strCity As String = "http://geoapi.heartrails.com/api/json?method=getCities" & "&prefecture=" & Uri.EscapeUriString(cmbPref.Text)

        ' The prefecture is taken from the combo's text and escaped for the query string.
        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strCity)  'JSON文字列の取得
        Dim CityList As ArrayList = CType(Response("location"), ArrayList)  '市区町村名リストの取得

        '市区町村名リストの設定
        Dim itmItem(CityList.Count - 1) As clsItem
        ' Only the city name is kept from each location entry; it is both the value and the
        ' description.
        For Count As Integer = 0 To itmItem.Length - 1
            Dim CityItem As Dictionary(Of String, Object) = CType(CityList(Count), Dictionary(Of String, Object))  '市区町村名の取得

            itmItem(Count) = New clsItem
            itmItem(Count).SetValue(CityItem("city"), CityItem("city"))
        Next Count

        mdlComboListbox.SetListboxItem(lstCity, itmItem)    'リスト・ボックスへのセット
    End Sub

    '***************************************************************
    '市区町村名リストのインデックス変更時の処理
    '***************************************************************
    Private Sub lstCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCity.SelectedIndexChanged
        lstTown.Items.Clear()
        mLatitude(0) = 0
        mLongitude(0) = 0

        ' An empty Value means no city, so the town list stays empty.
        If CType(lstCity.SelectedItem, clsItem).Value = "" Then Exit Sub

        SetTownList()
    End Sub

    '***************************************************************
    '町名リストの設定
    '***************************************************************
    Private Sub SetTownList()
        '町村名取得用JSON文字列
        Dim strTown As String = "http://geoapi.heartrails.com/api/json?method=getTowns" & "&prefecture=" & Uri.EscapeUriString(cmbPref.Text) & "&city=" & Uri.EscapeUriString(CType(lstCity.SelectedItem, clsItem).Value)

        ' The query pairs the prefecture combo text with the selected city's Value.
        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strTown)  'JSON文字列の取得
        Dim TownList As ArrayList = CType(Response("location"), ArrayList)  '町名リストの取得

        '町名リストの設定
        Dim itmItem(TownList.Count - 1) As clsItem
        ' Rebuilt at the same length as the item array; lstTown_SelectedIndexChanged looks up
        ' mtypTown by the list's SelectedIndex, so both must stay in the same order.
        ReDim mtypTown(TownList.Count - 1)
        For Count As Integer = 0 To itmItem.Length - 1
            Dim TownItem As Dictionary(Of String, Object) = CType(TownList(Count), Dictionary(Of String, Object))   '町名の取得

            With mtypTown(Count)    '構造体へのセット
                .Pref = CStr(TownItem("prefecture"))
                .City = CStr(TownItem("city"))
                .Town = CStr(TownItem("town"))
                ' The JSON coordinates are converted with CDbl; X goes to longitude and Y to
                ' latitude.
                .X = CDbl(TownItem("x"))
                .Y = CDbl(TownItem("y"))
                .Postal = CStr(TownItem("postal"))
            End With

            itmItem(Count) = New clsItem    '配列へのセット
            itmItem(Count).SetValue(mtypTown(Count).Town, mtypTown(Count).Town)
        Next Count

        mdlComboListbox.SetListboxItem(lstTown, itmItem)    'リスト・ボックスへのセット
    End Sub

    '***************************************************************
    '町名リストのインデックス変更時の処理
    '***************************************************************
    Private Sub lstTown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTown.SelectedIndexChanged
        ' Only a town with a non-empty Value stores its coordinates; slot 0 stays as the previous
        ' handler left it.
        If CType(lstTown.SelectedItem, clsItem).Value = "" Then Exit Sub

        Dim intIndex As Integer = lstTown.SelectedIndex
        mLatitude(0) = mtypTown(intIndex).Y
        mLongitude(0) = mtypTown(intIndex).X
    End Sub


    '***************************************************************
    '沿線名コンボ・ボックスの設定
    '***************************************************************
    Private Sub SetRailCombo()
        cmbRail.Items.Clear()
        lstStation.Items.Clear()
        ReDim mtypStation(0)
        ' Marks the current region as loaded so frmAddress_Activated skips the reload until the
        ' region changes again.
        mblnComboLoad = False   '読込済み


        '沿線名取得用JSON文字列(地区名指定)
        Dim strRail As String = "http://express.heartrails.com/api/json?method=getLines&area=" & Uri.EscapeUriString(mstrArea)

        ' The line list is filtered by mstrArea, the region name of the map center or of the
        ' chosen search result.
        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strRail)
        Dim RailList As ArrayList = CType(Response("line"), ArrayList)

        Dim itmItem(RailList.Count - 1) As clsItem
        For Count As Integer = 0 To itmItem.Length - 1
            itmItem(Count) = New clsItem
            itmItem(Count).SetValue(RailList(Count), RailList(Count))
        Next Count

        mdlComboListbox.SetComboItem(cmbRail, itmItem)  'コンボ・ボックスへのセット
    End Sub

    '***************************************************************
    '沿線名コンボ・ボックスのインデックス変更時の処理
    '***************************************************************
    Private Sub cmbRail_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRail.SelectedIndexChanged
        lstStation.Items.Clear()
        ' A new line discards the stored station coordinates in slot 1.
        mLatitude(1) = 0
        mLongitude(1) = 0

        If CType(cmbRail.SelectedItem, clsItem).Description = "" Then Exit Sub

        SetStationList()    '駅リストの設定
    End Sub

    '***************************************************************
    '駅リストの設定
    '***************************************************************
    Private Sub SetStationList()
        '駅名取得用JSON文字列(沿線名指定)
        Dim strStation As String = "http://express.heartrails.com/api/json?method=getStations" & "&line=" & Uri.EscapeUriString(cmbRail.Text)

        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strStation)
        Dim StationList As ArrayList = CType(Response("station"), ArrayList)

        Dim itmItem(StationList.Count - 1) As clsItem
        ' Parallel to the station list items, so lstStation's SelectedIndex indexes it directly.
        ReDim mtypStation(StationList.Count - 1)

        For Count As Integer = 0 To itmItem.Length - 1
            Dim StationItem As Dictionary(Of String, Object) = CType(StationList(Count), Dictionary(Of String, Object))

            '構造体へのセット
            With mtypStation(Count)
                .Name = CStr(StationItem("name"))
                .PrevStation = CStr(StationItem("prev"))
                .NextStation = CStr(StationItem("next"))
                .X = CDbl(StationItem("x"))
                .Y = CDbl(StationItem("y"))
                .Postal = CStr(StationItem("postal"))
            End With

            itmItem(Count) = New clsItem
            itmItem(Count).SetValue(mtypStation(Count).Name, mtypStation(Count).Name)
        Next Count

        mdlComboListbox.SetListboxItem(lstStation, itmItem)
    End Sub

    '***************************************************************
    '駅リストのインデックス変更時の処理
    '***************************************************************
    Private Sub lstStation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStation.SelectedIndexChanged
        If CType(lstStation.SelectedItem, clsItem).Value = "" Then Exit Sub

        Dim intIndex As Integer = lstStation.SelectedIndex
        ' Slot 1 receives the station's latitude (Y) and longitude (X).
        mLatitude(1) = mtypStation(intIndex).Y
        mLongitude(1) = mtypStation(intIndex).X
    End Sub

    ''' <summary>
    ''' Reverse-geocodes mCenterLL through the searchByGeoLocation method, takes the prefecture of
    ''' the first returned location, and maps it to a region with GetAreaName. If the response has
    ''' no "location" key, it falls back to a fixed prefecture from the Kanto group, so the result
    ''' is that region.
    ''' </summary>
    Private Function GetJSONArea() As String
        '地区名の取得
        Dim TownJSONResponse As Dictionary(Of String, Object)
        Dim strPref As String
        GetJSONArea = ""

        '町名取得用JSON文字列
        Dim strTown As String = "http://geoapi.heartrails.com/api/json?method=searchByGeoLocation&x=" & mCenterLL.Lng & "&y=" & mCenterLL.Lat

        ' The x parameter carries longitude and y carries latitude, the same convention the town
        ' and station data use.
        TownJSONResponse = mdlLibrary.GetJSONResponse(strTown)  '町名リストの取得

        If TownJSONResponse.ContainsKey("location") Then
            Dim CityList As ArrayList = CType(TownJSONResponse("location"), ArrayList)
            ' Only the first location is used, even when several are returned.
            Dim CityItem As Dictionary(Of String, Object) = CType(CityList(0), Dictionary(Of String, Object))
            strPref = CStr(CityItem("prefecture"))
        Else
            strPref = "東京都"
        End If

        GetJSONArea = GetAreaName(strPref)
    End Function

    '***************************************************************
    '地区名の取得(都道府県指定)
    '***************************************************************
    Private Function GetAreaName(ByVal sPref As String) As String
        ' A prefecture name not listed in any case returns an empty string.
        GetAreaName = ""

        ' Groups the 47 prefectures into eight region names for the rail-line query; for example,
        ' a prefecture in the third case list yields the Chubu region string.
        Select Case sPref
            Case "北海道"
                GetAreaName = "北海道"
            Case "青森県", "岩手県", "宮城県", "秋田県", "山形県", "福島県"
                GetAreaName = "東北"
            Case "茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県"
                GetAreaName = "関東"
            Case "新潟県", "富山県", "石川県", "福井県", "山梨県", "長野県", "岐阜県", "静岡県", "愛知県"
                GetAreaName = "中部"
            Case "三重県", "滋賀県", "京都府", "大阪府", "兵庫県", "奈良県", "和歌山県"
                GetAreaName = "近畿"
            Case "鳥取県", "島根県", "岡山県", "広島県", "山口県"
                GetAreaName = "中国"
            Case "徳島県", "香川県", "愛媛県", "高知県"
                GetAreaName = "四国"
            Case "福岡県", "佐賀県", "長崎県", "熊本県", "大分県", "宮崎県", "鹿児島県", "沖縄県"
                GetAreaName = "九州"
        End Select
    End Function

    ''' <summary>
    ''' Hiding instead of closing keeps this instance, its lists and its stored coordinates for the
    ''' next time the form is shown.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        '閉じるボタン
        Me.Hide()
    End Sub

    ' 地図ボタン

    Private Sub cmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMove.Click
        'タブによる地図への移動
        If mLatitude(tacAddress.SelectedIndex) = 0 Or mLongitude(tacAddress.SelectedIndex) = 0 Then
            ' A coordinate that is exactly 0 counts as unset, because every reset in this form
            ' writes 0.
            MessageBox.Show("項目が指定されていません")
            Exit Sub
        End If

        MoveSelectAddress()
    End Sub

    '***************************************************************
    '選択されたアドレスへの移動
    '***************************************************************
    Private Sub MoveSelectAddress()
        '選択されたアドレスへの移動
        Me.Hide()
        ' The form is hidden before control passes to frmMain.
        frmMain.MoveSelectAddress()
    End Sub

    Private Sub lstTown_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstTown.DoubleClick
        ' A double-click goes straight to the move and skips the zero check that cmdMove_Click
        ' makes.
        MoveSelectAddress()
    End Sub

    Private Sub lstStation_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lstStation.DoubleClick
        MoveSelectAddress()
    End Sub

    Private Sub cmdStationSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStationSearch.Click
        '駅検索ボタン
        lstSearchStation.Items.Clear()
        ' A new search discards the stored station coordinates.
        mLatitude(1) = 0
        mLongitude(1) = 0

        If txtStation.Text = "" Then
            MessageBox.Show("駅名を入力してください")
            Exit Sub
        End If

        '駅名取得用JSON文字列(駅名指定)
        Dim strStation As String = "http://express.heartrails.com/api/json?method=getStations" & "&name=" & Uri.EscapeUriString(txtStation.Text)

        Dim Response As Dictionary(Of String, Object) = mdlLibrary.GetJSONResponse(strStation)

        ' A missing "station" key means the name matched nothing.
        If Response.ContainsKey("station") = True Then
            Dim StationList As ArrayList = CType(Response("station"), ArrayList)

            Dim itmItem(StationList.Count - 1) As clsItem

            For Count As Integer = 0 To StationList.Count - 1
                Dim StationItem As Dictionary(Of String, Object) = CType(StationList(Count), Dictionary(Of String, Object))
                Dim strLine As String = CStr(StationItem("line"))
                Dim strStationName As String = CStr(StationItem("name"))
                Dim strPref As String = CStr(StationItem("prefecture"))

                itmItem(Count) = New clsItem
                ' Value holds the prefecture, which GetAreaName uses later. Description joins the
                ' line and the station name with one space, which
                ' lstSearchStation_SelectedIndexChanged splits apart again.
                itmItem(Count).SetValue(strPref, strLine & " " & strStationName)
            Next Count

            mdlComboListbox.SetListboxItem(lstSearchStation, itmItem)

        Else
            MessageBox.Show("指定された駅名を検索できませんでした")
        End If
    End Sub

    Private Sub lstSearchStation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSearchStation.SelectedIndexChanged
        'リストの指定された駅名を沿線名・駅名リストに設定

        If lstSearchStation.SelectedIndex <= -1 Then
            ' Clearing the list at the start of a new search raises this event with index -1.
            Exit Sub
        End If

        ' Splitting on the space gives the line name in element 0 and the station name in element
        ' 1.
        Dim astrItem() As String = Split(CType(lstSearchStation.Items(lstSearchStation.SelectedIndex), clsItem).Description, " ")
        ' The region comes from the prefecture stored in the item's Value.
        Dim strArea As String = GetAreaName(CType(lstSearchStation.Items(lstSearchStation.SelectedIndex), clsItem).Value)

        ' The rail lines reload only when the result lies in another region; SetRailCombo also
        ' clears mblnComboLoad, so the next activation does not reload them again.
        If mstrArea <> strArea Then
            mstrArea = strArea
            SetRailCombo()
        End If

        ' When these texts match list items, the resulting selection changes run
        ' cmbRail_SelectedIndexChanged, which loads the stations, and then
        ' lstStation_SelectedIndexChanged, which fills slot 1.
        cmbRail.Text = astrItem(0)
        lstStation.Text = astrItem(1)
    End Sub

End Class
