' Handles user input on the geometry form. Clicking a unit label cycles through unit choices, text
' boxes commit their values when they lose focus, title and toolbar clicks toggle what is shown,
' and keys trigger element edits. Values are typed in the chosen display unit and stored converted
' to unit 1, either in SettingsEdit, TLGeometryEdit and DriverSetupEdit or in the TLElement held
' in SelectedNode.Tag. After a stored change, handlers call UpdateImage, then SendValues, and for
' elements UpdateElementForm; unit and layout changes end with SendSettings. The start area, end
' area and taper ratio check boxes choose which of the three values UpdateTaperRatio derives from
' the other two.
Imports System.Drawing.Drawing2D
Imports TransmissionLine.MySpecializedDialogs
Imports Microsoft.VisualBasic


Partial Public Class GeometryDisplayClass
    Inherits System.Windows.Forms.Form


#Region "Labels_Click"

    ''' <summary>
    ''' Each unit label click advances the unit index by one and wraps back to 1 after the last
    ''' unit. Units are refreshed first, then the form values, and SendSettings runs last so the new
    ''' choice is passed on.
    ''' </summary>
    Private Sub EnclosureDepthLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnclosureDepthLabel.Click

        ' Example: if UnitNumberLength() returns 3, the unit goes 1 to 2, 2 to 3, and 3 back to 1.
        If SettingsEdit.EnclosureDepthUnit < UnitNumberLength() Then SettingsEdit.EnclosureDepthUnit += 1 Else SettingsEdit.EnclosureDepthUnit = 1
        UpdateUnits()
        UpdateModelForm()
        SendSettings()

    End Sub
    Private Sub ElementVolumeLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElementVolumeUnitLabel.Click

        If SettingsEdit.ElementVolumeUnit < UnitNumberVolume() Then SettingsEdit.ElementVolumeUnit += 1 Else SettingsEdit.ElementVolumeUnit = 1
        UpdateUnits()
        UpdateElementForm()
        SendSettings()

    End Sub
    ''' <summary>
    ''' Both volume labels share the single VolumeUnit setting, so a click on either one switches
    ''' both, and RefreshVolumeLength redraws them instead of the element or model forms.
    ''' </summary>
    Private Sub EnclosureVolumeLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnclosureVolumeLabel.Click, EnclosureVolumeLabel1.Click

        If SettingsEdit.VolumeUnit < UnitNumberVolume() Then SettingsEdit.VolumeUnit += 1 Else SettingsEdit.VolumeUnit = 1
        UpdateUnits()
        RefreshVolumeLength()
        SendSettings()

    End Sub
    ''' <summary>
    ''' Both total length labels share TotalLengthUnit, so a click on either one changes both.
    ''' </summary>
    Private Sub TotalLengthLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TotalLengthLabel.Click, TotalLengthLabel1.Click

        If SettingsEdit.TotalLengthUnit < UnitNumberLength() Then SettingsEdit.TotalLengthUnit += 1 Else SettingsEdit.TotalLengthUnit = 1
        UpdateUnits()
        RefreshVolumeLength()
        SendSettings()

    End Sub
    ''' <summary>
    ''' The driver position, tap position and element length labels all share LengthUnit, so a click
    ''' on any of them switches all three. Length appears on both forms, so both are refreshed.
    ''' </summary>
    Private Sub LengthUnitLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriverPositionUnitLabel.Click, LengthUnitLabel.Click, TapPositionUnitLabel.Click

        If SettingsEdit.LengthUnit < UnitNumberLength() Then SettingsEdit.LengthUnit += 1 Else SettingsEdit.LengthUnit = 1
        UpdateUnits()
        UpdateElementForm()
        UpdateModelForm()
        SendSettings()

    End Sub
    ''' <summary>
    ''' Density wraps against its own count, UnitNumberDensity(), and both forms are refreshed.
    ''' </summary>
    Private Sub DensityUnitLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DensityUnitLabel.Click

        If SettingsEdit.DensityUnit < UnitNumberDensity() Then SettingsEdit.DensityUnit += 1 Else SettingsEdit.DensityUnit = 1
        UpdateUnits()
        UpdateElementForm()
        UpdateModelForm()
        SendSettings()

    End Sub
    ''' <summary>
    ''' The start area unit wraps after UnitNumberLength() entries, the same count used for length
    ''' units.
    ''' </summary>
    Private Sub StartAreaUnitLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartAreaUnitLabel.Click

        If SettingsEdit.StartAreaUnit < UnitNumberLength() Then SettingsEdit.StartAreaUnit += 1 Else SettingsEdit.StartAreaUnit = 1
        UpdateUnits()
        UpdateElementForm()
        SendSettings()
    End Sub
    ''' <summary>
    ''' Works like the start area label but for EndAreaUnit. Only the element form shows areas, so
    ''' only that form is refreshed.
    ''' </summary>
    Private Sub EndAreaUnitLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndAreaUnitLabel.Click

        If SettingsEdit.EndAreaUnit < UnitNumberLength() Then SettingsEdit.EndAreaUnit += 1 Else SettingsEdit.EndAreaUnit = 1
        UpdateUnits()
        UpdateElementForm()
        SendSettings()

    End Sub
    ''' <summary>
    ''' The three check boxes act as a one-of-three choice. Checking one clears the other two, and
    ''' those clears re-enter their own handlers, which find Checked False and only reset the
    ''' Enabled states. The checked quantity is the one UpdateTaperRatio computes, so its box is
    ''' disabled. Its check box is disabled too, so it can only be released by checking another one.
    ''' </summary>
    Private Sub StartAreaCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartAreaCheck.CheckedChanged

        If StartAreaCheck.Checked = True Then
            EndAreaCheck.Checked = False
            TaperRatioCheck.Checked = False
        End If

        ' Example: with only StartAreaCheck checked, StartAreaBox and StartAreaCheck are disabled,
        ' while the end area and taper ratio boxes and checks are enabled.
        StartAreaBox.Enabled = Not StartAreaCheck.Checked
        EndAreaBox.Enabled = Not EndAreaCheck.Checked
        TaperRatioBox.Enabled = Not TaperRatioCheck.Checked
        StartAreaCheck.Enabled = Not StartAreaCheck.Checked
        EndAreaCheck.Enabled = Not EndAreaCheck.Checked
        TaperRatioCheck.Enabled = Not TaperRatioCheck.Checked

    End Sub
    ''' <summary>
    ''' Same as the start area handler, with the end area as the derived value.
    ''' </summary>
    Private Sub EndAreaCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndAreaCheck.CheckedChanged

        If EndAreaCheck.Checked = True Then
            TaperRatioCheck.Checked = False
            StartAreaCheck.Checked = False
        End If

        StartAreaBox.Enabled = Not StartAreaCheck.Checked
        EndAreaBox.Enabled = Not EndAreaCheck.Checked
        TaperRatioBox.Enabled = Not TaperRatioCheck.Checked
        StartAreaCheck.Enabled = Not StartAreaCheck.Checked
        EndAreaCheck.Enabled = Not EndAreaCheck.Checked
        TaperRatioCheck.Enabled = Not TaperRatioCheck.Checked

    End Sub
    ''' <summary>
    ''' Same as the start area handler, with the taper ratio as the derived value.
    ''' </summary>
    Private Sub TaperRatioCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaperRatioCheck.CheckedChanged

        If TaperRatioCheck.Checked = True Then
            EndAreaCheck.Checked = False
            StartAreaCheck.Checked = False
        End If

        StartAreaBox.Enabled = Not StartAreaCheck.Checked
        EndAreaBox.Enabled = Not EndAreaCheck.Checked
        TaperRatioBox.Enabled = Not TaperRatioCheck.Checked
        StartAreaCheck.Enabled = Not StartAreaCheck.Checked
        EndAreaCheck.Enabled = Not EndAreaCheck.Checked
        TaperRatioCheck.Enabled = Not TaperRatioCheck.Checked

    End Sub

    ''' <summary>
    ''' UpdateTaperRatio and the area handlers read all three boxes, so each must hold a number.
    ''' </summary>
    Private Function AreaBoxesAreNumeric() As Boolean
        Return IsNumeric(StartAreaBox.Text) And IsNumeric(EndAreaBox.Text) And IsNumeric(TaperRatioBox.Text)
    End Function

    ''' <summary>
    ''' Recomputes the checked quantity from the other two boxes. The ratio is end area over start
    ''' area, and both areas are converted to unit 1 first so their display units cancel out. If no
    ''' box is checked, nothing changes. Callers must run this before reading the area boxes,
    ''' because it may overwrite one of them.
    ''' </summary>
    Private Sub UpdateTaperRatio()

        If TaperRatioCheck.Checked Then

            ' Example: with start 10 and end 20 both converted to unit 1, the ratio is 2.
            TaperRatioBox.Text = (ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text) / ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text)).ToString

        ElseIf StartAreaCheck.Checked Then

            ' Example: end 20 in unit 1 divided by ratio 4 gives 5 in unit 1, which is then
            ' converted back into StartAreaUnit for display.
            StartAreaBox.Text = ConvertArea(1, SettingsEdit.StartAreaUnit, (ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text) / TaperRatioBox.Text)).ToString

        ElseIf EndAreaCheck.Checked Then

            ' Example: start 5 in unit 1 times ratio 4 gives 20, which is converted into
            ' EndAreaUnit for display.
            EndAreaBox.Text = ConvertArea(1, SettingsEdit.EndAreaUnit, (ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text) * TaperRatioBox.Text)).ToString

        End If

    End Sub

