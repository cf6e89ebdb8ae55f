' Stand-in of the host GIS's GisLink library (not the real product): the modeller through which
' the add-in reads and changes the open document. Nothing is drawn; the document's text form
' shows what the calls did.
Imports System.Globalization
Imports System.IO

Namespace Cadcorp.SIS.GisLink.Library

    Public Class MapModeller
        Implements IDisposable

        Private ReadOnly mApp As SisApplication
        Private mDoc As SisDocument
        Private mOpenItem As SisItem
        Private mLoadedSchema As New SisSchema
        Private mTheme As New SisTheme("Range", "")
        Private ReadOnly mCursors As New Dictionary(Of String, Cursor)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mAppProps As New SisObject

        Private Class Cursor
            Public Rows As List(Of SisItem)
            Public Fields As SisFormula()
            Public Position As Integer
        End Class

        Public Sub New(ByVal app As SisApplication, ByVal doc As SisDocument)
            mApp = app
            mDoc = doc
            mAppProps.Props("_ExecError&") = 0
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mCursors.Clear()
        End Sub

#Region "Properties of objects (GetInt/GetStr/GetFlt, SetInt/SetStr/SetFlt)"

        Private Function Overlay(ByVal n As Integer) As SisOverlay
            If n < 0 Or n >= mDoc.Overlays.Count Then Throw New ArgumentException("No overlay " & n)
            Return mDoc.Overlays(n)
        End Function

        Private Function OpenItem() As SisItem
            If mOpenItem Is Nothing Then Throw New InvalidOperationException("No item is open")
            Return mOpenItem
        End Function

        Private Function Target(ByVal code As Integer, ByVal index As Integer) As SisObject
            Select Case code
                Case 0 : Return OpenItem()
                Case 2 : Return mAppProps
                Case 4 : Return mDoc.Window
                Case 5 : Return Overlay(index)
                Case 6 : Return mDoc.Datasets(index)
                Case 7 : Return mDoc
                Case 12 : Return mLoadedSchema.Column(index)
                Case 13 : Return mTheme
                Case 14 : Return mTheme.Band(index)
            End Select
            Throw New ArgumentException("Unknown object " & code)
        End Function

        Private Function GetValue(ByVal code As Integer, ByVal index As Integer, ByVal name As String) As Object
            Select Case code.ToString() & ":" & name.ToUpperInvariant()
                Case "2:_VERSIONMAJOR&" : Return mApp.VersionMajor
                Case "4:_NOVERLAY&" : Return mDoc.Overlays.Count
                Case "5:_NAME$" : Return Overlay(index).Name
                Case "5:_NDATASET&" : Return mDoc.Datasets.IndexOf(Overlay(index).Dataset)
                Case "11:_NCOLUMNS&" : Return mLoadedSchema.Columns.Count
            End Select
            Return Target(code, index).GetValue(name)
        End Function

        Private Sub SetValue(ByVal code As Integer, ByVal index As Integer, ByVal name As String, ByVal value As Object)
            If code = 5 AndAlso name.Equals("_name$", StringComparison.OrdinalIgnoreCase) Then
                Overlay(index).Name = CStr(value)
            Else
                Target(code, index).SetValue(name, value)
            End If
        End Sub

        Public Function GetInt(ByVal code As Integer, ByVal index As Integer, ByVal name As String) As Integer
            Return CInt(SisObject.Coerce("x&", GetValue(code, index, name)))
        End Function

        Public Function GetFlt(ByVal code As Integer, ByVal index As Integer, ByVal name As String) As Double
            Return CDbl(SisObject.Coerce("x#", GetValue(code, index, name)))
        End Function

        Public Function GetStr(ByVal code As Integer, ByVal index As Integer, ByVal name As String) As String
            Dim value = GetValue(code, index, name)
            Return If(TypeOf value Is Date, CDate(value).ToString(), CStr(SisObject.Coerce("x$", value)))
        End Function

        Public Function GetProperty(ByVal code As Integer, ByVal index As Integer, ByVal name As String) As Object
            Return GetValue(code, index, name)
        End Function

        Public Sub SetInt(ByVal code As Integer, ByVal index As Integer, ByVal name As String, ByVal value As Integer)
            SetValue(code, index, name, value)
        End Sub

        Public Sub SetFlt(ByVal code As Integer, ByVal index As Integer, ByVal name As String, ByVal value As Double)
            SetValue(code, index, name, value)
        End Sub

        Public Sub SetStr(ByVal code As Integer, ByVal index As Integer, ByVal name As String, ByVal value As String)
            SetValue(code, index, name, value)
        End Sub

