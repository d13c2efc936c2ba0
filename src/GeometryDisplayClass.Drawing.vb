' Draws the enclosure geometry editor's picture into GeometryDisplayBox's bitmap, and picks resize
' cursors from element angles. UpdateImage replaces the bitmap and calls DrawElement. DrawElement
' sets the shared ScaleDivide, draws any drag rectangle and the driver and tap circles, then walks
' the rear and front enclosure trees through DrawElementRecursive. Positions are summed in model
' units (pan offsets divided by ScaleDivide plus the element start from NewGetPosition) and
' multiplied by ScaleDivide into pixels. DriverPosition returns pixels, so front drawing divides
' it back. Each routine opens and disposes its own Graphics on the current image, so that image
' must exist first.
Imports System.Windows.Forms

Partial Public Class GeometryDisplayClass

    Inherits System.Windows.Forms.Form

#Region "Driver Drawing"


    ''' <summary>
    ''' Finds the pixel point of the driver (driver = 1) or the tap (any other value). It walks the
    ''' rear enclosure's top-level elements end to end, adding up their lengths, then moves the
    ''' remaining distance along the matching element's angle. For lengths 0.3 and 0.5 and a
    ''' position of 0.4, the second element matches with 0.1 left inside it. Child nodes are not
    ''' visited. The loop does not stop on a match, so a position exactly on a shared boundary takes
    ''' the later element. If no element contains it, the offset and angle stay zero and the result
    ''' is the pan origin.
    ''' </summary>
    Private Function DriverPosition(ByVal driver As Integer) As PointF

        Dim ExteriorPosition As PointF
        Dim OriginPosition As PointF
        Dim NodeExteriorPosition As PointF
        Dim NodeAngle As Double
        Dim Position As Double
        Dim PositionInElement As Double

        If driver = 1 Then
            Position = DriverSetupEdit.DriverPosition
        Else
            Position = DriverSetupEdit.TapPosition
        End If

        ' Pan values are pixels, so they are divided into model units here and the whole sum is
        ' multiplied back by ScaleDivide below. ScaleDivide must already be set by DrawElement.
        OriginPosition.X = SettingsEdit.GeometryPanRight / ScaleDivide
        OriginPosition.Y = SettingsEdit.GeometryPanUp / ScaleDivide
        Dim lengthOffset As Double = 0
        For Each Node As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
            If Position >= lengthOffset And Position <= lengthOffset + CType(Node.Tag, TLElement).Length Then
                NodeExteriorPosition = NewGetPosition(Node, TLGeometryEdit)
                NodeAngle = CType(Node.Tag, TLElement).Angle
                PositionInElement = Position - lengthOffset
            End If
            lengthOffset = lengthOffset + CType(Node.Tag, TLElement).Length
        Next

        ExteriorPosition.X = ScaleDivide * (OriginPosition.X + NodeExteriorPosition.X + CSng(PositionInElement * Math.Cos(Deg2Rad(NodeAngle))))
        ExteriorPosition.Y = ScaleDivide * (OriginPosition.Y + NodeExteriorPosition.Y + CSng(PositionInElement * Math.Sin(Deg2Rad(NodeAngle))))

        Return (ExteriorPosition)

    End Function

    ''' <summary>
    ''' Draws the driver as a dashed black circle with a blue square handle. When tapping is on, it
    ''' also draws the tap as a dashed gray circle with a red square handle at its own position,
    ''' with the same radius.
    ''' </summary>
    Private Sub DrawDriver()

        Dim DriverLoc As PointF
        Dim DriverPen As Pen
        Dim Dg As Graphics
        Dim Radius As Double

        ' Drawing goes onto the bitmap rather than the screen; the picture box shows it after
        ' DrawElement calls Invalidate.
        Dg = Graphics.FromImage(GeometryDisplayBox.Image)
        DriverPen = New Pen(Color.Black, 1)
        DriverPen.DashStyle = Drawing2D.DashStyle.Dash

        Dim TapPen As New Pen(Color.DarkGray, 1)

        TapPen.DashStyle = Drawing2D.DashStyle.Dash

        ' This is the radius of a circle whose area equals Sd, in model units. For example Sd 0.02
        ' gives about 0.0798, which at ScaleDivide 250 is a circle about 20 pixels in radius.
        Radius = Math.Sqrt(DriverEdit.Sd / Math.PI)

        DriverLoc = DriverPosition(1)

        ' The bounding square is offset by the scaled radius so the circle is centred on
        ' DriverLoc. The handle square is 2 * HandleSize wide and centred the same way.
        Dg.DrawEllipse(DriverPen, DriverLoc.X - ScaleDivide * CSng(Radius), DriverLoc.Y - ScaleDivide * CSng(Radius), ScaleDivide * CSng(Radius * 2), ScaleDivide * CSng(Radius * 2))
        Dg.FillRectangle(Brushes.Blue, DriverLoc.X - HandleSize, DriverLoc.Y - HandleSize, HandleSize * 2, HandleSize * 2)

        If DriverSetupEdit.Tapped Then

            DriverLoc = DriverPosition(2)

            Dg.DrawEllipse(TapPen, DriverLoc.X - ScaleDivide * CSng(Radius), DriverLoc.Y - ScaleDivide * CSng(Radius), ScaleDivide * CSng(Radius * 2), ScaleDivide * CSng(Radius * 2))
            Dg.FillRectangle(Brushes.Red, DriverLoc.X - HandleSize, DriverLoc.Y - HandleSize, HandleSize * 2, HandleSize * 2)

        End If

        TapPen.Dispose()
        DriverPen.Dispose()
        Dg.Dispose()

    End Sub

