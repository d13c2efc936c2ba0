Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form

    Private Sub GeometryDisplayBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GeometryDisplayBox.MouseMove

        ' Set on every move, before any branch, so it is true even when no handle is hit or
        ' dragged.
        MouseHasMoved = True
        Dim MouseCurrentLocationS As PointF = e.Location
        Dim Origin As PointF
        Dim EleOffset As PointF
        Dim AngleShift As Double
        Dim LengthShift As Double
        Dim AreaShift As Double
        Dim NewLength As Double
        Dim NewArea As Double
        Dim OppAngle As Double
        Dim CurAngle As Double
        Dim ThisElement As TLElement
        Dim NextElement As TLElement
        Dim PrevElement As TLElement
        Dim ChildElement As TLElement
        Dim ParentElement As TLElement
        Dim AngleRes As Double
        Dim LengthRes As Double
        Dim AreaRes As Double
        Dim CurAngle2 As Double
        Dim OppAngle2 As Double
        Dim ShiftLength As Double
        Dim LengthTotal As Double
        Dim MouseDist As Double
        Dim HalfHeight As Double
        Dim Area As Double

        ' Screen pixel = ScaleDivide * (Origin + model offset), so the pixel pan is divided down
        ' to model units; e.g. a pan of 200 px at ScaleDivide 100 gives an origin of 2.
        Origin.X = SettingsEdit.GeometryPanRight / ScaleDivide
        Origin.Y = SettingsEdit.GeometryPanUp / ScaleDivide

        If Not IsNothing(SelectedNode) Then
            ' EleOffset is the selected element's start point in model units; every handle below
            ' measures the mouse relative to ScaleDivide * (Origin + EleOffset).
            EleOffset = NewGetPosition(SelectedNode, TLGeometryEdit)

            ' Elements whose tree path starts with "Front" are drawn from DriverPosition(1)
            ' instead of the pan origin, so that point replaces Origin after the same division by
            ' ScaleDivide.
            If Split(GetTreeString(SelectedNode), ".")(0) = "Front" Then
                Origin = DriverPosition(1)
                Origin.X = Origin.X / ScaleDivide
                Origin.Y = Origin.Y / ScaleDivide
            End If
        End If

        If HandleInfo.Dragging = True Then
            Select Case HandleInfo.HandleType
                Case HandleType.Rotate
                    GeometryDisplayBox.Cursor = Cursors.Hand
                    ' Atan only returns -90..90, so the sign checks below move the angle into
                    ' 0..360; e.g. dx = -10, dy = 10 gives -45 then 135, and dx = 10, dy = -10
                    ' gives -45 then 315. Screen Y grows downward, so angles increase clockwise on
                    ' screen, and dx = 0 divides to ±Infinity, giving ±90.
                    AngleShift = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) / (MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)))))
                    If MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X)) < 0 Then
                        AngleShift += 180

                    ElseIf MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y)) < 0 Then
                        AngleShift += 360

                    End If
                    ThisElement = SelectedNode.Tag
                    ' Snap step is 100 / 10^precision, so precision 2 gives 1 degree and precision
                    ' 3 gives 0.1 degree.
                    AngleRes = 100 / 10 ^ SettingsEdit.DisplayAnglePrecision
                    ' Math.Round with no mode rounds halves to even, so 2.5 steps snaps to 2
                    ' steps, not 3.
                    AngleShift = Round(AngleShift / AngleRes, 0) * AngleRes
                    ' Writing and redrawing only when the snapped angle changes keeps small mouse
                    ' jitter inside one step from redrawing.
                    If AngleShift <> ThisElement.Angle Then
                        ThisElement.Angle = AngleShift
                        SelectedNode.Tag = ThisElement
                        ToolStripStatusLabel1.Text = "Angle: " & AngleShift.ToString & " Deg"
                        UpdateImage()
                    End If
                Case HandleType.Driver
                    ' Driver and tap positions are measured along the rear enclosure, which is
                    ' placed from the pan origin, so any Front override set above is discarded
                    ' here.
                    Origin.X = SettingsEdit.GeometryPanRight / ScaleDivide
                    Origin.Y = SettingsEdit.GeometryPanUp / ScaleDivide
                    LengthShift = 0
                    OppAngle = 0
                    ' Walks the rear elements with a running start length to find the element
                    ' holding the driver. Both ends are inclusive and the loop does not stop, so a
                    ' position exactly on a joint matches the later element; e.g. lengths 10 and
                    ' 20 with position 10 pick the second element with ShiftLength 0.
                    For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                        If DriverSetupEdit.DriverPosition >= LengthShift And DriverSetupEdit.DriverPosition <= LengthShift + CType(RearNode.Tag, TLElement).Length Then
                            EleOffset = NewGetPosition(RearNode, TLGeometryEdit)
                            OppAngle = CType(RearNode.Tag, TLElement).Angle
                            ShiftLength = DriverSetupEdit.DriverPosition - LengthShift
                            GeometryDisplayBox.Cursor = getLengthCursor(RearNode)
                        End If
                        LengthShift += CType(RearNode.Tag, TLElement).Length
                    Next
                    ' Angle of the mouse measured from the start of the element that holds the
                    ' driver, with the same quadrant fix as the rotate handle.
                    CurAngle = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y))) / (MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X))))))
                    If MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X)) < 0 Then
                        CurAngle += 180

                    ElseIf MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y)) < 0 Then
                        CurAngle += 360

                    End If

                    ' Distance from the element start to the mouse, converted from pixels to model
                    ' units.
                    MouseDist = Sqrt((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)) ^ 2 + (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) ^ 2) / ScaleDivide
                    CurAngle2 = CurAngle - OppAngle
                    ' Projects the mouse vector onto the element's direction: distance times the
                    ' cosine of the angle between them; e.g. 5 units at 30 degrees off-axis gives
                    ' about 4.33.
                    OppAngle2 = MouseDist * Cos(Deg2Rad(CurAngle2))
                    ' Moves the driver by the gap between the projected mouse distance and its
                    ' current offset within the element; e.g. position 15 in an element starting
                    ' at 10 has offset 5, and a projection of 8 gives 18.
                    LengthShift = DriverSetupEdit.DriverPosition + (OppAngle2 - ShiftLength)

                    ' Converted into the display length unit, snapped to the displayed step there,
                    ' then converted back, so the stored value lands on a value the user can see.
                    LengthShift = ConvertLength(1, SettingsEdit.DisplayLengthUnit, LengthShift)
                    LengthRes = 100 / 10 ^ SettingsEdit.DisplayLengthPrecision
                    LengthShift = Round(LengthShift / LengthRes, 0) * LengthRes
                    LengthShift = ConvertLength(SettingsEdit.DisplayLengthUnit, 1, LengthShift)

                    ' Clamped to 0 at the low end and to the summed rear enclosure length below,
                    ' so the driver cannot leave the rear enclosure.
                    If LengthShift < 0 Then
                        LengthShift = 0
                    End If

                    LengthTotal = 0
                    For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                        LengthTotal += CType(RearNode.Tag, TLElement).Length
                    Next
                    If LengthShift > LengthTotal Then
                        LengthShift = LengthTotal
                    End If

                    ' Status text shows the value in display units, while DriverPosition keeps the
                    ' unit the value was converted back into.
                    If LengthShift <> DriverSetupEdit.DriverPosition Then
                        ToolStripStatusLabel1.Text = "Driver Position: " & ConvertLength(1, SettingsEdit.DisplayLengthUnit, LengthShift).ToString & " " & UnitStringLength(SettingsEdit.DisplayLengthUnit)
                        DriverSetupEdit.DriverPosition = LengthShift
                        UpdateImage()
                    End If
                ' Tap drag follows the same steps as the driver drag, using TapPosition in place
                ' of DriverPosition.
                Case HandleType.Tap
                    Origin.X = SettingsEdit.GeometryPanRight / ScaleDivide
                    Origin.Y = SettingsEdit.GeometryPanUp / ScaleDivide
                    LengthShift = 0
                    OppAngle = 0

                    ' Finds the rear element that holds the tap with the same inclusive bounds, so
                    ' a tap on a joint also matches the later element.
                    For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                        If DriverSetupEdit.TapPosition >= LengthShift And DriverSetupEdit.TapPosition <= LengthShift + CType(RearNode.Tag, TLElement).Length Then
                            EleOffset = NewGetPosition(RearNode, TLGeometryEdit)
                            OppAngle = CType(RearNode.Tag, TLElement).Angle
                            ShiftLength = DriverSetupEdit.TapPosition - LengthShift
                            GeometryDisplayBox.Cursor = getLengthCursor(RearNode)
                        End If
                        LengthShift += CType(RearNode.Tag, TLElement).Length
                    Next

                    CurAngle = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y))) / (MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X))))))
                    If MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X)) < 0 Then
                        CurAngle += 180

                    ElseIf MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y)) < 0 Then
                        CurAngle += 360

                    End If

                    MouseDist = Sqrt((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)) ^ 2 + (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) ^ 2) / ScaleDivide
                    CurAngle2 = CurAngle - OppAngle
                    OppAngle2 = MouseDist * Cos(Deg2Rad(CurAngle2))
                    ' New tap position from the projected mouse distance minus the tap's current
                    ' offset inside its element.
                    LengthShift = DriverSetupEdit.TapPosition + (OppAngle2 - ShiftLength)

                    LengthShift = ConvertLength(1, SettingsEdit.DisplayLengthUnit, LengthShift)
                    LengthRes = 100 / 10 ^ SettingsEdit.DisplayLengthPrecision
                    LengthShift = Round(LengthShift / LengthRes, 0) * LengthRes
                    LengthShift = ConvertLength(SettingsEdit.DisplayLengthUnit, 1, LengthShift)

                    If LengthShift < 0 Then
                        LengthShift = 0
                    End If


                    LengthTotal = 0
                    For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                        LengthTotal += CType(RearNode.Tag, TLElement).Length
                    Next
                    ' Tap position is clamped to the total rear enclosure length, as for the
                    ' driver.
                    If LengthShift > LengthTotal Then
                        LengthShift = LengthTotal
                    End If

                    If LengthShift <> DriverSetupEdit.TapPosition Then
                        DriverSetupEdit.TapPosition = LengthShift
                        ToolStripStatusLabel1.Text = "Tap Position: " & ConvertLength(1, SettingsEdit.DisplayLengthUnit, LengthShift).ToString & " " & UnitStringLength(SettingsEdit.DisplayLengthUnit)
                        UpdateImage()
                    End If

                ' Length drag measures from the selected element's start, which can be the
                ' Front-relative origin chosen above.
                Case HandleType.Length
                    GeometryDisplayBox.Cursor = getLengthCursor(SelectedNode)
                    CurAngle2 = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) / (MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)))))
                    If MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X)) < 0 Then
                        CurAngle2 += 180

                    ElseIf MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y)) < 0 Then
                        CurAngle2 += 360

                    End If
                    MouseDist = Sqrt((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)) ^ 2 + (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) ^ 2) / ScaleDivide
                    ' The angle between the mouse direction and the element's own angle gives the
                    ' projection of the mouse onto the element's axis.
                    OppAngle2 = CurAngle2 - CType(SelectedNode.Tag, TLElement).Angle
                    NewLength = MouseDist * Cos(Deg2Rad(OppAngle2))
                    NewLength = ConvertLength(1, SettingsEdit.DisplayLengthUnit, NewLength)
                    LengthRes = 100 / 10 ^ SettingsEdit.DisplayLengthPrecision
                    NewLength = Round(NewLength / LengthRes, 0) * LengthRes
                    ' Any length at or below one display step, including a negative projection
                    ' when the mouse is behind the start, becomes one step, so the element length
                    ' stays positive.
                    If NewLength <= LengthRes Then
                        NewLength = LengthRes
                    End If
                    NewLength = ConvertLength(SettingsEdit.DisplayLengthUnit, 1, NewLength)
                    ThisElement = SelectedNode.Tag
                    If NewLength <> ThisElement.Length Then
                        ThisElement.Length = NewLength
                        ' Shift keeps the start area and takes the end area from OriginalElement
                        ' at the new length. If that area falls to one display step or less, it is
                        ' pinned to one step and PipeLength recomputes the length that reaches it
                        ' on the original profile.
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            ThisElement.EndArea = OriginalElement(ThisElement.Length)
                            NewArea = ConvertArea(1, SettingsEdit.DisplayAreaUnit, ThisElement.EndArea)
                            AreaRes = 100 / 10 ^ SettingsEdit.DisplayAreaPrecision
                            If NewArea <= AreaRes Then
                                ThisElement.EndArea = ConvertArea(SettingsEdit.DisplayAreaUnit, 1, AreaRes)
                                ThisElement.Length = PipeLength(OriginalElement.StartArea, OriginalElement.EndArea, OriginalElement.Length, ThisElement.EndArea, OriginalElement.Taper, OriginalElement.HypExpT)
                            End If
                            ThisElement.StartArea = OriginalElement.StartArea
                        ElseIf My.Computer.Keyboard.CtrlKeyDown Then
                            ThisElement.StartArea = PipeArea(OriginalElement.EndArea, OriginalElement.StartArea, OriginalElement.Length, ThisElement.Length, OriginalElement.Taper, OriginalElement.HypExpT)
                            NewArea = ConvertArea(1, SettingsEdit.DisplayAreaUnit, ThisElement.StartArea)
                            AreaRes = 100 / 10 ^ SettingsEdit.DisplayAreaPrecision
                            If NewArea <= AreaRes Then
                                ThisElement.StartArea = ConvertArea(SettingsEdit.DisplayAreaUnit, 1, AreaRes)
                                ThisElement.Length = PipeLength(OriginalElement.EndArea, OriginalElement.StartArea, OriginalElement.Length, ThisElement.StartArea, OriginalElement.Taper, OriginalElement.HypExpT)
                            End If
                            ThisElement.EndArea = OriginalElement.EndArea
                        Else
                            ThisElement.EndArea = OriginalElement.EndArea
                            ThisElement.StartArea = OriginalElement.StartArea
                        End If

                        SelectedNode.Tag = ThisElement
                        ToolStripStatusLabel1.Text = "Length: " & ConvertLength(1, SettingsEdit.DisplayLengthUnit, ThisElement.Length).ToString & " " & UnitStringLength(SettingsEdit.DisplayLengthUnit)
                        UpdateImage()
                    End If
                Case HandleType.StartArea
                    ' Start-area drag measures the mouse from the element's start point.
                    GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                    MouseDist = Sqrt((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)) ^ 2 + (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)) ^ 2) / ScaleDivide
                    ' Atan of dx/dy measures from the vertical axis instead of the horizontal one,
                    ' so the quadrant fix differs: dy > 0 adds 180 and otherwise dx > 0 adds 360.
                    CurAngle = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + EleOffset.X)) / (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + EleOffset.Y)))))
                    If MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + EleOffset.Y)) > 0 Then
                        CurAngle += 180

                    ElseIf MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + EleOffset.X)) > 0 Then
                        CurAngle += 360

                    End If
                    ' The result is the projection of the mouse onto the element's perpendicular.
                    ' E.g. with element angle 0 and the mouse 3 units straight up on screen,
                    ' CurAngle is 0 and OppAngle is 360, so HalfHeight is 3. With the mouse
                    ' straight right it is 0.
                    OppAngle = 360 - CType(SelectedNode.Tag, TLElement).Angle
                    OppAngle = OppAngle - CurAngle
                    HalfHeight = MouseDist * Cos(Deg2Rad(OppAngle))
                    ' Area is the full height (twice HalfHeight) times TLGeometryEdit.Width; e.g.
                    ' half-height 2 and width 5 give 20.
                    Area = HalfHeight * 2 * TLGeometryEdit.Width
                    Area = ConvertArea(1, SettingsEdit.DisplayAreaUnit, Area)
                    AreaRes = 100 / 10 ^ SettingsEdit.DisplayAreaPrecision
                    Area = Round(Area / AreaRes, 0) * AreaRes
                    ' A mouse below the axis gives a negative height, which this clamp turns into
                    ' a single display step.
                    If Area <= AreaRes Then
                        Area = AreaRes
                    End If
                    AreaShift = ConvertArea(SettingsEdit.DisplayAreaUnit, 1, Area)
                    ThisElement = SelectedNode.Tag
                    If AreaShift <> ThisElement.StartArea Then
                        ThisElement.StartArea = AreaShift

                        ' Shift makes the element uniform by copying the new start area to the
                        ' end. Otherwise the end area is restored from the snapshot, undoing any
                        ' earlier Shift in the same drag.
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            ThisElement.EndArea = ThisElement.StartArea
                        Else
                            ThisElement.EndArea = OriginalElement.EndArea
                        End If

                        ' With Ctrl, the previous sibling's end area follows only if it matched
                        ' this start area before the drag, keeping a continuous joint continuous.
                        ' Without Ctrl it is restored from its snapshot; with Ctrl and no match it
                        ' keeps its current value.
                        If Not IsNothing(SelectedNode.PrevNode) Then
                            PrevElement = SelectedNode.PrevNode.Tag
                            If My.Computer.Keyboard.CtrlKeyDown Then
                                If OriginalElement.StartArea = OriginalPrevElement.EndArea Then
                                    PrevElement.EndArea = AreaShift
                                End If
                            Else

                                PrevElement.EndArea = OriginalPrevElement.EndArea
                            End If

                            SelectedNode.PrevNode.Tag = PrevElement
                        End If
                        ' Level counts from 0 at root nodes, so the parent is linked only when it
                        ' is itself below a root node; it follows the same Ctrl and restore rule
                        ' as the previous sibling.
                        If SelectedNode.Level > 1 Then
                            ParentElement = SelectedNode.Parent.Tag
                            If My.Computer.Keyboard.CtrlKeyDown Then
                                If OriginalElement.StartArea = OriginalParentElement.StartArea Then
                                    ParentElement.StartArea = AreaShift
                                End If
                            Else
                                ParentElement.StartArea = OriginalParentElement.StartArea
                            End If
                            SelectedNode.Parent.Tag = ParentElement

                        End If
                        ' The first child, whose start area matched, is linked in the same way.
                        If SelectedNode.Nodes.Count > 0 Then
                            ChildElement = SelectedNode.Nodes(0).Tag
                            If My.Computer.Keyboard.CtrlKeyDown Then
                                If OriginalElement.StartArea = OriginalChildElement.StartArea Then
                                    ChildElement.StartArea = AreaShift
                                End If
                            Else
                                ChildElement.StartArea = OriginalChildElement.StartArea
                            End If

                            SelectedNode.Nodes(0).Tag = ChildElement
                        End If
                        SelectedNode.Tag = ThisElement

                        ' Area is shown in display units, with the length unit label and a squared
                        ' sign appended.
                        ToolStripStatusLabel1.Text = "Area: " & Area.ToString & " " & UnitStringLength(SettingsEdit.DisplayAreaUnit) & "²"
                        UpdateImage()
                    End If

                Case HandleType.EndArea
                    GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                    Dim StartPos As PointF
                    StartPos = EleOffset
                    ' StartPos is the element's far end: its start offset plus Length along its
                    ' angle, so the end-area handle is measured from there.
                    StartPos.X = EleOffset.X + CType(SelectedNode.Tag, TLElement).Length * Cos(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle))
                    StartPos.Y = EleOffset.Y + CType(SelectedNode.Tag, TLElement).Length * Sin(Deg2Rad(CType(SelectedNode.Tag, TLElement).Angle))
                    MouseDist = Sqrt((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + StartPos.X)) ^ 2 + (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + StartPos.Y)) ^ 2) / ScaleDivide
                    ' Same vertical-axis angle and quadrant fix as the start-area handle, but
                    ' taken from the far end.
                    CurAngle = Rad2Deg(Math.Atan(CDbl((MouseCurrentLocationS.X - ScaleDivide * (Origin.X + StartPos.X)) / (MouseCurrentLocationS.Y - ScaleDivide * (Origin.Y + StartPos.Y)))))
                    If MouseCurrentLocationS.Y - (ScaleDivide * (Origin.Y + StartPos.Y)) > 0 Then
                        CurAngle += 180

                    ElseIf MouseCurrentLocationS.X - (ScaleDivide * (Origin.X + StartPos.X)) > 0 Then
                        CurAngle += 360

                    End If
                    OppAngle = 360 - CurAngle
                    OppAngle = OppAngle - CType(SelectedNode.Tag, TLElement).Angle
                    HalfHeight = MouseDist * Cos(Deg2Rad(OppAngle))
                    ' End area is the full height times TLGeometryEdit.Width, then snapped and
                    ' clamped to one step as for the start area.
                    Area = HalfHeight * 2 * TLGeometryEdit.Width
                    Area = ConvertArea(1, SettingsEdit.DisplayAreaUnit, Area)
                    AreaRes = 100 / 10 ^ SettingsEdit.DisplayAreaPrecision
                    Area = Round(Area / AreaRes, 0) * AreaRes
                    If Area <= AreaRes Then
                        Area = AreaRes
                    End If
                    AreaShift = ConvertArea(SettingsEdit.DisplayAreaUnit, 1, Area)
                    ThisElement = SelectedNode.Tag
                    If AreaShift <> ThisElement.EndArea Then
                        ThisElement.EndArea = AreaShift

                        ' Shift copies the new end area to the start. Otherwise the start area
                        ' comes back from the snapshot.
                        If My.Computer.Keyboard.ShiftKeyDown Then
                            ThisElement.StartArea = ThisElement.EndArea
                        Else
                            ThisElement.StartArea = OriginalElement.StartArea
                        End If


                        ' Only the next sibling shares this joint. With Ctrl it follows if it
                        ' matched before the drag; without Ctrl it is restored.
                        If Not IsNothing(SelectedNode.NextNode) Then
                            NextElement = SelectedNode.NextNode.Tag
                            If My.Computer.Keyboard.CtrlKeyDown Then
                                If OriginalElement.EndArea = OriginalNextElement.StartArea Then
                                    NextElement.StartArea = AreaShift
                                End If
                            Else
                                NextElement.StartArea = OriginalNextElement.StartArea
                            End If
                            SelectedNode.NextNode.Tag = NextElement
                        End If

                        SelectedNode.Tag = ThisElement


                        ToolStripStatusLabel1.Text = "Area: " & Area.ToString & " " & UnitStringLength(SettingsEdit.DisplayAreaUnit) & "²"
                        UpdateImage()
                    End If

                Case HandleType.SplitRight
                    ' The split drag itself is done by MoveSplit from the selected node and the
                    ' current and next snapshots.
                    GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                    MoveSplit(SelectedNode, MouseCurrentLocationS, OriginalElement, OriginalNextElement)

                ' SplitLeft moves the joint before the selected element, so the previous node is
                ' passed with the previous and current originals.
                Case HandleType.SplitLeft
                    GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                    MoveSplit(SelectedNode.PrevNode, MouseCurrentLocationS, OriginalPrevElement, OriginalElement)

            End Select

        Else
            ' Cleared first so it stays false unless CheckHandleLocation reports a handle under
            ' the pointer.
            HandleInfo.OnHandle = False
            CheckHandleLocation(MouseCurrentLocationS)
            ' Defaults for when no handle is hit; the branches below replace them.
            GeometryDisplayBox.Cursor = Cursors.Arrow
            ToolStripStatusLabel1.Text = ""
            If HandleInfo.OnHandle Then
                Select Case HandleInfo.HandleType
                    Case HandleType.Rotate
                        GeometryDisplayBox.Cursor = Cursors.Hand
                        ToolStripStatusLabel1.Text = "Angle"
                    Case HandleType.Length
                        GeometryDisplayBox.Cursor = getLengthCursor(SelectedNode)
                        ToolStripStatusLabel1.Text = "Length"
                    Case HandleType.StartArea
                        GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                        ToolStripStatusLabel1.Text = "Start Area"
                    Case HandleType.EndArea
                        GeometryDisplayBox.Cursor = getAreaCursor(SelectedNode)
                        ToolStripStatusLabel1.Text = "End Area"
                    Case HandleType.SplitLeft
                        GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                        ToolStripStatusLabel1.Text = "Split"
                    Case HandleType.SplitRight
                        GeometryDisplayBox.Cursor = getSplitCursor(SelectedNode)
                        ToolStripStatusLabel1.Text = "Split"
                    Case HandleType.Driver
                        LengthShift = 0
                        ' Cursor orientation follows the rear element holding the driver. A
                        ' position beyond all elements leaves the arrow cursor.
                        For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                            If DriverSetupEdit.DriverPosition >= LengthShift And DriverSetupEdit.DriverPosition <= LengthShift + CType(RearNode.Tag, TLElement).Length Then
                                GeometryDisplayBox.Cursor = getLengthCursor(RearNode)
                            End If
                            LengthShift += CType(RearNode.Tag, TLElement).Length
                        Next
                        ToolStripStatusLabel1.Text = "Driver"
                    Case HandleType.Tap
                        ' The tap handle changes cursor and status only while tapping is on;
                        ' otherwise the arrow and empty status set above remain.
                        If DriverSetupEdit.Tapped Then
                            LengthShift = 0
                            For Each RearNode As TreeNode In TLGeometryEdit.RearEnclosure.Nodes
                                If DriverSetupEdit.TapPosition >= LengthShift And DriverSetupEdit.TapPosition <= LengthShift + CType(RearNode.Tag, TLElement).Length Then
                                    GeometryDisplayBox.Cursor = getLengthCursor(RearNode)
                                End If
                                LengthShift += CType(RearNode.Tag, TLElement).Length
                            Next
                            ToolStripStatusLabel1.Text = "Tap"
                        End If
                    Case Else
                        GeometryDisplayBox.Cursor = Cursors.Arrow
                        ToolStripStatusLabel1.Text = ""
                End Select
            End If




        End If
        ' Runs in both modes, so the stored pointer location and redraw follow every move while
        ' the select button is held.
        If MouseButtonPressed = SelectMouseButton Then
            MouseCurrentLocation = e.Location
            UpdateImage()
        End If
        ' Panning also overrides any cursor set above with the hand cursor.
        If MouseButtonPressed = SettingsEdit.PanMouseButton Then
            GeometryDisplayBox.Cursor = Cursors.Hand
            ' Adds the pixel movement since the last event to the pan, which the next move divides
            ' into Origin.
            SettingsEdit.GeometryPanRight = SettingsEdit.GeometryPanRight + (e.Location.X - MouseStartLocation.X)
            SettingsEdit.GeometryPanUp = SettingsEdit.GeometryPanUp + (e.Location.Y - MouseStartLocation.Y)
            ' Resets the reference point so each event adds only its own delta; e.g. start 100 and
            ' now 105 adds 5, and the next delta is measured from 105.
            MouseStartLocation = e.Location
            UpdateImage()
            ' The changed pan values are passed on by SendSettings after the redraw.
            SendSettings()
        End If

    End Sub
End Class
