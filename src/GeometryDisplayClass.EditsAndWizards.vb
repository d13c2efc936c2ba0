' Handles editing of the enclosure geometry form: arrow-key panning, Enter-to-commit in the field
' boxes, tree edits on the selected element, and menu wizards that build whole layouts from the
' driver's parameters. Each element is a TLElement held in the Tag of a TreeNode under
' TLGeometryEdit.RearEnclosure or TLGeometryEdit.FrontEnclosure. Edits read that Tag, change it
' and store it back, then call UpdateImage to redraw and SendValues to publish the new geometry.
' Wizards replace both enclosure roots, reset the tapping and driver placement, and clear
' SelectedNode because the old nodes are gone. View changes go through SettingsEdit and
' SendSettings instead.
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Deployment.Application
Imports System.Timers


Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

#Region "Types..."

    ''' <summary>
    ''' Handler signatures that pair a sender with settings-change or parameter-change arguments.
    ''' </summary>
    Public Delegate Sub SettingsUpdatedEventHandler(ByVal Sender As Object, ByVal e As SettingsUpdatedEventArgs)
    Public Delegate Sub TLParameterUpdatedEventHandler(ByVal Sender As Object, ByVal e As TLParameterUpdatedEventArgs)


    ''' <summary>
    ''' Numbering starts at 1, so a zero HandleType value matches no named member.
    ''' </summary>
    Public Enum HandleType
        StartArea = 1
        EndArea = 2
        Rotate = 3
        Length = 4
        SplitRight = 5
        SplitLeft = 6
        Driver = 7
        Tap = 8
    End Enum

    ''' <summary>
    ''' A default-constructed instance has both flags False and a HandleType of 0, which is outside
    ''' the enum's named values.
    ''' </summary>
    Structure HandleStruct

        Dim OnHandle As Boolean
        Dim Dragging As Boolean
        Dim HandleType As HandleType

        Sub New(ByVal myOnHandle As Boolean, ByVal myDragging As Boolean, ByVal myHandleType As HandleType)
            OnHandle = myOnHandle
            Dragging = myDragging
            HandleType = myHandleType
        End Sub

    End Structure

#End Region