#End Region

#Region "Box_LostFocus"

    Private Sub WidthBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WidthBox.LostFocus

        ' Width is typed in the enclosure depth unit and stored in unit 1. Text outside 0.00001 to
        ' 1000 is not stored, and only a change is sent.
        If ErrorCheckNum(WidthBox.Text, 0.00001, 1000) AndAlso TLGeometryEdit.Width <> ConvertLength(SettingsEdit.EnclosureDepthUnit, 1, WidthBox.Text) Then

            TLGeometryEdit.Width = ConvertLength(SettingsEdit.EnclosureDepthUnit, 1, WidthBox.Text)
            ' The drawing is redrawn from the new width before the values are passed on.
            UpdateImage()
            SendValues()

        End If

    End Sub
    ''' <summary>
    ''' The driver position must lie from 0 to the total line length. TotalLength_Main is in unit 1
    ''' and is converted to LengthUnit so the bound matches the unit of the typed text. Text out of
    ''' range leaves the stored position unchanged.
    ''' </summary>
    Private Sub DriverPositionBox_LostFocus() Handles DriverPositionBox.LostFocus

        Dim Total As Double = TotalLength_Main()
        Total = ConvertLength(1, SettingsEdit.LengthUnit, Total)

        If ErrorCheckNum(DriverPositionBox.Text, 0, Total) = True Then

            ' The position is stored in unit 1, and the redraw and send happen only when it
            ' actually changed.
            If DriverSetupEdit.DriverPosition <> ConvertLength(SettingsEdit.LengthUnit, 1, DriverPositionBox.Text) Then

                DriverSetupEdit.DriverPosition = ConvertLength(SettingsEdit.LengthUnit, 1, DriverPositionBox.Text)
                UpdateImage()
                SendValues()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Uses the same range and unit rules as the driver position, applied to the tap position.
    ''' </summary>
    Private Sub TapPositionBox_LostFocus() Handles TapPositionBox.LostFocus

        Dim Total As Double = TotalLength_Main()
        Total = ConvertLength(1, SettingsEdit.LengthUnit, Total)

        If ErrorCheckNum(TapPositionBox.Text, 0, Total) = True Then

            If DriverSetupEdit.TapPosition <> ConvertLength(SettingsEdit.LengthUnit, 1, TapPositionBox.Text) Then

                DriverSetupEdit.TapPosition = ConvertLength(SettingsEdit.LengthUnit, 1, TapPositionBox.Text)
                UpdateImage()
                SendValues()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Commits only when a node is selected, change detection is not suppressed, and all three area
    ''' boxes hold numbers. It also acts only if the typed start area, converted to unit 1, differs
    ''' from the stored one.
    ''' </summary>
    Private Sub StartAreaBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartAreaBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False And AreaBoxesAreNumeric() Then

            Dim Element As TLElement = SelectedNode.Tag

            If ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text) <> Element.StartArea Then

                ' If the end area or the ratio is the derived value, this rewrites that box before
                ' it is read below.
                UpdateTaperRatio()

                ' Both areas are stored because UpdateTaperRatio may have changed the end area
                ' box, not just the start area.
                Element.StartArea = ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text)
                Element.EndArea = ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text)
                ' The edited element is written back to the node's Tag so the change is kept with
                ' the selected node.
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                ' Reloads the element boxes from the stored element so they show the converted,
                ' committed values.
                UpdateElementForm()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Mirrors the start area handler. The change test compares the typed end area, in unit 1, with
    ''' the stored EndArea.
    ''' </summary>
    Private Sub EndAreaBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndAreaBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False And AreaBoxesAreNumeric() Then

            Dim Element As TLElement = SelectedNode.Tag

            If ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text) <> Element.EndArea And Not IsNothing(SelectedNode) Then

                UpdateTaperRatio()

                Element.StartArea = ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text)
                Element.EndArea = ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text)
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                UpdateElementForm()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Unlike the two area handlers, there is no comparison with stored values. Any focus loss with
    ''' numeric boxes recomputes, stores both areas, redraws and sends.
    ''' </summary>
    Private Sub TaperRatioBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaperRatioBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False And AreaBoxesAreNumeric() Then

            UpdateTaperRatio()

            Dim Element As TLElement = SelectedNode.Tag
            Element.StartArea = ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text)
            Element.EndArea = ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text)
            SelectedNode.Tag = Element

            UpdateImage()
            SendValues()
            UpdateElementForm()

        End If

    End Sub

    ''' <summary>
    ''' Length needs only numeric text, has no range limit, and is stored converted from LengthUnit
    ''' to unit 1. Nothing is sent unless the converted value differs from Element.Length.
    ''' </summary>
    Private Sub LengthBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LengthBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False Then

            Dim Element As TLElement = SelectedNode.Tag

            If IsNumeric(LengthBox.Text) AndAlso ConvertLength(SettingsEdit.LengthUnit, 1, LengthBox.Text) <> Element.Length And Not IsNothing(SelectedNode) Then

                Element.Length = ConvertLength(SettingsEdit.LengthUnit, 1, LengthBox.Text)
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                UpdateElementForm()

            End If

        End If

    End Sub
    ''' <summary>
    ''' Angle is stored exactly as typed through CDbl, with no unit conversion. Nothing is sent
    ''' unless it differs from Element.Angle.
    ''' </summary>
    Private Sub AngleBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AngleBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False Then

            Dim Element As TLElement = SelectedNode.Tag

            If IsNumeric(AngleBox.Text) AndAlso CDbl(AngleBox.Text) <> Element.Angle And Not IsNothing(SelectedNode) Then

                Element.Angle = CDbl(AngleBox.Text)
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                UpdateElementForm()

            End If

        End If

    End Sub

    ''' <summary>
    ''' An edit in a box that still has focus has not yet been committed by its LostFocus handler.
    ''' It is committed here so ReCalc(False) works with the typed value.
    ''' </summary>
    Private Sub ToolStripRunButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripRunButton.Click

        UpdateElementFromActiveFormElement()
        Form1.ReCalc(False)

    End Sub
    ''' <summary>
    ''' Only the value in the focused box is applied, without comparing it to the stored value and
    ''' without checking SupressFormChangeDetection. Whenever a node is selected, the element is
    ''' written back, redrawn and sent, even if no box has focus.
    ''' </summary>
    Private Sub UpdateElementFromActiveFormElement()

        If Not IsNothing(SelectedNode) Then

            Dim Element As TLElement = SelectedNode.Tag

            If LengthBox.Focused = True And IsNumeric(LengthBox.Text) Then Element.Length = ConvertLength(SettingsEdit.LengthUnit, 1, LengthBox.Text)
            If AngleBox.Focused = True And IsNumeric(AngleBox.Text) Then Element.Angle = CDbl(AngleBox.Text)
            ' The area boxes are handled together, so focus in any one of them recomputes the
            ' derived value first, as the LostFocus handlers do.
            If (StartAreaBox.Focused = True Or EndAreaBox.Focused = True Or TaperRatioBox.Focused = True) And AreaBoxesAreNumeric() Then

                UpdateTaperRatio()
                Element.StartArea = ConvertArea(SettingsEdit.StartAreaUnit, 1, StartAreaBox.Text)
                Element.EndArea = ConvertArea(SettingsEdit.EndAreaUnit, 1, EndAreaBox.Text)

            End If
            If StuffingBox.Focused = True And IsNumeric(StuffingBox.Text) Then Element.StuffingDensity = ConvertDensity(SettingsEdit.DensityUnit, 1, StuffingBox.Text)

            SelectedNode.Tag = Element

            UpdateImage()
            SendValues()
            UpdateElementForm()

        End If

    End Sub
    ''' <summary>
    ''' List positions 0 to 3 map to Taper values 1 to 4. For example, index 2 stores Taper 3. Index
    ''' -1, meaning nothing is selected, is ignored. Every valid change is sent without comparing it
    ''' to the old value.
    ''' </summary>
    Private Sub TaperTypeBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaperTypeBox.SelectedIndexChanged

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False Then

            Dim Element As TLElement = SelectedNode.Tag

            If TaperTypeBox.SelectedIndex >= 0 And TaperTypeBox.SelectedIndex <= 3 Then

                Element.Taper = TaperTypeBox.SelectedIndex + 1
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                UpdateElementForm()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Stuffing density is stored converted from DensityUnit to unit 1. Nothing is sent unless the
    ''' converted value differs from Element.StuffingDensity.
    ''' </summary>
    Private Sub StuffingBox_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StuffingBox.LostFocus

        If Not IsNothing(SelectedNode) And SupressFormChangeDetection = False Then

            Dim Element As TLElement = SelectedNode.Tag

            If IsNumeric(StuffingBox.Text) AndAlso ConvertDensity(SettingsEdit.DensityUnit, 1, StuffingBox.Text) <> Element.StuffingDensity Then

                Element.StuffingDensity = ConvertDensity(SettingsEdit.DensityUnit, 1, StuffingBox.Text)
                SelectedNode.Tag = Element

                UpdateImage()
                SendValues()
                UpdateElementForm()

            End If

        End If

    End Sub

#End Region

#Region "Form_Change"

    ''' <summary>
    ''' Restores the toolbar states, form size and splitter position from SettingsEdit, then places
    ''' the collapse button and draws the geometry. The button text "&gt;" matches the initial
    ''' state, where Panel2 is shown.
    ''' </summary>
    Private Sub GeometryDisplayClass_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ToolStripRearButton.Checked = SettingsEdit.ShowRear
        ToolStripFrontButton.Checked = SettingsEdit.ShowFront
        AutoUpdateButton.Checked = SettingsEdit.AutoUpdate

        Me.Width = SettingsEdit.GeometryWidth
        Me.Height = SettingsEdit.GeometryHeight
        SplitContainer1.SplitterDistance = SettingsEdit.GeometrySplitterDistance

        CollapseButton.Text = ">"
        ' The button's right edge sits on the splitter, and it is centred vertically in the
        ' display box below a 25-pixel offset. Example: a box height of 400 and a button height of
        ' 50 give 25 + 175 = 200. CInt rounds halves to even, so 175.5 becomes 176.
        CollapseButton.Location = New Point(SplitContainer1.SplitterDistance - CollapseButton.Width, 25 + CInt((GeometryDisplayBox.Height - CollapseButton.Height) / 2))
        UpdateImage()


    End Sub
    Private Sub GeometryDisplayBox_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeometryDisplayBox.Resize

        ' Keeps the collapse button on the splitter and vertically centred when the display box
        ' changes size.
        CollapseButton.Location = New Point(SplitContainer1.SplitterDistance - CollapseButton.Width, 25 + CInt((GeometryDisplayBox.Height - CollapseButton.Height) / 2))

    End Sub
    Private Sub GeometryDisplayClass_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The size and splitter position are saved here so the Load handler can restore them next
        ' time.
        SettingsEdit.GeometryWidth = Me.Width
        SettingsEdit.GeometryHeight = Me.Height
        SettingsEdit.GeometrySplitterDistance = SplitContainer1.SplitterDistance
        SendSettings()

    End Sub

