' Registers the add-in's ribbon group with the SIS application and sends each button click to a
' dialog or to a wizard page. The constructor stores the application in the shared APP field and
' builds the buttons. Each menu handler except the debugger's puts the click's MapModeller into
' the shared SIS property, opens a form that reads overlays through that property, and then
' disposes and clears it. Because SIS is shared, a handler must assign it before opening a form
' and clear it only after the modal dialog returns. A read of SIS while it is empty takes over a
' modeller through APP, so APP must already be set. Two private routines turn arrays of counts
' into three-band range themes.
Imports System
Imports System.Net

Imports Cadcorp.SIS.GisLink.Library 'SIS product library

Imports System.Windows.Forms
Imports System.IO

<GisLinkProgram("Crime Analysis AddIn")> _
Public Class Loader
    ''' <summary>
    ''' Set in the constructor and read by the SIS getter to take over a modeller; it is Nothing
    ''' until then.
    ''' </summary>
    Public Shared APP As SisApplication
    ''' <summary>
    ''' Backing field for SIS, shared by every handler and by Globals.ShowCrimeWizard, so only one
    ''' modeller is held at a time.
    ''' </summary>
    Private Shared _sis As MapModeller

    'This method returns the Source Folder for the BDS files
    Public Shared Function GetBdsSourceFolder() As String
        ' The folder is located below the product folder.
        Dim pi As New FileInfo(Application.ExecutablePath)

        ' The path is built from the running executable's folder, so it follows the product
        ' installation; nothing checks that the folder exists.
        Return pi.DirectoryName & "\Addins\CrimeAnalysisToolkit\Chart"

    End Function

    ''' <summary>
    ''' Only sets the flag, and nothing in this file resets bCreatedTin, so code that waits on it
    ''' has to clear it before each run or it sees a stale True.
    ''' </summary>
    Public Shared Sub TinFromGridSucceeded(ByVal sender As Object, ByVal args As SisTriggerArgs)
        'Using the trigger - if it is successful the trigger is executed.
        'This sets the global variable to True.
        Globals.bCreatedTin = True
    End Sub

    Public Shared Sub TinFromGridFailed(ByVal sender As Object, ByVal args As SisTriggerArgs)
        ' The failure trigger raises a separate flag from the success one, so both can be True
        ' across runs unless they are cleared.
        Globals.bTinCancelled = True
    End Sub

    Public Shared Property SIS() As MapModeller
        Get
            ' Takes over the application's modeller when none is held, so a read after a handler
            ' cleared SIS still gets a live modeller; this throws if APP is still Nothing.
            If _sis Is Nothing Then
                ' Request a ref to the shared main map modeller from the application. (Automatically gets started up then if not already started.)
                _sis = APP.TakeoverModeller
            End If
            Return _sis
        End Get
        Set(ByVal Value As MapModeller)
            ' Handlers assign the click's modeller here and later assign Nothing, so the next read
            ' goes back through TakeoverModeller instead of returning a disposed object.
            _sis = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the periodic dialog with a combo box of overlay names added in index order, so a combo
    ''' index equals an overlay index; any exception is shown in a message box instead of reaching
    ''' the host.
    ''' </summary>
    Private Sub btnPeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim PeriodClass As New fclsPeriodic
            Dim i As Integer
            Dim NumOverlays As Integer

            ' Add overlays to combo box
            NumOverlays = SIS.GetInt(4, 0, "_nOverlay&")

            ' With no overlays there is nothing to pick, so the dialog is not shown.
            If NumOverlays = 0 Then
                MsgBox("There are no overlays in the current SWD", MsgBoxStyle.Exclamation, "Crime Analysis")
                Exit Sub
            End If

            For i = 0 To NumOverlays - 1
                PeriodClass.cboOverlays.Items.Add(SIS.GetStr(5, i, "_name$"))
            Next i

            ' Preselects the overlay that holds the dataset of the first selected item, using
            ' FindDatasetOverlay's result directly as the combo index; with no selection the first
            ' overlay is chosen.
            If (SIS.GetNumSel) > 0 Then
                SIS.OpenSel(0)
                Dim DSet As Integer = SIS.GetDataset
                Dim iOverlay As Integer = SIS.FindDatasetOverlay(DSet, -1, -1)
                PeriodClass.cboOverlays.SelectedIndex = iOverlay
            Else
                PeriodClass.cboOverlays.SelectedIndex = 0
            End If

            ' The dialog is modal, so the calling handler keeps its SIS modeller alive until the
            ' dialog closes.
            PeriodClass.ShowDialog()
        Catch Exp As Exception
            MessageBox.Show("Exception: " + Exp.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads column 0 of rows 0 to 6, one count per day, and builds a three-band range theme on the
    ''' NumIncidents&amp; field, stored as Daily.
    ''' </summary>
    Private Sub CreateDaysTheme(ByVal PeriodArray As Integer(,))
        Dim MinVal As Integer
        Dim MaxVal As Integer
        Dim Interval As Double
        Dim i As Integer

        ' MinVal starts at the first day's count while MaxVal starts at 0, so the maximum is never
        ' below 0.
        MinVal = PeriodArray(0, 0)
        MaxVal = 0
        For i = 0 To 6
            If PeriodArray(i, 0) < MinVal Then
                MinVal = PeriodArray(i, 0)
            End If
            If PeriodArray(i, 0) > MaxVal Then
                MaxVal = PeriodArray(i, 0)
            End If
        Next i

        ' Example: min 2, max 11 gives Interval 3.0, so the band lower bounds are 2, 5 and 8. If
        ' every count is equal, Interval is 0 and all three bounds coincide.
        Interval = (MaxVal - MinVal) / 3

        ' Makes three ranges; the SetFlt calls then give ranges 0, 1 and 2 their lower bounds in
        ' ascending order.
        SIS.CreateRangeTheme("NumIncidents&", 3)
        SIS.SetFlt(14, 0, "_value#", MinVal)
        SIS.SetFlt(14, 1, "_value#", MinVal + Interval)
        SIS.SetFlt(14, 2, "_value#", MinVal + (Interval * 2))

        ' Every band gets the same pen and its own brush, so the bands differ only by fill.
        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")

        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")

        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")

        ' Saves the theme under the name Daily; CreateSlotsTheme repeats these steps under a
        ' different name.
        SIS.StoreTheme("Daily")
    End Sub

    ''' <summary>
    ''' The same theme build as CreateDaysTheme, but it scans columns 1 to 24 of every row, so the
    ''' array needs at least 7 rows and 25 columns; column 0 is the one the daily theme reads.
    ''' </summary>
    Private Sub CreateSlotsTheme(ByVal PeriodArray As Integer(,))
        Dim MinVal As Integer
        Dim MaxVal As Integer
        Dim Interval As Double
        Dim j, i As Integer

        MinVal = PeriodArray(0, 0)
        MaxVal = 0
        For j = 1 To 24
            For i = 0 To 6
                If PeriodArray(i, j) < MinVal Then
                    MinVal = PeriodArray(i, j)
                End If
                If PeriodArray(i, j) > MaxVal Then
                    MaxVal = PeriodArray(i, j)
                End If
            Next i
        Next j

        ' Example: counts from 0 to 9 give Interval 3.0 and lower bounds 0, 3 and 6. MinVal was
        ' seeded from PeriodArray(0, 0), so the minimum can also come from column 0.
        Interval = (MaxVal - MinVal) / 3

        SIS.CreateRangeTheme("NumIncidents&", 3)
        SIS.SetFlt(14, 0, "_value#", MinVal)
        SIS.SetFlt(14, 1, "_value#", MinVal + Interval)
        SIS.SetFlt(14, 2, "_value#", MinVal + (Interval * 2))

        SIS.SetStr(14, 0, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 0, "_brush$", "B_ST_128:255:128_255:255:255")

        SIS.SetStr(14, 1, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 1, "_brush$", "B_ST_255:192:128_255:255:255")

        SIS.SetStr(14, 2, "_pen$", "P_SOLID_0:0:0_0_0")
        SIS.SetStr(14, 2, "_brush$", "B_ST_255:0:0_255:255:255")

        ' Stored as Time Slots, alongside the Daily theme.
        SIS.StoreTheme("Time Slots")
    End Sub

    ''' <summary>
    ''' Sets the same flag as TinFromGridSucceeded, but from a button click.
    ''' </summary>
    Private Sub btnTinFromGridTrigger_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Globals.bCreatedTin = True
    End Sub

    ''' <summary>
    ''' Sets the same flag as TinFromGridFailed, but from a button click.
    ''' </summary>
    Private Sub btnTinCancelled_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Globals.bTinCancelled = True
    End Sub

    ''' <summary>
    ''' Does the same overlay listing and preselection as btnPeriod_Click, but for the Temporal form
    ''' and without a Try block, so exceptions reach the caller.
    ''' </summary>
    Private Sub btnTemporal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim TempClass As New Temporal
        Dim i As Integer
        Dim NumOverlays As Integer

        ' Add overlays to combo box
        NumOverlays = SIS.GetInt(4, 0, "_nOverlay&")

        If NumOverlays = 0 Then
            MsgBox("There are no overlays in the current SWD", MsgBoxStyle.Exclamation, "Crime Analysis")
            Exit Sub
        End If

        For i = 0 To NumOverlays - 1
            TempClass.cboOverlay.Items.Add(SIS.GetStr(5, i, "_name$"))
        Next i

        If (SIS.GetNumSel) > 0 Then
            SIS.OpenSel(0)
            Dim DSet As Integer = SIS.GetDataset()
            Dim iOverlay As Integer = SIS.FindDatasetOverlay(DSet, -1, -1)
            TempClass.cboOverlay.SelectedIndex = iOverlay
        Else
            TempClass.cboOverlay.SelectedIndex = 0
        End If

        TempClass.ShowDialog()

    End Sub

    ''' <summary>
    ''' Identical to btnTemporal_Click except that it opens the Timeline form.
    ''' </summary>
    Private Sub btnTimeline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim TempClass As New [Timeline]
        Dim i As Integer
        Dim NumOverlays As Integer

        ' Add overlays to combo box
        NumOverlays = SIS.GetInt(4, 0, "_nOverlay&")

        If NumOverlays = 0 Then
            MsgBox("There are no overlays in the current SWD", MsgBoxStyle.Exclamation, "Crime Analysis")
            Exit Sub
        End If

        For i = 0 To NumOverlays - 1
            TempClass.cboOverlay.Items.Add(SIS.GetStr(5, i, "_name$"))
        Next i

        If (SIS.GetNumSel) > 0 Then
            SIS.OpenSel(0)
            Dim DSet As Integer = SIS.GetDataset()
            Dim iOverlay As Integer = SIS.FindDatasetOverlay(DSet, -1, -1)
            TempClass.cboOverlay.SelectedIndex = iOverlay
        Else
            TempClass.cboOverlay.SelectedIndex = 0
        End If

        TempClass.ShowDialog()

    End Sub


    ''' <summary>
    ''' Every wizard handler follows one pattern: point SIS at the click's modeller, show the wizard
    ''' at a page number, then dispose and clear SIS. Page 0 is the Choose Analysis start.
    ''' </summary>
    Private Sub ChooseAnalysisWizardHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        ShowCrimeWizard(0)
        ' Disposed only after ShowCrimeWizard returns, which happens once its modal dialog has
        ' closed.
        SIS.Dispose()
        SIS = Nothing
    End Sub

    ''' <summary>
    ''' Page 3 matches the Periodic Chart ribbon item.
    ''' </summary>
    Private Sub PeriodicWizardHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        ShowCrimeWizard(3)
        SIS.Dispose()
        SIS = Nothing
    End Sub
    ''' <summary>
    ''' Page 4 matches the Hotspots ribbon item.
    ''' </summary>
    Private Sub HotspotsWizardHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        ShowCrimeWizard(4)
        SIS.Dispose()
        SIS = Nothing
    End Sub

    ''' <summary>
    ''' Page 2 matches the Timeline ribbon item.
    ''' </summary>
    Private Sub TemporalTimelineWizardHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        ShowCrimeWizard(2)
        SIS.Dispose()
        SIS = Nothing
    End Sub
    ''' <summary>
    ''' Page 1 matches the Aoristic ribbon item.
    ''' </summary>
    Private Sub TemporalAoristicWizardHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        ShowCrimeWizard(1)
        SIS.Dispose()
        SIS = Nothing
    End Sub

    ''' <summary>
    ''' The classic handlers reuse the button routines, passing the SisClickArgs where EventArgs is
    ''' expected; those routines do not read it.
    ''' </summary>
    Private Sub TemporalTimelineClassicHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        btnTimeline_Click(sender, e)
        SIS.Dispose()
        SIS = Nothing
    End Sub
    Private Sub TemporalAoristicClassicHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        btnTemporal_Click(sender, e)
        SIS.Dispose()
        SIS = Nothing
    End Sub

    ''' <summary>
    ''' btnPeriod_Click catches its own exceptions, so the disposal below runs even when the dialog
    ''' fails.
    ''' </summary>
    Private Sub PeriodicAndHotspotsClassicHandler(ByVal sender As Object, ByVal e As Cadcorp.SIS.GisLink.Library.SisClickArgs)
        SIS = e.MapModeller
        btnPeriod_Click(sender, e)
        SIS.Dispose()
        SIS = Nothing
    End Sub

    'Application launcher Subroutine (assumes a .NET product)
    Public Sub New(ByVal SISApplication As SisApplication)

        'Wrap in error checking----------------------------
        Try

            'Set a ref to the application object.
            APP = SISApplication

            'Build the Ribbon interface here (only do this once per SIS Application instance):
            '------------------------------------------------
            With APP.RibbonGroup
                ' The label on the group that holds every button added below.
                .Text = "Crime Analysis Toolkit"

                '1st button template
                'using image resource 
                Dim Button1 As New SisRibbonButton("Temporal")
                Button1.LargeImage = True
                Button1.Icon = My.Resources.Resources.Temporal32
                Button1.Help = "Time-related functions."
                Button1.Description = "Functionality concerned with how incidents relate to time."

                '2nd item
                'A button within a button!
                '---------------------------------------------
                Dim DialogMaker As New SisRibbonButton("Timeline...", _
                                                       New SisClickHandler(AddressOf TemporalTimelineClassicHandler))
                DialogMaker.LargeImage = True
                DialogMaker.Icon = My.Resources.Resources.Timeline32
                DialogMaker.Help = "See how incidents occurred over time."
                DialogMaker.Description = "Provides the ability to 'play-back' how incidents arose over a specified time period."

                ' Timeline and Aoristic become sub-items of Button1, which has no click handler of
                ' its own and only opens the list.
                Button1.SubItems.Add(DialogMaker)

                Dim Aoristic As New SisRibbonButton("Aoristic...", _
                       New SisClickHandler(AddressOf TemporalAoristicClassicHandler))
                Aoristic.LargeImage = True
                Aoristic.Help = "Deals with incident probabilities."
                Aoristic.Description = "Calculate the probability of an incident occurring within a certain time span."
                Aoristic.Icon = My.Resources.Resources.Aoristic32
                Button1.SubItems.Add(Aoristic)

                .Controls.Add(Button1)
                '------------------------------------------------

                '3rd item 
                '-------------------------------------------------

                Dim Periodic As New SisRibbonButton("Periodic and Hotspots...", _
                                                       New SisClickHandler(AddressOf PeriodicAndHotspotsClassicHandler))
                ' A single button covers both periodic charts and hotspots and opens the classic
                ' dialog.
                Periodic.LargeImage = True
                Periodic.Icon = My.Resources.Resources.PeriodicAndHotspots32
                Periodic.Help = "Create Periodic Charts and Hotspot Maps."
                Periodic.Description = "Construct sophisticated queries which can filter the data, used to create Periodic Charts and Hotspot Maps."

                .Controls.Add(Periodic)

                '4th item: the wizard, a sub-item for each page it can start on
                '-------------------------------------------------
                Dim Wizard As New SisRibbonButton("Crime Analysis Wizard")
                ' Each sub-item maps to a ShowCrimeWizard page: Choose Analysis 0, Aoristic 1,
                ' Timeline 2, Periodic Chart 3, Hotspots 4.
                Wizard.LargeImage = True
                Wizard.Help = "Step-by-step crime analysis."
                Wizard.Description = "A wizard that leads through aoristic, timeline, periodic chart and hotspot analysis."
                Wizard.SubItems.Add(New SisRibbonButton("Choose Analysis...", New SisClickHandler(AddressOf ChooseAnalysisWizardHandler)))
                Wizard.SubItems.Add(New SisRibbonButton("Aoristic...", New SisClickHandler(AddressOf TemporalAoristicWizardHandler)))
                Wizard.SubItems.Add(New SisRibbonButton("Timeline...", New SisClickHandler(AddressOf TemporalTimelineWizardHandler)))
                Wizard.SubItems.Add(New SisRibbonButton("Periodic Chart...", New SisClickHandler(AddressOf PeriodicWizardHandler)))
                Wizard.SubItems.Add(New SisRibbonButton("Hotspots...", New SisClickHandler(AddressOf HotspotsWizardHandler)))
                .Controls.Add(Wizard)

                '5th item
                '-------------------------------------------------
                If Dns.GetHostName() = "devhost.example" Then
                    ' ADD A DEBUGGER BUTTON HERE
                    Dim bDebug As New SisRibbonButton("Debugger", New SisClickHandler(AddressOf buttonDebugSetUpClick))
                    ' Added only when the machine's host name matches one fixed name, so other
                    ' installations never see this button.
                    bDebug.LargeImage = False
                    .Controls.Add(bDebug)
                End If

            End With

        Catch ex As Exception
            ' Any failure while the ribbon is being built is shown in a message box and the
            ' constructor returns normally, so the add-in can load with only part of its ribbon.
            MessageBox.Show("Exception:" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Launches a debugger so that breakpoints can be set, then disposes the click's modeller
    ''' directly, because this handler never assigns SIS.
    ''' </summary>
    Private Sub buttonDebugSetUpClick(ByVal sender As Object, ByVal e As SisClickArgs)
        'if you are using a debugger in VS to look at your code want to run against GISLink.
        'Essentially when this button is pressed it will launch a VS Debugger. Then (with this button action) you can orientate yourself to your code by setting any breakpoints.
        Debugger.Launch()
        ' Releases the MapModeller that came with this click, because the button does no map
        ' work.
        e.MapModeller.Dispose()
    End Sub

End Class