#End Region

#Region "Items, formulas and lists"

        Public Sub OpenFormulaItem(ByVal dataset As Integer, ByVal formula As String)
            Dim f As New SisFormula(formula)
            Dim found = mDoc.Datasets(dataset).Items.FirstOrDefault(Function(i) f.Passes(i))
            If found Is Nothing Then Throw New ArgumentException("No item passes " & formula)
            mOpenItem = found
        End Sub

        Public Function Evaluate(ByVal code As Integer, ByVal index As Integer, ByVal formula As String) As Object
            Return New SisFormula(formula).Evaluate(OpenItem())
        End Function

        Public Function EvaluateFlt(ByVal code As Integer, ByVal index As Integer, ByVal formula As String) As Double
            Return CDbl(SisObject.Coerce("x#", Evaluate(code, index, formula)))
        End Function

        ''' <summary>Changes to the open item are kept as they are written.</summary>
        Public Sub UpdateItem()
        End Sub

        Public Function GetDataset() As Integer
            Return mDoc.Datasets.IndexOf(OpenItem().Dataset)
        End Function

        Private Function List(ByVal name As String) As List(Of SisItem)
            If Not mDoc.Lists.ContainsKey(name) Then mDoc.Lists(name) = New List(Of SisItem)
            Return mDoc.Lists(name)
        End Function

        Private Function Scan(ByVal list As String, ByVal items As IEnumerable(Of SisItem), ByVal filter As String) As Integer
            Dim kept = items.ToList()
            If filter <> "" Then
                Dim f = FilterOf(filter).Parsed
                kept = kept.Where(Function(i) f.Passes(i)).ToList()
            End If
            mDoc.Lists(list) = kept
            Return kept.Count
        End Function

        ''' <summary>
        ''' In this stub locus is ignored, so only the filter narrows the scan. In the GisLink
        ''' library a named locus also restricts the items by place.
        ''' </summary>
        Public Function ScanOverlay(ByVal list As String, ByVal overlay As Integer, Optional ByVal filter As String = "", Optional ByVal locus As String = "") As Integer
            Return Scan(list, mDoc.Shown(Me.Overlay(overlay)), filter)
        End Function

        ''' <summary>
        ''' As in ScanOverlay, locus is ignored here.
        ''' </summary>
        Public Function ScanList(ByVal list As String, ByVal source As String, ByVal filter As String, ByVal locus As String) As Integer
            Return Scan(list, Me.List(source), filter)
        End Function

        Public Sub CreateListFromOverlay(ByVal overlay As Integer, ByVal list As String)
            Scan(list, mDoc.Shown(Me.Overlay(overlay)), "")
        End Sub

        Public Sub CreateListFromSelection(ByVal list As String)
            Scan(list, mDoc.Selection, "")
        End Sub

        Public Function GetListSize(ByVal list As String) As Integer
            Return Me.List(list).Count
        End Function

        Public Sub OpenList(ByVal list As String, ByVal index As Integer)
            mOpenItem = Me.List(list)(index)
        End Sub

        Public Sub AddToList(ByVal list As String)
            Me.List(list).Add(OpenItem())
        End Sub

        Public Sub EmptyList(ByVal list As String)
            Me.List(list).Clear()
        End Sub

        ''' <summary>Deletes the list's items from their datasets.</summary>
        Public Sub Delete(ByVal list As String)
            For Each item In Me.List(list).ToList()
                item.Dataset.Items.Remove(item)
                mDoc.Selection.Remove(item)
                For Each l In mDoc.Lists.Values
                    l.Remove(item)
                Next
            Next
        End Sub

        ''' <summary>Copies the items into the default overlay's dataset; the list then holds the copies.</summary>
        Public Sub CopyListItems(ByVal list As String)
            Dim target = Overlay(GetInt(4, 0, "_nDefaultOverlay&")).Dataset
            Dim copies = Me.List(list).Select(Function(i) i.Clone()).ToList()
            copies.ForEach(AddressOf target.Add)
            mDoc.Lists(list) = copies
        End Sub

        Public Sub SetListStr(ByVal list As String, ByVal name As String, ByVal value As String)
            For Each item In Me.List(list)
                item.SetValue(name, value)
            Next
        End Sub

        Public Function GetNumSel() As Integer
            Return mDoc.Selection.Count
        End Function

        Public Sub OpenSel(ByVal index As Integer)
            mOpenItem = mDoc.Selection(index)
        End Sub

        Public Sub SelectList(ByVal list As String)
            For Each item In Me.List(list)
                If Not mDoc.Selection.Contains(item) Then mDoc.Selection.Add(item)
            Next
        End Sub

        Public Sub SelectItem()
            If Not mDoc.Selection.Contains(OpenItem()) Then mDoc.Selection.Add(OpenItem())
        End Sub

        Public Sub DeselectAll()
            mDoc.Selection.Clear()
        End Sub

