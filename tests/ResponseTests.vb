''' <summary>
''' The frequency response that Update Model lists in the main window.
''' </summary>
Public Class ResponseTests

    ''' <summary>
    ''' Presses Update Model and reads the level at Frequency off the main window's list,
    ''' interpolating in log frequency between its rows.
    ''' </summary>
    Private Shared Function Levels(ByVal Program As RunningProgram) As Func(Of Double, Double)
        ' Running the model refills the main window's response list, so Levels reads a list that
        ' matches the design as it stands after the click.
        Program.Enclosure.ToolStripRunButton.PerformClick()
        ' Column 0 of each row is taken as the frequency and column 2 as the level, with the
        ' frequency stored as its natural log so that interpolation is linear in log frequency.
        Dim Rows = Program.Main.ResponseList.Items.Cast(Of String).Select(Function(Row) Row.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)).
            Select(Function(Row) Tuple.Create(Math.Log(CDbl(Row(0))), CDbl(Row(2)))).ToList()
        ' The list must hold exactly 41 rows, so a partly filled list fails here rather than
        ' giving wrong levels later.
        Assert.Equal(41, Rows.Count)
        Return Function(Frequency)
                   Dim x As Double = Math.Log(Frequency)
                   ' FindIndex gives the first row at or above the requested frequency; Max(1, …)
                   ' keeps n − 1 a valid row, so a frequency below the first row extrapolates from
                   ' the first two rows.
                   Dim n As Integer = Math.Max(1, Rows.FindIndex(Function(Row) Row.Item1 >= x))
                   ' Straight-line interpolation in log frequency: rows at 20 Hz (80 dB) and 40 Hz
                   ' (86 dB) give 83 dB at about 28.28 Hz, their geometric mean.
                   Return Rows(n - 1).Item2 + (Rows(n).Item2 - Rows(n - 1).Item2) * (x - Rows(n - 1).Item1) / (Rows(n).Item1 - Rows(n - 1).Item1)
               End Function
    End Function

    Private Shared Function Peak(ByVal Level As Func(Of Double, Double)) As Double
        ' k/40 runs from 0 to 1, so the 41 samples go from 20 Hz to 200 Hz at 40 steps per decade,
        ' and Peak is the highest level among them.
        Return Enumerable.Range(0, 41).Select(Function(k) Level(20 * 10 ^ (k / 40))).Max()
    End Function

    <Fact>
    Public Sub InfiniteBaffleIsMassControlledAboveResonance()
        Using Program As New RunningProgram
            Dim Level As Func(Of Double, Double) = Levels(Program)
            Dim Driver As New DriverParameters With {.Fs = 30, .Qts = 0.4, .Qes = 0.45, .Vas = 0.08, .Sd = 0.022, .Re = 6}
            ' Above resonance, on-axis pressure is ρ₀·Sd·Bl·V / (2π·Re·Mms) with 2.83 V applied;
            ' 343 is the speed of sound passed to Bl and Mms, and the level is referred to 20 µPa.
            Dim Pressure As Double = 1.2041 * 0.022 * Driver.Bl(343) * 2.83 / (2 * Math.PI * 6 * Driver.Mms(343))
            Assert.InRange(Level(300), 20 * Math.Log10(Pressure / 0.00002) - 1.5, 20 * Math.Log10(Pressure / 0.00002) + 1.5)
        End Using
    End Sub

    <Fact>
    Public Sub SealedBoxIsThreeDecibelsDownAtItsResonance()
        Using Program As New RunningProgram
            Program.Enclosure.SealedToolStripMenuItem.PerformClick()
            Dim Level As Func(Of Double, Double) = Levels(Program)
            ' A sealed box tuned to Qtc 0.707 has Fc = Fs·0.707/Qts, which is about 53 Hz here.
            Dim Fc As Double = 30 * 0.707 / 0.4
            ' Four times Fc, about 212 Hz, is in the passband, so it should stand about 3 dB above
            ' Fc.
            Assert.InRange(Level(4 * Fc) - Level(Fc), 1.5, 4.5)
            ' Fc/4 to Fc/2 is one octave of the 12 dB per octave second-order roll-off.
            Assert.InRange(Level(Fc / 2) - Level(Fc / 4), 10, 14)
        End Using
    End Sub

    <Fact>
    Public Sub StuffingDampsTheTransmissionLine()
        Using Program As New RunningProgram
            Program.Enclosure.StraightToolStripMenuItem.PerformClick()
            Dim Light As Double = Peak(Levels(Program))
            ' At 250 pixels a metre, 200 pixels to the right of the origin is 0.8 m along the
            ' line, which selects the element there before stuffing is chosen.
            Program.Click(MouseButtons.Left, RunningProgram.OriginX + 200, RunningProgram.OriginY)
            Program.Menu(MenuChoiceType.HeavyStuffing)
            Assert.True(Peak(Levels(Program)) < Light - 0.5)
        End Using
    End Sub

    <Fact>
    Public Sub BranchFrontElementAndTapEachChangeTheResult()
        Using Program As New RunningProgram
            Program.Enclosure.StraightToolStripMenuItem.PerformClick()
            Dim Before As Func(Of Double, Double) = Levels(Program)
            Dim Changes As New List(Of Func(Of Double, Double))

            ' 20 pixels to the right is 0.08 m along, near the line's start, so the branch is
            ' added to the element there.
            Program.Click(MouseButtons.Left, RunningProgram.OriginX + 20, RunningProgram.OriginY)
            Program.Menu(MenuChoiceType.AddBranch)
            Changes.Add(Levels(Program))
            Program.Key(Keys.Delete)
            Program.Menu(MenuChoiceType.AddFrontElement)
            Changes.Add(Levels(Program))
            Program.Key(Keys.Delete)
            Program.Enclosure.THButton.PerformClick()
            Changes.Add(Levels(Program))

            For Each Changed In Changes
                ' Each change must move the level by more than 0.5 dB at one or more of 30, 60, …
                ' 270 Hz.
                Assert.True(Enumerable.Range(1, 9).Any(Function(k) Math.Abs(Changed(k * 30) - Before(k * 30)) > 0.5))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AutoUpdateListsEachChangeAndUndo()
        Using Program As New RunningProgram
            Dim List As ListBox.ObjectCollection = Program.Main.ResponseList.Items
            Program.Menu(MenuChoiceType.AddRearElement)
            ' Without auto-update, an edit leaves the live list empty.
            Assert.Equal(0, List.Count)

            Program.Enclosure.AutoUpdateButton.PerformClick()
            Program.Menu(MenuChoiceType.AddRearElement)
            Dim Listed As String = String.Join("|", List.Cast(Of String))
            Assert.Equal(41, List.Count)
            Program.Main.Undo()
            ' With auto-update on, Undo must relist the response.
            Assert.NotEqual(Listed, String.Join("|", List.Cast(Of String)))

            ' A second click turns auto-update off again, so Redo must leave the list exactly as
            ' it was.
            Program.Enclosure.AutoUpdateButton.PerformClick()
            Listed = String.Join("|", List.Cast(Of String))
            Program.Main.Redo()
            Assert.Equal(Listed, String.Join("|", List.Cast(Of String)))
        End Using
    End Sub

End Class
