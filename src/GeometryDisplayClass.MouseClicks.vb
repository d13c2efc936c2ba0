' Turns mouse presses and releases on the geometry display into either handle drags or element
' selection, and builds the context menus that follow a selection. A left press on a recognised
' handle starts a drag: it snapshots the affected elements and the press point and leaves
' MouseButtonPressed at None, so the release only ends the drag and calls SendValues. Any other
' press records its button and point; on release, the select button picks by point or by
' rectangle, and the option button leads to the element menu. When several elements qualify,
' SelectNodeRoutine shows a pick list whose entries set SelectedNode, and the right-click variant
' then reopens the element menu at the stored location. Each leaf item of the element menu carries
' a MenuChoiceType tag and shares the menuChoice click handler.
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    Private Sub GeometryDisplayBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GeometryDisplayBox.MouseDown

        GeometryDisplayBox.Focus()
        ' MouseButtonPressed stays None for every handle drag; MouseUp's select and menu branches
        ' compare e.Button against it, so releasing Left after, say, a rotate drag (Left is not
        ' None) never also selects or opens a menu.
        MouseButtonPressed = MouseButtons.None
        MouseHasMoved = False

        ' OnHandle is cleared before CheckHandleLocation runs, so the test below sees only what
        ' that call reports for this press.
        HandleInfo.OnHandle = False

        CheckHandleLocation(e.Location)

        ' Only a left press on a handle starts a drag; a press with another button, or off every
        ' handle, falls to the Else branch and becomes a selection or menu gesture.
        If HandleInfo.OnHandle And e.Button = MouseButtons.Left Then
            Select Case HandleInfo.HandleType
                Case HandleType.Rotate
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        ' Each drag case snapshots the selected node's element and the press
                        ' point; these stay in the drag state until MouseUp clears Dragging.
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        MouseStartLocation = e.Location
                        GeometryDisplayBox.Cursor = Cursors.Hand
                    End If
                Case HandleType.Length
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        MouseStartLocation = e.Location

                        GeometryDisplayBox.Cursor = getLengthCursor(SelectedNode)
                    End If
                ' Dragging the start of an area touches its neighbours, so the previous sibling,
                ' the parent (only when the node sits below level 1) and the first child are
                ' captured too, each only when it exists; fields for absent neighbours keep
                ' whatever they held before.
                Case HandleType.StartArea
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        If Not IsNothing(SelectedNode.PrevNode) Then
                            OriginalPrevElement = CType(SelectedNode.PrevNode.Tag, TLElement)
                        End If
                        If SelectedNode.Level > 1 Then
                            OriginalParentElement = CType(SelectedNode.Parent.Tag, TLElement)
                        End If

                        If SelectedNode.Nodes.Count > 0 Then
                            OriginalChildElement = CType(SelectedNode.Nodes(0).Tag, TLElement)
                        End If
                        MouseStartLocation = e.Location

                        GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                    End If
                ' The end of an area borders only the following sibling, so that is the only
                ' neighbour captured, and only when one exists.
                Case HandleType.EndArea
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        If Not IsNothing(SelectedNode.NextNode) Then
                            OriginalNextElement = CType(SelectedNode.NextNode.Tag, TLElement)
                        End If
                        MouseStartLocation = e.Location

                        GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                    End If
                ' A split handle sits between two siblings: the right one pairs the element with
                ' its next sibling, the left one below pairs it with its previous sibling.
                Case HandleType.SplitRight
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        OriginalNextElement = CType(SelectedNode.NextNode.Tag, TLElement)
                        MouseStartLocation = e.Location

                        GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                    End If
                Case HandleType.SplitLeft
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        OriginalElement = CType(SelectedNode.Tag, TLElement)
                        OriginalPrevElement = CType(SelectedNode.PrevNode.Tag, TLElement)
                        MouseStartLocation = e.Location

                        GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                    End If
                ' The cursor comes from the rear enclosure node whose span contains
                ' DriverPosition, with spans accumulated from node lengths. With lengths 0.3 and
                ' 0.5, position 0.4 fails 0 to 0.3 and matches 0.3 to 0.8. A position exactly on a
                ' joint, such as 0.3, matches both spans and the later node's cursor wins; if none
                ' matches, the cursor is left as it was. No element is snapshotted here.
                Case HandleType.Driver
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        MouseStartLocation = e.Location
                        Dim tempLength As Double = 0
                        For Each rearNode As System.Windows.Forms.TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                            If (DriverSetupEdit.DriverPosition >= tempLength) And (DriverSetupEdit.DriverPosition <= (tempLength + CType(rearNode.Tag, TLElement).Length)) Then
                                GeometryDisplayBox.Cursor = getLengthCursor(rearNode)
                            End If
                            tempLength += CType(rearNode.Tag, TLElement).Length
                        Next
                    End If
                ' Same span search as the driver handle, using TapPosition instead.
                Case HandleType.Tap
                    If e.Button = MouseButtons.Left Then
                        HandleInfo.Dragging = True
                        MouseStartLocation = e.Location
                        Dim tempLength As Double = 0
                        For Each rearNode As System.Windows.Forms.TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                            If (DriverSetupEdit.TapPosition >= tempLength) And (DriverSetupEdit.TapPosition <= (tempLength + CType(rearNode.Tag, TLElement).Length)) Then
                                GeometryDisplayBox.Cursor = getLengthCursor(rearNode)
                            End If
                            tempLength += CType(rearNode.Tag, TLElement).Length
                        Next
                    End If
                ' Handle types without a drag case are treated like a plain press.
                Case Else
                    GeometryDisplayBox.Cursor = Cursors.Arrow
                    MouseButtonPressed = e.Button
                    MouseStartLocation = e.Location
            End Select
        Else
            ' A plain press records its button and point; MouseUp acts on it only if the same
            ' button is released.
            GeometryDisplayBox.Cursor = Cursors.Arrow
            MouseButtonPressed = e.Button
            MouseStartLocation = e.Location
        End If

    End Sub
    ''' <summary>
    ''' Click handler for pick-list entries built by SelectNodeRoutine; the entry's Tag holds the
    ''' TreeNode it names, which becomes the selection before the form and image are refreshed.
    ''' </summary>
    Private Sub menuChoiceSelectElement(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Choice As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        SelectedNode = CType(Choice.Tag, TreeNode)

        UpdateElementForm()

        UpdateImage()
    End Sub
    ''' <summary>
    ''' Right-click variant: after selecting, reopens the element menu at RightClickMenuLocation,
    ''' the point where the pick list was shown.
    ''' </summary>
    Private Sub menuChoiceSelectElementRightClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Choice As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        SelectedNode = CType(Choice.Tag, TreeNode)

        UpdateElementForm()

        UpdateImage()

        CreateRightClickMenu(RightClickMenuLocation)
    End Sub
    ''' <summary>
    ''' Wired to MouseEnter of every pick-list entry, so hovering an entry already makes it the
    ''' selection and redraws, showing which element it names before anything is clicked.
    ''' </summary>
    Private Sub menuChoiceSelectElementHover(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Choice As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        SelectedNode = CType(Choice.Tag, TreeNode)

        UpdateElementForm()

        UpdateImage()
    End Sub
    ''' <summary>
    ''' Builds a fresh ContextMenuStrip on every call and shows it at MouseLocation within the
    ''' display. With no selection it offers only adding a rear or front element and resetting the
    ''' view; with a selection it offers element operations, enabling and checking items from the
    ''' element's current state.
    ''' </summary>
    Private Sub CreateRightClickMenu(ByVal MouseLocation As System.Drawing.Point)
        Dim ContextMenuStripV As New ContextMenuStrip

        If IsNothing(SelectedNode) Then
            Dim AddRearMenu As ToolStripItem = ContextMenuStripV.Items.Add("Add Rear Element")
            AddRearMenu.Tag = MenuChoiceType.AddRearElement
            AddHandler AddRearMenu.Click, AddressOf menuChoice
            Dim AddFrontMenu As ToolStripItem = ContextMenuStripV.Items.Add("Add Front Element")
            AddFrontMenu.Tag = MenuChoiceType.AddFrontElement
            AddHandler AddFrontMenu.Click, AddressOf menuChoice
            ContextMenuStripV.Items.Add(New ToolStripSeparator)
            Dim ResetViewMenu As ToolStripItem = ContextMenuStripV.Items.Add("Reset View")
            ResetViewMenu.Tag = MenuChoiceType.ResetView
            AddHandler ResetViewMenu.Click, AddressOf menuChoice
        Else
            Dim InsertMenu As ToolStripItem = ContextMenuStripV.Items.Add("Insert Element")
            InsertMenu.Tag = MenuChoiceType.InsertElement
            AddHandler InsertMenu.Click, AddressOf menuChoice

            Dim CopyMenu As New ToolStripMenuItem("Copy Element")
            CopyMenu.ShortcutKeyDisplayString = "Ctrl+C"
            ContextMenuStripV.Items.Add(CopyMenu)
            CopyMenu.Tag = MenuChoiceType.CopyElement
            AddHandler CopyMenu.Click, AddressOf menuChoice

            Dim PasteMenu As New ToolStripMenuItem("Paste Element")
            Dim PasteAfterMenu As New ToolStripMenuItem("Paste After Selection")
            PasteAfterMenu.ShortcutKeyDisplayString = "Ctrl+V"
            PasteMenu.DropDownItems.Add(PasteAfterMenu)
            PasteAfterMenu.Tag = MenuChoiceType.PasteElement
            ' Pasting needs something copied; CopyNode being Nothing disables all three paste
            ' targets.
            If IsNothing(CopyNode) Then
                PasteAfterMenu.Enabled = False
            End If
            AddHandler PasteAfterMenu.Click, AddressOf menuChoice
            Dim PasteBeforeMenu As New ToolStripMenuItem("Paste Before Selection")
            PasteMenu.DropDownItems.Add(PasteBeforeMenu)
            PasteBeforeMenu.Tag = MenuChoiceType.PasteElementBefore
            If IsNothing(CopyNode) Then
                PasteBeforeMenu.Enabled = False
            End If
            AddHandler PasteBeforeMenu.Click, AddressOf menuChoice
            Dim PasteAsBranchMenu As New ToolStripMenuItem("Paste As Branch")
            PasteMenu.DropDownItems.Add(PasteAsBranchMenu)
            PasteAsBranchMenu.Tag = MenuChoiceType.PasteElementAsBranch
            ' Pasting as a branch, like Add Branch below, is allowed only on a node with no
            ' children, so any child node disables the entry.
            If IsNothing(CopyNode) Or SelectedNode.Nodes.Count > 0 Then
                PasteAsBranchMenu.Enabled = False
            End If
            AddHandler PasteAsBranchMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(PasteMenu)

            Dim DeleteMenu As New ToolStripMenuItem("Delete Element")
            DeleteMenu.ShortcutKeyDisplayString = "Del"
            ContextMenuStripV.Items.Add(DeleteMenu)
            DeleteMenu.Tag = MenuChoiceType.DeleteElement
            AddHandler DeleteMenu.Click, AddressOf menuChoice

            Dim AddBranchMenu As ToolStripItem = ContextMenuStripV.Items.Add("Add Branch")
            AddBranchMenu.Tag = MenuChoiceType.AddBranch
            AddHandler AddBranchMenu.Click, AddressOf menuChoice
            If SelectedNode.Nodes.Count > 0 Then
                AddBranchMenu.Enabled = False
            End If

            ContextMenuStripV.Items.Add(New ToolStripSeparator)

            Dim ReverseMenu As New ToolStripMenuItem("Reverse Element")
            ReverseMenu.ShortcutKeyDisplayString = "R"
            ContextMenuStripV.Items.Add(ReverseMenu)
            ReverseMenu.Tag = MenuChoiceType.ReverseElement
            AddHandler ReverseMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(New ToolStripSeparator)

            'Taper TransmissionLine Menu Item
            Dim TaperMenu As New ToolStripMenuItem("Taper")
            Dim ParabolicTaperMenu As New ToolStripMenuItem("Parabolic")
            TaperMenu.DropDownItems.Add(ParabolicTaperMenu)
            ParabolicTaperMenu.Tag = MenuChoiceType.ParabolicTaper
            ' Taper codes 1, 2 and 3 check Parabolic, Exponential and Conical respectively; any
            ' other value leaves all three unchecked.
            Dim element As TLElement = CType(SelectedNode.Tag, TLElement)
            If element.Taper = 1 Then
                ParabolicTaperMenu.Checked = True
            End If
            AddHandler ParabolicTaperMenu.Click, AddressOf menuChoice

            Dim ExponentialTaperMenu As New ToolStripMenuItem("Exponential")
            TaperMenu.DropDownItems.Add(ExponentialTaperMenu)
            ExponentialTaperMenu.Tag = MenuChoiceType.ExponentialTaper
            If element.Taper = 2 Then
                ExponentialTaperMenu.Checked = True
            End If
            AddHandler ExponentialTaperMenu.Click, AddressOf menuChoice

            Dim ConicalTaperMenu As New ToolStripMenuItem("Conical")
            TaperMenu.DropDownItems.Add(ConicalTaperMenu)
            ConicalTaperMenu.Tag = MenuChoiceType.ConicalTaper
            If element.Taper = 3 Then
                ConicalTaperMenu.Checked = True
            End If
            AddHandler ConicalTaperMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(TaperMenu)

            ContextMenuStripV.Items.Add(New ToolStripSeparator)

            Dim SplitMenu As New ToolStripMenuItem("Split Element")
            SplitMenu.ShortcutKeyDisplayString = "S"
            ContextMenuStripV.Items.Add(SplitMenu)
            SplitMenu.Tag = MenuChoiceType.SplitElement
            AddHandler SplitMenu.Click, AddressOf menuChoice

            Dim JoinMenu As ToolStripItem = ContextMenuStripV.Items.Add("Join Element")
            JoinMenu.Tag = MenuChoiceType.JoinElement
            AddHandler JoinMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(New ToolStripSeparator)

            Dim BoundaryMenu As New ToolStripMenuItem("Boundary")

            Dim OpenMenu As New ToolStripMenuItem("Open")
            OpenMenu.ShortcutKeyDisplayString = "O"
            BoundaryMenu.DropDownItems.Add(OpenMenu)
            OpenMenu.Tag = MenuChoiceType.OpenBoundary
            ' Open and Closed are checked from OpenEnd being True or False.
            If element.OpenEnd = True Then
                OpenMenu.Checked = True
            End If
            AddHandler OpenMenu.Click, AddressOf menuChoice

            Dim ClosedMenu As New ToolStripMenuItem("Closed")
            ClosedMenu.ShortcutKeyDisplayString = "C"
            BoundaryMenu.DropDownItems.Add(ClosedMenu)
            ClosedMenu.Tag = MenuChoiceType.ClosedBoundary
            If element.OpenEnd = False Then
                ClosedMenu.Checked = True
            End If
            AddHandler ClosedMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(BoundaryMenu)
            ' The boundary applies only to the last node among its siblings: with three siblings,
            ' index 2 gives 2 < 2, which is false, so the menu stays enabled, while index 0 or 1
            ' disables it.
            If SelectedNode.Index < SelectedNode.Parent.Nodes.Count - 1 Then
                BoundaryMenu.Enabled = False
            End If

            Dim StuffingMenu As New ToolStripMenuItem("Stuffing")

            Dim NoneMenu As New ToolStripMenuItem("None")
            StuffingMenu.DropDownItems.Add(NoneMenu)
            NoneMenu.Tag = MenuChoiceType.NoneStuffing
            AddHandler NoneMenu.Click, AddressOf menuChoice
            ' Stuffing checks use exact equality against 0.0 and the LightStuffing, MediumStuffing
            ' and HeavyStuffing values, so a density matching none of them leaves every entry
            ' unchecked; Custom is never checked here.
            If element.StuffingDensity = 0.0 Then
                NoneMenu.Checked = True
            End If

            Dim LightMenu As New ToolStripMenuItem("Light")
            StuffingMenu.DropDownItems.Add(LightMenu)
            LightMenu.Tag = MenuChoiceType.LightStuffing
            AddHandler LightMenu.Click, AddressOf menuChoice
            If element.StuffingDensity = LightStuffing Then
                LightMenu.Checked = True
            End If

            Dim MediumMenu As New ToolStripMenuItem("Medium")
            StuffingMenu.DropDownItems.Add(MediumMenu)
            MediumMenu.Tag = MenuChoiceType.MediumStuffing
            AddHandler MediumMenu.Click, AddressOf menuChoice
            If element.StuffingDensity = MediumStuffing Then
                MediumMenu.Checked = True
            End If

            Dim HeavyMenu As New ToolStripMenuItem("Heavy")
            StuffingMenu.DropDownItems.Add(HeavyMenu)
            HeavyMenu.Tag = MenuChoiceType.HeavyStuffing
            AddHandler HeavyMenu.Click, AddressOf menuChoice
            If element.StuffingDensity = HeavyStuffing Then
                HeavyMenu.Checked = True
            End If

            Dim CustomStuffingMenu As New ToolStripMenuItem("Custom")
            StuffingMenu.DropDownItems.Add(CustomStuffingMenu)
            CustomStuffingMenu.Tag = MenuChoiceType.CustomStuffing
            AddHandler CustomStuffingMenu.Click, AddressOf menuChoice

            ContextMenuStripV.Items.Add(StuffingMenu)

            ContextMenuStripV.Items.Add(New ToolStripSeparator)

            Dim ResetViewMenu As ToolStripItem = ContextMenuStripV.Items.Add("Reset View")
            ResetViewMenu.Tag = MenuChoiceType.ResetView
            AddHandler ResetViewMenu.Click, AddressOf menuChoice

        End If
        ContextMenuStripV.Show(GeometryDisplayBox, MouseLocation)
    End Sub
    ''' <summary>
    ''' Finishes a selection once the candidate nodes are known. Action 1 is a select-button gesture
    ''' and Action 2 an option-button gesture that also wants the element menu; SelectCount and the
    ''' 1-based SelectedNodeArray hold the candidates.
    ''' </summary>
    Private Sub SelectNodeRoutine(ByVal MouseLocation As Point, ByVal Action As Integer)
        'Single Right Click
        If SelectCount <= 1 Then

            ' With at most one candidate the current SelectedNode is used as is; for Action 2 this
            ' opens the element menu, or the add menu when SelectedNode is Nothing.
            UpdateElementForm()
            UpdateImage()

            If Action = 2 Then
                CreateRightClickMenu(MouseLocation)
            End If

            'Multiple Right Clicks
        ElseIf SelectCount > 1 Then
            ' Several candidates overlap, so the selection is cleared and a pick list is shown
            ' instead, each entry labelled by GetTreeString and tagged with its TreeNode;
            ' SelectCount 3 gives entries for SelectedNodeArray(1) through SelectedNodeArray(3).
            SelectedNode = Nothing
            Dim ContextMenuStripV As New ContextMenuStrip
            For TempSelectCount As Integer = 1 To SelectCount
                Dim ToolStripMenu As ToolStripItem = ContextMenuStripV.Items.Add("Select " & GetTreeString(SelectedNodeArray(TempSelectCount)))
                ToolStripMenu.Tag = SelectedNodeArray(TempSelectCount)

                ' The click handler follows the gesture: Action 1 only selects, Action 2 selects
                ' and then reopens the element menu.
                Select Case Action
                    Case 1
                        AddHandler ToolStripMenu.Click, AddressOf menuChoiceSelectElement
                    Case 2
                        AddHandler ToolStripMenu.Click, AddressOf menuChoiceSelectElementRightClick
                End Select

                AddHandler ToolStripMenu.MouseEnter, AddressOf menuChoiceSelectElementHover
            Next
            ContextMenuStripV.Show(GeometryDisplayBox, MouseLocation)
            ' Stored for menuChoiceSelectElementRightClick; Show returns without waiting for a
            ' choice, so this is set before any entry can be clicked.
            RightClickMenuLocation = MouseLocation
        End If
    End Sub
    ''' <summary>
    ''' Ends a drag or completes a click; the cursor is restored first because MouseDown may have
    ''' set a handle-specific one.
    ''' </summary>
    Private Sub GeometryDisplayBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GeometryDisplayBox.MouseUp
        GeometryDisplayBox.Cursor = Cursors.Arrow

        ' A drag ends here, so SendValues runs once per drag, on release, and the status text is
        ' cleared.
        If HandleInfo.Dragging Then
            HandleInfo.Dragging = False

            SendValues()

            ToolStripStatusLabel1.Text = ""

        End If

        'Select Node with MouseButton 1
        If e.Button = MouseButtonPressed And MouseButtonPressed = SelectMouseButton Then
            ' MouseHasMoved separates a click from a drag: unmoved picks at the release point,
            ' moved selects by rectangle after MouseCurrentLocation is set to the release point.
            If MouseHasMoved = False Then
                'Mouse Down and Mouse Up are in the same location

                SelectNode(e.Location)
                SelectNodeRoutine(e.Location, 1)

            Else
                'Mouse Down and Mouse Up are in different locations
                'Rectangle Select Components
                MouseCurrentLocation = e.Location
                RectangleSelectNode()
                SelectNodeRoutine(e.Location, 1)
            End If
        End If

        'Create Right Click Menu with MouseButton 2
        If e.Button = MouseButtonPressed And MouseButtonPressed = OptionMouseButton Then
            ' An option-button gesture opens a menu only when the mouse did not move; a moved one
            ' only resets state and redraws.
            If MouseHasMoved = False Then
                ' With a node already selected, a click inside it opens its menu directly without
                ' reselecting, so overlapping elements do not bring the pick list back; a click
                ' elsewhere starts selection over at that point.
                If IsNothing(SelectedNode) Then
                    'Equivalent to clicking on a node.
                    SelectNode(e.Location)
                    SelectNodeRoutine(e.Location, 2)
                Else
                    'A node is selected
                    If CheckClickInElement(SelectedNode, e.Location) Then
                        'Click is contained within selected node
                        'Start the right click menu for the selected node
                        CreateRightClickMenu(e.Location)
                    Else
                        'Click is not contained within selected node
                        'Select a different node
                        SelectNode(e.Location)
                        SelectNodeRoutine(e.Location, 2)
                    End If
                End If
            End If
        End If

        ' Per-gesture state is reset for the next press, then the image is redrawn to show any
        ' selection or drag change.
        MouseButtonPressed = MouseButtons.None
        MouseHasMoved = False

        UpdateImage()
    End Sub

End Class
