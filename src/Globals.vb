Imports System
Imports System.Drawing
Imports System.Reflection
''' <summary>
''' Shared state and helpers, reachable without qualification from the forms and Loader.
''' </summary>
Public Module Globals

    ''' <summary>
    ''' Written by the TIN trigger callbacks. Nothing shown here resets them.
    ''' </summary>
    Public bCreatedTin As Boolean
    Public bTinCancelled As Boolean

    'Declare enum Day and Month
    Public Enum ChartDay
        ''' <summary>
        ''' Numbered like .NET DayOfWeek, so casts between the two keep the same day.
        ''' </summary>
        Sunday = 0
        Monday = 1
        Tuesday = 2
        Wednesday = 3
        Thursday = 4
        Friday = 5
        Saturday = 6
    End Enum

    Public Enum ChartMonth
        ''' <summary>
        ''' Numbered 1-12 like DateTime.Month, not 0-based like ChartDay.
        ''' </summary>
        January = 1
        February = 2
        March = 3
        April = 4
        May = 5
        June = 6
        July = 7
        August = 8
        September = 9
        October = 10
        November = 11
        December = 12
    End Enum

    ''' <summary>
    ''' The chart period that CreateChart takes: hours of the week or months of the year.
    ''' </summary>
    Public Enum Period
        P_WEEK = 1
        P_YEAR = 2
    End Enum

    Public Structure Week
        ''' <summary>
        ''' Array fields start as Nothing and must be sized before use.
        ''' </summary>
        Dim Days() As Day
    End Structure

    Public Structure Day
        Dim Hours() As Double
        Dim Months() As Double
    End Structure

    Public Structure IncidentCount
        Dim Day As Integer
        Dim Incidents As Integer
    End Structure

    Public Function RoundUp(ByVal DateTime As Double, ByVal Rounding As Double) As Double
        Dim Md As Double
        ' Always moves up a full step, even from an exact multiple. With step 0.5, 7.2 gives 7.5
        ' and 7.0 also gives 7.5. Int floors, so -1.2 gives -1.0. Rounding must be non-zero. The
        ' quotient is rounded first, so a time on the hour that divides to just under a whole
        ' number is taken as that number.
        Md = Microsoft.VisualBasic.Int(Math.Round(DateTime / Rounding, 9)) * Rounding + Rounding
        Return Md
    End Function

    Public Function RoundDown(ByVal DateTime As Double, ByVal Rounding As Double) As Double
        Dim Md As Double
        ' Floors to a multiple of Rounding. With step 0.5, 7.2 gives 7.0. Because Int floors, -1.2
        ' gives -1.5. The quotient is rounded first, as in RoundUp.
        Md = Microsoft.VisualBasic.Int(Math.Round(DateTime / Rounding, 9)) * Rounding
        Return Md
    End Function

    'This function is used to load bitmaps embedded as resources
    'in the assembly.
    Public Function GetResourceBitmap(ByVal ResName As String) As Bitmap
        'Returns the embedded resource with the given name
        Return System.Drawing.Image.FromStream(Assembly.GetExecutingAssembly.GetManifestResourceStream("Crime_Analysis." + ResName))

    End Function

    ''' <summary>
    ''' PageNum selects the wizard's start page. The handlers pass 0-4.
    ''' </summary>
    Public Sub ShowCrimeWizard(ByRef PageNum As Integer)
        Dim Wizard As New CrimeWizard(PageNum)
        Dim i As Integer
        Dim NumOverlays As Integer

        ' Add overlays to combo box
        NumOverlays = Loader.SIS.GetInt(4, 0, "_nOverlay&")

        ' The wizard is built but never shown when the map has no overlays.
        If NumOverlays = 0 Then
            MsgBox("There are no overlays in the current SWD", MsgBoxStyle.Exclamation, "Crime Analysis")
            Wizard.Dispose()
            Exit Sub
        End If

        ' Add overlays to combo box
        For i = 0 To NumOverlays - 1
            Wizard.lbAoristicOverlays.Items.Add(Loader.SIS.GetStr(5, i, "_name$"))
            Wizard.lbTimeOverlays.Items.Add(Loader.SIS.GetStr(5, i, "_name$"))
            Wizard.lsPeriodicOverlays.Items.Add(Loader.SIS.GetStr(5, i, "_name$"))
        Next i

        ' Current overlay
        If (Loader.SIS.GetNumSel) > 0 Then
            Loader.SIS.OpenSel(0)
            Dim DSet As Integer = Loader.SIS.GetDataset()
            Dim iOverlay As Integer = Loader.SIS.FindDatasetOverlay(DSet, -1, -1)
            ' The same index goes to all three lists, since each was filled in identical overlay
            ' order.
            Wizard.lbAoristicOverlays.SelectedIndex = iOverlay
            Wizard.lbTimeOverlays.SelectedIndex = iOverlay
            Wizard.lsPeriodicOverlays.SelectedIndex = iOverlay
        Else
            Wizard.lbAoristicOverlays.SelectedIndex = 0
            Wizard.lbTimeOverlays.SelectedIndex = 0
            Wizard.lsPeriodicOverlays.SelectedIndex = 0
        End If

        Wizard.ShowDialog()
        Wizard.Dispose()

    End Sub
End Module
