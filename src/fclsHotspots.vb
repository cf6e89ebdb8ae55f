Imports Cadcorp.SIS.GisLink.Library
Imports System.Text

Public Class fclsHotspots
#Region " Form Variables "
    Private mOverlay As Integer
    Private mFilter As String
#End Region

#Region " Form Properties "
    ''' <summary>
    ''' Overlay and Filter must be set before OK, since the scan and the filter use them.
    ''' </summary>
    Public WriteOnly Property Overlay() As Integer
        Set(ByVal Value As Integer)
            mOverlay = Value
        End Set
    End Property
    Public WriteOnly Property Filter() As String
        Set(ByVal Value As String)
            mFilter = Value
        End Set
    End Property
#End Region

#Region " Form Events "
    Private Sub fclsHotspots_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Medium is the default resolution.
        cboIterations.SelectedIndex = 1
        'are there any selected Incidents?
        If SIS.GetNumSel = 0 Then
            optSelection.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Cell size applies only to the scatter grid and resolution only to the TIN.
    ''' </summary>
    Private Sub optScatterGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optScatterGrid.CheckedChanged
        If optScatterGrid.Checked Then
            txtCellSize.Enabled = True
            cboIterations.Enabled = False
        Else
            txtCellSize.Enabled = False
            cboIterations.Enabled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim PointItems As String
        If optOverlay.Checked = True Then
            PointItems = "Overlay"
        Else 'otherwise use Selection
            PointItems = "Selection"
        End If

        Dim blnCreateAsTin As Boolean
        Dim dblCellSize As Double
        If optScatterGrid.Checked = True Then
            blnCreateAsTin = False
            ' Val returns 0 for empty or non-numeric text, so the 64-cell default is used further
            ' down.
            dblCellSize = Val(txtCellSize.Text)
        Else
            blnCreateAsTin = True
            dblCellSize = 0
        End If
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Dim lngIterations As Integer
        ' Low, Medium and High give 1, 2 and 3 subdivision iterations.
        lngIterations = cboIterations.SelectedIndex + 1
        ' Lets the wait cursor show before the long map work starts.
        Application.DoEvents()

        CreateHotspotMap7(PointItems, lngIterations, blnCreateAsTin, dblCellSize)
        ' The dialog closes whether or not creation succeeded; errors were already shown in a
        ' message box.
        Me.Close()
    End Sub
    Friend Sub CreateHotspotMap7(ByVal PointItems As String, ByVal Iterations As Integer, _
    ByVal CreateAsTin As Boolean, ByVal CellSize As Double)
        'create filter if not exist
        Try
            ' If the filter cannot be built from mFilter, "MyFilter" is still created, because
            ' both scans below refer to it by name.
            SIS.CreatePropertyFilter("MyFilter", mFilter)
        Catch ex As Exception
            SIS.CreatePropertyFilter("MyFilter", "-1")
        End Try
        'create a list of Incidents
        If PointItems = "Overlay" Then
            SIS.ScanOverlay("Incidents", mOverlay, "MyFilter", "")
        Else
            SIS.CreateListFromSelection("Selected")
            SIS.ScanList("Incidents", "Selected", "MyFilter", "")
        End If

        'get the bounding rectangle of the list of Incidents
        Dim dblMinX As Double
        Dim dblMinY As Double
        Dim dblMinZ As Double
        Dim dblMaxX As Double
        Dim dblMaxY As Double
        Dim dblMaxZ As Double
        ' With no incidents, nothing is created and only the message is shown.
        If SIS.GetListSize("Incidents") > 0 Then
            Try
                SIS.SplitExtent(dblMinX, dblMinY, dblMinZ, dblMaxX, dblMaxY, dblMaxZ, SIS.GetListExtent("Incidents"))

                'create a scatter grid of the same bounding rectangle
                Dim GridCell As Double
                ' Default cell is one 64th of the incidents' X extent; e.g. an extent of 6400
                ' gives cells of 100. If every incident shares one X, this is 0 unless a cell size
                ' was entered.
                GridCell = (dblMaxX - dblMinX) / 64 '64 is default size for Grid
                'use CellSize value if present
                If CellSize > 0 Then
                    GridCell = CellSize
                End If
                SIS.DeselectAll()

                'in a scatter grid n - add the Incidents Overlay to the Hotspots Overlay 
                Dim Hotspots As Integer
                ' The new overlay takes the index read from _nOverlay&, and the default overlay is
                ' then set to that index.
                Hotspots = SIS.GetInt(4, 0, "_nOverlay&") 'get default Overlay (Data Overlay)
                SIS.CreateInternalOverlay("Hotspots", Hotspots)
                SIS.SetInt(4, 0, "_nDefaultOverlay&", Hotspots) 'back to default Overlay
                SIS.SetStr(5, Hotspots, "_notes$", mFilter) 'just save first filter for Overlay reference
                SIS.CreateScatterGrid("Incidents", 0, 3, 0, 0, 0, GridCell, GridCell)
                SIS.SetStr(0, 0, "_brush$", "Hollow")
                SIS.SetStr(0, 0, "_pen$", "Blank")
                SIS.UpdateItem()
                SIS.AddToList("ScatterGrid") 'Add just created ScatterGrid to list so only one ScatterGrid saved with theme
                'Obtain Min and Max Grid values for Relief Theme
                Dim MinGridVal As Double
                Dim MaxGridVal As Double
                ' The range is read from the scatter grid before the TIN branch deletes it, so the
                ' theme always spans the grid values.
                MinGridVal = SIS.GetFlt(0, 0, "_MinGridVal#") 'Minimum value of grid
                MaxGridVal = SIS.GetFlt(0, 0, "_MaxGridVal#") 'Maximum value of grid
                If CreateAsTin = True Then
                    'create TIN from scatter grid
                    SIS.CreateTinFromGrid(1)
                    SIS.SubdivideTin(Iterations)
                    SIS.SetInt(0, 0, "_bSmooth&", True)
                    SIS.SetStr(0, 0, "_brush$", "B_HO_255:255:255_255:255:0")
                    SIS.SetStr(0, 0, "_pen$", "P_NULL_0:0:0_0_0")
                    SIS.UpdateItem()
                    ' The TIN has been built from the grid, so the grid is removed and only the
                    ' TIN is themed.
                    SIS.Delete("ScatterGrid")
                End If
                Dim ThemeName As String
                ThemeName = CreateReliefTheme7(MinGridVal, MaxGridVal)
                SIS.InsertOverlayTheme(Hotspots, ThemeName, 0)
                SIS.DeselectAll()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
            End Try
        Else
            MsgBox("No Incidents to create Hotspots from. Please amend the Filter used to select the Incidents.", MsgBoxStyle.Critical, System.Reflection.Assembly.GetExecutingAssembly.GetName.Name)
        End If

    End Sub
    ''' <summary>
    ''' Builds 11 blended value-colour stops from MinZ up to MinZ + 9 steps. E.g. Min 0, Max 50
    ''' gives steps of 5: white at 0, hues 80, 72, 64, 56, 48, 40 at 5 to 30, then hue 0 at 35, 40
    ''' and 45.
    ''' </summary>
    Private Function CreateReliefTheme7(ByVal MinZ As Object, ByVal MaxZ As Object) As String


        Dim ThemeName As String
        Dim NumLevels As Integer
        Dim LevelInc As Double
        Dim HandV As String

        'set up level ranges
        'define the number of levels
        '   this controls the number of colurs shown 
        '   but also increases the load on the system
        '   - too many levels and the system crashes
        NumLevels = 10
        'calculate the increment based on how many levels 
        'you want and the max and min value
        LevelInc = (MaxZ - MinZ) / NumLevels
        'define start colour and end colour
        Dim startcolour As Integer = 80
        Dim endcolour As Integer = 0
        'Obtain the next level colour increment
        Dim nextClrIncrement As Integer = Math.Abs((startcolour - endcolour) / NumLevels)
        HandV = "{""Value"":#v#,""Colour"":{""HSL"":[#h#,#s#,#l#]}}"
        Dim HandVPair As StringBuilder = New StringBuilder

        HandVPair.Append("{""Colourset"":{""Blend"":true,""ValueColourPairs"":[")

        'do the formatting
        Dim HandVf As String = HandV

        'the lowest value appears as white
        HandVf = HandVf.Replace("#v#", CDbl(MinZ).ToString(System.Globalization.CultureInfo.InvariantCulture))
        HandVf = HandVf.Replace("#h#", "0")
        HandVf = HandVf.Replace("#s#", "240")
        HandVf = HandVf.Replace("#l#", "240")
        HandVPair.Append(HandVf)
        HandVPair.Append(",")

        'Heat-map base - create the scale up from light Yellow to increasingly
        'more intense colours changing thru the spectrum towards Red
        For n As Integer = 1 To NumLevels - 4
            'do the formatting
            HandVf = HandV
            HandVf = HandVf.Replace("#v#", CDbl(MinZ + (LevelInc * n)).ToString(System.Globalization.CultureInfo.InvariantCulture))
            HandVf = HandVf.Replace("#h#", (startcolour - (nextClrIncrement * (n - 1))).ToString)
            'set all base sat at 240
            HandVf = HandVf.Replace("#s#", "240")
            HandVf = HandVf.Replace("#l#", "120")

            HandVPair.Append(HandVf)
            HandVPair.Append(",")
        Next
        For n As Integer = NumLevels - 3 To NumLevels - 1
            'do the formatting
            HandVf = HandV
            HandVf = HandVf.Replace("#v#", CDbl(MinZ + (LevelInc * n)).ToString(System.Globalization.CultureInfo.InvariantCulture))
            HandVf = HandVf.Replace("#h#", "0")
            'set all base sat at 240
            HandVf = HandVf.Replace("#s#", "240")
            HandVf = HandVf.Replace("#l#", "120")

            HandVPair.Append(HandVf)
            ' No comma after the last pair, so the list closes as valid JSON.
            If n < NumLevels - 1 Then HandVPair.Append(",")
        Next
        HandVPair.Append("]}}")

        SIS.CreateReliefTheme(HandVPair.ToString)
        ThemeName = "Hotspot"

        SIS.StoreTheme(ThemeName)
        Dim n1 As Integer = 0

        ' The stored theme is reloaded so its titles can be edited, then stored again under the
        ' same name.
        SIS.LoadTheme(ThemeName)
        SIS.SetStr(13, 0, "_title$", "Hotspots")
        SIS.SetStr(13, 0, "_pen$", "black")
        Dim s As String
        ' The loop bound is evaluated once, so raising NumLevels inside does not extend it; level
        ' titles 0 to 9 are edited.
        For n1 = 0 To NumLevels - 1
            s = SIS.GetStr(14, n1, "_title$")
            SIS.SetStr(14, n1, "_title$", s.Replace("m", ""))
            NumLevels += 1
        Next
        SIS.StoreTheme(ThemeName)

        Return ThemeName
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region


End Class
