' Stand-in of the host GIS program (not the real product): it opens the map files given on the
' command line, constructs the add-in's GisLinkProgram class found in its Addins folder with a
' SisApplication, shows the add-in's ribbon group, calls a clicked button's handler with a
' modeller over the map, shows the open documents as text after each click and prints them when
' it closes. SIS_VERSION_MAJOR in the environment sets the host version that it reports.
Imports System.IO
Imports System.Reflection
Imports Cadcorp.SIS.GisLink.Library

Public Class Host
    Inherits Form

    Private ReadOnly mApp As SisApplication
    Private ReadOnly mText As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .ReadOnly = True, .WordWrap = False, .Font = New Font(FontFamily.GenericMonospace, 9)}

    Public Sub New(ByVal app As SisApplication)
        mApp = app
        Text = "Host - " & app.RibbonGroup.Text
        ClientSize = New Size(900, 600)
        Dim ribbon As New ToolStrip With {.Dock = DockStyle.Top}
        ribbon.Items.Add(New ToolStripLabel(app.RibbonGroup.Text))
        For Each button In app.RibbonGroup.Controls
            ribbon.Items.Add(MakeItem(button))
        Next
        Controls.Add(mText)
        Controls.Add(ribbon)
        ShowDocuments()
    End Sub

    Private Function MakeItem(ByVal button As SisRibbonButton) As ToolStripItem
        Dim item As ToolStripItem
        If button.SubItems.Count > 0 Then
            Dim menu As New ToolStripDropDownButton(button.Text)
            For Each subItem In button.SubItems
                menu.DropDownItems.Add(MakeItem(subItem))
            Next
            item = menu
        Else
            item = New ToolStripButton(button.Text)
            AddHandler item.Click, Sub() ClickButton(button)
        End If
        item.ToolTipText = button.Help & vbCrLf & button.Description
        Return item
    End Function

    ''' <summary>Calls the button's handler with a modeller over the map, then shows the documents.</summary>
    Public Sub ClickButton(ByVal button As SisRibbonButton)
        Try
            button.Click(New MapModeller(mApp, mApp.Documents(0)))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Host", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ShowDocuments()
    End Sub

    Public Function DocumentsText() As String
        Return String.Join(vbCrLf, mApp.Documents.Select(Function(d, i) "=== Document " & i & vbCrLf & d.ToText()))
    End Function

    Private Sub ShowDocuments()
        mText.Text = DocumentsText().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        mText.Select(0, 0)
    End Sub

    ''' <summary>Opens each file as an overlay of a new map document.</summary>
    Public Shared Function OpenMap(ByVal files As IEnumerable(Of String)) As SisDocument
        Dim map As New SisDocument
        For Each file In files
            map.Import(file, map.Overlays.Count)
        Next
        Return map
    End Function

    ''' <summary>Constructs the GisLinkProgram class of each add-in below the Addins folder. An add-in's
    ''' own libraries are found beside it.</summary>
    Public Shared Sub LoadAddIns(ByVal app As SisApplication, ByVal folder As String)
        If Not Directory.Exists(folder) Then Return
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(sender, e)
                Dim file = Directory.GetFiles(folder, New AssemblyName(e.Name).Name & ".dll", SearchOption.AllDirectories).FirstOrDefault()
                Return If(file Is Nothing, Nothing, Assembly.LoadFrom(file))
            End Function
        For Each dll In Directory.GetFiles(folder, "*.dll", SearchOption.AllDirectories)
            Dim types As Type()
            Try
                types = Assembly.LoadFrom(dll).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each t In types.Where(Function(x) x.GetCustomAttributes(GetType(GisLinkProgramAttribute), False).Length > 0)
                Activator.CreateInstance(t, app)
            Next
        Next
    End Sub

    <STAThread>
    Public Shared Sub Main(ByVal args As String())
        Dim app As New SisApplication(OpenMap(args))
        Dim version = Environment.GetEnvironmentVariable("SIS_VERSION_MAJOR")
        If version <> "" Then app.VersionMajor = CInt(version)
        LoadAddIns(app, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Addins"))
        Dim window As New Host(app)
        Application.Run(window)
        Console.WriteLine(window.DocumentsText())
    End Sub
End Class
