''' <summary>Temporal → Timeline...: playing the incidents back slice by slice.</summary>
Public Class TimelineTests

    ' A Mon 5th 20:00, B Tue 6th 11:59, C Tue 6th 12:00, D Wed 7th 08:00 (the earliest times)
    Private Shared Function Incidents() As Harness
        Return New Harness({"1", "1", "A", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"2", "1", "B", "1", "2026-01-06 11:59", "2026-01-06 13:00"},
                           {"3", "1", "C", "1", "2026-01-06 12:00", "2026-01-06 13:00"},
                           {"4", "1", "D", "1", "2026-01-07 08:00", "2026-01-07 09:00"})
    End Function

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
        t.trbTime.Value = t.trbTime.Minimum + slice * 1440
        Harness.Raise(t.trbTime, "OnScroll")
    End Sub

    <Theory>
    <InlineData("Earliest#")>
    <InlineData("EarliestDate$")>
    <InlineData("EarliestTime@")>
    Public Sub EachSliceShowsTheIncidentsThatFallInItAndPlayAndCloseEndUnfiltered(ByVal column As String)
        Dim h = Incidents()
        Dim seen As New List(Of String)
        h.Click("Temporal/Timeline...", Sub(f)
                                            Dim t = CType(f, Timeline)
                                            SetUp(t, column)
                                            For slice = 0 To 3
                                                MoveTo(t, slice)
                                                seen.Add(t.lblIndex.Text & ":" & ShownNames(h))
                                            Next
                                            seen.Add(t.lblCurrent.Text)
                                            t.cboSpeed.Text = "x10"
                                            Harness.Press(t, "Play")
                                            Harness.WaitFor(Function() t.lblIndex.Text = "2")
                                            seen.Add("playing:" & ShownNames(h))
                                            Harness.WaitFor(Function() t.btnPlay.Text = "Play")
                                            seen.Add("played:" & ShownNames(h))
                                            MoveTo(t, 1)
                                            Harness.Press(t, "Close")
                                        End Sub)
        Assert.Equal({"0:", "1:AB", "2:CD", "3:", "08/01/2026 00:00:00", "playing:CD", "played:ABCD"}, seen)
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
                                                Harness.Press(t, "Auto-find date/time extents")
                                                found.Add(t.dtpStartDate.Value.Date)
                                                found.Add(t.dtpEndDate.Value.Date)
                                            Next
                                            f.Close()
                                        End Sub)
        ' whole day numbers round: the 5th at 20:00 gives the 6th
        Assert.Equal({#1/6/2026#, #1/7/2026#, #1/6/2026#, #1/7/2026#, Date.Today, Date.Today}, found)
    End Sub

End Class
