' Runs a multi-page wizard for crime analysis over Cadcorp SIS overlays. The constructor or the
' analysis-type list picks a route through the pages and stores the analysis kind in Wizard1.Tag.
' The finish-page summary and the Cancel and Finish handlers all branch on that Tag. For an
' aoristic run, choosing an overlay fills the earliest and latest column lists from its schema,
' and Finish calls one of two workers. Each worker gets a new overlay id from CopyPoints and
' writes Probability# and bTimeSpan24& to every item of the "Incidents" list. It then deletes
' items by the probability and 24-hour filters and themes the overlay.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Cadcorp.SIS.GisLink.Library
Imports Divelements.WizardFramework
Imports System.Windows.Forms
Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' PageNum opens the wizard part-way in: 0 at the analysis-type list, 1 at the aoristic page, 2
    ''' at the timeline page, 3 and 4 at the filter page leading to the chart or hotspot page. Any
    ''' other value leaves the selected page and Tag as the designer set them.
    ''' </summary>
    Public Sub New(ByRef PageNum As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Select Case PageNum

            ' Next stays disabled until lvAnalysisType_SelectedIndexChanged sees a known item
            ' chosen.
            Case 0
                Wizard1.SelectedPage = WizardPageAnalysisType
                WizardPageAnalysisType.PreviousPage = Nothing
                WizardPageAnalysisType.AllowMoveNext = False

            ' Clearing PreviousPage on the first page shown keeps Back from reaching the type
            ' list, as in the other routed cases.
            Case 1
                Wizard1.SelectedPage = WizardPageAoristic
                WizardPageAoristic.AllowMoveNext = True

                WizardFinishPage.PreviousPage = WizardPageAoristic
                WizardPageAoristic.PreviousPage = Nothing
                Wizard1.Tag = "Aoristic"
                ' Tag and Temporal_Load match what choosing "Aoristic" in the list does.
                Temporal_Load()

            Case 2
                Wizard1.SelectedPage = WizardPageTimeLine
                WizardPageTimeLine.AllowMoveNext = False

                WizardPageTimeLine.PreviousPage = Nothing
                WizardFinishPage.PreviousPage = WizardPageTimeLine
                Wizard1.Tag = "Timeline"
                ' Timeline runs finish through the Cancel button, so Wizard1_Cancel does their
                ' clean-up.
                Wizard1.CancelText = "Finish"

            ' Cases 3 and 4 share the filter page and differ only in its next page, the finish
            ' page's back link and the Tag.
            Case 3
                Wizard1.SelectedPage = WizardPageFilter
                WizardPageFilter.AllowMoveNext = True

                WizardPageFilter.PreviousPage = Nothing
                WizardPageFilter.NextPage = WizardPageChart
                WizardFinishPage.PreviousPage = WizardPageChart
                Wizard1.Tag = "Chart"

            Case 4
                Wizard1.SelectedPage = WizardPageFilter
                WizardPageFilter.AllowMoveNext = True

                WizardPageFilter.PreviousPage = Nothing
                WizardPageFilter.NextPage = WizardPageHotspot
                WizardFinishPage.PreviousPage = WizardPageHotspot
                Wizard1.Tag = "Hotspot"

        End Select

        ' Medium is the hotspot page's default resolution.
        cboIterations.SelectedIndex = 1
        PopulateOverlays()

    End Sub

#End Region

    ''' <summary>
    ''' Builds an overlays table with one row per overlay. Each row holds its status text, name and
    ''' dataset id.
    ''' </summary>
    Private Sub PopulateOverlays()

        Dim sds As New Crime_AnalySIS.OverlaysDataSet

        Dim ItemRow As OverlaysDataSet.OverlaysTableRow
        Dim SubsetInfo As New DataTable
        sds.OverlaysTable.Clear()
        ' One less than the overlay count, so the loop covers 0-based indices and does not run at
        ' all when there are no overlays.
        Dim cItems As Integer = SIS.GetInt(4, 0, "_nOverlay&") - 1
        Dim x As Integer

        For x = 0 To cItems
            ItemRow = sds.OverlaysTable.NewOverlaysTableRow()
            ' Status code 0, 1 and 2 become Invisible, Visible and Hittable; any other code
            ' becomes Editable.
            If SIS.GetInt(5, x, "_status&") = 0 Then
                ItemRow.Status = "Invisible"
            ElseIf SIS.GetInt(5, x, "_status&") = 1 Then
                ItemRow.Status = "Visible"
            ElseIf SIS.GetInt(5, x, "_status&") = 2 Then
                ItemRow.Status = "Hittable"
            Else
                ItemRow.Status = "Editable"
            End If
            ItemRow.Name = SIS.GetStr(5, x, "_name$")
            ItemRow.DatasetID = SIS.GetInt(5, x, "_nDataset&")
            sds.OverlaysTable.AddOverlaysTableRow(ItemRow)
            sds.OverlaysTable.AcceptChanges()
        Next

    End Sub

    ''' <summary>
    ''' The event also fires on deselection, so an empty selection is ignored instead of read.
    ''' </summary>
    Private Sub lvAnalysisType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvAnalysisType.SelectedIndexChanged
        If lvAnalysisType.SelectedIndices.Count = 0 Then Exit Sub
        Dim Item As ListViewItem = lvAnalysisType.SelectedItems(0)
        Dim sel As String
        sel = Item.Text

        ' The item text picks the route and becomes Wizard1.Tag; any other text only disables
        ' Next.
        Select Case sel

            Case "Chart"
                WizardPageAnalysisType.NextPage = WizardPageFilter
                WizardPageAnalysisType.AllowMoveNext = True

                WizardPageFilter.NextPage = WizardPageChart
                WizardPageFilter.AllowMoveNext = True
                WizardFinishPage.PreviousPage = WizardPageChart
                Wizard1.Tag = Item.Text

            Case "Aoristic"
                WizardPageAnalysisType.NextPage = WizardPageAoristic
                WizardPageAnalysisType.AllowMoveNext = True
                WizardFinishPage.PreviousPage = WizardPageAoristic
                Wizard1.Tag = Item.Text
                Temporal_Load()

            Case "Timeline"
                WizardPageAnalysisType.NextPage = WizardPageTimeLine
                WizardPageAnalysisType.AllowMoveNext = True
                WizardPageTimeLine.AllowMoveNext = False
                WizardFinishPage.PreviousPage = WizardPageTimeLine
                Wizard1.Tag = Item.Text
                Wizard1.CancelText = "Finish"

            Case "Hotspot"
                WizardPageAnalysisType.NextPage = WizardPageFilter
                WizardPageAnalysisType.AllowMoveNext = True


                WizardPageFilter.NextPage = WizardPageHotspot
                ' Unlike Chart, Hotspot leaves Next on the filter page disabled.
                WizardPageFilter.AllowMoveNext = False
                WizardFinishPage.PreviousPage = WizardPageHotspot
                Wizard1.Tag = Item.Text

            Case Else
                WizardPageAnalysisType.AllowMoveNext = False

        End Select

    End Sub

    ''' <summary>
    ''' Timeline runs relabel this button "Finish". For them it clears the filter on the overlay
    ''' whose index is selected in lbTimeOverlays and stops Timer1 before closing.
    ''' </summary>
    Private Sub Wizard1_Cancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles Wizard1.Cancel
        If Wizard1.Tag = "Timeline" Then
            Dim oID As Integer = lbTimeOverlays.SelectedIndex
            SIS.SetOverlayFilter(oID, "")
            Timer1.Enabled = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only aoristic runs get a summary; every other kind is shown an empty FinishText.
    ''' </summary>
    Private Sub WizardFinishPage_BeforeDisplay(ByVal sender As Object, ByVal e As EventArgs) Handles WizardFinishPage.BeforeDisplay

        Dim msg As String = ""
        If Wizard1.Tag = "Aoristic" Then

            WizardFinishPage.Text = "Display Results for the query"
            msg = "Display Aoristic theme for :- " + vbCrLf + vbCrLf + vbTab + "Selected Overlay : " + Me.lbAoristicOverlays.SelectedItem.ToString
            ' Tested in the order chk4, chk3, then anything else, which covers chk1.
            ' Display_Aoristic tests chk1 first, so the two agree when one box is checked.
            If chk4.Checked = True Then
                msg = msg + vbCrLf & vbTab & "Between the Dates of : " & Me.dtpEarliestDate.Text & " " & Me.dtpEarliestTime.Text & " and : " & Me.dtpLatestDate.Text & " " & Me.dtpLatestTime.Text
                msg = msg + vbCrLf & vbTab & "In columns : " & Me.cboEarliest.Text & " and " & Me.cboLatest.Text
            ElseIf Me.chk3.Checked = True Then
                msg = msg + vbCrLf & vbTab & "For the day of the week : " & Me.cboDay3.Text
                msg = msg + vbCrLf & vbTab & "In columns : " & Me.cboEarliest.Text & " and " & Me.cboLatest.Text
            Else
                msg = msg + vbCrLf & vbTab & "Between the Time of : " & Me.cboStartHour1.Text & " and : " & Me.cboEndHour1.Text
                msg = msg + vbCrLf & vbTab & "In columns : " & Me.cboEarliest.Text & " and " & Me.cboLatest.Text
            End If
            msg = msg + vbCrLf + vbCrLf + vbTab + "Display/Filter Options :-"


            msg = msg + vbCrLf + vbCrLf + vbTab + "Using Probability base of : " + Me.cboProbability.Text

            ' The wording follows the same checkbox that makes the workers delete spans over 24
            ' hours.
            If Me.chkTimeSpan24.Checked Then
                msg = msg & vbCrLf & vbTab & "Excluding where the time difference between : " & Me.dtpEarliestDate.Text & " " & Me.dtpEarliestTime.Text & " and : " & Me.dtpLatestDate.Text & " " & Me.dtpLatestTime.Text & " is Greater than 24hours"
            Else
                msg = msg & vbCrLf & vbTab & "Including where the time difference between : " & Me.dtpEarliestDate.Text & " " & Me.dtpEarliestTime.Text & " and : " & Me.dtpLatestDate.Text & " " & Me.dtpLatestTime.Text & " is Greater than 24hours"
            End If

            ' Choosing an overlay selects the first listed column in both lists, so this warning
            ' shows until one of them is changed.
            If Me.cboEarliest.Text = Me.cboLatest.Text Then
                msg = msg & vbCrLf & vbCrLf & "WARNING :-" & vbCrLf & "Earliest Column value and Lastest Column value are the same" & vbCrLf & "Press 'Finish' to continue, or '< Back' to change these values"
            End If

        End If

        Me.WizardFinishPage.FinishText = msg
    End Sub


    Private Sub Wizard1_Finish(ByVal sender As Object, ByVal e As System.EventArgs) Handles Wizard1.Finish

        ' The Tag set when the route was chosen decides what Finish runs.
        Select Case Wizard1.Tag
            Case "Aoristic"
                Display_Aoristic()
            Case "Chart"
                ' The preview page has already made a single date chart, and the modeller now
                ' works on that chart's document, so only the aoristic chart is made here.
                If Me.optAoristic.Checked Then
                    CreateAoristicPeriodic("", "", False)
                End If
                Me.Close()
            Case "Hotspot"
                ' The hotspot dialog's own code makes the map from this page's options.
                Dim Hotspots As New fclsHotspots
                ' The list index is passed as the overlay, and the filter formula is passed as
                ' text.
                Hotspots.Overlay = lsPeriodicOverlays.SelectedIndex
                Hotspots.Filter = rtbFormula.Text
                ' The mode is "Overlay" or "Selection". The resolution is the combo index plus
                ' one, so the default Medium at index 1 sends 2. The cell size is the leading
                ' number of txtCellSize for a scatter grid, and 0 otherwise.
                Hotspots.CreateHotspotMap7(IIf(optOverlay.Checked, "Overlay", "Selection"), cboIterations.SelectedIndex + 1, optTIN.Checked, IIf(optScatterGrid.Checked, Val(txtCellSize.Text), 0))
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Resolution applies only to the TIN, as in the hotspot dialog.
    ''' </summary>
    Private Sub optScatterGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optScatterGrid.CheckedChanged
        cboIterations.Enabled = Not optScatterGrid.Checked
    End Sub

    ''' <summary>
    ''' Loads the selected overlay's schema so its columns can be listed for the earliest and latest
    ''' choices.
    ''' </summary>
    Private Sub lbAoristicOverlays_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lbAoristicOverlays.SelectedIndexChanged

        Dim oID As Integer = lbAoristicOverlays.SelectedIndex
        SIS.GetOverlaySchema(oID, "Schema")
        SIS.LoadSchema("Schema")

        Dim ncolumns As Integer = SIS.GetInt(11, 0, "_nColumns&")
        Me.cboEarliest.Items.Clear()
        Me.cboLatest.Items.Clear()
        Dim type As String
        For c As Long = 0 To ncolumns - 1
            type = SIS.GetStr(12, c, "_formula$")
            ' Keeps formulas ending in a word character then $, & or #, e.g. "Reported$" or
            ' "Start#". That suffix later decides how DoDaily and DoBetweenHours read the value.
            If System.Text.RegularExpressions.Regex.IsMatch(type, "\w[$&#]$") Then
                cboEarliest.Items.Add(type)
                cboLatest.Items.Add(type)
            End If
        Next
        If cboEarliest.Items.Count > 0 Then
            cboEarliest.SelectedIndex = 0
            cboLatest.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Only the first checked option runs. With none checked, only the cursor changes.
    ''' </summary>
    Private Sub Display_Aoristic()
        Me.Cursor = Cursors.WaitCursor


        If Me.chk1.Checked Then
            DoBetweenHours()
        ElseIf Me.chk3.Checked Then
            DoDaily()
        ElseIf Me.chk4.Checked Then
            DoDefinedTime()
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Spreads each incident's span over the days of the week by the share of time it covers. The
    ''' share on the day chosen in cboDay3 is stored as Probability#.
    ''' </summary>
    Private Sub DoDaily()
        Dim c As Integer
        Dim h As Integer
        Dim newOID As Integer = Me.CopyPoints("Specified Day - " + cboDay3.Text)
        Dim uday As String = Me.cboDay3.Text
        ' The combo index is used directly as a DayOfWeek index, where 0 is Sunday.
        Dim uchoice As Integer = Me.cboDay3.SelectedIndex
        Dim uearly As String = Me.cboEarliest.Text
        Dim ulate As String = Me.cboLatest.Text
        Dim sNotes As String

        ' Redraw is off while items are updated and turned back on at the end.
        SIS.SetInt(4, 0, "_bRedraw&", False)
        Dim numItems As Integer
        numItems = SIS.GetListSize("Incidents")
        For c = 0 To numItems - 1
            ' One slot per DayOfWeek, made fresh for each incident.
            Dim probArray(6) As Double
            Dim bTimeSpan24 As Boolean = False
            Try
                SIS.OpenList("Incidents", c)
                Dim dtEarly As Double
                Dim dtLate As Double
                ' The earliest column's suffix sets how both columns are read. With $, text is
                ' parsed as a date; with #, the number is an OLE date; otherwise an integer is
                ' taken as a whole-day OLE date.
                If uearly.EndsWith("$") Then
                    dtEarly = Date.Parse(SIS.GetStr(0, 0, uearly)).ToOADate
                    dtLate = Date.Parse(SIS.GetStr(0, 0, ulate)).ToOADate
                ElseIf uearly.EndsWith("#") Then
                    dtEarly = SIS.GetFlt(0, 0, uearly)
                    dtLate = SIS.GetFlt(0, 0, ulate)
                Else
                    dtEarly = SIS.GetInt(0, 0, uearly)
                    dtLate = SIS.GetInt(0, 0, ulate)
                End If

                Dim dtFirst As Date = Date.FromOADate(dtEarly)
                Dim dtLast As Date = Date.FromOADate(dtLate)

                Dim fday As Integer = dtFirst.DayOfWeek
                Dim lday As Integer = dtLast.DayOfWeek
                Dim ts As TimeSpan = dtLast.Subtract(dtFirst)

                ' A latest time before the earliest marks the chosen day -1.
                If ts.Ticks < 0 Then
                    probArray(uchoice) = -1
                ElseIf Int(dtEarly) = Int(dtLate) Then
                    probArray(fday) = 1
                Else
                    ' Partial first and last days plus whole middle days, each over the total
                    ' span. E.g. Monday 18:00 to Wednesday 06:00 spans 1.5 days, giving Monday
                    ' 0.25 / 1.5 = 0.167, Tuesday 1 / 1.5 = 0.667 and Wednesday 0.167.
                    Dim startFrac As Double = dtEarly - Int(dtEarly)
                    probArray(fday) += (1 - startFrac) / ts.TotalDays
                    Dim endFrac As Double = dtLate - Int(dtLate)
                    probArray(lday) += endFrac / ts.TotalDays
                    For h = Int(dtEarly) + 1 To Int(dtLate) - 1
                        probArray(Date.FromOADate(h).DayOfWeek) += 1 / ts.TotalDays
                    Next
                End If
                If ts.TotalHours > 24 Then
                    bTimeSpan24 = True
                Else
                    bTimeSpan24 = False
                End If

            Catch e As Exception
                probArray(uchoice) = -1
            End Try
            ' Also reached when the try block threw. In that case bTimeSpan24 stays False.
            SIS.SetInt(0, 0, "bTimeSpan24&", bTimeSpan24)
            ' A share above 1 is stored as -1, the same as an unreadable or reversed span.
            If probArray(uchoice) > 1 Then
                SIS.SetFlt(0, 0, "Probability#", -1)
            Else
                SIS.SetFlt(0, 0, "Probability#", probArray(uchoice))
            End If

            SIS.UpdateItem()
        Next

        ' Items in the new overlay that got no Probability# are scanned into a set and deleted.
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        SIS.ScanOverlay("TiNotSet", newOID, "NoTi", "")
        SIS.Delete("TiNotSet")
        If Me.cboProbability.Text <> "All" Then
            ' Both bounds are exclusive, so -1 items stay. With a threshold of 0.5, an item at 0.3
            ' is deleted and one at 0.5 is kept.
            SIS.CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & Me.cboProbability.Text)
            SIS.ScanOverlay("NoPrbSet", newOID, "NoPrb", "")
            SIS.Delete("NoPrbSet")
        End If

        If chkTimeSpan24.Checked Then
            ' A Boolean True is stored as -1, so this matches the spans flagged over 24 hours.
            SIS.CreatePropertyFilter("No24", "bTimeSpan24& = -1")
            SIS.ScanOverlay("No24Set", newOID, "No24", "")
            SIS.Delete("No24Set")
        End If

        sNotes = "Probabilities" & vbCrLf
        sNotes = sNotes & "on " & uday
        SIS.SetStr(5, newOID, "_notes$", sNotes)
        Call CreateRangeTheme(newOID, 1, 6, "Specified Day")

        SIS.SetInt(4, 0, "_bRedraw&", True)
    End Sub


    ''' <summary>
    ''' Finds the share of each incident's span that falls inside the hour window from cboStartHour1
    ''' to cboEndHour1, on any day, and stores it as Probability#.
    ''' </summary>
    Private Sub DoBetweenHours()

        Dim j As Integer

        Dim newOID As Integer = Me.CopyPoints("Within Timespan " + cboStartHour1.Text + " & " + cboEndHour1.Text)

        Dim earlycol As String = Me.cboEarliest.Text
        Dim latecol As String = Me.cboLatest.Text
        ' Val reads the leading number, so "18:00" gives 18.
        Dim hrST As Double = Val(cboStartHour1.Text)
        Dim hrEnd As Double = Val(cboEndHour1.Text)
        ' The window must end after it starts, so windows crossing midnight are refused. The check
        ' returns before redraw is switched off.
        If hrEnd <= hrST Then
            MsgBox("This is not a valid pair of times", MsgBoxStyle.Exclamation, "Crime Analysis")
            Exit Sub
        End If

        SIS.SetInt(4, 0, "_bRedraw&", False)

        Dim maxprob As Double

        Dim numItems As Integer
        numItems = SIS.GetListSize("Incidents")
        For j = 0 To numItems - 1
            Dim probrat As Double = 0
            Dim bTimeSpan24 As Boolean = False
            SIS.OpenList("Incidents", j)

            Try
                Dim dtEarly As Double
                Dim dtLate As Double
                If earlycol.EndsWith("$") Then
                    dtEarly = Date.Parse(SIS.GetStr(0, 0, earlycol)).ToOADate
                    dtLate = Date.Parse(SIS.GetStr(0, 0, latecol)).ToOADate
                ElseIf earlycol.EndsWith("#") Then
                    dtEarly = SIS.GetFlt(0, 0, earlycol)
                    dtLate = SIS.GetFlt(0, 0, latecol)
                Else
                    dtEarly = SIS.GetInt(0, 0, earlycol)
                    dtLate = SIS.GetInt(0, 0, latecol)
                End If
                Dim DtFirst As Date = Date.FromOADate(dtEarly)
                Dim DtLast As Date = Date.FromOADate(dtLate)
                ' Midnight of the latest date. dayDif is the whole days from the earliest time to
                ' it, so Monday 22:00 to Wednesday 02:00 gives 26 hours and a dayDif of 1.
                Dim dtDateOnly As Date = Date.FromOADate(Int(dtLate))
                Dim ts As TimeSpan = DtLast.Subtract(DtFirst)
                Dim tsDay As TimeSpan = dtDateOnly.Subtract(DtFirst)
                Dim dayDif As Integer = tsDay.Days

                ' Window bounds are truncated to whole hours. The incident's start and endHr are
                ' decimal hours of the day without seconds.
                Dim minhr As Integer = Int(hrST)
                Dim maxhr As Integer = Int(hrEnd)

                ' Every branch divides covered window hours by this. E.g. Monday 09:00 to
                ' Wednesday 11:00 with window 10–14 takes the endHr >= start branch: 2 × 4 + 1 = 9
                ' of 50 hours, 0.18.
                Dim TotalHrs As Double = ts.TotalHours
                Dim start As Double = DtFirst.Hour + (DtFirst.Minute / 60)
                Dim endHr As Double = DtLast.Hour + (DtLast.Minute / 60)

                If ts.Ticks < 0 Then
                    probrat = -1 ' no date
                ElseIf Int(dtEarly) = Int(dtLate) Then
                    ' both on the same day
                    If minhr >= start And maxhr <= endHr Then
                        ' The window lies inside the incident. E.g. an incident from 08:00 to
                        ' 20:00 with window 10–14 gives 4 / 12 = 0.333.
                        probrat = (maxhr - minhr) / TotalHrs
                    ElseIf minhr <= start And maxhr >= endHr Then
                        probrat = 1 ' incident is wholly within the time
                    ElseIf minhr >= endHr Or maxhr <= start Then
                        probrat = 0 ' incident not within time
                    ElseIf minhr < start And maxhr <= endHr Then
                        ' The window opens before the incident and closes inside it. The next
                        ' branch covers the reverse.
                        probrat = (maxhr - start) / TotalHrs
                    ElseIf maxhr > endHr And minhr >= start Then
                        probrat = (endHr - minhr) / TotalHrs
                    End If
                ElseIf endHr >= start Then
                    ' The latest time of day is not before the earliest: each calendar day crossed
                    ' adds one whole window, and the hours from the earliest to the latest time of
                    ' day add their overlap with it.
                    probrat = ((Int(dtLate) - Int(dtEarly)) * (maxhr - minhr) + Math.Max(0, Math.Min(maxhr, endHr) - Math.Max(minhr, start))) / TotalHrs
                ElseIf dayDif = 0 Then
                    ' Here the incident covers from start to midnight and from midnight to endHr.
                    ' E.g. Monday 22:00 to Tuesday 02:00 with window 01–03 falls to the last
                    ' branch: (2 − 1) / 4 = 0.25.
                    If maxhr <= start And minhr >= endHr Then
                        probrat = 0
                    ElseIf minhr >= start And maxhr <= 24 Then
                        probrat = (maxhr - minhr) / TotalHrs
                    ElseIf maxhr < endHr And minhr >= 0 Then
                        probrat = (maxhr - minhr) / TotalHrs
                    ElseIf minhr <= start And maxhr > start And minhr >= endHr Then
                        probrat = (maxhr - start) / TotalHrs
                    ElseIf minhr < endHr And maxhr > start Then
                        probrat = (endHr - minhr + (maxhr - start)) / TotalHrs
                    ElseIf minhr < endHr Then
                        probrat = (endHr - minhr) / TotalHrs
                    End If
                Else ' different days
                    ' This is the same overlap test as the dayDif 0 case.
                    If maxhr <= start And minhr >= endHr Then
                        probrat = 0
                    ElseIf minhr >= start And maxhr <= 24 Then
                        probrat = (maxhr - minhr) / TotalHrs
                    ElseIf maxhr < endHr And minhr >= 0 Then
                        probrat = (maxhr - minhr) / TotalHrs
                    ElseIf minhr <= start And maxhr > start And minhr >= endHr Then
                        probrat = (maxhr - start) / TotalHrs
                    ElseIf minhr < endHr And maxhr > start Then
                        probrat = (endHr - minhr + (maxhr - start)) / TotalHrs
                    ElseIf minhr < endHr Then
                        probrat = (endHr - minhr) / TotalHrs
                    End If
                    ' Each whole day between adds one full window.
                    probrat += dayDif * (maxhr - minhr) / TotalHrs
                End If

                If probrat > maxprob Then maxprob = probrat
                ' Only reached when no step threw, so a failed item keeps False.
                bTimeSpan24 = ts.TotalHours > 24
            Catch ex As Exception
                ' Unparsable or unreadable dates mark the item -1.
                probrat = -1
            End Try
            SIS.SetInt(0, 0, "bTimeSpan24&", bTimeSpan24)
            If probrat > 1 Then
                SIS.SetFlt(0, 0, "Probability#", -1)
            Else
                SIS.SetFlt(0, 0, "Probability#", probrat)
            End If
            SIS.UpdateItem()
        Next

        ' The same clean-up as DoDaily: items without a probability are deleted, then items below
        ' the threshold, then spans over 24 hours when that option is checked.
        SIS.CreatePropertyFilter("NoTi", "Not(Exists('Probability#'))")
        SIS.ScanOverlay("TiNotSet", newOID, "NoTi", "")

        SIS.Delete("TiNotSet")
        If Me.cboProbability.Text <> "All" Then
            SIS.CreatePropertyFilter("NoPrb", "Probability# > -1 And Probability# < " & Me.cboProbability.Text)
            SIS.ScanOverlay("NoPrbSet", newOID, "NoPrb", "")
            SIS.Delete("NoPrbSet")
        End If

        If chkTimeSpan24.Checked Then
            SIS.CreatePropertyFilter("No24", "bTimeSpan24& = -1")
            SIS.ScanOverlay("No24Set", newOID, "No24", "")
            SIS.Delete("No24Set")
        End If

        Dim txt As String
        txt = "Aoristic analysis for incidents" & vbCrLf
        txt = txt & "between " & cboStartHour1.Text & vbCrLf
        txt = txt & "and " & cboEndHour1.Text & vbCrLf
        txt = txt & "on any day of the week"
        ' The notes record the window, and the range theme is built on the new overlay.
        SIS.SetStr(5, newOID, "_notes$", txt)
        Call CreateRangeTheme(newOID, 1, 6, "Timespan")

        SIS.SetInt(4, 0, "_bRedraw&", True)

    End Sub

End Class
