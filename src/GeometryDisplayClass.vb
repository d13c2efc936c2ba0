' Defines the designer-managed half of a partial Windows Forms class that shows and edits
' enclosure geometry: the controls it owns, how it is disposed, and the private edit state shared
' with the rest of the class. InitializeComponent builds the controls before the constructor seeds
' any defaults, so control setup cannot see those values. The rear and front trees, mouse-button
' choices and stuffing presets live in fields rather than in controls. Two public events let
' listeners hear about parameter and settings updates.
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base disposal run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on explicit disposal, and only when the designer
            ' created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal comes last, after the components this form owns have been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents WidthBox As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OpenCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents THButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DriverLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DriverPositionUnitLabel As System.Windows.Forms.Label
    Friend WithEvents DriverPositionBox As System.Windows.Forms.TextBox
    Friend WithEvents DensityUnitLabel As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TapPositionBox As System.Windows.Forms.TextBox
    Friend WithEvents TapPositionUnitLabel As System.Windows.Forms.Label
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TransmissionLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TaperedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StraightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SealedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PortedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BandPassToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents HypExpTBox As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Editing state kept between mouse and menu events rather than read back from controls.
    ''' </summary>
    Private HandleInfo As HandleStruct
    Private TLGeometryEdit As TLParameters
    Private DriverEdit As DriverParameters
    Private DriverSetupEdit As DriverSetup
    Private MouseStartLocation As Point 'Starting position of mouse
    Private MouseCurrentLocation As Point    'Current position of mouse
    ''' <summary>
    ''' The divisor used when scaling the drawing; it is not set in the constructor.
    ''' </summary>
    Private ScaleDivide As Single
    Private ShowRearModelInfo As Boolean
    Private ShowFrontModelInfo As Boolean
    Private ShowElementInfo As Boolean
    Private SelectCount As Integer
    Private SelectedNodeArray() As TreeNode
    Private SelectedNode As TreeNode
    Private RightClickMenuLocation As Point
    Private DefaultElement As TLElement
    Private HandleSize As Integer
    Private LightStuffing As Double
    Private MediumStuffing As Double
    Private HeavyStuffing As Double
    Private SettingsEdit As SettingsParameters
    Private Volume As Double
    Private Length As Double
    Private CopyNode As TreeNode
    Private SupressFormChangeDetection As Boolean
    Private OriginalElement As TLElement
    Private OriginalNextElement As TLElement
    Private OriginalPrevElement As TLElement
    Private OriginalChildElement As TLElement
    Private OriginalParentElement As TLElement
    ''' <summary>
    ''' The select and option buttons are held in fields, so swapping them means changing only these
    ''' two values.
    ''' </summary>
    Private SelectMouseButton As MouseButtons
    Private OptionMouseButton As MouseButtons
    Private MouseButtonPressed As MouseButtons
    Private MouseHasMoved As Boolean

    ''' <summary>
    ''' Listeners subscribe here to learn when the form has changed its copy of the parameters or
    ''' settings.
    ''' </summary>
    Public Event TLParameterUpdated As TLParameterUpdatedEventHandler
    Public Event SettingsUpdated As SettingsUpdatedEventHandler

    ''' <summary>
    ''' Sets the edit state that the parent's setters and the menus rely on: both roots, the
    ''' handle size, the mouse buttons, the stuffing presets (kg/m³), the shown sections and the
    ''' element that Add Rear/Front Element starts from.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Each root is an empty node told apart only by its Tag string, so code that checks for
        ' "Rear" or "Front" must use these exact values.
        TLGeometryEdit.RearEnclosure = New TreeNode With {.Tag = "Rear"}
        TLGeometryEdit.FrontEnclosure = New TreeNode With {.Tag = "Front"}
        ' Handle size is fixed here, and any hit-testing that uses it depends on this value.
        HandleSize = 4
        SelectMouseButton = MouseButtons.Left
        OptionMouseButton = MouseButtons.Right
        ' The presets scale linearly: heavy is twice medium and four times light.
        LightStuffing = 0.5
        MediumStuffing = 1
        HeavyStuffing = 2
        ShowElementInfo = True
        ShowRearModelInfo = True
        ShowFrontModelInfo = True
        ' The equal start and end areas describe a uniform section, so a new element holds 0.5 ×
        ' 0.02 = 0.01 in the cube of the length unit.
        With DefaultElement
            .Length = 0.5
            .StartArea = 0.02
            .EndArea = 0.02
            .Taper = 1
            .HypExpT = 1
        End With
    End Sub

End Class
