Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the host does for a test: opens a map, constructs the add-in's Loader with a
''' SisApplication and clicks its ribbon buttons. Modal dialogs are answered from Application.Idle.
''' </summary>
Public Class Harness
    Public ReadOnly App As SisApplication
    Public ReadOnly Messages As New List(Of String)

    Public Const Header As String = "X#" & vbTab & "Y#" & vbTab & "Crime$" & vbTab & "Beat&" & vbTab & "Earliest#" & vbTab & "Latest#" & vbTab &
        "EarliestDate$" & vbTab & "LatestDate$" & vbTab & "EarliestTime@" & vbTab & "LatestTime@"

    ''' <summary>A map of one overlay "Incidents" with an incident a row: x, y, crime, beat, earliest, latest
    ''' (yyyy-MM-dd HH:mm), written in every date form the columns hold; "" leaves a value out.</summary>
    Public Sub New(ParamArray rows As String()())
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB")
        Dim lines As New List(Of String) From {Header}
        For Each r In rows
            Dim e = If(r(4) = "", Nothing, CType(Date.ParseExact(r(4), "yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture), Date?))
            Dim l = If(r(5) = "", Nothing, CType(Date.ParseExact(r(5), "yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture), Date?))
            lines.Add(String.Join(vbTab, {r(0), r(1), r(2), r(3), Num(e), Num(l), Text(e), Text(l), Iso(e), Iso(l)}))
        Next
        App = New SisApplication(New SisDocument)
        AddOverlay("Incidents", lines.ToArray())
        Dim addIn As New Loader(App)
    End Sub

    ''' <summary>Adds an overlay to the map from lines of a map file: a header, then an item a line.</summary>
    Public Sub AddOverlay(ByVal name As String, ParamArray lines As String())
        Dim file = Path.Combine(Path.GetTempPath(), "crimetests" & Guid.NewGuid().ToString("N"), name & ".txt")
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllLines(file, lines)
        Map.Import(file, Map.Overlays.Count)
    End Sub

    Private Shared Function Num(ByVal d As Date?) As String
        Return If(d.HasValue, d.Value.ToOADate().ToString("R", CultureInfo.InvariantCulture), "")
    End Function
    Private Shared Function Text(ByVal d As Date?) As String
        Return If(d.HasValue, d.Value.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture), "")
    End Function
    Private Shared Function Iso(ByVal d As Date?) As String
        Return If(d.HasValue, d.Value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture), "")
    End Function

    Public ReadOnly Property Map As SisDocument
        Get
            Return App.Documents(0)
        End Get
    End Property

    Public Function Overlay(ByVal name As String) As SisOverlay
        Return App.Documents.Last().Overlays.Last(Function(o) o.Name = name)
    End Function

    Public Function Shown(ByVal name As String) As List(Of SisItem)
        Return App.Documents.Last().Shown(Overlay(name))
    End Function

    ''' <summary>The ribbon button at a path such as "Temporal/Aoristic...".</summary>
    Public Function Button(ByVal path As String) As SisRibbonButton
        Dim buttons = App.RibbonGroup.Controls
        Dim found As SisRibbonButton = Nothing
        For Each part In path.Split("/"c)
            found = buttons.First(Function(b) b.Text = part)
            buttons = found.SubItems
        Next
        Return found
    End Function

    ''' <summary>Clicks a ribbon button as the host does; each modal window that opens is handed to
    ''' the next step, in order. A message box is recorded in Messages and answered by its step, or
    ''' with its first button when no step is left.</summary>
    Public Sub Click(ByVal path As String, ParamArray steps As Action(Of Form)())
        Run(Sub() Button(path).Click(New MapModeller(App, Map)), steps)
    End Sub

    Public Sub Run(ByVal start As Action, ParamArray steps As Action(Of Form)())
        Dim queue As New Queue(Of Action(Of Form))(steps)
        Dim seen As New HashSet(Of Form)
        Dim idle As EventHandler =
            Sub()
                Dim f = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso Not seen.Contains(x))
                If f Is Nothing Then Return
                seen.Add(f)
                If IsMessageBox(f) Then Messages.Add(MessageText(f))
                If queue.Count > 0 Then
                    queue.Dequeue()(f)
                ElseIf IsMessageBox(f) Then
                    Press(f, f.Controls.OfType(Of Button)().First().Text)
                Else
                    f.Close()
                End If
            End Sub
        AddHandler Application.Idle, idle
        Try
            start()
        Finally
            RemoveHandler Application.Idle, idle
            ' A closed dialog's finalizer fails under Mono at exit when its owner went first.
            For Each f In seen
                f.Dispose()
            Next
        End Try
        Assert.Empty(queue)
    End Sub

    Public Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Function MessageText(ByVal f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of a window whose text is given (an ampersand aside).</summary>
    Public Shared Sub Press(ByVal f As Control, ByVal text As String)
        Dim b = All(f).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = text.Replace("&", ""))
        b.PerformClick()
    End Sub

    ''' <summary>Raises a control's event as a user's action would, such as "OnClick".</summary>
    Public Shared Sub Raise(ByVal c As Control, ByVal method As String)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(c, {EventArgs.Empty})
    End Sub

    Public Shared Function All(ByVal root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>Pumps messages until the condition holds (or 20 seconds pass).</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim limit = Date.Now.AddSeconds(20)
        While Not condition() AndAlso Date.Now < limit
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.True(condition())
    End Sub
End Class
