' Stand-in of the host GIS's GisLink library (not the real product): the document model behind
' MapModeller - datasets of items, overlays, schemas, filters, themes - its tab-separated file
' format and its text form, which the host program in stubs/SisHost shows.
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace Cadcorp.SIS.GisLink.Library

    ''' <summary>A bag of named properties whose name ends in its type: $ text, &amp; integer, # real, @ date.</summary>
    Public Class SisObject
        Public ReadOnly Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Converts a value to the type that the property name's suffix gives.</summary>
        Public Shared Function Coerce(ByVal name As String, ByVal value As Object) As Object
            If value Is Nothing Then value = ""
            Select Case name.Substring(name.Length - 1)
                Case "$"
                    If TypeOf value Is Double Then Return CDbl(value).ToString(CultureInfo.InvariantCulture)
                    Return CStr(value)
                Case "&"
                    If TypeOf value Is Date Then Return CInt(CDate(value).ToOADate)
                    Return CInt(value)
                Case "#"
                    If TypeOf value Is Date Then Return CDate(value).ToOADate
                    If TypeOf value Is String Then Return Double.Parse(CStr(value), CultureInfo.InvariantCulture)
                    Return CDbl(value)
                Case "@"
                    If TypeOf value Is Date Then Return value
                    If TypeOf value Is String Then Return Date.Parse(CStr(value))
                    Return Date.FromOADate(CDbl(value))
            End Select
            Return value
        End Function

        Public Overridable Function GetValue(ByVal name As String) As Object
            Dim value As Object = Nothing
            If Props.TryGetValue(name, value) Then Return value
            If name.StartsWith("_") Then Return Coerce(name, 0)
            Throw New ArgumentException("Property " & name & " does not exist")
        End Function

        Public Overridable Sub SetValue(ByVal name As String, ByVal value As Object)
            Props(name) = Coerce(name, value)
        End Sub

        Public Sub CopyPropsTo(ByVal other As SisObject)
            For Each p In Props
                other.Props(p.Key) = p.Value
            Next
        End Sub

        Public Shared Function Format(ByVal value As Object) As String
            If TypeOf value Is Double Then Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
            If TypeOf value Is Date Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Return CStr(value)
        End Function

        Public Function PropsText() As String
            Return String.Join("  ", Props.Select(Function(p) p.Key & "=" & Format(p.Value)))
        End Function
    End Class

    Public Class SisItem
        Inherits SisObject
        Public Dataset As SisDataset
        Public X, Y As Double

        Public Sub New()
            Props("_class$") = "Point"
        End Sub

        Public Function Clone() As SisItem
            Dim copy As New SisItem With {.X = X, .Y = Y}
            CopyPropsTo(copy)
            Return copy
        End Function
    End Class

    Public Class SisDataset
        Inherits SisObject
        Public ReadOnly Items As New List(Of SisItem)

        Public Sub New()
            Props("_scale#") = 1.0
            Props("_projection$") = "Lat/Long"
        End Sub

        Public Sub Add(ByVal item As SisItem)
            item.Dataset = Me
            Items.Add(item)
        End Sub
    End Class

    Public Class SisColumn
        Inherits SisObject
        Public Sub New(ByVal formula As String, ByVal description As String)
            Props("_formula$") = formula
            Props("_description$") = description
            Props("_bMapTip&") = 0
            Props("_type&") = 0
        End Sub
    End Class

    Public Class SisSchema
        Public ReadOnly Columns As New List(Of SisColumn)

        Public Function Clone() As SisSchema
            Dim copy As New SisSchema
            For Each c In Columns
                Dim col As New SisColumn("", "")
                c.CopyPropsTo(col)
                copy.Columns.Add(col)
            Next
            Return copy
        End Function

        ''' <summary>Column n, added (empty) when the schema is shorter.</summary>
        Public Function Column(ByVal n As Integer) As SisColumn
            While Columns.Count <= n
                Columns.Add(New SisColumn("", ""))
            End While
            Return Columns(n)
        End Function
    End Class

    Public Class SisFilter
        Public ReadOnly Name, FilterClass, Formula As String
        ''' <summary>The formula parsed once; an empty or malformed one is refused here.</summary>
        Public ReadOnly Parsed As SisFormula

        Public Sub New(ByVal name As String, ByVal filterClass As String, ByVal formula As String)
            Me.Name = name
            Me.FilterClass = filterClass
            Me.Formula = formula
            Parsed = New SisFormula(formula)
        End Sub
    End Class

    Public Class SisTheme
        Inherits SisObject
        Public Name As String = ""
        Public Kind As String
        Public Formula As String
        Public ReadOnly Bands As New List(Of SisObject)

        Public Sub New(ByVal kind As String, ByVal formula As String)
            Me.Kind = kind
            Me.Formula = formula
        End Sub

        Public Function Band(ByVal n As Integer) As SisObject
            While Bands.Count <= n
                Bands.Add(New SisObject)
            End While
            Return Bands(n)
        End Function

        Public Function Clone() As SisTheme
            Dim copy As New SisTheme(Kind, Formula) With {.Name = Name}
            CopyPropsTo(copy)
            For Each b In Bands
                Dim nb As New SisObject
                b.CopyPropsTo(nb)
                copy.Bands.Add(nb)
            Next
            Return copy
        End Function
    End Class

    Public Class SisOverlay
        Inherits SisObject
        Public Name As String
        Public Dataset As SisDataset
        Public Schema As New SisSchema
        Public Filter As SisFilter
        Public ReadOnly Themes As New List(Of SisTheme)

        Public Sub New(ByVal name As String, ByVal dataset As SisDataset)
            Me.Name = name
            Me.Dataset = dataset
            Props("_status&") = 3
            Props("_shape$") = ""
        End Sub
    End Class

    Public Class SisDocument
        Inherits SisObject
        Public ReadOnly Datasets As New List(Of SisDataset)
        Public ReadOnly Overlays As New List(Of SisOverlay)
        Public ReadOnly Lists As New Dictionary(Of String, List(Of SisItem))(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Filters As New Dictionary(Of String, SisFilter)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Schemas As New Dictionary(Of String, SisSchema)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Themes As New Dictionary(Of String, SisTheme)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Selection As New List(Of SisItem)
        ''' <summary>The map window's properties (object code 4).</summary>
        Public ReadOnly Window As New SisObject

        Public Sub New()
            Window.Props("_nDefaultOverlay&") = 0
            Window.Props("_bRedraw&") = -1
            Window.Props("_class$") = "MapWindow"
        End Sub

        ''' <summary>Reads a dataset file into a new overlay named after the file, at position n.</summary>
        Public Function Import(ByVal path As String, ByVal n As Integer) As SisOverlay
            Dim ds As New SisDataset
            Dim ov As New SisOverlay(IO.Path.GetFileNameWithoutExtension(path), ds)
            Dim lines = File.ReadAllLines(path, Encoding.UTF8)
            Dim names = lines(0).Split(ControlChars.Tab)
            For Each name In names
                If Not name.Equals("X#", StringComparison.OrdinalIgnoreCase) AndAlso Not name.Equals("Y#", StringComparison.OrdinalIgnoreCase) Then
                    ov.Schema.Columns.Add(New SisColumn(name, name.TrimEnd("$"c, "&"c, "#"c, "@"c)))
                End If
            Next
            For Each line In lines.Skip(1).Where(Function(l) l.Trim() <> "")
                Dim values = line.Split(ControlChars.Tab)
                Dim item As New SisItem
                For i = 0 To Math.Min(names.Length, values.Length) - 1
                    If values(i) = "" Then Continue For
                    Dim value As Object = values(i)
                    If names(i).EndsWith("@") Then
                        value = Date.ParseExact(values(i), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                    ElseIf names(i).EndsWith("#") Or names(i).EndsWith("&") Then
                        value = Double.Parse(values(i), CultureInfo.InvariantCulture)
                    End If
                    Select Case names(i).ToUpperInvariant()
                        Case "X#" : item.X = CDbl(value)
                        Case "Y#" : item.Y = CDbl(value)
                        Case Else : item.SetValue(names(i), value)
                    End Select
                Next
                ds.Add(item)
            Next
            Datasets.Add(ds)
            Overlays.Insert(Math.Min(Math.Max(n, 0), Overlays.Count), ov)
            Return ov
        End Function

        ''' <summary>The items that an overlay shows: its dataset's items that pass its filter.</summary>
        Public Function Shown(ByVal ov As SisOverlay) As List(Of SisItem)
            If ov.Filter Is Nothing Then Return ov.Dataset.Items.ToList()
            Return ov.Dataset.Items.Where(Function(i) ov.Filter.Parsed.Passes(i)).ToList()
        End Function

        Private Shared Function ThemeText(ByVal t As SisTheme) As String
            Dim sb As New StringBuilder
            sb.AppendLine("    theme '" & t.Name & "' " & t.Kind & " " & t.Formula & "  " & t.PropsText())
            For i = 0 To t.Bands.Count - 1
                sb.AppendLine("      band " & i & ": " & t.Bands(i).PropsText())
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The document as text: overlays with their filter, item counts and themes, then items.</summary>
        Public Function ToText() As String
            Dim sb As New StringBuilder
            For o = 0 To Overlays.Count - 1
                Dim ov = Overlays(o)
                Dim items = Shown(ov)
                sb.AppendLine("Overlay " & o & " '" & ov.Name & "': " & items.Count & " of " & ov.Dataset.Items.Count & " items shown" &
                              If(ov.Filter Is Nothing, "", ", filter " & ov.Filter.Name & " = " & ov.Filter.Formula))
                If ov.Props.ContainsKey("_notes$") Then sb.AppendLine("  notes: " & CStr(ov.Props("_notes$")).Replace(vbCrLf, " / ").Replace(vbLf, " / "))
                For Each t In ov.Themes
                    sb.Append(ThemeText(t))
                Next
                For Each item In items
                    sb.AppendLine("  (" & Format(item.X) & ", " & Format(item.Y) & ") " & item.PropsText())
                Next
            Next
            For Each t In Themes.Values
                sb.Append(ThemeText(t))
            Next
            Return sb.ToString()
        End Function
    End Class

End Namespace
