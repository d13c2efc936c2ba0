''' <summary>
''' The main window. It holds the driver, the settings and the design, keeps each design that the
''' Enclosure window sends in an undo history, opens the Enclosure window, and lists the
''' frequency response of the design.
''' </summary>
Public Class Form1

    Private Driver As DriverParameters
    Private Settings As SettingsParameters
    ''' <summary>
    ''' Each design and driver setup the Enclosure window has sent, the first being the one it
    ''' started with; HistoryIndex points at the current one.
    ''' </summary>
    Private History As New List(Of Tuple(Of TLParameters, DriverSetup))
    Private HistoryIndex As Integer
    Private WithEvents Geometry As GeometryDisplayClass

    Public Sub New()
        InitializeComponent()

        With Driver
            .Title = "8-inch woofer"
            .Fs = 30
            .Qts = 0.4
            .Qes = 0.45
            .Vas = 0.08
            .Sd = 0.022
            .Re = 6
        End With

        Dim Design As TLParameters
        Design.Width = 0.2
        Design.RearEnclosure = New TreeNode With {.Tag = "Rear"}
        Design.FrontEnclosure = New TreeNode With {.Tag = "Front"}
        History.Add(Tuple.Create(Design, New DriverSetup))

        With Settings
            .ShowFront = True
            .ShowRear = True
            .LengthUnit = 1
            .StartAreaUnit = 1
            .EndAreaUnit = 1
            .DensityUnit = 1
            .VolumeUnit = 1
            .ElementVolumeUnit = 1
            .TotalLengthUnit = 1
            .EnclosureDepthUnit = 1
            ' Drags snap to 1 cm, 1 cm² and 1°.
            .DisplayLengthUnit = 2
            .DisplayAreaUnit = 2
            .DisplayLengthPrecision = 2
            .DisplayAreaPrecision = 2
            .DisplayAnglePrecision = 2
            .GeometryScale = 4
            .GeometryPanUp = 170
            .GeometryPanRight = 100
            .PanMouseButton = MouseButtons.Middle
            .SpeedOfSound = 343
            .GeometryWidth = 745
            .GeometryHeight = 493
            .GeometrySplitterDistance = 572
        End With
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowEnclosure()
    End Sub

    Private Sub EnclosureButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnclosureButton.Click
        ShowEnclosure()
    End Sub

    ''' <summary>
    ''' Opens the Enclosure window on the current design, unless it is open already.
    ''' </summary>
    Private Sub ShowEnclosure()
        If IsNothing(Geometry) OrElse Geometry.IsDisposed Then
            Geometry = New GeometryDisplayClass
            Geometry.SettingsFromParent = Settings
            Geometry.DriverFromParent = Driver
            Geometry.DriverSetupFromParent = History(HistoryIndex).Item2
            Geometry.TLGeometryFromParent = History(HistoryIndex).Item1
            Geometry.Show(Me)
        End If
        Geometry.Activate()
    End Sub

    ''' <summary>
    ''' Keeps a copy of the design: the event hands over the Enclosure window's live tree. A new
    ''' design drops the designs that were undone.
    ''' </summary>
    Private Sub Geometry_TLParameterUpdated(ByVal Sender As Object, ByVal e As TLParameterUpdatedEventArgs) Handles Geometry.TLParameterUpdated
        Dim Design As TLParameters = e.TLGeometry
        Design.RearEnclosure = CType(Design.RearEnclosure.Clone, TreeNode)
        Design.FrontEnclosure = CType(Design.FrontEnclosure.Clone, TreeNode)
        History.RemoveRange(HistoryIndex + 1, History.Count - HistoryIndex - 1)
        History.Add(Tuple.Create(Design, e.DriverSetup))
        HistoryIndex = History.Count - 1
        ReCalc(True)
    End Sub

    Private Sub Geometry_SettingsUpdated(ByVal Sender As Object, ByVal e As SettingsUpdatedEventArgs) Handles Geometry.SettingsUpdated
        Settings = e.Settings
    End Sub

    Public Sub Undo()
        If HistoryIndex > 0 Then
            HistoryIndex -= 1
            HandOnHistory()
        End If
    End Sub

    Public Sub Redo()
        If HistoryIndex < History.Count - 1 Then
            HistoryIndex += 1
            HandOnHistory()
        End If
    End Sub

    Private Sub HandOnHistory()
        Geometry.DriverSetupFromParent = History(HistoryIndex).Item2
        Geometry.TLGeometryFromParent = History(HistoryIndex).Item1
        ReCalc(True)
    End Sub

    ''' <summary>
    ''' Lists the sound pressure level of the current design from 10 Hz to about 1 kHz, six rows
    ''' an octave. A call on a change recalculates only while Auto Update is on.
    ''' </summary>
    Public Sub ReCalc(ByVal OnChange As Boolean)
        If OnChange And Not Settings.AutoUpdate Then Exit Sub
        ResponseList.Items.Clear()
        For k As Integer = 0 To 40
            Dim Frequency As Double = 10 * 2 ^ (k / 6)
            Dim Level As Double = SoundPressureLevel(History(HistoryIndex).Item1, History(HistoryIndex).Item2, Driver, Settings.SpeedOfSound, Frequency)
            ResponseList.Items.Add(String.Format("{0,8:0.0} Hz {1,7:0.0} dB", Frequency, Level))
        Next
    End Sub

End Class
