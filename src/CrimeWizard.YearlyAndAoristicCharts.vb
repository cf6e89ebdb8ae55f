' Counts incidents from a SIS overlay into a seven-day Week structure, then hands per-day totals
' to CreateChart. CreatePeriodicYear buckets each incident by weekday and month from one date
' attribute. CreateAoristicPeriodic reads start, end and fallback fields through a cursor and
' spreads each incident over hour slots via CalcPeriodicValues. Both scan into the shared
' "Incidents" list, filtered through "MyFilter" when rtbFormula holds text. The theme helpers
' build range or label themes on SIS and store them by name, and the preview page handler picks
' which builder runs from the option buttons.
Option Explicit On
Imports Cadcorp.SIS.GisLink.Library
Imports Divelements.WizardFramework

Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

#Region "Private Methods"
    Private Enum Period
        P_WEEK
        P_YEAR
    End Enum
    ''' <summary>
    ''' Sorts each day's Months array in place, so month order is lost after this call. The band
    ''' range runs from the smallest count in any day to the largest, and the maximum starts at 0
    ''' because counts are never negative.
    ''' </summary>
    Private Sub CreateMonthSlotsTheme(ByVal ChartWeek As Week)
        Dim dMinOverall As Double, dMaxOverall As Double
        Dim dValue As Double, iDay As Integer
        dMinOverall = ChartWeek.Days(0).Months(0)
        dMaxOverall = 0.0
        For iDay = 0 To 6
            System.Array.Sort(ChartWeek.Days(iDay).Months)
            If ChartWeek.Days(iDay).Months(0) < dMinOverall Then
                dMinOverall = ChartWeek.Days(iDay).Months(0)
            End If
            If ChartWeek.Days(iDay).Months(11) > dMaxOverall Then
                dMaxOverall = ChartWeek.Days(iDay).Months(11)
            End If
        Next
        ' Splits the range into three equal bands. For example, min 2 and max 14 give a width of 4
        ' and thresholds 2, 6 and 10, shaded green, orange and red.
        dValue = (dMaxOverall - dMinOverall) / 3  ' make three bands
        SIS.CreateRangeTheme("Incidents#", 3)
        SIS.SetFlt(14, 0, "_value#", dMinOverall)
        SIS.SetFlt(14, 1, "_value#", dMinOverall + dValue)
        SIS.SetFlt(14, 2, "_value#", dMinOverall + (dValue * 2))
        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")
        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")
        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")
        SIS.StoreTheme("Month Slots")
    End Sub

    ''' <summary>
    ''' Builds nothing in preview mode. Rounding sets the decimals in the label format, so 2 gives
    ''' '%.2f', and any decimals tilt labels 45 degrees so longer text fits.
    ''' </summary>
    Private Sub CreateHourSlotsLabelTheme(ByVal Rounding As Integer, ByVal bSWDPreView As Boolean)
        If (bSWDPreView = False) Then
            SIS.CreateLabelTheme("FormatFlt(Incidents#,'%." & Rounding & "f')")
            SIS.SetStr(13, 0, "_title$", "Incidents per Hour")
            SIS.SetInt(13, 0, "_point_height&", 10)
            SIS.SetInt(13, 0, "_bFixed&", 0)
            If Rounding > 0 Then
                SIS.SetStr(13, 0, "_rotationFormula$", "45")
            Else
                SIS.SetStr(13, 0, "_rotationFormula$", "")
            End If
            SIS.SetInt(13, 0, "_text_alignV&", 72)
            SIS.SetInt(13, 0, "_text_alignH&", 6)
            SIS.StoreTheme("Incidents per Hour")
        End If
    End Sub

    ''' <summary>
    ''' Always builds the theme, unlike the hour and day variants, and labels are whole numbers
    ''' since month slots hold plain counts.
    ''' </summary>
    Private Sub CreateMonthSlotsLabelTheme()
        SIS.CreateLabelTheme("FormatFlt(Incidents#,'%.0f')")
        SIS.SetStr(13, 0, "_title$", "Incidents per Month")
        SIS.SetInt(13, 0, "_point_height&", 10)
        SIS.SetInt(13, 0, "_bFixed&", 0)
        SIS.SetStr(13, 0, "_rotationFormula$", "")
        SIS.SetInt(13, 0, "_text_alignV&", 72)
        SIS.SetInt(13, 0, "_text_alignH&", 6)
        SIS.StoreTheme("Incidents per Month")
    End Sub
    ''' <summary>
    ''' Skipped in preview mode. It uses zero alignment codes, unlike the hour and month label
    ''' themes.
    ''' </summary>
    Private Sub CreateDayLabelTheme(ByVal Rounding As Integer, ByVal bSWDPreView As Boolean)
        If (bSWDPreView = False) Then
            SIS.CreateLabelTheme("FormatFlt(Incidents#,'%." & Rounding & "f')")
            SIS.SetStr(13, 0, "_title$", "Incidents per Day")
            SIS.SetInt(13, 0, "_point_height&", 10)
            SIS.SetInt(13, 0, "_bFixed&", 0)
            SIS.SetStr(13, 0, "_rotationFormula$", "")
            SIS.SetInt(13, 0, "_text_alignV&", 0)
            SIS.SetInt(13, 0, "_text_alignH&", 0)
            SIS.StoreTheme("Incidents per Day")
        End If
    End Sub


    Private Sub CreatePeriodicYear(ByVal DateAttribute As String, ByVal Title As String)

        ' An empty formula scans the whole overlay, and any other text becomes the property filter
        ' the scan goes through.
        If rtbFormula.Text = "" Then
            SIS.ScanOverlay("Incidents", iOverlay, "", "")
        Else
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay("Incidents", iOverlay, "MyFilter", "")
        End If
        Dim ListSize As Integer = SIS.GetListSize("Incidents")

        ' Load Weekly Incident count into memory
        Dim ChartWeek As Week
        Dim iDay As Integer
        ' ReDim bounds are inclusive, so this gives 7 days, each with 24 hour slots and 12 month
        ' slots.
        ReDim ChartWeek.Days(6)
        For iDay = 0 To 6
            ReDim ChartWeek.Days(iDay).Hours(23)
            ReDim ChartWeek.Days(iDay).Months(11)
        Next iDay

        Dim li As Integer
        For li = 0 To ListSize - 1

            Try
                SIS.OpenList("Incidents", li)

                ' The attribute is evaluated as a number and read as an OLE Automation date, whose
                ' fractional part is the time of day. An item that fails here is skipped silently
                ' by the empty Catch.
                Dim dt As DateTime = DateTime.FromOADate(SIS.EvaluateFlt(0, 0, DateAttribute))

                ' DayOfWeek runs from Sunday = 0 to Saturday = 6, so day index 0 is Sunday
                ' throughout the Week arrays.
                Dim ChartDay As Integer = dt.DayOfWeek
                Dim ChartMonth As Integer = dt.Month

                ' Month is 1 to 12, so subtracting one maps it onto the 0 to 11 slots.
                ChartWeek.Days(ChartDay).Months(ChartMonth - 1) += 1
            Catch ex As Exception
            End Try
        Next li

        ' Compute list of totals as we want it for display
        Dim Chartincidents(6) As Double
        Dim iMonth As Integer
        ' Each weekday total is the sum of its twelve month slots, which equals the number of
        ' incidents counted for that weekday.
        For iDay = 0 To 6
            For iMonth = 0 To 11
                Chartincidents(iDay) += ChartWeek.Days(iDay).Months(iMonth)
            Next iMonth
        Next iDay


        CreateChart(ChartWeek, Chartincidents, Globals.Period.P_YEAR, "TITLE HERE", "Simple", False)  'bCreateSWD is always False

    End Sub

    ''' <summary>
    ''' Scans the overlay chosen in lsPeriodicOverlays, not iOverlay. Each incident's start/end span
    ''' is then spread over the Days/Hours slots by CalcPeriodicValues, with a fallback single date
    ''' passed alongside.
    ''' </summary>
    Private Sub CreateAoristicPeriodic(ByVal Formula As String, ByVal Title As String, ByVal bCreateSWD As Boolean)
        ' Load Weekly Incident count into memory
        Dim ChartWeek As Week
        Dim iDay As Integer
        ReDim ChartWeek.Days(6)
        For iDay = 0 To 6
            ReDim ChartWeek.Days(iDay).Hours(23)
        Next iDay

        If rtbFormula.Text = "" Then
            SIS.ScanOverlay("Incidents", lsPeriodicOverlays.SelectedIndex, "", "")
        Else
            SIS.CreatePropertyFilter("MyFilter", rtbFormula.Text)
            SIS.ScanOverlay("Incidents", lsPeriodicOverlays.SelectedIndex, "MyFilter", "")
        End If

        Dim ListSize As Integer = SIS.GetListSize("Incidents")

        '  Start and End attributes as selected by the user

        Dim strStartDateField As String, strEndDateField As String, strFallbackDateField As String
        Dim strFields As String

        strStartDateField = cboEarliestC.Text
        strEndDateField = cboLatestC.Text
        strFallbackDateField = cboDateTimeC.Text

        ' Field order here fixes the split indexes below: 0 is the start, 1 the end, 2 the fallback.
        strFields = strStartDateField & vbTab & strEndDateField & vbTab & strFallbackDateField

        ' The cursor is rewound once and then advanced one row per loop pass. The loop runs
        ' ListSize times, matching the scanned list.
        SIS.OpenListCursor("Incidents", "Incidents", strFields)
        SIS.MoveCursorToBegin("Incidents")

        Dim i As Integer
        For i = 0 To ListSize - 1

            Try
                Dim saAttributes() As String
                saAttributes = SIS.GetCursorFieldValues("Incidents", vbTab, 0).Split(vbTab)

                Dim dtmin As Double
                Dim dtMax As Double
                Dim dValue As Double
                ' A field name ending in "$" is treated as text and parsed with the current
                ' culture. Otherwise Val reads it as a numeric OLE date, and non-numeric text
                ' yields 0.
                If strStartDateField.EndsWith("$") Then
                    dtmin = DateTime.Parse(saAttributes(0)).ToOADate
                Else
                    dtmin = Val(saAttributes(0))
                End If

                If strEndDateField.EndsWith("$") Then
                    dtMax = DateTime.Parse(saAttributes(1)).ToOADate
                Else
                    dtMax = Val(saAttributes(1))
                End If


                ' The fallback is read numerically first. It is replaced only when the column is
                ' text and parses, so an unparsable text value keeps the Val result.
                dValue = Val(saAttributes(2))
                ' A text column holds the single date/time as text.
                Dim dtValue As Date
                If strFallbackDateField.EndsWith("$") AndAlso DateTime.TryParse(saAttributes(2), dtValue) Then dValue = dtValue.ToOADate

                Dim odtMin As Date = Date.FromOADate(dtmin)
                Dim odtMax As Date = Date.FromOADate(dtMax)

                ' When requested, only add incidents whose time span is at most 24 hours
                Dim s As TimeSpan
                ' The span is end minus start. A start of 22:00 with an end of 06:00 the next day
                ' gives 8 hours, and an end before the start gives a negative span.
                s = odtMax.Subtract(odtMin)

                ' With the box checked, spans over 24 hours are dropped: 30 hours is excluded,
                ' while 8 hours or a negative span passes.
                If Me.CheckBox1.Checked Then
                    If s.TotalHours <= 24 Then
                        CalcPeriodicValues(dtmin, dtMax, ChartWeek, dValue)
                    End If
                Else
                    CalcPeriodicValues(dtmin, dtMax, ChartWeek, dValue)
                End If
            Catch ex As Exception
            End Try
            ' Kept outside the Try so that a row throwing an exception still moves the cursor on
            ' and later rows stay aligned with the loop.
            SIS.MoveCursor("Incidents", 1)

        Next i

        ' Compute list of totals as we want it for display
        Dim Chartincidents(6) As Double
        Dim iHour As Integer
        ' Each weekday total sums its 24 hour slots, which hold the aoristic shares spread by
        ' CalcPeriodicValues.
        For iDay = 0 To 6
            For iHour = 0 To 23
                Chartincidents(iDay) += ChartWeek.Days(iDay).Hours(iHour)
            Next iHour
        Next iDay

        CreateChart(ChartWeek, Chartincidents, Globals.Period.P_WEEK, "TITLE HERE", "Aoristic", bCreateSWD)


    End Sub

#End Region


#Region "Preview Windows"
    ''' <summary>
    ''' Single-date mode passes the date field to the weekly or yearly builder. Aoristic mode passes
    ''' an empty formula and always requests SWD creation, and with neither option checked nothing
    ''' is drawn.
    ''' </summary>
    Private Sub WizardChartPreviewPage_AfterDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardChartPreviewPage.AfterDisplay
        Dim strFormula As String = ""

        If optSingle.Checked = True Then
            strFormula = cboDateTimeC.Text
            If optWeekly.Checked = True Then
                CreatePeriodicWeek(strFormula, "TITLE HERE")
            Else
                CreatePeriodicYear(strFormula, "TITLE HERE")
            End If
        ElseIf optAoristic.Checked Then
            CreateAoristicPeriodic(strFormula, "TITLE HERE", True)
        End If

    End Sub
#End Region

    Private Sub WizardChartPreviewPage_BeforeDisplay(ByVal sender As Object, ByVal e As System.EventArgs) Handles WizardChartPreviewPage.BeforeDisplay
    End Sub

End Class
