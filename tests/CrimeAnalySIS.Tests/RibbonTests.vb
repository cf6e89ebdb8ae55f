''' <summary>
''' Builds a harness with one incident and checks the toolkit's ribbon group: its caption, its first
''' two buttons, and the Temporal button's two sub-items and icon. Each dialog is then opened by its
''' slash-separated menu path, and each shows Incidents as its chosen overlay. No message box may be
''' raised along the way.
''' </summary>
Public Class RibbonTests

    <Fact>
    Public Sub LoaderBuildsTheRibbonAndEachButtonOpensItsDialogWithTheOverlays()
        Dim h As New Harness({"100", "200", "Theft", "1", "2026-01-05 20:00", "2026-01-05 23:00"})
        Dim group = h.App.RibbonGroup
        Assert.Equal("Crime Analysis Toolkit", group.Text)
        Assert.Equal({"Temporal", "Periodic and Hotspots..."}, group.Controls.Take(2).Select(Function(b) b.Text))
        Assert.Equal({"Timeline...", "Aoristic..."}, h.Button("Temporal").SubItems.Select(Function(b) b.Text))
        Assert.NotNull(h.Button("Temporal").Icon)

        Dim listed As New List(Of String)
        h.Click("Temporal/Timeline...", Sub(f)
                                                   listed.Add(f.Name & ":" & CType(f, Timeline).cboOverlay.Text)
                                                   f.Close()
                                               End Sub)
        h.Click("Temporal/Aoristic...", Sub(f)
                                                   listed.Add(f.Name & ":" & CType(f, Temporal).cboOverlay.Text)
                                                   f.Close()
                                               End Sub)
        h.Click("Periodic and Hotspots...", Sub(f)
                                                   listed.Add(f.Name & ":" & CType(f, fclsPeriodic).cboOverlays.Text)
                                                   f.Close()
                                               End Sub)
        Assert.Equal({"Timeline:Incidents", "Temporal:Incidents", "fclsPeriodic:Incidents"}, listed)
        Assert.Empty(h.Messages)
    End Sub

End Class
