' Runs a search dialog that turns its input boxes and an address list into an SQL query and
' collects the matching BukkenID values. On load the prefecture combo is filled from a remote JSON
' API, and picking a prefecture fills the city list from the same API. The add and remove actions
' move prefecture or prefecture-plus-city strings into lstAddress. On search, CheckInputForm
' validates and reorders the range boxes, then CreateSearchSQL has each Get...WhereString helper
' append one condition to a shared array. The results go into _Code before the form hides and
' calls frmMain.RunSearchProperty, and hiding rather than closing keeps UserCancel and SelectCode
' readable afterwards.
Imports System.Data.OleDb
Public Class frmSearchProperty

    Private _Cancel As Boolean
    Public ReadOnly Property UserCancel() As Boolean
        Get
            Return _Cancel
        End Get
    End Property
    ''' <summary>
    ''' Holds one single-quoted ID per matching row, for example "'123'", so the values can be
    ''' joined straight into an SQL list.
    ''' </summary>
    Private _Code As String()
    Public ReadOnly Property SelectCode() As String()
        Get
            Return _Code
        End Get
    End Property

    Private Sub cmdClose_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles cmdClose.Click

        ' Hide rather than Close keeps the instance and its properties alive for the caller.
        _Cancel = True
        Me.Hide()

    End Sub

    Private Sub frmSearchProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetPrefCombo()
    End Sub

    Private Sub SetPrefCombo()

        cmbPref.Items.Clear()
        lstCity.Items.Clear()
        Dim Url As String = "http://geoapi.heartrails.com/api/json?method=getPrefectures"
        Dim dictRes As Dictionary(Of String, Object) = GetJSONResponse(Url)
        Dim arrPref As ArrayList = dictRes("prefecture")
        ' VB sizes the array as upper bound Count, which gives Count+1 slots; for 3 prefectures
        ' there are 4 items, and slot 0 is the blank "no selection" entry.
        Dim items(arrPref.Count) As clsItem
        items(0) = New clsItem
        items(0).SetValue("", "")
        For i As Integer = 1 To items.Length - 1
            items(i) = New clsItem
            items(i).SetValue(arrPref(i - 1), arrPref(i - 1))
        Next
        SetComboItem(cmbPref, items)

    End Sub

    Private Sub cmbPref_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPref.SelectedIndexChanged
        lstCity.Items.Clear()
        ' The blank entry at index 0 has an empty Description, so choosing it leaves the city list
        ' empty instead of querying the API.
        If CType(cmbPref.SelectedItem, clsItem).Description = "" Then
            Exit Sub
        Else
            SetCityList()
        End If
    End Sub

    Private Sub SetCityList()

        ' The prefecture name is URL-escaped because it is non-ASCII text placed in the query
        ' string.
        Dim Url As String = "http://geoapi.heartrails.com/api/json?method=getCities&prefecture=" & System.Uri.EscapeUriString(cmbPref.Text)
        Dim dictRes As Dictionary(Of String, Object) = GetJSONResponse(Url)
        Dim arrCity As ArrayList = dictRes("location")
        Dim items(arrCity.Count) As clsItem
        items(0) = New clsItem
        items(0).SetValue("", "")
        For i = 1 To items.Length - 1
            ' Each "location" element is itself a dictionary, and only its "city" field is used,
            ' as both value and description.
            Dim dict As Dictionary(Of String, Object) = arrCity(i - 1)
            items(i) = New clsItem
            items(i).SetValue(dict("city"), dict("city"))
        Next
        SetListboxItem(lstCity, items)

    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        If CheckInputForm() = False Then Exit Sub
        ' The flag is cleared only once the input has passed validation, so a failed check leaves
        ' the previous value.
        _Cancel = False
        Dim sSql As String = CreateSearchSQL()
        If sSql = "" Then Exit Sub
        Dim dr As OleDbDataReader = OleDbGetDataReader(cn, sSql)
        If dr.HasRows = True Then
            ' The array starts with one slot and grows by one for each row read, so it ends with
            ' exactly as many entries as there are rows.
            ReDim _Code(0)
            Dim j As Integer
            While dr.Read = True
                If j > _Code.Length - 1 Then
                    ReDim Preserve _Code(j)
                End If
                _Code(j) = "'" & dr("BukkenID") & "'"
                j += 1
            End While
            ' Hidden before the main form runs its search, so SelectCode is already filled when
            ' that call happens.
            Me.Hide()
            frmMain.RunSearchProperty()
        Else
            MessageBox.Show("該当する物件が存在しません")
        End If
        dr.Close()
    End Sub

    Private Function CheckInputForm() As Boolean
        Dim bln As Boolean = True
        Dim sErr As String = ""
        For Each ctrl As Control In Me.Controls
            Dim strTmp As String = ""
            If TypeOf (ctrl) Is TextBox Then
                ' Range boxes come in pairs named prefix+"Bgn" and prefix+"End"; the pair's names
                ' are rebuilt from the shared prefix below.
                Dim Suffix As String = ctrl.Name.Substring(Len(ctrl.Name) - 3, 3)
                If Suffix = "Bgn" Or Suffix = "End" Then
                    If ctrl.Text <> "" Then
                        If IsNumeric(ctrl.Text) = False Then
                            bln = False
                            sErr = "数値で入力してください"
                            ' The first non-numeric box stops the scan, so only one error is
                            ' reported.
                            Exit For
                        Else
                            Dim subName As String = ctrl.Name.Substring(0, Len(ctrl.Name) - Len(Suffix))
                            Dim ctrlNameBgn As String = subName & "Bgn"
                            Dim ctrlNameEnd As String = subName & "End"
                            ' When both bounds are filled and the start is larger, the texts are
                            ' swapped; for example Bgn "500" and End "100" become 100 and 500, so
                            ' the range query below always gets an ascending range.
                            If Nzf(Me.Controls(ctrlNameBgn).Text) > Nzf(Me.Controls(ctrlNameEnd).Text) And Me.Controls(ctrlNameBgn).Text <> "" And Me.Controls(ctrlNameEnd).Text <> "" Then
                                strTmp = Me.Controls(ctrlNameBgn).Text
                                Me.Controls(ctrlNameBgn).Text = Me.Controls(ctrlNameEnd).Text
                                Me.Controls(ctrlNameEnd).Text = strTmp
                            End If
                        End If
                    End If
                End If
            End If
        Next
        If bln = False Then MessageBox.Show(sErr, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return bln
    End Function

    Private Function CreateSearchSQL() As String
        Dim sWhr As String = ""
        ' Slot 0 stays Nothing and each helper appends after it, so Join gives a leading " AND "
        ' that Substring(5) strips; for example [Nothing,"(a)","(b)"] becomes "(a) AND (b)".
        Dim sarrWhr(0) As String

        GetItemsWhereString(sarrWhr, txtProperty, "マンションデータ", "物件名")

        GetAddressWhereString(sarrWhr)

        GetBetweenWhereString(sarrWhr, "txtFloorAll", "tblTermInfo", "総戸数_数値")

        GetItemsWhereString(sarrWhr, txtConstructionCompany, "tblOutlineInfo", "OutlineConstructionCompany")

        GetItemsWhereString(sarrWhr, txtManagementCompany, "tblOutlineInfo", "OutlineManagementCompany")

        GetItemsWhereString(sarrWhr, txtOthers, "tblOutlineInfo", "OutlineOthers")

        GetBetweenWhereString(sarrWhr, "txtMinPrice", "tblTermInfo", "最小価格")

        GetBetweenWhereString(sarrWhr, "txtMaxPrice", "tblTermInfo", "最大価格")

        GetBetweenWhereString(sarrWhr, "txtMinArea", "tblTermInfo", "最小面積")

        GetBetweenWhereString(sarrWhr, "txtMaxArea", "tblTermInfo", "最大面積")

        GetItemsWhereString(sarrWhr, txtFloorPlan, "tblTermInfo", "FloorPlan")

        GetBetweenWhereString(sarrWhr, "txtFloorSell", "tblTermInfo", "FloorAll")

        If sarrWhr.Length > 1 Then sWhr = Join(sarrWhr, " AND ").Substring(5)

        ' The RIGHT JOINs keep every row of the main table even if it has no term or outline rows,
        ' and DISTINCT removes the duplicate IDs that one-to-many joins would produce.
        Dim sSql As String = _
        "SELECT DISTINCT [マンションデータ].[BukkenID] " & _
        "FROM [tblOutlineInfo] RIGHT JOIN ([tblTermInfo] RIGHT JOIN [マンションデータ] ON [tblTermInfo].[BukkenID] = [マンションデータ].[BukkenID]) ON [tblOutlineInfo].[BukkenID] = [マンションデータ].[BukkenID] "

        ' With no conditions the user must confirm a search of all records; answering No returns
        ' "", which cmdSearch treats as cancelled.
        If sWhr = "" Then
            If MessageBox.Show("全件検索を行いますか", "検索", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                sSql += CheckAddWhere(sWhr)
            Else
                sSql = ""
            End If
        Else
            sSql += CheckAddWhere(sWhr)
        End If

        Return sSql
    End Function

    Private Sub GetAddressWhereString(ByRef sWhr() As String)
        If lstAddress.Items.Count <= 0 Then Exit Sub
        Dim i As Integer = sWhr.Length
        ReDim Preserve sWhr(i)
        Dim s(lstAddress.Items.Count - 1) As String
        Dim j As Integer
        For j = 0 To s.Length - 1
            ' Each address is a substring match with quotes doubled, so a prefecture-only entry
            ' matches every address containing that prefecture name.
            s(j) = "[マンションデータ].[所在地] LIKE '%" & Replace(CType(lstAddress.Items(j), clsItem).Value, "'", "''") & "%'"
        Next
        ' The entries are ORed inside one parenthesised group, so together they count as a single
        ' AND condition.
        sWhr(i) = "(" & Join(s, " OR ") & ")"
    End Sub

    Private Sub GetBetweenWhereString(ByRef sWhr() As String, ByVal sCtrl As String, ByVal sTbl As String, ByVal sFld As String)
        Dim s As String = ""

        ' The boxes hold numbers (CheckInputForm), which go into the SQL as plain numbers, e.g.
        ' "1,000" as 1000.
        If Me.Controls(sCtrl & "Bgn").Text = "" And Me.Controls(sCtrl & "End").Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = sWhr.Length
        ReDim Preserve sWhr(i)

        If Me.Controls(sCtrl & "Bgn").Text <> "" Then
            ' The lower bound is inclusive and the upper bound exclusive; Bgn 10 and End 20 give
            ' ">= 10 AND < 20", and either bound alone gives a one-sided condition. Str puts a
            ' leading space before non-negative numbers.
            s = "[" & sTbl & "].[" & sFld & "] >= " & Str(CDbl(Me.Controls(sCtrl & "Bgn").Text))
        End If
        If Me.Controls(sCtrl & "End").Text <> "" Then
            If s <> "" Then s &= " AND "
            s &= "[" & sTbl & "].[" & sFld & "] < " & Str(CDbl(Me.Controls(sCtrl & "End").Text))
        End If

        sWhr(i) = "(" & s & ")"

    End Sub

    Private Sub GetItemsWhereString(ByRef sWhr() As String, ByVal txt As TextBox, ByVal sTbl As String, ByVal sFld As String)

        If txt.Text = "" Then
            Exit Sub
        End If

        Dim i As Integer = sWhr.Length
        ReDim Preserve sWhr(i)
        sWhr(i) = "([" & sTbl & "].[" & sFld & "] LIKE '%" & Replace(txt.Text, "'", "''") & "%')"

    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddAddressList()
    End Sub

    Private Sub lstCity_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCity.DoubleClick
        AddAddressList()
    End Sub

    Private Sub AddAddressList()
        ' Nothing is added until a prefecture is chosen.
        If cmbPref.Text = "" Then Exit Sub

        Dim m As String()
        If lstCity.SelectedItems.Count > 0 Then
            ReDim m(lstCity.SelectedItems.Count - 1)
            For i = 0 To m.Length - 1
                ' The entry is the prefecture text joined directly to the city, for example
                ' "PrefA"+"CityB" gives "PrefACityB"; with no city selected, the prefecture alone
                ' is added.
                m(i) = cmbPref.Text & CType(lstCity.SelectedItems(i), clsItem).Value
            Next
        Else
            ReDim m(0)
            m(0) = cmbPref.Text
        End If

        For j = 0 To m.Length - 1
            Dim bln As Boolean = False
            For n = 0 To lstAddress.Items.Count - 1
                ' A string already in lstAddress is skipped, so repeated adds do not create
                ' duplicates.
                If m(j) = CType(lstAddress.Items(n), clsItem).Value Then
                    bln = True
                End If
            Next
            If bln = False Then
                Dim AddAddressItem As New clsItem
                AddAddressItem.SetValue(m(j), m(j))
                lstAddress.Items.Add(AddAddressItem)
            End If
        Next
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        RemoveAddressList()
    End Sub

    Private Sub lstAddress_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAddress.DoubleClick
        RemoveAddressList()
    End Sub

    Private Sub RemoveAddressList()
        If lstAddress.SelectedItems.Count <= 0 Then Exit Sub
        ' Removing from the last selected index backward keeps the lower selected indices valid
        ' while items are removed.
        For i = lstAddress.SelectedItems.Count - 1 To 0 Step -1
            lstAddress.Items.RemoveAt(lstAddress.SelectedIndices(i))
        Next
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        lstAddress.Items.Clear()
    End Sub
End Class
