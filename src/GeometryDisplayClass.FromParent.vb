' Mirrors the driver, driver setup, settings and transmission-line geometry handed in by a parent
' form into editable copies, then refreshes the form's labels and boxes from them. Each write-only
' setter stores its value and calls the Update routines that depend on it. UpdateModelForm and
' RefreshVolumeLength read TLGeometryEdit, SettingsEdit and DriverSetupEdit together, so all three
' must hold objects before any setter that reaches them runs. SelectedNode is shared state:
' UpdateElementForm shows the element's values from its TLElement tag, or blanks when it is
' Nothing. Volume and Length are field accumulators filled by the recursive walk over each
' enclosure's node tree.
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    Public WriteOnly Property DriverSetupFromParent() As DriverSetup
        Set(ByVal value As DriverSetup)
            DriverSetupEdit = value
            THButton.Checked = DriverSetupEdit.Tapped
            ToolStripFrontButton.Enabled = Not DriverSetupEdit.Tapped
            TapPositionBox.Enabled = DriverSetupEdit.Tapped
            ' A tapped setup has no front enclosure view, so front display is switched off in the
            ' shared SettingsEdit object as well as on the button.
            If DriverSetupEdit.Tapped = True Then
                ToolStripFrontButton.Checked = False
                SettingsEdit.ShowFront = False
            End If
        End Set
    End Property
    Public WriteOnly Property DriverFromParent() As DriverParameters
        Set(ByVal value As DriverParameters)
            DriverEdit = value
            DriverLabel.Text = "Driver: " & DriverEdit.Title
            UpdateImage()
        End Set
    End Property
    Public WriteOnly Property SettingsFromParent() As SettingsParameters
        Set(ByVal value As SettingsParameters)
            SettingsEdit = value
            AutoUpdateButton.Checked = SettingsEdit.AutoUpdate
            ' Units are relabelled before UpdateModelForm so that the values it writes and their
            ' unit labels agree.
            UpdateUnits()
            UpdateModelForm()
        End Set
    End Property
    Public WriteOnly Property TLGeometryFromParent() As TLParameters
        Set(ByVal value As TLParameters)
            ' The old selection belongs to the tree being replaced, so it is cleared before
            ' UpdateElementForm runs at the end.
            SelectedNode = Nothing

            'copy from the selected design to TLGeometryEdit
            TLGeometryEdit.Width = value.Width
            Dim n1 As Integer
            ' The existing root node is reused when present, so only its children change; a new
            ' root is created on first use.
            If Not IsNothing(TLGeometryEdit.RearEnclosure) Then TLGeometryEdit.RearEnclosure.Nodes.Clear() Else TLGeometryEdit.RearEnclosure = New TreeNode
            TLGeometryEdit.RearEnclosure.Tag = "Rear"
            If Not IsNothing(value.RearEnclosure) Then
                For n1 = 0 To value.RearEnclosure.Nodes.Count - 1
                    ' Each child subtree is cloned, so edits here never alter the parent's nodes.
                    TLGeometryEdit.RearEnclosure.Nodes.Add(CType(value.RearEnclosure.Nodes(n1).Clone, TreeNode))
                Next
            End If

            Dim n2 As Integer
            If Not IsNothing(TLGeometryEdit.FrontEnclosure) Then TLGeometryEdit.FrontEnclosure.Nodes.Clear() Else TLGeometryEdit.FrontEnclosure = New TreeNode
            TLGeometryEdit.FrontEnclosure.Tag = "Front"
            If Not IsNothing(value.FrontEnclosure) Then
                For n2 = 0 To value.FrontEnclosure.Nodes.Count - 1
                    TLGeometryEdit.FrontEnclosure.Nodes.Add(CType(value.FrontEnclosure.Nodes(n2).Clone, TreeNode))
                Next
            End If
            UpdateImage()
            UpdateModelForm()
            UpdateElementForm()
        End Set
    End Property
    Private Sub UpdateElementForm()
        ' Raised while boxes are filled in code, so change handlers can tell these writes from
        ' user edits; it is lowered again at the end.
        SupressFormChangeDetection = True
        If IsNothing(SelectedNode) Then
            ElementTitleLabel.Text = "    Element: No Selection"
            LengthBox.Text = ""
            StartAreaBox.Text = ""
            EndAreaBox.Text = ""
            TaperRatioBox.Text = ""
            TaperTypeBox.SelectedIndex = -1
            HypExpTBox.Text = ""
            AngleBox.Text = ""
            StuffingBox.Text = ""
            ElementVolumeLabel.Text = ""
            OpenCheckBox.Checked = False
            OpenCheckBox.Enabled = False
        Else
            ElementTitleLabel.Text = "    Element: " & GetTreeString(SelectedNode)
            LengthBox.Text = ConvertLength(1, SettingsEdit.LengthUnit, CType(SelectedNode.Tag, TLElement).Length).ToString
            StartAreaBox.Text = ConvertArea(1, SettingsEdit.StartAreaUnit, CType(SelectedNode.Tag, TLElement).StartArea).ToString
            EndAreaBox.Text = ConvertArea(1, SettingsEdit.EndAreaUnit, CType(SelectedNode.Tag, TLElement).EndArea).ToString
            ' The taper ratio is shown as end area over start area in base units, e.g. start 10
            ' and end 40 give 4.
            TaperRatioBox.Text = (CType(SelectedNode.Tag, TLElement).EndArea / CType(SelectedNode.Tag, TLElement).StartArea).ToString
            ' Taper values start at 1, while list indices start at 0.
            TaperTypeBox.SelectedIndex = CType(SelectedNode.Tag, TLElement).Taper - 1
            ' Taper 1 blanks the exponent; tapers 2 and 3 show the fixed exponents 1 and 1000000
            ' read-only; taper 4 shows the element's own HypExpT and makes it editable. Any other
            ' value blanks the text and leaves Enabled as it was.
            Select Case CType(SelectedNode.Tag, TLElement).Taper - 1
                Case Is = 0
                    HypExpTBox.Text = ""
                    HypExpTBox.Enabled = False
                Case Is = 1
                    HypExpTBox.Text = "1"
                    HypExpTBox.Enabled = False
                Case Is = 2
                    HypExpTBox.Text = "1000000"
                    HypExpTBox.Enabled = False
                Case Is = 3
                    HypExpTBox.Text = CType(SelectedNode.Tag, TLElement).HypExpT.ToString
                    HypExpTBox.Enabled = True
                Case Else
                    HypExpTBox.Text = ""
            End Select
            AngleBox.Text = CType(SelectedNode.Tag, TLElement).Angle.ToString
            StuffingBox.Text = ConvertDensity(1, SettingsEdit.DensityUnit, CType(SelectedNode.Tag, TLElement).StuffingDensity).ToString
            ElementVolumeLabel.Text = ConvertVolume(1, SettingsEdit.ElementVolumeUnit, CType(SelectedNode.Tag, TLElement).Volume).ToString
            ' Only the last child of its parent can have an open end, so the checkbox is live just
            ' for that node and is cleared for all others.
            If SelectedNode.Index = SelectedNode.Parent.Nodes.Count - 1 Then
                OpenCheckBox.Enabled = True
                OpenCheckBox.Checked = CType(SelectedNode.Tag, TLElement).OpenEnd
            Else
                OpenCheckBox.Checked = False
                OpenCheckBox.Enabled = False
            End If
        End If
        SupressFormChangeDetection = False
    End Sub
    Private Sub UpdateUnits()
        LengthUnitLabel.Text = UnitStringLength(SettingsEdit.LengthUnit)
        DensityUnitLabel.Text = UnitStringDensity(SettingsEdit.DensityUnit)
        ' Area units reuse the length unit text with a squared sign, e.g. a length unit "cm" is
        ' shown as "cm²".
        StartAreaUnitLabel.Text = UnitStringLength(SettingsEdit.StartAreaUnit) & "²"
        EndAreaUnitLabel.Text = UnitStringLength(SettingsEdit.EndAreaUnit) & "²"
        EnclosureVolumeLabel.Text = UnitStringVolume(SettingsEdit.VolumeUnit)
        ElementVolumeUnitLabel.Text = UnitStringVolume(SettingsEdit.ElementVolumeUnit)
        TotalLengthLabel.Text = UnitStringLength(SettingsEdit.TotalLengthUnit)
        EnclosureVolumeLabel1.Text = UnitStringVolume(SettingsEdit.VolumeUnit)
        TotalLengthLabel1.Text = UnitStringLength(SettingsEdit.TotalLengthUnit)
        EnclosureDepthLabel.Text = UnitStringLength(SettingsEdit.EnclosureDepthUnit)
        DriverPositionUnitLabel.Text = UnitStringLength(SettingsEdit.LengthUnit)
        TapPositionUnitLabel.Text = UnitStringLength(SettingsEdit.LengthUnit)
    End Sub
    Private Sub UpdateModelForm()
        RefreshVolumeLength()
        WidthBox.Text = ConvertLength(1, SettingsEdit.EnclosureDepthUnit, TLGeometryEdit.Width).ToString
        DriverPositionBox.Text = ConvertLength(1, SettingsEdit.LengthUnit, DriverSetupEdit.DriverPosition).ToString
        TapPositionBox.Text = ConvertLength(1, SettingsEdit.LengthUnit, DriverSetupEdit.TapPosition).ToString
    End Sub
    Private Sub RefreshVolumeLength()

        Dim n As TreeNode
        ' Volume and Length are reset before each enclosure, so the front totals do not include
        ' the rear ones.
        Volume = 0
        Length = 0
        For Each n In TLGeometryEdit.RearEnclosure.Nodes
            RecursiveVolumeLength(n)
        Next
        VolumeLabel.Text = ConvertVolume(1, SettingsEdit.VolumeUnit, Volume).ToString
        LengthLabel.Text = ConvertLength(1, SettingsEdit.TotalLengthUnit, Length).ToString
        Volume = 0
        Length = 0
        For Each n In TLGeometryEdit.FrontEnclosure.Nodes
            RecursiveVolumeLength(n)
        Next
        VolumeLabel1.Text = ConvertVolume(1, SettingsEdit.VolumeUnit, Volume).ToString
        LengthLabel1.Text = ConvertLength(1, SettingsEdit.TotalLengthUnit, Length).ToString
    End Sub
    Private Sub RecursiveVolumeLength(ByVal n As TreeNode)
        ' Sums run depth-first over every node: a node with volume 2 whose single child has volume
        ' 3 adds 5 in total.
        Volume += CType(n.Tag, TLElement).Volume
        Length += CType(n.Tag, TLElement).Length
        Dim p As TreeNode
        For Each p In n.Nodes
            RecursiveVolumeLength(p)
        Next
    End Sub
End Class