#End Region

#Region "Overlays, datasets and the document"

        Public Sub SwdNew()
            mDoc = New SisDocument
            mApp.Documents.Add(mDoc)
            mOpenItem = Nothing
        End Sub

        ''' <summary>Reads a dataset file (paths come with Windows separators) into overlay n.</summary>
        Public Sub ImportDataset(ByVal path As String, ByVal n As Integer)
            mDoc.Import(path.Replace("\"c, IO.Path.DirectorySeparatorChar), n)
        End Sub

        Public Sub CreateInternalOverlay(ByVal name As String, ByVal n As Integer)
            Dim ds As New SisDataset
            mDoc.Datasets.Add(ds)
            mDoc.Overlays.Insert(n, New SisOverlay(name, ds))
        End Sub

        Public Sub CreatePhaseOverlay(ByVal overlay As Integer, ByVal n As Integer)
            Dim source = Me.Overlay(overlay)
            Dim phase As New SisOverlay(source.Name, source.Dataset) With {.Schema = source.Schema.Clone()}
            mDoc.Overlays.Insert(n, phase)
        End Sub

        Public Function FindDatasetOverlay(ByVal dataset As Integer, ByVal a As Integer, ByVal b As Integer) As Integer
            Return mDoc.Overlays.FindIndex(Function(o) o.Dataset Is mDoc.Datasets(dataset))
        End Function

        ''' <summary>
        ''' Empty in this stub, so nothing is redrawn and flags is ignored. The library's Redraw
        ''' redraws the map window.
        ''' </summary>
        Public Sub Redraw(Optional ByVal flags As Integer = 0)
        End Sub

        ''' <summary>
        ''' Empty in this stub. The library's ZoomExtent zooms the map window to the extent of its
        ''' overlays.
        ''' </summary>
        Public Sub ZoomExtent()
        End Sub

        Public Function NolCatalog(ByVal catalog As String, ByVal flags As Integer) As String
            If catalog <> "AFilter" Then Return ""
            Return String.Join(vbTab, mDoc.Filters.Keys)
        End Function

#End Region

#Region "Filters"

        Private Function FilterOf(ByVal name As String) As SisFilter
            If Not mDoc.Filters.ContainsKey(name) Then Throw New ArgumentException("No filter " & name)
            Return mDoc.Filters(name)
        End Function

        Public Sub CreatePropertyFilter(ByVal name As String, ByVal formula As String)
            mDoc.Filters(name) = New SisFilter(name, "Property", formula)
        End Sub

        Public Function GetFilterClass(ByVal name As String) As String
            Return If(mDoc.Filters.ContainsKey(name), mDoc.Filters(name).FilterClass, "")
        End Function

        Public Function GetPropertyFilterFormula(ByVal name As String) As String
            Return FilterOf(name).Formula
        End Function

        Public Sub SetOverlayFilter(ByVal overlay As Integer, ByVal name As String)
            Me.Overlay(overlay).Filter = If(name = "", Nothing, FilterOf(name))
        End Sub

        ''' <summary>Copies the overlay's filter to name; _ExecError&amp; says whether it had one.</summary>
        Public Sub GetOverlayFilter(ByVal overlay As Integer, ByVal name As String)
            Dim f = Me.Overlay(overlay).Filter
            mAppProps.Props("_ExecError&") = If(f Is Nothing, 1, 0)
            If f IsNot Nothing Then mDoc.Filters(name) = f
        End Sub

