''' <summary>The crime analysis wizard, from its ribbon button's sub-items.</summary>
Public Class WizardTests

    ' A Burglary beat 1 Mon 5th 20:00-23:00; B Burglary beat 2 Tue 6th 21:30-Wed 01:30; C Theft beat 2 Wed 7th 08:00-09:00;
    ' D Burglary beat 3 Sun 11th 18:00-Tue 13th 06:00
    Private Shared Function Incidents() As Harness
        ' Coordinates matter only to the hotspot tests; beats and crimes feed the chart filters.
        Return New Harness({"0", "0", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 23:00"},
                           {"10", "0", "Burglary", "2", "2026-01-06 21:30", "2026-01-07 01:30"},
                           {"64", "0", "Theft", "2", "2026-01-07 08:00", "2026-01-07 09:00"},
                           {"64", "64", "Burglary", "3", "2026-01-11 18:00", "2026-01-13 06:00"})
    End Function

    Private Shared Function Probabilities(ByVal h As Harness, ByVal overlay As String) As Double()
        ' Rounding to four places lets fractions such as 1/6 compare as 0.1667.
        Return h.Shown(overlay).Select(Function(i) Math.Round(CDbl(i.GetValue("Probability#")), 4)).ToArray()
    End Function

    <Fact>
    Public Sub AoristicPathSummarisesThenMakesTheProbabilityOverlayForAnyWeekday()
        Dim h = Incidents()
        Dim summaries As New List(Of String)
        h.Click("Crime Analysis Wizard/Aoristic...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         w.cboEarliest.SelectedItem = "Earliest#"
                                                         ' Earliest and latest on one column is accepted, but
                                                         ' the summary then carries a warning.
                                                         w.cboLatest.SelectedItem = "Earliest#"
                                                         w.chk3.Checked = True
                                                         w.cboDay3.SelectedItem = "Tuesday"
                                                         ' With the 24-hour limit off, D's 36-hour span is
                                                         ' kept.
                                                         w.chkTimeSpan24.Checked = False
                                                         Harness.Press(w, "Next >")
                                                         summaries.Add(w.WizardFinishPage.FinishText)
                                                         Harness.Press(w, "< Back")
                                                         ' Back returns to the column page with its choices
                                                         ' kept, so only Latest needs changing.
                                                         w.cboLatest.SelectedItem = "Latest#"
                                                         Harness.Press(w, "Next >")
                                                         summaries.Add(w.WizardFinishPage.FinishText)
                                                         ' Finish builds the Tuesday overlay from the
                                                         ' corrected columns.
                                                         Harness.Press(w, "Finish")
                                                         ' Cancel closes the wizard, and the overlay made at
                                                         ' Finish stays on the map.
                                                         Harness.Press(w, "Cancel")
                                                     End Sub)
        Assert.Contains("For the day of the week : Tuesday", summaries(1))
        Assert.Contains("WARNING", summaries(0))
        Assert.DoesNotContain("WARNING", summaries(1))
        ' B runs from 21:30 Tuesday to 01:30 Wednesday, 2.5 of its 4 hours on Tuesday, giving
        ' 0.625. D spends 6 of its 36 hours on Tuesday, giving 0.1667. A and C never touch
        ' Tuesday.
        Assert.Equal({0, 0.625, 0, 0.1667}, Probabilities(h, "Specified Day - Tuesday"))
    End Sub

    <Fact>
    Public Sub HourWindowPathRemovesSpansOverADayAndSharesAWindowEndingWithTheIncident()
        ' A 20:00-23:00, B 20:00-22:00 (ends with the window 21-22), C 48 hours
        Dim h As New Harness({"0", "0", "A", "1", "2026-01-05 20:00", "2026-01-05 23:00"},
                             {"0", "0", "B", "1", "2026-01-06 20:00", "2026-01-06 22:00"},
                             {"0", "0", "C", "1", "2026-01-07 20:00", "2026-01-09 20:00"})
        h.Click("Crime Analysis Wizard/Aoristic...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         w.cboEarliest.SelectedItem = "Earliest#"
                                                         w.cboLatest.SelectedItem = "Latest#"
                                                         ' With the 24-hour limit at its default, C's 48
                                                         ' hours drop it, so only two items remain. A gives 1
                                                         ' of its 3 hours to 21:00-22:00, 0.3333, and B gives
                                                         ' 1 of 2, 0.5.
                                                         w.chk1.Checked = True
                                                         w.cboStartHour1.SelectedItem = "21:00"
                                                         w.cboEndHour1.SelectedItem = "22:00"
                                                         Harness.Press(w, "Next >")
                                                         Harness.Press(w, "Finish")
                                                         Harness.Press(w, "Cancel")
                                                     End Sub)
        Assert.Equal({0.3333, 0.5}, Probabilities(h, "Within Timespan 21:00 & 22:00"))
    End Sub

    <Fact>
    Public Sub DateRangeAndHourWindowPathsShareOutSpansThatCoverThem()
        ' D Sun 11th 18:00-Tue 13th 06:00 (36 h); G Mon 2 March 18:00-Tue 22:30 (28.5 h)
        Dim h As New Harness({"0", "0", "D", "3", "2026-01-11 18:00", "2026-01-13 06:00"}, {"0", "0", "G", "1", "2026-03-02 18:00", "2026-03-03 22:30"})
        ' Each run opens a fresh wizard with the 24-hour limit off, so D and G stay despite
        ' spanning over a day. The caller then ticks one criterion before Finish.
        Dim run = Sub(choose As Action(Of CrimeWizard))
                      h.Click("Crime Analysis Wizard/Aoristic...", Sub(f)
                                                                       Dim w = CType(f, CrimeWizard)
                                                                       w.cboEarliest.SelectedItem = "Earliest#"
                                                                       w.cboLatest.SelectedItem = "Latest#"
                                                                       w.chkTimeSpan24.Checked = False
                                                                       choose(w)
                                                                       Harness.Press(w, "Next >")
                                                                       Harness.Press(w, "Finish")
                                                                       Harness.Press(w, "Cancel")
                                                                   End Sub)
                  End Sub
        ' The date-range overlay is read as the map's last overlay. G, in March, falls outside the
        ' range and gets 0.
        run(Sub(w)
                w.chk4.Checked = True
                ' Dates and times are set on separate pickers; together they give midnight on the
                ' 12th to midnight on the 13th.
                w.dtpEarliestDate.Value = #1/12/2026#
                w.dtpEarliestTime.Value = #1/12/2026 12:00:00 AM#
                w.dtpLatestDate.Value = #1/13/2026#
                w.dtpLatestTime.Value = #1/13/2026 12:00:00 AM#
            End Sub)
        ' D holds the whole of Monday 12th, 24 of its 36 hours
        Assert.Equal({0.6667, 0}, Probabilities(h, h.Map.Overlays.Last().Name))
        run(Sub(w)
                w.chk1.Checked = True
                w.cboStartHour1.SelectedItem = "21:00"
                w.cboEndHour1.SelectedItem = "22:00"
            End Sub)
        ' D holds 21:00-22:00 on Sunday and Monday, G on Monday and Tuesday
        Assert.Equal({Math.Round(2 / 36, 4), Math.Round(2 / 28.5, 4)}, Probabilities(h, "Within Timespan 21:00 & 22:00"))
    End Sub

    <Fact>
    Public Sub AnOverlayWithoutNumberOrTextColumnsLeavesTheColumnListsEmpty()
        Dim h = Incidents()
        ' The added overlay has only coordinates and a When@ column.
        h.AddOverlay("Dates", "X#" & vbTab & "Y#" & vbTab & "When@", "1" & vbTab & "1" & vbTab & "2026-01-05 20:00:00")
        Dim counts As New List(Of Integer)
        h.Click("Crime Analysis Wizard/Aoristic...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         ' Index 1 picks the added overlay in both lists.
                                                         ' Neither the earliest-column list nor the
                                                         ' timeline-column list then offers any of its
                                                         ' columns.
                                                         w.lbAoristicOverlays.SelectedIndex = 1
                                                         w.lbTimeOverlays.SelectedIndex = 1
                                                         counts.AddRange({w.cboEarliest.Items.Count, w.cboDateTime.Items.Count})
                                                         Harness.Press(w, "Cancel")
                                                     End Sub)
        Assert.Equal({0, 0}, counts)
    End Sub

    <Fact>
    Public Sub TimelinePathPlaysTheSlicesAndItsFinishButtonRemovesTheFilter()
        Dim h = Incidents()
        Dim seen As New List(Of String)
        h.Click("Crime Analysis Wizard/Timeline...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         w.cboDateTime.SelectedItem = "EarliestDate$"
                                                         w.dtpStartTime.Value = #1/1/2026#
                                                         w.dtpEndTime.Value = #1/1/2026#
                                                         w.dtpStartDate.Value = #1/6/2026#
                                                         w.dtpEndDate.Value = #1/7/2026#
                                                         ' Days at 1 gives one-day slices. Each slice takes
                                                         ' the 24 hours centred on its day, so the 6th holds
                                                         ' A at 20:00 on the 5th.
                                                         w.cboDays.SelectedItem = "1"
                                                         w.cboSpeed.Text = "x10"
                                                         AddHandler w.Timer1.Tick, Sub() seen.Add("tick " & w.lblIndex.Text & ":" & h.Shown("Incidents").Count)
                                                         Harness.Press(w, "Play")
                                                         ' Playing ends back on slice 0 with all four
                                                         ' incidents shown, as the last tick records.
                                                         Harness.WaitFor(Function() w.btnPlay.Text = "Play")
                                                         w.dtpStartTime.Value = #1/1/2026 6:00:00 PM#
                                                         ' Scroll is raised so that the shifted 18:00
                                                         ' boundary is applied to slice 0.
                                                         Harness.Raise(w.trbTime, "OnScroll")
                                                         seen.Add(w.lblCurrent.Text & " " & w.lblIndex.Text & ":" & h.Shown("Incidents").Count)
                                                         Harness.Press(w, "Finish")
                                                     End Sub)
        ' the slice of the 6th holds A (Mon 20:00), that of the 7th B (Tue 21:30) and C (Wed 08:00);
        ' from 18:00 the first slice holds B alone
        Assert.Equal({"tick 0:1", "tick 1:2", "tick 0:4", "06/01/2026 18:00:00 0:1"}, seen)
        ' Finish clears the filter the slices left.
        Assert.Null(h.Map.Overlays(0).Filter)
    End Sub

    <Fact>
    Public Sub TimelinePageBuildsTheBarFromANewlyPickedColumnAfterASliceLength()
        Dim h = Incidents()
        Dim bar As Integer() = Nothing
        h.Click("Crime Analysis Wizard/Timeline...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         w.cboDateTime.SelectedItem = "Earliest#"
                                                         w.cboDays.SelectedItem = "1"
                                                         ' Switching to a text column after choosing a slice
                                                         ' length resets Days to index 0. Both ends of the
                                                         ' bar then sit at today, since the column gives no
                                                         ' date range.
                                                         w.cboDateTime.SelectedItem = "EarliestDate$"
                                                         bar = {w.trbTime.Minimum, w.trbTime.Maximum, w.cboDays.SelectedIndex}
                                                         w.dtpStartTime.Value = #1/1/2026#
                                                         w.dtpEndTime.Value = #1/1/2026#
                                                         w.dtpStartDate.Value = #1/6/2026#
                                                         w.dtpEndDate.Value = #1/8/2026#
                                                         bar = bar.Concat({w.trbTime.Minimum, w.trbTime.Maximum}).ToArray()
                                                         Harness.Press(w, "Finish")
                                                     End Sub)
        ' The bar ends are whole days in minutes: today's OADate day number times 1440.
        Dim today = CInt(Date.Today.ToOADate) * 1440
        ' with Days at 0 the dates picked next rebuild the bar too
        Assert.Equal({today, today, 0, CInt(#1/6/2026#.ToOADate) * 1440, CInt(#1/8/2026#.ToOADate) * 1440}, bar)
    End Sub

    <Fact>
    Public Sub ChartPathBuildsTheFilterAndChartsThePickedOverlay()
        Dim h = Incidents()
        Dim counted As String = ""
        h.Click("Crime Analysis Wizard/Periodic Chart...",
                Sub(f)
                    Dim w = CType(f, CrimeWizard)
                    ' Build opens the query builder, answered by the second handler, and its
                    ' formula comes back into the wizard's formula box.
                    w.btnBuild.PerformClick()
                    counted = w.rtbFormula.Text
                    w.btnFilteredOverlay.PerformClick()
                    w.btnCount.PerformClick()
                    ' B and D pass as burglaries with a beat above 1. The filtered copy becomes
                    ' the overlay the chart uses.
                    counted &= " " & w.lblItems.Text & " " & w.lsPeriodicOverlays.Text
                    Harness.Press(w, "Next >")
                    w.cboDateTimeC.SelectedItem = "EarliestTime@"
                    Harness.Press(w, "Next >")
                    Harness.Press(w, "Next >")
                    Harness.Press(w, "Finish")
                End Sub,
                Sub(f)
                    Dim q = CType(f, QueryBuild)
                    Dim pick = Sub(formula As String, value As String)
                                   q.lstColumns.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = formula).Selected = True
                                   Harness.Raise(q.lstColumns, "OnClick")
                                   q.btnAddColumn.PerformClick()
                                   q.lvwValues.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = value).Selected = True
                                   Harness.Raise(q.lvwValues, "OnClick")
                                   q.btnAddValue.PerformClick()
                               End Sub
                    ' Equals applies to the first phrase and Greater Than to the second, joined by
                    ' And. Beat& is numeric, so 1 goes in unquoted, while Burglary is quoted.
                    q.cboTest1.SelectedItem = "Equals"
                    pick("Crime$", "Burglary")
                    q.optAnd.PerformClick()
                    q.cboTest2.SelectedItem = "Greater Than"
                    pick("Beat&", "1")
                    Harness.Press(q, "Apply")
                    Harness.Press(q, "Close")
                End Sub)
        Assert.Equal("Crime$ = ""Burglary"" And Beat& > 1 2 items Copy of Incidents", counted)
        ' B (Tue 21:30) and D (Sun 18:00) pass; the chart counts them on the filtered copy
        Assert.Equal(2, h.App.Documents.Count)
        ' Finish opens the chart as a second document.
        Dim chart As New MapModeller(h.App, h.App.Documents(1))
        ' Slots number the hours from 1, so B in the 21:00 hour lands in slot 22 on Tuesday. The
        ' slot 0 queries read another of the chart's datasets, where D counts under its Sunday
        ' start and Monday stays empty.
        chart.OpenFormulaItem(chart.GetInt(5, 2, "_nDataset&"), "TimeSlot&=22 and Day$='TUESDAY'")
        Assert.Equal(1, chart.GetFlt(0, 0, "Incidents#"))
        chart.OpenFormulaItem(chart.GetInt(5, 1, "_nDataset&"), "TimeSlot&=0 and Day$='SUNDAY'")
        Assert.Equal(1, chart.GetFlt(0, 0, "Incidents#"))
        chart.OpenFormulaItem(chart.GetInt(5, 1, "_nDataset&"), "TimeSlot&=0 and Day$='MONDAY'")
        Assert.Equal(0, chart.GetFlt(0, 0, "Incidents#"))
    End Sub

    <Fact>
    Public Sub QueryBuildValueOfATextDateColumnCountsTheIncidentsOfThatDay()
        Dim h As New Harness({"1", "1", "Theft", "1", "2026-01-07 09:00", ""}, {"2", "1", "Theft", "1", "2026-01-07 10:00", ""}, {"3", "1", "Theft", "1", "2026-01-08 09:00", ""},
                             {"4", "1", "Theft", "1", "2026-01-07 13:00", ""})
        Dim seen As New List(Of String)
        h.Click("Crime Analysis Wizard/Periodic Chart...",
                Sub(f)
                    Dim w = CType(f, CrimeWizard)
                    ' Count uses the formula that Apply in the query builder has set.
                    w.btnBuild.PerformClick()
                    w.btnCount.PerformClick()
                    seen.Add(w.lblItems.Text)
                    Harness.Press(w, "Cancel")
                End Sub,
                Sub(f)
                    Dim q = CType(f, QueryBuild)
                    q.lstColumns.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = "EarliestDate$").Selected = True
                    Harness.Raise(q.lstColumns, "OnClick")
                    ' The caption counts four distinct timestamps, though three of them share a
                    ' day.
                    seen.Add(q.lblValuesCaption.Text)
                    q.cboTest1.SelectedItem = "Equals"
                    q.btnAddColumn.PerformClick()
                    q.lvwValues.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "07/01/2026 09:00:00").Selected = True
                    Harness.Raise(q.lvwValues, "OnClick")
                    q.btnAddValue.PerformClick()
                    Harness.Press(q, "Apply")
                    Harness.Press(q, "Close")
                End Sub)
        ' the afternoon incident counts on its own day
        Assert.Equal({"4 values", "3 items"}, seen)
    End Sub

    <Fact>
    Public Sub AoristicChartIsMadeAtFinish()
        Dim h = Incidents()
        h.Click("Crime Analysis Wizard/Periodic Chart...", Sub(f)
                                                               Dim w = CType(f, CrimeWizard)
                                                               ' Theft or beat 3 leaves C and D.
                                                               w.rtbFormula.Text = "Crime$ = 'Theft' Or Beat& = 3"
                                                               Harness.Press(w, "Next >")
                                                               w.optAoristic.Checked = True
                                                               w.chkTimeSpan24.Checked = True
                                                               w.CheckBox1.Checked = False
                                                               w.cboEarliestC.SelectedItem = "Earliest#"
                                                               w.cboLatestC.SelectedItem = "Latest#"
                                                               Harness.Press(w, "Next >")
                                                               ' No chart document exists before Finish; the only
                                                               ' document is still the map.
                                                               Assert.Single(h.App.Documents)
                                                               Harness.Press(w, "Next >")
                                                               Harness.Press(w, "Finish")
                                                           End Sub)
        ' C, Wed 08:00-09:00, spreads over 08:00 and 09:00 a half each; D (Sun 18:00-Tue 06:00) stays, a 37th an hour, as the chart page's box is clear
        Dim chart As New MapModeller(h.App, h.App.Documents(1))
        chart.OpenFormulaItem(chart.GetInt(5, 2, "_nDataset&"), "TimeSlot&=9 and Day$='WEDNESDAY'")
        Assert.Equal(0.5, chart.GetFlt(0, 0, "Incidents#"))
        chart.OpenFormulaItem(chart.GetInt(5, 2, "_nDataset&"), "TimeSlot&=13 and Day$='MONDAY'")
        ' D's 37 comes from counting every hour it touches, start and end hours included: 6 on
        ' Sunday from 18:00, 24 on Monday and 7 on Tuesday up to 06:00. Each of those hours, such
        ' as Monday 12:00-13:00 in slot 13, gets 1/37, 0.027027.
        Assert.Equal(0.027027, chart.GetFlt(0, 0, "Incidents#"))
    End Sub

    <Fact>
    Public Sub ChartsCountAnIncidentWithinOneHourOnceAndLeaveOutAnUnreadableDate()
        ' X Wed 7th 08:15-08:45; Y with no dates; Z Fri 9th 22:00-Mon 12th 02:00
        Dim h As New Harness({"0", "0", "Theft", "2", "2026-01-07 08:15", "2026-01-07 08:45"}, {"0", "0", "Theft", "2", "", ""},
                             {"0", "0", "Theft", "2", "2026-01-09 22:00", "2026-01-12 02:00"})
        ' Opens chart document n and reads the incident count for one slot and day.
        Dim slot = Function(document As Integer, formula As String)
                       Dim chart As New MapModeller(h.App, h.App.Documents(document))
                       chart.OpenFormulaItem(chart.GetInt(5, 2, "_nDataset&"), formula)
                       Return chart.GetFlt(0, 0, "Incidents#")
                   End Function
        ' The first run charts by text date, counting each incident in its start hour. Y's blank
        ' date is left out without failing the chart.
        h.Click("Crime Analysis Wizard/Periodic Chart...", Sub(f)
                                                               Dim w = CType(f, CrimeWizard)
                                                               Harness.Press(w, "Next >")
                                                               w.cboDateTimeC.SelectedItem = "EarliestDate$"
                                                               Harness.Press(w, "Next >")
                                                               Harness.Press(w, "Next >")
                                                               Harness.Press(w, "Finish")
                                                           End Sub)
        ' The second run spreads incidents from Earliest# to Latest#, with the chart page's box
        ' clear.
        h.Click("Crime Analysis Wizard/Periodic Chart...", Sub(f)
                                                               Dim w = CType(f, CrimeWizard)
                                                               Harness.Press(w, "Next >")
                                                               w.optAoristic.Checked = True
                                                               w.CheckBox1.Checked = False
                                                               w.cboEarliestC.SelectedItem = "Earliest#"
                                                               w.cboLatestC.SelectedItem = "Latest#"
                                                               Harness.Press(w, "Next >")
                                                               Harness.Press(w, "Next >")
                                                               Harness.Press(w, "Finish")
                                                           End Sub)
        ' X, from 08:15 to 08:45, stays inside the 08:00 hour, slot 9, so both charts count it
        ' once as 1.0. Z touches 2 hours on Friday, 24 on Saturday, 24 on Sunday and 3 on Monday,
        ' hence 53.
        Dim x = "TimeSlot&=9 and Day$='WEDNESDAY'"
        ' Z's 53 hours fill Saturday and Sunday, a 53rd an hour
        Assert.Equal({1.0, 1.0, 0.018868, 0.018868}, {slot(1, x), slot(2, x), slot(2, "TimeSlot&=1 and Day$='SATURDAY'"), slot(2, "TimeSlot&=24 and Day$='SUNDAY'")})
    End Sub

    <Fact>
    Public Sub QueryBuildLeavesTheRedNoticeRowsOutOfTheFormula()
        Dim h = Incidents()
        h.AddOverlay("Reports", {"X#" & vbTab & "Y#" & vbTab & "ReportDate#"}.Concat(Enumerable.Range(0, 300).Select(Function(n) "1" & vbTab & "1" & vbTab & (46000 + n))).ToArray())
        Dim formula = ""
        h.Click("Crime Analysis Wizard/Periodic Chart...",
                Sub(f)
                    ' Index 1 picks the Reports overlay, whose 300 values start the query
                    ' builder's list with notice rows.
                    CType(f, CrimeWizard).lsPeriodicOverlays.SelectedIndex = 1
                    CType(f, CrimeWizard).btnBuild.PerformClick()
                    Harness.Press(f, "Cancel")
                End Sub,
                Sub(f)
                    Dim q = CType(f, QueryBuild)
                    q.lstColumns.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = "ReportDate#").Selected = True
                    Harness.Raise(q.lstColumns, "OnClick")
                    q.btnAddColumn.PerformClick()
                    ' Items(0) is the first notice row; adding it leaves the value box empty.
                    q.lvwValues.Items(0).Selected = True
                    Harness.Raise(q.lvwValues, "OnClick")
                    q.btnAddValue.PerformClick()
                    formula = q.txtVal1.Text
                    Harness.Press(q, "Close")
                End Sub)
        Assert.Equal("", formula)
    End Sub

    <Fact>
    Public Sub HotspotPathFromTheAnalysisTypeMakesTheHotspotsOverlay()
        Dim h = Incidents()
        h.Click("Crime Analysis Wizard/Choose Analysis...", Sub(f)
                                                                Dim w = CType(f, CrimeWizard)
                                                                ' In this run the pages follow as analysis type,
                                                                ' filter, cell size, then Finish.
                                                                w.lvAnalysisType.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Hotspot").Selected = True
                                                                Harness.Press(w, "Next >")
                                                                w.rtbFormula.Text = "Crime$ = 'Burglary'"
                                                                Harness.Press(w, "Next >")
                                                                w.txtCellSize.Text = "32"
                                                                Harness.Press(w, "Next >")
                                                                ' Finish makes one Hotspots item. A and B, 10 units
                                                                ' apart, share one 32-unit cell for the 2, D gives
                                                                ' the 1, and C is left out by the formula.
                                                                Harness.Press(w, "Finish")
                                                            End Sub)
        ' A (0,0), B (10,0), D (64,64) in 32-unit cells
        Assert.Equal("2 0;0 1", h.Overlay("Hotspots").Dataset.Items.Single().GetValue("_cells$"))
        Assert.Equal("Hotspot", h.Overlay("Hotspots").Themes.Single().Name)
    End Sub

    <Fact>
    Public Sub HotspotButtonStartsOnTheFilterPageAndMakesATinAtMediumResolution()
        Dim h = Incidents()
        Dim resolution As New List(Of Boolean)
        h.Click("Crime Analysis Wizard/Hotspots...", Sub(f)
                                                         Dim w = CType(f, CrimeWizard)
                                                         ' This button starts on the filter page, so one Next
                                                         ' reaches the method page. There the iteration
                                                         ' choice stays off until TIN is chosen.
                                                         Harness.Press(w, "Next >")
                                                         resolution.Add(w.cboIterations.Enabled)
                                                         w.optTIN.Checked = True
                                                         resolution.Add(w.cboIterations.Enabled)
                                                         Harness.Press(w, "Next >")
                                                         Harness.Press(w, "Finish")
                                                     End Sub)
        Assert.Equal({False, True}, resolution)
        ' The 64 by 64 default gives 63 by 63 cells with 2 triangles each, 7938. Two rounds of
        ' splitting each triangle into four multiply that by 16, to 127008.
        Dim tin = h.Overlay("Hotspots").Dataset.Items.Single()
        Assert.Equal("Tin", tin.GetValue("_class$"))
        ' Medium subdivides the 64 by 64 default twice
        Assert.Equal(2 * 63 * 63 * 16, tin.GetValue("_nTriangles&"))
    End Sub

    <Fact>
    Public Sub FilterPageSavesRecallsFiltersAndSelectsOnThePickedOverlay()
        Dim h = Incidents()
        Dim seen As New List(Of String)
        h.Click("Crime Analysis Wizard/Periodic Chart...",
                Sub(f)
                    Dim w = CType(f, CrimeWizard)
                    w.rtbFormula.Text = "Beat& = 2"
                    ' After the overlay list's change event, Remove Filter is enabled while the
                    ' filter stands, with B and C shown.
                    w.btnFilter.PerformClick()
                    Harness.Raise(w.lsPeriodicOverlays, "OnSelectedIndexChanged")
                    seen.Add(h.Shown("Incidents").Count & " " & w.btnRemoveFilter.Enabled)
                    w.btnRemoveFilter.PerformClick()
                    ' With the filter removed all four incidents show. Select then picks the two
                    ' beat 2 incidents on the map.
                    w.btnSelect.PerformClick()
                    seen.Add(h.Shown("Incidents").Count & " " & h.Map.Selection.Count & " " & w.optSelection.Enabled)
                    ' Save and Recall open the save and recall forms, answered in turn by the next
                    ' two handlers.
                    w.btnSave.PerformClick()
                    w.rtbFormula.Text = "Beat& = 3"
                    w.btnRecall.PerformClick()
                    seen.Add(w.rtbFormula.Text)
                    Harness.Press(w, "Cancel")
                End Sub,
                Sub(save)
                    CType(save, SaveFilter).cboFilters.Text = "Beat 2"
                    Harness.Press(save, "OK")
                End Sub,
                Sub(recall)
                    CType(recall, RecallFilter).cboFilters.SelectedItem = "Beat 2"
                    Harness.Press(recall, "OK")
                End Sub)
        ' Recall replaces the Beat& = 3 text with the saved Beat 2 formula.
        Assert.Equal({"2 True", "4 2 True", "Beat& = 2"}, seen)
    End Sub

End Class
