Imports System.Numerics

''' <summary>
''' The enclosure's frequency response, by nodal analysis of acoustic pressures and volume
''' velocities in SI units. Pipes are cut into uniform pieces, each a two-port between two nodes;
''' open ends radiate into zero pressure; the driver is a volume velocity source between the
''' nodes behind and in front of its cone.
''' </summary>
Public Module ResponseModel

    Private Const Pieces As Integer = 20
    Private Const Ground As Integer = -1

    ''' <summary>
    ''' The sound pressure level in dB at 1 m in half space, for 2.83 V at Frequency.
    ''' </summary>
    Public Function SoundPressureLevel(ByVal TLGeometry As TLParameters, ByVal Setup As DriverSetup, ByVal Driver As DriverParameters, ByVal SpeedOfSound As Double, ByVal Frequency As Double) As Double
        Dim Net As New Network(2 * Math.PI * Frequency, SpeedOfSound)

        ' With no rear element the rear side is an infinite baffle, at zero pressure.
        Dim Points() As Integer = {Ground, Ground}
        If TLGeometry.RearEnclosure.Nodes.Count > 0 Then
            Dim Wall As Integer = Net.NewNode()
            Points = {Wall, Wall}
            Net.Chain(TLGeometry.RearEnclosure.Nodes, Wall, {Setup.DriverPosition, Setup.TapPosition}, Points)
        End If
        Dim Rear As Integer = Points(0)
        Dim Front As Integer
        If Setup.Tapped Then
            Front = Points(1)
        Else
            Front = Net.NewNode()
            If TLGeometry.FrontEnclosure.Nodes.Count > 0 Then
                Net.Chain(TLGeometry.FrontEnclosure.Nodes, Front, {}, {})
            Else
                Net.Radiate(Front, Driver.Sd)
            End If
        End If

        With Driver
            Dim Mms As Double = .Mms(SpeedOfSound)
            Dim Bl As Double = .Bl(SpeedOfSound)
            Dim Rms As Double = 2 * Math.PI * .Fs * Mms * (.Qes - .Qts) / (.Qes * .Qts)
            Dim Zmt As Complex = Rms + New Complex(0, Net.Omega * Mms) + 1 / New Complex(0, Net.Omega * .Cms(SpeedOfSound)) + Bl ^ 2 / .Re
            Dim Ug As Complex = .Sd * Bl * 2.83 / (.Re * Zmt)
            Net.Join(Rear, Front, .Sd ^ 2 / Zmt)
            Net.Source(Rear, -Ug)
            Net.Source(Front, Ug)
        End With

        Return 20 * Math.Log10(DensityofAir() * Frequency * Net.RadiatedVolumeVelocity().Magnitude / 0.00002)
    End Function

    Private Class Network
        Public ReadOnly Omega As Double
        Private ReadOnly SpeedOfSound As Double
        Private Count As Integer
        Private ReadOnly Stamps As New List(Of Tuple(Of Integer, Integer, Complex))
        Private ReadOnly Sources As New List(Of Tuple(Of Integer, Complex))
        Private ReadOnly Radiators As New List(Of Tuple(Of Integer, Complex))

        Public Sub New(ByVal Omega As Double, ByVal SpeedOfSound As Double)
            Me.Omega = Omega
            Me.SpeedOfSound = SpeedOfSound
        End Sub

        Public Function NewNode() As Integer
            Count += 1
            Return Count - 1
        End Function

        Private Sub Add(ByVal Row As Integer, ByVal Column As Integer, ByVal Value As Complex)
            If Row <> Ground And Column <> Ground Then Stamps.Add(Tuple.Create(Row, Column, Value))
        End Sub

        Private Sub TwoPort(ByVal First As Integer, ByVal Second As Integer, ByVal Y11 As Complex, ByVal Y12 As Complex)
            Add(First, First, Y11)
            Add(Second, Second, Y11)
            Add(First, Second, Y12)
            Add(Second, First, Y12)
        End Sub

        Public Sub Join(ByVal First As Integer, ByVal Second As Integer, ByVal Admittance As Complex)
            TwoPort(First, Second, Admittance, -Admittance)
        End Sub

        Public Sub Source(ByVal Node As Integer, ByVal Flow As Complex)
            If Node <> Ground Then Sources.Add(Tuple.Create(Node, Flow))
        End Sub

        ''' <summary>
        ''' A piston of area S that radiates from Node into zero pressure.
        ''' </summary>
        Public Sub Radiate(ByVal Node As Integer, ByVal Area As Double)
            Dim ka As Double = Omega / SpeedOfSound * Math.Sqrt(Area / Math.PI)
            Dim Zrad As Complex = DensityofAir() * SpeedOfSound / Area * New Complex(0, 0.85 * ka) / New Complex(1, 0.85 * ka)
            Join(Node, Ground, 1 / Zrad)
            Radiators.Add(Tuple.Create(Node, 1 / Zrad))
        End Sub

        ''' <summary>
        ''' A uniform tube of Area and Length between two nodes; stuffing adds a flow resistance.
        ''' </summary>
        Private Sub Pipe(ByVal First As Integer, ByVal Second As Integer, ByVal Area As Double, ByVal Length As Double, ByVal StuffingDensity As Double)
            Dim Rho As Double = DensityofAir()
            Dim z As Complex = New Complex(400 * StuffingDensity, Omega * Rho) / Area
            Dim y As Complex = New Complex(0, Omega * Area / (Rho * SpeedOfSound ^ 2))
            Dim Gamma As Complex = Complex.Sqrt(z * y) * Length
            Dim Zc As Complex = Complex.Sqrt(z / y)
            TwoPort(First, Second, 1 / (Zc * Complex.Tanh(Gamma)), -1 / (Zc * Complex.Sinh(Gamma)))
        End Sub

        ''' <summary>
        ''' Builds a chain of sibling elements from Start: each element starts at the end of the one
        ''' before it, and its branches where it starts. Points holds the nodes at Positions along
        ''' the chain, which cut it there.
        ''' </summary>
        Public Sub Chain(ByVal Elements As TreeNodeCollection, ByVal Start As Integer, ByVal Positions() As Double, ByVal Points() As Integer)
            Dim Node As Integer = Start
            Dim Offset As Double = 0
            Dim Element As TLElement
            For Each ElementNode As TreeNode In Elements
                Element = CType(ElementNode.Tag, TLElement)
                Chain(ElementNode.Nodes, Node, {}, {})
                Dim Cuts As New List(Of Double)
                For n As Integer = 0 To Pieces
                    Cuts.Add(n * Element.Length / Pieces)
                Next
                For Each Position As Double In Positions
                    If Position > Offset And Position < Offset + Element.Length Then Cuts.Add(Position - Offset)
                Next
                Cuts.Sort()
                For n As Integer = 1 To Cuts.Count - 1
                    If Cuts(n) - Cuts(n - 1) > 0.000000001 Then
                        Dim NextNode As Integer = NewNode()
                        Pipe(Node, NextNode, Element((Cuts(n - 1) + Cuts(n)) / 2), Cuts(n) - Cuts(n - 1), Element.StuffingDensity)
                        Node = NextNode
                    End If
                    For p As Integer = 0 To Positions.Length - 1
                        If Math.Abs(Offset + Cuts(n) - Positions(p)) <= 0.000000001 Then Points(p) = Node
                    Next
                Next
                Offset += Element.Length
            Next
            If Elements.Count > 0 AndAlso Element.OpenEnd Then Radiate(Node, Element.EndArea)
        End Sub

        ''' <summary>
        ''' Solves for the pressures by Gaussian elimination with partial pivoting, and sums the
        ''' volume velocities through the radiation impedances.
        ''' </summary>
        Public Function RadiatedVolumeVelocity() As Complex
            Dim A(Count - 1, Count) As Complex
            For Each Stamp In Stamps
                A(Stamp.Item1, Stamp.Item2) += Stamp.Item3
            Next
            For Each Flow In Sources
                A(Flow.Item1, Count) += Flow.Item2
            Next
            For Column As Integer = 0 To Count - 1
                Dim Pivot As Integer = Column
                For Row As Integer = Column + 1 To Count - 1
                    If A(Row, Column).Magnitude > A(Pivot, Column).Magnitude Then Pivot = Row
                Next
                For k As Integer = Column To Count
                    Dim Swap As Complex = A(Column, k)
                    A(Column, k) = A(Pivot, k)
                    A(Pivot, k) = Swap
                Next
                For Row As Integer = Column + 1 To Count - 1
                    Dim Factor As Complex = A(Row, Column) / A(Column, Column)
                    For k As Integer = Column To Count
                        A(Row, k) -= Factor * A(Column, k)
                    Next
                Next
            Next
            Dim Pressure(Count - 1) As Complex
            For Row As Integer = Count - 1 To 0 Step -1
                Dim Sum As Complex = A(Row, Count)
                For k As Integer = Row + 1 To Count - 1
                    Sum -= A(Row, k) * Pressure(k)
                Next
                Pressure(Row) = Sum / A(Row, Row)
            Next
            RadiatedVolumeVelocity = Complex.Zero
            For Each Radiator In Radiators
                RadiatedVolumeVelocity += Pressure(Radiator.Item1) * Radiator.Item2
            Next
        End Function
    End Class

End Module