#End Region

#Region "Form_Button_Click"

    Private Sub AutoUpdateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoUpdateButton.Click

        ' The Checked state is flipped here in code, and the new state is saved to settings and
        ' sent.
        AutoUpdateButton.Checked = Not AutoUpdateButton.Checked
        SettingsEdit.AutoUpdate = AutoUpdateButton.Checked
        SendSettings()

    End Sub
    Private Sub CollapseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseButton.Click

        ' The arrow shows "<" while the side panel is collapsed and ">" while it is visible.
        SplitContainer1.Panel2Collapsed = Not SplitContainer1.Panel2Collapsed
        If SplitContainer1.Panel2Collapsed Then
            CollapseButton.Text = "<"
        Else
            CollapseButton.Text = ">"
        End If

    End Sub
    Private Sub RearModelTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RearModelTitle.Click

        ' Sections are collapsed by setting their rows to an absolute height of 0 and expanded by
        ' setting them to 22, so the controls stay in place. Each row is found through GetRow of a
        ' control that sits in it.
        ShowRearModelInfo = Not ShowRearModelInfo

        If ShowRearModelInfo = True Then
            RearModelTitle.Image = My.Resources.blue_arrow_down
            ' The rear section has five rows, found through the length label, the volume label,
            ' the width box, the driver position box and the tap position box.
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthLabel)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(VolumeLabel)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(WidthBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(DriverPositionBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TapPositionBox)) = New RowStyle(SizeType.Absolute, 22.0)
        Else
            RearModelTitle.Image = My.Resources.blue_arrow_side
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthLabel)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(VolumeLabel)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(WidthBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(DriverPositionBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TapPositionBox)) = New RowStyle(SizeType.Absolute, 0.0)
        End If


    End Sub
    Private Sub FrontModelTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FrontModelTitle.Click

        ' The front section has two rows, found through LengthLabel1 and VolumeLabel1.
        ShowFrontModelInfo = Not ShowFrontModelInfo

        If ShowFrontModelInfo = True Then
            FrontModelTitle.Image = My.Resources.blue_arrow_down
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthLabel1)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(VolumeLabel1)) = New RowStyle(SizeType.Absolute, 22.0)
        Else
            FrontModelTitle.Image = My.Resources.blue_arrow_side
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthLabel1)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(VolumeLabel1)) = New RowStyle(SizeType.Absolute, 0.0)
        End If


    End Sub

    Private Sub ElementTitleLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElementTitleLabel.Click

        ' The element section has ten rows, from Label5 down to the element volume label. Each row
        ' is set to 22 or 0 the same way as the model sections.
        ShowElementInfo = Not ShowElementInfo

        If ShowElementInfo = True Then
            ElementTitleLabel.Image = My.Resources.blue_arrow_down
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(Label5)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(StartAreaBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(EndAreaBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TaperRatioBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TaperTypeBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(HypExpTBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(AngleBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(StuffingBox)) = New RowStyle(SizeType.Absolute, 22.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(ElementVolumeLabel)) = New RowStyle(SizeType.Absolute, 22.0)
        Else
            ElementTitleLabel.Image = My.Resources.blue_arrow_side
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(Label5)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(StartAreaBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(EndAreaBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TaperRatioBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(TaperTypeBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(HypExpTBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(LengthBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(AngleBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(StuffingBox)) = New RowStyle(SizeType.Absolute, 0.0)
            TableLayoutPanel1.RowStyles(TableLayoutPanel1.GetRow(ElementVolumeLabel)) = New RowStyle(SizeType.Absolute, 0.0)
        End If


    End Sub

    Private Sub ToolStripFrontButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripFrontButton.Click

        ' Toggles whether the front part is drawn, stores the choice in SettingsEdit.ShowFront,
        ' and redraws.
        ToolStripFrontButton.Checked = Not ToolStripFrontButton.Checked
        SettingsEdit.ShowFront = ToolStripFrontButton.Checked
        UpdateImage()

    End Sub
    Private Sub ToolStripRearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripRearButton.Click

        ' Toggles whether the rear part is drawn, stores the choice in SettingsEdit.ShowRear, and
        ' redraws.
        ToolStripRearButton.Checked = Not ToolStripRearButton.Checked
        SettingsEdit.ShowRear = ToolStripRearButton.Checked
        UpdateImage()

    End Sub

#End Region

#Region "Form_OtherClick"

    ''' <summary>
    ''' Delete, O, S, R, Add and Subtract are always consumed. C is also always consumed: with Ctrl
    ''' it copies, and without Ctrl it makes a closed boundary. V, Z and Y act only with Ctrl and
    ''' are otherwise left unhandled. O, S and R act whether or not Ctrl is held.
    ''' </summary>
    Private Sub KeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GeometryDisplayBox.KeyDown

        Select Case e.KeyCode


            Case Keys.Delete

                e.Handled = True
                DeleteElement()

            Case Keys.O

                e.Handled = True
                OpenBoundaryElement()

            Case Keys.C

                e.Handled = True
                ' Ctrl is read from the current keyboard state through My.Computer.Keyboard rather
                ' than from the event arguments.
                If My.Computer.Keyboard.CtrlKeyDown Then
                    CopyNodeSub()
                Else
                    ClosedBoundaryElement()
                End If

            Case Keys.Add

                ' The keypad plus key lowers GeometryScale by 0.1 and the minus key raises it by
                ' 0.1. For example, 1.0 becomes 0.9 on plus. The image is redrawn after each
                ' change.
                SettingsEdit.GeometryScale = SettingsEdit.GeometryScale - 0.1F
                e.Handled = True
                UpdateImage()

            Case Keys.Subtract

                SettingsEdit.GeometryScale = SettingsEdit.GeometryScale + 0.1F
                e.Handled = True
                UpdateImage()

            Case Keys.S

                e.Handled = True
                SplitElement()

            Case Keys.V

                If My.Computer.Keyboard.CtrlKeyDown Then
                    e.Handled = True
                    PasteAfter()
                End If

            Case Keys.R

                e.Handled = True
                ReverseElement()

            Case Keys.Z

                If My.Computer.Keyboard.CtrlKeyDown Then
                    e.Handled = True
                    ' Undo and redo are handled by Form1, which holds the edit history used by
                    ' this form.
                    Form1.Undo()
                End If

            Case Keys.Y

                If My.Computer.Keyboard.CtrlKeyDown Then
                    e.Handled = True
                    Form1.Redo()
                End If

        End Select

    End Sub

#End Region

End Class