#End Region

#Region "Schemas"

        Public Sub GetOverlaySchema(ByVal overlay As Integer, ByVal name As String)
            mDoc.Schemas(name) = Me.Overlay(overlay).Schema.Clone()
            mLoadedSchema = mDoc.Schemas(name).Clone()
        End Sub

        Public Sub LoadSchema(ByVal name As String)
            mLoadedSchema = mDoc.Schemas(name).Clone()
        End Sub

        Public Sub InsertSchemaColumn(ByVal formula As String, Optional ByVal position As Integer = 0)
            mLoadedSchema.Columns.Insert(position, New SisColumn(formula, formula))
        End Sub

        Public Sub StoreSchema(ByVal name As String)
            mDoc.Schemas(name) = mLoadedSchema.Clone()
        End Sub

        Public Sub SetOverlaySchema(ByVal overlay As Integer, ByVal name As String)
            Me.Overlay(overlay).Schema = mDoc.Schemas(name).Clone()
        End Sub

#End Region

#Region "Cursors"

        Private Function OpenCursor(ByVal name As String, ByVal rows As List(Of SisItem), ByVal fields As String) As Cursor
            Dim c As New Cursor With {.Rows = rows, .Fields = fields.Split(ControlChars.Tab).Select(Function(f) New SisFormula(f)).ToArray()}
            mCursors(name) = c
            Return c
        End Function

        Private Function CursorOf(ByVal name As String) As Cursor
            If Not mCursors.ContainsKey(name) Then Throw New ArgumentException("No cursor " & name)
            Return mCursors(name)
        End Function

        Public Sub OpenOverlayCursor(ByVal name As String, ByVal overlay As Integer, ByVal fields As String, ByVal flags As Integer)
            OpenCursor(name, mDoc.Shown(Me.Overlay(overlay)), fields)
        End Sub

        Public Sub OpenListCursor(ByVal name As String, ByVal list As String, ByVal fields As String)
            OpenCursor(name, Me.List(list).ToList(), fields)
        End Sub

        Public Sub MoveCursorToBegin(ByVal name As String)
            CursorOf(name).Position = 0
        End Sub

        Public Sub MoveCursor(ByVal name As String, ByVal n As Integer)
            CursorOf(name).Position += n
        End Sub

        Public Sub CloseCursor(ByVal name As String)
            mCursors.Remove(name)
        End Sub

        ''' <summary>A field's value on a row, or Nothing where the row lacks it.</summary>
        Private Shared Function FieldValue(ByVal c As Cursor, ByVal row As SisItem, ByVal field As Integer) As Object
            Try
                Return c.Fields(field).Evaluate(row)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>Values as text: numbers with a '.', dates as their day number, missing as empty.</summary>
        Private Shared Function FieldText(ByVal value As Object) As String
            If value Is Nothing Then Return ""
            If TypeOf value Is Date Then value = CDate(value).ToOADate()
            If TypeOf value Is String Then Return CStr(value)
            Return SisObject.Format(CDbl(value))
        End Function

        Private Function Row(ByVal name As String) As SisItem
            Dim c = CursorOf(name)
            If c.Position < 0 Or c.Position >= c.Rows.Count Then Throw New InvalidOperationException("Cursor " & name & " is past its rows")
            Return c.Rows(c.Position)
        End Function

        Public Function GetCursorFieldValues(ByVal name As String, ByVal separator As String, ByVal flags As Integer) As String
            Dim c = CursorOf(name), r = Row(name)
            Return String.Join(separator, Enumerable.Range(0, c.Fields.Length).Select(Function(f) FieldText(FieldValue(c, r, f))))
        End Function

        Public Function GetCursorFieldValue(ByVal name As String, ByVal field As Integer) As Object
            Return FieldValue(CursorOf(name), Row(name), field)
        End Function

        Public Function GetCursorValues(ByVal name As String, ByVal field As Integer, ByVal flags As Integer, ByVal separator As String, ByVal missing As String) As String
            Dim c = CursorOf(name)
            Return String.Join(separator, c.Rows.Select(Function(r) FieldText(FieldValue(c, r, field))))
        End Function

        ''' <summary>Lines label TAB value joined by CR LF: count, sum, minimum, maximum, mean.</summary>
        Public Function GetCursorFieldStatistics(ByVal name As String, ByVal field As Integer) As String
            Dim c = CursorOf(name)
            Dim values = c.Rows.Select(Function(r) FieldValue(c, r, field)).Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is String).
                Select(Function(v) CDbl(SisObject.Coerce("x#", v))).ToList()
            If values.Count = 0 Then Throw New InvalidOperationException("No numeric values in cursor " & name)
            Dim lines = {"Count" & vbTab & values.Count, "Sum" & vbTab & FieldText(values.Sum()), "Minimum" & vbTab & FieldText(values.Min()),
                         "Maximum" & vbTab & FieldText(values.Max()), "Mean" & vbTab & FieldText(values.Average())}
            Return String.Join(vbCrLf, lines)
        End Function

