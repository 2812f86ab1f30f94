''' <summary>
''' Animates a steam cylinder and its slide valve in two valve-gear modes, chosen by StephensonRB,
''' using the lap, lead or combination, and reversing controls. CalculateParameters turns those
''' control values into the valve's amplitude and phase, stored in valveamp and valvephase. All
''' three paint handlers read those fields together with pistonphase, the crank angle in degrees.
''' PictureBox1 plots piston and valve travel over one revolution, PictureBox2 draws the chest,
''' piston and valve at the current angle, and PictureBox3 draws the rotating vectors. The value
''' handlers, the timer and Button1 each call CalculateParameters before invalidating the boxes, so
''' painting sees fresh values.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Height in pixels of one row of the PictureBox1 chart; the loop samples 0 to 440 in these
    ''' steps, giving 89 rows at 5.
    ''' </summary>
    Dim stepsize As Integer = 5
    Dim steamcol As Color = Color.Pink
    Dim exhaustcol As Color = Color.PowderBlue
    Dim steambrush As New SolidBrush(steamcol)
    Dim exhaustbrush As New SolidBrush(exhaustcol)
    Dim whitebrush As New SolidBrush(Color.White)
    ''' <summary>
    ''' PictureBox2_Paint reassigns leftbrush and rightbrush to one of the shared brushes above, so
    ''' after the first paint they refer to those objects, not their own.
    ''' </summary>
    Dim leftbrush As New SolidBrush(Color.White)
    Dim rightbrush As New SolidBrush(Color.White)
    Dim ppen As New Pen(Color.Black, 4)
    Dim vpen As New Pen(Color.Brown, 2)
    Dim apengreen As New Pen(Color.Green, 4)
    Dim apenbrown As New Pen(Color.RosyBrown, 4)
    Dim vectorpen1 As New Pen(Color.Black, 4)
    Dim vectorpen2 As New Pen(Color.Brown, 4)
    Dim Valvebrush As New SolidBrush(Color.Brown)

    ''' <summary>
    ''' Scratch values for the chart loop: piston and valve positions at the start, end and middle
    ''' of each row. PictureBox2_Paint also reuses vx3 for the current valve position.
    ''' </summary>
    Dim px1 As Integer
    Dim px2 As Integer
    Dim px3 As Integer
    Dim vx1 As Integer
    Dim vx2 As Integer
    Dim vx3 As Integer

    ''' <summary>
    ''' CalculateParameters refreshes Lap from LapNUD, but refreshes Lead only in the StephensonRB
    ''' branch, the only mode whose vector drawing reads it.
    ''' </summary>
    Dim Lap As Integer
    Dim Lead As Integer
    Dim forward As Single
    Dim reverse As Single

    ''' <summary>
    ''' pistonphase stays in 0 to 360 through Mod in the timer and Button1. valvephase is added to
    ''' it in degrees, and valveamp uses the same 100-unit scale as the piston stroke.
    ''' </summary>
    Dim pistonphase As Single
    Dim valvephase As Single
    Dim valveamp As Single
    ''' <summary>
    ''' Scale of valve and lap drawing in PictureBox2; at 1 the valve moves a tenth of valveamp.
    ''' </summary>
    Dim valvefactor As Single = 1

    ''' <summary>
    ''' A 20 ms tick with the timer's 2° steps makes one revolution in 180 ticks, 3.6 s. Arrow caps
    ''' mark admission in the chart and round caps end the phase vectors.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Interval = 20
        apengreen.EndCap = Drawing2D.LineCap.ArrowAnchor
        apenbrown.EndCap = Drawing2D.LineCap.ArrowAnchor
        vectorpen1.EndCap = Drawing2D.LineCap.RoundAnchor
        vectorpen2.EndCap = Drawing2D.LineCap.RoundAnchor

        RichTextBox1.Rtf = My.Resources.Stephenson
    End Sub

    Private Sub CalculateParameters()
        Dim eccentricAngle As Single
        Dim vectorAngle As Single
        Dim x, y As Single

        Lap = LapNUD.Value
        If StephensonRB.Checked Then

            Lead = LeadNUD.Value
            ' Calculate Valve Phase given lead, lap and reversing values
            eccentricAngle = (90 - Lead) * Math.PI / 180
            x = 100 * Math.Cos(eccentricAngle)
            y = ReversingTB.Value * Math.Sin(eccentricAngle)

            ' Calculate the angle
            ' Check for zero value to avoid a div by zero
            If x < 1 Then
                vectorAngle = 90 * Math.Sign(y)
            Else
                vectorAngle = 180 * Math.Atan(y / x) / Math.PI
            End If
            valvephase = 180 - vectorAngle

            ' Calculate the valve amplitude 
            valveamp = Math.Sqrt(Math.Pow(x, 2) + Math.Pow(y, 2))

        Else
            ' In this mode LeadNUD holds the combination, with Maximum 100 set by
            ' StephensonRB_CheckedChanged.
            Dim combination As Integer = LeadNUD.Value

            ' Integer division truncates toward zero. Rev 50 with combination 20 gives
            ' reversingLength 40, valvephase 180 - 63.4 = 116.6 and valveamp 44.7.
            Dim reversingLength As Integer = (ReversingTB.Value * (100 - combination)) \ 100
            If combination = 0 Then
                ' combination 0 would divide by zero; with Rev also 0 this gives valvephase 180 and
                ' valveamp 0.
                valvephase = 180 - 90 * Math.Sign(ReversingTB.Value)
            Else
                valvephase = 180 - 180 * Math.Atan(reversingLength / combination) / Math.PI
            End If
            valveamp = Math.Sqrt(Math.Pow(reversingLength, 2) + Math.Pow(combination, 2))


        End If

    End Sub

    ''' <summary>
    ''' Time runs up the picture: row i stands for i/440 of a revolution, so row 110 is 90° of
    ''' crank. For each row, vx3 compared with Lap picks the port strips at x -220 and 180 and an
    ''' arrow at the piston line, then the row's valve and piston curve segments are drawn.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        ' Origin at bottom centre; y is negated below so larger i plots higher. The grey band
        ' spans -Lap to Lap, the valve positions for which the Select draws no steam.
        e.Graphics.TranslateTransform(240, 460)
        ' Draw the light grey bar down axis
        e.Graphics.FillRectangle(Brushes.Gainsboro, -Lap, -440, 2 * Lap, 440)
        DrawAxes(e.Graphics)

        For i = 0 To 440 Step stepsize
            ' Half-step offsets give the row's end points; these Single arguments are rounded to
            ' Integer on entry to Sin.
            px1 = Sin(100, i - stepsize / 2)
            px2 = Sin(100, i + stepsize / 2)
            px3 = Sin(100, i)

            vx1 = Sin(valveamp, i - stepsize / 2, valvephase)
            vx2 = Sin(valveamp, i + stepsize / 2, valvephase)
            vx3 = Sin(valveamp, i, valvephase)

            ' Case order matters: with Lap 20, vx3 30 is caught as admission by Is > Lap before Is
            ' > 0, while vx3 15 falls to the cut-off case. With Lap 0 no value reaches a cut-off
            ' case, and exactly 0 draws nothing.
            Select Case vx3
                Case 0
                    ' Leave unchanged
                Case Is > Lap
                    ' Full Admission
                    e.Graphics.FillRectangle(steambrush, -220, -(i + stepsize \ 2), 40, stepsize)
                    e.Graphics.FillRectangle(exhaustbrush, 180, -(i + stepsize \ 2), 40, stepsize)
                    ' Rows 110 to 330 are 90° to 270°, where px rises from -100 to 100 and the
                    ' piston moves right. A rightward push is green there and brown elsewhere, so
                    ' green marks steam acting along the motion.
                    If i > 110 And i < 330 Then
                        e.Graphics.DrawLine(apengreen, px3, -i, px3 + 20, -i)
                    Else
                        e.Graphics.DrawLine(apenbrown, px3, -i, px3 + 20, -i)
                    End If

                Case Is > 0
                    ' Cut off stage - no Steam
                    e.Graphics.FillRectangle(exhaustbrush, 180, -(i + stepsize \ 2), 40, stepsize)

                Case Is < -Lap
                    ' Full Reverse admission
                    e.Graphics.FillRectangle(exhaustbrush, -220, -(i + stepsize \ 2), 40, stepsize)
                    e.Graphics.FillRectangle(steambrush, 180, -(i + stepsize \ 2), 40, stepsize)
                    If i > 110 And i < 330 Then
                        ' Mirror of the admission case: a leftward arrow opposes the rightward
                        ' motion of rows 110 to 330, so it is brown there.
                        e.Graphics.DrawLine(apenbrown, px3, -i, px3 - 20, -i)
                    Else
                        e.Graphics.DrawLine(apengreen, px3, -i, px3 - 20, -i)
                    End If
                Case Is < 0
                    ' Cut off stage - no steam
                    e.Graphics.FillRectangle(exhaustbrush, -220, -(i + stepsize \ 2), 40, stepsize)
            End Select

            e.Graphics.DrawLine(vpen, vx1, -(i - stepsize \ 2), vx2, -(i + stepsize \ 2))
            e.Graphics.DrawLine(ppen, px1, -(i - stepsize \ 2), px2, -(i + stepsize \ 2))

        Next
        ' Mark the current crank position
        e.Graphics.DrawLine(Pens.Black, -120, -440 * pistonphase \ 360, 120, -440 * pistonphase \ 360)
    End Sub

    ''' <summary>
    ''' Makes and disposes its own pen on each call; the horizontal lines at 0 and -440 bound one
    ''' revolution.
    ''' </summary>
    Private Sub DrawAxes(ByVal g As Graphics)
        Dim apen As New Pen(Brushes.Black, 4)
        g.DrawLine(apen, -160, 0, 160, 0)
        g.DrawLine(apen, 0, 0, 0, -440)
        g.DrawLine(apen, -160, -440, 160, -440)
        apen.Dispose()
    End Sub

    ''' <summary>
    ''' Maps x on the 440-unit chart scale to a crank angle, adds phase in degrees and negates, so x
    ''' 110 with amp 100 and phase 0 gives -100. Parameters and result are Integer, so Single values
    ''' are rounded going in and out.
    ''' </summary>
    Private Function Sin(ByVal amp As Integer, ByVal x As Integer, Optional ByVal phase As Integer = 0) As Integer

        Return -amp * Math.Sin(2 * Math.PI * x / 440 + Math.PI * phase / 180)

    End Function

    ''' <summary>
    ''' Converting degrees with 440 * pistonphase \ 360 turns 90° into 110, so the valve state
    ''' matches the chart's marker row.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        ' Draw the Steam Chest
        e.Graphics.TranslateTransform(240, 80)
        DrawChest(e.Graphics)

        ' Get current valve settings
        vx3 = Sin(valveamp, 440 * pistonphase \ 360, valvephase)

        ' Same case order as the chart, mapped to the two cylinder ends. Admission fills the left
        ' end with steam and the right with exhaust; in the cut-off cases one end stays white.
        Select Case vx3
            Case 0
                ' Leave unchanged
                leftbrush = whitebrush
                rightbrush = whitebrush
            Case Is > Lap
                ' Full Admission
                leftbrush = steambrush
                rightbrush = exhaustbrush
            Case Is > 0
                ' Cut off stage - no Steam
                leftbrush = whitebrush
                rightbrush = exhaustbrush
            Case Is < -Lap
                ' Full Reverse admission
                leftbrush = exhaustbrush
                rightbrush = steambrush
            Case Is < 0
                ' Cut off stage - no steam
                leftbrush = exhaustbrush
                rightbrush = whitebrush
        End Select

        ' The piston term equals Sin(100, ...) at this angle. The valve is shrunk by valvefactor /
        ' 10 to port scale and offset by valvephase as in the chart.
        DrawPiston(e.Graphics, -100 * Math.Sin(Math.PI * pistonphase / 180), leftbrush, rightbrush)
        DrawValve(e.Graphics, -valveamp * valvefactor / 10 * Math.Sin(Math.PI * (pistonphase + valvephase) / 180), Lap)

    End Sub

    ''' <summary>
    ''' Chest body, steam space along the top (y -60 to -30) and the central exhaust passage (x -20
    ''' to 20), drawn first so piston and valve cover them.
    ''' </summary>
    Private Sub DrawChest(ByVal g As Graphics)
        g.FillRectangle(Brushes.DarkGray, -130, -70, 260, 140)
        g.FillRectangle(steambrush, -120, -60, 240, 30)
        g.FillRectangle(exhaustbrush, -20, -30, 40, 20)
    End Sub

    ''' <summary>
    ''' x is the piston centre, -100 to 100. Each end's fill stops 10 from it, so at x -100 the left
    ''' end is 10 wide and the right 210. The three small rectangles per side form the passage up to
    ''' the ports at -60 to -50 and 50 to 60.
    ''' </summary>
    Private Sub DrawPiston(ByVal g As Graphics, ByVal x As Integer, ByVal leftbr As SolidBrush, ByVal rightbr As SolidBrush)
        ' Draw Piston Rod
        g.FillRectangle(Brushes.Black, x - 10, 0, 20, 60)
        ' Left side of piston
        g.FillRectangle(leftbr, -120, 0, 120 + x - 10, 60)
        g.FillRectangle(leftbr, -120, -20, 10, 20)
        g.FillRectangle(leftbr, -120, -20, 70, 10)
        g.FillRectangle(leftbr, -60, -30, 10, 20)

        ' Right side of piston
        g.FillRectangle(rightbr, x + 10, 0, 120 - x - 10, 60)
        g.FillRectangle(rightbr, 110, -20, 10, 20)
        g.FillRectangle(rightbr, 50, -20, 70, 10)
        g.FillRectangle(rightbr, 50, -30, 10, 20)


    End Sub

    ''' <summary>
    ''' The face spans x - 60 to x + 60. Each end block is widened outward by lap * valvefactor \ 10
    ''' (Lap 25 gives 2), and the middle is painted as the exhaust cavity.
    ''' </summary>
    Private Sub DrawValve(ByVal g As Graphics, ByVal x As Integer, ByVal lap As Integer)
        g.FillRectangle(Valvebrush, x - 60, -50, 120, 10)
        g.FillRectangle(Valvebrush, x - 60 - lap * valvefactor \ 10, -40, 10 + lap * valvefactor \ 10, 10)
        g.FillRectangle(Valvebrush, x + 50, -40, 10 + lap * valvefactor \ 10, 10)
        g.FillRectangle(exhaustbrush, x - 50, -40, 100, 10)

    End Sub

    ''' <summary>
    ''' Inside a circle of radius 70, the piston vector has full length and the valve vector 70 *
    ''' valveamp / 100, with the selected mode's construction drawn behind them.
    ''' </summary>
    Private Sub PictureBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        ' Draw the Vectors
        e.Graphics.TranslateTransform(80, 80)
        e.Graphics.DrawEllipse(Pens.Black, -70, -70, 140, 140)
        If StephensonRB.Checked Then
            VectorTriangle(e.Graphics)
        Else
            VectorTriangle2(e.Graphics)
        End If

        ' Draw Piston Vector
        DrawVector(e.Graphics, vectorpen1, 70, pistonphase)

        ' Draw Valve Vector
        DrawVector(e.Graphics, vectorpen2, 70 * valveamp / 100, pistonphase + valvephase)

    End Sub
    ''' <summary>
    ''' Phase 0 points up and 90 points left, so rising phase turns the vector anticlockwise on
    ''' screen.
    ''' </summary>
    Private Sub DrawVector(ByVal g As Graphics, ByVal vpen As Pen, ByVal length As Single, ByVal phase As Single)

        ' convert to radians
        phase = 2 * Math.PI * phase / 360
        g.DrawLine(vpen, 0, 0, CSng(-length * Math.Sin(phase)), CSng(-length * Math.Cos(phase)))

    End Sub
    ''' <summary>
    ''' Forward and reverse eccentrics sit 90 + Lead either side of the crank, weighted by (100 +
    ''' Rev) / 200 and (100 - Rev) / 200. The weights add to 1, so the resultant lies on the chord
    ''' between the full-radius points. With Lead 0 and Rev 50 it is 52.5 - 17.5 = 35 long, matching
    ''' the valve vector from valveamp 50.
    ''' </summary>
    Private Sub VectorTriangle(ByVal g As Graphics)

        Dim forwardPoint, reversePoint, resultantPoint, forwardFullPoint, reverseFullPoint As PointF
        Dim length As Single

        length = 70 * (100 + ReversingTB.Value) / 200
        Dim angle As Single = 2 * Math.PI * (pistonphase + 90 + Lead) / 360
        forwardPoint = New PointF(-length * Math.Sin(angle), -length * Math.Cos(angle))
        forwardFullPoint = New PointF(-70 * Math.Sin(angle), -70 * Math.Cos(angle))

        length = 70 * (100 - ReversingTB.Value) / 200
        angle = 2 * Math.PI * (pistonphase - 90 - Lead) / 360

        reversePoint = New PointF(-length * Math.Sin(angle), -length * Math.Cos(angle))
        reverseFullPoint = New PointF(-70 * Math.Sin(angle), -70 * Math.Cos(angle))

        ' Add the two to indicate reversing amount
        resultantPoint = New PointF(forwardPoint.X + reversePoint.X, forwardPoint.Y + reversePoint.Y)
        ' Two sides from the origin, then two closing the parallelogram at the resultant.
        g.DrawLine(Pens.Black, New PointF(0, 0), forwardPoint)
        g.DrawLine(Pens.Black, New PointF(0, 0), reversePoint)
        g.DrawLine(Pens.Black, forwardPoint, resultantPoint)
        g.DrawLine(Pens.Black, reversePoint, resultantPoint)

        g.DrawLine(Pens.Black, forwardFullPoint, reverseFullPoint)

    End Sub

    ''' <summary>
    ''' The legs are CalculateParameters' combination and reversingLength scaled by 70 / 100, so the
    ''' resultant's length matches the valve vector's 70 * valveamp / 100 up to rounding.
    ''' </summary>
    Private Sub VectorTriangle2(ByVal g As Graphics)

        Dim forwardPoint, reversePoint, resultantPoint, reverseFullPoint, forwardFullPoint As PointF
        Dim forwardLength, reversingLength As Integer

        ' Calculate Vector set lengths
        forwardLength = 70 * LeadNUD.Value / 100
        ' Fixed frame with no crank rotation. Combination 20 with Rev 50 gives forwardLength 14
        ' and reversingLength 70 × 50 × 80 / 10000 = 28.
        reversingLength = 70 * ReversingTB.Value * (100 - LeadNUD.Value) / 10000

        ' Screen y runs downward, so forwardPoint sits below the origin on the vertical axis and
        ' reversePoint on the horizontal one.
        forwardPoint = New PointF(0, reversingLength)
        reversePoint = New PointF(forwardLength, 0)
        forwardFullPoint = New PointF(forwardLength, 70 * (100 - LeadNUD.Value) / 100)
        reverseFullPoint = New PointF(forwardLength, -70 * (100 - LeadNUD.Value) / 100)

        ' The sum (forwardLength, reversingLength) lies on the vertical line drawn below
        ' between the two full gear points.
        resultantPoint = New PointF(forwardPoint.X + reversePoint.X, forwardPoint.Y + reversePoint.Y)
        g.DrawLine(Pens.Black, New PointF(0, 0), forwardPoint)
        g.DrawLine(Pens.Black, New PointF(0, 0), reversePoint)
        g.DrawLine(Pens.Black, forwardPoint, resultantPoint)

        g.DrawLine(Pens.Black, forwardFullPoint, reverseFullPoint)


    End Sub

    ''' <summary>
    ''' Handles ValueChanged despite its name. Parameters are recalculated before invalidating
    ''' because the paint handlers only read the fields.
    ''' </summary>
    Private Sub ReversingTB_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReversingTB.ValueChanged
        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()

    End Sub

    Private Sub LapNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LapNUD.ValueChanged
        If CoupleCB.Checked Then
            If StephensonRB.Checked Then
                ' Lap 50 gives asin(0.5) = 30°, within LeadNUD's maximum of 90. Laps 24 and 25
                ' both round to 14°, which raises no LeadNUD_ValueChanged, so the new lap is
                ' taken up below.
                LeadNUD.Value = CInt(Math.Asin(LapNUD.Value / 100) * 180 / Math.PI)
            Else
                ' In the second mode the combination follows the lap one for one.
                LeadNUD.Value = LapNUD.Value
            End If
        End If
        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
    End Sub

    Private Sub LeadNUD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeadNUD.ValueChanged
        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
    End Sub

    ''' <summary>
    ''' The timer runs only while AnimateCB is checked; Button1 still steps the crank when it is
    ''' stopped.
    ''' </summary>
    Private Sub AnimateCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnimateCB.CheckedChanged
        If AnimateCB.Checked Then
            Timer1.Start()
        Else
            Timer1.Stop()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Steps 2° in the direction of the reversing sign, and not at all at Rev 0. Adding 360
        ' keeps the Mod operand positive, so 0 with negative Rev becomes 358.
        pistonphase = (pistonphase + 2 * Math.Sign(ReversingTB.Value) + 360) Mod 360
        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Always steps forward 10°, whatever the reversing setting.
        pistonphase = (pistonphase + 10) Mod 360
        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
    End Sub

    Private Sub CoupleCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CoupleCB.CheckedChanged
        ' Running the lap handler syncs the lead and redraws at once; disabling LeadNUD leaves the
        ' lap as its only source.
        If CoupleCB.Checked Then
            LapNUD_ValueChanged(sender, e)
            LeadNUD.Enabled = False
        Else
            LeadNUD.Enabled = True
        End If
    End Sub

    Private Sub StephensonRB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles StephensonRB.CheckedChanged
        ' Phase 90 puts the piston at its left end, x -100, and the chart marker at row 110.
        pistonphase = 90 ' Reset piston phase

        If StephensonRB.Checked Then
            Label5.Text = "Lead (°)"
            RichTextBox1.Rtf = My.Resources.Stephenson
            ' Maximum changes before the coupled value is assigned below, so combinations of 91 to
            ' 100 fit in the second mode.
            LeadNUD.Maximum = 90
        Else
            Label5.Text = "Combination (%)"
            RichTextBox1.Rtf = My.Resources.Walschaerts
            LeadNUD.Maximum = 100
        End If

        ' Couple if required
        If CoupleCB.Checked Then
            If StephensonRB.Checked Then
                LeadNUD.Value = CInt(Math.Asin(LapNUD.Value / 100) * 180 / Math.PI)
            Else
                LeadNUD.Value = LapNUD.Value
            End If
        End If

        CalculateParameters()
        PictureBox1.Invalidate()
        PictureBox2.Invalidate()
        PictureBox3.Invalidate()
    End Sub


End Class
