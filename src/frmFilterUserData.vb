''' <summary>
''' A dialog that builds a filter expression over the fields of msTable from stacked condition
''' panels named pnlFilter0, pnlFilter1 and so on. Pressing a panel's add button checks the input
''' against the field's OLE DB type and appends a typListFilter entry to mtypList, with Group set to
''' the panel number. It also adds a line to that panel's list box. GetFilterString joins the
''' conditions of one panel with OR and joins the panels with AND. TableName must be set before the
''' form loads, and OK hides the form before calling frmMain.RunFilterUserData.
''' </summary>
Public Class frmFilterUserData
    '''' クラス変数
    Private mnPanel As Integer
    Private msTable As String

    '''' 構造体
    '抽出条件
    Public Structure typListFilter
        ''' <summary>
        ''' Group is the panel number. Type is 0 for text, 1 for number and 2 for date. Index is the
        ''' entry's position in its panel's list box.
        ''' </summary>
        Public Group As Integer
        Public Type As Integer
        Public FieldType As String
        Public Index As Integer
        Public Field As String
        Public Item As String
        ''' <summary>
        ''' nStart and nEnd are the numeric bounds, used only when Type is 1. sStart and sEnd hold
        ''' the bound text, and an empty string there means that side of the range is open.
        ''' </summary>
        Public nStart As Double
        Public nEnd As Double
        Public sStart As String
        Public sEnd As String
    End Structure

    '抽出条件配列
    Private mtypList() As typListFilter

    '''' プロパティの定義
    Public WriteOnly Property TableName() As String
        Set(ByVal tbl As String)
            ' This must be set before the first Show, because Load fills the field combo from
            ' msTable.
            msTable = tbl
        End Set
    End Property

    Public ReadOnly Property FilterString() As String
        Get
            ' The expression is rebuilt from mtypList on every read.
            Return GetFilterString()
        End Get
    End Property

    ''' <summary>
    ''' As an example, panel 0 holds Name "abc" and Age 20 to 30, and panel 1 holds Age from 5. The
    ''' result is "(Name LIKE &lt;quoted *abc*&gt; OR (Age &gt;= 20 AND Age &lt; 30)) AND (Age &gt;=
    ''' 5)".
    ''' </summary>
    Private Function GetFilterString() As String
        Dim i As Integer
        Dim sRtn As String
        Dim sTmp As String
        Dim sWrk() As String
        Dim sOperator As String = " = "

        sTmp = ""

        ''Otion文字列の作成
        If mtypList.Length <= 1 Then
            Return ""
        End If
        ' The array is sized to the highest group number, so each panel number indexes its own
        ' slot.
        ReDim sWrk(GetGroupMaxNum())
        For i = 0 To mtypList.Length - 1
            ' The placeholder's Field is Nothing, which VB compares equal to "", so the
            ' placeholder contributes nothing.
            If mtypList(i).Field Is Nothing = False Or mtypList(i).Field <> "" Then
                ' " OR " is added only once the group already holds text, so the first condition
                ' of a group has no leading OR.
                If sWrk(mtypList(i).Group) Is Nothing = False Or sWrk(mtypList(i).Group) <> "" Then
                    sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & " OR "
                End If
                Select Case mtypList(i).Type
                    Case 0      '文字列
                        ' For String fields a text condition becomes a substring match, with *
                        ' wildcards on both sides. Char, Boolean and Byte fields also arrive as
                        ' Type 0, but they use "=" with no wildcard.
                        If OledbGetFieldType(cn, msTable, mtypList(i).Field) = "System.String" Then
                            sOperator = " LIKE "
                            sTmp = "*"
                        Else
                            sOperator = " = "
                            sTmp = ""
                        End If
                        sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & mtypList(i).Field & sOperator & OledbQuotedString(sTmp & mtypList(i).Item & sTmp, cn, msTable, mtypList(i).Field)
                    Case 1      '数値
                        ' The numeric range is half-open: the start is inclusive and the end is
                        ' exclusive. Start 10 and end 20 give "(F >= 10 AND F < 20)". Open bounds
                        ' are detected from the text rather than the number, so a bound of 0 still
                        ' counts.
                        If mtypList(i).sStart <> "" And mtypList(i).sEnd <> "" Then
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & "(" & mtypList(i).Field & " >= " & mtypList(i).nStart & " AND " & mtypList(i).Field & " < " & mtypList(i).nEnd & ")"
                        ElseIf mtypList(i).sStart <> "" And mtypList(i).sEnd = "" Then
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & mtypList(i).Field & " >= " & mtypList(i).nStart
                        ElseIf mtypList(i).sStart = "" And mtypList(i).sEnd <> "" Then
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & mtypList(i).Field & " < " & mtypList(i).nEnd
                        End If
                    Case 2      '日付
                        If mtypList(i).sStart <> "" And mtypList(i).sEnd <> "" Then
                            ' Dates are written as #-delimited literals using the text as typed,
                            ' with the same half-open rule. Rows on the end date itself, from
                            ' midnight on, therefore fall outside.
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & "(" & mtypList(i).Field & " >= #" & mtypList(i).sStart & "# AND " & mtypList(i).Field & " < #" & mtypList(i).sEnd & "#)"
                        ElseIf mtypList(i).sStart <> "" And mtypList(i).sEnd = "" Then
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & mtypList(i).Field & " >= #" & mtypList(i).sStart & "#"
                        ElseIf mtypList(i).sStart = "" And mtypList(i).sEnd <> "" Then
                            sWrk(mtypList(i).Group) = sWrk(mtypList(i).Group) & mtypList(i).Field & " < #" & mtypList(i).sEnd & "#"
                        End If
                End Select
            End If
        Next

        '組ごとに括弧で囲む（OR より AND が先に結び付くため）
        sRtn = Join(sWrk, ") AND (")

        If sRtn <> "" Then
            ' This adds the outer parentheses, so a single group yields "(cond)" and several
            ' groups yield "(a) AND (b)".
            sRtn = "(" & sRtn & ")"
        End If
        Return sRtn

    End Function

    ''' <summary>
    ''' The counter starts at 0, so with only the placeholder the result is 0.
    ''' </summary>
    Private Function GetGroupMaxNum() As Integer
        Dim i As Integer
        Dim nRtn As Integer

        For i = 0 To mtypList.Length - 1
            If mtypList(i).Group > nRtn Then
                nRtn = mtypList(i).Group
            End If
        Next

        Return nRtn
    End Function

    '''' イベント
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The form is hidden rather than closed, so its panels and mtypList survive and
        ' FilterString can still be read when frmMain.RunFilterUserData runs.
        Me.Hide()
        frmMain.RunFilterUserData()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Cancel only hides the form, and the conditions stay for the next Show.
        Me.Hide()
    End Sub

    Private Sub frmFilterUserData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetComboFieldList(cmbField0, msTable)
        ' This starts the list with the placeholder at index 0, so real conditions begin at index
        ' 1.
        ReDim mtypList(0)
    End Sub

    Private Sub cmdAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddItem.Click

        ' A new panel is allowed only when the current last panel already lists at least one
        ' condition.
        If DirectCast(Me.Controls("pnlFilter" & mnPanel).Controls("lstFilter" & mnPanel), ListBox).Items.Count <= 0 Then
            MessageBox.Show("検索項目を指定してください")
            Exit Sub
        End If

        Me.SuspendLayout()
        mnPanel = mnPanel + 1
        Dim pnl As Panel = New Panel
        Dim sPrev As String
        pnl.Name = "pnlFilter" & mnPanel
        pnl.BorderStyle = BorderStyle.FixedSingle
        ' & binds more loosely than -, so this names the previous panel. For example, mnPanel 2
        ' gives "pnlFilter1".
        sPrev = "pnlFilter" & mnPanel - 1
        pnl.Size = New Size(Controls(sPrev).Width, Controls(sPrev).Height)
        pnl.Location = New Point(Controls(sPrev).Left, Controls(sPrev).Top + Controls(sPrev).Height + 10)
        Me.Controls.Add(pnl)
        ' This grows the form and moves the bottom buttons below the new panel.
        SetLayoutButtonControl(pnl)

        Dim ctl As Control
        Dim sCtlNm As String
        Dim ctlWk As Control
        ' Each control of template panel 0 is cloned. Removing "0" from the name gives the base
        ' name, and appending mnPanel gives, for example, cmbField0 → cmbField3, which is the
        ' suffix the handlers later parse.
        For Each ctl In Me.pnlFilter0.Controls
            sCtlNm = Replace$(ctl.Name, "0", "")
            ctlWk = pnlFilter0.Controls(sCtlNm & "0")
            Select Case ctl.GetType
                Case GetType(TextBox)
                    ' Text boxes copy their current Visible state from panel 0, so a new panel
                    ' starts in whatever item or range layout panel 0 shows at that moment.
                    Dim txt As New TextBox
                    txt.Parent = pnl
                    txt.Name = sCtlNm & mnPanel
                    txt.Size = New Size(ctlWk.Width, ctlWk.Height)
                    txt.Location = New Point(ctlWk.Left, ctlWk.Top)
                    txt.Visible = ctlWk.Visible
                    pnl.Controls.Add(txt)
                Case GetType(Label)
                    Dim lbl As New Label
                    lbl.Parent = pnl
                    lbl.Name = sCtlNm & mnPanel
                    lbl.Text = ctlWk.Text
                    lbl.Size = New Size(ctlWk.Width, ctlWk.Height)
                    lbl.Location = New Point(ctlWk.Left, ctlWk.Top)
                    lbl.Visible = ctlWk.Visible
                    pnl.Controls.Add(lbl)
                Case GetType(ComboBox)
                    Dim cmb As New ComboBox()
                    cmb.Parent = pnl
                    cmb.Name = sCtlNm & mnPanel
                    cmb.Size = New Size(ctlWk.Width, ctlWk.Height)
                    cmb.Location = New Point(ctlWk.Left, ctlWk.Top)
                    cmb.Visible = ctlWk.Visible
                    ' DropDownList limits the choice to the field names copied from cmbField0 on
                    ' the next lines.
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    Dim i As Integer
                    For i = 0 To (DirectCast(Me.pnlFilter0.Controls(sCtlNm & "0"), ComboBox)).Items.Count - 1
                        cmb.Items.Add((DirectCast(Me.pnlFilter0.Controls(sCtlNm & "0"), ComboBox)).Items.Item(i))
                    Next
                    ' Cloned combos share the handler that panel 0 gets through Handles, so their
                    ' visibility switching works the same way.
                    AddHandler cmb.SelectedIndexChanged, AddressOf ComboSelectedIndexChanged
                    pnl.Controls.Add(cmb)
                Case GetType(Button)
                    Dim btn As New Button()
                    btn.Parent = pnl
                    btn.Name = sCtlNm & mnPanel
                    btn.Text = ctlWk.Text
                    btn.Size = New Size(ctlWk.Width, ctlWk.Height)
                    btn.Location = New Point(ctlWk.Left, ctlWk.Top)
                    btn.Visible = ctlWk.Visible
                    ' Cloned add and delete buttons both go to ButtonClick, which tells them apart
                    ' by name.
                    AddHandler btn.Click, AddressOf ButtonClick
                    pnl.Controls.Add(btn)
                Case GetType(ListBox)
                    Dim lst As New ListBox()
                    lst.Parent = pnl
                    lst.Name = sCtlNm & mnPanel
                    lst.Size = New Size(ctlWk.Width, ctlWk.Height)
                    lst.Location = New Point(ctlWk.Left, ctlWk.Top)
                    lst.Visible = ctlWk.Visible
                    ' The list box starts empty, and AddFilterList fills it.
                    pnl.Controls.Add(lst)
            End Select
            ctlWk = Nothing
        Next
        ' False skips an immediate layout pass after the batch of additions.
        Me.ResumeLayout(False)
    End Sub

    Private Sub SetLayoutButtonControl(ByVal pnl As Panel)

        ' For example, a panel with Top 250 and Height 100 gives a form Height of 430 and a
        ' TableLayoutPanel1.Top of 360. The add, delete and reset buttons are then lined up with
        ' the OK button row.
        Me.Height = pnl.Top + pnl.Height + 80
        Me.TableLayoutPanel1.Top = Me.Height - 70
        Me.cmdAddItem.Top = TableLayoutPanel1.Top + Me.OK_Button.Top
        Me.cmdDelItem.Top = Me.cmdAddItem.Top
        Me.cmdReset.Top = Me.cmdAddItem.Top

    End Sub

    Private Sub ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDel0.Click, cmdAdd0.Click

        Dim btn As Button
        btn = DirectCast(sender, Button)
        ' Any button whose name contains "Add" adds a condition, and every other button deletes
        ' one.
        If InStr(btn.Name, "Add") > 0 Then
            Call AddFilterList(btn)
        Else
            Call DeleteFilterList(btn)
        End If

    End Sub

    Private Sub AddFilterList(ByVal btn As Button)
        Dim sFld As String = ""
        Dim sItm As String = ""
        Dim sBgn As String = ""
        Dim sEnd As String = ""
        Dim sMsg As String = ""

        Dim nBgn As Double
        Dim nEnd As Double

        Dim sFldType As String
        ' The panel number is taken from the button name ("cmdAdd2" gives 2) and used to find that
        ' panel's controls with the same suffix.
        Dim i As Integer = CInt(Replace(btn.Name, "cmdAdd", ""))
        Dim pnl As Panel = DirectCast(Me.Controls("pnlFilter" & i), Panel)
        Dim lst As ListBox = pnl.Controls("lstFilter" & i)
        Dim cmb As ComboBox = pnl.Controls("cmbField" & i)

        If cmb.Text = "" Then
            MessageBox.Show("検索項目を選択してください")
            Exit Sub
        End If

        sFldType = OledbGetFieldType(cn, msTable, cmb.Text)
        Dim iType As Integer

        ' Boolean, Byte, SByte and unrecognised types assign nothing, so iType keeps its default 0
        ' and they are treated as text.
        Select Case sFldType
            Case "System.Char", "System.String"
                iType = 0      'テキスト
            Case "System.Int16", "System.Int32", "System.Int64", "System.UInt16", "System.UInt32", "System.UInt64", "System.Single", "System.Double", "System.Decimal"
                iType = 1      '数値
            Case "System.DateTime", "System.TimeSpan"
                iType = 2       '時刻
            Case "System.Boolean", "System.Byte", "System.SByte"
        End Select

        Select Case iType
            Case 0
                sItm = pnl.Controls("txtItem" & i).Text
                If sItm = "" Then
                    MessageBox.Show("検索項目を入力してください")
                    Exit Sub
                End If
                sMsg = cmb.Text & ":" & sItm
            Case 1
                sBgn = pnl.Controls("txtBgn" & i).Text
                sEnd = pnl.Controls("txtEnd" & i).Text
                If sBgn = "" And sEnd = "" Then
                    MessageBox.Show("検索範囲を入力してください")
                    Exit Sub
                End If
                ' Both checks pass for an empty string, so only a non-empty value that is not
                ' numeric is rejected here.
                If CheckNumeric(sBgn) = False Or CheckNumeric(sEnd) = False Then
                    MessageBox.Show("数値で入力してください")
                    Exit Sub
                End If

                If sBgn <> "" Then
                    ' Decimals and large values are kept as they are, so no boundary row is lost.
                    nBgn = CDbl(sBgn)
                End If

                If sEnd <> "" Then
                    nEnd = CDbl(sEnd)
                End If
                ' For numbers, the strings and the doubles are compared and swapped independently.
                ' Only the doubles feed the display and the filter, while the strings serve the
                ' empty checks and duplicate detection.
                SwapValue(True, sBgn, sEnd, nBgn, nEnd)
                sMsg = cmb.Text & ":"
                If sBgn <> "" Then
                    ' The display text looks like "Age:10～20", "Age:10～" or "Age:～20". It shows
                    ' the parsed Double, so "010" is shown as 10.
                    sMsg = sMsg & nBgn
                End If
                If sBgn <> "" Or sEnd <> "" Then
                    sMsg = sMsg & "～"
                End If
                If sEnd <> "" Then
                    sMsg = sMsg & nEnd
                End If
            Case 2
                sBgn = pnl.Controls("txtBgn" & i).Text
                sEnd = pnl.Controls("txtEnd" & i).Text
                If sBgn = "" And sEnd = "" Then
                    MessageBox.Show("検索範囲を入力してください")
                    Exit Sub
                End If
                If CheckDate(sBgn) = False Or CheckDate(sEnd) = False Then
                    MessageBox.Show("日付で入力してください")
                    Exit Sub
                End If

                ' Dates are ordered by date value but stored as the text typed, since the filter
                ' writes that text inside # delimiters.
                SwapValue(False, sBgn, sEnd)
                sMsg = cmb.Text & ":"
                If sBgn <> "" Then
                    sMsg = sMsg & sBgn
                End If
                If sBgn <> "" Or sEnd <> "" Then
                    sMsg = sMsg & "～"
                End If
                If sEnd <> "" Then
                    sMsg = sMsg & sEnd
                End If
            Case Else
        End Select

        ' The function returns 0 when no identical entry exists, which is the placeholder's index.
        ' A non-zero result means this panel already holds the same condition, and the add stops
        ' without a message.
        If GetSameFilterIndex(i, cmb.Text, sItm, nBgn, nEnd, sBgn, sEnd) <> 0 Then
            Exit Sub
        End If

        sFld = cmb.Text
        Dim nArrayNum As Integer = mtypList.Length
        ' The new entry is appended at the end. Its Index is the list box count before the add,
        ' which is the position the item is about to take.
        ReDim Preserve mtypList(nArrayNum)
        With mtypList(nArrayNum)
            .Group = i
            .Type = iType
            .FieldType = sFldType
            .Index = lst.Items.Count
            .Field = sFld
            .Item = sItm
            .nStart = nBgn
            .nEnd = nEnd
            .sStart = sBgn
            .sEnd = sEnd
        End With

        Dim itmWk As New clsItem
        ' The list item is given the array index it had when added, together with the display
        ' text.
        itmWk.SetValue(nArrayNum, sMsg)
        lst.Items.Add(itmWk)
        ' All inputs are cleared, including the ones not used by this field's type.
        pnl.Controls("txtItem" & i).Text = ""
        pnl.Controls("txtBgn" & i).Text = ""
        pnl.Controls("txtEnd" & i).Text = ""

    End Sub

    ''' <summary>
    ''' An empty string counts as valid, because a range may omit either bound.
    ''' </summary>
    Private Function CheckNumeric(ByVal str As String) As Boolean

        CheckNumeric = True

        If str <> "" Then
            If IsNumeric(str) = False Then
                CheckNumeric = False
            End If
        End If

    End Function

    Private Function CheckDate(ByVal str As String) As Boolean

        CheckDate = True

        If str <> "" Then
            If IsDate(str) = False Then
                CheckDate = False
            End If
        End If

    End Function

    ''' <summary>
    ''' bln is True for numbers and False for dates. Nothing is swapped unless both bounds are
    ''' present. The string comparison is textual, and for dates it is replaced by a date comparison
    ''' when both values parse.
    ''' </summary>
    Private Sub SwapValue(ByVal bln As Boolean, ByRef sBgn As String, ByRef sEnd As String, Optional ByRef nBgn As Double = 0, Optional ByRef nEnd As Double = 0)
        Dim sWrk As String
        Dim bSwap As Boolean

        Dim nWrk As Double
        sWrk = sBgn
        ' The original start values are saved before either may be overwritten by the end values.
        nWrk = nBgn
        If sBgn <> "" And sEnd <> "" Then
            bSwap = sBgn > sEnd
            If bln = False AndAlso IsDate(sBgn) AndAlso IsDate(sEnd) Then
                bSwap = CDate(sBgn) > CDate(sEnd)
            End If
            If bSwap Then
                sBgn = sEnd
                sEnd = sWrk
            End If
            If bln = True Then
                If nBgn > nEnd Then
                    nBgn = nEnd
                    nEnd = nWrk
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The array position is found from the group and list position first. Then
    ''' later entries in the group are renumbered, the array entry is removed, and finally the list
    ''' item is removed. SelectedIndex stays valid until that last RemoveAt.
    ''' </summary>
    Private Sub DeleteFilterList(ByVal btn As Button)
        Dim pnl As Panel
        Dim lst As ListBox

        Dim i As Integer = CInt(Replace(btn.Name, "cmdDel", ""))
        pnl = Me.Controls("pnlFilter" & i)
        lst = pnl.Controls("lstFilter" & i)

        If lst.SelectedIndex < 0 Then
            Exit Sub
        End If

        Dim nWrk As Integer = GetSameFilterIndex(i, lst.SelectedIndex)
        DecrementFilterIndex(i, lst.SelectedIndex)
        FilterArrayRemove(nWrk)
        lst.Items.RemoveAt(lst.SelectedIndex)

    End Sub

    ''' <summary>
    ''' This is an exact match on every stored value. If no entry matches, the function ends without
    ''' Return and yields 0.
    ''' </summary>
    Private Function GetSameFilterIndex(ByVal nGrp As Integer, ByVal sFld As String, ByVal sItm As String, ByVal nBgn As Double, ByVal nEnd As Double, ByVal sBgn As String, ByVal sEnd As String) As Integer
        Dim i As Integer

        For i = 0 To mtypList.Length - 1
            If mtypList(i).Group = nGrp And mtypList(i).Field = sFld And mtypList(i).Item = sItm And mtypList(i).nStart = nBgn And mtypList(i).nEnd = nEnd And mtypList(i).sStart = sBgn And mtypList(i).sEnd = sEnd Then
                Return i
            End If
        Next
    End Function

    ''' <summary>
    ''' The search starts at 1 to skip the placeholder, and 0 still means not found.
    ''' </summary>
    Private Function GetSameFilterIndex(ByVal nGrp As Integer, ByVal nIdx As Integer) As Integer
        Dim i As Integer

        For i = 1 To mtypList.Length - 1
            If mtypList(i).Group = nGrp And mtypList(i).Index = nIdx Then
                Return i
            End If
        Next
    End Function

    ''' <summary>
    ''' This keeps each Index equal to the list box position after a removal. With Index values 0, 1
    ''' and 2, deleting 1 turns the old 2 into 1.
    ''' </summary>
    Private Sub DecrementFilterIndex(ByVal nGrp As Integer, ByVal nIdx As Integer)
        Dim i As Integer

        For i = 0 To mtypList.Length - 1
            If mtypList(i).Group = nGrp And mtypList(i).Index > nIdx Then
                mtypList(i).Index = mtypList(i).Index - 1
            End If
        Next
    End Sub

    Private Sub FilterArrayRemove(ByVal deleteIndex As Integer)
        ' This shifts the later entries left by one and then drops the last slot. For example,
        ' with length 4 and index 1 removed, entries 2 and 3 move to 1 and 2, and the length
        ' becomes 3.
        Array.Copy(mtypList, deleteIndex + 1, mtypList, deleteIndex, mtypList.Length - deleteIndex - 1)
        ReDim Preserve mtypList(mtypList.Length - 2)
    End Sub

    Private Sub ComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbField0.SelectedIndexChanged

        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        ' The panel number comes from the combo name, so "cmbField2" gives 2.
        Dim nNo As Integer = CInt(Replace(cmb.Name, "cmbField", ""))
        Dim pnl As Panel
        Dim sFldType As String
        Dim bln As Boolean

        sFldType = OledbGetFieldType(cn, msTable, cmb.Text)

        Select Case sFldType
            ' AddFilterList handles these types as text, so they take the item box too.
            Case "System.Char", "System.String", "System.Boolean", "System.Byte", "System.SByte"
                bln = True
            Case Else
        End Select
        pnl = Me.Controls("pnlFilter" & nNo)
        ' Text-like fields show the single item box, and all other fields show the begin and end
        ' boxes with the separator label. "bln = False" is a comparison here and assigns the
        ' negation.
        pnl.Controls("txtItem" & nNo).Visible = bln
        pnl.Controls("txtBgn" & nNo).Visible = bln = False
        pnl.Controls("txtEnd" & nNo).Visible = bln = False
        pnl.Controls("lblBetween" & nNo).Visible = bln = False

    End Sub

    Private Sub cmdDelItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelItem.Click
        Dim pnl As Panel
        Dim i As Integer

        ' Panel 0 is never removed.
        If mnPanel <= 0 Then
            Exit Sub
        End If

        pnl = Me.Controls("pnlFilter" & mnPanel)
        Me.Controls.Remove(pnl)
        pnl.Dispose()
        ' The loop walks backwards so that removals, which shift later entries left, don't skip
        ' any entry. It stops at 1 so the placeholder survives.
        For i = mtypList.Length - 1 To 1 Step -1
            If mtypList(i).Group = mnPanel Then
                FilterArrayRemove(i)
            End If
        Next

        mnPanel = mnPanel - 1
        pnl = Me.Controls("pnlFilter" & mnPanel)
        ' The form is resized to fit the panel that is now last.
        SetLayoutButtonControl(pnl)
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim pnl As Panel

        If mnPanel > 0 Then
            ' The added panels are removed from the last one down. Panel 0 is kept and reset below
            ' instead.
            For i As Integer = mnPanel To 1 Step -1
                pnl = Me.Controls("pnlFilter" & i)
                Me.Controls.Remove(pnl)
                pnl.Dispose()
            Next
        End If

        ReDim mtypList(0)
        mnPanel = 0
        pnl = Me.Controls("pnlFilter" & mnPanel)
        ' Setting SelectedIndex raises SelectedIndexChanged when the index actually changes, which
        ' resets the box visibility for the first field.
        DirectCast(pnl.Controls("cmbField" & mnPanel), ComboBox).SelectedIndex = 0
        pnl.Controls("txtItem" & mnPanel).Text = ""
        DirectCast(pnl.Controls("lstFilter" & mnPanel), ListBox).Items.Clear()
        SetLayoutButtonControl(pnl)

    End Sub

End Class