#End Region

#Region "Themes"

        Public Sub CreateRangeTheme(ByVal formula As String, ByVal bands As Integer)
            mTheme = New SisTheme("Range", formula)
            mTheme.Band(bands - 1)
        End Sub

        Public Sub CreateLabelTheme(ByVal formula As String)
            mTheme = New SisTheme("Label", formula)
        End Sub

        ''' <summary>A band for each value of the definition, titled with the value. Both the JSON
        ''' ValueColourPairs form and the C_H_{n,value:colour,...} form are read.</summary>
        Public Sub CreateReliefTheme(ByVal definition As String)
            mTheme = New SisTheme("Relief", definition)
            Dim values As IEnumerable(Of String)
            If definition.StartsWith("C_H_{") Then
                values = definition.Substring(5).TrimEnd("}"c).Split(","c).Skip(1).Select(Function(p) p.Split(":"c)(0))
            Else
                values = Text.RegularExpressions.Regex.Matches(definition, """Value"":([^,}]+)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value)
            End If
            For Each v In values
                Dim band As New SisObject
                band.SetValue("_value#", Double.Parse(v, CultureInfo.InvariantCulture))
                band.SetValue("_title$", v)
                mTheme.Bands.Add(band)
            Next
        End Sub

        Public Sub StoreTheme(ByVal name As String)
            mTheme.Name = name
            mDoc.Themes(name) = mTheme.Clone()
        End Sub

        Public Sub LoadTheme(ByVal name As String)
            mTheme = mDoc.Themes(name).Clone()
        End Sub

        ''' <summary>Inserts a stored theme; a name that the document does not hold goes in by name alone.</summary>
        Public Sub InsertOverlayTheme(ByVal overlay As Integer, ByVal name As String, ByVal n As Integer)
            Dim t = If(mDoc.Themes.ContainsKey(name), mDoc.Themes(name).Clone(), New SisTheme("(not stored)", "") With {.Name = name})
            Me.Overlay(overlay).Themes.Insert(Math.Min(n, Me.Overlay(overlay).Themes.Count), t)
        End Sub

#End Region

#Region "Grids and TINs"

        Public Function GetListExtent(ByVal list As String) As String
            Dim items = Me.List(list)
            If items.Count = 0 Then Throw New InvalidOperationException("List " & list & " is empty")
            Dim values = {items.Min(Function(i) i.X), items.Min(Function(i) i.Y), 0.0, items.Max(Function(i) i.X), items.Max(Function(i) i.Y), 0.0}
            Return String.Join(",", values.Select(Function(v) SisObject.Format(v)))
        End Function

        Public Sub SplitExtent(ByRef minX As Double, ByRef minY As Double, ByRef minZ As Double, ByRef maxX As Double, ByRef maxY As Double, ByRef maxZ As Double, ByVal extent As String)
            Dim v = extent.Split(","c).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
            minX = v(0) : minY = v(1) : minZ = v(2) : maxX = v(3) : maxY = v(4) : maxZ = v(5)
        End Sub

        ''' <summary>A grid item in the default overlay counting the list's points in each cell over the
        ''' list's extent (a point on the far edge falls in the last cell); it is left open.</summary>
        Public Sub CreateScatterGrid(ByVal list As String, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer, ByVal e As Integer, ByVal cellX As Double, ByVal cellY As Double)
            If cellX <= 0 Or cellY <= 0 Then Throw New ArgumentException("The grid cell size must be positive")
            Dim minX, minY, minZ, maxX, maxY, maxZ As Double
            SplitExtent(minX, minY, minZ, maxX, maxY, maxZ, GetListExtent(list))
            Dim cols = Math.Max(1, CInt(Math.Ceiling((maxX - minX) / cellX)))
            Dim rows = Math.Max(1, CInt(Math.Ceiling((maxY - minY) / cellY)))
            Dim counts(rows - 1, cols - 1) As Integer
            For Each p In Me.List(list)
                counts(Math.Min(rows - 1, CInt(Math.Floor((p.Y - minY) / cellY))), Math.Min(cols - 1, CInt(Math.Floor((p.X - minX) / cellX)))) += 1
            Next
            Dim grid As New SisItem With {.X = minX, .Y = minY}
            grid.SetValue("_class$", "Grid")
            grid.SetValue("_nColumns&", cols)
            grid.SetValue("_nRows&", rows)
            grid.SetValue("_cellSize#", cellX)
            grid.SetValue("_cells$", String.Join(";", Enumerable.Range(0, rows).Select(Function(r) String.Join(" ", Enumerable.Range(0, cols).Select(Function(k) counts(r, k))))))
            grid.SetValue("_MinGridVal#", counts.Cast(Of Integer).Min())
            grid.SetValue("_MaxGridVal#", counts.Cast(Of Integer).Max())
            Overlay(GetInt(4, 0, "_nDefaultOverlay&")).Dataset.Add(grid)
            mOpenItem = grid
        End Sub

        ''' <summary>A TIN item beside the open grid, two triangles a cell over its cell centres; left open.</summary>
        Public Sub CreateTinFromGrid(ByVal flags As Integer)
            Dim grid = OpenItem()
            If CStr(grid.GetValue("_class$")) <> "Grid" Then Throw New InvalidOperationException("The open item is not a grid")
            Dim tin As New SisItem With {.X = grid.X, .Y = grid.Y}
            tin.SetValue("_class$", "Tin")
            tin.SetValue("_nTriangles&", 2 * Math.Max(1, (GetInt(0, 0, "_nColumns&") - 1) * (GetInt(0, 0, "_nRows&") - 1)))
            tin.SetValue("_MinZ#", grid.GetValue("_MinGridVal#"))
            tin.SetValue("_MaxZ#", grid.GetValue("_MaxGridVal#"))
            grid.Dataset.Add(tin)
            mOpenItem = tin
        End Sub

        ''' <summary>Splits each triangle of the open TIN into four, n times.</summary>
        Public Sub SubdivideTin(ByVal n As Integer)
            Dim tin = OpenItem()
            If CStr(tin.GetValue("_class$")) <> "Tin" Then Throw New InvalidOperationException("The open item is not a TIN")
            tin.SetValue("_nTriangles&", CInt(tin.GetValue("_nTriangles&")) * CInt(4 ^ n))
        End Sub

        ''' <summary>AComTinFromGrid makes a TIN from the selected grid, selects it and fires the
        ''' command's Succeeded trigger, or Failed when no grid is selected.</summary>
        Public Sub SwitchCommand(ByVal command As String)
            Dim grid = mDoc.Selection.FirstOrDefault(Function(i) CStr(i.GetValue("_class$")) = "Grid")
            If command <> "AComTinFromGrid" OrElse grid Is Nothing Then
                mApp.FireTrigger(command & "::Failed")
                Return
            End If
            mOpenItem = grid
            CreateTinFromGrid(1)
            mDoc.Selection.Clear()
            mDoc.Selection.Add(mOpenItem)
            mApp.FireTrigger(command & "::Succeeded")
        End Sub

        ''' <summary>AComTinSubdivide refines the selected TIN once.</summary>
        Public Sub DoCommand(ByVal command As String)
            If command <> "AComTinSubdivide" Then Throw New ArgumentException("Unknown command " & command)
            mOpenItem = mDoc.Selection.First(Function(i) CStr(i.GetValue("_class$")) = "Tin")
            SubdivideTin(1)
        End Sub

#End Region

    End Class

End Namespace
