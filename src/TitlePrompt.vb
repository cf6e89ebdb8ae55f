' Builds periodic incident charts from the records of one overlay: counts by weekday and hour,
' counts by weekday and month, or an aoristic weekday-by-hour chart that spreads each incident's
' Earliest–Latest window across hourly slots. Load lists the overlay's schema column formulas in
' three combo boxes. btnOK_Click picks one of three Create* functions. Each one scans the overlay
' into the "Incidents" list, filtered by the formula box when it has text, fills a seven-day Week
' matrix, sums day totals and passes them to CreateChart. CreateChart imports the chart datasets,
' writes the slot values into their items, then stores and inserts themes. Overlay must be set
' before the form loads, and bad records are counted and reported back to btnOK_Click for a
' warning.
Option Strict Off
Option Explicit On
Public Class TitlePrompt

#Region "Variables"
    ''' <summary>
    ''' Overlay index given through Overlay. It is read by the Load handler for the schema and by
    ''' every Create* function for its scan, so it must be set before the form is shown.
    ''' </summary>
    Private iOverlay As Integer
    ''' <summary>
    ''' Seven entries indexed by DayOfWeek (0 = Sunday … 6 = Saturday). CalcPeriodicValues adds one
    ''' for each day an aoristic incident touches, and CreateChart writes the entries to the day
    ''' label items as NumIncidents&amp;.
    ''' </summary>
    Public IncidentCount(6) As Integer
    Private Enum Period
        P_WEEK
        P_YEAR
    End Enum
#End Region

#Region "Constructors"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' specifies the Incident Map (Overlay 0)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Overlay() As Integer
        Set(ByVal value As Integer)
            ' Only the stored index changes here; nothing is rescanned until Load or one of the
            ' Create* functions runs.
            iOverlay = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Loads the overlay schema and adds each column's formula string to all three combo boxes, so
    ''' the Single, Earliest and Latest choices come from the same list.
    ''' </summary>
    Private Sub TitlePrompt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iColumns As Integer
        Dim i As Integer
        Dim sColumnName As String

        SIS.GetOverlaySchema(iOverlay, "Schema")
        ' The stored count is turned into the last zero-based index, e.g. 5 columns gives a loop
        ' over 0 to 4. With no columns the result is -1 and the loop body never runs.
        iColumns = SIS.GetInt(11, 0, "_nColumns&") - 1
        For i = 0 To iColumns

            ' The last character of this formula ("@", "$" or anything else) later decides how
            ' each Create* function reads the value.
            sColumnName = SIS.GetStr(12, i, "_formula$")

            cboDateTime.Items.Add(sColumnName)
            cboLatest.Items.Add(sColumnName)
            cboEarliest.Items.Add(sColumnName)
        Next

        ' With an empty schema the combos have no items and setting index 0 throws. The empty
        ' Catch leaves them with no selection instead of failing the load.
        Try

            cboDateTime.SelectedIndex = 0
            cboLatest.SelectedIndex = 0
            cboEarliest.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' In Single mode the result is the number of records with no usable date. In Aoristic mode it
    ''' is a MissingValsStruct of counters. Any exception is shown as an error, and the form closes
    ''' in every case.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sDateAtt As String = ""
        Dim MissingVals As MissingValsStruct
        Try
            If optSingle.Checked Then
                'Single Date/Time column
                Dim nProblems As Integer = 0
                ' The combo text is the column formula itself, so its suffix passes straight
                ' through to the date reading in CreatePeriodicWeek and CreatePeriodicYear.
                sDateAtt = cboDateTime.Text
                If optWeekly.Checked Then
                    nProblems = CreatePeriodicWeek(sDateAtt, txtTitle.Text)
                Else
                    nProblems = CreatePeriodicYear(sDateAtt, txtTitle.Text)
                End If
                ' Zero problems shows nothing. One gives the singular wording, and two or more the
                ' counted plural, e.g. "There are 3 missing values…".
                If (nProblems > 0) Then
                    If nProblems = 1 Then
                        MessageBox.Show("There is a missing value, which has NOT been included in the final Periodic Chart! Please check your data!", "Data Integrity Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("There are " & nProblems.ToString() & " missing values, which have NOT been included in the final Periodic Chart! Please check your data!", "Data Integrity Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            ElseIf optAoristic.Checked Then
                'Aoristic Values option
                MissingVals = CreateAoristicPeriodic(sDateAtt, txtTitle.Text)
                ' Lists only the counters that are nonzero. Records dropped by the 24-hour filter
                ' are not in any counter.
                If Not MissingVals.IsEmpty Then
                    ' The message starts with the header and then appends one paragraph for each
                    ' counter above zero.
                    Dim sWarningMsg As New System.Text.StringBuilder("Some data values were missing and could not be added to the Periodic Chart - please check your data! The details are:" & vbCrLf & vbCrLf)
                    If MissingVals.mnNumMissingEarliestLatestVals > 0 Then sWarningMsg.Append(CStr(MissingVals.mnNumMissingEarliestLatestVals) & " record(s) with missing 'Earliest' and/or 'Latest' values" & vbCrLf & vbCrLf)
                    If MissingVals.mnNumLatestPriorToEarliestVals > 0 Then sWarningMsg.Append(CStr(MissingVals.mnNumLatestPriorToEarliestVals) & " record(s) with the 'Latest' value earlier than the 'Earliest' value" & vbCrLf & vbCrLf)
                    If MissingVals.mnNumMissingFallbackVals > 0 Then sWarningMsg.Append(CStr(MissingVals.mnNumMissingFallbackVals) & " record(s) with missing 'Single Date/Time Column' values (used as fallback values)")

                    MessageBox.Show(sWarningMsg.ToString, "Data Integrity Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            ' Only the message text is shown. Any partial chart that CreateChart already built is
            ' left in place.
            MessageBox.Show("Exception: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Closing here after success, a warning or an error makes the prompt single-use.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' Single mode reads only the Date/Time column. The Earliest and Latest combos and the 24-hour
    ''' span check belong to the aoristic path, so they are disabled here and enabled again when
    ''' Single is cleared.
    ''' </summary>
    Private Sub optSingle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSingle.CheckedChanged
        If optSingle.Checked Then
            cboEarliest.Enabled = False
            cboLatest.Enabled = False
            cboDateTime.Enabled = True
            chkTimeSpan24.Enabled = False
        Else
            cboEarliest.Enabled = True
            cboLatest.Enabled = True
            cboDateTime.Enabled = False
            chkTimeSpan24.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The fallback checkbox only has an effect inside CreateAoristicPeriodic, so it is enabled
    ''' only while Aoristic is checked.
    ''' </summary>
    Private Sub optAoristic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optAoristic.CheckedChanged
        If optAoristic.Checked Then
            chkSingleTime.Enabled = True
        Else
            chkSingleTime.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows ChartImage modally, owned by this form, under a sample-chart caption.
    ''' </summary>
    Private Sub btnWeeklyPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim AChart As New ChartImage
        AChart.Text = "Sample Weekly Periodic Chart"
        AChart.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' For each scanned record, reads a date from DateAttribute by suffix. "@" is evaluated as a
    ''' formula, "$" is parsed from text with Date.Parse, and anything else is taken as an OLE
    ''' Automation date number. It then adds 1 to that record's weekday and hour cell. A record
    ''' whose read throws keeps aDate as Nothing and is counted, and that count is returned. The
    ''' chart title comes from txtTitle.
    ''' </summary>
    Private Function CreatePeriodicWeek(ByVal DateAttribute As String, ByVal Title As String) As Integer
        '** create a periodic chart datasets using 
        '** specified date/time formula
        Dim iCount As Integer
        ' Counts records without a usable date. An Integer starts at 0, so it needs no explicit
        ' reset.
        Dim iInstanceCount As Integer
        Dim ChartWeek As Week
        Dim aDate As Date

        '** find all details
        iCount = 0
        ' An empty formula box scans the whole overlay. Otherwise a property filter named MyFilter
        ' is built from the box text and used in the scan.
        If rtbFormula.Text = "" Then
            SIS.ScanOverlay("Incidents", iOverlay)
        Else
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay("Incidents", iOverlay, "MyFilter")
        End If
        iCount = SIS.GetListSize("Incidents")

        ' ReDim (6) gives indices 0 to 6, matching DayOfWeek, and Hours(23) gives 24 hour slots
        ' per day.
        ReDim ChartWeek.Days(6)
        For i As Integer = 0 To 6
            ReDim ChartWeek.Days(i).Hours(23)
            ReDim ChartWeek.Days(i).Months(11) 'not used
        Next

        For iIndex As Integer = 0 To iCount - 1
            ' Reset on every pass, so a failed read cannot reuse the previous record's date.
            aDate = Nothing
            SIS.OpenList("Incidents", iIndex)

            Try
                If DateAttribute.EndsWith("@") Then
                    '** evaluate formula -use formula to find day and hour
                    aDate = SIS.Evaluate(0, 0, DateAttribute)
                ElseIf DateAttribute.EndsWith("$") Then
                    '** find day and hour from text field
                    Dim dTemp As Date
                    ' Date.Parse follows the current culture. Text that fails to parse throws into
                    ' the empty Catch, and the record is counted as a problem.
                    dTemp = Date.Parse(SIS.GetStr(0, 0, DateAttribute))
                    aDate = Date.FromOADate(dTemp.ToOADate)

                Else
                    '** float value - treat as date/time value
                    aDate = Date.FromOADate(SIS.EvaluateFlt(0, 0, DateAttribute))
                End If
            Catch ex As Exception

            End Try

            ' For Date, Nothing is Date.MinValue, so this test catches every record whose read
            ' threw before aDate was set.
            If aDate = Nothing Then
                '** problem with attribute
                iInstanceCount = iInstanceCount + 1
            Else
                '** record instance
                Dim iDay As Integer = aDate.DayOfWeek 'being 0 = Sunday, 1=Monday
                ' E.g. a Tuesday at 14:35 gives iDay 2 and iHour 14, so Days(2).Hours(14) goes up
                ' by one.
                Dim iHour As Integer = aDate.Hour

                ChartWeek.Days(iDay).Hours(iHour) += 1

            End If
        Next

        ' Day totals across the 24 hour slots, e.g. a Monday with 3 incidents at 09 and 2 at 17
        ' gives DaySummary(1) = 5.
        Dim DaySummary() As Double
        ReDim DaySummary(6)

        For i As Integer = 0 To 6
            For j As Integer = 0 To 23
                DaySummary(i) += ChartWeek.Days(i).Hours(j)
            Next
        Next


        ' "Simple" makes CreateChart use 0 decimal places in its labels, which suits whole counts.
        CreateChart(ChartWeek, DaySummary, Globals.Period.P_WEEK, txtTitle.Text, "Simple")

        CreatePeriodicWeek = iInstanceCount
    End Function

    ''' <summary>
    ''' Uses the same scan and the same suffix-based date reading as CreatePeriodicWeek, but bins
    ''' each record by weekday and month. Here OpenList sits inside the Try, so a failure to open a
    ''' record is also counted as a problem.
    ''' </summary>
    Private Function CreatePeriodicYear(ByVal DateAttribute As String, ByVal Title As String) As Integer
        '** create a periodic chart datasets using 
        '** specified date/time formula
        Dim iCount As Integer
        Dim iInstanceCount As Integer
        Dim ChartWeek As Week

        '** find all details
        iCount = 0
        If rtbFormula.Text = "" Then
            SIS.ScanOverlay("Incidents", iOverlay)
        Else
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay("Incidents", iOverlay, "MyFilter")
        End If
        iCount = SIS.GetListSize("Incidents")

        '** create matrix for chart
        ReDim ChartWeek.Days(6)
        For i As Integer = 0 To 6
            ' Hours is allocated here as well because CreateChart writes each day's Timeslot0# to
            ' Timeslot23# values from Hours in both periods.
            ReDim ChartWeek.Days(i).Hours(23) 'not used
            ReDim ChartWeek.Days(i).Months(11)
        Next

        Dim aDate As Date
        For iIndex As Integer = 0 To iCount - 1
            aDate = Nothing
            Try
                SIS.OpenList("Incidents", iIndex)

                If DateAttribute.EndsWith("@") Then
                    '** evaluate formula -use formula to find day and hour
                    aDate = SIS.Evaluate(0, 0, DateAttribute)
                ElseIf DateAttribute.EndsWith("$") Then
                    '** find day and hour from text field
                    Dim dTemp As Date
                    dTemp = Date.Parse(SIS.GetStr(0, 0, DateAttribute))
                    aDate = Date.FromOADate(dTemp.ToOADate)

                Else
                    '** float value - treat as date/time value
                    aDate = Date.FromOADate(SIS.EvaluateFlt(0, 0, DateAttribute))
                End If
            Catch ex As Exception

            End Try

            If aDate = Nothing Then
                iInstanceCount = iInstanceCount + 1
            Else
                '** record instance
                Dim iDay As Integer = aDate.DayOfWeek 'being 0 = Sunday, 1=Monday
                ' Month runs 1 to 12 and the array runs 0 to 11. E.g. a Friday in March adds to
                ' Days(5).Months(2).
                Dim iMonth As Integer = aDate.Month

                ChartWeek.Days(iDay).Months(iMonth - 1) += 1
            End If
        Next

        ' Per-weekday totals across all twelve months.
        Dim MonthSummary() As Double
        ReDim MonthSummary(6)

        For i As Integer = 0 To 6
            For j As Integer = 0 To 11
                MonthSummary(i) = MonthSummary(i) + ChartWeek.Days(i).Months(j)
            Next
        Next

        ' Passes P_YEAR so CreateChart imports the monthly datasets and builds the month themes.
        CreateChart(ChartWeek, MonthSummary, Globals.Period.P_YEAR, txtTitle.Text, "Simple")
        CreatePeriodicYear = iInstanceCount
    End Function

    ''' <summary>
    ''' Reads Earliest, Latest and the single Date/Time fallback for each record through a cursor,
    ''' then applies the optional 24-hour span check and sorts the record into one of four outcomes.
    ''' A record may be spread across hour slots, placed at its fallback time, counted as a problem,
    ''' or dropped. Weights accumulate as fractions in ChartWeek, which is passed to CreateChart
    ''' with "Aoristic" for two-decimal labels. The returned counters drive the warning in
    ''' btnOK_Click.
    ''' </summary>
    Private Function CreateAoristicPeriodic(ByVal Formula As String, ByVal Title As String) As MissingValsStruct
        'creates a Periodic Chart using Aoristic Analysis
        Dim rMissingVals As New MissingValsStruct
        ' Only Hours is allocated because the P_WEEK path of CreateChart and the hour theme read
        ' only Hours.
        Dim ChartWeek As Week
        ReDim ChartWeek.Days(6)
        For i As Integer = 0 To 6
            ReDim ChartWeek.Days(i).Hours(23)
        Next

        Dim sLayer As String = "Incidents"
        If rtbFormula.Text = "" Then
            SIS.ScanOverlay(sLayer, iOverlay)
        Else
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay(sLayer, iOverlay, "MyFilter")
        End If

        ' Setup a cursor straight away
        Dim nCount As Integer = SIS.GetListSize(sLayer)

        ' All three names are the selected column formulas, and each suffix decides how its value
        ' is converted below.
        Dim sEarliestFieldname As String = cboEarliest.Text
        Dim sLatestFieldname As String = cboLatest.Text
        Dim sFallbackFieldname As String = cboDateTime.Text
        Dim bUseCustomFallbackVals As Boolean = chkSingleTime.Checked
        ' The tab-joined order fixes the split positions used below: 0 = Earliest, 1 = Latest, 2 =
        ' fallback.
        Dim sFields As String = sEarliestFieldname & vbTab & sLatestFieldname & vbTab & sFallbackFieldname
        ' Cursor field positions for GetCursorFieldValue, matching the order in sFields.
        Dim nEarliestFieldval As Integer = 0
        Dim nLatestFieldval As Integer = 1
        ' The cursor is opened over the scanned list and moved to the first row. MoveCursor at the
        ' end of each pass advances it once per record.
        SIS.OpenListCursor(sLayer, sLayer, sFields)
        SIS.MoveCursorToBegin(sLayer)
        For i As Integer = 0 To nCount - 1
            'Get Earliest & Latest values as Date / Time values
            Try
                ' One row's three values as a single tab-separated string.
                Dim sRowValues As String = SIS.GetCursorFieldValues(sLayer, vbTab, 0)
                Dim sFieldValues() As String = sRowValues.Split(vbTab.ToCharArray)

                ' Nothing here is Date.MinValue, which becomes part of the span test when a value
                ' is left unset.
                Dim dtEarliest As Date = Nothing
                Dim dtLatest As Date = Nothing

                ' Throughout this loop an OLE Automation value of 0 means "missing", so unset
                ' values stay 0.
                Dim dEarliest As Double = 0
                Dim dLatest As Double = 0

                'Got the earliest time slot
                If sEarliestFieldname.EndsWith("@") Then
                    ' An empty formula result leaves dEarliest at 0, which the checks below treat
                    ' as missing.
                    If String.IsNullOrEmpty(sFieldValues(nEarliestFieldval)) Then
                        'Nothing
                    Else
                        ' For "@" fields the typed value is read from the cursor position rather
                        ' than parsed from the row text.
                        dtEarliest = SIS.GetCursorFieldValue(sLayer, nEarliestFieldval)
                        dEarliest = dtEarliest.ToOADate
                    End If
                ElseIf sEarliestFieldname.EndsWith("$") Then
                    Dim dtAsString As Date
                    ' An empty or unparseable text value throws here. The Catch below counts the
                    ' record as missing.
                    dtAsString = Date.Parse(sFieldValues(0))
                    dEarliest = dtAsString.ToOADate
                    dtEarliest = Date.FromOADate(dEarliest)
                Else
                    ' Val returns 0 for empty or non-numeric text, giving OA day zero rather than
                    ' Nothing. The check below treats the 0 as missing.
                    dEarliest = Val(sFieldValues(0))
                    dtEarliest = Date.FromOADate(dEarliest)
                End If

                'Got the latest offence time
                If sLatestFieldname.EndsWith("@") Then
                    ' Same rule as for Earliest: an empty Latest formula value leaves dLatest at
                    ' 0.
                    If String.IsNullOrEmpty(sFieldValues(nLatestFieldval)) Then
                        'Nothing
                    Else
                        dtLatest = SIS.GetCursorFieldValue(sLayer, nLatestFieldval)
                        dLatest = dtLatest.ToOADate
                    End If
                ElseIf sLatestFieldname.EndsWith("$") Then
                    Dim dTemp As Date
                    ' An empty or unparseable Latest text throws. The Catch below counts the
                    ' record as having missing Earliest/Latest values.
                    dTemp = Date.Parse(sFieldValues(1))
                    dLatest = dTemp.ToOADate
                    dtLatest = Date.FromOADate(dLatest)
                Else
                    ' Val turns empty or non-numeric text into 0, which is then treated as a
                    ' missing Latest value.
                    dLatest = val(sFieldValues(1))
                    dtLatest = Date.FromOADate(dLatest)
                End If

                'Got the single date/time column fallback value
                Dim dFallback As Double = val(sFieldValues(2))
                ' A text column holds the date as text, read as the Earliest and Latest ones are.
                Dim dtFallback As Date
                ' For a "$" fallback column a successful TryParse replaces the Val result.
                ' Otherwise dFallback keeps the number Val found.
                If sFallbackFieldname.EndsWith("$") AndAlso Date.TryParse(sFieldValues(2), dtFallback) Then dFallback = dtFallback.ToOADate

                ' E.g. Earliest Mon 22:00 and Latest Tue 03:00 give 5 hours. A reversed pair gives
                ' a negative span.
                Dim tConsideredTimeSpan As TimeSpan = dtLatest.Subtract(dtEarliest)

                ' With the 24-hour box checked, spans over 24 hours skip every branch and no
                ' counter changes. Negative spans still pass, because their TotalHours is below
                ' 24, and they reach the reversed-order branch.
                If chkTimeSpan24.Checked = False Or (chkTimeSpan24.Checked = True And tConsideredTimeSpan.TotalHours <= 24) Then
                    'apply 24 hour filter OR TimeSpan is valid
                    'carry on
                    If dEarliest = 0 Or dLatest = 0 Then
                        'at least one value missing
                        If bUseCustomFallbackVals = True Then
                            'fallback values are to be used
                            If String.IsNullOrEmpty(sFieldValues(2)) Then
                                'fallback value is missing too
                                rMissingVals.mnNumMissingFallbackVals += 1
                            Else
                                'calculate aoristic periodic values with singleDateTime fallback value
                                CalcPeriodicValues(dEarliest, dLatest, ChartWeek, dFallback)
                            End If
                        Else
                            'no fallback option
                            'Increment the Missing Values count
                            rMissingVals.mnNumMissingEarliestLatestVals += 1
                        End If
                    ElseIf dLatest < dEarliest Then
                        'Latest Offence Time is earlier than Earliest Offence Time
                        If bUseCustomFallbackVals = True Then
                            'fallback values are to be used
                            If String.IsNullOrEmpty(sFieldValues(2)) Then
                                'fallback value is missing too
                                rMissingVals.mnNumMissingFallbackVals += 1
                            Else
                                'calculate aoristic periodic values with singleDateTime fallback value
                                CalcPeriodicValues(dEarliest, dLatest, ChartWeek, dFallback)
                            End If
                        Else
                            'no fallback options
                            'Increment the Missing Values count
                            rMissingVals.mnNumLatestPriorToEarliestVals += 1
                        End If

                    Else
                        ' Both ends are present and in order. dFallback is passed along but is
                        ' only used when an end is missing or the pair is reversed.
                        CalcPeriodicValues(dEarliest, dLatest, ChartWeek, dFallback)
                    End If
                End If
            Catch
                ' Any exception in the row, such as a failed Date.Parse or a missing split
                ' position, is counted as a missing Earliest/Latest value.
                rMissingVals.mnNumMissingEarliestLatestVals += 1
            End Try
            ' Sits outside the Try so the cursor still moves on after a bad row, keeping rows
            ' matched with the loop count.
            SIS.MoveCursor(sLayer, 1)
        Next

        ' Day totals are sums of fractional weights, so they can be non-integers, e.g. 4.5.
        Dim Summary() As Double
        ReDim Summary(6)

        For i As Integer = 0 To 6
            For j As Integer = 0 To 23
                Summary(i) = Summary(i) + ChartWeek.Days(i).Hours(j)
            Next
        Next


        ' "Aoristic" sets two decimal places in the label themes, and because that rounding is
        ' above zero the hour labels are drawn at 45 degrees.
        CreateChart(ChartWeek, Summary, Globals.Period.P_WEEK, txtTitle.Text, "Aoristic")
        CreateAoristicPeriodic = rMissingVals

    End Function

    ''' <summary>
    ''' Starts a new drawing and imports four dataset files, at positions 0 to 3, from
    ''' GetBdsSourceFolder: Frame, Days, the bar dataset and the slot label dataset. It sets the
    ''' title, then writes values into items found by formula queries: weekday-by-slot bars, day
    ''' label items with totals and hourly values, and per-slot totals and means. Themes are built
    ''' and inserted last, after every item value has been written, because the slot and day theme
    ''' builders sort the arrays they receive.
    ''' </summary>
    Private Sub CreateChart(ByVal ChartWeek As Week, ByVal Summary() As Double, ByVal Period As Integer, _
                            ByVal Title As String, ByVal ChartType As String)
        'Creates the Day / Hour Totals charts
        'Create the datasets and add them to the current document

        Dim DatasetFolder As String = GetBdsSourceFolder()
        Dim TimesBDS As String = ""
        Dim HoursBDS As String = ""
        Dim Timespan(,) As Integer

        ' P_WEEK builds the 24-hour chart and P_YEAR the 12-month chart.
        Select Case Period
            Case Globals.Period.P_WEEK
                ' HoursBDS carries its own leading backslash and TimesBDS does not. The joins
                ' below add "\" only for TimesBDS, so both resolve to folder\file.
                HoursBDS = "\Hours.bds"
                TimesBDS = "Times.bds"
                ReDim Timespan(6, 24)

            Case Globals.Period.P_YEAR
                HoursBDS = "\MonthlyTotals.bds"
                TimesBDS = "Months.bds"
                ReDim Timespan(6, 12)
        End Select

        With SIS
            'Import the Component Datasets - Background, Axis and Bars
            'DAY LABELS
            '*********************************
            .SwdNew()
            ' The position is written as n - 1 to give zero-based position 0. The SetStr and
            ' SetFlt calls that follow use the same index to style and name that dataset.
            .ImportDataset(DatasetFolder & "\Frame.bds", 1 - 1)
            '+++
            .SetStr(5, 0, "_pen$", "Black")
            .SetFlt(5, 0, "GPointScaleOverride#", 0)
            .SetStr(5, 0, "_name$", "Frame")

            'HOURLY SUMMARY - 7 Timeslots
            '*********************************
            .ImportDataset(DatasetFolder & "\Days.bds", 2 - 1)
            '+++

            .SetStr(5, 1, "_pen$", "Black")
            .SetFlt(5, 1, "GPointScaleOverride#", 0)
            .SetStr(5, 1, "_name$", "Days")
            ' Adds 24 schema columns, Timeslot0# to Timeslot23#, then stores the schema and
            ' applies it at index 1. The day label items need these columns for the hourly values
            ' written later.
            For i As Integer = 0 To 23
                .SetStr(12, i, "_description$", "Time_Slot_" & i.ToString)
                .SetStr(12, i, "_formula$", "Timeslot" & i.ToString & "#")
            Next

            .StoreSchema("Days")
            .SetOverlaySchema(1, "Days")

            'CREATE YEAR/WEEK BARS DATASET
            '****************************************
            .ImportDataset(DatasetFolder & "\" & TimesBDS, 3 - 1)
            .SetStr(5, 2, "_pen$", "Black")
            .SetFlt(5, 2, "GPointScaleOverride#", 0)

            .SetStr(5, 2, "_name$", "Times")

            'CREATE TIME SLOT (HOUR/MONTH) LABEL
            '****************************************
            .ImportDataset(DatasetFolder & HoursBDS, 4 - 1)
            .SetStr(5, 3, "_pen$", "Black")
            .SetFlt(5, 3, "GPointScaleOverride#", 0)

            .SetStr(5, 3, "_name$", "Hours")

            '** update title
            .CreatePropertyFilter("PhotoFilter", "Prompt$='Title'")
            ' The title text is set only when the filter matches exactly one item whose Prompt$ is
            ' 'Title'.
            If .ScanOverlay("Title", 0, "PhotoFilter") = 1 Then
                .SetListStr("Title", "_text$", Title)
            End If

            .ZoomExtent()
        End With

        'first we setup the titles for the layers...

        Dim LayerID As Integer = SIS.GetInt(5, 1, "_nDataset&")
        Dim TimeSlotID As Integer = SIS.GetInt(5, 2, "_nDataset&")
        Dim DayID As Integer = SIS.GetInt(5, 3, "_nDataset&")
        Dim SQL As String = ""
        For i As Integer = 0 To 6
            ' With vbSunday as the first day, i = 0 gives Sunday, matching the DayOfWeek indices.
            ' Names follow the current culture and are upper-cased, e.g. "MONDAY", for the Day$
            ' match.
            Dim Day As String = WeekdayName(i + 1, , vbSunday).ToUpper
            'Day Labels
            If Period = Globals.Period.P_WEEK Then
                For ii As Integer = 0 To 23
                    ' TimeSlot& is 1-based. E.g. Monday hour 0 opens the item "TimeSlot&=1 and
                    ' Day$='MONDAY'".
                    SQL = "TimeSlot&=" & CStr(ii + 1) & " and Day$='" & Day & "'"
                    SIS.OpenFormulaItem(TimeSlotID, SQL)
                    SIS.SetFlt(0, 0, "Incidents#", ChartWeek.Days(i).Hours(ii))
                    SIS.UpdateItem()

                Next
            ElseIf Period = Globals.Period.P_YEAR Then
                ' Month Slots
                For ii As Integer = 0 To 11
                    SQL = "TimeSlot&=" & CStr(ii + 1) & " and Day$='" & Day & "'"
                    SIS.OpenFormulaItem(TimeSlotID, SQL)
                    SIS.SetFlt(0, 0, "Incidents#", ChartWeek.Days(i).Months(ii))
                    SIS.UpdateItem()
                Next
            End If

            '** day labels
            SQL = "TimeSlot&=0 and Day$='" & Day & "'"
            SIS.OpenFormulaItem(LayerID, SQL)
            SIS.SetFlt(0, 0, "Incidents#", Summary(i))
            ' IncidentCount is written in every mode, although only CalcPeriodicValues increments
            ' it.
            SIS.SetInt(0, 0, "NumIncidents&", IncidentCount(i))
            ' Hourly values are written even for P_YEAR, which works because CreatePeriodicYear
            ' also allocates Hours.
            For e As Integer = 0 To 23
                SIS.SetFlt(0, 0, "Timeslot" & e.ToString & "#", ChartWeek.Days(i).Hours(e))
            Next
            SIS.UpdateItem()

        Next

        ' Under Option Strict Off the Object returned by IIf converts to Integer: 2 decimals for
        ' fractional aoristic weights, 0 for whole counts.
        Dim iRounding As Integer = IIf(ChartType = "Aoristic", 2, 0)

        If Period = Globals.Period.P_WEEK Then
            'hour slot totals
            For i As Integer = 0 To 23

                '** day labels
                Dim timeTotal As Decimal = 0
                ' Total for one hour slot across all seven days, e.g. 1 + 0 + 2 + 0 + 3 + 1 + 0 =
                ' 7.
                For iTotal As Integer = 0 To 6
                    timeTotal = timeTotal + ChartWeek.Days(iTotal).Hours(i)
                Next
                ' The slot label dataset holds one item keyed by TimeSlot& for totals and another
                ' keyed by MeanTimeSlot& for means.
                SQL = "TimeSlot&=" & CStr(i + 1)
                SIS.OpenFormulaItem(DayID, SQL)
                SIS.SetFlt(0, 0, "Incidents#", timeTotal)
                SIS.UpdateItem()
                SQL = "MeanTimeSlot&=" & CStr(i + 1)
                SIS.OpenFormulaItem(DayID, SQL)
                ' The mean is taken over the seven weekdays, e.g. a total of 7 gives 1.
                SIS.SetFlt(0, 0, "MeanIncidents#", timeTotal / 7)
                SIS.UpdateItem()

            Next


            'Create themes
            'TimeSlots
            CreateHourSlotsTheme(ChartWeek)
            ' Each Create*Theme call stores a theme by name, so it must run before the
            ' InsertOverlayTheme call that names it.
            SIS.InsertOverlayTheme(2, "Time Slots", 0)
            'created the label theme for each hour total - Day
            CreateHourSlotsLabelTheme(iRounding)
            SIS.InsertOverlayTheme(2, "Incidents per Hour", 0)
            '
            CreateDaysTheme(Summary)
            SIS.InsertOverlayTheme(1, "Daily", 0)
            CreateDayLabelTheme(iRounding)
            SIS.InsertOverlayTheme(1, "Incidents per Day", 0)
            ' These two themes were stored by CreateDayLabelTheme, under the same names used here.
            SIS.InsertOverlayTheme(3, "Incidents Average per Time Slot", 0)
            SIS.InsertOverlayTheme(3, "Incidents Total per Time Slot", 0)

        ElseIf Period = Globals.Period.P_YEAR Then

            'month slot totals
            For i As Integer = 0 To 11

                '** day labels
                Dim timeTotal As Decimal = 0
                ' Same total-then-mean pattern as the hour slots, over 12 months.
                For iTotal As Integer = 0 To 6
                    timeTotal = timeTotal + ChartWeek.Days(iTotal).Months(i)
                Next
                SQL = "TimeSlot&=" & CStr(i + 1)
                SIS.OpenFormulaItem(DayID, SQL)
                SIS.SetFlt(0, 0, "Incidents#", timeTotal)
                SIS.UpdateItem()
                SQL = "MeanTimeSlot&=" & CStr(i + 1)
                SIS.OpenFormulaItem(DayID, SQL)
                SIS.SetFlt(0, 0, "MeanIncidents#", timeTotal / 7)
                SIS.UpdateItem()

            Next


            'Create themes
            'monthslots
            CreateMonthSlotsTheme(ChartWeek)
            SIS.InsertOverlayTheme(2, "Month Slots", 0)
            'created the label theme for each month total - Day
            CreateMonthSlotsLabelTheme()
            SIS.InsertOverlayTheme(2, "Incidents per Month", 0)
            '
            CreateDaysTheme(Summary)
            SIS.InsertOverlayTheme(1, "Daily", 0)
            CreateDayLabelTheme(iRounding)
            SIS.InsertOverlayTheme(1, "Incidents per Day", 0)
            SIS.InsertOverlayTheme(3, "Incidents Average per Time Slot", 0)
            SIS.InsertOverlayTheme(3, "Incidents Total per Time Slot", 0)

        End If

    End Sub

    ''' <summary>
    ''' Builds a three-band range theme on Incidents#. Sorting each day's Hours ascending makes
    ''' element 0 the day's minimum and element 23 its maximum, and the bands start at Minimum,
    ''' Minimum + Range and Minimum + 2 × Range. E.g. minimum 0 and maximum 9 give breaks at 0, 3
    ''' and 6. The sort reorders the Hours arrays of the Week it is given.
    ''' </summary>
    Private Sub CreateHourSlotsTheme(ByVal ChartWeek As Week)
        'find the theme
        Dim Minimum As Double = ChartWeek.Days(0).Hours(0)
        Dim Maximum As Double = 0
        For i As Integer = 0 To 6
            Array.Sort(ChartWeek.Days(i).Hours)
            If ChartWeek.Days(i).Hours(0) < Minimum Then Minimum = ChartWeek.Days(i).Hours(0)
            If ChartWeek.Days(i).Hours(23) > Maximum Then Maximum = ChartWeek.Days(i).Hours(23)
        Next
        Dim Range As Double = (Maximum - Minimum) / 3

        SIS.CreateRangeTheme("Incidents#", 3)
        SIS.SetFlt(14, 0, "_value#", Minimum)
        SIS.SetFlt(14, 1, "_value#", Minimum + Range)
        SIS.SetFlt(14, 2, "_value#", Minimum + Range * 2)

        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
        ' Stored under "Time Slots", the name CreateChart inserts next.
        SIS.StoreTheme("Time Slots")
    End Sub
    ''' <summary>
    ''' Sorts Summary ascending, so Summary(0) is the smallest and Summary(6) the largest day total.
    ''' E.g. totals from 5 to 20 give breaks at 5, 10 and 15. The sort reorders the caller's array,
    ''' which CreateChart has already written into the day items.
    ''' </summary>
    Private Sub CreateDaysTheme(ByVal Summary() As Double)
        'find the theme
        Array.Sort(Summary)
        Dim Minimum As Double = Summary(0)
        Dim Range As Double = (Summary(6) - Minimum) / 3

        SIS.CreateRangeTheme("Incidents#", 3)
        SIS.SetFlt(14, 0, "_value#", Minimum)
        SIS.SetFlt(14, 1, "_value#", Minimum + Range)
        SIS.SetFlt(14, 2, "_value#", Minimum + Range * 2)

        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
        SIS.StoreTheme("Daily")
    End Sub
    ''' <summary>
    ''' Same banding as the hour slots, using Months elements 0 and 11 as each day's minimum and
    ''' maximum after the sort.
    ''' </summary>
    Private Sub CreateMonthSlotsTheme(ByVal ChartWeek As Week)
        'find the theme
        Dim Minimum As Double = ChartWeek.Days(0).Months(0)
        Dim Maximum As Double = 0
        For i As Integer = 0 To 6
            Array.Sort(ChartWeek.Days(i).Months)
            If ChartWeek.Days(i).Months(0) < Minimum Then Minimum = ChartWeek.Days(i).Months(0)
            If ChartWeek.Days(i).Months(11) > Maximum Then Maximum = ChartWeek.Days(i).Months(11)
        Next
        Dim Range As Double = (Maximum - Minimum) / 3

        SIS.CreateRangeTheme("Incidents#", 3)
        SIS.SetFlt(14, 0, "_value#", Minimum)
        SIS.SetFlt(14, 1, "_value#", Minimum + Range)
        SIS.SetFlt(14, 2, "_value#", Minimum + Range * 2)

        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
        SIS.StoreTheme("Month Slots")
    End Sub

    ''' <summary>
    ''' Rounding goes into the format, e.g. 2 gives "FormatFlt(Incidents#,'%.2f')". Labels with
    ''' decimals are rotated 45 degrees, and whole-number labels stay level.
    ''' </summary>
    Private Sub CreateHourSlotsLabelTheme(ByVal Rounding As Integer)
        SIS.CreateLabelTheme("FormatFlt(Incidents#,'%." & Rounding & "f')")
        SIS.SetStr(13, 0, "_title$", "Incidents per Hour")
        SIS.SetInt(13, 0, "_point_height&", 10)
        ' For an Integer argument, Nothing is 0.
        SIS.SetInt(13, 0, "_bFixed&", Nothing)

        'now set the position to be angled... 
        If Rounding > 0 Then
            SIS.SetStr(13, 0, "_rotationFormula$", "45")
        Else
            SIS.SetStr(13, 0, "_rotationFormula$", "0")
        End If

        SIS.SetInt(13, 0, "_text_alignV&", 72)
        SIS.SetInt(13, 0, "_text_alignH&", 6)
        SIS.StoreTheme("Incidents per Hour")
    End Sub
    Private Sub CreateMonthSlotsLabelTheme()
        SIS.CreateLabelTheme("FormatFlt(Incidents#,'%.0f')")
        SIS.SetStr(13, 0, "_title$", "Incidents per Month")
        SIS.SetInt(13, 0, "_point_height&", 10)
        SIS.SetInt(13, 0, "_bFixed&", Nothing)

        SIS.SetStr(13, 0, "_rotationFormula$", "0")
        SIS.SetInt(13, 0, "_text_alignV&", 72)
        SIS.SetInt(13, 0, "_text_alignH&", 6)
        SIS.StoreTheme("Incidents per Month")
    End Sub

    ''' <summary>
    ''' Stores three label themes: Incidents# for each day, MeanIncidents# for slot means, and
    ''' Incidents# again for slot totals. The name passed to StoreTheme, not the _title$ text, is
    ''' what CreateChart uses to insert them.
    ''' </summary>
    Private Sub CreateDayLabelTheme(ByVal Rounding As Integer)
        SIS.CreateLabelTheme("FormatFlt(Incidents#,'%." & Rounding & "f')")
        SIS.SetStr(13, 0, "_title$", "Incidents per Day")
        SIS.SetInt(13, 0, "_point_height&", 10)
        SIS.SetInt(13, 0, "_bFixed&", Nothing)
        SIS.SetStr(13, 0, "_rotationFormula$", "0")
        SIS.SetInt(13, 0, "_text_alignV&", Nothing)
        SIS.SetInt(13, 0, "_text_alignH&", Nothing)
        SIS.StoreTheme("Incidents per Day")

        SIS.CreateLabelTheme("FormatFlt(MeanIncidents#,'%." & Rounding & "f')")
        SIS.SetStr(13, 0, "_title$", "Incidents Average per TimeSlot")
        SIS.SetInt(13, 0, "_point_height&", 10)
        SIS.SetInt(13, 0, "_bFixed&", Nothing)
        SIS.SetStr(13, 0, "_rotationFormula$", "45")
        SIS.SetInt(13, 0, "_text_alignV&", 72)
        SIS.SetInt(13, 0, "_text_alignH&", 6)
        SIS.StoreTheme("Incidents Average per Time Slot")

        SIS.CreateLabelTheme("FormatFlt(Incidents#,'%." & Rounding & "f')")
        SIS.SetStr(13, 0, "_title$", "Incidents Total per Time Slot")
        SIS.SetInt(13, 0, "_point_height&", 10)
        SIS.SetInt(13, 0, "_bFixed&", Nothing)
        SIS.SetStr(13, 0, "_rotationFormula$", "45")
        SIS.SetInt(13, 0, "_text_alignV&", 72)
        SIS.SetInt(13, 0, "_text_alignH&", 6)
        SIS.StoreTheme("Incidents Total per Time Slot")

    End Sub

    ''' <summary>
    ''' The aoristic option is available only for weekly charts. Leaving Weekly forces Single mode
    ''' and disables the Earliest, Latest and fallback controls.
    ''' </summary>
    Private Sub optWeekly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optWeekly.CheckedChanged
        If optWeekly.Checked Then
            optAoristic.Enabled = True

        Else
            optAoristic.Enabled = False
            optSingle.Checked = True
            cboEarliest.Enabled = False
            cboLatest.Enabled = False
            chkSingleTime.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Either puts one whole count at the fallback's weekday and hour, or spreads the
    ''' Earliest–Latest window across hour slots. The window case rounds the ends outward to whole
    ''' hours and adds the weight 1/N to each covered slot, where N is the number of hours in the
    ''' rounded span. It also increments IncidentCount once for each day touched. If an end is
    ''' missing or reversed and the fallback box is clear, nothing is added.
    ''' </summary>
    Private Sub CalcPeriodicValues(ByVal dEarliest As Double, ByVal dLatest As Double, ByVal ChartWeek As Week, ByVal dFallback As Double)
        'Called once the validity of the Both / either Earliest or Latest Offence Time Fields,
        'determines whether the Single Date Time value should be used as a fallback value

        If dEarliest = 0 Or dLatest = 0 Or dLatest < dEarliest Then
            'use the single date / time column value instead
            If chkSingleTime.Checked = True Then
                'use the Single Date / Time Value
                Dim dtFallback As Date
                ' The fallback is converted from its unrounded OLE Automation value, so the
                ' original hour decides the slot.
                dtFallback = Date.FromOADate(dFallback)
                dFallback = RoundDown(dFallback, 1 / 24)
                'now find where it belongs
                Dim iFallbackDay As Integer = dtFallback.DayOfWeek
                ' E.g. a fallback on Wednesday at 09:40 adds 1 to Days(3).Hours(9).
                Dim iFallbackHour As Integer = dtFallback.Hour
                ChartWeek.Days(iFallbackDay).Hours(iFallbackHour) += 1
                Exit Sub
            End If
        Else

            ' Built from the unrounded values, so the hour indices used below are the recorded
            ' hours.
            Dim dtEarliest As Date = Date.FromOADate(dEarliest)
            Dim dtLatest As Date = Date.FromOADate(dLatest)

            'Firstly ROUND dEarliest DOWN to nearest hour
            Dim dOneHour As Double = 1 / 24

            dEarliest = RoundDown(dEarliest, dOneHour)

            dLatest = RoundUp(dLatest, dOneHour)

            Dim iDayOfWeek As Integer
            Dim iHour As Integer

            ' The span is in days, so multiplying by 24 below gives hours. E.g. 0.125 days is 3
            ' hours, a weight of 0.333333.
            Dim dConsiderationPeriod As Double = dLatest - dEarliest
            Dim iIntendTimeWithinTimeslot As Integer = 0
            'see if the earliest / latest occurred in same hour slot on different days
            'if so Number of hours in Consideration Time Period is reduced by 1 (to account for 
            'the fact that We will be assigning values to the latest time slot separately)
            If dtEarliest.Hour = dtLatest.Hour And dConsiderationPeriod >= 1 Then
                ' Removes one hour from N when both ends share an hour-of-day and the span is a
                ' day or more, because the loop for the latest day then stops one hour early.
                iIntendTimeWithinTimeslot = 1
            Else : iIntendTimeWithinTimeslot = 0
            End If
            'Calculate the Weighted Value for this latest offence
            'Weighted value = 1 / N where N is number of timeslots in the TimePeriod = (latest - earliest) * 24 
            Dim dWeightedValue As Double = Math.Round(1 / (dConsiderationPeriod * 24 - iIntendTimeWithinTimeslot), 6)

            ' Under one day, the window lies on one calendar day or crosses a single midnight.
            If dConsiderationPeriod < 1 Then
                'Incident on same day or immediately following day
                If dtEarliest.DayOfWeek = dtLatest.DayOfWeek Then
                    'Incident in a single day
                    iDayOfWeek = dtEarliest.DayOfWeek
                    ' Both ends are inclusive. E.g. 13:10 to 15:50 adds the weight to hours 13, 14
                    ' and 15.
                    For iHour = dtEarliest.Hour To dtLatest.Hour
                        ChartWeek.Days(iDayOfWeek).Hours(iHour) += dWeightedValue
                    Next

                    IncidentCount(iDayOfWeek) += 1

                Else
                    'Incident over 2 consecutive days
                    Dim iDayOfTheEarliestWeek As Integer
                    Dim iDayOfTheLatestWeek As Integer
                    iDayOfTheEarliestWeek = dtEarliest.DayOfWeek
                    iDayOfTheLatestWeek = dtLatest.DayOfWeek

                    ' Across midnight, e.g. Mon 22:30 to Tue 01:15 fills Monday hours 22 and 23,
                    ' then Tuesday hours 0 and 1.
                    For iHour = dtEarliest.Hour To 23
                        ChartWeek.Days(iDayOfTheEarliestWeek).Hours(iHour) += dWeightedValue
                    Next

                    For iHour = 0 To dtLatest.Hour
                        ChartWeek.Days(iDayOfTheLatestWeek).Hours(iHour) += dWeightedValue
                    Next
                    ' Both touched days are counted once each.
                    IncidentCount(iDayOfTheEarliestWeek) += 1
                    IncidentCount(iDayOfTheLatestWeek) += 1
                End If
            Else
                'start off by calculating the hours for the latest day and for the earliest day
                Dim iDayOfTheEarliestWeek As Integer
                Dim iDayOfTheLatestWeek As Integer
                iDayOfTheEarliestWeek = dtEarliest.DayOfWeek
                iDayOfTheLatestWeek = dtLatest.DayOfWeek

                'calculate the percentage for the latest offence time hour for the latest day
                For iHour = dtEarliest.Hour To 23
                    ChartWeek.Days(iDayOfTheEarliestWeek).Hours(iHour) += dWeightedValue
                Next
                ' The subtraction stops one hour short on the latest day when the ends share an
                ' hour-of-day, matching the smaller N.
                For iHour = 0 To dtLatest.Hour - iIntendTimeWithinTimeslot
                    ChartWeek.Days(iDayOfTheLatestWeek).Hours(iHour) += dWeightedValue
                Next
                IncidentCount(iDayOfTheEarliestWeek) += 1
                IncidentCount(iDayOfTheLatestWeek) += 1
                'now calculate what to add for each hour slot on the days in between
                If Int(dtLatest.ToOADate) - Int(dEarliest) = 2 Then
                    'observed Time Period Covers 3 days (oldest, newest and one day in between)
                    Dim dtSingleCalendarDay As Date = Date.FromOADate(dEarliest + 1)
                    ' Int of an OLE Automation date is its calendar-day number, so a difference of
                    ' 2 means exactly one day lies between. E.g. Monday to Wednesday fills all 24
                    ' hours of Tuesday.
                    Dim iBetweenDayOfWeek As Integer = dtSingleCalendarDay.DayOfWeek
                    'find what should be the percentage for each day in between
                    For iHour = 0 To 23
                        ChartWeek.Days(iBetweenDayOfWeek).Hours(iHour) += dWeightedValue
                    Next
                    IncidentCount(iBetweenDayOfWeek) += 1
                Else
                    'observed Time Period Covers MORE than 3 days (oldest, newest and more than one day in between)
                    For i As Integer = Int(dEarliest) + 1 To Int(dtLatest.ToOADate) - 1
                        ' Covers each calendar day strictly between the ends. When the ends fall
                        ' on consecutive days the range is empty, e.g. day 100 + 1 to 101 - 1, and
                        ' no middle day is added.
                        Dim dtSingleCalendarDay As Date = Nothing
                        Dim iBetweenDayOfWeek As Integer = 0
                        Dim iHourIndex As Integer = 0

                        For iHourIndex = 0 To 23
                            dtSingleCalendarDay = Date.FromOADate(i)
                            iBetweenDayOfWeek = dtSingleCalendarDay.DayOfWeek
                            'Add the single hour percentage value to 
                            ChartWeek.Days(iBetweenDayOfWeek).Hours(iHourIndex) += dWeightedValue
                        Next
                        ' Each middle day is counted once, after its 24 slots have been filled.
                        IncidentCount(iBetweenDayOfWeek) += 1
                    Next
                End If
            End If
        End If
    End Sub


#End Region

#Region "Structures"
    ''' <summary>
    ''' The three problem counters returned from CreateAoristicPeriodic and reported by btnOK_Click.
    ''' IsEmpty is True only when all three are zero.
    ''' </summary>
    Private Structure MissingValsStruct
        Dim mnNumMissingEarliestLatestVals As Integer
        Dim mnNumLatestPriorToEarliestVals As Integer
        Dim mnNumMissingFallbackVals As Integer
        Function IsEmpty() As Boolean
            If mnNumLatestPriorToEarliestVals = 0 And mnNumMissingEarliestLatestVals = 0 And mnNumMissingFallbackVals = 0 Then
                Return True
            End If
            Return False
        End Function
    End Structure
#End Region

End Class
