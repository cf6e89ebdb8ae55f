''' <summary>Periodic and Hotspots...: building a formula and what fclsPeriodic does with it.</summary>
Public Class PeriodicFilterTests

    ' A Burglary Mon 5th 20:00, B Burglary Wed 7th 10:00, C Theft 7th 12:00, D Burglary Mon 12th 09:00, E Assault Thu 8th 00:00
    Private Shared Function Incidents() As Harness
        ' Each row reads as X, Y, crime, beat, earliest and latest time. Later tests read the
        ' fourth field back as Beat&, and the two date fields feed Earliest#, EarliestTime@ and
        ' EarliestDate$ alike.
        Return New Harness({"1", "1", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"2", "1", "Burglary", "2", "2026-01-07 10:00", "2026-01-07 11:00"},
                           {"3", "1", "Theft", "2", "2026-01-07 12:00", "2026-01-07 13:00"},
                           {"4", "1", "Burglary", "3", "2026-01-12 09:00", "2026-01-12 10:00"},
                           {"5", "1", "Assault", "3", "2026-01-08 00:00", "2026-01-08 01:00"})
    End Function

    ''' <summary>
    ''' Columns are found by their formula name in the second sub-item, not by their caption, and
    ''' First throws when no row matches. Setting Selected raises no click, so OnClick is raised by
    ''' hand to make the form load that column's values.
    ''' </summary>
    Private Shared Sub PickColumn(ByVal p As fclsPeriodic, ByVal formula As String)
        p.lstColumns.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = formula).Selected = True
        Harness.Raise(p.lstColumns, "OnClick")
    End Sub

    ''' <summary>
    ''' Values are matched on the item text exactly as the list shows it, so date values must be
    ''' given in the list's own day-first form.
    ''' </summary>
    Private Shared Sub PickValue(ByVal p As fclsPeriodic, ByVal value As String)
        p.lvwValues.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = value).Selected = True
        Harness.Raise(p.lvwValues, "OnClick")
    End Sub

    ''' <summary>
    ''' The result is the label text after the click, such as "2 items", not a number.
    ''' </summary>
    Private Shared Function Count(ByVal p As fclsPeriodic) As String
        p.btnCount.PerformClick()
        Return p.lblItems.Text
    End Function

    <Fact>
    Public Sub TwoPhrasesCountFilterSelectAndCopyTheIncidentsThatPassThem()
        Dim h = Incidents()
        Dim seen As New List(Of String)
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 ' The values list comes back sorted, with a caption
                                                 ' counting the distinct values: Assault, Burglary
                                                 ' and Theft under "3 values".
                                                 PickColumn(p, "Crime$")
                                                 seen.Add(String.Join(",", p.lvwValues.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)) & " " & p.lblValuesCaption.Text)
                                                 p.btnAddColumn.PerformClick()
                                                 PickValue(p, "Burglary")
                                                 p.btnAddValue.PerformClick()
                                                 ' Clicking this box makes it the target of the next
                                                 ' Add Column. EarliestTime@ then opens a second
                                                 ' phrase, joined by And, instead of replacing
                                                 ' Crime$.
                                                 Harness.Raise(p.txtCol22, "OnClick")
                                                 PickColumn(p, "EarliestTime@")
                                                 p.btnAddColumn.PerformClick()
                                                 ' The date goes into the formula as quoted day-first
                                                 ' text. The count keeps B at 10:00 on the 7th and
                                                 ' drops A on the 5th, so Greater Than counts from
                                                 ' the start of that day.
                                                 p.cboTest2.SelectedItem = "Greater Than"
                                                 p.dtpInsertDate.Value = #1/7/2026#
                                                 seen.Add(p.rtbFormula.Text)
                                                 ' The burglaries after the 7th are B and D, giving
                                                 ' "2 items". C is a theft and A falls before the
                                                 ' date.
                                                 seen.Add(Count(p))
                                                 ' Filtering hides the incidents that fail the
                                                 ' formula, and removing the filter brings all five
                                                 ' back.
                                                 p.btnFilter.PerformClick()
                                                 seen.Add("filtered " & h.Shown("Incidents").Count)
                                                 p.btnRemoveFilter.PerformClick()
                                                 seen.Add("unfiltered " & h.Shown("Incidents").Count)
                                                 ' Selection works on the full overlay once the
                                                 ' filter is gone. It picks the same two incidents,
                                                 ' beats 2 and 3, and enables the selection option.
                                                 p.btnSelect.PerformClick()
                                                 seen.Add("selected " & String.Join(",", h.Map.Selection.Select(Function(i) i.GetValue("Beat&"))) & " " & p.optSelection.Enabled)
                                                 ' The copy holds only the incidents that pass the
                                                 ' formula. It joins the overlay list as the second
                                                 ' entry and becomes the current choice.
                                                 p.btnFilteredOverlay.PerformClick()
                                                 seen.Add(p.cboOverlays.Text & " " & p.cboOverlays.SelectedIndex)
                                                 f.Close()
                                             End Sub)
        Assert.Equal({"Assault,Burglary,Theft 3 values", "Crime$ = ""Burglary"" And EarliestTime@ > ""07/01/2026""", "2 items",
                      "filtered 2", "unfiltered 5", "selected 2,3 True", "Copy of Incidents 1"}, seen)
        Assert.Equal(2, h.Shown("Copy of Incidents").Count)
        ' On the map the copy goes first, so overlay 0 shares its dataset with the overlay found
        ' by name.
        Assert.Same(h.Map.Overlays(0).Dataset, h.Overlay("Copy of Incidents").Dataset)
    End Sub

    <Theory>
    <InlineData("Earliest#")>
    <InlineData("EarliestTime@")>
    <InlineData("EarliestDate$")>
    Public Sub BetweenDatesCountsTheIncidentsOnThoseDays(ByVal column As String)
        Dim h = Incidents()
        Dim counted As String = ""
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 ' The range from the 7th to the 8th takes in B and C
                                                 ' on the 7th and E at midnight on the 8th, so the
                                                 ' end day counts; A and D fall outside. Each of the
                                                 ' three column kinds gives the same 3.
                                                 p.cboBetweenDateTimeCols.SelectedItem = column
                                                 p.dtpBetweenDate1.Value = #1/7/2026#
                                                 p.dtpBetweenDate2.Value = #1/8/2026#
                                                 counted = Count(p)
                                                 f.Close()
                                             End Sub)
        Assert.Equal("3 items", counted)
    End Sub

    <Fact>
    Public Sub AValueOfATextDateColumnCountsTheIncidentsOfThatDay()
        ' Four thefts with text dates: 09:00, 10:00 and 13:00 on the 7th, and 09:00 on the 8th.
        ' Latest is left blank.
        Dim h As New Harness({"1", "1", "Theft", "1", "2026-01-07 09:00", ""}, {"2", "1", "Theft", "1", "2026-01-07 10:00", ""}, {"3", "1", "Theft", "1", "2026-01-08 09:00", ""},
                             {"4", "1", "Theft", "1", "2026-01-07 13:00", ""})
        Dim seen As New List(Of String)
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 PickColumn(p, "EarliestDate$")
                                                 p.btnAddColumn.PerformClick()
                                                 ' Picking the 09:00 value puts its full text into
                                                 ' the value box, yet the count matches on the day.
                                                 ' The 10:00 incident counts and the 8th does not.
                                                 PickValue(p, "07/01/2026 09:00:00")
                                                 p.btnAddValue.PerformClick()
                                                 seen.Add(p.txtVal11.Text)
                                                 seen.Add(Count(p))
                                                 f.Close()
                                             End Sub)
        ' the afternoon incident counts on its own day
        Assert.Equal({"07/01/2026 09:00:00", "3 items"}, seen)
    End Sub

    <Theory>
    <InlineData("Earliest#")>
    <InlineData("EarliestDate$")>
    Public Sub LastXDaysCountsTheIncidentsOfThosePastDays(ByVal column As String)
        ' Times are built back from today at 09:00, so the test keeps its meaning whatever day it
        ' runs. The same text fills both date fields.
        Dim day = Function(n As Integer) Date.Today.AddDays(-n).AddHours(9).ToString("yyyy-MM-dd HH:mm")
        Dim h As New Harness({"1", "1", "Theft", "1", day(3), day(3)}, {"2", "1", "Theft", "1", day(10), day(10)}, {"3", "1", "Theft", "1", day(40), day(40)})
        Dim counts As New List(Of String)
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 p.cboLastXDaysCols.SelectedItem = column
                                                 ' With the form's default number of days, the window
                                                 ' takes in the incident 3 days back but not the one
                                                 ' 10 days back, giving "1 items".
                                                 counts.Add(Count(p))
                                                 ' At 30 days the 10-day-old incident joins, and the
                                                 ' 40-day-old one stays out.
                                                 p.cboPastNumOfDays.SelectedItem = "30"
                                                 counts.Add(Count(p))
                                                 f.Close()
                                             End Sub)
        Assert.Equal({"1 items", "2 items"}, counts)
    End Sub

    <Fact>
    Public Sub SaveUnderANameThenRecallBringsTheFormulaBack()
        Dim h = Incidents()
        Dim formulas As New List(Of String)
        ' The handlers after the first take the forms in the order they open: the empty-list
        ' message from the first Recall, the save form, the name prompt raised from inside the
        ' save form, then the recall form.
        h.Click("Periodic and Hotspots...",
                Sub(f)
                    Dim p = CType(f, fclsPeriodic)
                    ' Recall before any save has nothing to offer, so it raises a message instead
                    ' of the recall form.
                    p.btnRecall.PerformClick()
                    p.rtbFormula.Text = "Crime$ = 'Theft'"
                    p.btnSave.PerformClick()
                    formulas.Add(p.rtbFormula.Text)
                    ' The formula is overwritten so that the recall has to restore it.
                    p.rtbFormula.Text = "Beat& = 3"
                    p.btnRecall.PerformClick()
                    formulas.Add(p.rtbFormula.Text)
                    f.Close()
                End Sub,
                Sub(box) Harness.Press(box, "OK"),
                Sub(save)
                    ' OK with no name raises a prompt and keeps the save form open. A name is then
                    ' typed and OK is accepted.
                    Harness.Press(save, "OK")
                    Assert.True(save.Visible)
                    CType(save, SaveFilter).cboFilters.Text = "Thefts"
                    Harness.Press(save, "OK")
                End Sub,
                Sub(box) Harness.Press(box, "OK"),
                Sub(recall)
                    CType(recall, RecallFilter).cboFilters.SelectedItem = "Thefts"
                    Harness.Press(recall, "OK")
                End Sub)
        Assert.Equal({"There are no suitable saved filters available", "Please enter a name for the filter"}, h.Messages)
        Assert.Equal({"Crime$ = 'Theft'", "Crime$ = 'Theft'"}, formulas)
        ' Read back through MapModeller, apart from the form, the saved filter is stored under the
        ' class Property.
        Assert.Equal("Property", New MapModeller(h.App, h.Map).GetFilterClass("Thefts"))
    End Sub

    <Fact>
    Public Sub ClearingBetweenDatesKeepsLastXDaysJoinedToTheFirstPhrase()
        Dim h = Incidents()
        Dim formula = ""
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 PickColumn(p, "Crime$")
                                                 p.btnAddColumn.PerformClick()
                                                 PickValue(p, "Burglary")
                                                 p.btnAddValue.PerformClick()
                                                 p.cboBetweenDateTimeCols.SelectedItem = "Earliest#"
                                                 p.cboLastXDaysCols.SelectedItem = "Earliest#"
                                                 ' Clearing the between-dates query leaves the
                                                 ' last-days phrase in place. It stays joined to
                                                 ' Crime$ by And and wrapped in brackets.
                                                 p.btnClearBetweenDatesQuery.PerformClick()
                                                 formula = p.rtbFormula.Text
                                                 f.Close()
                                             End Sub)
        Assert.StartsWith("Crime$ = ""Burglary"" And (Earliest# >= ", formula)
    End Sub

    <Fact>
    Public Sub TheRedNoticeRowsOfANumericDateColumnAreNoValue()
        Dim h = Incidents()
        ' This second overlay has 300 distinct ReportDate# numbers, more than the 256 the values
        ' list shows, so the list opens with notice rows.
        h.AddOverlay("Reports", {"X#" & vbTab & "Y#" & vbTab & "ReportDate#"}.Concat(Enumerable.Range(0, 300).Select(Function(n) "1" & vbTab & "1" & vbTab & (46000 + n))).ToArray())
        Dim formula = ""
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 ' Index 1 is Reports, listed after Incidents.
                                                 p.cboOverlays.SelectedIndex = 1
                                                 PickColumn(p, "ReportDate#")
                                                 p.btnAddColumn.PerformClick()
                                                 PickValue(p, " Over 256 values")
                                                 ' Double-clicking a notice row must leave the first
                                                 ' value box empty rather than put the notice text
                                                 ' into the formula.
                                                 Harness.Raise(p.lvwValues, "OnDoubleClick")
                                                 formula = p.txtVal1.Text
                                                 f.Close()
                                             End Sub)
        Assert.Equal("", formula)
    End Sub

    <Fact>
    Public Sub APaperDatasetIsRefused()
        Dim h = Incidents()
        ' Marks the first dataset's projection as Paper. Filter then stops with a message and sets
        ' no filter.
        h.Map.Datasets(0).Props("_projection$") = "{""Paper""}"
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 p.rtbFormula.Text = "Beat& = 3"
                                                 p.btnFilter.PerformClick()
                                                 f.Close()
                                             End Sub)
        Assert.Equal({"Please change the display back to the map"}, h.Messages)
        Assert.Null(h.Map.Overlays(0).Filter)
    End Sub

    <Fact>
    Public Sub AColumnsValuesAreListedWithTheirDatesAndPast256AsTypicalValues()
        ' 300 thefts with beats 1 to 300, all at the same earliest time.
        Dim h As New Harness(Enumerable.Range(1, 300).Select(Function(n) {"1", "1", "Theft", n.ToString(), "2026-01-05 12:00", "2026-01-05 13:00"}).ToArray())
        Dim listed As New List(Of String)
        h.Click("Periodic and Hotspots...", Sub(f)
                                                 Dim p = CType(f, fclsPeriodic)
                                                 ' A numeric date column lists each value with its
                                                 ' date beside it: 46027.5 sits next to 05/01/2026
                                                 ' 12:00:00. The single shared time gives "1 values".
                                                 PickColumn(p, "Earliest#")
                                                 Dim item = p.lvwValues.Items(0)
                                                 listed.Add(item.Text & " " & item.SubItems(1).Text & " " & p.lblValuesCaption.Text)
                                                 ' Past 256 values the list starts with two notice
                                                 ' rows, then 256 typical values, 258 rows in all.
                                                 ' The caption still counts all 300.
                                                 PickColumn(p, "Beat&")
                                                 listed.Add(p.lvwValues.Items(0).Text & "," & p.lvwValues.Items(1).Text & " " & p.lvwValues.Items.Count & " " & p.lblValuesCaption.Text)
                                                 f.Close()
                                             End Sub)
        Assert.Equal({"46027.5 05/01/2026 12:00:00 1 values", " Over 256 values, Typical values listed 258 300 values"}, listed)
    End Sub

End Class
