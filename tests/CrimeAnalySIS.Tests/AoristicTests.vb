''' <summary>Temporal → Aoristic...: the Temporal dialog's three analyses.</summary>
Public Class AoristicTests

    ' A: Mon 20:00-23:00; B: Tue 21:30-Wed 01:30; C: Wed 08:00-09:00; D: Sun 18:00-Tue 06:00 (36 h); E: Wed 21:10-21:50
    Private Shared Function Incidents() As Harness
        ' Columns are x, y, crime, beat, earliest, latest. The crime letter is the key that
        ' Probabilities reads back, so each incident needs its own letter.
        Return New Harness({"100", "100", "A", "1", "2026-01-05 20:00", "2026-01-05 23:00"},
                           {"200", "100", "B", "1", "2026-01-06 21:30", "2026-01-07 01:30"},
                           {"300", "100", "C", "2", "2026-01-07 08:00", "2026-01-07 09:00"},
                           {"400", "100", "D", "2", "2026-01-11 18:00", "2026-01-13 06:00"},
                           {"500", "100", "E", "3", "2026-01-14 21:10", "2026-01-14 21:50"})
    End Function

    ''' <summary>
    ''' Maps each shown item's Crime$ to its Probability# rounded to 4 places. It reads the newest
    ''' overlay of that name in the last document, and two items with one crime would make
    ''' ToDictionary throw.
    ''' </summary>
    Private Shared Function Probabilities(ByVal h As Harness, ByVal overlay As String) As Dictionary(Of String, Double)
        Return h.Shown(overlay).ToDictionary(Function(i) CStr(i.GetValue("Crime$")), Function(i) Math.Round(CDbl(i.GetValue("Probability#")), 4))
    End Function

    ''' <summary>
    ''' Turns a short key into the column suffix: "$" selects EarliestDate$ and LatestDate$, "@"
    ''' selects EarliestTime@ and LatestTime@, and "#" selects Earliest# and Latest#.
    ''' </summary>
    Private Shared ReadOnly Names As New Dictionary(Of String, String) From {{"#", "#"}, {"$", "Date$"}, {"@", "Time@"}}

    ''' <summary>Runs the dialog from the ribbon: columns, the option set up by choose, a threshold, then Process.</summary>
    Private Shared Sub Process(ByVal h As Harness, ByVal column As String, ByVal threshold As String, ByVal no24 As Boolean, ByVal choose As Action(Of Temporal), ParamArray more As Action(Of Form)())
        ' The dialog step goes first in the queue. The steps in more then answer, in order,
        ' whatever windows the run opens next.
        h.Click("Temporal/Aoristic...", {CType(Sub(f As Form)
                                                   Dim t = CType(f, Temporal)
                                                   t.cboEarliest.SelectedItem = "Earliest" & Names(column)
                                                   t.cboLatest.SelectedItem = "Latest" & Names(column)
                                                   ' The threshold is picked as text. "All" keeps every
                                                   ' incident, and a number such as "0.4" drops the
                                                   ' lower probabilities.
                                                   t.cboProbability.SelectedItem = threshold
                                                   ' Checked, this drops long spans, as D's 36 hours
                                                   ' show in the threshold test.
                                                   t.chkTimeSpan24.Checked = no24
                                                   ' choose ticks one analysis and sets its inputs:
                                                   ' chk1 with the hour combos, chk3 with a weekday, or
                                                   ' chk4 with the date pickers.
                                                   choose(t)
                                                   ' No Close follows the press, so the dialog must
                                                   ' close itself after a run for Click to return.
                                                   Harness.Press(t, "Create Themed Overlay")
                                               End Sub, Action(Of Form))}.Concat(more).ToArray())
    End Sub

    <Fact>
    Public Sub HourWindowGivesTheShareOfEachSpanInsideIt()
        Dim h = Incidents()
        Process(h, "#", "All", False, Sub(t)
                                          t.chk1.Checked = True
                                          t.cboStartHour1.SelectedItem = "21:00"
                                          t.cboEndHour1.SelectedItem = "22:00"
                                      End Sub)
        Dim p = Probabilities(h, "Within Timespan 21:00 & 22:00")
        ' For 21:00-22:00: A has 1 of its 3 h, 0.3333. B's 21:30-22:00 is 0.5 of 4 h, 0.125. D
        ' meets the window on Sunday and Monday, 2 of 36 h, 0.0556. E lies wholly inside, 1, and C
        ' never reaches it.
        Assert.Equal(New Dictionary(Of String, Double) From {{"A", 0.3333}, {"B", 0.125}, {"C", 0}, {"D", 0.0556}, {"E", 1}}, p)
        ' The source overlay keeps all five incidents, and the result is read from its own
        ' overlay.
        Assert.Equal(5, h.Map.Overlays(0).Dataset.Items.Count)
        Dim theme = h.Overlay("Within Timespan 21:00 & 22:00").Themes.Single()
        Assert.Equal("Within Timespan", theme.Name)
        ' The theme's band values, rounded and in order, pin its fixed breaks.
        Assert.Equal({-1000000, 0, 0.2, 0.4, 0.6, 0.8}, theme.Bands.Select(Function(b) Math.Round(CDbl(b.GetValue("_value#")), 4)))
    End Sub

    <Fact>
    Public Sub HourWindowCountsTheWindowOnEveryDayThatTheSpanReaches()
        ' F Mon 20:00-22:00; G Mon 18:00-Tue 22:30 (28.5 h); H nine days from midnight; I Tue 19:00-Wed 09:00; J Tue 22:00-Wed 10:00
        Dim h As New Harness({"1", "1", "F", "1", "2026-03-02 20:00", "2026-03-02 22:00"},
                             {"2", "1", "G", "1", "2026-03-02 18:00", "2026-03-03 22:30"},
                             {"3", "1", "H", "1", "2026-03-01 00:00", "2026-03-10 00:00"},
                             {"4", "1", "I", "1", "2026-03-03 19:00", "2026-03-04 09:00"},
                             {"5", "1", "J", "1", "2026-03-03 22:00", "2026-03-04 10:00"})
        ' Builds the setup for any hour window. The CType lets the lambda be passed as an
        ' Action(Of Temporal).
        Dim window = Function(first As String, last As String) CType(Sub(t As Temporal)
                                                                         t.chk1.Checked = True
                                                                         t.cboStartHour1.SelectedItem = first
                                                                         t.cboEndHour1.SelectedItem = last
                                                                     End Sub, Action(Of Temporal))
        ' Both runs share one harness. Each result overlay is named by its window, so the two are
        ' read apart.
        Process(h, "#", "All", False, window("21:00", "22:00"))
        Dim p = Probabilities(h, "Within Timespan 21:00 & 22:00")
        ' F has 1 of its 2 h. G meets the window on Monday and Tuesday, 2 of 28.5 h. H meets it on
        ' each of nine days, 9 of 216 h.
        Assert.Equal({0.5, Math.Round(2 / 28.5, 4), Math.Round(9 / 216, 4)}, {p("F"), p("G"), p("H")})
        ' I holds Tue 19:00-20:00 and Wed 08:00-09:00, J Wed 08:00-10:00
        Process(h, "#", "All", False, window("08:00", "20:00"))
        p = Probabilities(h, "Within Timespan 08:00 & 20:00")
        Assert.Equal({Math.Round(2 / 14, 4), Math.Round(2 / 12, 4)}, {p("I"), p("J")})
    End Sub

    <Fact>
    Public Sub ThresholdAndTwentyFourHourOptionRemoveTheirIncidents()
        Dim h = Incidents()
        Dim window = Sub(t As Temporal)
                         t.chk1.Checked = True
                         t.cboStartHour1.SelectedItem = "21:00"
                         t.cboEndHour1.SelectedItem = "22:00"
                     End Sub
        ' On the date-text columns with a 0.4 threshold, only E's 1 remains. A's 0.3333 is the
        ' next highest and falls below.
        Process(h, "$", "0.4", False, window)
        Assert.Equal({"E"}, Probabilities(h, "Within Timespan 21:00 & 22:00").Keys)
        Process(h, "@", "All", True, window)
        ' Under "All", C stays in with 0, while the 24-hour option alone drops D.
        Assert.Equal({"A", "B", "C", "E"}, Probabilities(h, "Within Timespan 21:00 & 22:00").Keys)
    End Sub

    <Fact>
    Public Sub WeekdayGivesTheShareOfEachSpanOnThatDay()
        Dim h = Incidents()
        Process(h, "@", "All", False, Sub(t)
                                          t.chk3.Checked = True
                                          t.cboDay3.SelectedItem = "Tuesday"
                                      End Sub)
        ' On Tuesday, B holds 21:30-24:00, 2.5 of 4 h, 0.625. D holds 00:00-06:00, 6 of 36 h,
        ' 0.1667. The other incidents fall on other days.
        Assert.Equal(New Dictionary(Of String, Double) From {{"A", 0}, {"B", 0.625}, {"C", 0}, {"D", 0.1667}, {"E", 0}}, Probabilities(h, "Specified Day - Tuesday"))
        Assert.Equal("Tuesday", h.Overlay("Specified Day - Tuesday").Themes.Single().Name)
    End Sub

    <Fact>
    Public Sub DateRangeGivesTheShareOfEachSpanBetweenTheTwoTimes()
        Dim h = Incidents()
        Process(h, "$", "All", False, Sub(t)
                                          t.chk4.Checked = True
                                          ' Each end is given by a date picker and a time picker,
                                          ' both at midnight, so the range is the whole of Tuesday
                                          ' 6 January.
                                          t.dtpEarliestDate.Value = #1/6/2026#
                                          t.dtpEarliestTime.Value = #1/6/2026 12:00:00 AM#
                                          t.dtpLatestDate.Value = #1/7/2026#
                                          t.dtpLatestTime.Value = #1/7/2026 12:00:00 AM#
                                      End Sub)
        ' The full name isn't asserted, so the newest overlay of the map is read and only its
        ' prefix is checked.
        Dim overlay = h.App.Documents(0).Overlays.Last()
        Assert.StartsWith("Between Dates", overlay.Name)
        ' Only B crosses Tuesday 6 January: 21:30 to midnight, 2.5 of 4 h. D lies in the following
        ' week.
        Assert.Equal(New Dictionary(Of String, Double) From {{"A", 0}, {"B", 0.625}, {"C", 0}, {"D", 0}, {"E", 0}}, Probabilities(h, overlay.Name))
        ' The note writes the date day first, following the en-GB culture the harness sets.
        Assert.Contains("between 06/01/2026", CStr(overlay.Props("_notes$")))
        ' D, Sun 18:00-Tue 06:00, holds the whole of Monday: 24 of its 36 hours
        Process(h, "#", "All", False, Sub(t)
                                          t.chk4.Checked = True
                                          t.dtpEarliestDate.Value = #1/12/2026#
                                          t.dtpEarliestTime.Value = #1/12/2026 12:00:00 AM#
                                          t.dtpLatestDate.Value = #1/13/2026#
                                          t.dtpLatestTime.Value = #1/13/2026 12:00:00 AM#
                                      End Sub)
        Assert.Equal(0.6667, Probabilities(h, h.App.Documents(0).Overlays.Last().Name)("D"))
    End Sub

    <Fact>
    Public Sub AWindowThatDoesNotEndAfterItStartsIsRefusedAndTheDialogStaysOpen()
        Dim h = Incidents()
        Dim stillOpen As Boolean
        ' chk1 is ticked with the hour combos left as the dialog opened them, and the dialog
        ' refuses that.
        h.Click("Temporal/Aoristic...", Sub(f)
                                            CType(f, Temporal).chk1.Checked = True
                                            CType(f, Temporal).cboLatest.SelectedItem = "Latest#"
                                            Harness.Press(f, "Create Themed Overlay")
                                            ' Visible is read before Close, which would hide the
                                            ' form.
                                            stillOpen = f.Visible
                                            ' The form is already in the harness's seen set, so
                                            ' only this Close lets Click return.
                                            f.Close()
                                        End Sub)
        Assert.True(stillOpen)
        ' Exactly one message box appeared. With no step left, the harness answers it with its
        ' first button.
        Assert.Equal({"This is not a valid pair of times"}, h.Messages)
    End Sub

    <Fact>
    Public Sub OneColumnAsBothEndsAsksFirstAndRunsOnlyWhenConfirmed()
        Dim h = Incidents()
        Dim choose = Sub(t As Temporal)
                         ' The latest combo takes the earliest one's text, so a single column
                         ' serves as both ends.
                         t.cboLatest.SelectedItem = t.cboEarliest.Text
                         t.chk3.Checked = True
                     End Sub
        ' The message box raised by the press is the second window, and the second step answers it
        ' with "No".
        h.Click("Temporal/Aoristic...", Sub(f)
                                            choose(CType(f, Temporal))
                                            Harness.Press(f, "Create Themed Overlay")
                                            f.Close()
                                        End Sub, Sub(box) Harness.Press(box, "No"))
        ' After "No", the map still holds only Incidents.
        Assert.Single(h.Map.Overlays)
        ' This time no Close follows, so after "Yes" the dialog runs and closes itself.
        h.Click("Temporal/Aoristic...", Sub(f)
                                            choose(CType(f, Temporal))
                                            Harness.Press(f, "Create Themed Overlay")
                                        End Sub, Sub(box) Harness.Press(box, "Yes"))
        Assert.Equal(2, h.Map.Overlays.Count)
    End Sub

    <Fact>
    Public Sub PickingColumnsPresetsTheDatePickersFromTheirRange()
        Dim h = Incidents()
        Dim presets As New List(Of Date)
        h.Click("Temporal/Aoristic...", Sub(f)
                                            Dim t = CType(f, Temporal)
                                            ' Date$ comes last. Picking the text columns sets both
                                            ' pickers to today rather than to the data's range, as
                                            ' the assertion shows.
                                            For Each column In {"#", "Time@", "Date$"}
                                                t.cboEarliest.SelectedItem = "Earliest" & column
                                                t.cboLatest.SelectedItem = "Latest" & column
                                                presets.Add(t.dtpEarliestDate.Value.Date)
                                                presets.Add(t.dtpLatestDate.Value.Date)
                                            Next
                                            ' Nothing is run, so the step closes the dialog
                                            ' itself.
                                            f.Close()
                                        End Sub)
        ' the earliest keeps its day, Mon 5th 20:00 gives the 5th; the latest rounds, Wed 14th 21:50 the 15th
        Assert.Equal({#1/5/2026#, #1/15/2026#, #1/5/2026#, #1/15/2026#, Date.Today, Date.Today}, presets)
    End Sub

End Class