#Region "Events..."

    'Claim Keypress events from Form and panels so they aren't dealt with there. Root of this problem is odd behaviour of Textboxes on forms when they have Keypreview = True
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Arrow keys pan the drawing by 10 per press, but only while GeometryDisplayBox has focus.
        ' Returning True claims the key. Other keys, and arrows when the display lacks focus,
        ' leave the result at its default of False.
        Select Case keyData
            Case Keys.Up
                If GeometryDisplayBox.Focused Then
                    ' Up lowers GeometryPanUp and Down raises it, while Right raises
                    ' GeometryPanRight and Left lowers it.
                    SettingsEdit.GeometryPanUp -= 10
                    ProcessCmdKey = True
                    UpdateImage()
                End If
            Case Keys.Down
                If GeometryDisplayBox.Focused Then
                    SettingsEdit.GeometryPanUp += 10
                    ProcessCmdKey = True
                    UpdateImage()
                End If
            Case Keys.Right
                If GeometryDisplayBox.Focused Then
                    SettingsEdit.GeometryPanRight += 10
                    ProcessCmdKey = True
                    UpdateImage()
                End If
            Case Keys.Left
                If GeometryDisplayBox.Focused Then
                    SettingsEdit.GeometryPanRight -= 10
                    ProcessCmdKey = True
                    UpdateImage()
                End If

        End Select

    End Function

    Private Sub KeyDownEventForm(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AngleBox.KeyDown, LengthBox.KeyDown, TaperRatioBox.KeyDown, StartAreaBox.KeyDown, EndAreaBox.KeyDown, StuffingBox.KeyDown

        ' Enter in any of the six element boxes commits the active field to the selected element.
        ' Marking the key handled stops further processing of it.
        If e.KeyCode = Keys.Enter Then
            UpdateElementFromActiveFormElement()
            e.Handled = True
        End If

    End Sub


    Private Sub WidthKeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles WidthBox.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Enter stores and sends the width as leaving the box does.
            WidthBox_LostFocus(sender, e)
            e.Handled = True
        End If
    End Sub

    Private Sub DriverPositionKeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DriverPositionBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim TotalLength As Double

            TotalLength = TotalLength_Main()

            ' The rear length is converted from unit 1 into the current length unit so that it can
            ' bound the typed text, which is in that unit.
            TotalLength = ConvertLength(1, SettingsEdit.LengthUnit, TotalLength)
            If ErrorCheckNum(DriverPositionBox.Text, 0, TotalLength) Then
                ' The typed value is converted back and stored only when it differs, so Enter on
                ' an unchanged position neither redraws nor resends values.
                If Not (DriverSetupEdit.DriverPosition = ConvertLength(SettingsEdit.LengthUnit, 1, CType(DriverPositionBox.Text, Double))) Then


                    DriverSetupEdit.DriverPosition = ConvertLength(SettingsEdit.LengthUnit, 1, CType(DriverPositionBox.Text, Double))
                    UpdateImage()
                    SendValues()

                End If

            End If
            e.Handled = True
        End If
    End Sub

    Private Sub TapPositionKeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TapPositionBox.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter stores and sends the tap position as leaving the box does.
            TapPositionBox_LostFocus()
            e.Handled = True
        End If
    End Sub

    Private Sub DeleteElement()
        If Not (IsNothing(SelectedNode)) Then
            ' Removes the node from its parent's collection, so any child branches under it go
            ' too.
            SelectedNode.Parent.Nodes.RemoveAt(SelectedNode.Index)
            SelectedNode = Nothing     'set value to nothing so it isn't refering to an item in the treeview which no longer exists.
            UpdateImage()
            SendValues()
        End If

    End Sub

    Private Sub OpenBoundaryElement()

        Dim TempElement As TLElement

        If Not (IsNothing(SelectedNode)) Then
            TempElement = CType(SelectedNode.Tag, TLElement)
            ' The element is read from Tag, changed and written back, so the redraw and SendValues
            ' see the new open-end flag.
            TempElement.OpenEnd = True
            SelectedNode.Tag = TempElement
            UpdateImage()
            SendValues()
        End If

    End Sub

    Private Sub ClosedBoundaryElement()

        Dim TempElement As TLElement

        If Not (IsNothing(SelectedNode)) Then
            TempElement = CType(SelectedNode.Tag, TLElement)
            TempElement.OpenEnd = False
            SelectedNode.Tag = TempElement

            UpdateImage()
            SendValues()
        End If

    End Sub


    Private Sub SplitElement()

        Dim NewTreeNode As TreeNode
        Dim Ratio As Double
        Dim RightElement As TLElement
        Dim LeftElement As TLElement

        If Not (IsNothing(SelectedNode)) Then
            ' Splits at the midpoint: an element of length 0.8 becomes two halves of 0.4. The left
            ' half keeps the node and the right half goes into a new sibling.
            Ratio = 0.5

            ' When the selected node is last, the sibling is appended. Otherwise it is inserted at
            ' Index + 1, which keeps the order of elements along the line.
            If SelectedNode.Index = (SelectedNode.Parent.Nodes.Count - 1) Then
                NewTreeNode = SelectedNode.Parent.Nodes.Add("-")

            Else
                NewTreeNode = SelectedNode.Parent.Nodes.Insert(SelectedNode.Index + 1, "New Node")

            End If

            LeftElement = CType(SelectedNode.Tag, TLElement)
            ' Both halves start from the original element's values, so taper, stuffing, angle and
            ' open end carry over to each.
            RightElement = LeftElement

            ' Both lengths are taken from the Tag, which still holds the unsplit element until the
            ' end of the method.
            RightElement.Length = (1 - Ratio) * (CType(SelectedNode.Tag, TLElement).Length)
            LeftElement.Length = (Ratio) * (CType(SelectedNode.Tag, TLElement).Length)

            ' PipeArea receives the original start area, the original end area (still in
            ' RightElement), the full length and the left half's length. Its result becomes the
            ' area at the cut, and the right half starts from the same area so the profile stays
            ' continuous.
            LeftElement.EndArea = PipeArea(LeftElement.StartArea, RightElement.EndArea, CType(SelectedNode.Tag, TLElement).Length, LeftElement.Length, LeftElement.Taper, LeftElement.HypExpT)
            RightElement.StartArea = LeftElement.EndArea

            ' Tags are assigned last, after both halves have been worked out from the original.
            NewTreeNode.Tag = RightElement
            SelectedNode.Tag = LeftElement

            UpdateImage()
            SendValues()
        End If


    End Sub

    Private Sub CopyNodeSub()

        If Not (IsNothing(SelectedNode)) Then

            ' Keeps a clone of the selected node. Pasting uses only the clone's Tag.
            CopyNode = CType(SelectedNode.Clone, TreeNode)


        End If

    End Sub

    Private Sub PasteAfter()
        Dim NewNode As TreeNode

        ' Needs both a selection and a copied node. The pasted node becomes the selection, so
        ' repeated PasteAfter calls chain one after another.
        If Not (IsNothing(SelectedNode)) And (Not (IsNothing(CopyNode))) Then
            NewNode = SelectedNode.Parent.Nodes.Insert(SelectedNode.Index + 1, "New Node")
            NewNode.Tag = CopyNode.Tag
            SelectedNode = NewNode

            UpdateImage()
            SendValues()
        End If

    End Sub

    Private Sub PasteBefore()
        Dim NewNode As TreeNode

        If Not (IsNothing(SelectedNode)) And (Not (IsNothing(CopyNode))) Then
            ' Inserting at the selected node's own Index pushes that node one place down, which
            ' puts the copy in front of it.
            NewNode = SelectedNode.Parent.Nodes.Insert(SelectedNode.Index, "New Node")
            NewNode.Tag = CopyNode.Tag
            SelectedNode = NewNode

            UpdateImage()
            SendValues()
        End If

    End Sub


    Private Sub ReverseElement()
        Dim TempElement As TLElement
        Dim TempDouble As Double

        If Not (IsNothing(SelectedNode)) Then
            ' Swaps the start and end areas so the flare runs the other way. Length, taper and the
            ' other fields are unchanged.
            TempElement = CType(SelectedNode.Tag, TLElement)
            TempDouble = TempElement.StartArea

            TempElement.StartArea = TempElement.EndArea
            TempElement.EndArea = TempDouble

            SelectedNode.Tag = TempElement
            UpdateImage()
            SendValues()
        End If


    End Sub

    Private Sub NewRearElement()
        Dim NewTreeNode As TreeNode
        Dim NewElement As TLElement
        Dim TempElement As TLElement

        ' Always appends to the top level of the rear enclosure, whatever is selected.
        NewTreeNode = TLGeometryEdit.RearEnclosure.Nodes.Add("-")
        NewElement = DefaultElement

        ' When an earlier rear element exists, the new one continues from it. It starts at the
        ' previous end area and keeps that area along its length, and it copies length, open end,
        ' taper and stuffing. For example, a previous end area of 0.02 gives a start and end of
        ' 0.02.
        If NewTreeNode.Index > 0 Then
            TempElement = CType(NewTreeNode.PrevNode.Tag, TLElement)

            NewElement.StartArea = TempElement.EndArea
            NewElement.EndArea = NewElement.StartArea

            NewElement.Length = TempElement.Length

            NewElement.OpenEnd = TempElement.OpenEnd

            NewElement.Taper = TempElement.Taper

            NewElement.StuffingDensity = TempElement.StuffingDensity

        End If

        ' The angle alternates with tree depth: an even Level gives 90 and an odd Level gives 0.
        If (NewTreeNode.Level Mod 2) = 0 Then
            NewElement.Angle = 90

        Else
            NewElement.Angle = 0

        End If

        NewTreeNode.Tag = NewElement

        ' The text is set after the Tag, so GetTreeString receives the node with its element in
        ' place.
        NewTreeNode.Text = GetTreeString(NewTreeNode)

        SelectedNode = NewTreeNode
        UpdateImage()
        SendValues()

    End Sub

    Private Sub NewFrontElement()
        Dim NewTreeNode As TreeNode
        Dim NewElement As TLElement
        Dim TempElement As TLElement

        ' Mirrors NewRearElement on FrontEnclosure. A new front element continues only from the
        ' last front element.
        NewTreeNode = TLGeometryEdit.FrontEnclosure.Nodes.Add("-")
        NewElement = DefaultElement

        If NewTreeNode.Index > 0 Then
            TempElement = CType(NewTreeNode.PrevNode.Tag, TLElement)

            NewElement.StartArea = TempElement.EndArea
            NewElement.EndArea = NewElement.StartArea

            NewElement.Length = TempElement.Length

            NewElement.OpenEnd = TempElement.OpenEnd

            NewElement.Taper = TempElement.Taper

            NewElement.StuffingDensity = TempElement.StuffingDensity

        End If

        If (NewTreeNode.Level Mod 2) = 0 Then
            NewElement.Angle = 90

        Else
            NewElement.Angle = 0

        End If

        NewTreeNode.Tag = NewElement

        NewTreeNode.Text = GetTreeString(NewTreeNode)

        SelectedNode = NewTreeNode
        UpdateImage()
        SendValues()

    End Sub

    Private Sub NewBranch()
        Dim NewElement As TLElement
        Dim NewNode As TreeNode

        If Not (IsNothing(SelectedNode)) Then
            ' This only adds a branch to a node with no children. A node that already has children
            ' is left unchanged.
            If SelectedNode.Nodes.Count = 0 Then


                NewNode = SelectedNode.Nodes.Add("-")

                NewElement = CType(SelectedNode.Tag, TLElement)

                ' Turns the child by 90 degrees: 0 becomes 90 and 45 becomes 135, while 90 becomes
                ' 0 and 180 becomes 90.
                If NewElement.Angle < 90 Then
                    NewElement.Angle = CType(SelectedNode.Tag, TLElement).Angle + 90

                Else
                    NewElement.Angle = CType(SelectedNode.Tag, TLElement).Angle - 90

                End If


                NewNode.Tag = NewElement

                SelectedNode = NewNode
                UpdateImage()
                SendValues()
            End If
        End If
    End Sub

    Private Sub ResetView()
        ' Fixed defaults. The settings are sent before the redraw.
        SettingsEdit.GeometryScale = 4
        SettingsEdit.GeometryPanUp = 170
        SettingsEdit.GeometryPanRight = 100

        SendSettings()

        UpdateImage()

    End Sub

#Region "Boundary, Zoom, Driver and Tap..."
    ' Elements
    Private Sub OpenCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenCheckBox.CheckedChanged
        ' Nothing happens while SupressFormChangeDetection is set, so check changes made under
        ' that flag leave the element alone.
        If Not (SupressFormChangeDetection) Then
            If OpenCheckBox.Checked Then
                OpenBoundaryElement()
            Else
                ClosedBoundaryElement()
            End If
        End If

    End Sub

    ' Driver And Tap
    Private Sub GeometryDisplayBox_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GeometryDisplayBox.MouseWheel
        ' One wheel step with a Delta of 120 changes the scale by 0.6, and a positive Delta lowers
        ' it. The floor of 0.001 keeps the scale positive: a scale of 0.5 plus one forward step
        ' gives -0.1, which is raised to 0.001.
        SettingsEdit.GeometryScale -= 0.005F * e.Delta
        If SettingsEdit.GeometryScale < 0.001 Then
            SettingsEdit.GeometryScale = 0.001
        End If

        MouseStartLocation = e.Location

        SendSettings()

        UpdateImage()

    End Sub

    Private Sub CheckDriverPosition()
        Dim TotalLength As Double
        TotalLength = TotalLength_Main()

        ' Only the upper bound is enforced. A driver or tap position beyond the rear length is
        ' pulled back to that length.
        If (TotalLength < DriverSetupEdit.DriverPosition) Then
            DriverSetupEdit.DriverPosition = TotalLength

        End If

        If (TotalLength < DriverSetupEdit.TapPosition) Then
            DriverSetupEdit.TapPosition = TotalLength

        End If

    End Sub

    Function TotalLength_Main() As Double
        Dim TotalLength As Double
        Dim TreeNodeElement As TreeNode

        TotalLength = 0


        ' Sums only the top-level rear elements. Child branches and front elements are not
        ' counted, and an empty rear enclosure gives 0.
        For Each TreeNodeElement In TLGeometryEdit.RearEnclosure.Nodes
            TotalLength = TotalLength + (CType(TreeNodeElement.Tag, TLElement)).Length
        Next

        TotalLength_Main = TotalLength   'in meters

    End Function

    Private Sub THButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles THButton.Click

        ' The click handler flips the check state itself.
        THButton.Checked = Not THButton.Checked

        DriverSetupEdit.Tapped = THButton.Checked
        ' Tapping disables the front button, enables the tap box and turns ShowFront off.
        ' Untapping re-enables the button but leaves ShowFront off.
        ToolStripFrontButton.Enabled = Not DriverSetupEdit.Tapped
        TapPositionBox.Enabled = DriverSetupEdit.Tapped
        If DriverSetupEdit.Tapped = True Then
            ToolStripFrontButton.Checked = False
            SettingsEdit.ShowFront = False
        End If

        UpdateImage()
        SendValues()
    End Sub

#End Region

#Region "AutoTL's..."

    Private Sub StraightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StraightToolStripMenuItem.Click
        ' The argument is the end-to-start area ratio passed to AutoTL. The three menu items use
        ' 1, 0.2 and 5.
        AutoTL(1)

    End Sub

    Private Sub TaperedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaperedToolStripMenuItem.Click
        AutoTL(0.2)
    End Sub

    Private Sub ExpandingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandingToolStripMenuItem.Click
        AutoTL(5)
    End Sub

    Private Sub SealedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SealedToolStripMenuItem.Click
        AutoSealed(0.707)

    End Sub

    Private Sub PortedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortedToolStripMenuItem.Click
        AutoPorted()

    End Sub

    Private Sub AutoTL(ByVal SlSo As Double)

        Dim Lsd As Double
        Dim Lam As Double
        Dim Sl As Double
        Dim EndArea As Double
        Dim LineLength As Double
        Dim Yb As Double
        Dim F34 As Double
        Dim Dlin As Double
        Dim Lpipe As Double
        Dim Ro As Double
        Dim Rd As Double

        ' Example: with Fs 40 and Qts 0.4, 0.4^-0.9 is about 2.28, giving Rd of about 38.3. With a
        ' speed of sound of 343, Ro is about 343 / 153.2, or 2.24.
        Rd = 0.42 * DriverEdit.Fs * (DriverEdit.Qts ^ -0.9)

        Ro = SettingsEdit.SpeedOfSound / (4 * Rd)
        ' For SlSo = 1 the logarithm is 0, so Lam = 1, Lpipe = Ro and F34 = 0.97145 * Rd. For SlSo
        ' = 0.2 the logarithm is about -1.609, giving Lam of about 0.71 and a shorter pipe.
        Lam = (0.18 * (Math.Log(SlSo))) + 1
        Lpipe = Lam * Ro
        F34 = 0.97145 * Rd * ((-0.359 * Math.Log(SlSo)) + 1)
        ' With Qts 0.4 the polynomial gives -0.0677 + 0.3273 - 0.5519 + 0.3886, about 0.0964.
        Yb = (-1.0574 * (DriverEdit.Qts ^ 3)) + (2.0457 * (DriverEdit.Qts ^ 2)) - (1.3797 * (DriverEdit.Qts)) + 0.3886
        ' Bl is evaluated at the current speed of sound, and its square divides the product.
        Sl = DensityofAir() * SettingsEdit.SpeedOfSound * (DriverEdit.Sd ^ 2) * F34 * Yb * DriverEdit.Re / (DriverEdit.Bl(SettingsEdit.SpeedOfSound) ^ 2)
        ' The end area is SlSo times the start area Sl.
        EndArea = SlSo * Sl
        ' Subtracts 0.6 times the radius of a circle with the end area, as an end correction.
        LineLength = Lpipe - (0.6 * Math.Sqrt(EndArea / Math.PI))
        ' The width passed to Template is the side of a square of area Sl.
        Dlin = Math.Sqrt(Sl)
        ' At SlSo = 1 the divisor is 0.0091 - 0.1314 + 3.0988 = 2.9765, which puts the driver
        ' about a third of the way along Lpipe.
        Lsd = Lpipe / ((0.0091 * (SlSo ^ 2)) - (0.1314 * (SlSo)) + 3.0988)

        ' The single rear element is created with an open end.
        Template(Dlin, LineLength, Sl, EndArea, Lsd, True)

    End Sub

    Private Sub AutoSealed(ByVal Qtc As Double)

        Dim Hen As Double
        Dim Lsd As Double
        Dim Sl As Double
        Dim FcFs2 As Double
        Dim Vb As Double
        Dim L As Double

        ' A Qtc below Qts is raised to Qts + 0.1. For example, the menu's 0.707 with a Qts of 0.8
        ' becomes 0.9.
        If Qtc < DriverEdit.Qts Then

            Qtc = DriverEdit.Qts + 0.1

        End If

        ' Example: Qts 0.4 and Qtc 0.707 give 1.7675^2 - 1, about 2.124. A Vas of 0.05 then gives
        ' Vb of about 0.0235 and a cube side L of about 0.287.
        FcFs2 = ((Qtc / DriverEdit.Qts) ^ 2) - 1

        Vb = DriverEdit.Vas / FcFs2
        L = Vb ^ (1 / 3)

        Sl = L ^ 2                ' Vb = Area * Length, assume square area
        Lsd = L / 2
        Hen = L

        ' The result is a closed element with a constant square area, equal width and length L,
        ' and the driver at half the length.
        Template(Hen, L, Sl, Sl, Lsd, False)

    End Sub

    Private Sub AutoBandPass()

        ' Low pass pipe = length and internal area of infinite sealed
        Dim Sl As Double
        Dim So As Double
        Dim FcFs2 As Double
        Dim Vb As Double
        Dim L As Double
        Dim Fl As Double
        Dim Qtc As Double
        Dim SLowerPipe As TreeNode
        Dim SUpperPipe As TreeNode
        Dim FrontElement As TLElement
        Dim UpperElement As TLElement
        Dim LowerElement As TLElement
        Dim Rms As Double

        ' Enable front enclosure
        Qtc = 0.707
        ' Same volume rule as AutoSealed, with Qtc fixed at 0.707.
        FcFs2 = ((Qtc / DriverEdit.Qts) ^ 2) - 1
        Vb = DriverEdit.Vas / FcFs2
        ' Vb = Area * Length, assume square area

        SettingsEdit.ShowFront = True
        ' Both enclosures are shown and tapping is cleared. The driver position is then set to 0
        ' and the tap position to 1.
        SettingsEdit.ShowRear = True
        THButton.Checked = False
        DriverSetupEdit.Tapped = THButton.Checked
        TapPositionBox.Enabled = DriverSetupEdit.Tapped


        TLGeometryEdit.Width = Vb ^ (1 / 3)
        DriverSetupEdit.DriverPosition = 0
        DriverSetupEdit.TapPosition = 1

        ' Construct box treeview

        With FrontElement
            ' The front element is a closed cube of volume Vb pointing at angle 180.
            .Length = Vb ^ (1.0# / 3.0#)
            .StartArea = Vb ^ (2.0# / 3.0#)
            .EndArea = Vb ^ (2.0# / 3.0#)
            .Taper = 1
            .StuffingDensity = 0.16
            .OpenEnd = False
            .Angle = 180
        End With

        ' New root nodes replace whatever layout was there before.
        TLGeometryEdit.FrontEnclosure = New TreeNode
        TLGeometryEdit.FrontEnclosure.Nodes.Clear()
        TLGeometryEdit.FrontEnclosure.Tag = "Front"
        SLowerPipe = TLGeometryEdit.FrontEnclosure.Nodes.Add("")
        SLowerPipe.Tag = FrontElement


        ' Enable rear enclosure
        L = DriverEdit.Vas * (2 * Qtc * DriverEdit.Qts) ^ 2
        Fl = Qtc * (DriverEdit.Fs / DriverEdit.Qts)

        With LowerElement

            ' The lower pipe shares the front's cross-section, and its length is L divided by that
            ' area.
            .Length = L / (Vb ^ (2.0# / 3.0#))
            .StartArea = Vb ^ (2.0# / 3.0#)
            .EndArea = Vb ^ (2.0# / 3.0#)
            .Taper = 1
            .StuffingDensity = 0.16
            .OpenEnd = False

        End With

        ' Rms is half the radius of a circle with area Sd, so Sl = π Rms² is exactly a quarter of
        ' Sd.
        Rms = 0.5 * Math.Sqrt(DriverEdit.Sd / Math.PI)

        Sl = Math.PI * (Rms ^ 2)
        ' The open upper pipe's length is (c / (2π Fl))² × Sl / L, minus 1.463 Rms.
        So = (((SettingsEdit.SpeedOfSound / (2 * Math.PI * Fl)) ^ 2) * (Sl / L)) - (1.463 * Rms)

        With UpperElement
            .Length = So
            .StartArea = Sl
            .EndArea = Sl
            .Taper = 1
            .StuffingDensity = 0.16
            .OpenEnd = True

        End With

        TLGeometryEdit.RearEnclosure = New TreeNode
        TLGeometryEdit.RearEnclosure.Tag = "Rear"
        TLGeometryEdit.RearEnclosure.Nodes.Clear()

        ' The closed lower pipe is added first and the open upper pipe second, which sets their
        ' order in the rear line.
        SLowerPipe = TLGeometryEdit.RearEnclosure.Nodes.Add("")
        SLowerPipe.Tag = LowerElement

        SUpperPipe = TLGeometryEdit.RearEnclosure.Nodes.Add("")
        SUpperPipe.Tag = UpperElement

        ' The selection is cleared because it would point at a replaced tree.
        SelectedNode = Nothing
        UpdateImage()
        SendValues()

    End Sub


    Private Sub AutoPorted()
        Dim Rms As Double
        Dim Sd As Double
        Dim So As Double
        Dim Rdb As Double
        Dim Vb As Double
        Dim SLowerPipe As TreeNode
        Dim SUpperPipe As TreeNode
        Dim TLElement As TLElement


        ' Example: Vas 0.05 and Qts 0.4 give 0.4^2.87, about 0.0721, so Vb is about 0.054. The
        ' cube side Rms is then about 0.378, which becomes the width, with the driver at 0.189.
        Vb = 15 * DriverEdit.Vas * (DriverEdit.Qts ^ 2.87)  'Box Volume defined as a function of driver Vas and Qts

        Rdb = 0.42 * DriverEdit.Fs * (DriverEdit.Qts ^ -0.9)                  ' driver characteristic resonant frequency

        Rms = Vb ^ (1.0# / 3.0#)                            'Box Depth based on cube root of Vb - assuming proportions are adjusted to get alignment so based off cube root initially
                                                            'Box Width and Depth are equal
        Sd = (Rms ^ 2.0#)                                   'Front Area based on the assumption Box Width equals Box Depth and Internal Length
        So = (Rms / 2.0#)                                   'Driver Position defined as half box length based on Rms Length definition

        THButton.Checked = False
        DriverSetupEdit.Tapped = THButton.Checked
        TapPositionBox.Enabled = DriverSetupEdit.Tapped
        TLGeometryEdit.Width = Rms
        DriverSetupEdit.DriverPosition = So
        DriverSetupEdit.TapPosition = 1

        'Set default values to front element
        With TLElement
            .Length = Rms
            .StartArea = Sd
            .EndArea = Sd
            .Taper = 1
            .StuffingDensity = 0.16
            .OpenEnd = False
        End With

        ' The front enclosure is left without elements.
        TLGeometryEdit.FrontEnclosure = New TreeNode
        TLGeometryEdit.FrontEnclosure.Nodes.Clear()

        TLGeometryEdit.FrontEnclosure.Tag = "Front"


        TLGeometryEdit.RearEnclosure = New TreeNode
        TLGeometryEdit.RearEnclosure.Tag = "Rear"
        TLGeometryEdit.RearEnclosure.Nodes.Clear()
        SLowerPipe = TLGeometryEdit.RearEnclosure.Nodes.Add("")
        ' The lower pipe's Tag is assigned before the same TLElement local is refilled for the
        ' port below.
        SLowerPipe.Tag = TLElement

        With TLElement


            ' work out pipe length and tapper width for hybrid port
            'equate side branch frequency calculated for box with box 
            ' width to side branch freq calculated for circular pipe
            'then use end correction to calculate port length

            'Put half square pipe into rigid walled room


            Rms = (Math.Sqrt(DriverEdit.Sd / Math.PI) * 0.5)
            ' Rms and Sd are reused here. Rms is now half the radius of a circle of DriverEdit.Sd,
            ' so this Sd is a quarter of the driver's Sd.
            Sd = (Math.PI * (Rms ^ 2))
            ' The port length comes from Rdb and the box volume Vb, less 1.463 Rms.
            So = (((SettingsEdit.SpeedOfSound / (2 * Math.PI * Rdb)) ^ 2) * (Sd / Vb)) - (1.463 * Rms)

            .Length = So
            .StartArea = Sd
            .EndArea = Sd
            .Taper = 1
            .StuffingDensity = 0.16
            .OpenEnd = True

        End With

        SUpperPipe = TLGeometryEdit.RearEnclosure.Nodes.Add("")
        SUpperPipe.Tag = TLElement

        ' The selection is cleared because the old nodes were replaced.
        SelectedNode = Nothing
        UpdateImage()
        SendValues()

    End Sub

    ''' <summary>
    ''' Replaces the whole layout. It clears tapping, leaves the front enclosure empty and puts one
    ''' element with taper 1 and stuffing 0.16 in the rear.
    ''' </summary>
    Private Sub Template(ByVal depth As Double, ByVal length As Double, ByVal startArea As Double, ByVal endArea As Double, ByVal driverpos As Double, ByVal open As Boolean)


        Dim TLElement As TLElement
        Dim SingleTL As TreeNode


        ' Tapping is cleared and the tap box disabled before the layout is rebuilt, with the tap
        ' position reset to 1.
        THButton.Checked = False
        DriverSetupEdit.Tapped = THButton.Checked
        TapPositionBox.Enabled = DriverSetupEdit.Tapped
        ' depth becomes the enclosure width, and driverpos is stored unchanged as the driver
        ' position.
        TLGeometryEdit.Width = depth
        DriverSetupEdit.DriverPosition = driverpos
        DriverSetupEdit.TapPosition = 1

        With TLElement
            .Length = length
            .StartArea = startArea
            .EndArea = endArea
            .Taper = 1
            .HypExpT = 1
            .StuffingDensity = 0.16
            .OpenEnd = open

        End With

        TLGeometryEdit.FrontEnclosure = New TreeNode
        TLGeometryEdit.FrontEnclosure.Nodes.Clear()

        TLGeometryEdit.FrontEnclosure.Tag = "Front"

        TLGeometryEdit.RearEnclosure = New TreeNode
        TLGeometryEdit.RearEnclosure.Tag = "Rear"
        TLGeometryEdit.RearEnclosure.Nodes.Clear()
        SingleTL = TLGeometryEdit.RearEnclosure.Nodes.Add("")
        SingleTL.Tag = TLElement

        ' The selection is cleared because the previous tree nodes no longer exist.
        SelectedNode = Nothing
        UpdateImage()
        SendValues()

    End Sub


    Private Sub BandPassToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BandPassToolStripMenuItem.Click
        AutoBandPass()

    End Sub

#End Region

#End Region

#Region "Features..."

    Private Sub HypExpTBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles HypExpTBox.LostFocus
        Dim Element As TLElement

        ' Needs a selection and no suppression. Because And evaluates both sides, SelectedNode's
        ' check and the flag are both read.
        If Not IsNothing(SelectedNode) And Not SupressFormChangeDetection Then

            Element = CType(SelectedNode.Tag, TLElement)

            ' See if user wanted change
            If IsNumeric(HypExpTBox.Text) AndAlso CType(HypExpTBox.Text, Double) <> Element.HypExpT And Not IsNothing(SelectedNode) Then

                ' If so process change
                Element.HypExpT = CType(HypExpTBox.Text, Double)
                ' The changed element is written back into the node's Tag.
                SelectedNode.Tag = Element

                ' And send changes to everywhere it matters
                UpdateImage()
                SendValues()
                ' UpdateElementForm refreshes the form's fields after the element changes.
                UpdateElementForm()


            End If

        End If

    End Sub


#End Region

End Class
