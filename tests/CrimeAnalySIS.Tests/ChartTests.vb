''' <summary>Periodic charts: TitlePrompt from fclsPeriodic's Periodic button.</summary>
Public Class ChartTests

    ' A Burglary Mon 5th 20:00-23:00, B Burglary Tue 6th 22:00-Wed 02:00, C Burglary Mon 12th 20:30-21:45,
    ' D Theft Sat 7 March 10:00-11:00, E Burglary with no dates
    Private Shared Function Incidents() As Harness
        ' E's empty strings leave every date column blank, so E is the record each chart reports
        ' as missing. D is the only Theft and is left out by the Burglary formula.
        Return New Harness({"1", "1", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 23:00"},
                           {"2", "1", "Burglary", "1", "2026-01-06 22:00", "2026-01-07 02:00"},
                           {"3", "1", "Burglary", "1", "2026-01-12 20:30", "2026-01-12 21:45"},
                           {"4", "1", "Theft", "1", "2026-03-07 10:00", "2026-03-07 11:00"},
                           {"5", "1", "Burglary", "1", "", ""})
    End Function

    ''' <summary>Opens TitlePrompt through fclsPeriodic with the formula; set picks its options before OK.</summary>
    Private Shared Sub Chart(ByVal h As Harness, ByVal formula As String, ByVal title As String, ByVal setUp As Action(Of TitlePrompt), ParamArray more As Action(Of Form)())
        ' The first step sets the formula and clicks Periodic, which opens TitlePrompt modally.
        ' The second queued step answers TitlePrompt inside that click, and only then is
        ' fclsPeriodic closed.
        Dim steps As New List(Of Action(Of Form)) From {
            Sub(f)
                Dim p = CType(f, fclsPeriodic)
                p.rtbFormula.Text = formula
                p.btnPeriodic.PerformClick()
                f.Close()
            End Sub,
            Sub(f)
                Dim t = CType(f, TitlePrompt)
                t.txtTitle.Text = title
                setUp(t)
                t.btnOK.PerformClick()
            End Sub}
        ' The steps in more answer any message boxes that follow, in order.
        steps.AddRange(more)
        h.Click("Periodic and Hotspots...", steps.ToArray())
    End Sub

    ''' <summary>The chart document's value of a property on the item of a dataset that the formula opens.</summary>
    Private Shared Function Cell(ByVal h As Harness, ByVal overlay As String, ByVal formula As String, ByVal name As String) As Double
        ' Single throws unless exactly one item passes the formula, so each call must name one row
        ' of the chart.
        Dim f As New SisFormula(formula)
        Return Math.Round(CDbl(h.Overlay(overlay).Dataset.Items.Single(Function(i) f.Passes(i)).GetValue(name)), 4)
    End Function

    <Theory>
    <InlineData("EarliestTime@")>
    <InlineData("EarliestDate$")>
    <InlineData("Earliest#")>
    Public Sub WeeklyChartCountsIncidentsByWeekdayAndHourAndReportsTheMissingDate(ByVal column As String)
        ' The three columns hold the same instants as a number, as dd/MM text and as ISO text, so
        ' every case expects the same counts.
        Dim h = Incidents()
        Chart(h, "", "Weekly", Sub(t) t.cboDateTime.SelectedItem = column)
        Assert.Equal(2, h.App.Documents.Count)
        ' The chart opens as a second document, and Overlay reads the last document, so these
        ' names refer to the chart.
        Assert.Equal({"Frame", "Days", "Times", "Hours"}, h.App.Documents(1).Overlays.Select(Function(o) o.Name))
        Assert.Equal("Weekly", h.Overlay("Frame").Dataset.Items.Single().GetValue("_text$"))
        ' TimeSlot& is the hour plus one. A at Mon 20:00 and C at Mon 20:30 both land in slot 21,
        ' B at Tue 22:00 in slot 23, and D at Sat 10:00 in slot 11.
        Assert.Equal(2, Cell(h, "Times", "TimeSlot&=21 and Day$='MONDAY'", "Incidents#"))
        Assert.Equal(1, Cell(h, "Times", "TimeSlot&=23 and Day$='TUESDAY'", "Incidents#"))
        Assert.Equal(1, Cell(h, "Times", "TimeSlot&=11 and Day$='SATURDAY'", "Incidents#"))
        Assert.Equal(0, Cell(h, "Times", "TimeSlot&=21 and Day$='SUNDAY'", "Incidents#"))
        Assert.Equal(2, Cell(h, "Days", "Day$='MONDAY'", "Incidents#"))
        ' The Days row names its hour columns from zero, so the hour that A and C share is
        ' Timeslot20# here but slot 21 in Times.
        Assert.Equal(2, Cell(h, "Days", "Day$='MONDAY'", "Timeslot20#"))
        Assert.Equal(Enumerable.Range(0, 24).Select(Function(n) "Timeslot" & n & "#"), h.Overlay("Days").Schema.Columns.Select(Function(c) CStr(c.GetValue("_formula$"))))
        Assert.Equal(2, Cell(h, "Hours", "TimeSlot&=21", "Incidents#"))
        ' Monday's 2 incidents in that hour, averaged over the seven weekdays: 2 / 7 = 0.2857.
        Assert.Equal(0.2857, Cell(h, "Hours", "MeanTimeSlot&=21", "MeanIncidents#"))
        Assert.Equal({"Incidents per Hour", "Time Slots"}, h.Overlay("Times").Themes.Select(Function(t) t.Name))
        ' E alone is missing and is reported once.
        Assert.Equal({"There is a missing value, which has NOT been included in the final Periodic Chart! Please check your data!"}, h.Messages)
    End Sub

    <Fact>
    Public Sub YearlyChartCountsIncidentsByWeekdayAndMonthThatPassTheFormula()
        Dim h = Incidents()
        ' The formula keeps the four Burglaries. E has no dates, so three are counted.
        Chart(h, "Crime$ = 'Burglary'", "Yearly", Sub(t)
                                                      t.optYearly.Checked = True
                                                      t.cboDateTime.SelectedItem = "Earliest#"
                                                  End Sub)
        ' In the yearly chart TimeSlot& is the month. A and C are January Mondays and B is a
        ' January Tuesday. March's Saturday is empty because D is a Theft.
        Assert.Equal(2, Cell(h, "Times", "TimeSlot&=1 and Day$='MONDAY'", "Incidents#"))
        Assert.Equal(1, Cell(h, "Times", "TimeSlot&=1 and Day$='TUESDAY'", "Incidents#"))
        Assert.Equal(0, Cell(h, "Times", "TimeSlot&=3 and Day$='SATURDAY'", "Incidents#"))
        ' All three dated Burglaries fall in January.
        Assert.Equal(3, Cell(h, "Hours", "TimeSlot&=1", "Incidents#"))
        Assert.Equal({"Incidents per Month", "Month Slots"}, h.Overlay("Times").Themes.Select(Function(t) t.Name))
    End Sub

    <Fact>
    Public Sub ACheckedAoristicOptionGivesWayToTheYearlyChart()
        Dim h = Incidents()
        Chart(h, "", "Yearly", Sub(t)
                                   t.optAoristic.Checked = True
                                   t.optYearly.Checked = True
                                   t.cboDateTime.SelectedItem = "Earliest#"
                               End Sub)
        ' The month themes show that the yearly chart ran even with the aoristic option ticked.
        Assert.Equal({"Incidents per Month", "Month Slots"}, h.Overlay("Times").Themes.Select(Function(t) t.Name))
    End Sub

    <Fact>
    Public Sub AoristicChartSpreadsEachSpanOverTheHoursItTouches()
        Dim h = Incidents()
        Chart(h, "", "Aoristic", Sub(t)
                                     t.optAoristic.Checked = True
                                     t.cboEarliest.SelectedItem = "EarliestTime@"
                                     t.cboLatest.SelectedItem = "LatestTime@"
                                 End Sub)
        ' A: 20:00-24:00 a quarter an hour; C: 20:00-22:00 a half; B: Tue 22:00-Wed 03:00 a fifth
        Assert.Equal({0, 0.75, 0.75, 0.25, 0.25}, {19, 20, 21, 22, 23}.Select(Function(hr) Cell(h, "Times", "TimeSlot&=" & (hr + 1) & " and Day$='MONDAY'", "Incidents#")))
        ' Tuesday 22:00 and 23:00 each hold a fifth of B. In the Monday row above, A's quarter and
        ' C's half give 0.75 at 20:00 and 21:00.
        Assert.Equal({0.2, 0.2}, {22, 23}.Select(Function(hr) Cell(h, "Times", "TimeSlot&=" & (hr + 1) & " and Day$='TUESDAY'", "Incidents#")))
        ' B's fifths continue to Wednesday 02:00 and stop before 03:00.
        Assert.Equal({0.2, 0.2, 0.2, 0}, {0, 1, 2, 3}.Select(Function(hr) Cell(h, "Times", "TimeSlot&=" & (hr + 1) & " and Day$='WEDNESDAY'", "Incidents#")))
        ' The shares add back to whole incidents: A's four quarters and C's two halves make
        ' Monday's 2.
        Assert.Equal(2, Cell(h, "Days", "Day$='MONDAY'", "Incidents#"))
        Assert.Single(h.Messages)
        ' E is the record without dates.
        Assert.Contains("1 record(s) with missing 'Earliest' and/or 'Latest' values", h.Messages(0))
    End Sub

    ''' <summary>
    ''' Index 0 is slot 1, the hour after midnight, so Day(h, x)(10) is the 10:00 hour.
    ''' </summary>
    Private Shared Function Day(ByVal h As Harness, ByVal name As String) As Double()
        Return Enumerable.Range(1, 24).Select(Function(slot) Cell(h, "Times", "TimeSlot&=" & slot & " and Day$='" & name & "'", "Incidents#")).ToArray()
    End Function

    ''' <summary>
    ''' Every aoristic run here reads the time columns, with Earliest# for the date. no24 sets the
    ''' 24-hour option, and fallback sets the single-time option.
    ''' </summary>
    Private Shared Sub Aoristic(ByVal h As Harness, ByVal no24 As Boolean, ByVal fallback As Boolean, ParamArray more As Action(Of Form)())
        Chart(h, "", "", Sub(t)
                             t.optAoristic.Checked = True
                             t.cboEarliest.SelectedItem = "EarliestTime@"
                             t.cboLatest.SelectedItem = "LatestTime@"
                             t.cboDateTime.SelectedItem = "Earliest#"
                             t.chkTimeSpan24.Checked = no24
                             t.chkSingleTime.Checked = fallback
                         End Sub, more)
    End Sub

    <Fact>
    Public Sub SpansOverSeveralDaysFillEveryDayBetweenAndTheTwentyFourHourOptionDropsThem()
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-09 10:00", "2026-01-12 08:00"})
        Aoristic(h, False, False)
        ' Fri 10:00 to Mon 09:00 is 71 hours, a 71st each
        Dim share = Math.Round(1 / 71, 4)
        ' Friday's hours 0 to 9 are empty and hours 10 to 23 hold a share each. Monday fills hours
        ' 0 to 8.
        Assert.Equal(Enumerable.Repeat(0.0, 10).Concat(Enumerable.Repeat(share, 14)), Day(h, "FRIDAY"))
        Assert.Equal(Enumerable.Repeat(share, 24), Day(h, "SATURDAY"))
        Assert.Equal(Enumerable.Repeat(share, 24), Day(h, "SUNDAY"))
        Assert.Equal(Enumerable.Repeat(share, 9).Concat(Enumerable.Repeat(0.0, 15)), Day(h, "MONDAY"))
        ' This reruns the span with the 24-hour option on the same harness. The span is dropped,
        ' so Saturday counts nothing.
        Aoristic(h, True, False)
        Assert.Equal(0, Cell(h, "Days", "Day$='SATURDAY'", "Incidents#"))
    End Sub

    <Fact>
    Public Sub AnIncidentWithinOneHourCountsOnceAndOneOverSeveralDaysSharesOne()
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-05 10:15", "2026-01-07 10:45"}, {"1", "1", "Burglary", "1", "2026-01-08 10:15", "2026-01-08 10:45"})
        Aoristic(h, False, False)
        ' Thu 10:15-10:45 fills its hour; Mon 10:00 to Wed 10:00 is 48 slots, the hour of Wed 10:00 left out
        Assert.Equal(1, Day(h, "THURSDAY")(10))
        Dim share = Math.Round(1 / 48, 4)
        Assert.Equal(Enumerable.Repeat(share, 24), Day(h, "TUESDAY"))
        ' Wednesday's hours 0 to 9 carry the share, and hour 10 onwards is empty.
        Assert.Equal(Enumerable.Repeat(share, 10).Concat(Enumerable.Repeat(0.0, 14)), Day(h, "WEDNESDAY"))
    End Sub

    <Theory>
    <InlineData("Date$")>
    <InlineData("#")>
    Public Sub AnEmptyEarliestIsReportedAsMissing(ByVal column As String)
        ' The second row has no earliest. The date-text and number columns both show it as
        ' missing.
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"}, {"2", "1", "Burglary", "1", "", "2026-01-06 15:00"})
        Chart(h, "", "", Sub(t)
                             t.optAoristic.Checked = True
                             t.cboEarliest.SelectedItem = "Earliest" & column
                             t.cboLatest.SelectedItem = "Latest" & column
                             t.chkTimeSpan24.Checked = False
                         End Sub)
        ' One message for the run, naming the one record.
        Assert.Contains("1 record(s) with missing 'Earliest' and/or 'Latest' values", h.Messages.Single())
    End Sub

    <Fact>
    Public Sub ASpanOfThreeDaysFillsTheDayBetween()
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-10 22:00", "2026-01-12 01:00"})
        Aoristic(h, False, False)
        ' Sat 22:00 to Mon 02:00 is 28 hours, a 28th each
        Dim share = Math.Round(1 / 28, 4)
        ' Sunday lies between the ends and takes a share in all 24 hours. Saturday 22:00 and 23:00
        ' and Monday 00:00 and 01:00 take the rest: 2 + 24 + 2 = 28.
        Assert.Equal(Enumerable.Repeat(share, 24), Day(h, "SUNDAY"))
        Assert.Equal({share, share}, Day(h, "SATURDAY").Skip(22))
        Assert.Equal({share, share, 0}, Day(h, "MONDAY").Take(3))
    End Sub

    <Fact>
    Public Sub ALatestBeforeTheEarliestIsReportedOrTakesTheSingleTimeWhenAsked()
        ' The latest, 18:00, is before the earliest, 20:00.
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 18:00"})
        Aoristic(h, True, False)
        ' Without the single-time option, the record is left out and reported.
        Assert.Equal(0, Cell(h, "Days", "Day$='MONDAY'", "Incidents#"))
        Assert.Contains("1 record(s) with the 'Latest' value earlier than the 'Earliest' value", h.Messages.Single())
        ' With the option on, the record counts in full at its Earliest# time, Mon 20:00, which is
        ' slot 21.
        Aoristic(h, True, True)
        Assert.Equal(1, Cell(h, "Times", "TimeSlot&=21 and Day$='MONDAY'", "Incidents#"))
        ' Messages collects across runs on one harness, so Single here means the second run
        ' reported nothing.
        Assert.Single(h.Messages)
    End Sub

    <Theory>
    <InlineData("Latest#")>
    <InlineData("LatestDate$")>
    Public Sub AMissingEarliestDateTakesItsOwnFallbackTimeNotThePreviousIncidents(ByVal fallback As String)
        ' The second row has only a latest, Tue 6th 15:00.
        Dim h As New Harness({"1", "1", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"}, {"2", "1", "Burglary", "1", "", "2026-01-06 15:00"})
        Chart(h, "", "", Sub(t)
                             t.optAoristic.Checked = True
                             t.cboEarliest.SelectedItem = "EarliestTime@"
                             t.cboLatest.SelectedItem = "LatestTime@"
                             t.cboDateTime.SelectedItem = fallback
                             t.chkTimeSpan24.Checked = False
                             t.chkSingleTime.Checked = True
                         End Sub)
        ' The fallback column gives the second row its own Tue 15:00, slot 16, and raises no
        ' message.
        Assert.Equal(1, Cell(h, "Times", "TimeSlot&=16 and Day$='TUESDAY'", "Incidents#"))
        Assert.Empty(h.Messages)
    End Sub

End Class
