Imports System.Reflection

' Drives the real Form1 through its controls and checks what a user sees: control values, texts
' and the colours the three pictures paint. Coordinates are pixels of each PictureBox.
Public Class Form1Tests

    ' The crank line's column in PictureBox1, clear of both curves and the lap band.
    Const CrankColumn As Integer = 130

    ''' <summary>
    ''' Showing the form creates its window and controls, so painting and the control event handlers
    ''' run the way they do for a user.
    ''' </summary>
    Private Shared Function ShownForm() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>The box as its Paint handler draws it.</summary>
    Private Shared Function Painted(ByVal box As PictureBox) As Bitmap
        ' The caller owns the returned bitmap and must dispose it, as Argb and CrankRow do with
        ' Using.
        Dim picture As New Bitmap(box.Width, box.Height)
        box.DrawToBitmap(picture, New Rectangle(0, 0, box.Width, box.Height))
        Return picture
    End Function

    ''' <summary>
    ''' Each call repaints the whole box, so a read always reflects the controls' current values. It
    ''' returns an ARGB integer so it can be compared with the Shared colour fields below.
    ''' </summary>
    Private Shared Function Argb(ByVal box As PictureBox, ByVal x As Integer, ByVal y As Integer) As Integer
        Using picture = Painted(box)
            Return picture.GetPixel(x, y).ToArgb()
        End Using
    End Function

    ''' <summary>The indicator diagram's row (440 to a turn) where the thin crank line is drawn.</summary>
    Private Shared Function CrankRow(ByVal form As Form1) As Integer
        ' Row 0 is at y 460 and row 440 at y 20, so a crank at 90° (row 110) shows its black pixel
        ' at y 350.
        Using picture = Painted(form.PictureBox1)
            For y = 25 To 455
                ' The scan runs from the top of the box, so the first black pixel at y sets the
                ' row.
                If picture.GetPixel(CrankColumn, y).ToArgb() = Color.Black.ToArgb() Then Return 460 - y
            Next
        End Using
        ' -1 means no black pixel was found in column 130 between y 25 and 455.
        Return -1
    End Function

    ''' <summary>Colours of the left and right port passages in the steam chest.</summary>
    Private Shared Function ChestPorts(ByVal form As Form1) As Integer()
        ' The two probe points sit at the same height (y 65), at x 125 and x 355, so the array
        ' order is left then right.
        Return {Argb(form.PictureBox2, 125, 65), Argb(form.PictureBox2, 355, 65)}
    End Function

    ''' <summary>Colours of the left and right strips of the indicator diagram at a row.</summary>
    Private Shared Function DiagramStrips(ByVal form As Form1, ByVal row As Integer) As Integer()
        ' The row is converted with the same 460 - row rule as CrankRow, so CrankRow's result can
        ' be passed straight in. For example, row 220 samples y 240 at x 40 and x 440.
        Return {Argb(form.PictureBox1, 40, 460 - row), Argb(form.PictureBox1, 440, 460 - row)}
    End Function

    Private Shared Sub Tick(ByVal form As Form1)
        ' OnTick is not public on Timer, so reflection calls it on Timer1. This raises one Tick
        ' whether or not the timer is running.
        GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.Timer1, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Colours are stored as ARGB integers because Color values read back from a bitmap do not
    ''' equal named colours.
    ''' </summary>
    Private Shared ReadOnly Pink As Integer = Color.Pink.ToArgb()
    Private Shared ReadOnly Blue As Integer = Color.PowderBlue.ToArgb()
    Private Shared ReadOnly White As Integer = Color.White.ToArgb()
    Private Shared ReadOnly Brown As Integer = Color.Brown.ToArgb()
    Private Shared ReadOnly Grey As Integer = Color.Gainsboro.ToArgb()

    <Fact>
    Public Sub StartShowsStephensonAtNinetyDegrees()
        Using form = ShownForm()
            Assert.True(form.StephensonRB.Checked)
            Assert.Equal(50, form.ReversingTB.Value)
            Assert.Equal(0D, form.LapNUD.Value)
            Assert.Equal(0D, form.LeadNUD.Value)
            ' 440 * 90 / 360 = 110, so the crank starts at 90°.
            Assert.Equal(110, CrankRow(form))
            Assert.Contains("Stephenson Valve Gear", form.RichTextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ReversingLeverSetsTravelAndSteamEnd()
        Using form = ShownForm()
            ' At lever 50 the probe point is not brown. At lever 100 the valve vector grows long
            ' enough to cover it.
            Assert.NotEqual(Brown, Argb(form.PictureBox3, 80, 140))
            form.ReversingTB.Value = 100
            ' Full travel: the valve vector reaches the circle.
            Assert.Equal(Brown, Argb(form.PictureBox3, 80, 140))
            ' One step moves the crank off 90°, so the chest shows open ports. Reversing the lever
            ' swaps which end is pink.
            form.Button1.PerformClick()
            Assert.Equal({Pink, Blue}, ChestPorts(form))
            form.ReversingTB.Value = -100
            Assert.Equal({Blue, Pink}, ChestPorts(form))
        End Using
    End Sub

    <Fact>
    Public Sub LapDrawsBandAndCutsOffSteam()
        Using form = ShownForm()
            ' With lap 0 no grey band covers (285, 100). Lap 50 greys it, and the left strip at
            ' row 220 turns from pink to white.
            Assert.Equal(White, Argb(form.PictureBox1, 285, 100))
            Assert.Equal({Pink, Blue}, DiagramStrips(form, 220))
            form.LapNUD.Value = 50
            Assert.Equal(Grey, Argb(form.PictureBox1, 285, 100))
            Assert.Equal({White, Blue}, DiagramStrips(form, 220))
        End Using
    End Sub

    <Fact>
    Public Sub LeadMovesValveCurveAndOpensPort()
        Using form = ShownForm()
            ' With lead 0 the brown valve curve passes through (290, 240), and at crank 90° both
            ' ports are closed (white).
            Assert.Equal(Brown, Argb(form.PictureBox1, 290, 240))
            Assert.Equal({White, White}, ChestPorts(form))
            form.LeadNUD.Value = 30
            Assert.NotEqual(Brown, Argb(form.PictureBox1, 290, 240))
            Assert.Equal({Pink, Blue}, ChestPorts(form))
        End Using
    End Sub

    <Fact>
    Public Sub CoupleLeadWithLapFollowsTheChosenGear()
        Using form = ShownForm()
            form.LapNUD.Value = 50
            form.CoupleCB.Checked = True
            ' The coupled lead follows the lap: lap 50 gives 30 and lap 100 gives 90.
            Assert.Equal(30D, form.LeadNUD.Value)
            Assert.False(form.LeadNUD.Enabled)
            form.LapNUD.Value = 100
            Assert.Equal(90D, form.LeadNUD.Value)
            ' Laps 24 and 25 both give 14°: the lap band must still widen to column 264.
            form.LapNUD.Value = 24
            ' Lap 24 leaves column 264 white. At lap 25 the coupled lead is still 14, yet the
            ' column turns grey, so the repaint has to follow the lap change itself.
            Assert.Equal(White, Argb(form.PictureBox1, 264, 100))
            form.LapNUD.Value = 25
            Assert.Equal(14D, form.LeadNUD.Value)
            Assert.Equal(Grey, Argb(form.PictureBox1, 264, 100))
            form.CoupleCB.Checked = False
            Assert.True(form.LeadNUD.Enabled)

            form.WalschaertsRB.Checked = True
            form.LapNUD.Value = 50
            form.CoupleCB.Checked = True
            ' For the same lap of 50, Walschaerts couples to 50 rather than Stephenson's 30.
            Assert.Equal(50D, form.LeadNUD.Value)
        End Using
    End Sub

    <Fact>
    Public Sub AnimateTurnsTheCrankByTheLever()
        Using form = ShownForm()
            ' Animation is switched off again before ticking, so only the reflected ticks below
            ' turn the crank.
            form.AnimateCB.Checked = True
            Assert.True(form.Timer1.Enabled)
            form.AnimateCB.Checked = False
            Assert.False(form.Timer1.Enabled)

            Tick(form)
            ' One tick at lever 50 moves the crank from 90° to 92°: 440 * 92 \ 360 = 112. Two
            ' ticks at lever -50 go back past 90° to 88°, which is row 107. At lever 0 a tick
            ' leaves the row unchanged.
            Assert.Equal(440 * 92 \ 360, CrankRow(form))
            form.ReversingTB.Value = -50
            Tick(form)
            Tick(form)
            Assert.Equal(440 * 88 \ 360, CrankRow(form))
            form.ReversingTB.Value = 0
            Tick(form)
            Assert.Equal(440 * 88 \ 360, CrankRow(form))
        End Using
    End Sub

    <Fact>
    Public Sub StepTurnsTheCrankForwardEvenInReverse()
        Using form = ShownForm()
            form.ReversingTB.Value = -100
            form.Button1.PerformClick()
            ' Even with the lever at -100, a click moves the crank from 90° to 100°, which is row
            ' 122.
            Assert.Equal(440 * 100 \ 360, CrankRow(form))
        End Using
    End Sub

    <Fact>
    Public Sub GearChoiceSwitchesLabelTextLimitAndDiagram()
        Using form = ShownForm()
            ' The step puts the crank at 100°. The gear switch then resets it to row 110 (90°).
            form.Button1.PerformClick()
            form.WalschaertsRB.Checked = True
            Assert.Equal("Combination (%)", form.Label5.Text)
            Assert.Contains("Walschaerts Valve Gear", form.RichTextBox1.Text)
            Assert.Equal(100D, form.LeadNUD.Maximum)
            Assert.Equal(110, CrankRow(form))
            ' Walschaerts draws its fixed frame: the link line stands at the combination's 35 px.
            form.LeadNUD.Value = 50
            Assert.Equal(Color.Black.ToArgb(), Argb(form.PictureBox3, 115, 60))

            ' 95 is within the Walschaerts maximum of 100. After switching back to Stephenson the
            ' value is clamped to its maximum of 90.
            form.LeadNUD.Value = 95
            form.Button1.PerformClick()
            form.StephensonRB.Checked = True
            Assert.Equal("Lead (°)", form.Label5.Text)
            Assert.Contains("Stephenson Valve Gear", form.RichTextBox1.Text)
            Assert.Equal(90D, form.LeadNUD.Maximum)
            Assert.Equal(90D, form.LeadNUD.Value)
            Assert.Equal(110, CrankRow(form))
            Assert.Equal(White, Argb(form.PictureBox3, 115, 60))
        End Using
    End Sub

    <Fact>
    Public Sub ZeroLeadOrCombinationWithLeverAtZeroOrNot()
        Using form = ShownForm()
            ' For each gear, lever 0 with zero lead or combination leaves both strips at row 220
            ' blank. Lever 50 gives pink on the left and blue on the right.
            For Each gear In {form.StephensonRB, form.WalschaertsRB}
                gear.Checked = True
                form.LeadNUD.Value = 0
                form.ReversingTB.Value = 0
                Assert.Equal({White, White}, DiagramStrips(form, 220))
                form.ReversingTB.Value = 50
                Assert.Equal({Pink, Blue}, DiagramStrips(form, 220))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RowsBeyondLapAdmitWithinLapCutOffAndZeroStaysBlank()
        Using form = ShownForm()
            ' Valve at -50 cos(crank): rows 150 and 0 are beyond lap 25, 140 and 80 within it.
            form.LapNUD.Value = 25
            Assert.Equal({Pink, Blue}, DiagramStrips(form, 150))
            Assert.Equal({White, Blue}, DiagramStrips(form, 140))
            Assert.Equal({White, White}, DiagramStrips(form, 110))
            Assert.Equal({Blue, White}, DiagramStrips(form, 80))
            Assert.Equal({Blue, Pink}, DiagramStrips(form, 0))
        End Using
    End Sub

    <Fact>
    Public Sub SteamChestMatchesDiagramRowAtTheCrank()
        Using form = ShownForm()
            ' Crank rows 110, 220, 330 and 0 show full admission and cut-off at each end.
            form.LapNUD.Value = 45
            form.LeadNUD.Value = 30
            Dim seen As New List(Of String)
            ' Each click turns the crank 10°, so nine clicks make a quarter turn. Each state is
            ' joined into a string, and the count of 4 shows that the four quarters show four
            ' different port states.
            For quarter = 1 To 4
                Dim row = CrankRow(form)
                Dim strips = DiagramStrips(form, row)
                Assert.Equal(strips, ChestPorts(form))
                seen.Add(String.Join(",", strips))
                For stepCount = 1 To 9
                    form.Button1.PerformClick()
                Next
            Next
            Assert.Equal(4, seen.Distinct().Count())
        End Using
    End Sub

End Class
