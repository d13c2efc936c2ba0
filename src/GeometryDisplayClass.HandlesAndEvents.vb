' Mouse interaction with the drawn geometry. CheckHandleLocation hit-tests the mouse against the
' handles of the selected tree node's element, then against the driver and tap positions, and
' records any hit in HandleInfo. MoveSplit moves the boundary between a node's element and its
' next sibling to follow the mouse, snaps it to display precision, keeps the pair's combined
' length fixed, recomputes their areas and redraws. Both methods share the same coordinate rule:
' pixel position = ScaleDivide * (Origin + element position), with Origin taken from the pan
' settings or from the first driver. SendValues and SendSettings push edited data out through
' events.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    'Also, drawing scale can be different from display scale

    Private Sub MoveSplit(ByVal FirstElement As TreeNode, ByVal MouseCoords As PointF, ByVal OrigFirst As TLElement, ByVal OrigSecond As TLElement)
        'Find the split between two elements, move it with the 'MouseCoords' and keep track of the new lenghts.

        If IsNothing(FirstElement) Or IsNothing(FirstElement.NextNode) Then
            'Something went wrong
        Else
            ' Dividing the pan by ScaleDivide lets the later products ScaleDivide * (Origin +
            ' StartPoint) land in the same pixel coordinates as MouseCoords.
            Dim Origin As PointF
            Origin.X = SettingsEdit.GeometryPanRight / ScaleDivide 'Convert from Scale to pixels
            Origin.Y = SettingsEdit.GeometryPanUp / ScaleDivide
            ' The text before the first dot of the node's tree path selects the branch. Front
            ' elements are placed from DriverPosition(1) instead of the pan offset.
            If Split(GetTreeString(FirstElement), ".")(0) = "Front" Then 'Front elements start at the driver
                Origin = DriverPosition(1)
                Origin.X = Origin.X / ScaleDivide
                Origin.Y = Origin.Y / ScaleDivide
            End If
            ' StartPoint is where the first element begins, relative to Origin, in Scale units.
            Dim StartPoint As PointF = NewGetPosition(FirstElement, TLGeometryEdit)
            'NewGetPosition uses Scale (in)
            Dim SplitAngleNew As Double 'In degrees
            Dim NewDistance As Double 'In Scale
            ' Math.Atan returns only -90 to 90 degrees, so the two corrections below map the
            ' result into 0 to 360. Example: dx = -10, dy = 10 gives Atan(-1) = -45, and dx < 0
            ' adds 180 to give 135. With dx = 10, dy = -10 the result is -45, and 360 is added to
            ' give 315. If dx is 0, the double division gives an infinite ratio and Atan returns
            ' ±90.
            SplitAngleNew = Rad2Deg(Math.Atan((MouseCoords.Y - ScaleDivide * (Origin.Y + StartPoint.Y)) / (MouseCoords.X - ScaleDivide * (Origin.X + StartPoint.X)))) 'Unit circleangle, so mirrored in the x-axis
            If MouseCoords.X - ScaleDivide * (Origin.X + StartPoint.X) < 0 Then 'These functions only work in the first two quadrants (i).
                SplitAngleNew = SplitAngleNew + 180
            ElseIf MouseCoords.Y - ScaleDivide * (Origin.Y + StartPoint.Y) < 0 Then 'Quadrant 3 and 4.
                SplitAngleNew = SplitAngleNew + 360
            End If
            ' The straight pixel distance from the element start to the mouse is divided by
            ' ScaleDivide to return it to Scale units.
            NewDistance = Math.Sqrt((MouseCoords.X - ScaleDivide * (Origin.X + StartPoint.X)) ^ 2 + (MouseCoords.Y - ScaleDivide * (Origin.Y + StartPoint.Y)) ^ 2) / ScaleDivide
            Dim SplitAnglePrevious As Double
            ' This is the angle between the mouse direction and the first element's axis.
            SplitAnglePrevious = SplitAngleNew - CType(FirstElement.Tag, TLElement).Angle 'get the additional angle

            'Adjust the length of the first element.
            Dim LengthDisplayNew As Double 'In display units
            ' Only the component along the element's axis counts. Example: NewDistance 10 at 60
            ' degrees off axis gives 10 * cos 60 = 5. A mouse behind the start gives a negative
            ' length, which the clamp below raises.
            LengthDisplayNew = NewDistance * Math.Cos(Deg2Rad(SplitAnglePrevious))
            'Split distance on the projection of the first element

            LengthDisplayNew = ConvertLength(1, SettingsEdit.DisplayLengthUnit, LengthDisplayNew)

            Dim RoundingAccuracy As Double
            ' This is the snapping step: precision 2 gives 100 / 100 = 1, precision 3 gives 0.1,
            ' and precision 0 gives 100.
            RoundingAccuracy = 100 / 10 ^ SettingsEdit.DisplayLengthPrecision

            ' Snaps to a multiple of the step, for example 12.4 becomes 12 with a step of 1.
            ' Math.Round with no mode rounds midpoints to even, so 12.5 also becomes 12.
            LengthDisplayNew = Math.Round(LengthDisplayNew / RoundingAccuracy, 0) * RoundingAccuracy

            ' The clamps keep at least one step in each element. They use OrigFirst and
            ' OrigSecond, so the allowed range stays the one from the start of the drag however
            ' many moves occur. Example: originals 30 and 20 with step 1 allow 1 to 49.
            If LengthDisplayNew < RoundingAccuracy Then LengthDisplayNew = RoundingAccuracy 'Prevent splits outside the TL
            If LengthDisplayNew > ConvertLength(1, SettingsEdit.DisplayLengthUnit, OrigFirst.Length) + _
            ConvertLength(1, SettingsEdit.DisplayLengthUnit, OrigSecond.Length) - RoundingAccuracy Then
                LengthDisplayNew = ConvertLength(1, SettingsEdit.DisplayLengthUnit, OrigFirst.Length) + _
            ConvertLength(1, SettingsEdit.DisplayLengthUnit, OrigSecond.Length) - RoundingAccuracy
            End If


            Dim SplitDistanceNew As Double 'In Scale
            ' The snapped display length is converted back to unit 1 so it can be compared with
            ' and stored in the element.
            SplitDistanceNew = ConvertLength(SettingsEdit.DisplayLengthUnit, 1, LengthDisplayNew)

            Dim FirstNodeTL As TLElement
            FirstNodeTL = CType(FirstElement.Tag, TLElement)

            ' Nothing is stored or redrawn while the snapped length stays the same, so small mouse
            ' moves inside one step do no work.
            If SplitDistanceNew <> FirstNodeTL.Length Then 'Length has changed
                FirstNodeTL.Length = SplitDistanceNew
                ' The first element keeps its original start area. Its end area is re-evaluated by
                ' PipeArea from the original areas and length at the new length, using the
                ' element's Taper and HypExpT.
                FirstNodeTL.EndArea = PipeArea(OrigFirst.StartArea, OrigFirst.EndArea, OrigFirst.Length, FirstNodeTL.Length, FirstNodeTL.Taper, FirstNodeTL.HypExpT)
                FirstNodeTL.StartArea = OrigFirst.StartArea
                FirstElement.Tag = FirstNodeTL

                Dim SecondNodeTL As TLElement
                SecondNodeTL = CType(FirstElement.NextNode.Tag, TLElement)
                ' The second element absorbs the difference, so the sum stays constant: 30 + 20
                ' with the first at 35 leaves 15. Its start area is computed with the end and
                ' start areas swapped, measuring the profile from its fixed far end.
                SecondNodeTL.Length = OrigSecond.Length + OrigFirst.Length - FirstNodeTL.Length
                SecondNodeTL.StartArea = PipeArea(OrigSecond.EndArea, OrigSecond.StartArea, OrigSecond.Length, SecondNodeTL.Length, SecondNodeTL.Taper, SecondNodeTL.HypExpT)
                SecondNodeTL.EndArea = OrigSecond.EndArea
                FirstElement.NextNode.Tag = SecondNodeTL
                ' The split ratio is first / (first + second), rounded to two places: 35 / 50
                ' gives 0.7.
                ToolStripStatusLabel1.Text = "Length: " & LengthDisplayNew.ToString & " " & _
                    UnitStringLength(SettingsEdit.DisplayLengthUnit) & " Split Ratio: " & _
                    Math.Round(FirstNodeTL.Length / (FirstNodeTL.Length + SecondNodeTL.Length), 2)
                UpdateImage()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Handle positions are built in pixel space and compared with Mouse. HandleInfo.OnHandle and
    ''' HandleType are set only on a hit and never cleared in this method. Element handles are
    ''' tested only when SelectedNode is set, but the driver checks always run.
    ''' </summary>
    Private Sub CheckHandleLocation(ByVal Mouse As PointF) 'check if mouse is on a handle, points are in Scale coordinates
        'Also check for drivers
        Dim Origin As PointF
        Origin.X = SettingsEdit.GeometryPanRight / ScaleDivide 'Convert from Scale to pixels
        Origin.Y = SettingsEdit.GeometryPanUp / ScaleDivide
        Dim DriverXY As PointF
        If Not IsNothing(SelectedNode) Then
            ' Same origin rule as in MoveSplit: Front nodes are positioned from the first driver.
            If Split(GetTreeString(SelectedNode), ".")(0) = "Front" Then 'Driver on front.tap
                Origin = DriverPosition(1)
                Origin.X = Origin.X / ScaleDivide  'Convert from Real displayed units, or inch (paper) to pixels to Scale
                Origin.Y = Origin.Y / ScaleDivide

            End If

            Dim StartPoint As PointF = NewGetPosition(SelectedNode, TLGeometryEdit)
            'NewGetPosition uses Scale (in)

            Dim BodyRotateCoord As PointF 'coordinate used to rotate the body
            Dim StartAreaCoord As PointF 'coordinate to change the start area or diameter
            Dim EndAreaCoord As PointF
            Dim LengthCoord As PointF
            ' The rotate handle sits 25 pixel units along the element's axis from its start. That
            ' offset is not multiplied by ScaleDivide, so it does not scale with zoom.
            BodyRotateCoord.X = ScaleDivide * (Origin.X + StartPoint.X) + 25 * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) 'It appears 25 length units is accurate
            BodyRotateCoord.Y = ScaleDivide * (Origin.Y + StartPoint.Y) + 25 * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle))

            ' The length handle is at the element's end point: start + Length along Angle.
            LengthCoord.X = ScaleDivide * (Origin.X + StartPoint.X + CType(SelectedNode.Tag, TLElement).Length * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))  'in pixels
            LengthCoord.Y = ScaleDivide * (Origin.Y + StartPoint.Y + CType(SelectedNode.Tag, TLElement).Length * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            ' The area handles are offset perpendicular to the axis, in direction (sin, -cos), by
            ' half of area / Width, which is the element's half height at that end.
            StartAreaCoord.X = ScaleDivide * (Origin.X + StartPoint.X + 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            StartAreaCoord.Y = ScaleDivide * (Origin.Y + StartPoint.Y - 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            EndAreaCoord.X = ScaleDivide * ((Origin.X + StartPoint.X + CType(SelectedNode.Tag, TLElement).Length * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle))) + 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            EndAreaCoord.Y = ScaleDivide * ((Origin.Y + StartPoint.Y + CType(SelectedNode.Tag, TLElement).Length * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle))) - 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            ' These corners outline a quadrilateral around the element's end. It spans HandleSize
            ' / ScaleDivide either side along the axis and the half height either side across it.
            Dim UpEndPoint As PointF
            Dim UpStartPoint As PointF
            Dim DnStartPoint As PointF
            Dim DnEndPoint As PointF

            'Split handle at the end of the element
            UpStartPoint.X = ScaleDivide * (Origin.X + StartPoint.X + (CType(SelectedNode.Tag, TLElement).Length - HandleSize / ScaleDivide) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            UpStartPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + (CType(SelectedNode.Tag, TLElement).Length - HandleSize / ScaleDivide) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            UpEndPoint.X = ScaleDivide * (Origin.X + StartPoint.X + (CType(SelectedNode.Tag, TLElement).Length + HandleSize / ScaleDivide) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            UpEndPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + (CType(SelectedNode.Tag, TLElement).Length + HandleSize / ScaleDivide) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            DnStartPoint.X = ScaleDivide * (Origin.X + StartPoint.X + (CType(SelectedNode.Tag, TLElement).Length - HandleSize / ScaleDivide) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            DnStartPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + (CType(SelectedNode.Tag, TLElement).Length - HandleSize / ScaleDivide) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            DnEndPoint.X = ScaleDivide * (Origin.X + StartPoint.X + (CType(SelectedNode.Tag, TLElement).Length + HandleSize / ScaleDivide) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            DnEndPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + (CType(SelectedNode.Tag, TLElement).Length + HandleSize / ScaleDivide) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).EndArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            ' PointF is a structure, so the array keeps copies of the corners. Overwriting the
            ' same variables for the start region does not change HandleCoords.
            Dim HandleCoords() As PointF = {UpStartPoint, UpEndPoint, DnEndPoint, DnStartPoint}

            'Split handle at the start of the element
            UpStartPoint.X = ScaleDivide * (Origin.X + StartPoint.X - HandleSize / ScaleDivide * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            UpStartPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y - HandleSize / ScaleDivide * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            UpEndPoint.X = ScaleDivide * (Origin.X + StartPoint.X + HandleSize / ScaleDivide * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            UpEndPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + HandleSize / ScaleDivide * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            DnStartPoint.X = ScaleDivide * (Origin.X + StartPoint.X - HandleSize / ScaleDivide * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            DnStartPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y - HandleSize / ScaleDivide * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            DnEndPoint.X = ScaleDivide * (Origin.X + StartPoint.X + HandleSize / ScaleDivide * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) - 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))
            DnEndPoint.Y = ScaleDivide * (Origin.Y + StartPoint.Y + HandleSize / ScaleDivide * Math.Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)) + 0.5 * (CType(SelectedNode.Tag, TLElement).StartArea / TLGeometryEdit.Width) * Math.Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle)))

            ' Listing the points as up-start, up-end, down-end, down-start traces the outline in
            ' order rather than as a crossed shape, for PointInPolygonNew2D.
            Dim HandleCoords2() As PointF = {UpStartPoint, UpEndPoint, DnEndPoint, DnStartPoint}

            'check if it is on the handle
            If Mouse.X > LengthCoord.X - HandleSize And Mouse.X < LengthCoord.X + HandleSize _
            And Mouse.Y > LengthCoord.Y - HandleSize And Mouse.Y < LengthCoord.Y + HandleSize Then
                HandleInfo.OnHandle = True
                HandleInfo.HandleType = HandleType.Length
            ElseIf _
                Mouse.X > BodyRotateCoord.X - HandleSize And Mouse.X < BodyRotateCoord.X + HandleSize _
                And Mouse.Y > BodyRotateCoord.Y - HandleSize And Mouse.Y < BodyRotateCoord.Y + HandleSize Then
                HandleInfo.OnHandle = True
                HandleInfo.HandleType = HandleType.Rotate
            ElseIf Mouse.X > StartAreaCoord.X - HandleSize And Mouse.X < StartAreaCoord.X + HandleSize _
                And Mouse.Y > StartAreaCoord.Y - HandleSize And Mouse.Y < StartAreaCoord.Y + HandleSize Then
                HandleInfo.OnHandle = True
                HandleInfo.HandleType = HandleType.StartArea
            ElseIf Mouse.X > EndAreaCoord.X - HandleSize And Mouse.X < EndAreaCoord.X + HandleSize _
                And Mouse.Y > EndAreaCoord.Y - HandleSize And Mouse.Y < EndAreaCoord.Y + HandleSize Then
                HandleInfo.OnHandle = True
                HandleInfo.HandleType = HandleType.EndArea
            ElseIf PointInPolygonNew2D(HandleCoords, Mouse) Then
                ' A hit in the end region counts only if a next sibling exists and
                ' ElementMergeBoolSibling accepts the pair. If either condition fails, nothing is
                ' recorded and the start region is not tested.
                If Not IsNothing(SelectedNode.NextNode) Then
                    If ElementMergeBoolSibling(CType(SelectedNode.Tag, TLElement), CType(SelectedNode.NextNode.Tag, TLElement)) Then
                        HandleInfo.OnHandle = True
                        HandleInfo.HandleType = HandleType.SplitRight
                    End If
                End If

            ElseIf PointInPolygonNew2D(HandleCoords2, Mouse) Then
                If Not IsNothing(SelectedNode.PrevNode) Then

                    ' The pair is passed as previous then current, so ElementMergeBoolSibling
                    ' always receives siblings in tree order, as in the SplitRight test.
                    If ElementMergeBoolSibling(CType(SelectedNode.PrevNode.Tag, TLElement), CType(SelectedNode.Tag, TLElement)) Then
                        HandleInfo.OnHandle = True
                        HandleInfo.HandleType = HandleType.SplitLeft
                    End If
                End If

            End If
        End If

        'Check Driver
        DriverXY = DriverPosition(1)
        ' DriverPosition is compared with the mouse directly, without Origin or ScaleDivide. A hit
        ' overwrites any element handle type found above.
        If Mouse.X > DriverXY.X - HandleSize And Mouse.X < DriverXY.X + HandleSize _
                    And Mouse.Y > DriverXY.Y - HandleSize And Mouse.Y < DriverXY.Y + HandleSize Then
            HandleInfo.OnHandle = True
            HandleInfo.HandleType = HandleType.Driver
        End If
        ' The tap check runs last, so a tap hit overrides a driver hit at the same spot.
        If DriverSetupEdit.Tapped Then
            'This code only works for single/back to back taps (not dual)
            DriverXY = DriverPosition(2)
            If Mouse.X > DriverXY.X - HandleSize And Mouse.X < DriverXY.X + HandleSize _
                        And Mouse.Y > DriverXY.Y - HandleSize And Mouse.Y < DriverXY.Y + HandleSize Then
                HandleInfo.OnHandle = True
                HandleInfo.HandleType = HandleType.Tap
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the model and element forms first, then raises TLParameterUpdated carrying the
    ''' current geometry and driver setup.
    ''' </summary>
    Private Sub SendValues()
        UpdateModelForm()
        UpdateElementForm()

        Dim TLParameterEvent As _
          New TLParameterUpdatedEventArgs(TLGeometryEdit, DriverSetupEdit)
        RaiseEvent TLParameterUpdated(Me, TLParameterEvent)
    End Sub

    Private Sub SendSettings()
        ' Raises SettingsUpdated with the edited settings object.
        Dim SettingsEvent As New SettingsUpdatedEventArgs(SettingsEdit)
        RaiseEvent SettingsUpdated(Me, SettingsEvent)
    End Sub

End Class
