''' <summary>Hotspot maps from fclsPeriodic's Create Hotspots button.</summary>
Public Class HotspotTests

    ' three incidents near (0,0), one at (64,0) and one at (64,64); the Theft and the Assault are the last two
    Private Shared Function Incidents() As Harness
        ' Three Burglaries sit at (0,0) and twice at (10,0), a Theft at (64,0) and an Assault at
        ' (64,64), so the points span 64 by 64.
        Return New Harness({"0", "0", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"10", "0", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"10", "0", "Burglary", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"64", "0", "Theft", "1", "2026-01-05 20:00", "2026-01-05 21:00"},
                           {"64", "64", "Assault", "1", "2026-01-05 20:00", "2026-01-05 21:00"})
    End Function

    ''' <summary>Selects what the formula picks, if one is given, then runs Create Hotspots.</summary>
    Private Shared Sub Hotspots(ByVal h As Harness, ByVal formula As String, ByVal selectFirst As Boolean, ParamArray more As Action(Of Form)())
        ' Create Hotspots opens fclsHotspots modally. The steps in more answer it within the
        ' click, before fclsPeriodic is closed.
        h.Click("Periodic and Hotspots...", {CType(Sub(f As Form)
                                                        Dim p = CType(f, fclsPeriodic)
                                                        p.rtbFormula.Text = formula
                                                        If selectFirst Then p.btnSelect.PerformClick()
                                                        p.btnHotspot2.PerformClick()
                                                        f.Close()
                                                    End Sub, Action(Of Form))}.Concat(more).ToArray())
    End Sub

    ''' <summary>
    ''' Lets a test set only the options it needs before OK.
    ''' </summary>
    Private Shared Function Dialog(ByVal setUp As Action(Of fclsHotspots)) As Action(Of Form)
        Return Sub(f)
                   setUp(CType(f, fclsHotspots))
                   CType(f, fclsHotspots).btnOK.PerformClick()
               End Sub
    End Function

    Private Shared Function Grid(ByVal h As Harness) As SisItem
        Return h.Overlay("Hotspots").Dataset.Items.Single()
    End Function

    <Theory>
    <InlineData("en-GB")>
    <InlineData("de-DE")>
    Public Sub ScatterGridCountsTheIncidentsInEachCellAndCarriesTheHotspotTheme(ByVal culture As String)
        Dim h = Incidents()
        ' This is set after the harness is built, because its constructor sets en-GB. The de-DE
        ' case checks that the cell size and the results hold under a comma-decimal culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Hotspots(h, "", False, Dialog(Sub(d) d.txtCellSize.Text = "32"))
        Dim g = Grid(h)
        ' With 32-unit cells, rows are split by ";" and cells by a space. The three points near
        ' the origin share one cell, the Theft and the Assault each fill one, and one cell is
        ' empty.
        Assert.Equal("3 1;0 1", g.GetValue("_cells$"))
        Assert.Equal(0.0, g.GetValue("_MinGridVal#"))
        Assert.Equal(3.0, g.GetValue("_MaxGridVal#"))
        Dim theme = h.Overlay("Hotspots").Themes.Single()
        Assert.Equal("Hotspot", theme.Name)
        Assert.Equal("Hotspots", theme.GetValue("_title$"))
        ' Ten bands from 0, each step a tenth of the maximum of 3.
        Assert.Equal(Enumerable.Range(0, 10).Select(Function(n) Math.Round(n * 0.3, 4)), theme.Bands.Select(Function(b) Math.Round(CDbl(b.GetValue("_value#")), 4)))
        Assert.Empty(h.Messages)
    End Sub

    <Fact>
    Public Sub WithoutACellSizeTheGridTakesASixtyFourthOfTheWidth()
        Dim h = Incidents()
        Hotspots(h, "", False, Dialog(Sub(d) d.txtCellSize.Text = ""))
        ' The points are 64 wide, so 64 columns means one-unit cells.
        Assert.Equal(64, Grid(h).GetValue("_nColumns&"))
    End Sub

    <Fact>
    Public Sub TinReplacesTheGridSubdividedAsOftenAsTheResolutionSays()
        Dim h = Incidents()
        Hotspots(h, "", False, Dialog(Sub(d)
                                          d.optTIN.Checked = True
                                          d.txtCellSize.Text = "32"
                                          d.cboIterations.SelectedItem = "High"
                                      End Sub))
        Dim tin = Grid(h)
        Assert.Equal("Tin", tin.GetValue("_class$"))
        ' the cell size is for the grid alone: the TIN takes the 64 by 64 default
        Assert.Equal(2 * 63 * 63 * 64, tin.GetValue("_nTriangles&"))
        Assert.Equal("Hotspot", h.Overlay("Hotspots").Themes.Single().Name)
    End Sub

    <Fact>
    Public Sub SelectionOptionUsesOnlyTheSelectedIncidents()
        Dim h = Incidents()
        ' selectFirst presses Select with the formula, so the Theft and the Assault are selected
        ' before the dialog opens.
        Hotspots(h, "Crime$ <> 'Burglary'", True, Dialog(Sub(d)
                                                              d.optSelection.Checked = True
                                                              d.txtCellSize.Text = "32"
                                                          End Sub))
        ' the two selected incidents span (64,0) to (64,64): one column of two cells
        Assert.Equal("1;1", Grid(h).GetValue("_cells$"))
    End Sub

    <Fact>
    Public Sub AFormulaThatMatchesNothingSaysSo()
        Dim h = Incidents()
        Hotspots(h, "Crime$ = 'Arson'", False, Dialog(Sub(d) d.txtCellSize.Text = "32"))
        ' Nothing matches Arson, so the message is shown and no overlay is added.
        Assert.Equal({"No Incidents to create Hotspots from. Please amend the Filter used to select the Incidents."}, h.Messages)
        Assert.Single(h.Map.Overlays)
    End Sub

    <Fact>
    Public Sub AnOlderHostRunsTheTinCommandPathToItsEnd()
        Dim h = Incidents()
        ' No dialog step is passed, so the harness closes any window that opens.
        h.App.VersionMajor = 6
        Hotspots(h, "", False)
        Dim items = h.Overlay("Hotspots").Dataset.Items
        Assert.Equal({"Grid", "Tin"}, items.Select(Function(i) CStr(i.GetValue("_class$"))))
        ' Here the 2 × 63 × 63 triangles are multiplied by 4.
        Assert.Equal(2 * 63 * 63 * 4, items(1).GetValue("_nTriangles&"))
        Assert.Equal(-1, items(1).GetValue("_bSmooth&"))
        ' with one-unit cells the two incidents at (10,0) make the maximum
        Dim theme = h.Overlay("Hotspots").Themes.Single()
        ' The bands step by 0.2, a tenth of the maximum of 2.
        Assert.Equal(Enumerable.Range(0, 10).Select(Function(n) Math.Round(n * 0.2, 4)), theme.Bands.Select(Function(b) Math.Round(CDbl(b.GetValue("_value#")), 4)))
        ' The shared flag is false once the run returns.
        Assert.False(Crime_AnalySIS.Globals.bCreatedTin)
    End Sub

End Class
