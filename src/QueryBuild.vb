' Builds a filter formula of one clause, or two joined by And or Or, from an overlay's columns and
' their distinct values. Loading fills the column list from the overlay schema, and clicking a
' column fills the value list through a cursor over the overlay's items. Each clause has
' expression boxes (txtCol1, txtVal1, txtCol2, txtVal2), which go into the formula, and display
' boxes (txtCol11, txtVal11, txtCol22, txtVal22), which show the plain name or value. The add
' buttons and the date picker write into the second clause when txtCol22 or txtVal22 is AliceBlue,
' and into the first clause otherwise. Edits to the expression boxes, tests and options rebuild
' rtbFormula through WriteFormula; Apply stores the formula and Close restores the stored one.
Imports System.Text
Imports System.Text.RegularExpressions


Public Class QueryBuild

    ''' <summary>
    ''' Formula name of the column whose values are listed; lstColumns_Click compares against it to
    ''' skip reloading the same column. Load borrows it for each column and clears it at the end, so
    ''' the first click always loads.
    ''' </summary>
    Private mColumn As String
    Private mTest As String = "="
    Dim mValues() As String
    ''' <summary>
    ''' Overlay index from the constructor, used for the schema, dataset and item list calls.
    ''' </summary>
    Private iSelectIndex As Integer
    ''' <summary>
    ''' Last applied formula; Close writes it back into rtbFormula, so edits that were not applied
    ''' are dropped.
    ''' </summary>
    Private oFormula As String

    ''' <summary>
    ''' After Close this holds the last applied formula, not the pending edits.
    ''' </summary>
    Public ReadOnly Property sQueryFilter() As String
        Get
            Return rtbFormula.Text
        End Get
    End Property

    Public Sub New(ByVal iPastSelectIndex As Integer)
        InitializeComponent()
        iSelectIndex = iPastSelectIndex
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        rtbFormula.Text = Me.oFormula
        Me.Close()
    End Sub

    Private Sub QueryBuild_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor
        Loader.SIS.GetOverlaySchema(iSelectIndex, "Schema")
        Loader.SIS.LoadSchema("Schema")
        lstColumns.Items.Clear()
        ' The column count comes from the loaded schema. Each row shows the description, keeps the
        ' formula name as the sub-item that other handlers read as SubItems(1), and stores the
        ' data type from common.GetColumnDataType in Tag.
        Dim iColumns As Integer = Loader.SIS.GetInt(11, 0, "_nColumns&")
        For i = 0 To iColumns - 1
            Dim lis As New ListViewItem
            lis.Text = Loader.SIS.GetStr(12, i, "_description$")
            mColumn = Loader.SIS.GetStr(12, i, "_formula$")
            lis.SubItems.Add(Loader.SIS.GetStr(12, i, "_formula$"))
            Dim sDataType As String = ""
            Dim oDataSet As Integer = Loader.SIS.GetInt(5, iSelectIndex, "_nDataset&")
            Loader.SIS.OpenFormulaItem(oDataSet, "_class$<>'rubbish'")
            sDataType = common.GetColumnDataType(mColumn)
            lis.Tag = sDataType
            lstColumns.Items.Add(lis)

        Next
        ' Captures the starting formula so that Close before any Apply puts it back.
        oFormula = rtbFormula.Text
        mColumn = ""
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub lstColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstColumns.Click

        ' Needs a selected column row.
        Dim sColumn As String = lstColumns.SelectedItems.Item(0).SubItems.Item(1).Text
        If sColumn = mColumn Then Return
        mColumn = sColumn
        lvwValues.Items.Clear()
        Me.Cursor = Cursors.WaitCursor

        ' Rebuilds the "Items" list from the overlay on each new column, then reads that column
        ' through a cursor as one tab-separated string that is split, de-duplicated and sorted.
        Loader.SIS.CreateListFromOverlay(iSelectIndex, "Items")

        Dim lCount As Integer = Loader.SIS.GetListSize("Items")
        Loader.SIS.OpenListCursor("SelectionCursor", "Items", mColumn)
        Dim sValues As String = Loader.SIS.GetCursorValues("SelectionCursor", 0, 0, vbTab, "")
        ' Splitting an empty string yields one empty entry, so the caption would then read "1
        ' values".
        Dim sArray As String() = sValues.Split(vbTab)
        Dim sUniqueArray As String() = GetUniqueArray(sArray, True)
        ' This is an upper bound, not a count. For 3 unique values it is 2, and the caption below
        ' adds one to show 3.
        Dim up As Integer = sUniqueArray.GetUpperBound(0)
        ' Values are read as OA date serials; only those after this date (serial 29221) count as
        ' dates, so a small number such as 12, which is 10 January 1900, stays plain.
        Dim dtTest As Date = #1/1/1980#
        ' Up to 256 unique values (upper bound 255) are all listed; a longer list gets two red
        ' notice rows plus its first 256 values in sort order.
        If up < 256 Then
            For Each s As String In sUniqueArray
                Dim lis As New ListViewItem
                lis.Text = s
                Try
                    ' Each value sets the picker's visibility in turn, so the last value listed
                    ' decides it. Empty or non-numeric text makes AsDate return "", which CDate
                    ' rejects, so the Catch hides the picker.
                    If CDate(AsDate(s)) > dtTest Then
                        lis.SubItems.Add(AsDate(s))
                        dtpInsertDate.Visible = True
                    Else
                        dtpInsertDate.Visible = False
                    End If
                Catch ex As Exception
                    dtpInsertDate.Visible = False
                End Try
                lvwValues.Items.Add(lis)
            Next
        Else
            ' The red fore colour is what btnAddValue_Click checks to ignore these rows.
            Dim lis1 As New ListViewItem()
            lis1.Text = " Over 256 values"
            lis1.ForeColor = Color.Red
            lvwValues.Items.Add(lis1)
            Dim lis2 As New ListViewItem()
            lis2.Text = " Typical values listed"
            lis2.ForeColor = Color.Red
            lvwValues.Items.Add(lis2)
            For i As Integer = 0 To 255
                Dim lis As New ListViewItem
                lis.Text = sUniqueArray(i)
                Try
                    If CDate(AsDate(Val(sUniqueArray(i)))) > dtTest Then
                        lis.SubItems.Add(AsDate(Val(sUniqueArray(i))))
                        dtpInsertDate.Visible = True
                    Else
                        dtpInsertDate.Visible = False
                    End If
                Catch ex As Exception
                    dtpInsertDate.Visible = False
                End Try
                lis.SubItems.Add(AsDate(sUniqueArray(i)))
                lvwValues.Items.Add(lis)

            Next
        End If

        ' A value must be clicked again before Add Value works for the new column.
        btnAddColumn.Enabled = True
        btnAddValue.Enabled = False
        lblValuesCaption.Text = (up + 1) & " values"
        ' Both clause column boxes take the column's data type, which dtpInsertDate_ValueChanged
        ' checks for "STR" to quote a day number.
        txtCol1.Tag = lstColumns.SelectedItems.Item(0).Tag
        txtCol2.Tag = lstColumns.SelectedItems.Item(0).Tag
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text. Zero, non-numeric text and serials that FromOADate
    ''' rejects all give "". For example, "29222" gives 2 January 1980, formatted in the current
    ''' culture.
    ''' </summary>
    Private Function AsDate(ByVal Value As String) As String
        Dim dReal As Double = Val(Value)
        If dReal = 0 Then Return ""
        Try
            Return System.DateTime.FromOADate(dReal).ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub WriteFormula()

        ' Example: txtCol1 "Height", "Greater Than", txtVal1 "10", And checked, txtCol2 "Width",
        ' "Equals", "3" gives "Height > 10 And Width = 3".
        Dim sb As New StringBuilder
        Dim sTest As String

        ' With no first column, rtbFormula keeps its previous text.
        If txtCol1.Text <> "" Then
            With sb
                .Append(txtCol1.Text)
                sTest = cboTest1.Text
                ' A test text other than these four names appends no operator, so the column and
                ' value run together.
                If sTest = "Equals" Then
                    .Append(" = ")
                Else
                    If sTest = "Not Equal" Then
                        .Append(" <> ")
                    Else
                        If sTest = "Greater Than" Then
                            .Append(" > ")
                        Else
                            If sTest = "Less Than" Then
                                .Append(" < ")
                            End If
                        End If
                    End If
                End If
                .Append(txtVal1.Text)
                ' The second clause is added only when txtCol2 has text and Or or And is checked;
                ' btnClearOptions unchecks both to drop the clause while keeping its text.
                If txtCol2.Text <> "" Then
                    If optOr.Checked = True Then
                        .Append(" Or ")
                        .Append(txtCol2.Text)
                        sTest = cboTest2.Text
                        If sTest = "Equals" Then
                            .Append(" = ")
                        Else
                            If sTest = "Not Equal" Then
                                .Append(" <> ")
                            Else
                                If sTest = "Greater Than" Then
                                    .Append(" > ")
                                Else
                                    If sTest = "Less Than" Then
                                        .Append(" < ")
                                    End If
                                End If
                            End If
                        End If
                        .Append(txtVal2.Text)
                    ElseIf optAnd.Checked = True Then
                        .Append(" And ")
                        .Append(txtCol2.Text)
                        sTest = cboTest2.Text
                        If sTest = "Equals" Then
                            .Append(" = ")
                        Else
                            If sTest = "Not Equal" Then
                                .Append(" <> ")
                            Else
                                If sTest = "Greater Than" Then
                                    .Append(" > ")
                                Else
                                    If sTest = "Less Than" Then
                                        .Append(" < ")
                                    End If
                                End If
                            End If
                        End If
                        .Append(txtVal2.Text)
                    End If
                End If
            End With
            Me.Cursor = Cursors.WaitCursor
            rtbFormula.Text = sb.ToString
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Keeps the first occurrence of each string. Sort uses the default string comparison, so
    ''' numbers sort as text: "10" comes before "9". An empty input gives ReDim to -1, which is an
    ''' empty array.
    ''' </summary>
    Private Function GetUniqueArray(ByVal FullArray() As String, ByVal Sorted As Boolean) _
     As String()
        Dim ar As New ArrayList
        Dim temp() As String
        Dim up As Integer = FullArray.GetUpperBound(0)
        For i As Integer = 0 To up
            If Not ar.Contains(FullArray(i)) Then
                ar.Add(FullArray(i))
            End If
        Next
        If Sorted Then
            ar.Sort()
        End If
        ReDim temp(ar.Count - 1)
        For i As Integer = 0 To ar.Count - 1
            temp(i) = ar(i)
        Next
        Return temp
    End Function

    ''' <summary>
    ''' SetBackColours clears every box before highlighting, so the second call wins. Only the
    ''' display pair (txtCol11/txtVal11 or txtCol22/txtVal22) ends up highlighted, and that pair is
    ''' what the add handlers test.
    ''' </summary>
    Private Sub txtCol1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol1.Click, txtCol11.Click
        SetBackColours(txtCol1, txtVal1)
        SetBackColours(txtCol11, txtVal11)
    End Sub

    Private Sub txtCol2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol2.Click, txtCol22.Click
        SetBackColours(txtCol2, txtVal2)
        SetBackColours(txtCol22, txtVal22)
    End Sub

    Private Sub txtVal1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal1.Click, txtVal11.Click
        SetBackColours(txtCol1, txtVal1)
        SetBackColours(txtCol11, txtVal11)
    End Sub

    Private Sub txtVal2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal2.Click, txtVal22.Click
        SetBackColours(txtCol2, txtVal2)
        SetBackColours(txtCol22, txtVal22)
    End Sub

    'handles the setting of right background colours for text boxes
    Private Sub SetBackColours(ByVal Control1 As Control, ByVal Control2 As Control)

        ' Resets all eight boxes, so only the two passed controls end up AliceBlue.
        txtCol1.BackColor = Color.FromName("Window")
        txtCol2.BackColor = Color.FromName("Window")
        txtVal1.BackColor = Color.FromName("Window")
        txtVal2.BackColor = Color.FromName("Window")
        txtCol11.BackColor = Color.FromName("Window")
        txtCol22.BackColor = Color.FromName("Window")
        txtVal11.BackColor = Color.FromName("Window")
        txtVal22.BackColor = Color.FromName("Window")
        Control1.BackColor = Color.AliceBlue
        Control2.BackColor = Color.AliceBlue

    End Sub

    ''' <summary>
    ''' Writes into the second clause when txtCol22 is highlighted, otherwise into the first. An "@"
    ''' date column is wrapped, so "InsDate@" becomes "val(str(InsDate@))". Setting txtCol1 or
    ''' txtCol2 fires its TextChanged, which rebuilds the formula.
    ''' </summary>
    Private Sub btnAddColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddColumn.Click

        Dim sCol1 As String = lstColumns.SelectedItems.Item(0).SubItems.Item(1).Text
        If txtCol22.BackColor = Color.AliceBlue Then
            txtCol22.Text = sCol1
            If sCol1.EndsWith("$") And sCol1.Contains("Date") Then
                ' Text date columns are compared by their day number.
                txtCol2.Text = "Round(" & TextDateDay(sCol1) & ",0)"
                txtCol22.Text = sCol1
                dtpInsertDate.Visible = True
                dtpInsertDate.Enabled = True
            ElseIf sCol1.EndsWith("@") And sCol1.Contains("Date") Then
                txtCol2.Text = "val(str(" & sCol1 & "))"
                txtCol22.Text = sCol1
            Else
                txtCol2.Text = sCol1
                txtCol22.Text = sCol1
            End If
            txtCol2.Tag = lstColumns.SelectedItems.Item(0).Tag
            Return
        End If
        ' The same rules as above, applied to the first clause.
        If sCol1.EndsWith("$") And sCol1.Contains("Date") Then
            txtCol1.Text = "Round(" & TextDateDay(sCol1) & ",0)"
            txtCol11.Text = sCol1
            dtpInsertDate.Visible = True
            dtpInsertDate.Enabled = True
        ElseIf sCol1.EndsWith("@") And sCol1.Contains("Date") Then
            txtCol1.Text = "val(str(" & sCol1 & "))"
            txtCol11.Text = sCol1
        Else
            txtCol1.Text = sCol1
            txtCol11.Text = sCol1
        End If
        txtCol1.Tag = lstColumns.SelectedItems.Item(0).Tag

    End Sub

    Private Sub btnAddValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddValue.Click

        ' Needs a selected value row; Add Value is only enabled by a click on the value list.
        Dim sVal As String = lvwValues.SelectedItems.Item(0).Text
        Dim sCol1 As String = lstColumns.SelectedItems.Item(0).SubItems.Item(1).Text
        ' The red rows are notices, not values.
        If lvwValues.SelectedItems.Item(0).ForeColor = Color.Red Then Return
        If txtVal22.BackColor = Color.AliceBlue Then
            ' For "$" columns, a date is turned into its day number, which needs CDate to parse
            ' the listed text. Other text is put in double quotes, so abc becomes "abc".
            If sCol1.EndsWith("$") Then
                If sCol1.Contains("Date") Then
                    ' The value's day number, as dtpInsertDate_ValueChanged writes a picked date.
                    txtVal2.Text = "Round(" & Int(CDate(sVal).ToOADate) & ",0)"
                    txtVal22.Text = sVal
                Else
                    txtVal2.Text = """" & sVal & """"
                    txtVal22.Text = sVal
                End If
            Else
                If sCol1.Contains("Date") Then
                    txtVal2.Text = sVal
                    ' The listed value is taken as an OA serial for display; Val reads an empty
                    ' value as 0.
                    txtVal22.Text = DateTime.FromOADate(Val(sVal))
                Else
                    txtVal2.Text = sVal
                    txtVal22.Text = sVal
                End If
            End If
            Return
        End If
        ' The same rules for the first clause, used when the second display pair is not
        ' highlighted.
        If sCol1.EndsWith("$") Then
            If sCol1.Contains("Date") Then
                txtVal1.Text = "Round(" & Int(CDate(sVal).ToOADate) & ",0)"
                txtVal11.Text = sVal
            Else
                txtVal1.Text = """" & sVal & """"
                txtVal11.Text = sVal
            End If
        Else
            If sCol1.Contains("Date") Then
                txtVal1.Text = sVal
                txtVal11.Text = DateTime.FromOADate(Val(sVal))
            Else
                txtVal1.Text = sVal
                txtVal11.Text = sVal
            End If
        End If


    End Sub

    Private Sub dtpInsertDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpInsertDate.ValueChanged
        ' Int drops the time of day, so noon on 2 January 1980 gives 29222.
        Dim number As Double = Int(dtpInsertDate.Value.ToOADate)
        Dim numStr As String = number.ToString
        Dim sCol1 = lstColumns.SelectedItems.Item(0).SubItems.Item(1).Text
        Dim q = ""
        ' Text date columns get the same Round(n,0) form as btnAddValue_Click, in whichever clause
        ' is highlighted.
        If sCol1.EndsWith("$") And sCol1.Contains("Date") Then
            If txtVal22.BackColor = Color.AliceBlue Then
                txtVal2.Text = "Round(" & numStr & ",0)"
                txtVal22.Text = dtpInsertDate.Value
            Else
                txtVal1.Text = "Round(" & numStr & ",0)"
                txtVal11.Text = dtpInsertDate.Value
            End If
            Return
        End If
        ' Other columns get the bare day number, wrapped in single quotes when that clause's
        ' column Tag is "STR", as in '29222'.
        If txtVal22.BackColor = Color.AliceBlue Then
            If txtCol2.Tag = "STR" Then
                q = "'"
            End If
            txtVal2.Text = q & numStr & q
            txtVal22.Text = dtpInsertDate.Value
        Else
            If txtCol1.Tag = "STR" Then
                q = "'"
            End If
            txtVal1.Text = q & numStr & q
            txtVal11.Text = dtpInsertDate.Value
        End If

    End Sub


    Private Sub lstColumns_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstColumns.DoubleClick
        ' Double-clicking a column acts as Add Column.
        btnAddColumn_Click(Me, Nothing)
    End Sub

    Private Sub lstValues_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        btnAddValue_Click(Me, Nothing)
    End Sub

    Private Sub lvwValues_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwValues.DoubleClick
        ' Double-clicking a value acts as Add Value, including the check that skips red notice
        ' rows.
        btnAddValue_Click(Me, Nothing)
    End Sub

    Private Sub btnClearOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearOptions.Click

        ' With both options unchecked, WriteFormula leaves out the second clause; the strike-out
        ' marks its boxes as unused.
        optAnd.Checked = False
        optOr.Checked = False
        Strikeout(txtCol2)
        Strikeout(txtVal2)
        WriteFormula()

    End Sub

    Private Sub Strikeout(ByVal oControl As Control)
        ' Uses a fixed 8.25-point font. Re-highlighting the first pair leaves txtCol22
        ' unhighlighted, so later adds go to clause one.
        Dim fontTemp As New Font(oControl.Font.Name, 8.25, FontStyle.Strikeout, GraphicsUnit.Point)
        oControl.Font = fontTemp
        SetBackColours(txtCol1, txtVal1)
    End Sub

    Private Sub UnStrike(ByVal oControl As Control)
        ' Puts back the regular 8.25-point font that Strikeout replaced.
        Dim fontTemp As New Font(oControl.Font.Name, 8.25, FontStyle.Regular, GraphicsUnit.Point)
        oControl.Font = fontTemp
    End Sub

    Private Sub txtCol1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol1.TextChanged
        ' Each edit to an expression box or a test rebuilds the formula; the display boxes do not.
        WriteFormula()
    End Sub

    Private Sub txtCol2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol2.TextChanged
        WriteFormula()
    End Sub

    Private Sub txtVal1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal1.TextChanged
        WriteFormula()
    End Sub

    Private Sub txtVal2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal2.TextChanged
        WriteFormula()
    End Sub

    Private Sub cboTest1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTest1.TextChanged
        WriteFormula()
    End Sub

    Private Sub cboTest2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTest2.TextChanged
        WriteFormula()
    End Sub

    Private Sub optAnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAnd.Click
        ' Choosing And or Or rebuilds the formula, restores the second clause's font and
        ' highlights its display pair, so the next column and value go to clause two.
        WriteFormula()
        UnStrike(txtCol2)
        UnStrike(txtVal2)
        SetBackColours(txtCol22, txtVal22)
    End Sub

    Private Sub optOr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOr.Click
        WriteFormula()
        UnStrike(txtCol2)
        UnStrike(txtVal2)
        SetBackColours(txtCol22, txtVal22)
    End Sub

    Private Sub lvwValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwValues.Click
        btnAddValue.Enabled = True
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ' Keeps the current formula for Close to restore. Apply stays disabled until the formula
        ' text changes again.
        Me.oFormula = rtbFormula.Text
        Me.btnApply.Enabled = False
    End Sub

    Private Sub rtbFormula_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbFormula.TextChanged

        Dim bEnable As Boolean = False

        ' Apply is enabled only when the formula contains =, < or >, so "Height > 10" enables it
        ' but "Height" does not.
        If rtbFormula.TextLength > 0 And Regex.IsMatch(rtbFormula.Text, "[=<>]") Then
            bEnable = True
        Else

            bEnable = False

        End If

        Me.btnApply.Enabled = bEnable

    End Sub
End Class
