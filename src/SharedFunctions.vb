''' <summary>
''' Unit conversions, tree paths and positions, and the taper formulas shared by the windows.
''' Unit 1 of each kind is the stored unit.
''' </summary>
Public Module SharedFunctions

    Private ReadOnly LengthUnits() As String = {"m", "cm", "mm", "in", "ft"}
    Private ReadOnly LengthFactors() As Double = {1, 0.01, 0.001, 0.0254, 0.3048}
    Private ReadOnly VolumeUnits() As String = {"m³", "l", "cm³", "ft³", "in³"}
    Private ReadOnly VolumeFactors() As Double = {1, 0.001, 0.000001, 0.3048 ^ 3, 0.0254 ^ 3}
    Private ReadOnly DensityUnits() As String = {"kg/m³", "lb/ft³"}
    Private ReadOnly DensityFactors() As Double = {1, 0.45359237 / 0.3048 ^ 3}

    Public Function ConvertLength(ByVal FromUnit As Integer, ByVal ToUnit As Integer, ByVal Value As Double) As Double
        Return Value * LengthFactors(FromUnit - 1) / LengthFactors(ToUnit - 1)
    End Function

    ''' <summary>
    ''' Area units are the length units squared.
    ''' </summary>
    Public Function ConvertArea(ByVal FromUnit As Integer, ByVal ToUnit As Integer, ByVal Value As Double) As Double
        Return Value * (LengthFactors(FromUnit - 1) / LengthFactors(ToUnit - 1)) ^ 2
    End Function

    Public Function ConvertVolume(ByVal FromUnit As Integer, ByVal ToUnit As Integer, ByVal Value As Double) As Double
        Return Value * VolumeFactors(FromUnit - 1) / VolumeFactors(ToUnit - 1)
    End Function

    Public Function ConvertDensity(ByVal FromUnit As Integer, ByVal ToUnit As Integer, ByVal Value As Double) As Double
        Return Value * DensityFactors(FromUnit - 1) / DensityFactors(ToUnit - 1)
    End Function

    Public Function UnitStringLength(ByVal Unit As Integer) As String
        Return LengthUnits(Unit - 1)
    End Function

    Public Function UnitStringVolume(ByVal Unit As Integer) As String
        Return VolumeUnits(Unit - 1)
    End Function

    Public Function UnitStringDensity(ByVal Unit As Integer) As String
        Return DensityUnits(Unit - 1)
    End Function

    Public Function UnitNumberLength() As Integer
        Return LengthUnits.Length
    End Function

    Public Function UnitNumberVolume() As Integer
        Return VolumeUnits.Length
    End Function

    Public Function UnitNumberDensity() As Integer
        Return DensityUnits.Length
    End Function

    ''' <summary>
    ''' True when Text is a number from Min to Max inclusive. It shows no message.
    ''' </summary>
    Public Function ErrorCheckNum(ByVal Text As String, ByVal Min As Double, ByVal Max As Double) As Boolean
        Return IsNumeric(Text) AndAlso CDbl(Text) >= Min AndAlso CDbl(Text) <= Max
    End Function

    ''' <summary>
    ''' The root's Tag, then the 1-based position on each level: "Rear.2.1".
    ''' </summary>
    Public Function GetTreeString(ByVal Node As TreeNode) As String
        Dim Path As String = ""
        While Not IsNothing(Node.Parent)
            Path = "." & (Node.Index + 1).ToString & Path
            Node = Node.Parent
        End While
        Return Node.Tag.ToString & Path
    End Function

    ''' <summary>
    ''' The element's start point in m from its enclosure's origin. Each sibling before it adds
    ''' its length along its angle; a branch starts where its parent element starts.
    ''' </summary>
    Public Function NewGetPosition(ByVal Node As TreeNode, ByVal TLGeometry As TLParameters) As PointF
        Dim Position As PointF
        If Node.Level > 1 Then Position = NewGetPosition(Node.Parent, TLGeometry)
        Dim Sibling As TreeNode = Node.PrevNode
        While Not IsNothing(Sibling)
            Dim Element As TLElement = CType(Sibling.Tag, TLElement)
            Position.X += CSng(Element.Length * Math.Cos(Deg2Rad(Element.Angle)))
            Position.Y += CSng(Element.Length * Math.Sin(Deg2Rad(Element.Angle)))
            Sibling = Sibling.PrevNode
        End While
        Return Position
    End Function

    ''' <summary>
    ''' Even-odd test: a ray from Point to the right crosses the polygon's edges an odd number of
    ''' times when Point lies inside.
    ''' </summary>
    Public Function PointInPolygonNew2D(ByVal Polygon() As PointF, ByVal Point As PointF) As Boolean
        Dim Inside As Boolean = False
        Dim j As Integer = Polygon.Length - 1
        For i As Integer = 0 To Polygon.Length - 1
            If (Polygon(i).Y > Point.Y) <> (Polygon(j).Y > Point.Y) AndAlso
                Point.X < Polygon(i).X + (Point.Y - Polygon(i).Y) * (Polygon(j).X - Polygon(i).X) / (Polygon(j).Y - Polygon(i).Y) Then
                Inside = Not Inside
            End If
            j = i
        Next
        Return Inside
    End Function

    Public Function Deg2Rad(ByVal Degrees As Double) As Double
        Return Degrees * Math.PI / 180
    End Function

    Public Function Rad2Deg(ByVal Radians As Double) As Double
        Return Radians * 180 / Math.PI
    End Function

    ''' <summary>
    ''' For the hyperbolic-exponential taper S0·(cosh y + T·sinh y)², the y at which the root of
    ''' the area ratio reaches Ratio.
    ''' </summary>
    Private Function HypExpArgument(ByVal Ratio As Double, ByVal HypExpT As Double) As Double
        Return Math.Log((Ratio + Math.Sqrt(Ratio ^ 2 - 1 + HypExpT ^ 2)) / (1 + HypExpT))
    End Function

    ''' <summary>
    ''' The area at Position of a pipe that runs from StartArea to EndArea over Length: 1
    ''' parabolic (area linear), 2 exponential, 3 conical (root of the area linear), 4
    ''' hyperbolic-exponential, measured from the narrow end. Positions past Length carry the
    ''' profile on.
    ''' </summary>
    Public Function PipeArea(ByVal StartArea As Double, ByVal EndArea As Double, ByVal Length As Double, ByVal Position As Double, ByVal Taper As Integer, ByVal HypExpT As Double) As Double
        Dim Fraction As Double = Position / Length
        Select Case Taper
            Case 2
                Return StartArea * (EndArea / StartArea) ^ Fraction
            Case 3
                Return (Math.Sqrt(StartArea) + (Math.Sqrt(EndArea) - Math.Sqrt(StartArea)) * Fraction) ^ 2
            Case 4
                If EndArea < StartArea Then Return PipeArea(EndArea, StartArea, Length, Length - Position, Taper, HypExpT)
                Dim y As Double = HypExpArgument(Math.Sqrt(EndArea / StartArea), HypExpT) * Fraction
                Return StartArea * (Math.Cosh(y) + HypExpT * Math.Sinh(y)) ^ 2
            Case Else
                Return StartArea + (EndArea - StartArea) * Fraction
        End Select
    End Function

    ''' <summary>
    ''' The inverse of PipeArea: the position where the profile reaches Area.
    ''' </summary>
    Public Function PipeLength(ByVal StartArea As Double, ByVal EndArea As Double, ByVal Length As Double, ByVal Area As Double, ByVal Taper As Integer, ByVal HypExpT As Double) As Double
        Select Case Taper
            Case 2
                Return Length * Math.Log(Area / StartArea) / Math.Log(EndArea / StartArea)
            Case 3
                Return Length * (Math.Sqrt(Area) - Math.Sqrt(StartArea)) / (Math.Sqrt(EndArea) - Math.Sqrt(StartArea))
            Case 4
                If EndArea < StartArea Then Return Length - PipeLength(EndArea, StartArea, Length, Area, Taper, HypExpT)
                Return Length * HypExpArgument(Math.Sqrt(Area / StartArea), HypExpT) / HypExpArgument(Math.Sqrt(EndArea / StartArea), HypExpT)
            Case Else
                Return Length * (Area - StartArea) / (EndArea - StartArea)
        End Select
    End Function

    Private Function NearlyEqual(ByVal First As Double, ByVal Second As Double) As Boolean
        Return Math.Abs(First - Second) <= 0.000001 * Math.Max(Math.Abs(First), Math.Abs(Second))
    End Function

    ''' <summary>
    ''' True when Second continues First as one element: the same direction, taper and stuffing,
    ''' a joint of equal areas, and First's profile carried over both lengths ending at Second's
    ''' end area.
    ''' </summary>
    Public Function ElementMergeBoolSibling(ByVal First As TLElement, ByVal Second As TLElement) As Boolean
        Return First.Angle = Second.Angle AndAlso First.Taper = Second.Taper AndAlso
            First.HypExpT = Second.HypExpT AndAlso First.StuffingDensity = Second.StuffingDensity AndAlso
            NearlyEqual(First.EndArea, Second.StartArea) AndAlso
            NearlyEqual(First(First.Length + Second.Length), Second.EndArea)
    End Function

    ''' <summary>
    ''' The one element that First and Second make together.
    ''' </summary>
    Public Function ElementMergeSibling(ByVal First As TLElement, ByVal Second As TLElement) As TLElement
        First.Length += Second.Length
        First.EndArea = Second.EndArea
        First.OpenEnd = Second.OpenEnd
        Return First
    End Function

    ''' <summary>
    ''' Air at 20 °C, in kg/m³.
    ''' </summary>
    Public Function DensityofAir() As Double
        Return 1.2041
    End Function

End Module
