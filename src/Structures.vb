''' <summary>
''' One tapered pipe element of an enclosure, in the stored units: m, m², degrees and kg/m³.
''' Taper is 1 parabolic, 2 exponential, 3 conical or 4 hyperbolic-exponential with HypExpT.
''' </summary>
Public Structure TLElement
    Public Property Length As Double
    Public Property StartArea As Double
    Public Property EndArea As Double
    Public Property Taper As Integer
    Public Property HypExpT As Double
    Public Property Angle As Double
    Public Property StuffingDensity As Double
    Public Property OpenEnd As Boolean

    ''' <summary>
    ''' The area at Position along the element; past Length the taper is carried on.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Position As Double) As Double
        Get
            Return PipeArea(StartArea, EndArea, Length, Position, Taper, HypExpT)
        End Get
    End Property

    ''' <summary>
    ''' The integral of the area over the length, by Simpson's rule on 100 steps.
    ''' </summary>
    Public ReadOnly Property Volume() As Double
        Get
            Const Steps As Integer = 100
            Dim Step1 As Double = Length / Steps
            Dim Sum As Double = Item(0) + Item(Length)
            For n As Integer = 1 To Steps - 1
                Sum += If(n Mod 2 = 1, 4, 2) * Item(n * Step1)
            Next
            Return Sum * Step1 / 3
        End Get
    End Property
End Structure

''' <summary>
''' A design: the enclosure depth and the two trees of elements, whose roots are tagged "Rear"
''' and "Front" and whose nodes are tagged with TLElement values.
''' </summary>
Public Structure TLParameters
    Public Width As Double
    Public RearEnclosure As TreeNode
    Public FrontEnclosure As TreeNode
End Structure

''' <summary>
''' Where the driver sits along the top-level rear chain, and the tap when the design is tapped.
''' </summary>
Public Structure DriverSetup
    Public Tapped As Boolean
    Public DriverPosition As Double
    Public TapPosition As Double
End Structure

''' <summary>
''' The user's settings. Units are numbered from 1, which is the stored unit.
''' </summary>
Public Structure SettingsParameters
    Public ShowFront, ShowRear, AutoUpdate As Boolean
    Public LengthUnit, StartAreaUnit, EndAreaUnit, DensityUnit, VolumeUnit, ElementVolumeUnit As Integer
    Public TotalLengthUnit, EnclosureDepthUnit, DisplayLengthUnit, DisplayAreaUnit As Integer
    Public DisplayLengthPrecision, DisplayAreaPrecision, DisplayAnglePrecision As Integer
    Public GeometryScale As Single
    Public GeometryPanRight, GeometryPanUp As Integer
    Public PanMouseButton As MouseButtons
    Public SpeedOfSound As Double
    Public GeometryWidth, GeometryHeight, GeometrySplitterDistance As Integer
End Structure

''' <summary>
''' The Thiele-Small parameters of a driver, in SI units.
''' </summary>
Public Structure DriverParameters
    Public Title As String
    Public Fs, Qts, Qes, Vas, Sd, Re As Double

    ''' <summary>
    ''' The suspension's compliance, from Vas in air with the given speed of sound.
    ''' </summary>
    Public Function Cms(ByVal SpeedOfSound As Double) As Double
        Return Vas / (DensityofAir() * SpeedOfSound ^ 2 * Sd ^ 2)
    End Function

    ''' <summary>
    ''' The moving mass that resonates with Cms at Fs.
    ''' </summary>
    Public Function Mms(ByVal SpeedOfSound As Double) As Double
        Return 1 / ((2 * Math.PI * Fs) ^ 2 * Cms(SpeedOfSound))
    End Function

    Public Function Bl(ByVal SpeedOfSound As Double) As Double
        Return Math.Sqrt(2 * Math.PI * Fs * Mms(SpeedOfSound) * Re / Qes)
    End Function
End Structure

Public Class TLParameterUpdatedEventArgs
    Inherits EventArgs

    Public ReadOnly TLGeometry As TLParameters
    Public ReadOnly DriverSetup As DriverSetup

    Public Sub New(ByVal TLGeometry As TLParameters, ByVal DriverSetup As DriverSetup)
        Me.TLGeometry = TLGeometry
        Me.DriverSetup = DriverSetup
    End Sub
End Class

Public Class SettingsUpdatedEventArgs
    Inherits EventArgs

    Public ReadOnly Settings As SettingsParameters

    Public Sub New(ByVal Settings As SettingsParameters)
        Me.Settings = Settings
    End Sub
End Class

''' <summary>
''' The actions of the Enclosure window's element menu, carried in each item's Tag.
''' </summary>
Public Enum MenuChoiceType
    AddRearElement = 1
    DeleteElement = 2
    AddBranch = 3
    ParabolicTaper = 4
    ExponentialTaper = 5
    ConicalTaper = 6
    SplitElement = 7
    JoinElement = 8
    OpenBoundary = 9
    ClosedBoundary = 10
    NoneStuffing = 11
    LightStuffing = 12
    MediumStuffing = 13
    HeavyStuffing = 14
    CustomStuffing = 15
    InsertElement = 16
    CopyElement = 17
    PasteElement = 18
    AddFrontElement = 19
    ReverseElement = 20
    PasteElementBefore = 21
    PasteElementAsBranch = 22
    ResetView = 24
End Enum
