'----------------------------------------------------------------
'概要:コンボボックス・リストボックス関連
'----------------------------------------------------------------
Module mdlComboListbox

    ''' <summary>
    ''' コンボボックスに項目を設定
    ''' </summary>
    Public Sub SetComboItem(ByVal cmb As ComboBox, ByVal items() As clsItem)
        ' Existing items are cleared first, so the control ends up holding exactly the given
        ' array; SetListboxItem below works the same way.
        cmb.Items.Clear()
        cmb.Items.AddRange(items)
    End Sub

    ''' <summary>
    ''' リストボックスに項目を設定
    ''' </summary>
    Public Sub SetListboxItem(ByVal lst As ListBox, ByVal items() As clsItem)
        lst.Items.Clear()
        lst.Items.AddRange(items)
    End Sub

    ''' <summary>
    ''' 指定値と一致する項目のインデックスを取得（該当なしは-1）
    ''' </summary>
    ''' <param name="enmItem">比較対象（表示名または値）</param>
    ''' <param name="blnPart">Trueの場合は部分一致</param>
    Public Function GetComboSelectedIndex(ByVal cmb As ComboBox, ByVal sVal As String, ByVal enmItem As EnumComboItem, ByVal blnPart As Boolean) As Integer
        Dim i As Integer
        Dim sItem As String

        For i = 0 To cmb.Items.Count - 1
            If enmItem = EnumComboItem.Content Then
                ' Content compares each item's Description, and every other enum value compares
                ' its Value.
                sItem = CType(cmb.Items(i), clsItem).Description
            Else
                sItem = CType(cmb.Items(i), clsItem).Value
            End If
            ' The first matching index is returned. For example, with sVal "ab" and blnPart True,
            ' an item "cabd" matches; with blnPart False, only an item equal to "ab" matches.
            If (blnPart And sItem.Contains(sVal)) Or (Not blnPart And sItem = sVal) Then Return i
        Next

        Return -1
    End Function

    ''' <summary>
    ''' テーブルのフィールド名をコンボボックスに設定
    ''' </summary>
    Public Sub SetComboFieldList(ByVal cmb As ComboBox, ByVal sTable As String)
        Dim sList() As String
        Dim items() As clsItem
        Dim i As Integer

        ' Field names come through the shared connection cn. A Nothing result is treated as no
        ' fields, and ReDim to upper bound -1 then gives an empty array, which leaves the combo
        ' empty.
        sList = OledbGetFieldList(cn, sTable)
        If sList Is Nothing Then sList = New String() {}
        ReDim items(sList.Length - 1)
        For i = 0 To sList.Length - 1
            items(i) = New clsItem
            items(i).SetValue(sList(i), sList(i))
        Next
        SetComboItem(cmb, items)
    End Sub

End Module
