' Estimates, for each incident in a chosen overlay, how likely it is that the incident fell inside
' a time window when only an earliest and a latest time are known for it, and shows the result as
' a shaded point overlay. Picking an overlay fills both column lists with its typed columns, and
' picking a column seeds the date pickers from that column's statistics. btnProcess_Click checks
' the window, switches off redraw and runs the first ticked option: an hour window on every day,
' one weekday, or a date-time range. Each of those calls CopyPoints first, which fills the SIS
' list "Incidents" and builds the result overlay; it then writes Probability# and bTimeSpan24& for
' every listed item, optionally deletes items through the probability and 24-hour filters, sets
' the overlay notes and ends with CreateRangeTheme. The list "Incidents", the schema "Schema" and
' the filters are SIS-side state that these methods share only through their string names.
Imports System.Text.RegularExpressions
Imports Cadcorp.SIS.GisLink.Library
Imports System.Math

Public Class Temporal
    ''' <summary>
    ''' Runs whenever the overlay choice changes. The column lists must be refilled here because the
    ''' analysis methods and CopyPoints read cboEarliest.Text and cboLatest.Text as property
    ''' formulas of this overlay.
    ''' </summary>
    Private Sub cboOverlay_SelectedIndexChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cboOverlay.SelectedIndexChanged
        'find out which overlay is selected
        Dim nOverlay As Integer = cboOverlay.SelectedIndex

        'Get overlayschema of selected overlay 
        SIS.GetOverlaySchema(nOverlay, "Schema")
        SIS.LoadSchema("Schema")
        ' The column count comes from the schema just loaded under the name "Schema", the same
        ' name that CopyPoints and the column handlers load into.
        Dim nColumns As Integer = SIS.GetInt(11, 0, "_nColumns&")
        cboEarliest.Items.Clear()
        cboLatest.Items.Clear()
        Dim iRow As Long
        For iRow = 0 To nColumns - 1
            ' Only formulas with a type suffix after a word character are listed: "Reported@" and
            ' "Start#" qualify, but "Len(Name)&" does not, because ")" is not a word character.
            ' Both lists get the same entries, so the same column can be picked twice.
            Dim sFormula As String = SIS.GetStr(12, iRow, "_formula$")
            'must end with a "word" character, then one of $#&@
            If Regex.IsMatch(sFormula, "\w[$&#@]$") Then
                'Fill combo boxes with columns that can be dates
                cboEarliest.Items.Add(sFormula)
                cboLatest.Items.Add(sFormula)
            End If
        Next iRow
        'Select first column
        cboEarliest.SelectedIndex = 0
        cboLatest.SelectedIndex = 0
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the analysis chosen by the tick boxes. lbCloseForm decides at the end whether redraw
    ''' and undo are restored and the form closes, so any path that leaves the work undone must
    ''' clear it.
    ''' </summary>
    Private Sub btnProcess_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles btnProcess.Click

        'test if window is showing the list as a table
        Dim sClass As String = SIS.GetStr(4, 0, "_class$")
        Dim table As String = "table"
        ' The match is a case-insensitive substring test, so any window class whose name contains
        ' "table" stops here, before the cursor, redraw or undo settings are changed.
        If sClass.IndexOf(table, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
            MessageBox.Show("Please switch to the Map Window", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'close form unless told otherwise later
        Dim lbCloseForm As Boolean = True

        'set cursor to the hourglass one
        Me.Cursor = Cursors.WaitCursor

        'SuppressUndo on and don't waste time redrawing
        SIS.SetInt(4, 0, "_bRedraw&", 0) ' No more screen updates
        ' These settings stay in force until the lbCloseForm block below. DoDaily and
        ' DoDefinedTime also write both settings themselves, so the values at that point depend on
        ' which option ran.
        SIS.SetInt(7, 0, "_bSuppressUndo&", TRUE)

        ' Equal combo texts mean the same column was picked twice, so every incident's earliest
        ' and latest values are equal; the user must confirm before any option runs.
        If cboEarliest.Text = cboLatest.Text Then
            Dim result As Microsoft.VisualBasic.MsgBoxResult = MsgBox("Earliest Column value and Lastest Column value are the same," & vbCrLf &
                                  "continue?", vbQuestion + vbYesNo, "Aoristic Analysis")
            If result = vbYes Then
                ' Options are tested in the order chk1, chk3, chk4, so if several boxes are ticked
                ' only the first of them runs.
                If chk1.Checked Then
                    ' lbCloseForm is passed by reference because DoBetweenHours clears it when the
                    ' hour pair is rejected.
                    DoBetweenHours(lbCloseForm)
                ElseIf chk3.Checked Then
                    DoDaily()
                ElseIf chk4.Checked Then
                    DoDefinedTime()
                Else
                    ' With nothing ticked no analysis runs and the form stays open with its
                    ' choices.
                    lbCloseForm = False
                End If

            Else
                lbCloseForm = False
            End If
        ElseIf chk1.Checked Then
            DoBetweenHours(lbCloseForm)
        ElseIf chk3.Checked Then
            DoDaily()
        ElseIf chk4.Checked Then
            DoDefinedTime()
        Else
            lbCloseForm = False
        End If

        ' The cursor is restored on every path, including those where the form stays open.
        Me.Cursor = Cursors.Default

        'Only Redraw and turn SuppressUndo off and close form if analysis completed
        If lbCloseForm Then
            SIS.SetInt(4, 0, "_bRedraw&", TRUE)
            SIS.SetInt(7, 0, "_bSuppressUndo&", FALSE)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shares each incident's earliest-to-latest span among the seven weekdays in proportion to the
    ''' time spent on each, and stores the share for the weekday picked in cboDay3. shtDay is the
    ''' combo's index but is used as a DayOfWeek value, so the combo's items must run from Sunday to
    ''' Saturday.
    ''' </summary>
    Private Sub DoDaily()
        ' CopyPoints must run first: it builds the "Incidents" list read below and returns the
        ' overlay that the filters, notes and theme apply to.
        Dim Overlay As Integer = CopyPoints("Specified Day - " & cboDay3.Text)
        Dim sThisDay As String = cboDay3.Text
        Dim shtDay As Integer = cboDay3.SelectedIndex
        Dim sEarliest As String = cboEarliest.Text
        Dim sLatest As String = cboLatest.Text
        SIS.SetInt(4, 0, "_bRedraw&", 0) ' No more screen updates
        SIS.SetInt(7, 0, "_bSuppressUndo&", 0)
        Dim sNotes As String
        Dim iRow As Integer
        For iRow = 0 To SIS.GetListSize("Incidents") - 1
            ' One slot per DayOfWeek value (0 to 6), declared afresh for each row so shares never
            ' carry over between incidents.
            Dim daytimes(6) As Double
            Dim isTimeSpan24 As Boolean = False
            ' If reading or parsing the dates fails, the row is written with probability -1.
            Try
                SIS.OpenList("Incidents", iRow)
                Dim fEarliest, fLatest As Double
                ' The earliest column's suffix decides how both columns are read, so the two
                ' picked columns must share a type: "$" text is parsed with DateTime.Parse under
                ' the current culture, "#" is taken as an OLE Automation date, "@" as a DateTime
                ' property, and anything else as an integer count of days.
                If sEarliest.EndsWith("$") Then
                    fEarliest = DateTime.Parse(SIS.GetStr(0, 0, sEarliest)).ToOADate
                    fLatest = DateTime.Parse(SIS.GetStr(0, 0, sLatest)).ToOADate
                ElseIf sEarliest.EndsWith("#") Then
                    fEarliest = SIS.GetFlt(0, 0, sEarliest)
                    fLatest = SIS.GetFlt(0, 0, sLatest)
                ElseIf sEarliest.EndsWith("@") Then
                    Dim dtEarliest As DateTime = SIS.GetProperty(0, 0, sEarliest)
                    Dim dtLatest As DateTime = SIS.GetProperty(0, 0, sLatest)
                    fEarliest = dtEarliest.ToOADate
                    fLatest = dtLatest.ToOADate
                Else
                    fEarliest = SIS.GetInt(0, 0, sEarliest)
                    fLatest = SIS.GetInt(0, 0, sLatest)
                End If

                Dim deEarliest As DateTime = Date.FromOADate(fEarliest)
                Dim deLatest As DateTime = Date.FromOADate(fLatest)

                Dim nDayOfWeekEarliest As Integer = deEarliest.DayOfWeek
                Dim nDayOfWeekLatest As Integer = deLatest.DayOfWeek

                Dim colTimeSpan As TimeSpan = deLatest.Subtract(deEarliest)

                ' A latest time before the earliest marks the row with -1 instead of a share.
                If colTimeSpan.Ticks < 0 Then
                    daytimes(shtDay) = -1
                ElseIf Int(fEarliest) = Int(fLatest) Then
                    daytimes(nDayOfWeekEarliest) = 1
                Else
                    ' Worked example: Monday 18:00 to Wednesday 06:00 spans 1.5 days. Monday gets
                    ' 0.25/1.5 = 0.167, Wednesday 0.25/1.5 = 0.167, and Tuesday, the one whole day
                    ' between them, gets 1/1.5 = 0.667, so the shares sum to 1.
                    Dim dPartDayEarliest = fEarliest - Int(fEarliest)
                    daytimes(nDayOfWeekEarliest) += (1 - dPartDayEarliest) / colTimeSpan.TotalDays
                    Dim dPartDayLatest = fLatest - Int(fLatest)
                    daytimes(nDayOfWeekLatest) += dPartDayLatest / colTimeSpan.TotalDays
                    ' Each whole day strictly between the two end days adds 1/TotalDays to its
                    ' weekday; over a week or more the same weekday collects several of these.
                    For i As Integer = Int(fEarliest) + 1 To Int(fLatest) - 1
                        Dim deThisDay As DateTime = Date.FromOADate(i)
                        daytimes(deThisDay.DayOfWeek) += 1 / colTimeSpan.TotalDays
                    Next i
                End If

                ' Exactly 24 hours is not flagged; only spans strictly longer than a day set the
                ' flag used by the chkTimeSpan24 filter.
                If colTimeSpan.TotalHours > 24 Then
                    isTimeSpan24 = True
                Else
                    isTimeSpan24 = False
                End If
            Catch ex As Exception
                ' A failure is raised before the span check, so isTimeSpan24 stays False. Together
                ' with the -1, this keeps such rows out of reach of both the 24-hour filter and
                ' the probability filter, which starts above -1.
                daytimes(shtDay) = -1
            End Try
            ' Passing the Boolean where an integer is stored turns True into -1 under Visual Basic
            ' conversion rules, which is why the filter below tests bTimeSpan24& = -1.
            SIS.SetInt(0, 0, "bTimeSpan24&", isTimeSpan24)
            ' Shares above 1 are stored as -1, the same value used for unreadable or reversed
            ' rows.
            If daytimes(shtDay) > 1 Then
                SIS.SetFlt(0, 0, "Probability#", -1)
            Else
                SIS.SetFlt(0, 0, "Probability#", daytimes(shtDay))
            End If
            ' Writes the values set since OpenList back to the opened item.
            SIS.UpdateItem()
        Next iRow
        'clear the list of items without a probability
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        SIS.ScanOverlay("TiNotSet", Overlay, "NoTi", "")
        SIS.EmptyList("TiNotSet")
        'Remove records with unwanted probability
        If cboProbability.Text <> "All" Then
            ' Items at -1 are kept because the filter starts above -1. Val reads the leading
            ' number of the choice, and the invariant culture keeps a "." decimal point. So "0.25"
            ' gives "Probability# > -1 And Probability# < 0.25", which deletes an item at 0.1 but
            ' keeps items at 0.3 or -1.
            SIS.CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & Val(cboProbability.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
            If SIS.ScanOverlay("NoPrbSet", Overlay, "NoPrb", "") > 0 Then
                SIS.Delete("NoPrbSet")
            End If
        End If
        'Remove records spanning more than 24 hours
        If chkTimeSpan24.Checked Then
            ' Matches the -1 that a True flag became when it was stored above.
            SIS.CreatePropertyFilter("No24", "bTimeSpan24& = -1")
            If SIS.ScanOverlay("No24Set", Overlay, "No24", "") > 0 Then
                SIS.Delete("No24Set")
            End If
        End If
        sNotes = "Probabilities" & vbNewLine
        sNotes = sNotes & "on " & sThisDay
        SIS.SetStr(5, Overlay, "_notes$", sNotes)
        ' MaxValue is fixed at 1 because stored shares never exceed it once values above 1 have
        ' been replaced by -1.
        CreateRangeTheme(Overlay, 1, 6, "Specified Day")
        ' Redraw is switched back on here, before btnProcess_Click reaches its own restore block.
        SIS.SetInt(4, 0, "_bRedraw&", TRUE)
        SIS.SetInt(7, 0, "_bSuppressUndo&", TRUE)
    End Sub

    ''' <summary>
    ''' Computes, for each incident, the fraction of its span that falls inside the same hour window
    ''' on every day the span covers. Only the whole-hour part of each combo value counts: Val stops
    ''' at the first non-numeric character and the result is then truncated with Int, so "19:30"
    ''' acts as 19.
    ''' </summary>
    Private Sub DoBetweenHours(ByRef lbCloseForm As Boolean)
        ' CopyPoints runs before the hour check below, so the new overlay and the "Incidents" list
        ' exist even when the pair is rejected.
        Dim nOverlay As Integer = CopyPoints("Within Timespan " & cboStartHour1.Text & " & " & cboEndHour1.Text)
        Dim sEarliest As String = cboEarliest.Text
        Dim sLatest As String = cboLatest.Text
        Dim dEarliestHour As Double = Val(cboStartHour1.Text)
        Dim dLatestHour As Double = Val(cboEndHour1.Text)

        ' The end hour must be strictly later than the start. Equal hours and windows that cross
        ' midnight, such as 22 to 2, are refused, and the form stays open.
        If dLatestHour <= dEarliestHour Then
            MsgBox("This is not a valid pair of times", vbExclamation, "Crime Analysis")
            lbCloseForm = False
            Exit Sub
        End If

        Dim result As Double
        Dim sNotes As String
        Dim iRow As Integer
        For iRow = 0 To SIS.GetListSize("Incidents") - 1
            ' OpenList sits outside the Try, so only the reading and arithmetic below fall back to
            ' -1 on failure.
            SIS.OpenList("Incidents", iRow)
            Dim fProbability As Double = 0
            Dim isTimeSpan24 As Boolean = False

            Try
                Dim fEarliest As Double
                Dim fLatest As Double
                If sEarliest.EndsWith("$") Then
                    fEarliest = DateTime.Parse(SIS.GetStr(0, 0, sEarliest)).ToOADate
                    fLatest = DateTime.Parse(SIS.GetStr(0, 0, sLatest)).ToOADate
                ElseIf sEarliest.EndsWith("#") Then
                    fEarliest = SIS.GetFlt(0, 0, sEarliest)
                    fLatest = SIS.GetFlt(0, 0, sLatest)
                ElseIf sEarliest.EndsWith("@") Then
                    Dim dtEarliest As DateTime = SIS.GetProperty(0, 0, sEarliest)
                    Dim dtLatest As DateTime = SIS.GetProperty(0, 0, sLatest)
                    fEarliest = dtEarliest.ToOADate
                    fLatest = dtLatest.ToOADate
                Else
                    fEarliest = SIS.GetInt(0, 0, sEarliest)
                    fLatest = SIS.GetInt(0, 0, sLatest)
                End If

                Dim deEarliest As DateTime = Date.FromOADate(fEarliest)
                Dim deLatest As DateTime = Date.FromOADate(fLatest)

                ' Midnight at the start of the latest day. DaySpan runs from the earliest time to
                ' that midnight, so its whole Days count the full days lying between the two
                ' partial days: Monday 22:00 to Wednesday 06:00 gives 26 hours, so nWholeDays is
                ' 1.
                Dim deLatestDayPart As DateTime = Date.FromOADate(Int(fLatest))

                Dim TimeSpan As TimeSpan = deLatest.Subtract(deEarliest)
                Dim DaySpan As TimeSpan = deLatestDayPart.Subtract(deEarliest)

                Dim nWholeDays As Integer = DaySpan.Days

                Dim nWindowStartHour As Integer = Int(dEarliestHour)
                Dim nWindowEndHour As Integer = Int(dLatestHour)

                ' TimePartsDiff, the span in hours, is the denominator of every fraction. The
                ' times of day keep hours and minutes but drop seconds, so 18:30:45 becomes 18.5.
                Dim TimePartsDiff As Double = TimeSpan.TotalHours
                Dim TimePartsEarliest As Double = deEarliest.Hour + deEarliest.Minute / 60
                Dim TimePartsLatest As Double = deLatest.Hour + deLatest.Minute / 60
                If TimeSpan.Ticks < 0 Then
                    fProbability = -1
                ElseIf Int(fEarliest) = Int(fLatest) Then
                    If nWindowStartHour >= TimePartsEarliest And nWindowEndHour <= TimePartsLatest Then
                        fProbability = (nWindowEndHour - nWindowStartHour) / TimePartsDiff
                    ElseIf nWindowStartHour <= TimePartsEarliest And nWindowEndHour >= TimePartsLatest Then
                        fProbability = 1
                    ElseIf nWindowStartHour >= TimePartsLatest Or nWindowEndHour <= TimePartsEarliest Then
                        fProbability = 0
                    ElseIf nWindowStartHour < TimePartsEarliest And nWindowEndHour <= TimePartsLatest Then
                        fProbability = (nWindowEndHour - TimePartsEarliest) / TimePartsDiff
                    ElseIf nWindowEndHour > TimePartsLatest And nWindowStartHour >= TimePartsEarliest Then
                        fProbability = (TimePartsLatest - nWindowStartHour) / TimePartsDiff
                    End If
                ElseIf TimePartsLatest >= TimePartsEarliest Then
                    ' The latest time of day is not before the earliest: each calendar day crossed
                    ' adds one whole window, and the hours from the earliest to the latest time of
                    ' day add their overlap with it. Example: Mon 18:00 to Tue 20:00 with window 19
                    ' to 20 gives (1 + 1) / 26.
                    fProbability = ((Int(fLatest) - Int(fEarliest)) * (nWindowEndHour - nWindowStartHour) + Math.Max(0, Math.Min(nWindowEndHour, TimePartsLatest) - Math.Max(nWindowStartHour, TimePartsEarliest))) / TimePartsDiff
                ElseIf nWholeDays = 0 Then
                    ' Here the latest time of day is earlier than the earliest and exactly one
                    ' midnight lies between them, so the incident covers the evening from
                    ' TimePartsEarliest to 24 and the morning from 0 to TimePartsLatest. For 22:00
                    ' to 06:00 (8 hours), window 1-3 lies in the morning and gives 2/8, and window
                    ' 23-24 lies in the evening and gives 1/8.
                    If nWindowEndHour <= TimePartsEarliest And nWindowStartHour >= TimePartsLatest Then
                        fProbability = 0
                    ElseIf nWindowStartHour >= TimePartsEarliest And nWindowEndHour <= 24 Then
                        fProbability = (nWindowEndHour - nWindowStartHour) / TimePartsDiff
                    ElseIf nWindowEndHour < TimePartsLatest And nWindowStartHour >= 0 Then
                        fProbability = (nWindowEndHour - nWindowStartHour) / TimePartsDiff
                    ElseIf nWindowStartHour <= TimePartsEarliest And nWindowEndHour > TimePartsEarliest And nWindowStartHour >= TimePartsLatest Then
                        fProbability = (nWindowEndHour - TimePartsEarliest) / TimePartsDiff
                    ElseIf nWindowStartHour < TimePartsLatest And nWindowEndHour > TimePartsEarliest Then
                        ' The window overlaps both the morning and the evening parts: for 22:00 to
                        ' 06:00, window 5-23 adds (6-5) and (23-22), giving 2/8.
                        fProbability = (TimePartsLatest - nWindowStartHour + (nWindowEndHour - TimePartsEarliest)) / TimePartsDiff
                    ElseIf nWindowStartHour < TimePartsLatest Then
                        fProbability = (TimePartsLatest - nWindowStartHour) / TimePartsDiff
                    End If
                Else
                    ' More than one midnight lies between the ends, so the same partial-day cases
                    ' are worked out first and nWholeDays full windows are added afterwards.
                    ' Monday 22:00 to Wednesday 06:00 (32 hours) with window 1-3 gives 2/32 from
                    ' the cases plus 1 × 2/32, so 4/32 = 0.125, matching hours 1 to 3 on Tuesday
                    ' and Wednesday.
                    If nWindowEndHour <= TimePartsEarliest And nWindowStartHour >= TimePartsLatest Then
                        fProbability = 0
                    ElseIf nWindowStartHour >= TimePartsEarliest And nWindowEndHour <= 24 Then
                        fProbability = (nWindowEndHour - nWindowStartHour) / TimePartsDiff
                    ElseIf nWindowEndHour < TimePartsLatest And nWindowStartHour >= 0 Then
                        fProbability = (nWindowEndHour - nWindowStartHour) / TimePartsDiff
                    ElseIf nWindowStartHour <= TimePartsEarliest And nWindowEndHour > TimePartsEarliest And nWindowStartHour >= TimePartsLatest Then
                        fProbability = (nWindowEndHour - TimePartsEarliest) / TimePartsDiff
                    ElseIf nWindowStartHour < TimePartsLatest And nWindowEndHour > TimePartsEarliest Then
                        fProbability = (TimePartsLatest - nWindowStartHour + (nWindowEndHour - TimePartsEarliest)) / TimePartsDiff
                    ElseIf nWindowStartHour < TimePartsLatest Then
                        fProbability = (TimePartsLatest - nWindowStartHour) / TimePartsDiff
                    End If
                    fProbability = nWholeDays * (nWindowEndHour - nWindowStartHour) / TimePartsDiff + fProbability
                End If

                If fProbability > result Then
                    result = fProbability
                End If

                If TimeSpan.TotalHours > 24 Then
                    isTimeSpan24 = True
                Else
                    isTimeSpan24 = False
                End If


            Catch ex As Exception
                fProbability = -1
            End Try
            SIS.SetInt(0, 0, "bTimeSpan24&", isTimeSpan24)
            If fProbability > 1 Then
                SIS.SetFlt(0, 0, "Probability#", -1)
            Else
                SIS.SetFlt(0, 0, "Probability#", fProbability)
            End If
            SIS.UpdateItem()
        Next iRow
        'clear the list of items without a probability
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        SIS.ScanOverlay("TiNotSet", nOverlay, "NoTi", "")
        SIS.EmptyList("TiNotSet")
        'Remove records with unwanted probability
        If cboProbability.Text <> "All" Then
            SIS.CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & Val(cboProbability.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
            If SIS.ScanOverlay("NoPrbSet", nOverlay, "NoPrb", "") > 0 Then
                SIS.Delete("NoPrbSet")
            End If
        End If
        'Remove records spanning more than 24 hours
        If chkTimeSpan24.Checked Then
            SIS.CreatePropertyFilter("No24", "bTimeSpan24& = -1")
            If SIS.ScanOverlay("No24Set", nOverlay, "No24", "") > 0 Then
                SIS.Delete("No24Set")
            End If
        End If
        ' The notes record the two hour texts as typed in the combos, not the truncated hours used
        ' in the sums.
        sNotes = "Aoristic analysis for incidents" & vbNewLine
        sNotes = sNotes & "between " & cboStartHour1.Text & vbNewLine
        sNotes = sNotes & "and " & cboEndHour1.Text & vbNewLine
        sNotes = sNotes & "on any day of the week"
        SIS.SetStr(5, nOverlay, "_notes$", sNotes)

        ' Uses the "Timespan" title and the same fixed 0-to-1 bands as DoDaily.
        CreateRangeTheme(nOverlay, 1, 6, "Timespan")
    End Sub

    ''' <summary>
    ''' Gives each incident the fraction of its span that overlaps one continuous range, running
    ''' from the earliest date and time pickers to the latest ones. The range and the incident times
    ''' are compared as OLE Automation day numbers, and the fraction is taken in hours.
    ''' </summary>
    Private Sub DoDefinedTime()
        Dim Overlay As Integer = CopyPoints("Between Dates " & dtpEarliestDate.Text & " & " & dtpLatestDate.Text)

        Dim sEarliest As String = cboEarliest.Text
        Dim sLatest As String = cboLatest.Text

        ' Date and time come from separate pickers: the whole-day part of the date picker is added
        ' to the fractional part of the time picker, so a time of 18:00 adds 0.75 to the date's
        ' day number.
        Dim fEarliestDate As Double = Int(dtpEarliestDate.Value.ToOADate)
        Dim fLatestDate As Double = Int(dtpLatestDate.Value.ToOADate)
        Dim dtpEarliestTimeDouble As Double = dtpEarliestTime.Value.ToOADate
        Dim dtpLatestTimeDouble As Double = dtpLatestTime.Value.ToOADate
        Dim fEarliestHour As Double = dtpEarliestTimeDouble - Int(dtpEarliestTimeDouble)
        Dim fLatestHour As Double = dtpLatestTimeDouble - Int(dtpLatestTimeDouble)
        Dim fEarliestDateTime As Double = fEarliestDate + fEarliestHour
        Dim fLatestDateTime As Double = fLatestDate + fLatestHour
        Dim deEarliestDateTime As DateTime = Date.FromOADate(fEarliestDateTime)
        Dim deLatestDateTime As DateTime = Date.FromOADate(fLatestDateTime)
        Dim fProbability As Double
        Dim sNotes As String

        Dim recordsInList As Integer = SIS.GetListSize("Incidents")

        ' Both settings are written as 0 here, and this method does not set them again.
        SIS.SetInt(4, 0, "_bRedraw&", 0) ' No more screen updates
        SIS.SetInt(7, 0, "_bSuppressUndo&", 0)
        Dim iRow As Integer
        For iRow = 0 To recordsInList - 1
            fProbability = 0
            Dim isTimeSpan24 As Boolean = False
            Try
                SIS.OpenList("Incidents", iRow)
                Dim fEarliest As Double
                Dim fLatest As Double
                If sEarliest.EndsWith("$") Then
                    fEarliest = DateTime.Parse(SIS.GetStr(0, 0, sEarliest)).ToOADate
                    fLatest = DateTime.Parse(SIS.GetStr(0, 0, sLatest)).ToOADate
                ElseIf sEarliest.EndsWith("#") Then
                    fEarliest = SIS.GetFlt(0, 0, sEarliest)
                    fLatest = SIS.GetFlt(0, 0, sLatest)
                ElseIf sEarliest.EndsWith("@") Then
                    Dim dtEarliest As DateTime = SIS.GetProperty(0, 0, sEarliest)
                    Dim dtLatest As DateTime = SIS.GetProperty(0, 0, sLatest)
                    fEarliest = dtEarliest.ToOADate
                    fLatest = dtLatest.ToOADate
                Else
                    fEarliest = SIS.GetInt(0, 0, sEarliest)
                    fLatest = SIS.GetInt(0, 0, sLatest)
                End If

                Dim deEarliest As DateTime = Date.FromOADate(fEarliest)
                Dim deLatest As DateTime = Date.FromOADate(fLatest)


                Dim colTimeSpan As TimeSpan = deLatest.Subtract(deEarliest)

                ' An incident lying wholly inside the range, including a zero-length one, gets 1.
                If fEarliest >= fEarliestDateTime And fLatest <= fLatestDateTime Then
                    fProbability = 1
                ElseIf fEarliest >= fEarliestDateTime Then
                    Dim TimeDiff As TimeSpan = deLatestDateTime.Subtract(deEarliest)
                    ' A zero-length incident that reaches this branch always lies after the range
                    ' end, so TimeDiff is negative; the tiny divisor keeps that sign, and the
                    ' clamp then gives 0.
                    If colTimeSpan.TotalHours = 0 Then
                        fProbability = TimeDiff.TotalHours / 0.000001
                    Else
                        fProbability = TimeDiff.TotalHours / colTimeSpan.TotalHours
                    End If
                    If fProbability < 0 Then fProbability = 0
                ElseIf fLatest <= fLatestDateTime Then
                    Dim TimeDiff As TimeSpan = deLatest.Subtract(deEarliestDateTime)
                    If colTimeSpan.TotalHours = 0 Then
                        fProbability = TimeDiff.TotalHours / 0.000001
                    Else
                        fProbability = TimeDiff.TotalHours / colTimeSpan.TotalHours
                    End If
                    If fProbability < 0 Then fProbability = 0
                Else
                    ' The whole range lies inside the incident's span.
                    fProbability = deLatestDateTime.Subtract(deEarliestDateTime).TotalHours / colTimeSpan.TotalHours
                End If

                If colTimeSpan.TotalHours > 24 Then
                    isTimeSpan24 = True
                Else
                    isTimeSpan24 = False
                End If

            Catch ex As Exception
                fProbability = -1
            End Try
            SIS.SetInt(0, 0, "bTimeSpan24&", isTimeSpan24)
            If fProbability > 1 Then
                SIS.SetFlt(0, 0, "Probability#", -1)
            Else
                SIS.SetFlt(0, 0, "Probability#", fProbability)
            End If
            SIS.UpdateItem()
        Next iRow
        'clear the list of items without a probability
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        SIS.ScanOverlay("TiNotSet", Overlay, "NoTi", "")
        SIS.EmptyList("TiNotSet")
        'Remove records with unwanted probability
        If cboProbability.Text <> "All" Then
            SIS.CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & Val(cboProbability.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
            If SIS.ScanOverlay("NoPrbSet", Overlay, "NoPrb", "") > 0 Then
                SIS.Delete("NoPrbSet")
            End If
        End If
        'Remove records spanning more than 24 hours
        If chkTimeSpan24.Checked Then
            SIS.CreatePropertyFilter("No24", "bTimeSpan24& = -1")
            If SIS.ScanOverlay("No24Set", Overlay, "No24", "") > 0 Then
                SIS.Delete("No24Set")
            End If
        End If


        ' The range ends are joined into the notes in the current culture's date format.
        sNotes = "Aoristic analysis for incidents" & vbNewLine
        sNotes = sNotes & "between " & deEarliestDateTime & vbNewLine
        sNotes = sNotes & "and " & deLatestDateTime & vbNewLine
        sNotes = sNotes & "in 1 hour blocks"
        SIS.SetStr(5, Overlay, "_notes$", sNotes)
        CreateRangeTheme(Overlay, 1, 6, "Aoristic")

    End Sub

    ''' <summary>
    ''' Gives every incident that overlaps the picked range an equal probability for each hour of
    ''' its span, and also stores the span's midpoint. Unlike the other options, both columns are
    ''' read with GetFlt whatever their suffix, items outside the range get no values, and the theme
    ''' bands are scaled to the highest probability written.
    ''' </summary>
    Private Sub DoDefinedTimeAoristic()
        Dim Overlay As Integer = CopyPoints("Between Dates")

        Dim sEarliest As String = cboEarliest.Text
        Dim sLatest As String = cboLatest.Text

        Dim fEarliestDate As Double = Int(dtpEarliestDate.Value.ToOADate)
        Dim fLatestDate As Double = Int(dtpLatestDate.Value.ToOADate)
        Dim dtpEarliestTimeDouble As Double = dtpEarliestTime.Value.ToOADate
        Dim dtpLatestTimeDouble As Double = dtpLatestTime.Value.ToOADate
        Dim fEarliestHour As Double = dtpEarliestTimeDouble - Int(dtpEarliestTimeDouble)
        Dim fLatestHour As Double = dtpLatestTimeDouble - Int(dtpLatestTimeDouble)
        Dim fEarliestDateTime As Double = fEarliestDate + fEarliestHour
        Dim fLatestDateTime As Double = fLatestDate + fLatestHour
        Dim fHour As Double = 1 / 24
        Dim sEarliestDateTime As String = Date.FromOADate(fEarliestDateTime)
        Dim sLatestDateTime As String = Date.FromOADate(fLatestDateTime)

        Dim highestProbability As Double

        Dim iRow As Integer
        For iRow = 0 To SIS.GetListSize("Incidents") - 1
            SIS.OpenList("Incidents", iRow)
            Dim fEarliest As Double = SIS.GetFlt(0, 0, sEarliest)
            Dim fLatest As Double = SIS.GetFlt(0, 0, sLatest)
            ' Both ends go through RoundDown and RoundUp with a step of fHour, one hour as a
            ' fraction of a day (1/24), before the span is measured.
            fEarliest = RoundDown(fEarliest, fHour)
            fLatest = RoundUp(fLatest, fHour)

            ' An item is kept if its latest or earliest value lies strictly inside the range, or
            ' if it covers the whole range. For a range of some length, an incident whose end
            ' equals the range start exactly matches none of these.
            If (fLatest > fEarliestDateTime And fLatest < fLatestDateTime) Or
                (fEarliest > fEarliestDateTime And fEarliest < fLatestDateTime) Or
                (fEarliest <= fEarliestDateTime And fLatest >= fLatestDateTime) Then
                ' The probability is one hour over the span in days. A span of 3 hours (0.125 day)
                ' gives (1/24)/0.125 = 1/3, stored rounded to 8 places as 0.33333333; the midpoint
                ' is the mean of the two ends, also rounded.
                Dim fProbability As Double = Round(fHour / (fLatest - fEarliest), 8)
                Dim fMidPoint As Double = Round((fEarliest + fLatest) / 2, 8)
                If fProbability > highestProbability Then highestProbability = fProbability
                SIS.SetFlt(0, 0, "Probability#", fProbability)
                SIS.SetFlt(0, 0, "Midpoint#", fMidPoint)
                SIS.UpdateItem()
            End If
        Next iRow
        'clear the list of items without a probability
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        ' Items that failed the overlap test never got Probability#, so this filter finds them.
        SIS.ScanOverlay("TiNotSet", Overlay, "NoTi", "")
        SIS.EmptyList("TiNotSet")
        Dim sNotes As String
        sNotes = "Aoristic analysis for incidents" & vbNewLine
        sNotes = sNotes & "between " & sEarliestDateTime & vbNewLine
        sNotes = sNotes & "and " & sLatestDateTime & vbNewLine
        sNotes = sNotes & "in 1 hour blocks"
        SIS.SetStr(5, Overlay, "_notes$", sNotes)
        ' highestProbability starts at 0, so if no item overlaps the range, every band threshold
        ' is 0.
        CreateRangeTheme(Overlay, highestProbability, 6, "Aoristic")

    End Sub

    ''' <summary>
    ''' Builds a range theme on Probability# for the overlay: band 0 catches negative values, and
    ''' the remaining bands start at equal steps from 0. With MaxValue 1 and 6 ranges, RangeStep is
    ''' 1/5 = 0.2, so bands 1 to 5 start at 0, 0.2, 0.4, 0.6 and 0.8.
    ''' </summary>
    Private Sub CreateRangeTheme(ByVal Overlay As Integer, ByVal MaxValue As Double, ByVal Ranges As Integer, ByVal ThemeName As String)
        Dim RangeStep As Double = MaxValue / (Ranges - 1)

        ' The array has Ranges + 1 slots, but only six brushes are filled, at indexes 0 to 5;
        ' every caller passes 6 ranges, which matches.
        Dim nColour(Ranges) As String
        nColour(0) = "B_XO_0:0:0_255:255:0"
        nColour(1) = "B_SO_240:240:240_255:255:0"
        nColour(2) = "B_SO_255:191:191_255:255:0"
        nColour(3) = "B_SO_255:140:140_255:255:0"
        nColour(4) = "B_SO_255:72:72_255:255:0"
        nColour(5) = "B_SO_236:0:0_255:255:0"

        SIS.CreateRangeTheme("Probability#", Ranges)
        Dim sThemeName As String = ""
        ' Only these three names set a title and a stored theme name; the Specified Day theme is
        ' stored under the weekday text itself.
        Select Case ThemeName
            Case "Aoristic"
                SIS.SetStr(13, 0, "_title$", "Aoristic Range")
                sThemeName = "Aoristic Range"
            Case "Timespan"
                SIS.SetStr(13, 0, "_title$", "Within Timespan")
                sThemeName = "Within Timespan"
            Case "Specified Day"
                SIS.SetStr(13, 0, "_title$", "On Specified Day  - " & cboDay3.Text)
                sThemeName = cboDay3.Text
        End Select

        SIS.SetStr(13, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetInt(13, 0, "_point_height&", 12)
        ' Band 0 starts far below any probability, so the -1 written for failed, reversed or
        ' over-1 rows falls in the "Negative" band.
        SIS.SetFlt(14, 0, "_value#", -1000000)
        SIS.SetStr(14, 0, "_brush$", nColour(0))
        SIS.SetStr(14, 0, "_pen$", "")
        SIS.SetStr(14, 0, "_title$", "Negative")

        For i As Integer = 1 To Ranges - 1 Step 1
            ' Band i starts at RangeStep × (i - 1), and its title is that value as text.
            SIS.SetFlt(14, i, "_value#", RangeStep * (i - 1))
            SIS.SetStr(14, i, "_brush$", nColour(i))
            SIS.SetStr(14, i, "_pen$", "")
            SIS.SetStr(14, i, "_title$", (RangeStep * (i - 1)).ToString)
        Next i
        ' The theme is stored under sThemeName and then attached to the overlay before the map is
        ' redrawn.
        SIS.StoreTheme(sThemeName)
        SIS.InsertOverlayTheme(Overlay, sThemeName, 0)
        SIS.Redraw(0)

    End Sub

    ''' <summary>
    ''' Copies the selected overlay's items into a new internal overlay named OverlayName, gives it
    ''' a point style and a schema with a Probability# column, and returns the overlay number that
    ''' the analysis methods write to. It also leaves behind the SIS list "Incidents", built from
    ''' the selected overlay, which those methods then walk row by row.
    ''' </summary>
    Private Function CopyPoints(ByVal OverlayName As String) As Integer
        ' This value is read before the internal overlay is created, passed to
        ' CreateInternalOverlay, and then used for every setting on the new overlay and as the
        ' return value.
        Dim SourceOverlay As Integer = SIS.GetInt(4, 0, "_nOverlay&")
        Dim SDatasetIndex As Integer = SIS.GetInt(5, cboOverlay.SelectedIndex, "_nDataset&")
        Dim Scale As Double = SIS.GetFlt(6, SDatasetIndex, "_scale#")
        Dim Shape As String = SIS.GetStr(5, cboOverlay.SelectedIndex, "_shape$")
        SIS.CreateListFromOverlay(cboOverlay.SelectedIndex, "Incidents")

        SIS.CreateInternalOverlay(OverlayName, SourceOverlay)
        Dim DatasetIndex As Integer = SIS.GetInt(5, SourceOverlay, "_nDataset&")
        SIS.SetFlt(6, DatasetIndex, "_scale#", 5000)
        SIS.SetStr(5, SourceOverlay, "_pen$", "P_SOLID_0:0:0_0_0")
        If Shape <> "" Then
            SIS.SetStr(5, SourceOverlay, "_shape$", Shape)
        Else
            SIS.SetStr(5, SourceOverlay, "_shape$", "circle")
        End If

        ' The new overlay is made the default just before the "Incidents" items are copied.
        SIS.SetInt(4, 0, "_nDefaultOverlay&", SourceOverlay)
        SIS.CopyListItems("Incidents")

        SIS.GetOverlaySchema(SourceOverlay, "Schema")
        SIS.LoadSchema("Schema")
        ' Each column is inserted at position 0 and described through row 0 straight afterwards,
        ' so row 0 always means the column just added; with both date columns the final order is
        ' Earliest, Latest, Probability.
        SIS.InsertSchemaColumn("Probability#", 0)
        SIS.SetStr(12, 0, "_description$", "Probability")
        SIS.SetInt(12, 0, "_bMapTip&", TRUE)
        ' Only columns with a "#", "&" or "@" suffix get a formatted map-tip column, and "$" text
        ' columns are left as they are. The FormatDate pattern gives the weekday, day/month/year
        ' and hours:minutes.
        If cboLatest.Text.EndsWith("#") Or cboLatest.Text.EndsWith("&") Or cboLatest.Text.EndsWith("@") Then
            SIS.InsertSchemaColumn("FormatDate(" & cboLatest.Text & ", '%A %d/%m/%Y %H:%M')", 0)
            SIS.SetStr(12, 0, "_description$", "Latest")
            SIS.SetInt(12, 0, "_bMapTip&", TRUE)
        End If

        If cboEarliest.Text.EndsWith("#") Or cboEarliest.Text.EndsWith("&") Or cboEarliest.Text.EndsWith("@") Then
            SIS.InsertSchemaColumn("FormatDate(" & cboEarliest.Text & ", '%A %d/%m/%Y %H:%M')", 0)
            SIS.SetStr(12, 0, "_description$", "Earliest")
            SIS.SetInt(12, 0, "_bMapTip&", TRUE)
        End If

        ' The edited schema is stored under "Schema" and applied to the new overlay.
        SIS.StoreSchema("Schema")
        SIS.SetOverlaySchema(SourceOverlay, "Schema")
        Return SourceOverlay
    End Function

    ''' <summary>
    ''' One handler serves all three boxes: each option's own inputs are enabled while its box is
    ''' ticked. The boxes are not made exclusive here, which is why btnProcess_Click takes the first
    ''' ticked one in order.
    ''' </summary>
    Private Sub chk1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk3.CheckedChanged, _
        chk1.CheckedChanged, chk4.CheckedChanged
        cboStartHour1.Enabled = chk1.Checked
        cboEndHour1.Enabled = chk1.Checked
        cboDay3.Enabled = chk3.Checked
        dtpEarliestDate.Enabled = chk4.Checked
        dtpEarliestTime.Enabled = chk4.Checked
        dtpLatestDate.Enabled = chk4.Checked
        dtpLatestTime.Enabled = chk4.Checked

    End Sub
    Private Sub Temporal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both hours start at 01:00, a pair DoBetweenHours rejects until the end hour is changed.
        cboStartHour1.SelectedIndex = 0
        cboEndHour1.SelectedIndex = 0
        ' Index 0 of cboDay3 is what DoDaily uses as DayOfWeek 0, Sunday.
        cboDay3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Seeds dtpEarliestDate from the chosen column's statistics so the date range starts at the
    ''' data; text ("$") columns and any failure fall back to today.
    ''' </summary>
    Private Sub cboEarliest_SelectedIndexChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cboEarliest.SelectedIndexChanged
        Dim nOverlay As Integer = cboOverlay.SelectedIndex
        If cboEarliest.Text.EndsWith("$") Then
            dtpEarliestDate.Value = Date.Today
        Else
            Try
                If cboEarliest.Text.EndsWith("@") Then
                    ' For "@" columns, a "1.0 * column" formula column is inserted into the loaded
                    ' schema, giving a numeric formula to open the cursor on.
                    Dim formula As String = "1.0 * " & cboEarliest.Text
                    SIS.GetOverlaySchema(nOverlay, "Schema")
                    SIS.LoadSchema("Schema")
                    SIS.InsertSchemaColumn(formula, 0)
                    SIS.SetStr(12, 0, "_description$", "NumericalDate")
                    SIS.SetInt(12, 0, "_type&", 5)
                    SIS.OpenOverlayCursor("CursorEarliest", nOverlay, formula, -1)
                    ' The statistics come back as text. It is split into lines on vbCr, the third
                    ' line is taken, and its second tab-separated field is read with Val and
                    ' truncated by Int to a whole day, so the picker gets a time of midnight.
                    Dim Earliest As Integer = Int(Val(SIS.GetCursorFieldStatistics("CursorEarliest", 0).Split(vbCr)(2).Split(vbTab)(1)))
                    SIS.CloseCursor("CursorEarliest")
                    dtpEarliestDate.Value = Date.FromOADate(Earliest)
                Else
                    SIS.OpenOverlayCursor("CursorEarliest", nOverlay, cboEarliest.Text, 0)
                    Dim Earliest As Integer = Int(Val(SIS.GetCursorFieldStatistics("CursorEarliest", 0).Split(vbCr)(2).Split(vbTab)(1)))
                    SIS.CloseCursor("CursorEarliest")
                    dtpEarliestDate.Value = Date.FromOADate(Earliest)
                End If
            Catch ex As Exception
                dtpEarliestDate.Value = Date.Today
            End Try
        End If
    End Sub

    Private Sub cboLatest_SelectedIndexChanged(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cboLatest.SelectedIndexChanged
        Dim nOverlay As Integer = cboOverlay.SelectedIndex
        If cboLatest.Text.EndsWith("$") Then
            dtpLatestDate.Value = Date.Today
        Else
            Try
                If cboLatest.Text.EndsWith("@") Then
                    Dim formula As String = "1.0 * " & cboLatest.Text
                    SIS.GetOverlaySchema(nOverlay, "Schema")
                    SIS.LoadSchema("Schema")
                    SIS.InsertSchemaColumn(formula, 0)
                    SIS.SetStr(12, 0, "_description$", "NumericalDate")
                    SIS.SetInt(12, 0, "_type&", 5)
                    SIS.OpenOverlayCursor("CursorLatest", nOverlay, formula, -1)
                    ' Here the fourth line of the statistics text is read. The value is not passed
                    ' through Int: assigning the Double to a Long rounds it to the nearest whole
                    ' number, so 4.6 becomes 5 where Int would give 4.
                    Dim Latest As Long = Val(SIS.GetCursorFieldStatistics("CursorLatest", 0).Split(vbCr)(3).Split(vbTab)(1))
                    SIS.CloseCursor("CursorLatest")
                    dtpLatestDate.Value = Date.FromOADate(Latest)
                Else
                    SIS.OpenOverlayCursor("CursorLatest", nOverlay, cboLatest.Text, 0)
                    Dim Latest As Long = Val(SIS.GetCursorFieldStatistics("CursorLatest", 0).Split(vbCr)(3).Split(vbTab)(1))
                    SIS.CloseCursor("CursorLatest")
                    dtpLatestDate.Value = Date.FromOADate(Latest)
                End If
            Catch
                dtpLatestDate.Value = Date.Today
            End Try
        End If
    End Sub
End Class
