' Routines of the main form that expand canned cycles and block calls from the current parsed
' block `lignep1` while a part program is simulated. They draw the resulting geometry and append
' points to the shared trajectory. They read modal state from `progr`, take the previous position
' from `lignep2` and pass shapes through the scratch array `XYCORDO` to `fd.enregistre_type`.
' Every entry written at `fd.trajectoire` / `fd.diatra` advances the shared cursor
' `trajectprogress`. Any rejected block shows an error and sets `stoppro` to 1. `TRAITEg64` saves
' the current point and leaves `progr.PERCAGE` at 64, which the drilling handlers read later: they
' skip drawing while it is 64, and a G80 block restores the saved point.
Imports System.IO.Ports
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32


Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Draws the closed outline of a rectangle centred on (x, y), ex wide and ey high, with corners
    ''' rounded by r. It goes clockwise: top edge, top-right corner, right edge, bottom-right,
    ''' bottom edge, bottom-left, left edge, top-left. Each edge fills rows 0 and 1 of XYCORDO with
    ''' its two endpoints before calling type 1. Each corner fills row 0 with the arc centre, (1,1)
    ''' with the radius and (1,2), (2,1) with two angle values before calling type 3.
    ''' </summary>
    Private Sub traiteg45(ByVal x As Single, ByVal y As Single, ByVal ex As Single, ByVal ey As Single, ByVal r As Single)

        Dim a As Single
        ' Half of the tool table value for the current tool, with no zoom applied. Unlike the
        ' drilling handlers, there is no check that progr.T lies in 1 to 12, so the caller must
        ' supply a valid tool index.
        a = Tdon(progr.T) / 2

        ' For x=0, y=0, ex=40, ey=20, r=5, the top edge runs from (-15, 10) to (15, 10). It stops
        ' r short of each side so the corner arcs can join it.
        XYCORDO(0, 1) = x - ex / 2 + r
        XYCORDO(0, 2) = y + ey / 2
        XYCORDO(1, 1) = x + ex / 2 - r
        XYCORDO(1, 2) = y + ey / 2
        fd.enregistre_type(1, 0)

        ' The top-right arc is centred r in from both sides: (15, 5) in the example above. With r
        ' = 0 the centre falls on the sharp corner and the radius is zero.
        XYCORDO(0, 1) = x + ex / 2 - r
        XYCORDO(0, 2) = y + ey / 2 - r
        XYCORDO(1, 1) = r
        XYCORDO(1, 2) = 0
        XYCORDO(2, 1) = -90
        fd.enregistre_type(3, 0)


        ' These entries read XYCORDO row 0 after the arc block has overwritten it, so they record
        ' the corner centre rather than the edge. Moving them above the arc would change the
        ' points stored. Each corner adds six identical entries, so one call advances
        ' trajectprogress by 24, and the trajectory arrays must have that much room left.
        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        ' The right edge, from (20, 5) down to (20, -5) in the example.
        XYCORDO(0, 1) = x + ex / 2
        XYCORDO(0, 2) = y + ey / 2 - r
        XYCORDO(1, 1) = x + ex / 2
        XYCORDO(1, 2) = y - ey / 2 + r
        fd.enregistre_type(1, 0)

        ' The bottom-right arc is centred at (15, -5) in the example.
        XYCORDO(0, 1) = x + ex / 2 - r
        XYCORDO(0, 2) = y - ey / 2 + r
        XYCORDO(1, 1) = r
        XYCORDO(1, 2) = 0
        XYCORDO(2, 1) = 90
        fd.enregistre_type(3, 0)


        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        ' The bottom edge, from (-15, -10) to (15, -10) in the example.
        XYCORDO(0, 1) = x - ex / 2 + r
        XYCORDO(0, 2) = y - ey / 2
        XYCORDO(1, 1) = x + ex / 2 - r
        XYCORDO(1, 2) = y - ey / 2
        fd.enregistre_type(1, 0)

        ' The bottom-left arc is centred at (-15, -5) in the example.
        XYCORDO(0, 1) = x - ex / 2 + r
        XYCORDO(0, 2) = y - ey / 2 + r
        XYCORDO(1, 1) = r
        XYCORDO(1, 2) = 90
        XYCORDO(2, 1) = 90
        fd.enregistre_type(3, 0)

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        ' The left edge, from (-20, 5) to (-20, -5) in the example.
        XYCORDO(0, 1) = x - ex / 2
        XYCORDO(0, 2) = y + ey / 2 - r
        XYCORDO(1, 1) = x - ex / 2
        XYCORDO(1, 2) = y - ey / 2 + r
        fd.enregistre_type(1, 0)

        ' The top-left arc is centred at (-15, 5). It closes the outline back to the start of the
        ' top edge at (-15, 10).
        XYCORDO(0, 1) = x - ex / 2 + r
        XYCORDO(0, 2) = y + ey / 2 - r
        XYCORDO(1, 1) = r
        XYCORDO(1, 2) = 180
        XYCORDO(2, 1) = 90
        fd.enregistre_type(3, 0)

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1


        fd.trajectoire(trajectprogress).X = XYCORDO(0, 1)
        fd.trajectoire(trajectprogress).Y = XYCORDO(0, 2)
        fd.diatra(trajectprogress) = a
        trajectprogress = trajectprogress + 1

    End Sub


    ''' <summary>
    ''' Expands a G77 call of the block range ND to NF by handing both numbers to traductionG77. It
    ''' only acts when the block carries 77 and both bounds are non-zero.
    ''' </summary>
    Private Sub TRAITEg77()
        ' VB's And evaluates every operand. If either bound is 0, the block is ignored without any
        ' message.
        If lignep1.RETOURG77 = 77 And lignep1.ND <> 0 And lignep1.NF <> 0 Then
            ' A range whose start equals its end is refused, and the program is stopped before any
            ' translation happens.
            If lignep1.ND = lignep1.NF Then
                MessageBox.Show("Erreur appel de bloc N", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            End If
            traductionG77(lignep1.ND, lignep1.NF)

        End If

    End Sub


    ''' <summary>
    ''' Checks the arguments of a G64 block, then expands its block range like G77 and marks cycle
    ''' 64 as active.
    ''' </summary>
    Private Sub TRAITEg64()
        If lignep1.Gtournage = 64 And lignep1.ND <> 0 And lignep1.NF <> 0 Then

            If lignep1.I = -0.001F Or lignep1.K = -0.001F Or progr.F = 0 Then
                MessageBox.Show("Erreur G64 il manque un argument !!", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            End If

            ' Only one of R or P is needed; the block is refused only when both are absent.
            If lignep1.R = -0.001F And lignep1.P = -0.001F Then
                MessageBox.Show("Erreur G64 il manque un argument P ou R", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            End If

            If lignep1.ND = lignep1.NF Then
                MessageBox.Show("Erreur appel de bloc N", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            End If

            ' The previous position is saved before the range is expanded. A later G80 in
            ' traiteperçage or traiteperçage2 copies it back into X and Y.
            pointmemo.X = lignep2.X
            pointmemo.Y = lignep2.Y


            traductionG77(lignep1.ND, lignep1.NF)
            ' This is set after the translation returns. From then on, both drilling handlers
            ' leave without drawing until a G80 block resets it to 80.
            progr.PERCAGE = 64

        End If

    End Sub


    ''' <summary>
    ''' Runs subprogram M98P at least once. Each further threshold of M98L from 2 to 20 adds one
    ''' more call. For example, L0 or L1 gives 1 call, L3 gives 3, and L25 is capped at 20.
    ''' </summary>
    Private Sub TRAITEM98()

        ' Without a non-zero program number, nothing is called and no message is shown.
        If lignep1.M98 = 98 And lignep1.M98P <> 0 Then

            traductionM98(lignep1.M98P)


            ' The tests are independent and cumulative. An L of 5 passes the tests for 1 to 4,
            ' which adds 4 calls to the first one.
            If lignep1.M98L > 1 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 2 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 3 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 4 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 5 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 6 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 7 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 8 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 9 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 10 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 11 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 12 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 13 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 14 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 15 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 16 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 17 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 18 Then traductionM98(lignep1.M98P)
            If lignep1.M98L > 19 Then traductionM98(lignep1.M98P)

        End If

    End Sub


    ''' <summary>
    ''' Handles milling drilling cycles G80 to G89. It validates the block and records the active
    ''' cycle and depth in progr.PERCAGE and zperc. Then, while a cycle is active, it draws the hole
    ''' at the target point, appends it to the trajectory, and adds the depth to the distance and
    ''' time totals.
    ''' </summary>
    Private Sub traiteperçage()
        Dim a As String
        Dim p As Short
        Dim c As Single
        Dim Tourd(1) As Short
        p = 0
        ' For tools 1 to 12, c is the scaled tool radius and Tourd holds the scaled first value
        ' and the raw second value from Tourdon. Every statement before Else belongs to the Then
        ' branch. Any other tool gives c = 2 and leaves Tourd at 0. Tourd is Short, so the scaled
        ' value is rounded to a whole number.
        If progr.T > 0 And progr.T < 13 Then c = Tdon(progr.T) / 2 * similzoom : Tourd(0) = Tourdon(progr.T, 0) * similzoom : Tourd(1) = Tourdon(progr.T, 1) Else c = 2
        ' fd is reassigned on every call, so output goes to whichever child window is active at
        ' that moment.
        fd = ActiveMdiChild
        a = CStr(lignep1.PERCAGE)
        Select Case lignep1.PERCAGE
            Case 80
                ' Cancelling a G64 cycle moves the current point back to the one saved by
                ' TRAITEg64, so the next position starts from there.
                If progr.PERCAGE = 64 Then lignep1.X = pointmemo.X : lignep1.Y = pointmemo.Y
                progr.PERCAGE = 80
            Case 81
                ' A new cycle is accepted only after a G80 has left progr.PERCAGE at 80. In this
                ' one-line If, the message, the stop flag and Exit Sub are all conditional.
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                ' A missing Z leaves the cycle unchanged and marks the block as incomplete for the
                ' check below.
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 81 : zperc = lignep1.Z Else p = 1
            Case 82
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 82 : zperc = lignep1.Z Else p = 1
            Case 83
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 83 : zperc = lignep1.Z Else p = 1
            Case 84
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 84 : zperc = lignep1.Z Else p = 1
            Case 85
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 85 : zperc = lignep1.Z Else p = 1
            Case 86
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 86 : zperc = lignep1.Z Else p = 1
            Case 87
                ' When configuration entry 8 is 1, a G87 block is ignored entirely, without
                ' validation or drawing.
                If configfraisage(8) = 1 Then Exit Sub
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                ' G87 also needs a non-zero feed. It is recorded as cycle 86, so the drawing below
                ' treats it as an 86.
                If progr.F <> 0 And lignep1.Z <> -0.001F Then progr.PERCAGE = 86 : zperc = lignep1.Z Else p = 1
            Case 88
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 88 : zperc = lignep1.Z Else p = 1
            Case 89
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If lignep1.Z <> -0.001F Then progr.PERCAGE = 89 : zperc = lignep1.Z Else p = 1
        End Select

        If p = 1 Then MessageBox.Show("Le cycle " + a + " est incomplet", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub

        ' This drawing runs on the block that starts the cycle and on every later call while a
        ' cycle other than 80 or 64 is stored with a non-zero tool.
        If progr.PERCAGE <> 80 And progr.T <> 0 Then
            If progr.PERCAGE = 64 Then Exit Sub
            ' Only c is recomputed here; Tourd keeps the values from the top of the method.
            If progr.T > 0 And progr.T < 13 Then c = Tdon(progr.T) / 2 * similzoom Else c = 2

            Dim z As Single
            Dim x As Single
            ' The depth is counted as a positive length whatever its sign.
            x = zperc
            If x < 0 Then x = x * -1
            ' F is used unrounded as the divisor, and with no positive feed z stays 0 and no time
            ' is added. For Z=-20 and F=120, z=0.5, so distance grows by 20 and time by 10. Only
            ' the cycle depth is counted, not the move to the hole.
            If progr.F > 0 Then z = 60 / progr.F
            distancet = distancet + x
            timet = timet + x * z

            ' In G91 mode, a missing X or Y means an offset of 0 from the previous position. For
            ' example, lignep2.X = 10 with X5 gives 15. Otherwise, a missing X or Y keeps the
            ' previous coordinate.
            If progr.ABSOLUE = 91 Then
                If lignep1.X = -0.001F Then lignep1.X = 0
                If lignep1.Y = -0.001F Then lignep1.Y = 0
                lignep1.X = lignep2.X + lignep1.X
                lignep1.Y = lignep2.Y + lignep1.Y
            Else
                If lignep1.X = -0.001F Then lignep1.X = lignep2.X
                If lignep1.Y = -0.001F Then lignep1.Y = lignep2.Y
            End If
            XYCORDO(0, 1) = lignep1.X
            XYCORDO(0, 2) = lignep1.Y
            XYCORDO(1, 1) = c
            ' Every cycle except 84 is drawn through type 2 with the hole point and c.
            If progr.PERCAGE <> 84 Then fd.enregistre_type(2, 22)

            ' Cycle 84 is drawn through the arc route instead. The radius is c, the two angle
            ' values are 0.01 and 270.01, and the style code is 22.
            If progr.PERCAGE = 84 Then
                XYCORDO(1, 2) = 0.01
                XYCORDO(2, 1) = 270.01
                fd.enregistre_type(3, 22)
            End If

            ' Seven identical entries are appended for each hole, each with the point, the radius
            ' c and both Tourd values. trajectprogress therefore advances by 7 for every hole
            ' drawn.
            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c

            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c


            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c


            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c

            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c


            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c


            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

            fd.trajectoire(trajectprogress).X = lignep1.X
            fd.trajectoire(trajectprogress).Y = lignep1.Y
            fd.diatra(trajectprogress) = c


            fd.diatour(trajectprogress, 0) = Tourd(0)
            fd.diatour(trajectprogress, 1) = Tourd(1)

            trajectprogress = trajectprogress + 1

        End If

    End Sub

    ''' <summary>
    ''' Turning version of the drilling handler. Only G80 and G83/G87 are accepted; every other
    ''' cycle code shows an error and stops the program. An active cycle draws two lines at ± half
    ''' the scaled Tourdon value between the target X and xmem, plus a trajectory segment along Y =
    ''' 0.
    ''' </summary>
    Private Sub traiteperçage2()
        Dim a As String
        Dim p As Short
        Dim c As Single
        Dim Tourd(1) As Short
        p = 0
        If progr.T > 0 And progr.T < 13 Then c = Tdon(progr.T) / 2 * similzoom : Tourd(0) = Tourdon(progr.T, 0) * similzoom : Tourd(1) = Tourdon(progr.T, 1) Else c = 2
        fd = ActiveMdiChild
        a = CStr(lignep1.PERCAGE)
        Select Case lignep1.PERCAGE
            Case 80
                If progr.PERCAGE = 64 Then lignep1.X = pointmemo.X : lignep1.Y = pointmemo.Y
                progr.PERCAGE = 80
            ' Each of these codes is refused outright, whatever cycle is currently active.
            Case 81
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            Case 82
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            ' Both codes need no active cycle, a non-zero feed and a P value, and are recorded as
            ' 83. Unlike the milling handler, no Z is read and zperc is not changed.
            Case 83, 87
                If progr.PERCAGE <> 80 Then MessageBox.Show("Un cycle est actuellement actif", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub
                If progr.F <> 0 And lignep1.P <> -0.001F Then progr.PERCAGE = 83 Else p = 1
            Case 84
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            Case 85
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            Case 86
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            Case 88
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
            Case 89
                MessageBox.Show("ce cycle n'est pas un cycle de tournage ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                stoppro = 1
                Exit Sub
        End Select

        If p = 1 Then MessageBox.Show("Le cycle " + a + " est incomplet", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : stoppro = 1 : Exit Sub

        ' No distance or time is added for turning cycles.
        If progr.PERCAGE <> 80 And progr.T <> 0 Then
            If progr.PERCAGE = 64 Then Exit Sub
            If progr.T > 0 And progr.T < 13 Then c = Tdon(progr.T) / 2 * similzoom Else c = 2
            ' X and Y are resolved as in traiteperçage. Only X is used by the drawing below.
            If progr.ABSOLUE = 91 Then
                If lignep1.X = -0.001F Then lignep1.X = 0
                If lignep1.Y = -0.001F Then lignep1.Y = 0
                lignep1.X = lignep2.X + lignep1.X
                lignep1.Y = lignep2.Y + lignep1.Y
            Else
                If lignep1.X = -0.001F Then lignep1.X = lignep2.X
                If lignep1.Y = -0.001F Then lignep1.Y = lignep2.Y
            End If
            ' The two lines are mirrored about Y = 0, at ± Tourd(0) / 2. Because / returns a
            ' floating value, Tourd(0) = 7 gives ±3.5. With a tool outside 1 to 12, Tourd(0) is 0
            ' and both lines lie on the axis.
            XYCORDO(0, 1) = lignep1.X
            XYCORDO(0, 2) = Tourd(0) / 2
            XYCORDO(1, 1) = xmem
            XYCORDO(1, 2) = Tourd(0) / 2
            fd.enregistre_type(1, 22)
            XYCORDO(0, 1) = lignep1.X
            XYCORDO(0, 2) = Tourd(0) / 2 * -1
            XYCORDO(1, 1) = xmem
            XYCORDO(1, 2) = Tourd(0) / 2 * -1
            fd.enregistre_type(1, 22)

            ' A single trajectory segment from xmem back to the target X on Y = 0 is passed to
            ' génère_traject_ligne.
            génère_traject_ligne(xmem, 0, lignep1.X, 0)


        End If

    End Sub

End Class

End Namespace