#End Region

#Region "Element Drawing"

    ''' <summary>
    ''' Draws the dashed gray rubber-band rectangle between the mouse press point and the current
    ''' point, in pixels. Nothing is drawn until the mouse has moved from where it was pressed.
    ''' </summary>
    Private Sub DrawSelectionBox()

        Dim Dg As Graphics                       'Bitmap has to be defined as a graphics element in VB.net to change the values
        Dim SelectionBoxPen As Pen
        Dim UpperLeftAdjustment As Point
        Dim Width As Single
        Dim Height As Single

        Dg = Graphics.FromImage(GeometryDisplayBox.Image)
        SelectionBoxPen = New Pen(Color.Gray, 1)
        SelectionBoxPen.DashStyle = Drawing2D.DashStyle.Dash

        'Draw selection box graphically, in pixels
        If MouseCurrentLocation <> MouseStartLocation Then

            ' DrawRectangle needs a positive width and height, so a drag up or left is normalized
            ' below: the current point becomes the corner and the sign is flipped. A drag from
            ' (50, 80) to (20, 100) gives a box at x 20 with width 30, and at y 80 with height 20.
            Width = MouseCurrentLocation.X - MouseStartLocation.X
            Height = MouseCurrentLocation.Y - MouseStartLocation.Y

            'Adjust the upper left corner of the selection box if the height of width is negative
            If Height < 0 Then

                UpperLeftAdjustment.Y = MouseCurrentLocation.Y
                Height = -1 * Height

            Else

                UpperLeftAdjustment.Y = MouseStartLocation.Y

            End If

            If Width < 0 Then

                UpperLeftAdjustment.X = MouseCurrentLocation.X
                Width = -1 * Width

            Else

                UpperLeftAdjustment.X = MouseStartLocation.X

            End If

            Dg.DrawRectangle(SelectionBoxPen, UpperLeftAdjustment.X, UpperLeftAdjustment.Y, Width, Height)

        End If

        SelectionBoxPen.Dispose()
        Dg.Dispose()

    End Sub

    ''' <summary>
    ''' Rebuilds the whole picture in a fixed order. Scale comes first, since every routine below
    ''' reads ScaleDivide. The drag rectangle comes next so later shapes draw over it, then the
    ''' driver, then the rear and front trees. Finally Invalidate makes the picture box repaint from
    ''' the changed bitmap.
    ''' </summary>
    Private Sub DrawElement()

        'Width originally set to 1000 (1000 mm length of graph)
        If SettingsEdit.GeometryScale > 0 Then
            ' A GeometryScale of 4 gives 250 pixels per model unit; a zero or negative scale falls
            ' back to that same 250.
            ScaleDivide = 1000 / SettingsEdit.GeometryScale
        Else
            ScaleDivide = 250
        End If

        'Draw box using mouse coordinates
        If MouseButtonPressed = Windows.Forms.MouseButtons.Left Then

            DrawSelectionBox()

        End If
        DrawDriver()

        'Draw Rear Enclosure
        If SettingsEdit.ShowRear Then
            For Each n As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                DrawElementRecursive(n, TLGeometryEdit.RearEnclosure)
            Next
        End If

        'Draw Front Enclosure
        If SettingsEdit.ShowFront Then
            For Each n As TreeNode In TLGeometryEdit.FrontEnclosure.Nodes
                DrawElementRecursive(n, TLGeometryEdit.FrontEnclosure)
            Next
        End If

        GeometryDisplayBox.Invalidate()

    End Sub

    ''' <summary>
    ''' Draws one element, then frees its drawing objects and draws each of its children by
    ''' recursion, so a child is painted over its parent. The element is a strip along its angle
    ''' from the start point returned by NewGetPosition. Its half-height on each side is half its
    ''' area divided by TLGeometryEdit.Width. It is filled with a translucent gray set by stuffing
    ''' density, then end walls and, when selected, handles are added.
    ''' </summary>
    Private Sub DrawElementRecursive(ByVal Node As TreeNode, ByVal Tree As TreeNode)

        Dim Angle As Double
        Dim EndPen As Pen
        Dim Dg As Graphics                       'Bitmap has to be defined as a graphics element in VB.net to change the values
        Dim OriginPosition As PointF
        Dim ExteriorPositionFC As PointF
        Dim StartTop As PointF
        Dim StartBottom As PointF
        Dim EndBottom As PointF
        Dim EndTop As PointF
        Dim SegmentStartTop As PointF
        Dim SegmentStartBottom As PointF
        Dim SegmentEndBottom As PointF
        Dim SegmentEndTop As PointF
        Dim ElementPen As Pen
        Dim ShapePoints As PointF()
        Dim Shade As Double
        Dim StartPen As Pen
        Dim ElementArray As String()            'Array used to search the tree
        Dim DampingBrush As SolidBrush
        Dim AreaStart As Double
        Dim AreaEnd As Double
        Dim SegmentStart As Double
        Dim SegmentEnd As Double
        Dim Counter As Integer
        Dim SelectionBoxStart As PointF
        Dim AngleHandle As PointF
        Dim LengthHandle As PointF
        Dim StartWidthHandle As PointF
        Dim EndWidthHandle As PointF

        Dg = Graphics.FromImage(GeometryDisplayBox.Image)

        Dim ElementShape As New Pen(Color.Red, 1)
        ElementShape.DashStyle = Drawing2D.DashStyle.Dash

        'Brush pens for the selection box
        Dim SelectionBoxPen As New Pen(Color.Gray, 1)
        SelectionBoxPen.DashStyle = Drawing2D.DashStyle.Dot

        'Set the origin point to be drawn from based on the trans line origin
        OriginPosition.X = SettingsEdit.GeometryPanRight / ScaleDivide
        OriginPosition.Y = SettingsEdit.GeometryPanUp / ScaleDivide

        ElementPen = New Pen(Color.Black, 1)

        ' The first part of the node's dotted tree path tells which enclosure it belongs to.
        ' Anything not named "Rear" is treated as front and placed relative to the driver.
        ElementArray = Split(GetTreeString(Node), ".")

        'Front elements are drawn from the driver's position
        If ElementArray(0) = "Rear" Then
            ElementPen.Color = Color.Black
        Else
            ElementPen.Color = Color.Green
            ' DriverPosition returns pixels, so it is divided back into model units to match the
            ' other terms. They are multiplied by ScaleDivide again when drawn.
            OriginPosition = DriverPosition(1)
            OriginPosition.X = OriginPosition.X / ScaleDivide
            OriginPosition.Y = OriginPosition.Y / ScaleDivide
        End If

        'If the node is the selected node, highlight by changing the element pen color to blue
        If Not IsNothing(SelectedNode) Then
            If GetTreeString(Node) = GetTreeString(SelectedNode) Then
                ElementPen.Color = Color.Blue
            Else
                If ElementArray(0) = "Rear" Then
                    ElementPen.Color = Color.Black
                Else
                    ElementPen.Color = Color.Green
                End If
            End If
        End If

        ExteriorPositionFC = NewGetPosition(Node, TLGeometryEdit)
        Angle = CType(Node.Tag, TLElement).Angle

        ' Start and end corners sit half the section height either side of the centreline, along
        ' the perpendicular (sin, -cos of the angle). With StartArea 0.01, Width 0.1 and angle 0,
        ' the height is 0.1: StartTop has y + 0.05 and StartBottom y - 0.05, both at the start's
        ' x. The end corners add Length along (cos, sin).
        StartTop.X = OriginPosition.X + (ExteriorPositionFC.X - 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
        StartTop.Y = OriginPosition.Y + (ExteriorPositionFC.Y + 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
        StartBottom.X = OriginPosition.X + (ExteriorPositionFC.X + 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
        StartBottom.Y = OriginPosition.Y + (ExteriorPositionFC.Y - 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
        EndBottom.X = OriginPosition.X + (ExteriorPositionFC.X + CType(Node.Tag, TLElement).Length * Math.Cos(Deg2Rad(Angle)) + 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
        EndBottom.Y = OriginPosition.Y + (ExteriorPositionFC.Y + CType(Node.Tag, TLElement).Length * Math.Sin(Deg2Rad(Angle)) - 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
        EndTop.X = OriginPosition.X + (ExteriorPositionFC.X + CType(Node.Tag, TLElement).Length * Math.Cos(Deg2Rad(Angle)) - 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
        EndTop.Y = OriginPosition.Y + (ExteriorPositionFC.Y + CType(Node.Tag, TLElement).Length * Math.Sin(Deg2Rad(Angle)) + 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))

        'Define an array to hold the points for the filled perimeter
        ' Taper kinds 2, 3 and 4 are sampled at 100 points along the length through the element's
        ' indexer. Every other kind is drawn as a straight-sided quadrilateral from its start and
        ' end areas.
        If CType(Node.Tag, TLElement).Taper = 2 Or CType(Node.Tag, TLElement).Taper = 3 Or CType(Node.Tag, TLElement).Taper = 4 Then

            ' The 202 points are laid out as follows. Indices 0 to 99 hold the start of each
            ' bottom segment, and 100 and 101 hold the two end corners. Indices 201 down to 102
            ' hold the start of each top segment. The polygon therefore runs out along the bottom,
            ' across the end and back along the top in order.
            ShapePoints = New PointF(201) {}

            For Counter = 0 To 99

                ' Each of the 100 segments spans Length/100. The element's indexer gives the area
                ' at that distance, so the outline follows the taper rather than only the start
                ' and end values.
                SegmentStart = Counter * (CType(Node.Tag, TLElement).Length / 100)
                SegmentEnd = (Counter + 1) * (CType(Node.Tag, TLElement).Length / 100)
                AreaStart = CType(Node.Tag, TLElement)(SegmentStart)
                AreaEnd = CType(Node.Tag, TLElement)(SegmentEnd)

                SegmentStartTop.X = OriginPosition.X + (ExteriorPositionFC.X + SegmentStart * Math.Cos(Deg2Rad(Angle)) - 0.5 * (AreaStart / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
                SegmentStartTop.Y = OriginPosition.Y + (ExteriorPositionFC.Y + SegmentStart * Math.Sin(Deg2Rad(Angle)) + 0.5 * (AreaStart / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
                SegmentStartBottom.X = OriginPosition.X + (ExteriorPositionFC.X + SegmentStart * Math.Cos(Deg2Rad(Angle)) + 0.5 * (AreaStart / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
                SegmentStartBottom.Y = OriginPosition.Y + (ExteriorPositionFC.Y + SegmentStart * Math.Sin(Deg2Rad(Angle)) - 0.5 * (AreaStart / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
                SegmentEndBottom.X = OriginPosition.X + (ExteriorPositionFC.X + SegmentEnd * Math.Cos(Deg2Rad(Angle)) + 0.5 * (AreaEnd / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
                SegmentEndBottom.Y = OriginPosition.Y + (ExteriorPositionFC.Y + SegmentEnd * Math.Sin(Deg2Rad(Angle)) - 0.5 * (AreaEnd / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))
                SegmentEndTop.X = OriginPosition.X + (ExteriorPositionFC.X + SegmentEnd * Math.Cos(Deg2Rad(Angle)) - 0.5 * (AreaEnd / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle)))
                SegmentEndTop.Y = OriginPosition.Y + (ExteriorPositionFC.Y + SegmentEnd * Math.Sin(Deg2Rad(Angle)) + 0.5 * (AreaEnd / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle)))

                ShapePoints(Counter).X = SegmentStartBottom.X * ScaleDivide
                ShapePoints(Counter).Y = SegmentStartBottom.Y * ScaleDivide
                ShapePoints(201 - Counter).X = SegmentStartTop.X * ScaleDivide
                ShapePoints(201 - Counter).Y = SegmentStartTop.Y * ScaleDivide

                If Counter = 99 Then
                    ShapePoints(100).X = SegmentEndBottom.X * ScaleDivide
                    ShapePoints(100).Y = SegmentEndBottom.Y * ScaleDivide
                    ShapePoints(101).X = SegmentEndTop.X * ScaleDivide
                    ShapePoints(101).Y = SegmentEndTop.Y * ScaleDivide
                End If

                Dg.DrawLine(ElementPen, SegmentStartBottom.X * ScaleDivide, SegmentStartBottom.Y * ScaleDivide, SegmentEndBottom.X * ScaleDivide, SegmentEndBottom.Y * ScaleDivide)
                Dg.DrawLine(ElementPen, SegmentStartTop.X * ScaleDivide, SegmentStartTop.Y * ScaleDivide, SegmentEndTop.X * ScaleDivide, SegmentEndTop.Y * ScaleDivide)

            Next Counter

        Else

            ' The corner order start top, start bottom, end bottom, end top traces the outline in
            ' order, so the filled polygon does not fold over itself.
            ShapePoints = New PointF(3) {}

            ShapePoints(0).X = StartTop.X * ScaleDivide
            ShapePoints(0).Y = StartTop.Y * ScaleDivide
            ShapePoints(1).X = StartBottom.X * ScaleDivide
            ShapePoints(1).Y = StartBottom.Y * ScaleDivide
            ShapePoints(2).X = EndBottom.X * ScaleDivide
            ShapePoints(2).Y = EndBottom.Y * ScaleDivide
            ShapePoints(3).X = EndTop.X * ScaleDivide
            ShapePoints(3).Y = EndTop.Y * ScaleDivide

            ' Only the two long sides are drawn here; the end walls are drawn afterward, with pens
            ' chosen by the element's place in the tree.
            Dg.DrawLine(ElementPen, StartBottom.X * ScaleDivide, StartBottom.Y * ScaleDivide, EndBottom.X * ScaleDivide, EndBottom.Y * ScaleDivide)
            Dg.DrawLine(ElementPen, StartTop.X * ScaleDivide, StartTop.Y * ScaleDivide, EndTop.X * ScaleDivide, EndTop.Y * ScaleDivide)

        End If

        'Create a brush for the damping material, shaded by the stuffing density
        DampingBrush = New SolidBrush(Color.Black)

        ' Density is scaled so that 0 gives white and 1.5 gives mid gray (127.5, which CInt rounds
        ' to 128). Any density of 3 or more gives black. Alpha 100 keeps overlapping shapes and
        ' the driver visible through the fill.
        Shade = CType(Node.Tag, TLElement).StuffingDensity / 3
        If Shade > 1 Then Shade = 1
        Shade = (1 - Shade) * 255

        DampingBrush.Color = Color.FromArgb(100, CInt(Shade), CInt(Shade), CInt(Shade))
        Dg.FillPolygon(DampingBrush, ShapePoints)

        'Define the pen to draw the end of the element
        EndPen = ElementShape

        ' The last element of a branch gets a solid end wall when closed and no visible end when
        ' open, drawn with a transparent pen because a pen of width 0 still draws one pixel. A
        ' dark orange end marks a join with a sibling that ElementMergeBoolSibling accepts.
        If Node.Index = Node.Parent.Nodes.Count - 1 Then
            If CType(Node.Tag, TLElement).OpenEnd Then
                ' Pens.Transparent and Pens.DarkOrange are shared system pens, so they are not
                ' disposed below; only the pens created in this method are.
                EndPen = Pens.Transparent
            Else
                EndPen = ElementPen
            End If
        Else
            ' For an element that is not last, the end keeps the dashed red pen unless the next
            ' sibling passes ElementMergeBoolSibling.
            If Not IsNothing(Node.NextNode) Then
                If ElementMergeBoolSibling(CType(Node.Tag, TLElement), CType(Node.NextNode.Tag, TLElement)) Then
                    EndPen = Pens.DarkOrange
                End If
            End If
        End If

        Dg.DrawLine(EndPen, EndTop.X * ScaleDivide, EndTop.Y * ScaleDivide, EndBottom.X * ScaleDivide, EndBottom.Y * ScaleDivide)

        'Define the pen to draw the start of the element
        StartPen = ElementShape

        ' The start wall is solid only for a level-1 node that is first among its siblings and has
        ' no children. Other starts are dashed red, or dark orange when the previous sibling
        ' passes the same merge test, matching the end it meets.
        If Node.Level = 1 And Node.Index = 0 And Node.Nodes.Count = 0 Then
            StartPen = ElementPen
        Else
            If Not IsNothing(Node.PrevNode) Then
                If ElementMergeBoolSibling(CType(Node.PrevNode.Tag, TLElement), CType(Node.Tag, TLElement)) Then
                    StartPen = Pens.DarkOrange
                End If
            End If
        End If

        Dg.DrawLine(StartPen, StartTop.X * ScaleDivide, StartTop.Y * ScaleDivide, StartBottom.X * ScaleDivide, StartBottom.Y * ScaleDivide)

        'Draw the handles of the selected node
        If Not IsNothing(SelectedNode) Then

            ' Handles are in pixels. The angle handle is a red dot a fixed 25 pixels along the
            ' element's direction at any zoom, and the length handle sits at the end of the
            ' centreline. The two width handles sit at StartBottom and EndBottom.
            If GetTreeString(Node) = GetTreeString(SelectedNode) Then

                'Length selection box start
                SelectionBoxStart.X = ScaleDivide * (OriginPosition.X + ExteriorPositionFC.X)
                SelectionBoxStart.Y = ScaleDivide * (OriginPosition.Y + ExteriorPositionFC.Y)

                'Angle handle
                AngleHandle.X = SelectionBoxStart.X + CSng(25 * Math.Cos(Deg2Rad(Angle)))
                AngleHandle.Y = SelectionBoxStart.Y + CSng(25 * Math.Sin(Deg2Rad(Angle)))
                Dg.DrawLine(SelectionBoxPen, SelectionBoxStart, AngleHandle)
                Dg.FillEllipse(Brushes.Red, AngleHandle.X - HandleSize, AngleHandle.Y - HandleSize, HandleSize * 2, HandleSize * 2)

                'Length resize handle
                LengthHandle.X = ScaleDivide * (OriginPosition.X + ExteriorPositionFC.X + CSng(CType(Node.Tag, TLElement).Length * Math.Cos(Deg2Rad(Angle))))
                LengthHandle.Y = ScaleDivide * (OriginPosition.Y + ExteriorPositionFC.Y + CSng(CType(Node.Tag, TLElement).Length * Math.Sin(Deg2Rad(Angle))))
                Dg.FillRectangle(Brushes.Red, LengthHandle.X - HandleSize, LengthHandle.Y - HandleSize, HandleSize * 2, HandleSize * 2)

                'Start width resize handle
                StartWidthHandle.X = ScaleDivide * (OriginPosition.X + CSng(ExteriorPositionFC.X + 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
                StartWidthHandle.Y = ScaleDivide * (OriginPosition.Y + CSng(ExteriorPositionFC.Y - 0.5 * (CType(Node.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
                Dg.FillRectangle(Brushes.Red, StartWidthHandle.X - HandleSize, StartWidthHandle.Y - HandleSize, HandleSize * 2, HandleSize * 2)

                'End width resize handle
                EndWidthHandle.X = ScaleDivide * (OriginPosition.X + CSng(ExteriorPositionFC.X + CType(Node.Tag, TLElement).Length * Math.Cos(Deg2Rad(Angle)) + 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(Angle))))
                EndWidthHandle.Y = ScaleDivide * (OriginPosition.Y + CSng(ExteriorPositionFC.Y + CType(Node.Tag, TLElement).Length * Math.Sin(Deg2Rad(Angle)) - 0.5 * (CType(Node.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(Angle))))
                Dg.FillRectangle(Brushes.Red, EndWidthHandle.X - HandleSize, EndWidthHandle.Y - HandleSize, HandleSize * 2, HandleSize * 2)

            End If

        End If

        ' Disposal happens before recursing, so only one Graphics on the bitmap is open at a time
        ' rather than one per tree level.
        DampingBrush.Dispose()
        SelectionBoxPen.Dispose()
        ElementPen.Dispose()
        ElementShape.Dispose()
        Dg.Dispose()

        ' Tree is handed down unchanged; each child's enclosure is decided again from its own tree
        ' path.
        For Each ChildNode As TreeNode In Node.Nodes
            DrawElementRecursive(ChildNode, Tree)
        Next

    End Sub

#End Region

    ''' <summary>
    ''' CheckDriverPosition runs before any drawing, and drawing only happens once a rear enclosure
    ''' exists.
    ''' </summary>
    Private Sub UpdateImage()

        CheckDriverPosition()

        ' A new bitmap is made on every redraw and the one it replaces is released. It is skipped
        ' at zero size because Bitmap cannot be created with zero width or height.
        If Not IsNothing(TLGeometryEdit.RearEnclosure) And GeometryDisplayBox.Width > 0 And GeometryDisplayBox.Height > 0 Then
            Dim OldImage As Image = GeometryDisplayBox.Image
            GeometryDisplayBox.Image = New Bitmap(GeometryDisplayBox.Width, GeometryDisplayBox.Height)
            ' The old bitmap is released only after the picture box points at the new one, so the
            ' control never holds a disposed image.
            If Not IsNothing(OldImage) Then OldImage.Dispose()
            DrawElement()
        End If

    End Sub

    ''' <summary>
    ''' Redraws when the form gains focus and when the picture box loses it, so edits made elsewhere
    ''' show in the picture.
    ''' </summary>
    Private Sub GeometryDisplayClass_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        UpdateImage()
    End Sub

    Private Sub GeometryDisplayBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GeometryDisplayBox.LostFocus
        UpdateImage()
    End Sub

    ''' <summary>
    ''' Maps the element's angle to the resize cursor along its length, using 45-degree sectors
    ''' centred on multiples of 45. Opposite directions share a cursor, so 180 gives SizeWE like 0.
    ''' For example 100 degrees lies above 67.5 and at most 112.5, giving SizeNS. Angles at or below
    ''' 22.5, above 337.5, or negative all fall to SizeWE.
    ''' </summary>
    Public Function getLengthCursor(ByVal n As TreeNode) As Cursor

        Dim Angle As Double
        Dim Increment As Double = 45
        Dim CursorAt0 As Cursor
        Dim CursorAt45 As Cursor
        Dim CursorAt90 As Cursor
        Dim CursorAt135 As Cursor

        Angle = CType(n.Tag, TLElement).Angle

        CursorAt0 = Cursors.SizeWE
        CursorAt45 = Cursors.SizeNWSE
        CursorAt90 = Cursors.SizeNS
        CursorAt135 = Cursors.SizeNESW

        If Angle > 0.5 * Increment And Angle <= 1.5 * Increment Then
            Return CursorAt45
        ElseIf Angle > 1.5 * Increment And Angle <= 2.5 * Increment Then
            Return CursorAt90
        ElseIf Angle > 2.5 * Increment And Angle <= 3.5 * Increment Then
            Return CursorAt135
        ElseIf Angle > 3.5 * Increment And Angle <= 4.5 * Increment Then
            Return CursorAt0
        ElseIf Angle > 4.5 * Increment And Angle <= 5.5 * Increment Then
            Return CursorAt45
        ElseIf Angle > 5.5 * Increment And Angle <= 6.5 * Increment Then
            Return CursorAt90
        ElseIf Angle > 6.5 * Increment And Angle <= 7.5 * Increment Then
            Return CursorAt135
        Else
            Return CursorAt0
        End If

    End Function

    ''' <summary>
    ''' Uses the same sectors as getLengthCursor, but each cursor is turned by 90 degrees, since
    ''' widening an element moves across its axis. Angle 0 gives SizeNS and 90 gives SizeWE.
    ''' </summary>
    Public Function getAreaCursor(ByVal n As TreeNode) As Cursor

        Dim Angle As Double
        Dim Increment As Double = 45
        Dim CursorAt0 As Cursor
        Dim CursorAt45 As Cursor
        Dim CursorAt90 As Cursor
        Dim CursorAt135 As Cursor

        Angle = CType(n.Tag, TLElement).Angle

        CursorAt0 = Cursors.SizeNS
        CursorAt45 = Cursors.SizeNESW
        CursorAt90 = Cursors.SizeWE
        CursorAt135 = Cursors.SizeNWSE

        If Angle > 0.5 * Increment And Angle <= 1.5 * Increment Then
            Return CursorAt45
        ElseIf Angle > 1.5 * Increment And Angle <= 2.5 * Increment Then
            Return CursorAt90
        ElseIf Angle > 2.5 * Increment And Angle <= 3.5 * Increment Then
            Return CursorAt135
        ElseIf Angle > 3.5 * Increment And Angle <= 4.5 * Increment Then
            Return CursorAt0
        ElseIf Angle > 4.5 * Increment And Angle <= 5.5 * Increment Then
            Return CursorAt45
        ElseIf Angle > 5.5 * Increment And Angle <= 6.5 * Increment Then
            Return CursorAt90
        ElseIf Angle > 6.5 * Increment And Angle <= 7.5 * Increment Then
            Return CursorAt135
        Else
            Return CursorAt0
        End If

    End Function

    ''' <summary>
    ''' Uses 90-degree sectors centred on multiples of 90. Angles above 45 up to 135, and above 225
    ''' up to 315, give HSplit. All others, including negative angles and those above 315, give
    ''' VSplit.
    ''' </summary>
    Public Function getSplitCursor(ByVal n As TreeNode) As Cursor

        Dim Angle As Double
        Dim Increment As Double = 90
        Dim CursorAt0 As Cursor
        Dim CursorAt90 As Cursor

        Angle = CType(n.Tag, TLElement).Angle

        CursorAt0 = Cursors.VSplit
        CursorAt90 = Cursors.HSplit

        If Angle > 0.5 * Increment And Angle <= 1.5 * Increment Then
            Return CursorAt90
        ElseIf Angle > 1.5 * Increment And Angle <= 2.5 * Increment Then
            Return CursorAt0
        ElseIf Angle > 2.5 * Increment And Angle <= 3.5 * Increment Then
            Return CursorAt90
        Else
            Return CursorAt0
        End If

    End Function

End Class
