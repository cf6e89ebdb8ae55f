' Drives the filter and chart pages of the crime wizard through the mapping engine reached as
' Loader.SIS. The filter buttons turn the formula in rtbFormula into the property filter
' "MyFilter" and use it on the overlay chosen in lsPeriodicOverlays to display, copy, select or
' count items; the display, copy and select buttons refuse to run while IsPaper reports a paper
' layout. CreatePeriodicWeek scans that overlay, counts incidents per weekday and hour, and hands
' the counts to CreateChart. CreateChart builds a new workspace from .bds templates, writes the
' counts into its items and then calls the theme builders. The theme builders sort the arrays they
' receive in place, so CreateChart calls them only after every count has been written.
Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

#Region "Navigation"

    ''' <summary>
    ''' Moving back from the timeline page puts the wizard's cancel button caption back to "Cancel".
    ''' </summary>
    Private Sub WizardPageTimeLine_BeforeMoveBack(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WizardPageTimeLine.BeforeMoveBack
        Wizard1.CancelText = "Cancel"
    End Sub

    ''' <summary>
    ''' Fills the three column pickers with the formulas of the selected overlay's schema columns,
    ''' in schema order, so index 0 in each picker is the first column. The schema is loaded under
    ''' the name "Schema" before _nColumns&amp; is read, so the count and the _formula$ values
    ''' describe that overlay.
    ''' </summary>
    Private Sub WizardPageChart_AfterDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardPageChart.AfterDisplay
        Dim iColumns As Integer
        Dim i As Integer
        Dim sFieldname As String
        Loader.SIS.GetOverlaySchema(lsPeriodicOverlays.SelectedIndex, "Schema")
        Loader.SIS.LoadSchema("Schema")


        iColumns = Loader.SIS.GetInt(11, 0, "_nColumns&")
        cboDateTimeC.Items.Clear()
        cboEarliestC.Items.Clear()
        cboLatestC.Items.Clear()

        For i = 0 To iColumns - 1
            ' Loop over the Columns
            sFieldname = Loader.SIS.GetStr(12, i, "_formula$")
            ' add column Name
            cboDateTimeC.Items.Add(sFieldname)
            cboLatestC.Items.Add(sFieldname)
            cboEarliestC.Items.Add(sFieldname)
        Next

        ' Setting SelectedIndex to 0 throws when the schema has no columns. The empty Catch then
        ' leaves all three pickers without a selection.
        Try
            cboDateTimeC.SelectedIndex = 0
            cboLatestC.SelectedIndex = 0
            cboEarliestC.SelectedIndex = 0
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Filter"
    ''' <summary>
    ''' Opens the query builder for the selected overlay as a modal dialog. Its sQueryFilter is
    ''' copied into the formula box however the dialog was closed, and that raises
    ''' rtbFormula_TextChanged.
    ''' </summary>
    Private Sub btnBuild_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBuild.Click
        Dim Filter As New QueryBuild(lsPeriodicOverlays.SelectedIndex)
        Filter.ShowDialog(Me)

        rtbFormula.Text = Filter.sQueryFilter

    End Sub

    ''' <summary>
    ''' Any non-empty formula enables every action that needs one and lets the wizard move past the
    ''' filter page. Clearing the box disables them all again.
    ''' </summary>
    Private Sub rtbFormula_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rtbFormula.TextChanged
        Dim bText As Boolean = False
        If rtbFormula.TextLength > 0 Then
            bText = True
        Else
            bText = False
        End If

        btnSave.Enabled = bText
        btnFilter.Enabled = bText
        btnFilteredOverlay.Enabled = bText
        btnCount.Enabled = bText
        btnSelect.Enabled = bText

        WizardPageFilter.AllowMoveNext = bText

    End Sub

    ''' <summary>
    ''' Offers the current formula for saving, next to the names of existing property filters. The
    ''' filter catalog comes back as one tab-separated string, and only names whose class is
    ''' "Property" go into the dialog's list. Unless the dialog is cancelled, the box is reloaded
    ''' from the filter named in saveF.Filter, so it then shows the formula as stored under that
    ''' name.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim saveF As New SaveFilter
        Dim Filters() As String
        Dim sFilter As String
        Dim sClass As String
        Dim bFilters As Boolean = False
        Dim sFormula As String
        saveF.Formula = rtbFormula.Text

        Filters = Loader.SIS.NolCatalog("AFilter", 0).Split(vbTab)
        If Not IsNothing(Filters) Then

            For Each sFilter In Filters
                sClass = Loader.SIS.GetFilterClass(sFilter)
                If sClass = "Property" Then
                    saveF.cboFilters.Items.Add(sFilter)
                    bFilters = True
                End If
            Next
            ' A formula can be saved under a new name when no property filter exists yet.
            If bFilters = True Or saveF.Formula <> "" Then
                saveF.ShowDialog(Me)
                If Not saveF.Cancelled Then
                    sFormula = Loader.SIS.GetPropertyFilterFormula(saveF.Filter)
                    rtbFormula.Text = sFormula
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Walks the catalog the same way as btnSave_Click. The dialog opens with the first property
    ''' filter preselected and appears only when at least one exists; otherwise a message says there
    ''' is nothing to recall. A confirmed choice replaces the formula box with that filter's stored
    ''' formula.
    ''' </summary>
    Private Sub btnRecall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecall.Click
        Dim recallF As New RecallFilter
        Dim Filters() As String
        Dim sFilter As String
        Dim sClass As String
        Dim bFilters As Boolean = False
        Dim sFormula As String

        Filters = Loader.SIS.NolCatalog("AFilter", 0).Split(vbTab)
        If Not IsNothing(Filters) Then
            For Each sFilter In Filters
                sClass = Loader.SIS.GetFilterClass(sFilter)
                If sClass = "Property" Then
                    recallF.cboFilters.Items.Add(sFilter)
                    bFilters = True
                End If
            Next
            If bFilters = True Then
                recallF.cboFilters.SelectedIndex = 0
                recallF.ShowDialog(Me)
                If Not recallF.Cancelled Then
                    sFormula = Loader.SIS.GetPropertyFilterFormula(recallF.Filter)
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
    ''' Redefines "MyFilter" from the current formula and attaches it to the selected overlay, so
    ''' the map shows only matching items. Every button here reuses that filter name, so each use
    ''' overwrites the previous definition.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        ' Apply filter to map

        If IsPaper() = True Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Loader.SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
        Loader.SIS.SetOverlayFilter(lsPeriodicOverlays.SelectedIndex, "MyFilter")
        btnRemoveFilter.Enabled = True

    End Sub

    ''' <summary>
    ''' Copies the selected overlay as a new phase overlay, filters the copy with the formula and
    ''' names it "Copy of" plus the source name. The source name is read before the copy is made.
    ''' The overlay count read first is also the index the copy is given: with 3 overlays the copy
    ''' is addressed as index 3.
    ''' </summary>
    Private Sub btnFilteredOverlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilteredOverlay.Click
        If IsPaper() = True Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If

        Dim iOverlay As Integer
        Dim sOverlayName As String
        iOverlay = Loader.SIS.GetInt(4, 0, "_nOverlay&")
        sOverlayName = Loader.SIS.GetStr(5, lsPeriodicOverlays.SelectedIndex, "_name$")

        ' Fitered Overlay creation - phase copy
        Loader.SIS.CreatePhaseOverlay(lsPeriodicOverlays.SelectedIndex, iOverlay)

        ' Apply a filter to the new phase
        Loader.SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
        Loader.SIS.SetOverlayFilter(iOverlay, "MyFilter")

        ' Rename the new overlay
        Loader.SIS.SetStr(5, iOverlay, "_name$", "Copy of " & sOverlayName)

        ' The count is read again after the copy, so the rebuilt list ends with the new overlay;
        ' with 4 overlays, index 3 is chosen. Choosing it raises
        ' lsPeriodicOverlays_SelectedIndexChanged, which records the index and sets the
        ' remove-filter button from that overlay's filter.
        iOverlay = Loader.SIS.GetInt(4, 0, "_nOverlay&")
        lsPeriodicOverlays.Items.Clear()
        For i As Integer = 0 To iOverlay - 1
            lsPeriodicOverlays.Items.Add(Loader.SIS.GetStr(5, i, "_name$"))
        Next

        ' Set to the new overlay
        lsPeriodicOverlays.SelectedIndex = iOverlay - 1
    End Sub

    ''' <summary>
    ''' The current selection is cleared first, so only the items that "MyFilter" passes end up
    ''' selected, through the list "SelectList". optSelection is enabled only when at least one item
    ''' is selected afterwards.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        If IsPaper() = True Then
            MsgBox("Please change the display back to the map", MsgBoxStyle.Information, "Periodic Analysis")
            Exit Sub
        End If
        ' Select the incidents
        Loader.SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
        Loader.SIS.DeselectAll()
        Loader.SIS.ScanOverlay("SelectList", lsPeriodicOverlays.SelectedIndex, "MyFilter", "")
        Loader.SIS.SelectList("SelectList")

        If Loader.SIS.GetNumSel() > 0 Then
            optSelection.Enabled = True
        Else
            optSelection.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Takes the _nDataset&amp; value stored on entry 0 and checks that dataset's _projection$ text
    ''' for the word Paper in double quotes. A match counts as a paper display.
    ''' </summary>
    Private Function IsPaper() As Boolean
        Dim iDataset As Integer
        Dim tmp As String
        iDataset = Loader.SIS.GetInt(5, 0, "_nDataset&")
        tmp = Loader.SIS.GetStr(6, iDataset, "_projection$")
        If tmp.Contains("""Paper""") = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts items in the selected overlay without changing the map. An empty formula leaves the
    ''' filter name empty, so the scan covers every item; otherwise "MyFilter" is redefined first.
    ''' The number ScanOverlay returns is shown as, for example, "42 items".
    ''' </summary>
    Private Sub btnCount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCount.Click
        Dim count As Integer
        Dim sFilter As String

        Me.Cursor = Cursors.WaitCursor
        sFilter = ""
        If rtbFormula.Text <> "" Then
            Loader.SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            sFilter = "MyFilter"
        End If
        count = Loader.SIS.ScanOverlay("Items", lsPeriodicOverlays.SelectedIndex, sFilter, "")
        lblItems.Text = count.ToString & " items"
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Records the chosen overlay index in Overlay and asks for that overlay's filter under the
    ''' name "CurrentFilter". An _ExecError&amp; of 0 after that call is taken to mean the overlay
    ''' has a filter, which enables the remove button.
    ''' </summary>
    Private Sub lsPeriodicOverlays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsPeriodicOverlays.SelectedIndexChanged
        Dim iError As Integer
        Overlay = lsPeriodicOverlays.SelectedIndex
        Loader.SIS.GetOverlayFilter(lsPeriodicOverlays.SelectedIndex, "CurrentFilter")
        iError = Loader.SIS.GetInt(2, 0, "_ExecError&")
        If iError = 0 Then
            btnRemoveFilter.Enabled = True
        Else
            btnRemoveFilter.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Passing an empty filter name detaches whatever filter the selected overlay has. The button
    ''' is disabled first.
    ''' </summary>
    Private Sub btnRemoveFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveFilter.Click
        ' remove the filter from overlay
        btnRemoveFilter.Enabled = False
        Loader.SIS.SetOverlayFilter(lsPeriodicOverlays.SelectedIndex, "")
    End Sub


#End Region

    ''' <summary>
    ''' Handles both radio buttons. Aoristic charts read the earliest and latest columns and may use
    ''' the single-time option, while single charts read only the date/time column.
    ''' </summary>
    Private Sub optSingle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAoristic.CheckedChanged, optSingle.CheckedChanged
        cboEarliestC.Enabled = optAoristic.Checked
        cboLatestC.Enabled = optAoristic.Checked
        cboDateTimeC.Enabled = optSingle.Checked
        chkSingleTime.Enabled = optAoristic.Checked
    End Sub

    ''' <summary>
    ''' Aoristic timing is offered only for weekly charts. Choosing yearly forces the single option;
    ''' when that changes the option, optSingle_CheckedChanged runs and updates the date/time
    ''' picker. The remaining controls are then synced to the aoristic state.
    ''' </summary>
    Private Sub optWeekly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optYearly.CheckedChanged, optWeekly.CheckedChanged
        optAoristic.Enabled = optWeekly.Checked
        If optYearly.Checked Then optSingle.Checked = True
        cboEarliestC.Enabled = optAoristic.Checked
        cboLatestC.Enabled = optAoristic.Checked
        chkSingleTime.Enabled = optAoristic.Checked
    End Sub

    ''' <summary>
    ''' Spreads one incident that has an earliest and a latest time over the hour slots of
    ''' ChartWeek, so that its slots add up to about one. Times are OLE Automation dates: whole days
    ''' plus a fraction of a day. Days are indexed by DayOfWeek (Sunday is 0) and hours run from 0
    ''' to 23. The arrays inside ChartWeek are references, so the additions reach the caller's
    ''' arrays even though ChartWeek is passed ByVal.
    ''' </summary>
    Private Sub CalcPeriodicValues(ByVal dEarliest As Double, ByVal dLatest As Double, ByVal ChartWeek As Globals.Week, ByVal dFallback As Double)
        Dim tStart As DateTime
        Dim tEnd As DateTime
        ' A missing bound (0), or a latest time before the earliest, is treated as a single
        ' moment. With chkSingleTime ticked, a whole 1 is added at the weekday and hour of the
        ' fallback time; otherwise the incident is left out.
        If dEarliest = 0 Or dLatest = 0 Or dLatest < dEarliest Then
            ' Single point in time
            If chkSingleTime.Checked Then
                ' Find start day and hour
                tStart = Date.FromOADate(dFallback)
                dFallback = Globals.RoundDown(dFallback, 0.041666666666666664)
                ChartWeek.Days(CInt(tStart.DayOfWeek)).Hours(tStart.Hour) += 1
            End If
            Exit Sub
        Else
            tStart = Date.FromOADate(dEarliest)
            tEnd = Date.FromOADate(dLatest)
        End If

        ' One hour as a fraction of a day (1/24). Rounding the earliest down and the latest up to
        ' whole hours makes tOffset the number of covered hours divided by 24.
        Dim dHour As Double = 0.041666666666666664
        dEarliest = Globals.RoundDown(dEarliest, dHour)
        dLatest = Globals.RoundUp(dLatest, dHour)
        Dim tOffset As Double = dLatest - dEarliest

        ' Calculate the size of the extent of the incident
        ' Some incidents can have a duration of a min, hour, day , month year
        Dim dIncHourValue As Double

        Dim b As Integer = 0
        ' Only a span over several days stops its last day one hour short.
        If tStart.Hour = tEnd.Hour And tOffset >= 1 Then
            b = 1
        Else
            b = 0
        End If

        ' Each slot's weight is one over the slot count. For 10:20 to 13:40 on one day, the span
        ' rounds to 10:00 to 14:00, which is 4 hours, so hours 10 to 13 get 0.25 each. For Monday
        ' 10:20 to Tuesday 10:40, the span is 25 hours and b is 1, so the weight is 1/24: Monday
        ' gets hours 10 to 23 and Tuesday hours 0 to 9, which is 24 slots.
        dIncHourValue = Math.Round(1 / (tOffset * 24 - b), 6)

        ' A span under a day either stays on one weekday or crosses one midnight, so at most two
        ' days are touched. For 22:30 to 01:15 the weight is 1/4, spread over hours 22, 23, 0 and
        ' 1.
        If tOffset < 1 Then
            ' Within hours
            ' If the start and end day are the same then this saves time
            If tStart.DayOfWeek = tEnd.DayOfWeek Then
                Dim DayIndex As Integer
                DayIndex = CInt(tStart.DayOfWeek)
                For i As Integer = tStart.Hour To tEnd.Hour
                    ChartWeek.Days(DayIndex).Hours(i) += dIncHourValue
                Next
            Else
                Dim StartDayIndex As Integer
                Dim EndDayIndex As Integer
                StartDayIndex = CInt(tStart.DayOfWeek)
                EndDayIndex = CInt(tEnd.DayOfWeek)
                For i As Integer = tStart.Hour To 23
                    ChartWeek.Days(StartDayIndex).Hours(i) += dIncHourValue
                Next
                For i As Integer = 0 To tEnd.Hour
                    ChartWeek.Days(EndDayIndex).Hours(i) += dIncHourValue
                Next

            End If
        Else
            ' A span of a day or more fills the first day from its start hour and the last day up
            ' to its end hour minus b. Every whole day in between then gets all 24 hours.
            Dim StartDayIndex As Integer
            Dim EndDayIndex As Integer
            StartDayIndex = CInt(tStart.DayOfWeek)
            EndDayIndex = CInt(tEnd.DayOfWeek)
            For i As Integer = tStart.Hour To 23
                ChartWeek.Days(StartDayIndex).Hours(i) += dIncHourValue
            Next
            For i As Integer = 0 To tEnd.Hour - b
                ChartWeek.Days(EndDayIndex).Hours(i) += dIncHourValue
            Next
            ' days
            If Int(tEnd.ToOADate) - Int(dEarliest) = 2 Then
                ' setup the average day
                Dim tAvDay As Date
                ' tStart is the first day and can be partial
                ' tEnd is the last day and may be partial
                tAvDay = Date.FromOADate(dEarliest + 1)
                ' A difference of 2 between the whole-day numbers means only the day after the
                ' first is whole, so it alone gets all 24 hours at the same weight.
                Dim DayIndex As Integer
                DayIndex = CInt(tAvDay.DayOfWeek)
                For i As Integer = 0 To 23
                    ChartWeek.Days(DayIndex).Hours(i) += dIncHourValue
                Next i
            Else
                ' The whole days strictly between the first and the last day.
                Dim StartNextDay As Integer = Int(dEarliest) + 1
                ' x runs over whole day numbers, and Date.FromOADate(x) is midnight of that day.
                ' For Monday 22:30 to Thursday 03:10 the span is 54 hours at 1/54 each: Monday
                ' gets 2 slots, Thursday 4, and this loop gives Tuesday and Wednesday 24 each.
                Dim EndNextDay As Integer = Int(tEnd.ToOADate) - 1
                For x As Integer = StartNextDay To EndNextDay
                    ' x= date as Double
                    Dim tNextDay As Date = Date.FromOADate(x)
                    Dim DayIndex As Integer = CInt(tNextDay.DayOfWeek)
                    For i As Integer = 0 To 23
                        ChartWeek.Days(DayIndex).Hours(i) += dIncHourValue
                    Next

                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the weekly chart by plain counting: each incident adds 1 to the weekday and hour of
    ''' its single date, with no spreading over a span. Incidents are scanned from overlay iOverlay
    ''' into the list "Incidents", through "MyFilter" when the formula box is not empty.
    ''' </summary>
    Private Sub CreatePeriodicWeek(ByVal DateAttribute As String, ByVal Title As String)
        ' Creates a chart showing the total number of incidents that fell within each one hour "time slot" of a week

        Dim i As Integer
        Dim x As Integer

        If rtbFormula.Text = "" Then
            ' No Filter
            Loader.SIS.ScanOverlay("Incidents", iOverlay, "", "")
        Else
            ' Filtered
            Loader.SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            Loader.SIS.ScanOverlay("Incidents", iOverlay, "MyFilter", "")
        End If

        Dim Incidents As Integer
        Incidents = Loader.SIS.GetListSize("Incidents")

        Dim tChartWeek As Globals.Week
        Dim dWeekHours(0 To 6) As Double
        Dim tiDate As Double
        Dim tDateVar As DateTime

        ' Seven days, Sunday first to match DayOfWeek, each with 24 hour slots and 12 month slots,
        ' all starting at 0.
        ReDim tChartWeek.Days(0 To 6)
        For i = 0 To 6
            ReDim tChartWeek.Days(i).Hours(0 To 23)
            ReDim tChartWeek.Days(i).Months(0 To 11)
        Next

        For x = 0 To Incidents - 1
            ' loop over the incidents
            Loader.SIS.OpenList("Incidents", x)
            Try
                ' An attribute name ending in "$" is read as text and parsed with DateTime.Parse
                ' under the current culture. Any other name is evaluated as a number already in
                ' OLE date form.
                If DateAttribute.EndsWith("$") Then
                    tDateVar = DateTime.Parse(Loader.SIS.GetStr(0, 0, DateAttribute))
                    tiDate = tDateVar.ToOADate
                Else
                    tiDate = Loader.SIS.EvaluateFlt(0, 0, DateAttribute)
                End If
            Catch ex As Exception
                ' An unreadable date is left out of the chart.
                Continue For
            End Try
            Dim tInciDay As Date = Date.FromOADate(tiDate)

            Dim intDayCnt As Integer = CInt(tInciDay.DayOfWeek)
            Dim intHourCnt As Integer = CInt(tInciDay.Hour)
            tChartWeek.Days(intDayCnt).Hours(intHourCnt) += 1

        Next

        ' Each day's total is the sum of its 24 hour slots; for example, a day with 2 incidents at
        ' 09:00 and 1 at 17:00 totals 3. These totals become the daily items and feed
        ' CreateDaysTheme.
        For i = 0 To 6
            For x = 0 To 23
                dWeekHours(i) += tChartWeek.Days(i).Hours(x)
            Next
        Next
        ' Passing the chart type "Simple" makes CreateChart give the label builders index 0.
        CreateChart(tChartWeek, dWeekHours, Globals.Period.P_WEEK, Title, "Simple", False)
    End Sub

    ''' <summary>
    ''' Builds the chart as a new workspace of three overlays imported from .bds templates in the
    ''' source folder: Frame at 0, Days at 1, and the hour or month slots at 2. Redraw and undo are
    ''' suspended while items are written, then restored before one final redraw. When bSWDPreView
    ''' is True, nothing is built.
    ''' </summary>
    Private Sub CreateChart(ByVal ChartWeek As Globals.Week, ByVal Summary() As Double, ByVal Period As Integer, ByVal Title As String, ByVal ChartType As String, ByVal bSWDPreView As Boolean)
        Dim sPeriodic As String = Loader.GetBdsSourceFolder
        Dim bdsFile As String = ""
        ' P_WEEK charts hours of the week; P_YEAR charts months.
        Select Case Period
            Case Globals.Period.P_WEEK
                bdsFile = "Times.bds"
                Dim iMonths(6, 24) As Integer
            Case Globals.Period.P_YEAR
                bdsFile = "Months.bds"
                Dim iMonths(6, 12) As Integer

        End Select


        If bSWDPreView = False Then
            ' Create the new overlays and attach the themes
            ' start new workspace
            Loader.SIS.SwdNew()
            Loader.SIS.SetInt(4, 0, "_bRedraw&", 0)
            Loader.SIS.SetInt(7, 0, "_bSuppressUndo&", -1)
            ' Import the Frame
            Loader.SIS.ImportDataset(sPeriodic & "\Frame.bds", 0)
            Loader.SIS.SetStr(5, 0, "_pen$", "Black")
            Loader.SIS.SetFlt(5, 0, "GPointScaleOverride#", 0)
            Loader.SIS.SetStr(5, 0, "_name$", "Frame")

            ' Import the Days
            Loader.SIS.ImportDataset(sPeriodic & "\Days.bds", 1)
            Loader.SIS.SetStr(5, 1, "_pen$", "Black")
            Loader.SIS.SetFlt(5, 1, "GPointScaleOverride#", 0)
            Loader.SIS.SetStr(5, 1, "_name$", "Days")
            ' Create the Daily Incidents Count
            Loader.SIS.InsertOverlayTheme(1, "Daily Incident Count", 0)

            ' Import the Incidents Count overlay
            Loader.SIS.ImportDataset(sPeriodic & "\" & bdsFile, 2)

            Loader.SIS.SetStr(5, 2, "_pen$", "Black")
            Loader.SIS.SetFlt(5, 2, "GPointScaleOverride#", 0)
            Loader.SIS.SetStr(5, 2, "_name$", "Times")

            ' Create the graph and label themes
            Loader.SIS.InsertOverlayTheme(2, "Incident Count", 0)
            ' The title is the Frame item whose Prompt$ is 'Title'. Its text is set only when the
            ' scan finds exactly one such item.
            Loader.SIS.CreatePropertyFilter("PhotoFilter", "Prompt$='Title'")
            If Loader.SIS.ScanOverlay("Title", 0, "PhotoFilter", "") = 1 Then
                Loader.SIS.SetListStr("Title", "_text$", Title)
                Loader.SIS.UpdateItem()
            End If
            Loader.SIS.ZoomExtent()

            Dim iDay As Integer
            Dim iTime As Integer

            ' Dataset numbers of the day and slot overlays, which OpenFormulaItem needs to find an
            ' item by its attribute formula.
            iDay = Loader.SIS.GetInt(5, 1, "_nDataset&")
            iTime = Loader.SIS.GetInt(5, 2, "_nDataset&")
            Dim Select1 As String = ""

            ' use openformulaitem to write into the overlays
            Dim i As Integer
            Dim h As Integer

            ' work through the days by hours
            ' { (Day,hour = SUM[,hour])}
            For i = 0 To 6
                ' WeekdayName counts Sunday as day 1, so i matches the DayOfWeek index used to
                ' fill ChartWeek. Uppercased, the names must equal the Day$ values in the
                ' templates; under an English culture, i = 1 gives 'MONDAY'.
                Dim sDay As String = WeekdayName(i + 1, False, FirstDayOfWeek.Sunday).ToUpper
                If Period = Globals.Period.P_WEEK Then
                    For h = 0 To 23
                        ' Create the Hourly Incidents Counts
                        Select1 = "TimeSlot&=" & h + 1 & " and Day$='" & sDay & "'"

                        ' Slot items are numbered from 1, so hour h is TimeSlot& h + 1: hour 9 on
                        ' Monday is "TimeSlot&=10 and Day$='MONDAY'". On the Days overlay,
                        ' TimeSlot& 0 holds the day total.
                        Loader.SIS.OpenFormulaItem(iTime, Select1)
                        Loader.SIS.SetFlt(0, 0, "Incidents#", ChartWeek.Days(i).Hours(h))
                        Loader.SIS.UpdateItem()
                    Next
                ElseIf Period = Globals.Period.P_YEAR Then
                    For h = 0 To 11
                        Select1 = "TimeSlot&=" & h + 1 & " and Day$='" & sDay & "'"

                        Loader.SIS.OpenFormulaItem(iTime, Select1)
                        Loader.SIS.SetFlt(0, 0, "Incidents#", ChartWeek.Days(i).Months(h))
                        Loader.SIS.UpdateItem()
                    Next
                End If
                ' Create the Daily Incidents Counts
                Select1 = "TimeSlot&=0 and Day$='" & sDay & "'"
                Loader.SIS.OpenFormulaItem(iDay, Select1)
                Loader.SIS.SetFlt(0, 0, "Incidents#", Summary(i))
                Loader.SIS.UpdateItem()
            Next


            ' The theme builders run only after all counts are written, because they sort
            ' ChartWeek's hour arrays and Summary in place; writing after them would put sorted
            ' values into the wrong slots. Each theme is stored by its builder and then inserted
            ' on its overlay under the same name. Aoristic charts pass 2 to the label builders and
            ' all others pass 0.
            If Period = Globals.Period.P_WEEK Then
                ' Create the hour slot overlay
                Call CreateHourSlotsTheme(ChartWeek, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(2, "Time Slots", 0)
                ' Create the time slot incidents count overlay, for aoristic, should look for the max point
                Dim idx As Integer
                idx = IIf(ChartType = "Aoristic", 2, 0)
                Call CreateHourSlotsLabelTheme(idx, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(2, "Incidents per Hour", 0)
                ' Create the graph and label themes
                Call CreateDaysTheme(Summary, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(1, "Daily", 0)
                Call CreateDayLabelTheme(idx, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(1, "Incidents per Day", 0)
            ElseIf Period = Globals.Period.P_YEAR Then

                ' Create the month slot overlay
                Call CreateMonthSlotsTheme(ChartWeek)
                Loader.SIS.InsertOverlayTheme(2, "Month Slots", 0)

                ' Create the time slot incidents count overlay
                ' Create the Month slot
                Call CreateMonthSlotsLabelTheme()
                Loader.SIS.InsertOverlayTheme(2, "Incidents per Month", 0)
                ' Create the graph and label themes
                Call CreateDaysTheme(Summary, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(1, "Daily", 0)
                Call CreateDayLabelTheme(0, bSWDPreView)
                Loader.SIS.InsertOverlayTheme(1, "Incidents per Day", 0)
            End If

            Loader.SIS.SetInt(4, 0, "_bRedraw&", -1)
            Loader.SIS.SetInt(7, 0, "_bSuppressUndo&", 0)
            Loader.SIS.Redraw(1)

        End If
    End Sub

    ''' <summary>
    ''' Builds a three-band range theme on Incidents# from the lowest and highest hour count of the
    ''' week. Sorting each day's hours ascending puts that day's minimum at index 0 and its maximum
    ''' at index 23, and it reorders the caller's arrays. With a lowest count of 0 and a highest of
    ''' 9, the bands start at 0, 3 and 6. The theme is stored as "Time Slots".
    ''' </summary>
    Private Sub CreateHourSlotsTheme(ByVal ChartWeek As Globals.Week, ByVal bSWDPreView As Boolean)
        Dim Min As Double = ChartWeek.Days(0).Hours(0)
        Dim Max As Double = 0
        Dim Inc As Double

        For i As Integer = 0 To 6
            Array.Sort(ChartWeek.Days(i).Hours)
            If ChartWeek.Days(i).Hours(0) < Min Then
                Min = ChartWeek.Days(i).Hours(0)
            End If
            If ChartWeek.Days(i).Hours(23) > Max Then
                Max = ChartWeek.Days(i).Hours(23)
            End If

        Next
        Inc = (Max - Min) / 3

        If bSWDPreView = False Then
            Loader.SIS.CreateRangeTheme("Incidents#", 3)
            Loader.SIS.SetFlt(14, 0, "_value#", Min)
            Loader.SIS.SetFlt(14, 1, "_value#", Min + Inc)
            Loader.SIS.SetFlt(14, 2, "_value#", Min + (Inc * 2))
            Loader.SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
            Loader.SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
            Loader.SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
            Loader.SIS.StoreTheme("Time Slots")
        End If
    End Sub

    ''' <summary>
    ''' Applies the same three-band banding to the seven day totals. Summary is sorted in place, so
    ''' its first and seventh entries are the minimum and maximum. Totals from 5 to 20 give bands
    ''' starting at 5, 10 and 15, stored as "Daily".
    ''' </summary>
    Private Sub CreateDaysTheme(ByVal Summary() As Double, ByVal bSWDPreView As Boolean)
        Dim Min As Double
        Dim Inc As Double

        Array.Sort(Summary)

        Min = Summary(0)

        Inc = (Summary(6) - Min) / 3

        If bSWDPreView = False Then
            Loader.SIS.CreateRangeTheme("Incidents#", 3)
            Loader.SIS.SetFlt(14, 0, "_value#", Min)
            Loader.SIS.SetFlt(14, 1, "_value#", Min + Inc)
            Loader.SIS.SetFlt(14, 2, "_value#", Min + (Inc * 2))
            Loader.SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
            Loader.SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
            Loader.SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
            Loader.SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
            Loader.SIS.StoreTheme("Daily")
        End If
    End Sub



End Class
