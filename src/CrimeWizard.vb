' Declares the controls of a multi-page wizard form built on Divelements.WizardFramework pages,
' and releases the form's component container when the form is disposed. The overlay list, filter
' and count buttons, chart and hotspot option controls, and two OverlaysDataSet fields are exposed
' as Friend WithEvents, so Handles clauses can attach to them. Private Double, String, Integer and
' Boolean fields are named for timeline bounds and a running step count; they are plain instance
' state with language defaults until something assigns them.
Imports System.Math
Imports Divelements.WizardFramework
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class CrimeWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form disposal run even if disposing the component container
        ' throws.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched. components stays Nothing unless something creates the container, so both
            ' checks are needed before calling Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Called last, so the form's own handle and child controls are released after the
            ' component container.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one moves any
    ''' Handles-clause handlers from the old instance to the new one automatically.
    ''' </summary>
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents lsPeriodicOverlays As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnFilteredOverlay As System.Windows.Forms.Button
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents btnCount As System.Windows.Forms.Button
    Friend WithEvents lblItems As System.Windows.Forms.Label
    ''' <summary>
    ''' Each WizardPage field holds one page of the wizard, and the group boxes and options below it
    ''' are declared alongside their page.
    ''' </summary>
    Friend WithEvents WizardPageChart As Divelements.WizardFramework.WizardPage
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents optYearly As System.Windows.Forms.RadioButton
    Friend WithEvents optWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents optAoristic As System.Windows.Forms.RadioButton
    Friend WithEvents optSingle As System.Windows.Forms.RadioButton
    Friend WithEvents chkSingleTime As System.Windows.Forms.CheckBox
    Friend WithEvents cboLatestC As System.Windows.Forms.ComboBox
    Friend WithEvents cboEarliestC As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cboDateTimeC As System.Windows.Forms.ComboBox
    Friend WithEvents WizardPageHotspot As Divelements.WizardFramework.WizardPage
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCellSize As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboIterations As System.Windows.Forms.ComboBox
    Friend WithEvents optTIN As System.Windows.Forms.RadioButton
    Friend WithEvents optScatterGrid As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents optSelection As System.Windows.Forms.RadioButton
    Friend WithEvents optOverlay As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents btnBuild As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRecall As System.Windows.Forms.Button
    Friend WithEvents rtbFormula As System.Windows.Forms.RichTextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnRemoveFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents cboProbability As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkTimeSpan24 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' OverlaysDataset and OverlaysDataSet1 are separate fields of the same dataset type, so each
    ''' can reference a different instance.
    ''' </summary>
    Friend WithEvents OverlaysDataset As Crime_AnalySIS.OverlaysDataSet
    Friend WithEvents OverlaysDataSet1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OverlaysDataSet1 As Crime_AnalySIS.OverlaysDataSet
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents WizardChartPreviewPage As Divelements.WizardFramework.WizardPage

    ''' <summary>
    ''' These Double fields start at 0.0 until assigned, so any range computed from them is empty,
    ''' for example 0 to 0, until they are set.
    ''' </summary>
    Private dTimelineDayStart As Double
    Private dTimelineDayEnd As Double
    Private dTimelineTimeStart As Double
    Private dTimelineTimeEnd As Double
    Private dTimelineStart As Double
    Private dTimelineEnd As Double
    ''' <summary>
    ''' The String bounds start as Nothing rather than an empty string until assigned.
    ''' </summary>
    Private sTimelineStart As String
    Private sTimelineEnd As String
    Private iIncrement As Integer
    ''' <summary>
    ''' bRunning starts False, and iIncrement, iPlaySteps and iOverlay start at 0 for each new form
    ''' instance.
    ''' </summary>
    Private bRunning As Boolean
    Private iPlaySteps As Integer
    Private iOverlay As Integer

End Class
