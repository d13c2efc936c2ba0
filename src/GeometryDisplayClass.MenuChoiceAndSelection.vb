' Handles the geometry editor's context-menu actions and its mouse selection of enclosure
' elements, which live as TLElement values in the Tag of each TreeNode. menuChoice matches the
' chosen action and edits the selected node's element: taper, stuffing, join, insert or
' paste-as-branch, or it passes the action to another routine. Edits then call UpdateImage and
' SendValues. SelectNode and RectangleSelectNode reset the shared selection state (SelectCount,
' SelectedNodeArray, SelectedNode), set ScaleDivide, and walk the rear and front trees. Every
' element is mapped to the same four-corner screen quadrilateral and tested against the click
' point or the drag rectangle.
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each check below is a separate If rather than ElseIf, so every branch whose test matches
    ''' Choice runs. The sender must be a ToolStripMenuItem whose Tag holds a MenuChoiceType.
    ''' </summary>
    Private Sub menuChoice(sender As Object, e As EventArgs)
        ' The menu item's Tag carries the action that the If chain below dispatches on.
        Dim Choice As MenuChoiceType = DirectCast(sender, ToolStripMenuItem).Tag
        ' The branches copy the element out of the node's Tag, change the copy and then assign it
        ' back to the Tag.
        Dim ElementData As TLElement
        Dim ElementDensityChangeString As String
        Dim NewElementLevel As TLElement
        Dim NewNode As TreeNode
        Dim NewChildNode As TreeNode
        Dim DisplayDensity As Double
        Dim LoopElement As TLElement
        If Choice = MenuChoiceType.AddRearElement Then NewRearElement()
        If Choice = MenuChoiceType.AddFrontElement Then NewFrontElement()
        If Choice = MenuChoiceType.DeleteElement Then DeleteElement()
        If Choice = MenuChoiceType.AddBranch Then NewBranch()
        ' The range test depends on the taper entries of MenuChoiceType sitting next to each
        ' other, from ParabolicTaper to ConicalTaper.
        If Choice >= MenuChoiceType.ParabolicTaper And Choice <= MenuChoiceType.ConicalTaper Then
            If Not IsNothing(SelectedNode) Then
                ElementData = SelectedNode.Tag
                ' Parabolic, exponential and conical map to taper types 1, 2 and 3.
                ElementData.Taper = Choice - MenuChoiceType.ParabolicTaper + 1
                SelectedNode.Tag = ElementData
                UpdateImage()
                SendValues()
            End If
        End If
        If Choice = MenuChoiceType.SplitElement Then SplitElement()
        ' Join tries two merges in turn. First the selected node absorbs its next sibling, if
        ' ElementMergeBoolSibling allows it and that sibling has no children. Then the previous
        ' sibling absorbs the selected node, using the Tag just updated. With siblings A, B, C and
        ' B selected, B can take in C and then A can take in B, leaving only A.
        If Choice = MenuChoiceType.JoinElement Then
            If Not IsNothing(SelectedNode) Then
                If Not IsNothing(SelectedNode.NextNode) Then
                    If ElementMergeBoolSibling(SelectedNode.Tag, SelectedNode.NextNode.Tag) And SelectedNode.NextNode.Nodes.Count = 0 Then
                        SelectedNode.Tag = ElementMergeSibling(SelectedNode.Tag, SelectedNode.NextNode.Tag)
                        ' The absorbed sibling is removed from the tree, so its data now exists
                        ' only in the merged Tag.
                        SelectedNode.NextNode.Parent.Nodes.RemoveAt(SelectedNode.NextNode.Index)
                    End If
                End If
                If Not IsNothing(SelectedNode.PrevNode) Then
                    If ElementMergeBoolSibling(SelectedNode.PrevNode.Tag, SelectedNode.Tag) And SelectedNode.Nodes.Count = 0 Then
                        SelectedNode.PrevNode.Tag = ElementMergeSibling(SelectedNode.PrevNode.Tag, SelectedNode.Tag)
                        SelectedNode.Parent.Nodes.RemoveAt(SelectedNode.Index)
                        ' The selected node was just removed from the tree, so the selection is
                        ' cleared instead of pointing at a detached node.
                        SelectedNode = Nothing
                    End If

                End If
            End If
            ' The view is redrawn and the values are sent even when neither merge took place.
            UpdateImage()
            SendValues()
        End If
        If Choice = MenuChoiceType.OpenBoundary Then OpenBoundaryElement()
        If Choice = MenuChoiceType.ClosedBoundary Then ClosedBoundaryElement()
        ' The preset stuffing choices write a fixed density and also call UpdateElementForm, so
        ' the element form shows the new value.
        If Choice = MenuChoiceType.NoneStuffing Then
            ElementData = SelectedNode.Tag
            ElementData.StuffingDensity = 0
            SelectedNode.Tag = ElementData
            UpdateImage()
            SendValues()
            UpdateElementForm()
        End If
        If Choice = MenuChoiceType.LightStuffing Then
            ElementData = SelectedNode.Tag
            ElementData.StuffingDensity = LightStuffing
            SelectedNode.Tag = ElementData
            UpdateImage()
            SendValues()
            UpdateElementForm()
        End If
        If Choice = MenuChoiceType.MediumStuffing Then
            ElementData = SelectedNode.Tag
            ElementData.StuffingDensity = MediumStuffing
            SelectedNode.Tag = ElementData
            UpdateImage()
            SendValues()
            UpdateElementForm()
        End If
        If Choice = MenuChoiceType.HeavyStuffing Then
            ElementData = SelectedNode.Tag
            ElementData.StuffingDensity = HeavyStuffing
            SelectedNode.Tag = ElementData
            UpdateImage()
            SendValues()
            UpdateElementForm()
        End If
        ' The stored density is in unit index 1. It is converted into the user's DensityUnit for
        ' the prompt, and the answer is converted back to unit 1 before it is stored.
        If Choice = MenuChoiceType.CustomStuffing Then
            ElementData = SelectedNode.Tag
            ElementDensityChangeString = ""
            ' The prompt repeats until ErrorCheckNum accepts the entry against the bounds 0 and
            ' 100. Cancel makes InputBox return an empty string, and that leaves the sub with the
            ' element unchanged.
            While Not ErrorCheckNum(ElementDensityChangeString, 0, 100)
                DisplayDensity = ConvertDensity(1, SettingsEdit.DensityUnit, ElementData.StuffingDensity)
                ElementDensityChangeString = InputBox("Define stuffing density " & UnitStringDensity(SettingsEdit.DensityUnit), "Stuffing Density", DisplayDensity.ToString)
                If ElementDensityChangeString = "" Then Exit Sub
            End While
            ElementData.StuffingDensity = ConvertDensity(SettingsEdit.DensityUnit, 1, ElementDensityChangeString)
            SelectedNode.Tag = ElementData
            UpdateImage()
            SendValues()
            UpdateElementForm()
        End If
        ' Insert adds a sibling right after the selected node and builds its element from the
        ' previous sibling. Its start and end areas both equal that sibling's EndArea, so the new
        ' piece keeps a constant area. Length, OpenEnd, Taper and StuffingDensity are copied from
        ' the sibling.
        If Choice = MenuChoiceType.InsertElement Then
            NewNode = SelectedNode.Parent.Nodes.Insert(SelectedNode.Index + 1, "New Node")
            LoopElement = NewNode.PrevNode.Tag
            NewElementLevel.StartArea = LoopElement.EndArea
            NewElementLevel.EndArea = NewElementLevel.StartArea
            NewElementLevel.Length = LoopElement.Length
            NewElementLevel.OpenEnd = LoopElement.OpenEnd
            NewElementLevel.Taper = LoopElement.Taper
            NewElementLevel.StuffingDensity = LoopElement.StuffingDensity
            ' The angle alternates with tree depth: nodes at Level 0 or 2 point at 90 degrees, and
            ' nodes at Level 1 point at 0.
            If NewNode.Level Mod 2 = 0 Then
                NewElementLevel.Angle = 90
            Else
                NewElementLevel.Angle = 0
            End If
            NewNode.Tag = NewElementLevel
            NewNode.Text = GetTreeString(NewNode)
            SelectedNode = NewNode
            UpdateImage()
            SendValues()
        End If
        If Choice = MenuChoiceType.CopyElement Then CopyNodeSub()
        If Choice = MenuChoiceType.PasteElement Then PasteAfter()
        If Choice = MenuChoiceType.PasteElementBefore Then PasteBefore()
        ' Paste-as-branch works only on a leaf while a copied node exists. The "-" text is only a
        ' label given to the new child, which receives the copied element and becomes the
        ' selection.
        If Choice = MenuChoiceType.PasteElementAsBranch Then
            If Not IsNothing(SelectedNode) AndAlso Not IsNothing(CopyNode) AndAlso SelectedNode.Nodes.Count = 0 Then
                NewChildNode = SelectedNode.Nodes.Add("-")
                NewChildNode.Tag = CopyNode.Tag
                SelectedNode = NewChildNode
                UpdateImage()
                SendValues()
            End If
        End If
        If Choice = MenuChoiceType.ReverseElement Then ReverseElement()
        If Choice = MenuChoiceType.ResetView Then ResetView()
    End Sub

    ''' <summary>
    ''' Selects every element that lies entirely inside the mouse drag rectangle. For example,
    ''' GeometryScale 500 gives a ScaleDivide of 2. Front elements are skipped when the front is
    ''' hidden or the driver is tapped.
    ''' </summary>
    Private Sub RectangleSelectNode()
        SelectCount = 0
        SelectedNode = Nothing
        ' ReDim to (0) leaves slot 0 unused, and hits are stored from index 1 up to SelectCount.
        ReDim SelectedNodeArray(0)
        ScaleDivide = 1000 / SettingsEdit.GeometryScale
        If SettingsEdit.ShowRear Then
            For Each FormNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                RectangleSelectNodeRecursive(FormNode, TLGeometryEdit.RearEnclosure)
            Next
        End If
        If SettingsEdit.ShowFront And Not DriverSetupEdit.Tapped Then
            For Each FormNode As TreeNode In TLGeometryEdit.FrontEnclosure.Nodes
                RectangleSelectNodeRecursive(FormNode, TLGeometryEdit.FrontEnclosure)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The drag can run in any direction, so the rectangle is first normalised to a top-left corner
    ''' and a positive width and height. For example, a start of (100,50) and a current point of
    ''' (40,80) give a corner of (40,50) with width 60 and height 30. The corners are then (40,50),
    ''' (100,50), (100,80) and (40,80).
    ''' </summary>
    Private Sub RectangleSelectNodeRecursive(ByVal Node As TreeNode, ByVal Tree As TreeNode)
        Dim StartPoint As Point
        Dim X As Single
        Dim Y As Single
        Dim CheckPoint(3) As PointF
        Dim XY() As PointF
        ReDim XY(3)
        Dim Angle As Double
        X = MouseCurrentLocation.X - MouseStartLocation.X
        Y = MouseCurrentLocation.Y - MouseStartLocation.Y
        Dim ChildNode As TreeNode
        If Y < 0 Then
            StartPoint.Y = MouseCurrentLocation.Y
            Y = -1 * Y
        Else
            StartPoint.Y = MouseStartLocation.Y
        End If
        If X < 0 Then
            StartPoint.X = MouseCurrentLocation.X
            X = -1 * X
        Else
            StartPoint.X = MouseStartLocation.X
        End If
        XY(0) = StartPoint
        XY(1).X = StartPoint.X + X
        XY(1).Y = StartPoint.Y
        XY(2).X = StartPoint.X + X
        XY(2).Y = StartPoint.Y + Y
        XY(3).X = StartPoint.X
        XY(3).Y = StartPoint.Y + Y
        ' The pan is divided by ScaleDivide here and multiplied by it again in the corner
        ' formulas. The net screen point is therefore the pan plus ScaleDivide times the element
        ' position, so the pan acts in screen units. The driver position is handled the same way
        ' for front elements.
        Dim PanvalueElement As PointF
        PanvalueElement.X = SettingsEdit.GeometryPanRight / ScaleDivide
        PanvalueElement.Y = SettingsEdit.GeometryPanUp / ScaleDivide
        ' Front segments are drawn from the driver position, so they are tested there too.
        If Split(GetTreeString(Node), ".")(0) = "Front" Then
            PanvalueElement = DriverPosition(1)
            PanvalueElement.X = PanvalueElement.X / ScaleDivide
            PanvalueElement.Y = PanvalueElement.Y / ScaleDivide
        End If
        Dim ElementPosition As PointF
        ElementPosition = NewGetPosition(Node, TLGeometryEdit)
        Dim CurElementLevel As TLElement = Node.Tag
        Angle = CurElementLevel.Angle
        ' Area divided by TLGeometryEdit.Width gives the element's drawn height. Corners 0 and 1
        ' lie across the start face, half that height either side of ElementPosition at right
        ' angles to Angle. Corners 2 and 3 lie across the end face, Length further along Angle. At
        ' Angle 0 the corners are (x, y+hs/2), (x, y-hs/2), (x+L, y-he/2) and (x+L, y+he/2), where
        ' hs and he are the start and end heights.
        CheckPoint(0).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X - 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        CheckPoint(0).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        CheckPoint(1).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        CheckPoint(1).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y - 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        CheckPoint(2).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + CurElementLevel.Length * Math.Cos(Deg2Rad(Angle)) + 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        CheckPoint(2).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + CurElementLevel.Length * Math.Sin(Deg2Rad(Angle)) - 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        CheckPoint(3).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + CurElementLevel.Length * Math.Cos(Deg2Rad(Angle)) - 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        CheckPoint(3).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + CurElementLevel.Length * Math.Sin(Deg2Rad(Angle)) + 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        ' All four corners must fall inside the drag rectangle. An element that only partly
        ' overlaps the rectangle is not selected.
        If PointInPolygonNew2D(XY, CheckPoint(0)) And PointInPolygonNew2D(XY, CheckPoint(1)) And PointInPolygonNew2D(XY, CheckPoint(2)) And PointInPolygonNew2D(XY, CheckPoint(3)) Then
            SelectCount += 1
            ReDim Preserve SelectedNodeArray(SelectCount)
            SelectedNodeArray(SelectCount) = Node
            ' SelectedNode ends up as the last match in traversal order: rear before front, and
            ' each parent before its children.
            SelectedNode = Node
        End If
        ' Children are tested whether or not their parent matched.
        For Each ChildNode In Node.Nodes
            RectangleSelectNodeRecursive(ChildNode, Tree)
        Next
    End Sub

    ''' <summary>
    ''' Point selection starts from the same reset and ScaleDivide update as RectangleSelectNode.
    ''' CheckClickInElement reads ScaleDivide, so it has to be set before the walk.
    ''' </summary>
    Private Sub SelectNode(ByVal Mouse As PointF)
        SelectCount = 0
        SelectedNode = Nothing
        ReDim SelectedNodeArray(0)
        ScaleDivide = 1000 / SettingsEdit.GeometryScale
        If SettingsEdit.ShowRear Then
            For Each FormNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                SelectNodeRecursive(FormNode, TLGeometryEdit.RearEnclosure, Mouse)
            Next
        End If
        If SettingsEdit.ShowFront And Not DriverSetupEdit.Tapped Then
            For Each FormNode As TreeNode In TLGeometryEdit.FrontEnclosure.Nodes
                SelectNodeRecursive(FormNode, TLGeometryEdit.FrontEnclosure, Mouse)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Every element that contains the click is added to SelectedNodeArray, so overlapping elements
    ''' are all collected. The walk is depth-first, so a child overlapping its parent becomes
    ''' SelectedNode.
    ''' </summary>
    Private Sub SelectNodeRecursive(ByVal Node As TreeNode, ByVal Tree As TreeNode, ByVal Mouse As PointF)
        Dim ChildNode As TreeNode
        If CheckClickInElement(Node, Mouse) Then
            SelectCount += 1
            ReDim Preserve SelectedNodeArray(SelectCount)
            SelectedNodeArray(SelectCount) = Node
            SelectedNode = Node
        End If
        For Each ChildNode In Node.Nodes
            SelectNodeRecursive(ChildNode, Tree, Mouse)
        Next
    End Sub

    ''' <summary>
    ''' Builds the same screen-space quadrilateral as RectangleSelectNodeRecursive and reports
    ''' whether Mouse lies inside it. ScaleDivide must already hold the current scale.
    ''' </summary>
    Function CheckClickInElement(ByVal Node As TreeNode, ByVal Mouse As PointF) As Boolean
        Dim PanvalueElement As PointF
        Dim XY(3) As PointF
        Dim Angle As Double
        PanvalueElement.X = SettingsEdit.GeometryPanRight / ScaleDivide
        PanvalueElement.Y = SettingsEdit.GeometryPanUp / ScaleDivide
        Dim ElementPosition As PointF
        Dim Items() As String = Split(GetTreeString(Node), ".")
        Dim CurElementLevel As TLElement
        If Items(0) = "Front" Then
            PanvalueElement = DriverPosition(1)
            PanvalueElement.X = PanvalueElement.X / ScaleDivide
            PanvalueElement.Y = PanvalueElement.Y / ScaleDivide
        End If
        ElementPosition = NewGetPosition(Node, TLGeometryEdit)
        CurElementLevel = Node.Tag
        Angle = CurElementLevel.Angle
        XY(0).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X - 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        XY(0).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        XY(1).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        XY(1).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y - 0.5 * (CurElementLevel.StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        XY(2).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + CurElementLevel.Length * Math.Cos(Deg2Rad(Angle)) + 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        XY(2).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + CurElementLevel.Length * Math.Sin(Deg2Rad(Angle)) - 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        XY(3).X = ScaleDivide * (PanvalueElement.X + CSng(ElementPosition.X + CurElementLevel.Length * Math.Cos(Deg2Rad(Angle)) - 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
        XY(3).Y = ScaleDivide * (PanvalueElement.Y + CSng(ElementPosition.Y + CurElementLevel.Length * Math.Sin(Deg2Rad(Angle)) + 0.5 * (CurElementLevel.EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
        If PointInPolygonNew2D(XY, Mouse) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
