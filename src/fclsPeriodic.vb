' Builds a property filter formula for the overlay picked in cboOverlays and then uses that
' formula to filter, count, select or copy the overlay, to save and recall named filters, and to
' drive hotspot maps and weekday-by-hour or weekday-by-month incident counts. Picking an overlay
' loads its schema columns. Clicking a column lists that column's distinct values. The add
' buttons, the date picker and a double-click copy a column or a value into the first or second
' comparison phrase. Which phrase receives them depends on which text box pair last got the
' AliceBlue highlight. Each edit calls WriteFormula, which joins the two comparisons, a
' between-dates range and a last-X-days range into rtbFormula, and rtbFormula_TextChanged then
' enables the buttons that act on the formula.
Imports System.Text.RegularExpressions

Imports Cadcorp.SIS.GisLink.Library

Public Class fclsPeriodic

    ''' <summary>
    ''' Chooses the shape of CreatePeriodic's count table: P_WEEK gives 24 hour slots per weekday
    ''' and P_YEAR gives 12 month slots.
    ''' </summary>
    Private Enum Period
        P_WEEK = 0
        P_YEAR = 1
    End Enum

    ''' <summary>
    ''' Names the four phrases WriteFormula can join: two column-operator-value comparisons, a
    ''' between-dates range and a last-X-days range.
    ''' </summary>
    Private Enum eSubFormulaType
        eSubFormulaTypePhrase1
        eSubFormulaTypePhrase2
        eSubFormulaTypeBetweenDates
        eSubFormulaTypeLastXDays
    End Enum

    ' Local variables
    Dim mColumn As String
    Dim mTest As String = "="
    Dim mValues() As String

    ' Once an overlay has been selected a list is created containing
    ' the frames of each item in the overlay.  A cursor is opened
    ' on the list for a selected column, allowing the values
    ' to be extracted.

    Private Sub cboOverlays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOverlays.SelectedIndexChanged

        ' Runs when a new overlay is chosen. It reloads the schema, rebuilds the column list and
        ' the two date-column combos, and resets the button states, so any later column or value
        ' pick reads from the new overlay.
        Dim nOverlay As Integer
        Dim nDataset As Integer
        Dim column As ListViewItem
        Dim columnType As String
        Dim columnCount As Integer

        ' Get the overlay number from the selected overlay in the combobox
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Clearing the selections before the items fires their change handlers while the old
        ' entries still exist. At -1 neither handler rewrites the formula, and the Between Dates
        ' handler leaves the Last X Days And/Or combo enabled only for a complete first phrase.
        cboBetweenDateTimeCols.SelectedIndex = -1
        cboLastXDaysCols.SelectedIndex = -1
        nOverlay = cboOverlays.SelectedIndex
        Try
            lblItems.Text = "0 items"

            ' If reading the schema fails, the error is shown and the handler returns before the
            ' lists are cleared, so they still hold the previous overlay's entries.
            SIS.GetOverlaySchema(nOverlay, "Schema")
            SIS.LoadSchema("Schema")
            lstColumns.Items.Clear()
            lvwValues.Items.Clear()
            cboBetweenDateTimeCols.Items.Clear()  ' clear the old values of the previous overlay
            cboLastXDaysCols.Items.Clear()  ' clear the old values of the previous overlay
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Return
        End Try

        ' All the columns in the schema are listed in the listview.
        'only list date columns in combo box

        columnCount = SIS.GetInt(11, 0, "_nColumns&")

        ' Each schema column is offered only when its formula is a plain column reference. The
        ' description becomes the list item text and the formula becomes its second sub-item,
        ' which the later handlers read back as SubItems(1).
        For iCount As Integer = 0 To columnCount - 1

            column = New ListViewItem

            ' get the description for the column
            column.Text = SIS.GetStr(12, iCount, "_description$")

            ' get the formula for the column
            mColumn = SIS.GetStr(12, iCount, "_formula$")

            ' The pattern needs a word character followed by one of the suffixes $, &, # or @ at
            ' the very end. "Name$" passes, while "Len(Name$)" ends in ")" and "Name" has no
            ' suffix, so both are skipped.
            If Regex.IsMatch(mColumn, "\w[$&#@]$") Then
                ' add the column item to the list view
                column.SubItems.Add(mColumn)
                ' The date combos receive the column before its type is looked up, so a column
                ' whose type lookup fails still appears in them but not in lstColumns.
                cboBetweenDateTimeCols.Items.Add(mColumn)
                cboLastXDaysCols.Items.Add(mColumn)

                ' obtain the type of formula (Logic,String,Integer,Real,Date)
                columnType = ""

                ' Determine whether the formula is String, Date, Integer or Real
                nDataset = SIS.GetInt(5, nOverlay, "_nDataset&")
                ' A failure while opening an item or reading the type is swallowed, and that
                ' column is left out of the list view.
                Try
                    SIS.OpenFormulaItem(nDataset, "_class$<>'rubbish'")
                    columnType = GetColumnDataType(mColumn)
                    column.Tag = columnType
                    lstColumns.Items.Add(column)
                Catch ex As Exception
                    ' Don't normally want error messages at this point.
                End Try
            End If

        Next

        ' The Remove Filter button follows whether the overlay already reports a filter.
        btnRemoveFilter.Enabled = isOverlayFiltered()
        ' Clearing mColumn means the next click on any column, even one with the same formula,
        ' fetches its values again instead of returning early in lstColumns_Click.
        mColumn = ""
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' The column-dependent controls are enabled only while a column is selected, because
        ' btnAddColumn_Click and btnAddValue_Click both read SelectedItems(0).
        If lstColumns.SelectedItems.Count > 0 Then
            dtpInsertDate.Enabled = True
            btnAddColumn.Enabled = True
            btnAddValue.Enabled = True
        Else
            dtpInsertDate.Enabled = False
            btnAddColumn.Enabled = False
            btnAddValue.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Treats the overlay as filtered whenever GetOverlayFilter succeeds and as unfiltered when it
    ''' throws. The filter it retrieves is not inspected.
    ''' </summary>
    Private Function isOverlayFiltered() As Boolean

        Try
            SIS.GetOverlayFilter(cboOverlays.SelectedIndex, "CurrentFilter")
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ' Close the dialog
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Parses text of the form day/month/year with an optional hour[:minute[:second]] after one
    ''' space. Any text it cannot turn into a date gives the date part of DateTime.MinValue, whose
    ''' ToOADate is 0.
    ''' </summary>
    Private Function GetDateTime(ByVal lStrVal As String) As DateTime

        Dim lStrYear As String = ""
        Dim lStrMonth As String = ""
        Dim lStrDay As String = ""
        Dim lStrHr As String = ""
        Dim lStrMin As String = ""
        Dim lStrSec As String = ""
        Dim bHasTimePart As Boolean = False
        Dim bIsNoDateIndicator As Boolean = False

        Try
            ' Only the first space separates date from time, and any further pieces, such as an
            ' AM/PM marker, are ignored.
            Dim aStrDateTimeParts As String() = lStrVal.Split(New Char() {" "c})
            If aStrDateTimeParts.Length <= 0 Then
                bIsNoDateIndicator = True
            Else
                ' The date must split into exactly three parts on "/". They are taken as day,
                ' month and year in that order, whatever the current culture's order is.
                Dim aStrDateParts As String() = aStrDateTimeParts(0).Split(New Char() {"/"c})
                If aStrDateParts.Length = 3 Then
                    lStrDay = aStrDateParts(0)
                    lStrMonth = aStrDateParts(1)
                    lStrYear = aStrDateParts(2)
                Else
                    bIsNoDateIndicator = True
                End If
            End If
            If aStrDateTimeParts.Length > 1 Then
                Dim aStrTimeParts As String() = aStrDateTimeParts(1).Split(New Char() {":"c})
                ' One to three time pieces are accepted, and missing minutes or seconds default to
                ' "0". For example, "9" reads as 9:00:00 and "9:15" as 9:15:00.
                If aStrTimeParts.Length < 1 Or aStrTimeParts.Length > 3 Then
                    bIsNoDateIndicator = True
                Else
                    If aStrTimeParts.Length = 1 Then
                        lStrHr = aStrTimeParts(0)
                        lStrMin = "0"
                        lStrSec = "0"
                    ElseIf aStrTimeParts.Length = 2 Then
                        lStrHr = aStrTimeParts(0)
                        lStrMin = aStrTimeParts(1)
                        lStrSec = "0"
                    Else
                        lStrHr = aStrTimeParts(0)
                        lStrMin = aStrTimeParts(1)
                        lStrSec = aStrTimeParts(2)
                    End If
                    bHasTimePart = True
                End If
            End If

            ' A date part without exactly three pieces, or a time part that cannot be used, gives
            ' the MinValue fallback even when the other part was fine.
            If bIsNoDateIndicator Then
                'return an invalid nothing value for parsing out to string for query formula purposes.
                Return New DateTime(DateTime.MinValue.Year, DateTime.MinValue.Month, DateTime.MinValue.Day)
            ElseIf bHasTimePart Then
                ' Integer.Parse throws on non-numeric pieces, and the DateTime constructor throws
                ' on out-of-range values such as month 13. Both fall to the catch and then to the
                ' fallback below.
                Return New DateTime(Integer.Parse(lStrYear), Integer.Parse(lStrMonth), Integer.Parse(lStrDay), Integer.Parse(lStrHr), Integer.Parse(lStrMin), Integer.Parse(lStrSec))
            Else
                Return New DateTime(Integer.Parse(lStrYear), Integer.Parse(lStrMonth), Integer.Parse(lStrDay))
            End If
        Catch ex As Exception
            ' probably a bad string value for DateTime - don't care
        End Try

        Return New DateTime(DateTime.MinValue.Year, DateTime.MinValue.Month, DateTime.MinValue.Day)

    End Function

    ''' <summary>
    ''' Shows the distinct values of the clicked column in lvwValues and copies the column's type
    ''' Tag to both comparison phrases. dtpInsertDate_ValueChanged later uses that Tag to decide on
    ''' quoting.
    ''' </summary>
    Private Sub lstColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColumns.Click

        Dim sValues() As String
        Dim bIsDate As Boolean
        Dim bIsText As Boolean

        If lstColumns.SelectedItems.Count > 0 Then

            dtpInsertDate.Enabled = True
            Dim strFormula As String = lstColumns.SelectedItems(0).SubItems(1).Text

            ' Clicking the column whose values are already shown does nothing, so the overlay is
            ' not scanned again.
            If strFormula = mColumn Then Exit Sub
            ' The column formula is a string which can either be directly
            ' on a column, or a formula.

            ' Take a note of the formula
            mColumn = strFormula

            ' Extract the unique values from the column
            bIsDate = mColumn.EndsWith("@")
            ' Date (@) and text ($) columns are shown as they are. Any other column also gets an
            ' OLE Automation date rendering in a second sub-item.
            bIsText = mColumn.EndsWith("$")

            lvwValues.Items.Clear()

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The overlay's items are gathered into the list "Items", and a cursor over it reads
            ' mColumn for every item. The values come back as one tab-separated string that is
            ' split into an array.
            SIS.CreateListFromOverlay(cboOverlays.SelectedIndex, "Items")
            SIS.GetListSize("Items")
            SIS.OpenListCursor("SelectionCursor", "Items", mColumn)
            sValues = SIS.GetCursorValues("SelectionCursor", 0, 0, vbTab, "").Split(New Char() {vbTab})

            ' Duplicates are removed and the values are sorted as strings, so "10" sorts before
            ' "9".
            Dim aValues() As String = GetUniqueArray(sValues, True)

            ' Add the values to the listview
            ' if there are less than 256 of them

            Dim upper As Integer
            upper = aValues.GetUpperBound(0)
            ' upper is the highest index, so up to 256 distinct values are listed in full. With
            ' 300 values, upper is 299, and the else branch shows two red notice rows followed by
            ' the first 256 sorted values.
            If upper < 256 Then

                Dim value As String

                For Each value In aValues
                    Dim item As New ListViewItem
                    item.Text = value
                    Try
                        ' Date and text columns get no As Date text. For all other columns the
                        ' value is read as an OLE Automation date, and a failure disables date
                        ' insertion.
                        If Not (bIsDate Or bIsText) Then item.SubItems.Add(AsDate(value))
                    Catch ex As Exception
                        dtpInsertDate.Enabled = False
                    End Try
                    lvwValues.Items.Add(item)
                Next

            Else
                ' There are more than 256 values, so only
                ' the first 256 values are listed
                Dim item As New ListViewItem
                ' Red rows carry ForeColor Red, which btnAddValue_Click checks so that these
                ' notices are never inserted as values.
                item.Text = " Over 256 values"
                item.ForeColor = Color.Red
                lvwValues.Items.Add(item)
                Dim item1 As New ListViewItem
                item1.Text = " Typical values listed"
                item1.ForeColor = Color.Red
                lvwValues.Items.Add(item1)

                ' Only indexes 0 to 255 are listed, and the caption below still reports the full
                ' distinct count.
                For n As Integer = 0 To 255

                    Dim item2 As New ListViewItem
                    item2.Text = aValues(n)
                    Try
                        If Not (bIsDate Or bIsText) Then item2.SubItems.Add(AsDate(Val(aValues(n))))
                    Catch ex As Exception
                        dtpInsertDate.Enabled = False
                    End Try
                    lvwValues.Items.Add(item2)
                Next

            End If

            ' Add Value stays disabled until a value row is clicked, as lvwValues_Click enables
            ' it.
            btnAddColumn.Enabled = True
            btnAddValue.Enabled = False
            ' The caption counts distinct values, not items. For example, 40 items holding 3
            ' distinct values show "3 values".
            lblValuesCaption.Text = (upper + 1) & " values"
            ' copy column formula to criteria box for this column
            txtCol1.Tag = lstColumns.SelectedItems(0).Tag
            ' Both phrases take the selected column's Tag, so a later date pick in either phrase
            ' quotes according to this column's type.
            txtCol2.Tag = lstColumns.SelectedItems(0).Tag
            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If


    End Sub

    ''' <summary>
    ''' Turns a numeric string into a date string through Date.FromOADate. Val reads only the
    ''' leading number, so zero, non-numeric text and values FromOADate rejects all give "".
    ''' </summary>
    Private Function AsDate(ByVal Value As String) As String

        Dim dblValue As Double = Val(Value)

        If dblValue = 0 Then
            AsDate = ""
        Else
            Try
                AsDate = Date.FromOADate(dblValue).ToString
            Catch ex As Exception
                AsDate = ""
            End Try
        End If

    End Function

    ''' <summary>
    ''' Maps the operator combo's text to a spaced comparison operator. Any other text gives "", and
    ''' the column and value are then joined with nothing between them.
    ''' </summary>
    Private Function GetConditionString(ByVal lComboCtrl As ComboBox) As String

        GetConditionString = ""
        If lComboCtrl.Text = "Equals" Then
            GetConditionString = " = "
        ElseIf lComboCtrl.Text = "Not Equal" Then
            GetConditionString = " <> "
        ElseIf lComboCtrl.Text = "Greater Than" Then
            GetConditionString = " > "
        ElseIf lComboCtrl.Text = "Less Than" Then
            GetConditionString = " < "
        End If

    End Function

    ''' <summary>
    ''' Returns a comparison phrase only when both its column and its value are filled in, so
    ''' SetControlsStatusOnSubFormula1Change can tell whether phrase 1 is complete. The two date
    ''' cases always return "" here, because their phrases are built by the Construct functions.
    ''' </summary>
    Private Function GetSubFormulaString(ByVal leSubFormulaType As eSubFormulaType) As String

        GetSubFormulaString = ""
        Select Case leSubFormulaType

            Case eSubFormulaType.eSubFormulaTypePhrase1
                If txtCol1.Text <> "" And txtVal1.Text <> "" Then
                    GetSubFormulaString = txtCol1.Text & GetConditionString(cboTest1) & txtVal1.Text
                End If

            Case eSubFormulaType.eSubFormulaTypePhrase2
                If txtCol2.Text <> "" And txtVal2.Text <> "" Then
                    GetSubFormulaString = txtCol2.Text & GetConditionString(cboTest2) & txtVal2.Text
                End If

            Case eSubFormulaType.eSubFormulaTypeBetweenDates

            Case eSubFormulaType.eSubFormulaTypeLastXDays

        End Select

    End Function

    ''' <summary>
    ''' Enables or disables the second phrase's controls together. The date cases make no changes,
    ''' and their connector combos are switched directly by the callers.
    ''' </summary>
    Private Sub SetEnabledDisabledControlStatus(ByVal leSubFormulaType As eSubFormulaType, ByVal lbEnableStatus As Boolean)

        Select Case leSubFormulaType

            Case eSubFormulaType.eSubFormulaTypePhrase2
                cboAndOr2ndGeneralQuery.Enabled = lbEnableStatus
                btnClear2ndGeneralQuery.Enabled = lbEnableStatus
                txtCol22.Enabled = lbEnableStatus
                cboTest2.Enabled = lbEnableStatus
                txtVal22.Enabled = lbEnableStatus

            Case eSubFormulaType.eSubFormulaTypeBetweenDates

            Case eSubFormulaType.eSubFormulaTypeLastXDays

        End Select

    End Sub

    ''' <summary>
    ''' Maps the And/Or combo index to a spaced connector: 0 gives " And ", 1 gives " Or ", and -1
    ''' or any other index gives "", so no connector is written.
    ''' </summary>
    Private Function GetAndOrComboBoxIndexString(ByVal lnSelectedIndex As Integer) As String

        GetAndOrComboBoxIndexString = ""
        If lnSelectedIndex = 0 Then 'we select And from the list
            GetAndOrComboBoxIndexString = " And "

        ElseIf lnSelectedIndex = 1 Then  'we select Or from the list
            GetAndOrComboBoxIndexString = " Or "

        End If

    End Function

    ''' <summary>
    ''' Builds a parenthesised inclusive range on the chosen column, using the start and end of the
    ''' two pickers. With no column selected it returns "".
    ''' </summary>
    Private Function ConstructBetweenDatesQueryString() As String

        Dim loStringBuilder As New System.Text.StringBuilder

        If cboBetweenDateTimeCols.SelectedIndex >= 0 Then
            ' A text column is read as dd/mm/yyyy and compared by its day number.
            Dim lsColumn As String = cboBetweenDateTimeCols.Text
            If lsColumn.EndsWith("$") Then lsColumn = TextDateDay(lsColumn)

            'construct the query formula, default to be ("Column Name" >= "Start Date" And "Column Name" <= "End Date")
            '1. encompass the entire query with parenthesis
            loStringBuilder.Append("(")
            '2. Append the Start Date Column Name
            loStringBuilder.Append(lsColumn)

            '3. Choose equal to operator's version.
            loStringBuilder.Append(" >= ")

            ' Date (@) columns are compared with quoted short date strings in the current
            ' culture's format. All other columns are compared with OLE Automation day numbers.
            If cboBetweenDateTimeCols.Text.EndsWith("@") Then
                '5. Begin first date phrase.
                loStringBuilder.Append(Chr(34))
                ' Short date strings follow the current culture's format, so the formula text
                ' changes with the machine's regional settings.
                loStringBuilder.Append(dtpBetweenDate1.Value.ToShortDateString)
                loStringBuilder.Append(Chr(34))
                '6.  put in the matching And from Step 5
                loStringBuilder.Append(" And ")
                '7.Append the Start Date Column Name
                loStringBuilder.Append(lsColumn)
                '8. Complete the Value part
                loStringBuilder.Append(" <= ")
                loStringBuilder.Append(Chr(34))
                loStringBuilder.Append(dtpBetweenDate2.Value.ToShortDateString)
                loStringBuilder.Append(Chr(34))

            Else

                '9. Convert to actual date values and ignore Time of day including the time string since the date portion is injected in front.
                Dim loDateValue1 As DateTime = GetDateTime(dtpBetweenDate1.Value.ToString)
                ' Each picker value goes through its culture-formatted ToString and back through
                ' GetDateTime. When that text is not in day/month/year form, the bound becomes
                ' MinValue's day number, 0. The Date part drops the time, so each bound is a whole
                ' day number such as N, written with no decimal separator.
                Dim loDateValue2 As DateTime = GetDateTime(dtpBetweenDate2.Value.ToString)
                '5. Begin first date phrase.
                loStringBuilder.Append(loDateValue1.Date.ToOADate.ToString)

                '6.  put in the matching And from Step 5
                loStringBuilder.Append(" And ")
                '7.Append the Start Date Column Name
                loStringBuilder.Append(lsColumn)
                '8. Complete the Value part
                loStringBuilder.Append(" <= ")
                loStringBuilder.Append(loDateValue2.Date.ToOADate.ToString)
            End If

            '10. close the phrase with parenthesis
            loStringBuilder.Append(")")
        End If

        ' Returns the empty builder when no column is selected, so WriteFormula adds nothing for
        ' this phrase.
        Return loStringBuilder.ToString

    End Function

    ''' <summary>
    ''' Builds an inclusive range from X days before now up to today on the chosen column, where X
    ''' comes from cboPastNumOfDays. It returns "" without a column or with non-integer text.
    ''' </summary>
    Private Function ConstructLastXDaysQueryString() As String

        Dim loStringBuilder As New System.Text.StringBuilder
        Dim lnValue As Integer

        ' TryParse also accepts negative numbers. "-5", for example, puts the start five days
        ' after today, and then no value can satisfy both bounds.
        If cboLastXDaysCols.SelectedIndex >= 0 And Integer.TryParse(cboPastNumOfDays.Text, lnValue) Then
            ' A text column is read as dd/mm/yyyy and compared by its day number.
            Dim lsColumn As String = cboLastXDaysCols.Text
            If lsColumn.EndsWith("$") Then lsColumn = TextDateDay(lsColumn)

            'construct the query formula for last days
            'we want to determine from todays date what X days in the past and find all the records based on this date
            Dim ldPastXDate As New Date
            ' TimeSpan(days, 0, 0, 0) is a whole number of days, so with 30 the start is exactly
            ' 30 days before the current moment, time of day included.
            Dim loTimeSpan As New TimeSpan(lnValue, 0, 0, 0)
            ldPastXDate = Date.Now.Subtract(loTimeSpan)

            '1. encompass the entire query with parenthesis
            loStringBuilder.Append("(")
            '2. Append the Start Date Column Name
            loStringBuilder.Append(lsColumn)

            '3. Choose equal to operator's version.
            loStringBuilder.Append(" >= ")

            ' The branch tests the combo's own text rather than lsColumn, so a "$" column
            ' rewritten by TextDateDay still takes the numeric branch below.
            If cboLastXDaysCols.Text.EndsWith("@") Then
                '5. Begin first date phrase.
                loStringBuilder.Append(Chr(34))

                loStringBuilder.Append(ldPastXDate.ToShortDateString)
                loStringBuilder.Append(Chr(34))
                '6.  put in the matching And from Step 5
                loStringBuilder.Append(" And ")
                '7.Append the Start Date Column Name
                loStringBuilder.Append(lsColumn)
                '8. Complete the Value part
                loStringBuilder.Append(" <= ")
                loStringBuilder.Append(Chr(34))
                loStringBuilder.Append(Date.Now.ToShortDateString)
                loStringBuilder.Append(Chr(34))

            Else

                '9. Convert to actual date values and ignore Time of day.

                '5. Begin first date phrase.
                loStringBuilder.Append(ldPastXDate.Date.ToOADate.ToString)

                '6.  put in the matching And from Step 5
                loStringBuilder.Append(" And ")
                '7.Append the Start Date Column Name
                loStringBuilder.Append(lsColumn)
                '8. Complete the Value part
                loStringBuilder.Append(" <= ")
                ' Both bounds are whole day numbers. If today's number is N and X is 30, the
                ' phrase reads (column >= N-30 And column <= N).
                loStringBuilder.Append(Date.Now.Date.ToOADate.ToString)
            End If

            '10. close the phrase with parenthesis
            loStringBuilder.Append(")")
        End If

        Return loStringBuilder.ToString

    End Function

    ''' <summary>
    ''' Rebuilds the whole formula from the current controls on every call, in a fixed order: phrase
    ''' 1, phrase 2, between dates, last X days. Each later phrase is prefixed by its And/Or
    ''' connector when one applies.
    ''' </summary>
    Private Sub WriteFormula()

        Dim loStringBuilder As New System.Text.StringBuilder
        Dim lStrConditionValue As String

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'first subformula base phrase
        With loStringBuilder

            ' Phrase 1 is written whenever a column is present, even with an empty value. With
            ' "A", Equals and "1" it gives "A = 1".
            If txtCol1.Text <> "" Then
                .Append(txtCol1.Text)
                lStrConditionValue = GetConditionString(cboTest1)
                .Append(lStrConditionValue)
                .Append(txtVal1.Text)
            End If

            ' Phrase 2 needs both a column and a chosen connector. btnClearOptions_Click sets the
            ' connector to -1 to drop this phrase while leaving its text in place. Continuing the
            ' example with Or, "B", Greater Than and "2" gives "A = 1 Or B > 2".
            If txtCol2.Text <> "" And cboAndOr2ndGeneralQuery.SelectedIndex <> -1 Then
                'second phrase, if available then we check
                .Append(GetAndOrComboBoxIndexString(cboAndOr2ndGeneralQuery.SelectedIndex))
                .Append(txtCol2.Text)
                lStrConditionValue = GetConditionString(cboTest2)
                .Append(lStrConditionValue)
                .Append(txtVal2.Text)
            End If

            ' The connector is written only while its combo is enabled, which requires a complete
            ' phrase 1. Otherwise the range phrase is appended with no connector.
            If cboBetweenDateTimeCols.SelectedIndex <> -1 Then
                'third phrase, if available then we check
                If cboAndOrBetweenDates.Enabled And cboAndOrBetweenDates.SelectedIndex >= 0 Then
                    .Append(GetAndOrComboBoxIndexString(cboAndOrBetweenDates.SelectedIndex))
                End If
                .Append(ConstructBetweenDatesQueryString)
            End If

            Dim lnValue As Integer = 0
            ' The same test as in ConstructLastXDaysQueryString is repeated here, so no stray
            ' connector is written when the day count does not parse.
            If cboLastXDaysCols.SelectedIndex <> -1 And Integer.TryParse(cboPastNumOfDays.Text, lnValue) Then

                'forth phrase, if available then we check
                If cboAndOrLastXDays.Enabled And cboAndOrLastXDays.SelectedIndex >= 0 Then
                    .Append(GetAndOrComboBoxIndexString(cboAndOrLastXDays.SelectedIndex))
                End If
                .Append(ConstructLastXDaysQueryString)

            End If

        End With

        ' Setting the text fires rtbFormula_TextChanged, which enables or disables the buttons
        ' that act on the formula.
        rtbFormula.Text = loStringBuilder.ToString

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ' Create a sorted unique array from another array which may
    ' contain duplicate values
    Private Function GetUniqueArray(ByVal FullArray() As String, ByVal Sorted As Boolean) As String()

        ' Keeps the first occurrence of each value. Contains compares strings exactly, so "A" and
        ' "a" both survive. An empty input gives a zero-length array, because Values is
        ' dimensioned with upper bound -1.
        Dim UniqueArray As New ArrayList
        For n As Integer = 0 To FullArray.GetUpperBound(0)
            If Not UniqueArray.Contains(FullArray(n)) Then
                UniqueArray.Add(FullArray(n))
            End If
        Next
        ' ArrayList.Sort compares the strings, so {"b","a","b"} ends as {"a","b"}.
        If Sorted Then UniqueArray.Sort()
        Dim Values(UniqueArray.Count - 1) As String
        For n As Integer = 0 To UniqueArray.Count - 1
            Values(n) = UniqueArray(n)
        Next
        Return Values

    End Function

    ' Get the formula for the column the user selected
    Private Sub txtCol1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCol1.Click, txtCol11.Click

        ' Each SetBackColours call first resets all eight boxes, so only txtCol11 and txtVal11
        ' keep the highlight here. btnAddColumn_Click, btnAddValue_Click and
        ' dtpInsertDate_ValueChanged test txtCol22 or txtVal22, so this makes phrase 1 their
        ' target.
        SetBackColours(txtCol1, txtVal1)
        SetBackColours(txtCol11, txtVal11)

    End Sub

    Private Sub txtCol2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCol2.Click, txtCol22.Click

        ' Leaves txtCol22 and txtVal22 highlighted, which makes phrase 2 the target of the next
        ' added column, value or picked date.
        SetBackColours(txtCol2, txtVal2)
        SetBackColours(txtCol22, txtVal22)

    End Sub

    ' Get the value the user selected
    Private Sub txtVal1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVal1.Click, txtVal11.Click
        SetBackColours(txtCol1, txtVal1)
        SetBackColours(txtCol11, txtVal11)

    End Sub

    Private Sub txtVal2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVal2.Click, txtVal22.Click

        SetBackColours(txtCol2, txtVal2)
        SetBackColours(txtCol22, txtVal22)

    End Sub

    ' Handles the RGB colours associated with the controls

    Private Sub SetBackColours(ByVal Control1 As System.Windows.Forms.Control, ByVal Control2 As System.Windows.Forms.Control)

        ' Every box is reset to the system Window colour first, so at most one pair is highlighted
        ' after each call.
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
    ''' Copies the selected column into phrase 2 when txtCol22 is highlighted, and into phrase 1
    ''' otherwise. The formula box (txtCol1 or txtCol2) and the display box (txtCol11 or txtCol22)
    ''' can differ.
    ''' </summary>
    Private Sub btnAddColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddColumn.Click

        Dim strFormula As String = lstColumns.SelectedItems(0).SubItems(1).Text

        If txtCol22.BackColor = Color.AliceBlue Then

            txtCol22.Text = strFormula
            ' Only text columns whose formula contains "Date" are wrapped. The formula side then
            ' holds a rounded day number and the display side keeps the plain column formula.
            If strFormula.EndsWith("$") And strFormula.Contains("Date") Then
                ' The text column's day number, which matches the Round(n,0) values written by
                ' dtpInsertDate_ValueChanged.
                txtCol2.Text = "Round(" & TextDateDay(strFormula) & ",0)"
                txtCol22.Text = strFormula
                dtpInsertDate.Enabled = True
            Else
                txtCol2.Text = strFormula
                txtCol22.Text = strFormula
            End If

            ' The Tag travels with the column so that dtpInsertDate_ValueChanged can decide
            ' whether to quote a picked date.
            txtCol2.Tag = lstColumns.SelectedItems(0).Tag

        Else

            If strFormula.EndsWith("$") And strFormula.Contains("Date") Then
                txtCol1.Text = "Round(" & TextDateDay(strFormula) & ",0)"
                txtCol11.Text = strFormula
                dtpInsertDate.Enabled = True
            Else
                txtCol1.Text = strFormula
                txtCol11.Text = strFormula
            End If

            txtCol1.Tag = lstColumns.SelectedItems(0).Tag

        End If

    End Sub

    ''' <summary>
    ''' Copies the selected value into the highlighted phrase in a form that matches the column
    ''' type. Text goes in double quotes, and dates on "$" columns become rounded day numbers. The
    ''' display box always gets a readable form.
    ''' </summary>
    Private Sub btnAddValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddValue.Click

        Dim strValue As String = lvwValues.SelectedItems(0).Text
        Dim strFormula As String = lstColumns.SelectedItems(0).SubItems(1).Text
        ' The red rows are notices, not values.
        If lvwValues.SelectedItems(0).ForeColor = Color.Red Then Exit Sub

        ' Phrase 2 is the target only while txtVal22 is highlighted. Any other highlight, or none,
        ' sends the value to phrase 1.
        If txtVal22.BackColor = Color.AliceBlue Then

            ' GetDateTime reads the value as day/month/year. A value it cannot parse becomes
            ' Round(0,0).
            If strFormula.EndsWith("$") Then
                If strFormula.Contains("Date") Then
                    ' The value's day number, as dtpInsertDate_ValueChanged writes a picked date.
                    txtVal2.Text = "Round(" & GetDateTime(strValue).Date.ToOADate.ToString() & ",0)"
                    txtVal22.Text = strValue
                Else
                    txtVal2.Text = Chr(34) & strValue & Chr(34)
                    txtVal22.Text = strValue
                End If
            ElseIf strFormula.EndsWith("@") And strFormula.Contains("Date") Then
                'decide whether to add a string type or not:
                txtVal2.Text = Chr(34) & strValue & Chr(34)
                txtVal22.Text = strValue
            Else
                ' Numeric columns named with "Date" keep the raw number in the formula and show
                ' its OLE Automation date. An "@" column without "Date" in its formula also ends
                ' up in this branch, unquoted.
                If strFormula.Contains("Date") Then
                    txtVal2.Text = strValue
                    txtVal22.Text = Date.FromOADate(Val(strValue))
                Else
                    txtVal2.Text = strValue
                    txtVal22.Text = strValue
                End If

            End If

        Else

            ' Phrase 1 mirrors the phrase 2 branches above with the same rules.
            If strFormula.EndsWith("$") Then
                If strFormula.Contains("Date") Then
                    txtVal1.Text = "Round(" & GetDateTime(strValue).Date.ToOADate.ToString() & ",0)"
                    txtVal11.Text = strValue
                Else
                    txtVal1.Text = Chr(34) & strValue & Chr(34)
                    txtVal11.Text = strValue
                End If
            ElseIf strFormula.EndsWith("@") And strFormula.Contains("Date") Then
                'decide whether to add a string type or not:
                txtVal1.Text = Chr(34) & strValue & Chr(34)
                txtVal11.Text = strValue
            Else
                If strFormula.Contains("Date") Then
                    txtVal1.Text = strValue
                    txtVal11.Text = Date.FromOADate(Val(strValue))
                Else
                    txtVal1.Text = strValue
                    txtVal11.Text = strValue
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Passing Me and Nothing is enough, because btnAddColumn_Click does not use its arguments.
    ''' </summary>
    Private Sub lstColumns_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColumns.DoubleClick

        btnAddColumn_Click(Me, Nothing)

    End Sub

    ''' <summary>
    ''' Sets the initial combo choices, fills the day-count list and fits the layout to the host
    ''' version. Setting the And/Or indexes fires their SelectedIndexChanged handlers, so
    ''' WriteFormula already runs during load.
    ''' </summary>
    Private Sub fclsPeriodic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Initialise the test combobox selected values (Equals)
        cboTest1.SelectedIndex = 0
        cboTest2.SelectedIndex = 0
        cboIterations.SelectedIndex = 1
        ' Index 0 fires cboAndOr_SelectedIndexChanged, which highlights txtCol2 and txtVal2 but
        ' not txtCol22, so additions still go to phrase 1.
        cboAndOr2ndGeneralQuery.SelectedIndex = 0
        cboAndOrBetweenDates.SelectedIndex = 0
        cboAndOrLastXDays.SelectedIndex = 0

        dtpInsertDate.Enabled = False
        btnAddColumn.Enabled = False
        btnAddValue.Enabled = False

        ' Only multiples of 5 are added, giving 18 entries from "5" to "90", and index 0 selects
        ' "5".
        For iCount As Integer = 1 To 90 'approximately three months
            If iCount Mod 5 = 0 Then
                cboPastNumOfDays.Items.Add(iCount.ToString)
            End If
        Next
        cboPastNumOfDays.SelectedIndex = 0

        ' The Selection option is usable only when the host reports selected items. With items
        ' selected, only optOverlay is touched.
        If SIS.GetNumSel = 0 Then
            optSelection.Enabled = False
        Else
            optOverlay.Enabled = True
        End If

        ' Hosts below major version 7 show the Overlay and Selection options used by
        ' CreateHotspotMap and move the hotspot button to 224. Newer hosts hide them and move it
        ' to 192. Label6 and cboIterations are hidden in both cases.
        If SIS.GetInt(2, 0, "_VersionMajor&") < 7 Then
            Label6.Visible = False
            cboIterations.Visible = False
            optSelection.Visible = True
            optOverlay.Visible = True
            btnHotspot2.Top = 224
        Else
            Label6.Visible = False
            cboIterations.Visible = False
            optSelection.Visible = False
            optOverlay.Visible = False
            btnHotspot2.Top = 192
        End If

    End Sub

    Private Sub lstValues_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        btnAddValue_Click(Me, Nothing)

    End Sub

    Private Sub lvwValues_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwValues.DoubleClick

        btnAddValue_Click(Me, Nothing)

    End Sub

    ''' <summary>
    ''' Setting the connector to -1 first fires cboAndOr_SelectedIndexChanged, which rewrites the
    ''' formula without phrase 2 and un-strikes its boxes. The strike-outs that follow then mark the
    ''' dropped phrase, and choosing And or Or again restores it.
    ''' </summary>
    Private Sub btnClearOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear2ndGeneralQuery.Click

        cboAndOr2ndGeneralQuery.SelectedIndex = -1
        Strikeout(txtCol2)
        Strikeout(txtVal2)
        WriteFormula()

    End Sub

    ''' <summary>
    ''' Keeps the font family and size and changes only the style. It also moves the highlight to
    ''' phrase 1, so the next added column or value no longer goes to the dropped phrase.
    ''' </summary>
    Private Sub Strikeout(ByVal oControl As System.Windows.Forms.Control)

        oControl.Font = New System.Drawing.Font(oControl.Font, System.Drawing.FontStyle.Strikeout)
        SetBackColours(txtCol1, txtVal1)

    End Sub

    Private Sub UnStrike(ByVal oControl As System.Windows.Forms.Control)

        oControl.Font = New System.Drawing.Font(oControl.Font, System.Drawing.FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Phrase 1 must have both a column and a value before phrase 2 and the two date connectors can
    ''' be used. Emptying either box disables them all again.
    ''' </summary>
    Private Sub SetControlsStatusOnSubFormula1Change()

        If GetSubFormulaString(eSubFormulaType.eSubFormulaTypePhrase1) <> "" Then
            SetEnabledDisabledControlStatus(eSubFormulaType.eSubFormulaTypePhrase2, True)
            cboAndOrBetweenDates.Enabled = True
            cboAndOrLastXDays.Enabled = True
        Else
            SetEnabledDisabledControlStatus(eSubFormulaType.eSubFormulaTypePhrase2, False)
            cboAndOrBetweenDates.Enabled = False
            cboAndOrLastXDays.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Changes to phrase 1 first refresh which later controls are enabled, so WriteFormula sees the
    ''' connector states that match the new text.
    ''' </summary>
    Private Sub txtCol1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol1.TextChanged

        SetControlsStatusOnSubFormula1Change()
        WriteFormula()

    End Sub

    ''' <summary>
    ''' Phrase 2 edits do not change the enable states and only rebuild the formula.
    ''' </summary>
    Private Sub txtCol2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCol2.TextChanged

        WriteFormula()

    End Sub

    Private Sub txtVal1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal1.TextChanged

        SetControlsStatusOnSubFormula1Change()
        WriteFormula()

    End Sub

    Private Sub txtVal2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal2.TextChanged

        WriteFormula()

    End Sub

    Private Sub cboTest1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTest1.TextChanged

        SetControlsStatusOnSubFormula1Change()
        WriteFormula()

    End Sub

    Private Sub cboTest2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTest2.TextChanged

        WriteFormula()

    End Sub

    ' Saves the filter formula
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' Offers the current formula for saving under a property filter name. The catalog is read
        ' as tab-separated names, and only filters whose class is "Property" are listed.
        Dim SaveForm As New SaveFilter
        SaveForm.Formula = rtbFormula.Text

        Dim sCatalog As String = SIS.NolCatalog("AFilter", 0)
        Dim aFilterList() As String = sCatalog.Split(New Char() {vbTab})
        Dim found As Boolean = False

        If Not IsNothing(aFilterList) Then
            For Each filter As String In aFilterList
                If Not String.IsNullOrEmpty(filter) Then
                    Dim filterClass As String = SIS.GetFilterClass(filter)
                    ' Entries of other filter classes are skipped, and empty entries from a
                    ' trailing tab are ignored.
                    If filterClass = "Property" Then
                        SaveForm.cboFilters.Items.Add(filter)
                        found = True
                    End If
                End If
            Next

            ' A formula can be saved under a new name when no property filter exists yet.
            If found Or SaveForm.Formula <> "" Then

                ' show the form with the property filters found, if any
                SaveForm.ShowDialog(Me)

                ' After saving, the box is replaced with the formula stored under the chosen name.
                ' With no property filter in the catalog and no formula, the dialog is not shown.
                If Not SaveForm.Cancelled Then
                    Dim sFormula As String = SIS.GetPropertyFilterFormula(SaveForm.Filter)
                    rtbFormula.Text = sFormula
                End If

            End If

        End If

    End Sub

    ' Recall a filter formula
    Private Sub btnRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecall.Click

        ' Lists saved property filters, preselects the first and loads the chosen filter's formula
        ' into rtbFormula, which rebuilds nothing else on the form.
        Dim RecallForm As New RecallFilter

        Dim sCatalog As String = SIS.NolCatalog("AFilter", 0)
        Dim aFilterList() As String = sCatalog.Split(New Char() {vbTab})
        Dim found As Boolean = False

        If Not IsNothing(aFilterList) Then
            For Each filter As String In aFilterList
                If Not String.IsNullOrEmpty(filter) Then
                    Dim filterClass As String = SIS.GetFilterClass(filter)
                    If filterClass = "Property" Then
                        RecallForm.cboFilters.Items.Add(filter)
                        found = True
                    End If
                End If
            Next

            ' With no property filters, the dialog is not shown, because setting SelectedIndex to
            ' 0 needs at least one item.
            If found Then

                RecallForm.cboFilters.SelectedIndex = 0

                ' a property filter was found, so add it to the form
                RecallForm.ShowDialog(Me)

                If Not RecallForm.Cancelled Then
                    Dim sFormula As String = SIS.GetPropertyFilterFormula(RecallForm.Filter)
                    rtbFormula.Text = sFormula
                End If

            Else
                MsgBox("There are no suitable saved filters available", MsgBoxStyle.Information, "Recall Filter")
            End If

        Else
            MsgBox("There are no saved filters available", MsgBoxStyle.Information, "Recall Filter")
        End If

    End Sub

    ''' <summary>
    ''' Counts the overlay's items, restricted by the current formula when there is one, by weekday
    ''' and time slot. It then builds a new document from the Frame, Days and Times or Months
    ''' datasets and writes each count and a matching criterion into their items before adding range
    ''' themes.
    ''' </summary>
    Private Sub CreatePeriodic(ByVal Period As Period, ByVal DateAttribute As String, ByVal Title As String)

        ' An empty formula scans every item, because an empty filter name is passed.
        If rtbFormula.Text = "" Then
            ' no filter - so scan everything into the list
            SIS.ScanOverlay("Incidents", cboOverlays.SelectedIndex, "", "")
        Else
            ' filter provided so scan selected overlay, using the filter
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay("Incidents", cboOverlays.SelectedIndex, "MyFilter", "")
        End If

        ' Get the list size of the incidents
        Dim nSize As Integer = SIS.GetListSize("Incidents")

        ' Rows are DayOfWeek values 0 to 6, with 0 for Sunday. Column 0 holds the day total.
        ' Columns 1 to 24 hold hours 0 to 23 in week mode, and columns 1 to 12 hold months in year
        ' mode.
        Dim PeriodArray(0, 0) As Integer
        Dim dt As DateTime
        Dim StartDir As String
        Dim bdsFormat As String
        Dim nWeekDay As Integer
        Dim TimeSlot As Integer
        Dim MonthSlot As Integer
        Dim Whr As String = ""
        Dim Dayt As String = ""

        Select Case Period
            Case Period.P_WEEK
                ReDim PeriodArray(6, 24)
            Case Period.P_YEAR
                ReDim PeriodArray(6, 12)
        End Select

        'Scan overlay cases into an array of values
        For nCount As Integer = 0 To nSize - 1
            SIS.OpenList("Incidents", nCount)

            ' The date attribute is evaluated as an OLE Automation date number for each item in
            ' turn.
            dt = Date.FromOADate(SIS.EvaluateFlt(0, 0, DateAttribute))

            nWeekDay = dt.DayOfWeek

            ' An item on a Tuesday at 14:xx adds 1 to cell (2,0) and, in week mode, 1 to cell
            ' (2,15). In year mode an item in month 3 goes to column 3.
            PeriodArray(nWeekDay, 0) += 1
            Select Case Period
                Case Period.P_WEEK
                    TimeSlot = dt.Hour
                    PeriodArray(nWeekDay, TimeSlot + 1) += 1
                Case Period.P_YEAR
                    MonthSlot = dt.Month
                    PeriodArray(nWeekDay, MonthSlot) += 1
            End Select

        Next

        StartDir = GetBdsSourceFolder()

        bdsFormat = ""

        Select Case Period
            Case Period.P_WEEK
                bdsFormat = "Times.bds"
            Case Period.P_YEAR
                bdsFormat = "Months.bds"
        End Select
        ' create frame for print layout for which the
        ' frames corresponding to this overlay will be inserted
        SIS.SwdNew()
        ' The three datasets are imported as overlays 0, 1 and 2, and the later index-based calls
        ' on 1 and 2 depend on this order.
        SIS.ImportDataset(StartDir & "\Frame.bds", 0)
        SIS.SetStr(5, 0, "_pen$", "Black")
        SIS.SetFlt(5, 0, "GPointScaleOverride#", 0)
        SIS.SetStr(5, 0, "_name$", "Frame")

        SIS.ImportDataset(StartDir & "\Days.bds", 1)
        SIS.SetStr(5, 1, "_pen$", "Black")
        SIS.SetFlt(5, 1, "GPointScaleOverride#", 0)
        SIS.SetStr(5, 1, "_name$", "Days")

        ' A theme is inserted on the Days overlay here, before any count has been written.
        SIS.InsertOverlayTheme(1, "Daily Incident Count", 0)

        SIS.ImportDataset(StartDir & "\" & bdsFormat, 2)
        SIS.SetStr(5, 2, "_pen$", "Black")
        SIS.SetFlt(5, 2, "GPointScaleOverride#", 0)
        SIS.SetStr(5, 2, "_name$", "Times")
        SIS.InsertOverlayTheme(2, "Incident Count", 0)

        ' Set the title text
        SIS.CreatePropertyFilter("PhotoFilter", "Prompt$='Title'")
        ' The title is written only when exactly one item matches Prompt$='Title'.
        If SIS.ScanOverlay("Title", 0, "PhotoFilter", "") = 1 Then
            SIS.SetListStr("Title", "_text$", Title)
            SIS.UpdateItem()
        End If
        ' zoom in on the frame in the photo
        SIS.ZoomExtent()
        ' get the datasets holding the statistics
        Dim days As Integer = SIS.GetInt(5, 1, "_nDataset&")
        ' The Days dataset receives the per-day totals and the Times or Months dataset receives
        ' the per-slot counts. Each item is found by its TimeSlot& and Day$ values.
        Dim hours As Integer = SIS.GetInt(5, 2, "_nDataset&")
        Dim whr2 As String = ""

        Select Case Period
            Case Period.P_WEEK
                'for week periodic interval:
                For nCnt As Integer = 0 To 6
                    For nCnt1 As Integer = 0 To 24
                        ' Row 0 uses WeekdayName(7) and rows 1 to 6 use WeekdayName(1) to
                        ' WeekdayName(6). The names follow WeekdayName's default first-day-of-week
                        ' setting and are upper-cased to compare with Day$.
                        Dayt = WeekdayName(IIf(nCnt = 0, 7, nCnt)).ToUpper
                        Whr = "TimeSlot&=" & nCnt1 & " and Day$='" & Dayt & "'"
                        ' Slot 0 addresses the day-total item in the Days dataset. Every other
                        ' slot addresses an item in the slot dataset.
                        If nCnt1 = 0 Then
                            SIS.OpenFormulaItem(days, Whr)
                            whr2 = "Upper(FormatDate(" & DateAttribute & ",'%A')) = '" & Dayt & "'"
                        Else
                            SIS.OpenFormulaItem(hours, Whr)
                            whr2 = "Val(FormatDate(" & DateAttribute & ",'%H'))=" & nCnt1 & " and Upper(FormatDate(" & DateAttribute & ",'%A')) = '" & Dayt & "'"
                        End If
                        ' Each opened item stores its count and a formula over DateAttribute that
                        ' reproduces the slot's weekday and, for slots above 0, the hour or month
                        ' number.
                        SIS.SetInt(0, 0, "NumIncidents&", PeriodArray(nCnt, nCnt1))
                        SIS.SetStr(0, 0, "Criterion$", whr2)
                        SIS.UpdateItem()
                    Next
                Next


                ' The slot theme is built from the counts just written and then applied to overlay
                ' 2.
                CreateSlotsTheme(PeriodArray)
                SIS.InsertOverlayTheme(2, "Time Slots", 0)
            Case Period.P_YEAR

                'for year periodic interval:
                For nCnt As Integer = 0 To 6
                    For nCnt1 As Integer = 0 To 12
                        Dayt = WeekdayName(IIf(nCnt = 0, 7, nCnt)).ToUpper
                        Whr = "TimeSlot&=" & nCnt1 & " and Day$='" & Dayt & "'"
                        If nCnt1 = 0 Then
                            SIS.OpenFormulaItem(days, Whr)
                            whr2 = "Upper(FormatDate(" & DateAttribute & ",'%A')) = '" & Dayt & "'"
                        Else
                            SIS.OpenFormulaItem(hours, Whr)
                            whr2 = "Val(FormatDate(" & DateAttribute & ",'%m'))=" & nCnt1 & " and Upper(FormatDate(" & DateAttribute & ",'%A')) = '" & Dayt & "'"
                        End If
                        SIS.SetInt(0, 0, "NumIncidents&", PeriodArray(nCnt, nCnt1))
                        SIS.SetStr(0, 0, "Criterion$", whr2)
                        SIS.UpdateItem()
                    Next
                Next
                CreateMonthSlotsTheme(PeriodArray)
                SIS.InsertOverlayTheme(2, "Month Slots", 0)
        End Select

        ' The Days theme is applied after the slot theme, using only column 0 of the table.
        CreateDaysTheme(PeriodArray)
        SIS.InsertOverlayTheme(1, "Daily", 0)

    End Sub

    ''' <summary>
    ''' Splits the seven day totals into three ranges of equal width. For totals from 4 to 10 the
    ''' interval is 2, giving thresholds of 4, 6 and 8. When all totals are equal, the three
    ''' thresholds coincide.
    ''' </summary>
    Private Sub CreateDaysTheme(ByVal PeriodArray(,) As Integer)

        Dim Min As Integer = PeriodArray(0, 0)
        Dim Max As Integer = 0
        Dim i As Integer
        Dim interval As Double

        For i = 0 To 6
            If (PeriodArray(i, 0) < Min) Then Min = PeriodArray(i, 0)
            If (PeriodArray(i, 0) > Max) Then Max = PeriodArray(i, 0)
        Next i

        ' The division is done in Double, so an uneven spread such as 4 to 9 gives thresholds 4,
        ' 5.67 and 7.33.
        interval = (Max - Min) / 3

        SIS.CreateRangeTheme("NumIncidents&", 3)
        SIS.SetFlt(14, 0, "_value#", Min)
        SIS.SetFlt(14, 1, "_value#", Min + (interval))
        SIS.SetFlt(14, 2, "_value#", Min + (interval * 2))
        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")

        SIS.StoreTheme("Daily")

    End Sub

    Private Sub CreateSlotsTheme(ByVal PeriodArray(,) As Integer)

        ' Seeding Min with the Sunday total does no harm, because that total is at least any of
        ' Sunday's slot counts, which are all scanned. Max starts at 0 because counts are never
        ' negative.
        Dim Min As Integer = PeriodArray(0, 0)
        Dim Max As Integer = 0
        Dim i, j As Integer
        Dim interval As Double

        For i = 1 To 24
            For j = 0 To 6
                If (PeriodArray(j, i) < Min) Then Min = PeriodArray(j, i)
                If (PeriodArray(j, i) > Max) Then Max = PeriodArray(j, i)
            Next j
        Next i

        ' Only slot columns 1 to 24 feed these thresholds, so the day totals never stretch the
        ' slot ranges.
        interval = (Max - Min) / 3

        SIS.CreateRangeTheme("NumIncidents&", 3)
        SIS.SetFlt(14, 0, "_value#", Min)
        SIS.SetFlt(14, 1, "_value#", Min + (interval))
        SIS.SetFlt(14, 2, "_value#", Min + (interval * 2))
        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")

        SIS.StoreTheme("Time Slots")

    End Sub

    Private Sub CreateMonthSlotsTheme(ByVal PeriodArray(,) As Integer)

        ' Uses the same seeding and three-range split as CreateSlotsTheme, but over month columns
        ' 1 to 12.
        Dim Min As Integer = PeriodArray(0, 0)
        Dim Max As Integer = 0
        Dim i, j As Integer
        Dim interval As Double

        For i = 1 To 12
            For j = 0 To 6
                If (PeriodArray(j, i) < Min) Then Min = PeriodArray(j, i)
                If (PeriodArray(j, i) > Max) Then Max = PeriodArray(j, i)
            Next j
        Next i

        interval = (Max - Min) / 3

        SIS.CreateRangeTheme("NumIncidents&", 3)
        SIS.SetFlt(14, 0, "_value#", Min)
        SIS.SetFlt(14, 1, "_value#", Min + (interval))
        SIS.SetFlt(14, 2, "_value#", Min + (interval * 2))
        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")

        SIS.StoreTheme("Month Slots")

    End Sub

    ''' <summary>
    ''' Builds a density surface from point items. A scatter grid over the items' extent becomes a
    ''' TIN, which is subdivided, smoothed and given a relief theme in a new internal overlay.
    ''' PointItems chooses between all items of the overlay and the current selection.
    ''' </summary>
    Private Sub CreateHotspotMap(ByVal PointItems As String)

        Dim MinX As Double, MinY As Double, MinZ As Double
        Dim MaxX As Double, MaxY As Double, MaxZ As Double
        Dim Spacing As Double, ThemeName As String, nOverlay As Integer, MinGridVal As Double, MaxGridVal As Double

        ' Triggers are registered before the TIN command starts, so its success or failure is
        ' reported to the loop below. They are removed on both exit paths.
        Loader.APP.AddTrigger("AComTinFromGrid::Succeeded", New SisTriggerHandler(AddressOf Loader.TinFromGridSucceeded))
        Loader.APP.AddTrigger("AComTinFromGrid::Failed", New SisTriggerHandler(AddressOf Loader.TinFromGridFailed))

        ' Firstly we need a filter covering the point items we wish to use
        Try
            ' A formula the host rejects falls back to the filter "-1", so the scan still runs.
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
        Catch ex As Exception
            SIS.CreatePropertyFilter("MyFilter", "-1")
        End Try

        ' Create a list covering either all items in an overlay or all items in the
        ' current selection
        If PointItems = "Overlay" Then
            ' Any value other than "Overlay" scans the current selection instead.
            SIS.ScanOverlay("Incidents", cboOverlays.SelectedIndex, "MyFilter", "")
        Else
            SIS.CreateListFromSelection("Selected")
            SIS.ScanList("Incidents", "Selected", "MyFilter", "")
        End If

        ' Get the overall size of the list
        SIS.GetListSize("Incidents")

        ' Split the extent of the list into 64 x 64 separate grid cells
        SIS.SplitExtent(MinX, MinY, MinZ, MaxX, MaxY, MaxZ, SIS.GetListExtent("Incidents"))
        ' The grid spacing is one sixty-fourth of the list's width, so a width of 6400 gives
        ' square cells of 100. The same spacing is used in both directions.
        Spacing = (MaxX - MinX) / 64

        ' Deselect all items currently selected
        SIS.DeselectAll()

        ' Create a temporary overlay in which the grid will reside
        nOverlay = SIS.GetInt(4, 0, "_nOverlay&")
        ' The overlay count read just before is used as the index of the new internal overlay,
        ' which is then made the default so that the grid is created in it.
        SIS.CreateInternalOverlay("Hotspots", nOverlay)
        SIS.SetInt(4, 0, "_nDefaultOverlay&", nOverlay)

        ' Create a grid from all the points in the list of items
        SIS.CreateScatterGrid("Incidents", 0, 3, 0, 0, 0, Spacing, Spacing)

        ' Select the newly created grid
        SIS.SelectItem()

        ' Find out the minimum and maximum heights in the new grid
        MinGridVal = SIS.GetFlt(0, 0, "_MinGridVal#")
        MaxGridVal = SIS.GetFlt(0, 0, "_MaxGridVal#")

        ' Create a TIN from the new grid
        SIS.SwitchCommand("AComTinFromGrid")

        ' Messages keep being processed until the TIN command sets bCreatedTin or bTinCancelled. A
        ' cancel resets the flag, removes the triggers and leaves without styling.
        Do
            System.Windows.Forms.Application.DoEvents()
            If bTinCancelled Then
                bTinCancelled = False
                Loader.APP.RemoveTrigger("AComTinFromGrid::Succeeded", New SisTriggerHandler(AddressOf Loader.TinFromGridSucceeded))
                Loader.APP.RemoveTrigger("AComTinFromGrid::Failed", New SisTriggerHandler(AddressOf Loader.TinFromGridFailed))
                Return
            End If
        Loop While Not bCreatedTin

        ' Resetting the flag lets a later hotspot run wait again.
        bCreatedTin = False
        Loader.APP.RemoveTrigger("AComTinFromGrid::Succeeded", New SisTriggerHandler(AddressOf Loader.TinFromGridSucceeded))
        Loader.APP.RemoveTrigger("AComTinFromGrid::Failed", New SisTriggerHandler(AddressOf Loader.TinFromGridFailed))

        ' The TIN just created has perfectly square facets, so subdivide
        ' them to give a more natural appearance
        SIS.OpenSel(0)
        ' The selection is reopened before and after the subdivision so the style settings apply
        ' to the selected item.
        SIS.DoCommand("AComTinSubdivide")
        SIS.OpenSel(0)
        SIS.SetInt(0, 0, "_bSmooth&", True)
        SIS.SetStr(0, 0, "_brush$", "B_HO_255:255:255_255:255:0")
        SIS.SetStr(0, 0, "_pen$", "P_NULL_0:0:0_0_0")
        SIS.UpdateItem()

        ' Now create a relief theme from the grid
        ThemeName = CreateReliefTheme(MinGridVal, MaxGridVal)
        SIS.InsertOverlayTheme(nOverlay, ThemeName, 0)

        ' Deselect the temporary overlay so it does not
        ' obscure the permanent overlay
        SIS.DeselectAll()

    End Sub

    ''' <summary>
    ''' Builds a 10-row relief theme from equal height steps. With MinZ 0 and MaxZ 50, the steps are
    ''' 0, 5 and so on up to 45. The last colour component rises by ColourStep each row.
    ''' </summary>
    Private Function CreateReliefTheme(ByVal MinZ, ByVal MaxZ) As String

        Dim Rows As Integer = 10
        Dim Increment As Double = (MaxZ - MinZ) / Rows
        Dim ColourStart As Integer = 0
        Dim ColourEnd As Integer
        If (SIS.GetInt(2, 0, "_VersionMajor&") > 6) Then
            ColourEnd = 240
        Else
            ColourEnd = 255
        End If
        ' The result is rounded into an Integer, so 240/10 gives 24 and 255/10, which is 25.5,
        ' gives 26 under round-half-to-even.
        Dim ColourStep As Integer = Math.Abs((ColourEnd - ColourStart) / Rows)
        Dim ThemeDef As New System.Text.StringBuilder

        ThemeDef.Append("C_H_{")
        ThemeDef.Append(Rows.ToString)
        For nCount As Integer = 0 To Rows - 1
            ThemeDef.Append(",")
            ' Thresholds are written with the invariant culture so that the decimal point is
            ' always "." in the theme definition.
            ThemeDef.Append(CDbl(MinZ + (Increment * nCount)).ToString(System.Globalization.CultureInfo.InvariantCulture))
            ThemeDef.Append(":")
            If (SIS.GetInt(2, 0, "_VersionMajor&") > 6) Then
                ThemeDef.Append("240:240:")
            Else
                ThemeDef.Append("255:255:")
            End If
            ThemeDef.Append(ColourStart + (ColourStep * nCount))
        Next
        ThemeDef.Append("}")

        SIS.CreateReliefTheme(ThemeDef.ToString)
        SIS.StoreTheme("Hotspot")

        Return "Hotspot"

    End Function

    ''' <summary>
    ''' Opens the title prompt with the current overlay and formula while this form is hidden. The
    ''' form is shown again whatever the dialog returns.
    ''' </summary>
    Private Sub btnPeriodic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPeriodic.Click

        If IsPaper() Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Me.Hide()

        Dim title As New TitlePrompt
        title.Overlay = cboOverlays.SelectedIndex
        title.rtbFormula.Text = rtbFormula.Text
        If title.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.Show()
        Else
            Me.Show()
        End If

    End Sub

    ''' <summary>
    ''' The point source is read from the option buttons before the paper check. Hosts above major
    ''' version 6 use the fclsHotspots dialog with the current formula, and older ones run
    ''' CreateHotspotMap directly.
    ''' </summary>
    Private Sub btnHotspot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHotspot2.Click

        Dim PointItems As String
        If optOverlay.Checked Then
            PointItems = "Overlay"
        Else
            PointItems = "Selection"
        End If

        If IsPaper() Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        If (SIS.GetInt(2, 0, "_VersionMajor&") > 6) Then

            Dim hotspotsForm As New fclsHotspots
            hotspotsForm.Overlay = cboOverlays.SelectedIndex
            hotspotsForm.Filter = rtbFormula.Text
            hotspotsForm.ShowDialog(Me)

        Else

            Me.Hide()

            ' Create a hotspot map
            CreateHotspotMap(PointItems)
            Me.Show()

        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Applies the formula as the overlay's filter, replacing any existing one. A formula the host
    ''' rejects is reported and leaves the Remove Filter button unchanged.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click

        ' Apply the filter to the overlay
        If IsPaper() Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Try
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.SetOverlayFilter(cboOverlays.SelectedIndex, "MyFilter")
            btnRemoveFilter.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the selected overlay into a new overlay, filters the copy with the formula, names it
    ''' "Copy of" plus the original name, and selects it.
    ''' </summary>
    Private Sub btnFilteredOverlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilteredOverlay.Click

        If IsPaper() Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Try
            ' The overlay count taken before the copy becomes the index of the new overlay.
            Dim nOverlay As Integer = SIS.GetInt(4, 0, "_nOverlay&")
            Dim sName As String = SIS.GetStr(5, cboOverlays.SelectedIndex, "_name$")

            SIS.CreatePhaseOverlay(cboOverlays.SelectedIndex, nOverlay)

            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.SetOverlayFilter(nOverlay, "MyFilter")
            SIS.SetStr(5, nOverlay, "_name$", "Copy of " & sName)

            nOverlay = SIS.GetInt(4, 0, "_nOverlay&")
            cboOverlays.Items.Clear()
            For n As Integer = 0 To nOverlay - 1
                cboOverlays.Items.Add(SIS.GetStr(5, n, "_name$"))
            Next
            ' Selecting the last entry fires cboOverlays_SelectedIndexChanged, which reloads the
            ' columns from the copy.
            cboOverlays.SelectedIndex = nOverlay - 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        End Try

    End Sub

    ' Selects all items matching the current filter
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        If IsPaper() Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Try

            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.DeselectAll()

            ' The Selection option for hotspots becomes usable only when at least one item matched
            ' and was selected.
            If SIS.ScanOverlay("SelectList", cboOverlays.SelectedIndex, "MyFilter", "") > 0 Then
                optSelection.Enabled = True
                SIS.SelectList("SelectList")
            Else
                optSelection.Enabled = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether the display is a paper layout, by looking for a double-quoted "Paper" in the
    ''' projection of the dataset read through _nDataset&amp;. The map-only actions refuse to run
    ''' when it is.
    ''' </summary>
    Private Function IsPaper() As Boolean

        Dim lProj As String, lDS As Integer

        ' Get the current active dataset
        lDS = SIS.GetInt(5, 0, "_nDataset&")

        ' Extract the current projection
        lProj = SIS.GetStr(6, lDS, "_projection$")

        If lProj.Contains(Chr(34) & "Paper" & Chr(34)) Then
            Return True
        End If

        Return False

    End Function

    Private Sub btnCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCount.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Try

            Dim lStrFilter As String = ""
            Dim lnNumItems As Integer

            ' An empty formula is counted with an empty filter name, so every item of the overlay
            ' is counted.
            If rtbFormula.Text <> "" Then
                SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
                lStrFilter = "MyFilter"
            End If

            ' The label shows the number of items the scan returned.
            lnNumItems = SIS.ScanOverlay("Items", cboOverlays.SelectedIndex, lStrFilter, "")
            lblItems.Text = lnNumItems.ToString & " items"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        End Try
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub lvwValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwValues.Click

        btnAddValue.Enabled = True

    End Sub

    ''' <summary>
    ''' Passing an empty filter name clears the overlay's filter.
    ''' </summary>
    Private Sub btnRemoveFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveFilter.Click

        btnRemoveFilter.Enabled = False
        SIS.SetOverlayFilter(cboOverlays.SelectedIndex, "")

    End Sub

    Private Sub rtbFormula_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbFormula.TextChanged

        ' If the filter formula is not blank and contains one of the characters
        ' =, < or >, activate the Save, Filter, Create Filtered Overlay, Count and Select buttons
        Dim bEnabled As Boolean = False

        ' "A" alone leaves the buttons disabled, while "A > 1" enables them. Any "=", "<" or ">"
        ' is enough, even one inside quoted text.
        If rtbFormula.TextLength > 0 And Regex.IsMatch(rtbFormula.Text, "[=<>]") Then
            bEnabled = True
        Else
            bEnabled = False
        End If
        btnSave.Enabled = bEnabled
        btnFilter.Enabled = bEnabled
        btnFilteredOverlay.Enabled = bEnabled
        btnCount.Enabled = bEnabled
        btnSelect.Enabled = bEnabled

    End Sub

    ''' <summary>
    ''' Choosing And or Or brings phrase 2 back after btnClearOptions_Click: the formula is rebuilt
    ''' with it, its strike-out is removed and its boxes are highlighted.
    ''' </summary>
    Private Sub cboAndOr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAndOr2ndGeneralQuery.SelectedIndexChanged

        WriteFormula()

        UnStrike(txtCol2)
        UnStrike(txtVal2)
        SetBackColours(txtCol2, txtVal2)

    End Sub

    ''' <summary>
    ''' Writes the picked date into the highlighted phrase in the form the selected column needs.
    ''' Text date columns get a rounded day number, "@" columns get the quoted short date, and
    ''' others get the day number, quoted with single quotes when the phrase's Tag is "STR".
    ''' </summary>
    Private Sub dtpInsertDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpInsertDate.ValueChanged

        If lstColumns.SelectedItems.Count > 0 Then
            ' The picker value is formatted and then parsed by GetDateTime. Text that is not in
            ' day/month/year form gives day number 0.
            Dim ldOADateValue As DateTime = GetDateTime(dtpInsertDate.Value.ToString)
            Dim lnOADateValue As String = ldOADateValue.Date.ToOADate.ToString()

            Dim strFormula As String = lstColumns.SelectedItems(0).SubItems(1).Text
            Dim lStrAddQuotes As String = ""
            Dim lStrDT As String = String.Empty

            ' The display text is everything before the first space of the culture-formatted
            ' value, which is the date without its time.
            Dim lnLengthVal As Integer = dtpInsertDate.Value.ToString.IndexOf(" ")
            If lnLengthVal >= 0 Then
                lStrDT = dtpInsertDate.Value.ToString.Substring(0, lnLengthVal)
            Else
                lStrDT = dtpInsertDate.Value.ToString
            End If
            'format the date value to be compatible with formulas!  Otherwise it will not evaluate

            If strFormula.EndsWith("$") And strFormula.Contains("Date") Then
                If txtVal22.BackColor = Color.AliceBlue Then
                    txtVal2.Text = "Round(" & lnOADateValue & ",0)"
                    txtVal22.Text = lStrDT
                Else
                    txtVal1.Text = "Round(" & lnOADateValue & ",0)"
                    txtVal11.Text = lStrDT
                End If
            ElseIf strFormula.EndsWith("@") Then
                If txtVal22.BackColor = Color.AliceBlue Then
                    txtVal2.Text = Chr(34) & lStrDT & Chr(34)
                    txtVal22.Text = lStrDT
                Else
                    txtVal1.Text = Chr(34) & lStrDT & Chr(34)
                    txtVal11.Text = lStrDT
                End If
            Else
                'convert the column formula value to an integer value
                'add in single quotes for string column values only!
                If txtVal22.BackColor = Color.AliceBlue Then
                    ' Only the target phrase's own Tag decides the quoting, and lStrAddQuotes
                    ' stays empty for every other tag.
                    If txtCol2.Tag = "STR" Then
                        lStrAddQuotes = "'"
                    End If
                    txtVal2.Text = lStrAddQuotes & lnOADateValue & lStrAddQuotes
                    txtVal22.Text = lStrDT
                Else
                    If txtCol1.Tag = "STR" Then
                        lStrAddQuotes = "'"
                    End If
                    txtVal1.Text = lStrAddQuotes & lnOADateValue & lStrAddQuotes
                    txtVal11.Text = lStrDT
                End If
            End If
        End If

    End Sub

    Private Sub cboBetweenDateTimeCols_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBetweenDateTimeCols.SelectedIndexChanged

        ' A Between Dates phrase gives the Last X Days phrase something to join to, so its
        ' connector is enabled; without one, only a complete first phrase does. Clearing to -1
        ' does not rewrite the formula; btnClearBetweenDatesQuery_Click does that itself.
        If cboBetweenDateTimeCols.SelectedIndex >= 0 Then
            cboAndOrLastXDays.Enabled = True
            WriteFormula()
        Else
            cboAndOrLastXDays.Enabled = GetSubFormulaString(eSubFormulaType.eSubFormulaTypePhrase1) <> ""
        End If

    End Sub

    Private Sub btnClearBetweenDatesQuery_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearBetweenDatesQuery.Click

        cboBetweenDateTimeCols.SelectedIndex = -1
        WriteFormula()

    End Sub

    ''' <summary>
    ''' Picker changes rewrite the formula only while a between-dates column is chosen, because the
    ''' phrase is empty otherwise.
    ''' </summary>
    Private Sub dtpBetweenDate1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpBetweenDate1.ValueChanged

        If cboBetweenDateTimeCols.SelectedIndex >= 0 Then
            WriteFormula()
        End If

    End Sub

    Private Sub dtpBetweenDate2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpBetweenDate2.ValueChanged

        If cboBetweenDateTimeCols.SelectedIndex >= 0 Then
            WriteFormula()
        End If

    End Sub

    Private Sub cboAndOrBetweenDates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAndOrBetweenDates.SelectedIndexChanged

        WriteFormula()

    End Sub

    Private Sub cboAndOrLastXDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAndOrLastXDays.SelectedIndexChanged

        WriteFormula()

    End Sub

    Private Sub btnClearLastXDaysQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearLastXDaysQuery.Click

        cboLastXDaysCols.SelectedIndex = -1
        WriteFormula()

    End Sub

    ''' <summary>
    ''' Clearing to -1 does not rewrite the formula here, since btnClearLastXDaysQuery_Click does
    ''' that itself.
    ''' </summary>
    Private Sub cboLastXDaysCols_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLastXDaysCols.SelectedIndexChanged

        If cboLastXDaysCols.SelectedIndex >= 0 Then
            WriteFormula()
        End If

    End Sub

    ''' <summary>
    ''' Selecting from the list and the text change it causes can both rewrite the formula. Each
    ''' rewrite rebuilds the same text from scratch, so the repeat has no further effect.
    ''' </summary>
    Private Sub cboPastNumOfDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPastNumOfDays.SelectedIndexChanged

        If cboPastNumOfDays.SelectedIndex >= 0 And cboLastXDaysCols.SelectedIndex >= 0 Then
            WriteFormula()
        End If

    End Sub

    ''' <summary>
    ''' Typed text is checked on every change. "1a" shows the error at once, while an empty box is
    ''' skipped so the user can retype.
    ''' </summary>
    Private Sub cboPastNumOfDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPastNumOfDays.TextChanged

        If Not String.IsNullOrEmpty(cboPastNumOfDays.Text) Then
            Dim lnValue As Integer

            If Integer.TryParse(cboPastNumOfDays.Text, lnValue) Then
                If cboLastXDaysCols.SelectedIndex >= 0 Then
                    WriteFormula()
                End If
            Else
                MessageBox.Show("Error - please enter a valid numerical value!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing txtCol1 and txtVal1 fires their TextChanged handlers, which disable phrase 2 and
    ''' the date connectors and rebuild the formula without phrase 1.
    ''' </summary>
    Private Sub btnClear1stGeneralQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear1stGeneralQuery.Click
        txtCol11.Text = ""
        txtVal11.Text = ""
        txtCol1.Text = ""
        txtVal1.Text = ""
    End Sub
End Class
