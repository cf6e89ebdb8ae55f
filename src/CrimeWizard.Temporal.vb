' Works out time-based probabilities for incident points and drives an animated timeline over a
' chosen overlay, all through the Cadcorp SIS GisLink session in Loader.SIS. For the aoristic
' analyses, DoDefinedTime and DoDefinedTimeAoristic each first call CopyPoints. That call copies
' the selected overlay's items into a new internal overlay with a Probability# column and leaves
' them in the "Incidents" list. Each analysis then writes a probability per item, deletes items
' left without one, stores notes and shades the result with CreateRangeTheme. For the timeline,
' the picker and combo handlers feed UpdateDateTime, which rebuilds trbTime in whole minutes.
' trbTime_Scroll and Timer1_Tick then call UpdateMap, which filters the overlay to a slice of
' iIncrement minutes centred on the slider.
Imports Cadcorp.SIS.GisLink.Library
Imports System.Text.RegularExpressions

Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

#Region " Temporal "

    ''' <summary>
    ''' Gives each incident the share of its earliest-to-latest span that falls inside the window
    ''' set by the four date/time pickers. It also flags spans longer than 24 hours, then drops
    ''' items by probability and span as the form's options ask.
    ''' </summary>
    Private Sub DoDefinedTime()
        Dim iPointOverlay As Integer
        Dim sStartTimeField As String
        Dim sEndTimeField As String
        Dim dStart As Double
        Dim dEnd As Double
        Dim dOverlapTimeStart As Double
        Dim dOverlapTimeEnd As Double
        Dim dOverlapStartTime As Date
        Dim dOverlapEndTime As Date
        Dim dTimeSpan As TimeSpan
        Dim sMessage As String
        Dim iItem As Integer
        Dim dOverlap As Double
        Dim bTimeSpan24 As Boolean

        ' The window's picker text becomes the new overlay's name; the returned index is used for
        ' every filter, note and theme below.
        iPointOverlay = CopyPoints("Between Dates " & dtpEarliestDate.Text & " & " & dtpLatestDate.Text)

        sStartTimeField = cboEarliest.Text
        sEndTimeField = cboLatest.Text

        ' A window bound is the whole day number from the date picker plus the fractional day from
        ' the time picker, so 18:00 adds 0.75 to the day.
        Dim dOverlapStartDay As Double = Int(dtpEarliestDate.Value.ToOADate)
        Dim dOverlapEndDay As Double = Int(dtpLatestDate.Value.ToOADate)

        Dim dOverlapStartT As Double = dtpEarliestTime.Value.ToOADate - Int(dtpEarliestTime.Value.ToOADate)
        Dim dOverlapEndT As Double = dtpLatestTime.Value.ToOADate - Int(dtpLatestTime.Value.ToOADate)

        dOverlapTimeStart = dOverlapStartDay + dOverlapStartT
        dOverlapTimeEnd = dOverlapEndDay + dOverlapEndT

        dOverlapStartTime = DateTime.FromOADate(dOverlapTimeStart)
        dOverlapEndTime = DateTime.FromOADate(dOverlapTimeEnd)

        With Loader.SIS
            For iItem = 0 To .GetListSize("Incidents") - 1
                dOverlap = 0
                bTimeSpan24 = False

                Try
                    .OpenList("Incidents", iItem)
                    ' The field's type suffix picks the reader: "$" text is parsed with
                    ' DateTime.Parse, "#" is read as a float date and anything else as an integer.
                    ' The end field is always read the same way as the start field.
                    If sStartTimeField.EndsWith("$") Then
                        dStart = DateTime.Parse(.GetStr(0, 0, sStartTimeField)).ToOADate
                        dEnd = DateTime.Parse(.GetStr(0, 0, sEndTimeField)).ToOADate
                    ElseIf sStartTimeField.EndsWith("#") Then
                        dStart = .GetFlt(0, 0, sStartTimeField)
                        dEnd = .GetFlt(0, 0, sEndTimeField)
                    Else
                        dStart = .GetInt(0, 0, sStartTimeField)
                        dEnd = .GetInt(0, 0, sEndTimeField)
                    End If

                    ' Both bounds go back to DateTime so the overlap can be measured in hours
                    ' against the incident's own length.
                    Dim dDateStart As DateTime = DateTime.FromOADate(dStart)
                    Dim dDateEnd As DateTime = DateTime.FromOADate(dEnd)

                    dTimeSpan = dDateEnd.Subtract(dDateStart)

                    ' remove double counting
                    If dStart >= dOverlapTimeStart And dEnd <= dOverlapTimeEnd Then
                        dOverlap = 1
                        ' incident all falls within the time we're interested in
                    ElseIf dStart >= dOverlapTimeStart Then
                        ' The incident starts inside the window but ends after it, so the covered
                        ' part runs from its start to the window end. For example, 10:00–14:00
                        ' against a window ending at 12:00 gives 2 / 4 = 0.5. An incident starting
                        ' after the window end gives a negative share, which is clamped to 0.
                        dOverlap = dOverlapEndTime.Subtract(dDateStart).TotalHours / dTimeSpan.TotalHours
                        If dOverlap < 0 Then dOverlap = 0
                    ElseIf dEnd <= dOverlapTimeEnd Then
                        ' The incident ends inside the window but started before it, so the
                        ' covered part runs from the window start to its end. An incident ending
                        ' before the window start comes out negative and is clamped to 0.
                        dOverlap = dDateEnd.Subtract(dOverlapStartTime).TotalHours / dTimeSpan.TotalHours
                        If dOverlap < 0 Then dOverlap = 0
                    Else
                        ' The whole window lies inside the incident's span.
                        dOverlap = dOverlapEndTime.Subtract(dOverlapStartTime).TotalHours / dTimeSpan.TotalHours
                    End If

                    ' Marks spans over a day; the optional filter below uses this flag.
                    If dTimeSpan.TotalHours > 24 Then
                        bTimeSpan24 = True
                    Else
                        bTimeSpan24 = False
                    End If
                Catch ex As Exception
                    ' A parse or read failure gives -1, which the theme shows in its "Negative"
                    ' band. bTimeSpan24 stays False for such items.
                    dOverlap = -1
                End Try
                ' VB stores True as -1, which is why the No24 filter tests "= -1".
                .SetInt(0, 0, "bTimeSpan24&", bTimeSpan24)

                ' A share above 1 is stored as -1, like a failed item, so the probability filter
                ' below (which only removes values above -1) keeps it.
                If dOverlap > 1 Then
                    .SetFlt(0, 0, "Probability#", -1)
                Else
                    .SetFlt(0, 0, "Probability#", dOverlap)
                End If

                ' Commits this item's flag and probability before the list moves to the next item.
                .UpdateItem()
            Next

            ' Can't show incidents with unknown times, don't know what probability they should have
            .CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
            ' The scan collects matching items into a named list so Delete can remove them in one
            ' call.
            .ScanOverlay("TiNotSet", iPointOverlay, "NoTi", "")
            .Delete("TiNotSet")

            ' remove all features which are
            '   less than cboProbability.Text % probability to be in the timespan
            If cboProbability.Text <> "All" Then
                ' The combo text goes straight into the filter expression, so it must be a plain
                ' number in the same 0–1 scale as Probability#.
                .CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & cboProbability.Text)
                .ScanOverlay("NoPrbSet", iPointOverlay, "NoPrb", "")
                .Delete("NoPrbSet")
            End If

            ' if chkTimeSpan24, remove all features with bTimeSpan = true (ie.
            'features with a timespan greater than 24 hours)
            If chkTimeSpan24.Checked Then
                ' Items flagged during the loop hold -1 here, so this removes every incident whose
                ' span exceeds 24 hours.
                .CreatePropertyFilter("No24", "bTimeSpan24& = -1")
                .ScanOverlay("No24Set", iPointOverlay, "No24", "")
                .Delete("No24Set")
            End If

            sMessage = "Aoristic analysis for incidents" & vbNewLine
            sMessage = sMessage & "between " & CStr(dOverlapStartTime) & vbNewLine
            sMessage = sMessage & "and " & CStr(dOverlapEndTime) & vbNewLine
            sMessage = sMessage & "in 1 hour blocks"
            ' The summary is stored on the new overlay.
            .SetStr(5, iPointOverlay, "_notes$", sMessage)

            ' Shares never go above 1 in this routine, so the theme is scaled to 1; with 6 ranges
            ' each band is 0.2 wide.
            CreateRangeTheme(iPointOverlay, 1, 6, "Aoristic")
        End With

    End Sub

    ''' <summary>
    ''' Spreads each incident over one-hour blocks: after rounding its bounds outward, its
    ''' probability is one hour divided by the rounded span. It also stores the span's midpoint, and
    ''' only incidents touching the window keep a value. Both fields are always read as floats,
    ''' whatever their suffix.
    ''' </summary>
    Private Sub DoDefinedTimeAoristic()
        Dim dStart, dEnd As Double
        Dim sStartTimeField, sEndTimeField As String
        Dim dOverlapStartDay As Double
        Dim dOverlapEndDay As Double
        Dim dOverlapStartT As Double
        Dim dOverlapEndT As Double
        Dim dOverlapTimeStart As Double
        Dim dOverlapTimeEnd As Double
        Dim dOverlapStartTime As Date
        Dim dOverlapEndTime As Date
        Dim sStartTime As String
        Dim sEndTime As String
        Dim iPointOverlay As Integer
        Dim dRoundedStart As Double
        Dim dRoundedEnd As Double
        Dim dTimeSpan As Double
        Dim dMidPoint As Double
        Dim sMessage As String
        Dim dORounding As Double
        Dim dOMaxValue As Double


        ' The overlay name here has no dates in it, unlike the one DoDefinedTime uses.
        iPointOverlay = CopyPoints("Between Dates")

        sStartTimeField = cboEarliest.Text
        sEndTimeField = cboLatest.Text

        dOverlapStartDay = Int(dtpEarliestDate.Value.ToOADate)
        dOverlapEndDay = Int(dtpLatestDate.Value.ToOADate)

        dOverlapStartT = dtpEarliestTime.Value.ToOADate - Int(dtpEarliestTime.Value.ToOADate)
        dOverlapEndT = dtpLatestTime.Value.ToOADate - Int(dtpLatestTime.Value.ToOADate)

        dOverlapTimeStart = dOverlapStartDay + dOverlapStartT
        dOverlapTimeEnd = dOverlapEndDay + dOverlapEndT

        dOverlapStartTime = DateTime.FromOADate(dOverlapTimeStart)
        dOverlapEndTime = DateTime.FromOADate(dOverlapTimeEnd)
        sStartTime = CStr(dOverlapStartTime)
        sEndTime = CStr(dOverlapEndTime)

        ' One hour as a fraction of a day (60 of 1440 minutes); it serves as both the rounding
        ' step and the block size.
        dORounding = 60 / 1440
        ' Tracks the largest probability written, so the theme is scaled to this data rather than
        ' to 1.
        dOMaxValue = 0
        With Loader.SIS

            For iItem = 0 To .GetListSize("Incidents") - 1
                .OpenList("Incidents", iItem)
                dStart = .GetFlt(0, 0, sStartTimeField)
                dEnd = .GetFlt(0, 0, sEndTimeField)

                dRoundedStart = RoundDown(dStart, dORounding)
                dRoundedEnd = RoundUp(dEnd, dORounding)

                ' A rounded bound lying exactly on a window bound counts only when the incident
                ' covers the whole window. Items failing all three clauses are not given a
                ' probability.
                If (dRoundedEnd > dOverlapTimeStart And dRoundedEnd < dOverlapTimeEnd) _
                     Or (dRoundedStart > dOverlapTimeStart And dRoundedStart < dOverlapTimeEnd) _
                     Or (dRoundedStart <= dOverlapTimeStart And dRoundedEnd >= dOverlapTimeEnd) Then

                    ' Share of one block, for example (1/24) / (3/24) = 0.33333333 for rounded
                    ' bounds three hours apart. Rounding to 8 places keeps the stored values tidy.
                    dTimeSpan = Math.Round(dORounding / (dRoundedEnd - dRoundedStart), 8)
                    ' The midpoint is kept as a day-number date with its fraction of a day.
                    dMidPoint = Math.Round((dRoundedStart + dRoundedEnd) / 2, 8)

                    If dTimeSpan > dOMaxValue Then dOMaxValue = dTimeSpan

                    .SetFlt(0, 0, "Probability#", dTimeSpan)
                    .SetFlt(0, 0, "Midpoint#", dMidPoint)
                    ' Only items inside the window are updated, so the rest never get a
                    ' Probability# field.
                    .UpdateItem()
                End If
            Next

            ' Can't show incidents with unknown times, don't know what probability they should have
            .CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
            ' Removes the items the window test skipped, because they have no Probability#.
            .ScanOverlay("TiNotSet", iPointOverlay, "NoTi", "")
            .Delete("TiNotSet")

            sMessage = "Aoristic analysis for incidents" & vbNewLine
            sMessage = sMessage & "between " & sStartTime & vbNewLine
            sMessage = sMessage & "and " & sEndTime & vbNewLine
            sMessage = sMessage & "in 1 hour blocks"
            .SetStr(5, iPointOverlay, "_notes$", sMessage)

            ' The bands are scaled to the largest share; for a maximum of 0.5 and 6 ranges they
            ' are 0.1 wide.
            CreateRangeTheme(iPointOverlay, dOMaxValue, 6, "Aoristic")
        End With
    End Sub


    ''' <summary>
    ''' Builds a range theme on Probability# with one "Negative" band for values at or above
    ''' -1000000 and Ranges - 1 bands whose lower bounds step evenly from 0. It then stores the
    ''' theme and inserts it as the overlay's first theme.
    ''' </summary>
    Private Sub CreateRangeTheme(ByVal Overlay As Integer, ByVal MaxValue As Double, ByVal Ranges As Integer, ByVal ThemeName As String)
        Dim dRange As Double
        Dim sBrush() As String
        Dim sTheme As String
        Dim i As Integer

        ' Ranges - 1 equal steps over 0..MaxValue, for example 1 / 5 = 0.2.
        dRange = MaxValue / (Ranges - 1)

        ' Brushes are set only for indexes 0 to 5, which fits the callers' 6 ranges; any higher
        ' index would keep an empty string.
        ReDim sBrush(Ranges)
        sBrush(0) = "B_XO_0:0:0_255:255:0"
        sBrush(1) = "B_SO_240:240:240_255:255:0"
        sBrush(2) = "B_SO_255:191:191_255:255:0"
        sBrush(3) = "B_SO_255:140:140_255:255:0"
        sBrush(4) = "B_SO_255:72:72_255:255:0"
        sBrush(5) = "B_SO_236:0:0_255:255:0"

        With Loader.SIS
            .CreateRangeTheme("Probability#", Ranges)
            sTheme = ""
            ' The title and stored theme name follow ThemeName; a name not listed leaves sTheme
            ' empty.
            Select Case ThemeName
                Case "Aoristic"
                    .SetStr(13, 0, "_title$", "Aoristic Range")
                    sTheme = "Aoristic Range"
                Case "Timespan"
                    .SetStr(13, 0, "_title$", "Within Timespan")
                    sTheme = "Within Timespan"
                Case "Specified Day"
                    .SetStr(13, 0, "_title$", "On Specified Day  - " & cboDay3.Text)
                    sTheme = cboDay3.Text
            End Select

            .SetStr(13, 0, "_pen$", "P_SOLID_0:0:0_0_0")
            .SetInt(13, 0, "_point_height&", 12)
            ' The first band's very low bound catches the -1 values given to failed or
            ' out-of-range items.
            .SetFlt(14, 0, "_value#", -1000000)
            .SetStr(14, 0, "_brush$", sBrush(0))
            .SetStr(14, 0, "_pen$", "")
            .SetStr(14, 0, "_title$", "Negative")
            For i = 1 To Ranges - 1
                ' Lower bounds are 0, dRange, 2·dRange and so on; with MaxValue 1 and 6 ranges
                ' that is 0, 0.2, 0.4, 0.6, 0.8.
                .SetFlt(14, i, "_value#", dRange * (i - 1))
                .SetStr(14, i, "_brush$", sBrush(i))
                .SetStr(14, i, "_pen$", "")
                .SetStr(14, i, "_title$", (dRange * (i - 1)).ToString())
            Next
            ' The theme is stored under its name before the overlay can refer to it by that name.
            .StoreTheme(sTheme)
            .InsertOverlayTheme(Overlay, sTheme, 0)
            .Redraw()
        End With

    End Sub
    ''' <summary>
    ''' Makes a new internal overlay holding copies of the items of the overlay chosen in
    ''' lbAoristicOverlays, with a Probability# column and, for numeric date fields, formatted date
    ''' columns. It returns the new overlay's index.
    ''' </summary>
    Private Function CopyPoints(ByVal OverlayName As String) As Integer
        Dim iPointOverlay As Integer
        Dim iDataset As Integer
        Dim dScale As Double
        Dim sDefaultItemType As String

        With Loader.SIS
            ' Create point overlay with probability column in schema
            iPointOverlay = .GetInt(4, 0, "_nOverlay&")
            iDataset = .GetInt(5, lbAoristicOverlays.SelectedIndex, "_nDataset&")
            dScale = .GetFlt(6, iDataset, "_scale#")
            sDefaultItemType = .GetStr(5, lbAoristicOverlays.SelectedIndex, "_shape$")
            ' The "Incidents" list built here is the list the analysis routines walk item by item.
            .CreateListFromOverlay(lbAoristicOverlays.SelectedIndex, "Incidents")
            .CreateInternalOverlay(OverlayName, iPointOverlay)
            iDataset = .GetInt(5, iPointOverlay, "_nDataset&")
            .SetFlt(6, iDataset, "_scale#", 5000)

            .SetStr(5, iPointOverlay, "_pen$", "P_SOLID_0:0:0_0_0")
            ' The source overlay's shape is reused if it has one, and a circle otherwise.
            If sDefaultItemType <> "" Then
                .SetStr(5, iPointOverlay, "_shape$", sDefaultItemType)
            Else
                .SetStr(5, iPointOverlay, "_shape$", "circle")
            End If
            ' The new overlay is made the default before CopyListItems so the copies go into it.
            .SetInt(4, 0, "_nDefaultOverlay&", iPointOverlay)
            .CopyListItems("Incidents")

            ' Add probability, earliest, latest columns to schema
            .GetOverlaySchema(iPointOverlay, "Schema")
            .LoadSchema("Schema")

            ' Each description and map-tip setting right after an insert applies to the column
            ' just added.
            .InsertSchemaColumn("Probability#")
            .SetStr(12, 0, "_description$", "Probability")
            .SetInt(12, 0, "_bMapTip&", True)
            ' Only numeric date fields ("#" or "&") get a formatted column; text fields are shown
            ' as they are.
            If cboLatest.Text.EndsWith("#") Or cboLatest.Text.EndsWith("&") Then
                .InsertSchemaColumn("FormatDate(" & cboLatest.Text & ", '%A %d/%m/%Y %H:%M')")
                .SetStr(12, 0, "_description$", "Latest")
                .SetInt(12, 0, "_bMapTip&", True)
            End If
            If cboEarliest.Text.EndsWith("#") Or cboEarliest.Text.EndsWith("&") Then
                .InsertSchemaColumn("FormatDate(" & cboEarliest.Text & ", '%A %d/%m/%Y %H:%M')")
                .SetStr(12, 0, "_description$", "Earliest")
                .SetInt(12, 0, "_bMapTip&", True)
            End If
            .StoreSchema("Schema")
            .SetOverlaySchema(iPointOverlay, "Schema")

        End With

        Return iPointOverlay
    End Function

    ''' <summary>
    ''' One handler serves three checkboxes and sets every dependent control each time, so the order
    ''' in which boxes change does not matter.
    ''' </summary>
    Private Sub chk1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk4.CheckedChanged, chk1.CheckedChanged, chk3.CheckedChanged

        cboStartHour1.Enabled = chk1.Checked
        cboEndHour1.Enabled = chk1.Checked

        cboDay3.Enabled = chk3.Checked

        dtpEarliestDate.Enabled = chk4.Checked
        dtpEarliestTime.Enabled = chk4.Checked
        dtpLatestDate.Enabled = chk4.Checked
        dtpLatestTime.Enabled = chk4.Checked

    End Sub

    ''' <summary>
    ''' Starts the hour and day combos on their first entries.
    ''' </summary>
    Private Sub Temporal_Load()
        cboStartHour1.SelectedIndex = 0
        cboEndHour1.SelectedIndex = 0
        cboDay3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Presets the earliest-date picker from the chosen field's statistics. Text fields and any
    ''' failure in the cursor read fall back to today.
    ''' </summary>
    Private Sub cboEarliest_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEarliest.SelectedIndexChanged
        Dim nOverlay As Integer
        Dim sResults() As String

        nOverlay = lbAoristicOverlays.SelectedIndex

        If cboEarliest.Text.EndsWith("$") Then
            dtpEarliestDate.Value = Date.Today
        Else
            With Loader.SIS

                Try
                    .OpenOverlayCursor("CursorEarliest", nOverlay, cboEarliest.Text, 0)
                    ' The statistics come back as lines of tab-separated name and value; the value
                    ' is taken from the third line.
                    sResults = .GetCursorFieldStatistics("CursorEarliest", 0).Split(ControlChars.CrLf)
                    ' Int keeps the earliest incident's day; the time of day is dropped.
                    Dim iEarliestTime As Integer = Int(Val(sResults(2).Split(ControlChars.Tab)(1)))
                    .CloseCursor("CursorEarliest")
                    dtpEarliestDate.Value = Date.FromOADate(iEarliestTime)
                Catch ex As Exception
                    dtpEarliestDate.Value = Date.Today
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Presets the latest-date picker from the fourth line of the field statistics, falling back to
    ''' today for text fields or on any failure.
    ''' </summary>
    Private Sub cboLatest_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLatest.SelectedIndexChanged
        Dim nOverlay As Integer
        Dim sResults() As String

        nOverlay = lbAoristicOverlays.SelectedIndex

        If cboLatest.Text.EndsWith("$") Then
            dtpLatestDate.Value = Date.Today
        Else
            With Loader.SIS

                Try
                    .OpenOverlayCursor("CursorLatest", nOverlay, cboLatest.Text, 0)
                    sResults = .GetCursorFieldStatistics("CursorLatest", 0).Split(ControlChars.CrLf)
                    ' Without an Int, converting to Long rounds to the nearest whole day, so
                    ' 45000.75 becomes 45001.
                    Dim iLatestTime As Long = Val(sResults(3).Split(ControlChars.Tab)(1))
                    .CloseCursor("CursorLatest")
                    dtpLatestDate.Value = Date.FromOADate(iLatestTime)
                Catch
                    dtpLatestDate.Value = Date.Today
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lists the timeline overlay's typed columns in cboDateTime and selects the first one. Because
    ''' the list was just cleared, this selection fires cboDateTime_SelectedIndexChanged.
    ''' </summary>
    Private Sub lbTimeOverlays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTimeOverlays.SelectedIndexChanged
        Dim iOverlay As Integer
        Dim i As Long
        Dim sColName As String
        Dim iColumns As Integer

        iOverlay = lbTimeOverlays.SelectedIndex

        With Loader.SIS
            .GetOverlaySchema(iOverlay, "Schema")
            .LoadSchema("Schema")

            iColumns = .GetInt(11, 0, "_nColumns&")
            cboDateTime.Items.Clear()
            For i = 0 To iColumns - 1
                sColName = .GetStr(12, i, "_formula$")
                ' Keeps formulas that end in a word character followed by a type suffix, so
                ' "Reported#" is listed but "Name" is not.
                If Regex.IsMatch(sColName, "\w[$&#]$") Then
                    cboDateTime.Items.Add(sColName)
                End If
            Next i
            If cboDateTime.Items.Count > 0 Then cboDateTime.SelectedIndex = 0
        End With

    End Sub

    Private Sub trkTimeline_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub



    ''' <summary>
    ''' Rebuilds the trackbar from the start and end pickers: its limits are whole minutes counted
    ''' in OLE Automation date terms, and its steps are iIncrement minutes. The shared timeline
    ''' fields are refreshed along the way.
    ''' </summary>
    Private Sub UpdateDateTime()
        Dim dStartMins As Double
        Dim dEndMins As Double

        dTimelineDayStart = Int(dtpStartDate.Value.ToOADate)
        dTimelineDayEnd = Int(dtpEndDate.Value.ToOADate)

        dTimelineTimeStart = dtpStartTime.Value.ToOADate - Int(dtpStartTime.Value.ToOADate)
        dTimelineTimeEnd = dtpEndTime.Value.ToOADate - Int(dtpEndTime.Value.ToOADate)

        dTimelineStart = dTimelineDayStart + dTimelineTimeStart
        dTimelineEnd = dTimelineDayEnd + dTimelineTimeEnd

        sTimelineStart = CStr(DateTime.FromOADate(dTimelineStart))
        sTimelineEnd = CStr(DateTime.FromOADate(dTimelineEnd))

        ' Minutes come from days × 1440 truncated to a whole minute; noon on day D is D × 1440 +
        ' 720.
        dStartMins = Int(dTimelineStart * 1440)
        dEndMins = Int(dTimelineEnd * 1440)

        trbTime.Minimum = Int(dStartMins)
        trbTime.Maximum = Int(dEndMins)
        ' One arrow press moves one increment, a page move covers ten, and ticks mark each
        ' increment.
        trbTime.SmallChange = iIncrement
        trbTime.LargeChange = iIncrement * 10
        trbTime.Value = Int(dStartMins)
        trbTime.TickFrequency = iIncrement
        lblIndex.Text = 0

        ' CStr leaves out the time of a Date at midnight, so it is added back to keep the label's
        ' format steady.
        If trbTime.Value / 1440 = Int(trbTime.Value / 1440) Then
            lblCurrent.Text = CStr(DateTime.FromOADate(trbTime.Value / 1440)) & " 00:00:00"
        Else
            lblCurrent.Text = CStr(DateTime.FromOADate(trbTime.Value / 1440))
        End If

    End Sub
    Private Sub dtpEndDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpEndDate.ValueChanged
        ' Changing the index fires cboDays_SelectedIndexChanged, which rebuilds the trackbar. If
        ' the index is already 0, the trackbar is rebuilt here, once the start is not after the end.
        If cboDays.SelectedIndex <> 0 Then
            cboDays.SelectedIndex = 0
        ElseIf dtpStartDate.Value.Date <= dtpEndDate.Value.Date Then
            UpdateDateTime()
        End If
    End Sub

    Private Sub dtpStartDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStartDate.ValueChanged
        ' Start-date changes follow the same path as end-date changes.
        dtpEndDate_ValueChanged(sender, e)
    End Sub

    Private Sub dtpStartTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        ' The designer sets the time before the form is made, and Load builds the bar then.
        If Created Then UpdateDateTime()
    End Sub

    Private Sub dtpEndTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpEndTime.ValueChanged
        ' Same guard as the start time.
        If Created Then UpdateDateTime()
    End Sub

    Private Sub dtpIncrement_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnPause_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>
    ''' Lets only digits and control keys such as Backspace reach the combo.
    ''' </summary>
    Private Sub cboDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboDays.KeyPress
        Dim KeyAscii As Char = e.KeyChar
        If Not (Char.IsDigit(KeyAscii) Or Char.IsControl(KeyAscii)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboDays_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDays.SelectedIndexChanged
        ' The step is in minutes: 1 day and 6 hours gives 1440 + 360 = 1800. Text that is not a
        ' number counts as 0.
        iIncrement = Val(cboDays.Text) * 1440 + Val(cboHours.Text) * 60
        UpdateDateTime()

    End Sub

    Private Sub cboHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboHours.KeyPress
        Dim KeyAscii As Char = e.KeyChar
        If Not (Char.IsDigit(KeyAscii) Or Char.IsControl(KeyAscii)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub cboHours_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHours.SelectedIndexChanged
        ' Same step calculation as for the Days combo, so either combo rebuilds the bar.
        iIncrement = Val(cboDays.Text) * 1440 + Val(cboHours.Text) * 60
        UpdateDateTime()
    End Sub
    ''' <summary>
    ''' Choosing Days entry 1 fires cboDays_SelectedIndexChanged, which sets iIncrement and builds
    ''' the bar once at load. Playback starts stopped.
    ''' </summary>
    Private Sub CrimeWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboDays.SelectedIndex = 1
        cboHours.SelectedIndex = 0

        lblCurrent.Text = Now()

        Timer1.Enabled = False
    End Sub


    Private Sub numTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub hsbTime_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
    End Sub

    ''' <summary>
    ''' Sets the timeline dates from the chosen field's statistics, or to today for text fields and
    ''' on failure. The bar is then rebuilt once both dates are in place.
    ''' </summary>
    Private Sub cboDateTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDateTime.SelectedIndexChanged
        Dim iOverlay As Integer
        Dim sDateTime As String
        Dim sResults() As String
        Dim dStart As Integer
        Dim dEnd As Integer

        iOverlay = lbTimeOverlays.SelectedIndex

        sDateTime = cboDateTime.Text
        ' With Days already at 0 the pickers rebuild the bar only while the start is not after
        ' the end, and it is built again below from both new dates.
        cboDays.SelectedIndex = 0

        If sDateTime.EndsWith("$") Then
            dtpStartDate.Value = Date.Today
            dtpEndDate.Value = Date.Today
        Else
            With Loader.SIS

                Try
                    .OpenOverlayCursor("CursorDateTime", iOverlay, sDateTime, 0)
                    sResults = .GetCursorFieldStatistics("CursorDateTime", 0).Split(ControlChars.CrLf)
                    dStart = Int(Val(sResults(2).Split(ControlChars.Tab)(1)))
                    ' dEnd is an Integer, so the value is rounded to the nearest day rather than
                    ' truncated like dStart.
                    dEnd = Val(sResults(3).Split(ControlChars.Tab)(1))
                    .CloseCursor("CursorDateTime")
                    dtpStartDate.Value = Date.FromOADate(dStart)
                    dtpEndDate.Value = Date.FromOADate(dEnd)
                Catch ex As Exception
                    dtpStartDate.Value = Date.Today
                    dtpEndDate.Value = Date.Today
                End Try
            End With
        End If

        UpdateDateTime()
    End Sub

    Private Sub trbTime_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbTime.Scroll
        UpdateMap()
    End Sub
    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        Dim iInterval As Integer

        ' The base interval of 3000 ms is divided by the speed factor, so "2x" gives 1500 ms per
        ' step.
        iInterval = CInt(3000 / Val(cboSpeed.Text.Replace("x", "")))
        Timer1.Interval = iInterval
        ' The first tick shows the slice at the start, which is where both branches below reset
        ' the slider.
        iPlaySteps = 0

        If btnPlay.Text = "Play" Then
            Timer1.Enabled = True
            btnPlay.Text = "Stop"

            ' Both starting and stopping put the slider back at its minimum.
            trbTime.Value = trbTime.Minimum
            lblIndex.Text = 0
        Else
            Timer1.Enabled = False
            btnPlay.Text = "Play"

            trbTime.Value = trbTime.Minimum
            lblIndex.Text = 0
        End If


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim iOverlay As Integer

        ' Playback steps from Minimum and ends with the slice at Maximum.
        If trbTime.Minimum + trbTime.TickFrequency * (iPlaySteps - 1) < trbTime.Maximum Then
            ' For example, with Minimum 0, Maximum 150 and 60-minute ticks, the values shown are
            ' 0, 60, 120 and then 150 (capped). On the next tick the test 180 < 150 fails and
            ' playback stops.
            trbTime.Value = Math.Min(trbTime.Minimum + trbTime.TickFrequency * iPlaySteps, trbTime.Maximum)
            iPlaySteps = iPlaySteps + 1
            UpdateMap()
        Else
            trbTime.Value = trbTime.Minimum
            Timer1.Enabled = False
            btnPlay.Text = "Play"
            lblIndex.Text = 0

            iOverlay = lbTimeOverlays.SelectedIndex
            ' An empty filter name clears the time slice so every item shows again.
            Loader.SIS.SetOverlayFilter(iOverlay, "")

        End If


    End Sub


    ''' <summary>
    ''' Shows only the items whose date lies within half an increment of the slider value. For
    ''' example, with the slider at noon and a 60-minute increment, the slice runs from 11:30 to
    ''' 12:30. The filter bounds are in days.
    ''' </summary>
    Private Sub UpdateMap()
        Dim iOverlay As Integer
        Dim dValue As Double
        Dim sDateTime As String
        Dim sFilter As String

        Me.Cursor = Cursors.WaitCursor

        dValue = trbTime.Value
        sDateTime = cboDateTime.Text

        iOverlay = lbTimeOverlays.SelectedIndex

        With Loader.SIS

            If sDateTime.EndsWith("$") Then
                ' Text dates are turned into dates by position, reading day, month, year, hour,
                ' minute and second from characters 1–2, 4–5, 7–10, 12–13, 15–16 and 18–19, so the
                ' text must follow that fixed layout.
                sDateTime = "CvDate(Val(Mid(" & sDateTime & ", 7, 4)), Val(Mid(" & sDateTime & ", 4, 2)), Val(Left(" & sDateTime & ", 2)), Val(Mid(" & sDateTime & ", 12, 2)), Val(Mid(" & sDateTime & ", 15, 2)), Val(Mid(" & sDateTime & ", 18, 2)))"
                ' The bounds are written with the invariant culture so the decimal point is a "."
                ' in any locale. The lower bound is inclusive and the upper bound exclusive, so
                ' neighbouring slices do not overlap.
                sFilter = sDateTime & " >= " & ((dValue - iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture) & " And " & sDateTime & " <" & ((dValue + iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture)
                .CreatePropertyFilter("Timeslice", sFilter)
                .SetOverlayFilter(iOverlay, "Timeslice")
                .Redraw(32)
            Else
                sFilter = sDateTime & " >= " & ((dValue - iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture) & " And " & sDateTime & " <" & ((dValue + iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture)
                .CreatePropertyFilter("Timeslice", sFilter)
                .SetOverlayFilter(iOverlay, "Timeslice")
                .Redraw(32)
            End If

            If trbTime.Value / 1440 = Int(trbTime.Value / 1440) Then
                lblCurrent.Text = CStr(DateTime.FromOADate(trbTime.Value / 1440)) & " 00:00:00"
            Else
                lblCurrent.Text = CStr(DateTime.FromOADate(trbTime.Value / 1440))
            End If

            ' Shows how many increments the slider sits from its minimum.
            lblIndex.Text = (trbTime.Value - trbTime.Minimum) / trbTime.TickFrequency

        End With

        Me.Cursor = Cursors.Default


    End Sub

    Private Sub WizardPageTimeLine_BeforeDisplay(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WizardPageTimeLine.BeforeDisplay
        ' On the timeline page the cancel button reads "Finish", since this page ends the wizard.
        Wizard1.CancelText = "Finish"
    End Sub


#End Region

End Class
