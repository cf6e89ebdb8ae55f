''' <summary>Temporal → Timeline...: playing the incidents back slice by slice.</summary>
Public Class TimelineTests

    ' A Mon 5th 20:00, B Tue 6th 11:59, C Tue 6th 12:00, D Wed 7th 08:00, E Sun 4th 23:00, F Thu 8th 13:00 (the earliest times)
    Private Shared Function Incidents() As Harness
        ' E starts on the 4th, before the bar's first day. B and C sit a minute either side of
        ' noon on the 6th, which marks where two slices split.
        Return New Harness({"1", "1", "A", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"2", "1", "B", "1", "2026-01-06 11:59", "2026-01-06 13:00"},
                           {"3", "1", "C", "1", "2026-01-06 12:00", "2026-01-06 13:00"},
                           {"4", "1", "D", "1", "2026-01-07 08:00", "2026-01-07 09:00"},
                           {"5", "1", "E", "1", "2026-01-04 23:00", "2026-01-05 01:00"},
                           {"6", "1", "F", "1", "2026-01-08 13:00", "2026-01-08 14:00"})
    End Function

    ''' <summary>
    ''' Joins the Crime$ letters of the shown incidents, so an empty string means the slice holds
    ''' nothing.
    ''' </summary>
    Private Shared Function ShownNames(ByVal h As Harness) As String
        Return String.Join("", h.Shown("Incidents").Select(Function(i) CStr(i.GetValue("Crime$"))))
    End Function

    ''' <summary>Days slices from Mon 5th 00:00 to Fri 9th 00:00 on the column.</summary>
    Private Shared Sub SetUp(ByVal t As Timeline, ByVal column As String)
        t.cboDateTime.SelectedItem = column
        t.dtpStartTime.Value = #1/1/2026#
        t.dtpEndTime.Value = #1/1/2026#
        t.dtpStartDate.Value = #1/5/2026#
        t.dtpEndDate.Value = #1/9/2026#
    End Sub

    Private Shared Sub MoveTo(ByVal t As Timeline, ByVal slice As Integer)
        ' The bar counts minutes, 1440 a day, so slice n sits n days past the minimum. OnScroll is
        ' raised by hand because setting Value alone does not apply the slice.
        t.trbTime.Value = t.trbTime.Minimum + slice * 1440
        Harness.Raise(t.trbTime, "OnScroll")
    End Sub

    <Theory>
    <InlineData("Earliest#")>
    <InlineData("EarliestDate$")>
    <InlineData("EarliestTime@")>
    Public Sub EachSliceShowsTheIncidentsThatFallInItPlayShowsEverySliceAndCloseEndsUnfiltered(ByVal column As String)
        Dim h = Incidents()
        Dim seen As New List(Of String)
        h.Click("Temporal/Timeline...", Sub(f)
                                            Dim t = CType(f, Timeline)
                                            SetUp(t, column)
                                            ' Each slice takes the 24 hours centred on its day.
                                            ' Slice 1, the 6th, runs from noon on the 5th, taking
                                            ' A at 20:00 and B at 11:59, while C at noon on the
                                            ' 6th opens slice 2.
                                            For slice = 0 To 3
                                                MoveTo(t, slice)
                                                seen.Add(t.lblIndex.Text & ":" & ShownNames(h))
                                            Next
                                            seen.Add(t.lblCurrent.Text)
                                            t.cboSpeed.Text = "x10"
                                            AddHandler t.Timer1.Tick, Sub() seen.Add("tick " & t.lblIndex.Text & ":" & ShownNames(h))
                                            ' Play at x10 ticks through all five slices, the 9th
                                            ' showing F. It then returns to slice 0 with every
                                            ' incident shown again.
                                            Harness.Press(t, "Play")
                                            Harness.WaitFor(Function() t.btnPlay.Text = "Play")
                                            ' Moving the start time to 18:00 shifts the bar's
                                            ' minimum to 18:00 on the 5th.
                                            t.dtpStartTime.Value = #1/1/2026 6:00:00 PM#
                                            seen.Add(Date.FromOADate(t.trbTime.Minimum / 1440).ToString("dd/MM/yyyy HH:mm"))
                                            MoveTo(t, 1)
                                            Harness.Press(t, "Close")
                                        End Sub)
        Assert.Equal({"0:E", "1:AB", "2:CD", "3:", "08/01/2026 00:00:00",
                      "tick 0:E", "tick 1:AB", "tick 2:CD", "tick 3:", "tick 4:F", "tick 0:ABCDEF", "05/01/2026 18:00"}, seen)
        ' Close removes the filter the slices set.
        Assert.Null(h.Map.Overlays(0).Filter)
    End Sub

    <Fact>
    Public Sub FindSetsTheDatesFromTheColumnsRangeAndTodayForText()
        Dim h = Incidents()
        Dim found As New List(Of Date)
        h.Click("Temporal/Timeline...", Sub(f)
                                            Dim t = CType(f, Timeline)
                                            For Each column In {"Earliest#", "EarliestTime@", "EarliestDate$"}
                                                t.cboDateTime.SelectedItem = column
                                                ' The found range starts on the day of the earliest
                                                ' incident and ends on the 9th, after F, the last at
                                                ' 13:00 on the 8th. A text column gives no range and
                                                ' falls back to today.
                                                Harness.Press(t, "Auto-find date/time extents")
                                                found.Add(t.dtpStartDate.Value.Date)
                                                found.Add(t.dtpEndDate.Value.Date)
                                            Next
                                            f.Close()
                                        End Sub)
        ' the first incident's day is kept: the 4th at 23:00 gives the 4th
        Assert.Equal({#1/4/2026#, #1/9/2026#, #1/4/2026#, #1/9/2026#, Date.Today, Date.Today}, found)
    End Sub

End Class
