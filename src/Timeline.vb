' Animates a map overlay through time by filtering its features to a moving time window. Choosing
' an overlay lists those of its schema columns that end in a type suffix. The chosen column, the
' date and time pickers and the day/hour step then feed UpdateDateTime, which sets the trackbar
' range in minutes counted from the OLE Automation date epoch. Dragging the bar, or each Play
' tick, calls UpdateMap, which applies a property filter for a window of half a step either side
' of the bar value. Close and the end of playback clear the filter.
Imports Cadcorp.SIS.GisLink.Library
Public Class Timeline
    ''' <summary>
    ''' Whole day numbers in OLE Automation date form, taken from the date pickers.
    ''' </summary>
    Dim dTimelineDayStart, dTimelineDayEnd As Double
    ''' <summary>
    ''' Fractions of a day, taken from the time pickers, so 0.25 means 06:00.
    ''' </summary>
    Dim dTimelineTimeStart, dTimelineTimeEnd As Double
    ''' <summary>
    ''' Day plus fraction. UpdateDateTime multiplies these by 1440 to give the trackbar range in
    ''' minutes.
    ''' </summary>
    Dim dTimelineStart, dTimelineEnd As Double
    Dim sTimelineStart, sTimelineEnd As String
    ''' <summary>
    ''' Step length in minutes. It is the trackbar tick spacing and the width of the filter window.
    ''' </summary>
    Dim iIncrement As Int32
    Dim bRunning As Boolean
    ''' <summary>
    ''' Number of Play ticks since the last Play or Stop click. Timer1_Tick uses it to place the
    ''' bar.
    ''' </summary>
    Dim iPlaySteps As Int32

    Private Sub cboOverlay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOverlay.SelectedIndexChanged
        Dim iOverlay As Int32
        iOverlay = cboOverlay.SelectedIndex
        SIS.GetOverlaySchema(iOverlay, "Schema")
        SIS.LoadSchema("Schema")
        Dim iColumns As Int32
        Dim iColumn As Int64
        ' The column count comes from the schema loaded just above, so GetOverlaySchema and
        ' LoadSchema must run first.
        iColumns = SIS.GetInt(11, 0, "_nColumns&")
        cboDateTime.Items.Clear()
        For iColumn = 0 To iColumns - 1
            Dim cColumn As String
            cColumn = SIS.GetStr(12, iColumn, "_formula$")
            'check to see if the date time field is date value is a date or not
            If System.Text.RegularExpressions.Regex.IsMatch(cColumn, "\w[$&#@]$") Then
                cboDateTime.Items.Add(cColumn)
            End If
        Next
        If cboDateTime.Items.Count > 0 Then
            cboDateTime.SelectedIndex = 0
        End If
    End Sub

    Private Sub trkTimeline_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub UpdateDateTime()
        'Update actual date time values based upon day and time picker fields
        Try
            ' Int drops the time part of the date pickers. Only the time pickers supply hours and
            ' minutes.
            dTimelineDayStart = Int(dtpStartDate.Value.ToOADate)
            dTimelineDayEnd = Int(dtpEndDate.Value.ToOADate)
            ' Subtracting the integer part leaves only the time of day, whatever date the time
            ' picker holds.
            dTimelineTimeStart = dtpStartTime.Value.ToOADate - Int(dtpStartTime.Value.ToOADate)
            dTimelineTimeEnd = dtpEndTime.Value.ToOADate - Int(dtpEndTime.Value.ToOADate)
            dTimelineStart = dTimelineDayStart + dTimelineTimeStart
            dTimelineEnd = dTimelineDayEnd + dTimelineTimeEnd
            sTimelineStart = Date.FromOADate(dTimelineStart)
            sTimelineEnd = Date.FromOADate(dTimelineEnd)
            Dim idTimelineStart, idTimelineEnd As Double
            ' Minutes since the epoch. For example, day 45000 at 06:00 is 45000.25 * 1440 =
            ' 64800360.
            idTimelineStart = Int(dTimelineStart * 1440)
            idTimelineEnd = Int(dTimelineEnd * 1440)
            trbTime.Minimum = Int(idTimelineStart)
            trbTime.Maximum = Int(idTimelineEnd)
            trbTime.SmallChange = iIncrement
            trbTime.LargeChange = iIncrement * 10
            trbTime.Value = Int(idTimelineStart)
            trbTime.TickFrequency = iIncrement
            lblIndex.Text = 0
            ' VB's conversion of a Date to a string leaves out a midnight time, so one is
            ' appended. This keeps the label always showing a time.
            If trbTime.Value / 1440 = Int(trbTime.Value / 1440) Then
                lblCurrent.Text = Date.FromOADate(trbTime.Value / 1440) & " 00:00:00"
            Else
                lblCurrent.Text = Date.FromOADate(trbTime.Value / 1440)
            End If
        Catch ex As Exception
            ' Any failure in the conversions or trackbar settings above ends here, and the bar
            ' keeps its previous settings.
            MsgBox("Invalid time value", MsgBoxStyle.Critical, "Time Line Error")
        End Try
    End Sub
    Private Sub dtpEndDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEndDate.ValueChanged
        UpdateDateTime()
    End Sub

    Private Sub dtpStartDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartDate.ValueChanged
        UpdateDateTime()
    End Sub

    Private Sub dtpStartTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        ' The designer sets the time before the form is made, and Load builds the bar then.
        If Created Then UpdateDateTime()
    End Sub

    Private Sub dtpEndTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEndTime.ValueChanged
        If Created Then UpdateDateTime()
    End Sub

    Private Sub dtpIncrement_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cboDays_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboDays.KeyPress
        Dim chrInput As Char
        chrInput = e.KeyChar
        ' Lets only digits and control keys such as Backspace through, so Val reads a number.
        If Char.IsDigit(chrInput) Or Char.IsControl(chrInput) Then
        Else
            e.Handled = True
        End If

    End Sub

    Private Sub cboDays_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDays.SelectedIndexChanged
        ' For example, 1 day and 2 hours gives 1 * 1440 + 2 * 60 = 1560 minutes.
        iIncrement = Val(cboDays.Text) * 1440 + Val(cboHours.Text) * 60
        UpdateDateTime()
    End Sub

    Private Sub cboHours_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboHours.KeyPress
        Dim chrInput As Char
        chrInput = e.KeyChar
        If Char.IsDigit(chrInput) Or Char.IsControl(chrInput) Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cboHours_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHours.SelectedIndexChanged
        iIncrement = Val(cboDays.Text) * 1440 + Val(cboHours.Text) * 60
        UpdateDateTime()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim iOverlay As Int32
        iOverlay = cboOverlay.SelectedIndex
        ' An empty filter name removes the time slice, so every feature shows again. The timer is
        ' stopped too.
        SIS.SetOverlayFilter(iOverlay, "")
        Me.Timer1.Enabled = False
    End Sub

    Private Sub Timeline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Raises the SelectedIndexChanged handlers, which set iIncrement and build the trackbar.
        ' Days is set before hours, so the hours handler computes the final increment.
        cboDays.SelectedIndex = 1
        cboHours.SelectedIndex = 0
        lblCurrent.Text = Date.Now()
        Timer1.Enabled = False
    End Sub

    Private Sub numTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub hsbTime_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Private Sub cboDateTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDateTime.SelectedIndexChanged
        ' Resets the step to the same item Load picks whenever another column is chosen.
        cboDays.SelectedIndex = 1
    End Sub

    Private Sub trbTime_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbTime.Scroll
        ' Scroll fires only for user moves. Code that sets Value, such as Timer1_Tick, calls
        ' UpdateMap itself.
        UpdateMap()

    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click

        ' The speed text, such as "2x", divides a 3000 ms base, so 2x gives a 1500 ms tick.
        Me.Timer1.Interval = 3000 / Val(Me.cboSpeed.Text.Replace("x", ""))
        ' Every click, for Play or Stop, resets the step count so the next run's first tick
        ' shows the slice at Minimum.
        iPlaySteps = 0
        If btnPlay.Text = "Play" Then
            Timer1.Enabled = True
            btnPlay.Text = "Stop"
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
        ' Playback steps from Minimum and ends with the slice at Maximum. It then clears the
        ' overlay filter so every feature shows again.
        If trbTime.Minimum + trbTime.TickFrequency * (iPlaySteps - 1) < trbTime.Maximum Then
            trbTime.Value = Math.Min(trbTime.Minimum + trbTime.TickFrequency * iPlaySteps, trbTime.Maximum)
            iPlaySteps += 1
            UpdateMap()
        Else
            trbTime.Value = trbTime.Minimum
            Timer1.Enabled = False
            btnPlay.Text = "Play"
            lblIndex.Text = 0
            Dim iOverlay As Int32
            iOverlay = cboOverlay.SelectedIndex
            SIS.SetOverlayFilter(iOverlay, "")
        End If
    End Sub


    Private Sub UpdateMap()
        Me.Cursor = Cursors.WaitCursor
        Dim cFilter As String
        Dim idCurrent As Double
        ' Bar value in minutes. It is divided by 1440 below to match day-number values.
        idCurrent = trbTime.Value
        'Create filter based upon timeline value
        cFilter = cboDateTime.Text
        Dim iOverlay As Int32
        iOverlay = cboOverlay.SelectedIndex
        If cFilter.EndsWith("$") Then 'Date fields
            ' Text dates are rebuilt from fixed character positions. Day is at 1-2, month at 4-5,
            ' year at 7-10, hour at 12-13, minute at 15-16 and second at 18-19, as in dd/mm/yyyy
            ' hh:mm:ss.
            cFilter = "CvDate(Val(Mid(" & cFilter & ", 7, 4)), Val(Mid(" & cFilter & ", 4, 2)), Val(Left(" & cFilter & ", 2)), Val(Mid(" & cFilter & ", 12, 2)), Val(Mid(" & cFilter & ", 15, 2)), Val(Mid(" & cFilter & ", 18, 2)))"
            ' The window is half-open, [value - step/2, value + step/2). With value 64800720 and
            ' step 1440 it runs from 45000 to 45001. Invariant culture keeps a dot as the decimal
            ' separator.
            cFilter = cFilter & " >= " & ((idCurrent - iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture) & " And " & cFilter & " <" & ((idCurrent + iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ElseIf cFilter.EndsWith("@") Then 'Numerical dates
            Dim dStart As Date
            Dim dEnd As Date
            Dim dOffset As Double
            dOffset = iIncrement / 2
            dStart = Date.FromOADate((idCurrent - dOffset) / 1440)
            dEnd = Date.FromOADate((idCurrent + dOffset) / 1440)
            ' These bounds are quoted date strings in the current culture's format, not day
            ' numbers.
            cFilter = cFilter & " >= " & Chr(34) & dStart.ToString & Chr(34) & " And " & cFilter & " < " & Chr(34) & dEnd.ToString & Chr(34)
        Else 'Normal numerical fields
            cFilter = cFilter & " >= " & ((idCurrent - iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture) & " And " & cFilter & " <" & ((idCurrent + iIncrement / 2) / 1440).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Try
            ' A filter that fails is ignored. The labels below are still updated.
            SIS.CreatePropertyFilter("Timeslice", cFilter)
            SIS.SetOverlayFilter(iOverlay, "Timeslice")
            SIS.Redraw(32)
        Catch ex As Exception

        End Try
        If trbTime.Value / 1440 = Int(trbTime.Value / 1440) Then
            lblCurrent.Text = Date.FromOADate(trbTime.Value / 1440) & " 00:00:00"
        Else
            lblCurrent.Text = Date.FromOADate(trbTime.Value / 1440)
        End If
        ' Step number from Minimum. A bar clamped to Maximum between ticks gives a fraction, such
        ' as 3000/1440 ≈ 2.08.
        lblIndex.Text = (trbTime.Value - trbTime.Minimum) / trbTime.TickFrequency
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAutoFindDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAutoFindDateTime.Click
        Dim iOverlay As Int32 = cboOverlay.SelectedIndex

        ' Text date columns get no statistics. Both pickers fall back to today.
        If cboDateTime.Text.EndsWith("$") Then
            dtpStartDate.Value = Date.Today
            dtpEndDate.Value = Date.Today
        Else
            Dim astrStatistics() As String
            Dim iMinimum As Integer
            Dim iMaximum As Integer

            Try
                If cboDateTime.Text.EndsWith("@") Then
                    Dim cFormula As String
                    ' Multiplying by 1.0 makes a numeric formula. It is inserted as a schema
                    ' column so the cursor can read it.
                    cFormula = "1.0 * " & cboDateTime.Text
                    SIS.GetOverlaySchema(iOverlay, "Schema")
                    SIS.LoadSchema("Schema")
                    SIS.InsertSchemaColumn(cFormula, 0)
                    SIS.SetStr(12, 0, "_description$", "NumericalDate")
                    SIS.SetInt(12, 0, "_type&", 5)
                    SIS.OpenOverlayCursor("CursorDateTime", iOverlay, cFormula, -1)
                Else
                    SIS.OpenOverlayCursor("CursorDateTime", iOverlay, cboDateTime.Text, 0)
                End If

                astrStatistics = SIS.GetCursorFieldStatistics("CursorDateTime", 0).Split(vbCr)
                ' Whole day numbers: Int keeps the first incident's day, and assigning to Integer
                ' rounds the last one.
                iMinimum = Int(Val(astrStatistics(2).Split(vbTab)(1)))
                iMaximum = Val(astrStatistics(3).Split(vbTab)(1))

                SIS.CloseCursor("CursorDateTime")

                dtpStartDate.Value = Date.FromOADate(iMinimum)
                dtpEndDate.Value = Date.FromOADate(iMaximum)
            Catch ex As Exception
                ' Any failure while reading the statistics leaves both pickers on today.
                dtpStartDate.Value = Date.Today
                dtpEndDate.Value = Date.Today
            End Try
        End If

        cboDays.SelectedIndex = 1
        ' Rebuilds the bar even when the picker and combo assignments above changed nothing and so
        ' raised no events.
        UpdateDateTime()
    End Sub
End Class
