''' <summary>
''' One test a job of the Enclosure window, driven through the running program.
''' </summary>
Public Class EnclosureTests

    ''' <summary>
    ''' X0 and Y0 are the pixel where the enclosure's origin is drawn, and every element position in
    ''' these tests is given as a pixel offset from them.
    ''' </summary>
    Private Const Left As MouseButtons = MouseButtons.Left
    Private Const X0 As Integer = RunningProgram.OriginX
    Private Const Y0 As Integer = RunningProgram.OriginY

    ''' <summary>
    ''' Each wizard item replaces the whole design, so every check reads the fresh Rear.1 and not an
    ''' element built earlier. The expected sealed volume is 0.08/((0.707/0.4)²−1): 0.707/0.4 =
    ''' 1.7675, which squared is 3.124, less 1 is 2.124, giving about 0.0377 m³.
    ''' </summary>
    <Fact>
    Public Sub WizardsSizeDesignsFromTheDriver()
        Using Program As New RunningProgram
            Dim Window As GeometryDisplayClass = Program.Enclosure

            ' A wizard replaces the design, so the element selected before it is gone.
            Program.Menu(MenuChoiceType.AddRearElement)
            Window.SealedToolStripMenuItem.PerformClick()
            Assert.Equal("Element: No Selection", Program.Selection)
            Dim Box As TLElement = Program.Element("Rear.1")
            Assert.Equal(1, Program.Design.RearEnclosure.Nodes.Count)
            Assert.Equal(0.08 / ((0.707 / 0.4) ^ 2 - 1), Box.Volume, 9)
            Assert.False(Box.OpenEnd)
            ' The driver sits at the middle of the sealed box, so its position follows whatever
            ' length the wizard chose.
            Assert.Equal(Box.Length / 2, Program.Setup.DriverPosition, 9)
            ' The click lands inside the drawn box and selects it again, so that the length
            ' entered next goes to Rear.1.
            Program.Click(Left, X0 + 20, Y0 + 5)
            Program.Enter(Window.LengthBox, "0.5")
            Assert.Equal(0.5, Program.Element("Rear.1").Length, 12)

            Window.StraightToolStripMenuItem.PerformClick()
            Dim Straight As TLElement = Program.Element("Rear.1")
            Assert.True(Straight.OpenEnd)
            Assert.Equal(Straight.StartArea, Straight.EndArea, 12)
            ' The straight line keeps one area along its length, and the depth is set to the root
            ' of that area, which makes the cross-section square.
            Assert.Equal(Math.Sqrt(Straight.StartArea), Program.Design.Width, 12)

            Window.TaperedToolStripMenuItem.PerformClick()
            Dim Tapered As TLElement = Program.Element("Rear.1")
            ' The tapered line narrows to a fifth of its start area, and with that taper it comes
            ' out shorter than the straight one.
            Assert.Equal(0.2, Tapered.EndArea / Tapered.StartArea, 9)
            Assert.True(Tapered.Length < Straight.Length)

            Window.ExpandingToolStripMenuItem.PerformClick()
            ' The expanding line is the mirror case, with its end area five times the start.
            Assert.Equal(5, Program.Element("Rear.1").EndArea / Program.Element("Rear.1").StartArea, 9)

            Window.PortedToolStripMenuItem.PerformClick()
            ' The ported design is two rear elements: a closed one, then an open one.
            Assert.Equal(2, Program.Design.RearEnclosure.Nodes.Count)
            Assert.False(Program.Element("Rear.1").OpenEnd)
            Assert.True(Program.Element("Rear.2").OpenEnd)

            ' The band-pass item keeps the two-element rear chain and adds a front element
            ' pointing back at 180 degrees.
            Window.BandPassToolStripMenuItem.PerformClick()
            Assert.Equal(180, Program.Element("Front.1").Angle)
            Assert.Equal(2, Program.Design.RearEnclosure.Nodes.Count)
            Assert.True(Program.Element("Rear.2").OpenEnd)
        End Using
    End Sub

    ''' <summary>
    ''' New elements default to a length of 0.5 m and areas of 0.02 m², as the other tests show. The
    ''' first element's end area is set to 0.03 so that the second element can be seen to start
    ''' where the first ends and to stay straight at that area.
    ''' </summary>
    <Fact>
    Public Sub ElementsAreAddedInsertedBranchedAndDeleted()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.EndAreaBox, "0.03")
            Program.Menu(MenuChoiceType.AddRearElement)
            Assert.Equal("Element: Rear.2", Program.Selection)
            Assert.Equal(0.03, Program.Element("Rear.2").StartArea, 12)
            Assert.Equal(0.03, Program.Element("Rear.2").EndArea, 12)

            ' With Rear.2 selected, the insert leaves three top-level elements and moves the
            ' selection to Rear.3.
            Program.Menu(MenuChoiceType.InsertElement)
            Assert.Equal("Element: Rear.3", Program.Selection)
            Assert.Equal(3, Program.Design.RearEnclosure.Nodes.Count)

            Program.Menu(MenuChoiceType.AddBranch)
            Assert.Equal("Element: Rear.3.1", Program.Selection)
            ' A branch leaves its parent at right angles and is numbered as the parent's first
            ' child.
            Assert.Equal(90, Program.Element("Rear.3.1").Angle)

            ' The Delete key removes the selected branch and clears the selection, which leaves
            ' Rear.3 with no children.
            Program.Key(Keys.Delete)
            Assert.Equal("Element: No Selection", Program.Selection)
            Assert.Equal(0, Program.Node("Rear.3").Nodes.Count)

            Program.Menu(MenuChoiceType.AddFrontElement)
            Assert.Equal("Element: Front.1", Program.Selection)
            ' The front chain does not carry the rear's 0.03 on; its first element gets the
            ' default start area of 0.02 m².
            Assert.Equal(0.02, Program.Element("Front.1").StartArea, 12)
        End Using
    End Sub

    ''' <summary>
    ''' The copy holds the 0.3 m element. Paste puts it after the selected Rear.2 as Rear.3. Pasting
    ''' before Rear.3 pushes that copy to Rear.4 and selects the new Rear.3. Pasting as a branch
    ''' adds Rear.3.1.
    ''' </summary>
    <Fact>
    Public Sub CopiedElementIsPastedAfterBeforeAndAsBranch()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.LengthBox, "0.3")
            Program.Menu(MenuChoiceType.CopyElement)
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.LengthBox, "0.5")

            Program.Menu(MenuChoiceType.PasteElement)
            Assert.Equal("Element: Rear.3", Program.Selection)
            Program.Menu(MenuChoiceType.PasteElementBefore)
            Assert.Equal("Element: Rear.3", Program.Selection)
            Program.Menu(MenuChoiceType.PasteElementAsBranch)
            Assert.Equal("Element: Rear.3.1", Program.Selection)

            ' The top level reads 0.3, 0.5, 0.3, 0.3 because the branch sits under Rear.3 and is
            ' not in the root's node list.
            Assert.Equal({0.3, 0.5, 0.3, 0.3}, Program.Design.RearEnclosure.Nodes.Cast(Of TreeNode).Select(Function(n) CType(n.Tag, TLElement).Length))
            Assert.Equal(0.3, Program.Element("Rear.3.1").Length)
        End Using
    End Sub

    ''' <summary>
    ''' The element runs from 0.02 to 0.04 m² over 0.5 m with a linear area, so the S key cuts it at
    ''' 0.25 m, where the area is 0.03. Join is allowed because the first half, carried on over 0.5
    ''' m, reaches 0.02 + 0.01 × 0.5/0.25 = 0.04, which is the second half's end area.
    ''' </summary>
    <Fact>
    Public Sub SplitHalvesTheProfileAndJoinRestoresIt()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.EndAreaBox, "0.04")
            Program.Key(Keys.S)
            Assert.Equal(0.25, Program.Element("Rear.1").Length, 12)
            Assert.Equal(0.03, Program.Element("Rear.1").EndArea, 12)
            Assert.Equal(0.03, Program.Element("Rear.2").StartArea, 12)

            Program.Menu(MenuChoiceType.JoinElement)
            Assert.Equal(1, Program.Design.RearEnclosure.Nodes.Count)
            Assert.Equal(0.5, Program.Element("Rear.1").Length, 12)
            Assert.Equal(0.04, Program.Element("Rear.1").EndArea, 12)
        End Using
    End Sub

    <Fact>
    Public Sub MenuAndKeysSetReverseTaperBoundaryAndStuffing()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.EndAreaBox, "0.04")
            ' R swaps the two areas. The exponential menu item then stores taper 2 and shows its
            ' name in the taper box. O opens the end and the closed-boundary item shuts it again.
            Program.Key(Keys.R)
            Assert.Equal(0.04, Program.Element("Rear.1").StartArea, 12)
            Assert.Equal(0.02, Program.Element("Rear.1").EndArea, 12)

            Program.Menu(MenuChoiceType.ExponentialTaper)
            Assert.Equal(2, Program.Element("Rear.1").Taper)
            Assert.Equal("Exponential", Program.Enclosure.TaperTypeBox.Text)

            Program.Key(Keys.O)
            Assert.True(Program.Element("Rear.1").OpenEnd)
            Program.Menu(MenuChoiceType.ClosedBoundary)
            Assert.False(Program.Element("Rear.1").OpenEnd)

            Program.Menu(MenuChoiceType.HeavyStuffing)
            Dim Heavy As Double = Program.Element("Rear.1").StuffingDensity
            Program.Menu(MenuChoiceType.LightStuffing)
            Dim Light As Double = Program.Element("Rear.1").StuffingDensity
            Program.Menu(MenuChoiceType.MediumStuffing)
            ' Medium stuffing must lie strictly between the light and heavy presets, by at least
            ' 0.001 kg/m³ on each side, so the presets are checked for their order without fixing
            ' their values.
            Assert.InRange(Program.Element("Rear.1").StuffingDensity, Light + 0.001, Heavy - 0.001)
            Program.Menu(MenuChoiceType.NoneStuffing)
            Assert.Equal(0, Program.Element("Rear.1").StuffingDensity)
        End Using
    End Sub

    <Fact>
    Public Sub BoxesStoreValuesInsideTheirRanges()
        Using Program As New RunningProgram
            Dim Window As GeometryDisplayClass = Program.Enclosure
            Program.Menu(MenuChoiceType.AddRearElement)

            Program.Enter(Window.LengthBox, "0.6")
            Program.Enter(Window.AngleBox, "45")
            Program.Enter(Window.StuffingBox, "1.5")
            ' The taper ratio is the derived field: a new start area keeps the end area.
            Program.Enter(Window.StartAreaBox, "0.04")
            Dim Element As TLElement = Program.Element("Rear.1")
            Assert.Equal({0.6, 45, 1.5, 0.04, 0.02}, {Element.Length, Element.Angle, Element.StuffingDensity, Element.StartArea, Element.EndArea})
            ' The ratio is the end area over the start area: 0.02/0.04 = 0.5.
            Assert.Equal("0.5", Window.TaperRatioBox.Text)

            ' The taper list is numbered from 0, so index 3 stores Taper 4, the
            ' hyperbolic-exponential profile that uses HypExpT.
            Window.TaperTypeBox.SelectedIndex = 3
            Program.Enter(Window.HypExpTBox, "2")
            Assert.Equal(4, Program.Element("Rear.1").Taper)
            Assert.Equal(2, Program.Element("Rear.1").HypExpT)
            ' Text that is no number is left unstored, whether the box is left or Enter is pressed.
            For Each Box As Control In {Window.LengthBox, Window.AngleBox, Window.StuffingBox, Window.EndAreaBox, Window.HypExpTBox}
                Program.Enter(Box, "abc")
                Box.Focus()
                Program.Press(Box, "abc")
            Next
            Element = Program.Element("Rear.1")
            ' The loop gave every box "abc" both ways, and each stored value, HypExpT included,
            ' still holds what was entered before.
            Assert.Equal({0.6, 45, 1.5, 0.04, 0.02, 2}, {Element.Length, Element.Angle, Element.StuffingDensity, Element.StartArea, Element.EndArea, Element.HypExpT})

            ' A depth of zero is refused, and 0.7 m lies past the 0.6 m element, so both stay at
            ' their earlier 0.2 and 0. Once the depth is 0.3, a driver at 0.6 m, exactly the
            ' element's end, is accepted, so the upper bound is inclusive.
            Program.Enter(Window.WidthBox, "0")
            Program.Enter(Window.DriverPositionBox, "0.7")
            Assert.Equal(0, Program.Setup.DriverPosition)
            Assert.Equal(0.2, Program.Design.Width)
            Program.Enter(Window.WidthBox, "0.3")
            Assert.Equal(0.3, Program.Design.Width)
            Program.Enter(Window.DriverPositionBox, "0.6")
            Assert.Equal(0.6, Program.Setup.DriverPosition)
            Assert.Equal(0.3, Program.Design.Width)

            ' Enter stores and sends what lies inside the range.
            Window.THButton.PerformClick()
            ' In the tapped design 0.4 m is stored, 0.7 m past the 0.6 m line is refused, an empty
            ' depth is refused, and 0.25 is stored. The assertions read the last accepted values.
            Program.Press(Window.TapPositionBox, "0.4")
            Program.Press(Window.TapPositionBox, "0.7")
            Program.Press(Window.WidthBox, "")
            Program.Press(Window.WidthBox, "0.25")
            Assert.Equal(0.4, Program.Setup.TapPosition)
            Assert.Equal(0.25, Program.Design.Width)
        End Using
    End Sub

    <Fact>
    Public Sub UnitLabelsCycleThroughTheUnits()
        Using Program As New RunningProgram
            Dim Window As GeometryDisplayClass = Program.Enclosure
            Program.Menu(MenuChoiceType.AddRearElement)

            ' Each click on a unit label moves to the next unit. In cm, 0.5 m shows as 0.5 ×
            ' 1/0.01 = 50, and 60 typed in cm is stored as 0.6 m. Length has five units, so four
            ' more clicks go through mm, in and ft and back round to m.
            RunningProgram.Raise(Window.LengthUnitLabel, "OnClick", EventArgs.Empty)
            Assert.Equal("cm", Window.LengthUnitLabel.Text)
            Assert.Equal("50", Window.LengthBox.Text)
            Assert.Equal(2, Program.Settings.LengthUnit)
            Program.Enter(Window.LengthBox, "60")
            Assert.Equal(0.6, Program.Element("Rear.1").Length, 12)
            For n As Integer = 1 To 4
                RunningProgram.Raise(Window.LengthUnitLabel, "OnClick", EventArgs.Empty)
            Next
            Assert.Equal("m", Window.LengthUnitLabel.Text)

            RunningProgram.Raise(Window.StartAreaUnitLabel, "OnClick", EventArgs.Empty)
            Assert.Equal("cm²", Window.StartAreaUnitLabel.Text)
            ' Area units are length units squared: 0.02 m² × (1/0.01)² = 200 cm². In litres the
            ' volume label shows 0.6 m × 0.02 m² = 0.012 m³, divided by 0.001, which is 12.
            Assert.Equal("200", Window.StartAreaBox.Text)
            RunningProgram.Raise(Window.EnclosureVolumeLabel, "OnClick", EventArgs.Empty)
            Assert.Equal("l", Window.EnclosureVolumeLabel.Text)
            Assert.Equal("12", Window.VolumeLabel.Text)
            Program.Enter(Window.StuffingBox, "1")
            ' Density has two units, so one click moves to lb/ft³. A 1 entered there is stored as
            ' 1 × 0.45359237/0.3048³, about 16.02 kg/m³, and the next click wraps back to kg/m³.
            RunningProgram.Raise(Window.DensityUnitLabel, "OnClick", EventArgs.Empty)
            Program.Enter(Window.StuffingBox, "1")
            Assert.Equal(ConvertDensity(2, 1, 1), Program.Element("Rear.1").StuffingDensity, 9)
            RunningProgram.Raise(Window.DensityUnitLabel, "OnClick", EventArgs.Empty)
            Assert.Equal("kg/m³", Window.DensityUnitLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub HandlesDragTheSelectedElement()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            ' The element runs 125 pixels to the right from the origin and is 25 pixels high.
            Program.Drag(Left, X0 + 125, Y0, X0 + 175, Y0)
            Assert.Equal(0.7, Program.Element("Rear.1").Length, 9)
            Program.Drag(Left, X0, Y0 - 12, X0, Y0 - 25)
            Assert.Equal(0.04, Program.Element("Rear.1").StartArea, 9)
            Program.Drag(Left, X0 + 175, Y0 - 12, X0 + 175, Y0 - 5)
            Assert.Equal(0.008, Program.Element("Rear.1").EndArea, 9)
            Assert.Equal(0.04, Program.Element("Rear.1").StartArea, 9)

            ' The joint of a split element moves along it; both lengths keep their sum.
            Program.Key(Keys.S)
            ' The split leaves the joint at 0.35 m, or 87.5 pixels. Dropping it at 100 pixels puts
            ' it at 0.4 m and leaves 0.3 m for Rear.2. The merge check still passes, so the
            ' joint's areas follow the unsplit profile.
            Program.Drag(Left, X0 + 88, Y0 + 8, X0 + 100, Y0 + 8)
            Assert.Equal(0.4, Program.Element("Rear.1").Length, 9)
            Assert.Equal(0.3, Program.Element("Rear.2").Length, 9)
            Assert.True(ElementMergeBoolSibling(Program.Element("Rear.1"), Program.Element("Rear.2")))

            ' The rotate handle sits 25 pixels along the element from its start.
            Program.Drag(Left, X0 + 25, Y0, X0, Y0 + 25)
            Assert.Equal(90, Program.Element("Rear.1").Angle)
        End Using
    End Sub

    <Fact>
    Public Sub DriverAndTapHandlesMoveAlongTheRearChain()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            ' At 250 pixels per metre, the driver handle dropped 50 pixels from the origin sits at
            ' 0.2 m. The 5-pixel offset from the axis does not change the result.
            Program.Drag(Left, X0, Y0, X0 + 50, Y0 + 5)
            Assert.Equal(0.2, Program.Setup.DriverPosition, 9)

            Program.Enclosure.THButton.PerformClick()
            ' The tap handle is dragged to 200 pixels, or 0.8 m, but the rear chain is only 0.5 m
            ' long, so the stored tap stops at 0.5.
            Program.Drag(Left, X0, Y0, X0 + 200, Y0)
            Assert.Equal(0.5, Program.Setup.TapPosition, 9)
        End Using
    End Sub

    <Fact>
    Public Sub ElementsAreSelectedByClickRectangleAndCandidateList()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            ' A click well away from the drawing clears the selection. A click inside the
            ' element's outline selects it and fills the boxes with its values.
            Program.Click(Left, 400, 350)
            Assert.Equal("Element: No Selection", Program.Selection)
            Program.Click(Left, X0 + 60, Y0 + 5)
            Assert.Equal("Element: Rear.1", Program.Selection)
            Assert.Equal("0.5", Program.Enclosure.LengthBox.Text)

            Program.Click(Left, 400, 350)
            ' The rectangle spans 150 by 40 pixels and encloses the whole 125 by 25 element.
            Program.Drag(Left, X0 - 10, Y0 - 20, X0 + 140, Y0 + 20)
            Assert.Equal("Element: Rear.1", Program.Selection)

            ' Where the branch lies over its parent, a click offers both.
            Program.Menu(MenuChoiceType.AddBranch)
            Program.Click(Left, 400, 350)
            ' Near the start, the branch's outline overlaps its parent, so the click selects
            ' neither. The test then raises the handler of the offered item directly, with the
            ' node in its Tag.
            Program.Click(Left, X0 + 6, Y0 + 6)
            Assert.Equal("Element: No Selection", Program.Selection)
            RunningProgram.Raise(Program.Enclosure, "menuChoiceSelectElement", New ToolStripMenuItem With {.Tag = Program.Node("Rear.1.1")}, EventArgs.Empty)
            Assert.Equal("Element: Rear.1.1", Program.Selection)
        End Using
    End Sub

    <Fact>
    Public Sub FrontElementsAreSelectedAndSplitWhereTheyAreDrawnFromTheDriver()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            ' The driver is dragged to 100 pixels, or 0.4 m. The 0.5 m front element starts there
            ' and ends at 225 pixels, inside the 90 to 240 pixel rectangle.
            Program.Drag(Left, X0, Y0, X0 + 100, Y0)
            Program.Menu(MenuChoiceType.AddFrontElement)
            Program.Click(Left, 400, 350)
            ' The front element runs 125 pixels from the driver, 100 pixels along the rear one.
            Program.Drag(Left, X0 + 90, Y0 - 20, X0 + 240, Y0 + 20)
            Assert.Equal("Element: Front.1", Program.Selection)

            Program.Key(Keys.S)
            ' After the split, the joint sits at 100 + 62.5 pixels. Dropping it at 175 pixels puts
            ' it 75 pixels, or 0.3 m, from the driver, which leaves 0.2 m.
            Program.Drag(Left, X0 + 162, Y0 + 8, X0 + 175, Y0 + 8)
            Assert.Equal(0.3, Program.Element("Front.1").Length, 9)
            Assert.Equal(0.2, Program.Element("Front.2").Length, 9)
        End Using
    End Sub

    <Fact>
    Public Sub TappedHornToggleLinksTheTapAndDropsTheFrontView()
        Using Program As New RunningProgram
            Dim Window As GeometryDisplayClass = Program.Enclosure
            ' Switching to a tapped horn turns off and unchecks the front view button and enables
            ' the tap position box. Switching back enables the front button again.
            Window.THButton.PerformClick()
            Assert.True(Program.Setup.Tapped)
            Assert.False(Window.ToolStripFrontButton.Enabled)
            Assert.False(Window.ToolStripFrontButton.Checked)
            Assert.True(Window.TapPositionBox.Enabled)
            Window.THButton.PerformClick()
            Assert.False(Program.Setup.Tapped)
            Assert.True(Window.ToolStripFrontButton.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ViewPansZoomsAndResets()
        Using Program As New RunningProgram
            ' The middle-button drag moves 10 pixels right and 20 down, and the pan settings grow
            ' by those amounts from 100 and 170. One wheel notch of 120 then turns the scale from
            ' 4 to 3.4.
            Program.Drag(MouseButtons.Middle, 300, 300, 310, 320)
            Assert.Equal(110, Program.Settings.GeometryPanRight)
            Assert.Equal(190, Program.Settings.GeometryPanUp)
            Program.Mouse("Wheel", MouseButtons.None, 300, 300, 120)
            Assert.Equal(3.4F, Program.Settings.GeometryScale, 4)

            Program.Menu(MenuChoiceType.ResetView)
            Assert.Equal({100, 170}, {Program.Settings.GeometryPanRight, Program.Settings.GeometryPanUp})
            Assert.Equal(4, Program.Settings.GeometryScale)

            ' Each redraw releases the picture it replaces.
            Dim Shown As Image = Program.Enclosure.GeometryDisplayBox.Image
            Program.Menu(MenuChoiceType.ResetView)
            Assert.Throws(Of ArgumentException)(Function() Shown.Width)
        End Using
    End Sub

    <Fact>
    Public Sub UndoAndRedoStepThroughTheDesigns()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Enter(Program.Enclosure.LengthBox, "0.7")

            ' The length label shows the total length: 0.5 after the add, 0.7 after the edit, and
            ' 0 for the empty design. A third undo at the oldest design changes nothing, and two
            ' redos reach 0.7 again.
            Program.Main.Undo()
            Assert.Equal("0.5", Program.Enclosure.LengthLabel.Text)
            Program.Main.Undo()
            Assert.Equal("0", Program.Enclosure.LengthLabel.Text)
            Program.Main.Undo()
            Assert.Equal("0", Program.Enclosure.LengthLabel.Text)
            Program.Main.Redo()
            Program.Main.Redo()
            Assert.Equal("0.7", Program.Enclosure.LengthLabel.Text)

            ' A new edit after an undo drops the designs that were undone.
            Program.Main.Undo()
            ' Back at 0.5, the added element makes 0.5 + 0.5 = 1, and the redo leaves that total.
            Program.Menu(MenuChoiceType.AddRearElement)
            Program.Main.Redo()
            Assert.Equal("1", Program.Enclosure.LengthLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnclosureButtonReopensTheWindowOnTheDesignWhereItWasLeft()
        Using Program As New RunningProgram
            Program.Menu(MenuChoiceType.AddRearElement)
            RunningProgram.Raise(Program.Enclosure.LengthUnitLabel, "OnClick", EventArgs.Empty)
            Program.Enclosure.Location = New Point(120, 90)
            ' The place is in the settings right after the move, before any close. The reopened
            ' form, the only owned form not disposed, shows the same design, place and cm unit,
            ' and its driver position label follows the length unit too.
            Assert.Equal(New Point(120, 90), TransmissionLine.My.MySettings.Default.GeometryDisplayLocation)
            Program.Enclosure.Close()

            Program.Main.EnclosureButton.PerformClick()
            Dim Reopened As GeometryDisplayClass = CType(Program.Main.OwnedForms.Single(Function(f) Not f.IsDisposed), GeometryDisplayClass)
            Assert.Equal("0.5", Reopened.LengthLabel.Text)
            Assert.Equal(New Point(120, 90), Reopened.Location)
            Assert.Equal("cm", Reopened.LengthUnitLabel.Text)
            Assert.Equal("cm", Reopened.DriverPositionUnitLabel.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnclosureWindowFirstOpensBesideTheMainWindow()
        Using Program As New RunningProgram
            Dim FirstPlace As String = CStr(TransmissionLine.My.MySettings.Default.Properties("GeometryDisplayLocation").DefaultValue)
            ' The default place is stored as text, so it is parsed with PointConverter, and its X
            ' must be no less than the main window's width.
            Assert.True(CType(New PointConverter().ConvertFromInvariantString(FirstPlace), Point).X >= Program.Main.Width)
        End Using
    End Sub

    <Fact>
    Public Sub SectionTitlesCollapseAtTheFirstClickAndShowAtTheSecond()
        Using Program As New RunningProgram
            Dim Window As GeometryDisplayClass = Program.Enclosure
            For Each Section In {(Window.ElementTitleLabel, Window.LengthBox), (Window.RearModelTitle, Window.WidthBox), (Window.FrontModelTitle, Window.VolumeLabel1)}
                ' The control's row is read from the layout first, so the check hits its section's
                ' row. A first click sets that height to 0 and a second sets it back to 22.
                Dim Row As Integer = Window.TableLayoutPanel1.GetRow(Section.Item2)
                RunningProgram.Raise(Section.Item1, "OnClick", EventArgs.Empty)
                Assert.Equal(0.0F, Window.TableLayoutPanel1.RowStyles(Row).Height)
                RunningProgram.Raise(Section.Item1, "OnClick", EventArgs.Empty)
                Assert.Equal(22.0F, Window.TableLayoutPanel1.RowStyles(Row).Height)
            Next
        End Using
    End Sub

End Class
