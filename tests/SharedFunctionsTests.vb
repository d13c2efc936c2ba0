''' <summary>
''' The rules that the Enclosure window's jobs rest on.
''' </summary>
Public Class SharedFunctionsTests

    ''' <summary>
    ''' Fields are set on the function's own return variable without New, which works because
    ''' TLElement is a structure; fields not set keep their defaults.
    ''' </summary>
    Private Shared Function Element(ByVal Length As Double, ByVal StartArea As Double, ByVal EndArea As Double, ByVal Taper As Integer, Optional ByVal HypExpT As Double = 1) As TLElement
        Element.Length = Length
        Element.StartArea = StartArea
        Element.EndArea = EndArea
        Element.Taper = Taper
        Element.HypExpT = HypExpT
    End Function

    ''' <summary>
    ''' Halfway along a 2 m pipe from 0.01 to 0.1 m²: linear gives the mean 0.055, exponential the
    ''' geometric mean √0.001, conical ((√0.01 + √0.1)/2)² ≈ 0.04331, and hyperbolic-exponential
    ''' with T = 1 matches exponential.
    ''' </summary>
    <Theory>
    <InlineData(1, 1, 0.055)>
    <InlineData(2, 1, 0.0316227766)>
    <InlineData(3, 1, 0.0433113883)>
    <InlineData(4, 1, 0.0316227766)>
    <InlineData(4, 0.5, 0.0271648415)>
    Public Sub TapersGiveTheirAreaHalfWayAndPipeLengthInvertsThem(ByVal Taper As Integer, ByVal HypExpT As Double, ByVal Expected As Double)
        Dim Pipe As TLElement = Element(2, 0.01, 0.1, Taper, HypExpT)
        Assert.Equal(0.01, Pipe(0), 12)
        Assert.Equal(0.1, Pipe(2), 12)
        Assert.Equal(Expected, Pipe(1), 8)
        ' Past its length the profile carries on, and PipeLength finds it there too.
        Assert.Equal(3, PipeLength(0.01, 0.1, 2, Pipe(3), Taper, HypExpT), 9)
        ' PipeLength inverts the profile, returning the distance from the start at which the given
        ' area occurs.
        Assert.Equal(0.5, PipeLength(0.01, 0.1, 2, Pipe(0.5), Taper, HypExpT), 9)
    End Sub

    <Fact>
    Public Sub HyperbolicExponentialTendsToConicalForLargeT()
        ' With T = 10⁶, hyperbolic-exponential must match conical to six places.
        Assert.Equal(Element(2, 0.01, 0.1, 3)(1), Element(2, 0.01, 0.1, 4, 1000000)(1), 6)
    End Sub

    <Fact>
    Public Sub VolumesAreTheAreaIntegratedOverTheLength()
        ' Linear: mean area 0.055 times 2 m gives 0.11 m³.
        Assert.Equal(0.11, Element(2, 0.01, 0.1, 1).Volume, 12)
        ' Exponential: ∫S₀e^{mx}dx = L(S₁ − S₀)/ln(S₁/S₀) = 2·0.09/ln 10 ≈ 0.0782 m³.
        Assert.Equal(2 * 0.09 / Math.Log(10), Element(2, 0.01, 0.1, 2).Volume, 9)
        ' Conical: frustum volume L(S₀ + √(S₀S₁) + S₁)/3 ≈ 0.0877 m³.
        Assert.Equal(2 * (0.01 + Math.Sqrt(0.001) + 0.1) / 3, Element(2, 0.01, 0.1, 3).Volume, 12)
        ' With equal areas the exponential formula would divide by ln 1 = 0, so the expected 0.1 =
        ' 0.05 × 2 checks that this case is handled.
        Assert.Equal(0.1, Element(2, 0.05, 0.05, 2).Volume, 12)
        ' Hyp-Exp is measured from the narrow end, so an element that narrows is one that widens reversed.
        Dim Narrower As TLElement = Element(2, 0.1, 0.01, 4, 0.5)
        Assert.Equal(Element(2, 0.01, 0.1, 4, 0.5).Volume, Narrower.Volume, 12)
        ' For the narrowing element, distance is still counted from its wide start.
        Assert.Equal(0.5, PipeLength(0.1, 0.01, 2, Narrower(0.5), 4, 0.5), 9)
    End Sub

    <Fact>
    Public Sub SiblingsMergeOnlyWhenTheSecondContinuesTheFirst()
        Dim Whole As TLElement = Element(0.9, 0.01, 0.1, 2)
        ' Splitting the 0.9 m exponential at 0.3 m gives two pieces of the same profile that meet
        ' at Whole(0.3).
        Dim First As TLElement = Element(0.3, 0.01, Whole(0.3), 2)
        Dim Second As TLElement = Element(0.6, Whole(0.3), 0.1, 2)
        Second.OpenEnd = True
        Assert.True(ElementMergeBoolSibling(First, Second))
        ' A merge adds the lengths, keeps the outer areas and takes OpenEnd from the second piece.
        Dim Merged As TLElement = ElementMergeSibling(First, Second)
        Assert.Equal(0.9, Merged.Length, 12)
        Assert.Equal({0.01, 0.1}, {Merged.StartArea, Merged.EndArea})
        Assert.True(Merged.OpenEnd)

        ' Each variant is a value copy of Second, so it differs from the mergeable piece in
        ' exactly one field.
        Dim Stepped As TLElement = Second
        Stepped.StartArea *= 1.01
        ' A 1% step at the joint breaks continuity.
        Assert.False(ElementMergeBoolSibling(First, Stepped))
        Dim Bent As TLElement = Second
        Bent.EndArea *= 1.01
        ' The start still matches, but a new end area changes the flare rate, so the second piece
        ' no longer continues the first's profile.
        Assert.False(ElementMergeBoolSibling(First, Bent))
        Dim Stuffed As TLElement = Second
        Stuffed.StuffingDensity = 1
        Assert.False(ElementMergeBoolSibling(First, Stuffed))
        Dim Turned As TLElement = Second
        Turned.Angle = 90
        Assert.False(ElementMergeBoolSibling(First, Turned))
    End Sub

    <Fact>
    Public Sub UnitsConvertFromAndToTheStoredUnit()
        ' The expected values are standard factors: 2.54 cm per inch, 0.3048 m per foot, 6.4516
        ' cm² per in², 28.316846592 L per ft³, 1000 L per m³ and 16.018463 kg/m³ per lb/ft³.
        Assert.Equal(2.54, ConvertLength(4, 2, 1), 12)
        Assert.Equal(0.3048, ConvertLength(5, 1, 1), 12)
        Assert.Equal(6.4516, ConvertArea(4, 2, 1), 12)
        Assert.Equal(28.316846592, ConvertVolume(4, 2, 1), 9)
        Assert.Equal(1000, ConvertVolume(1, 2, 1), 12)
        Assert.Equal(16.018463, ConvertDensity(2, 1, 1), 6)
        Assert.Equal({"mm", "in³", "lb/ft³"}, {UnitStringLength(3), UnitStringVolume(5), UnitStringDensity(2)})
        Assert.Equal({5, 5, 2}, {UnitNumberLength(), UnitNumberVolume(), UnitNumberDensity()})
    End Sub

    <Fact>
    Public Sub NumbersAreCheckedWithinInclusiveBounds()
        ' Both bounds are accepted; empty and non-numeric text is rejected.
        Assert.True(ErrorCheckNum("0", 0, 100))
        Assert.True(ErrorCheckNum("100", 0, 100))
        Assert.False(ErrorCheckNum("100.01", 0, 100))
        Assert.False(ErrorCheckNum("", 0, 100))
        Assert.False(ErrorCheckNum("abc", 0, 100))
    End Sub

    <Fact>
    Public Sub TreePathsAndPositionsFollowSiblingsAndParents()
        Dim Design As New TLParameters
        ' The root's Tag is the path prefix, and the child nodes hold TLElement tags.
        Design.RearEnclosure = New TreeNode With {.Tag = "Rear"}
        Dim Across As TLElement = Element(0.5, 0.01, 0.01, 1)
        Dim Down As TLElement = Across
        Down.Angle = 90
        Dim First As TreeNode = Design.RearEnclosure.Nodes.Add("")
        First.Tag = Across
        Dim Second As TreeNode = Design.RearEnclosure.Nodes.Add("")
        Second.Tag = Down
        Dim Branch As TreeNode = Second.Nodes.Add("")
        Branch.Tag = Across
        Dim Beyond As TreeNode = Second.Nodes.Add("")
        Beyond.Tag = Across

        ' Paths are the root's tag followed by 1-based child indexes, the same form
        ' RunningProgram.Node reads.
        Assert.Equal("Rear.2.2", GetTreeString(Beyond))
        Assert.Equal(New PointF(0.5, 0), NewGetPosition(Second, Design))
        ' A first child starts where its parent starts, and the next child follows on from it, 0.5
        ' m further at (1, 0).
        Assert.Equal(New PointF(0.5, 0), NewGetPosition(Branch, Design))
        Assert.Equal(New PointF(1, 0), NewGetPosition(Beyond, Design))
        Dim Third As TreeNode = Design.RearEnclosure.Nodes.Add("")
        Third.Tag = Across
        ' Third follows Second, which runs 0.5 m at 90°, so Y grows by 0.5; Second's children do
        ' not move it.
        Assert.Equal(0.5, NewGetPosition(Third, Design).X, 6)
        Assert.Equal(0.5, NewGetPosition(Third, Design).Y, 6)
    End Sub

    <Fact>
    Public Sub PointsInsideAPolygonAreFound()
        Dim Square() As PointF = {New PointF(0, 0), New PointF(10, 0), New PointF(10, 10), New PointF(0, 10)}
        Assert.True(PointInPolygonNew2D(Square, New PointF(5, 5)))
        Assert.False(PointInPolygonNew2D(Square, New PointF(15, 5)))
        Assert.False(PointInPolygonNew2D(Square, New PointF(5, -1)))
    End Sub

    <Fact>
    Public Sub ForceFactorFollowsFromTheThieleSmallParameters()
        Dim Driver As New DriverParameters With {.Fs = 30, .Qes = 0.45, .Vas = 0.08, .Sd = 0.022, .Re = 6}
        ' Compliance from Vas: Cms = Vas/(ρ₀c²Sd²).
        Dim Cms As Double = 0.08 / (1.2041 * 343 ^ 2 * 0.022 ^ 2)
        ' Moving mass from resonance: Mms = 1/((2πFs)²Cms).
        Dim Mms As Double = 1 / ((2 * Math.PI * 30) ^ 2 * Cms)
        ' Bl = √(2πFs·Mms·Re/Qes), so Qts, which is left unset, takes no part.
        Assert.Equal(Math.Sqrt(2 * Math.PI * 30 * Mms * 6 / 0.45), Driver.Bl(343), 9)
    End Sub

End Class
