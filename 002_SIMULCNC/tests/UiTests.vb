Imports System.IO
Imports System.Reflection
Imports SIMUL_CNC

''' <summary>
''' Zoom, pan and dimensions on the drawing, the tabs beside the program (info, word help, edition,
''' origins), editing a line in place, the program text's menu, and what demo mode refuses.
''' </summary>
Public Class UiTests
    ''' <summary>
    ''' The milling demo picked in the program list, simulated with the green button and stopped;
    ''' returns its drawing.
    ''' </summary>
    Shared Function DrawMillingDemo() As Formdessin
        ' Every test drives the same main form returned by Main, so anything a test changes on it
        ' (program text, tabs, check marks) is seen by the tests that run after it.
        Dim f As FormPrincipale = Main
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        ' The two presses on startstop differ only in their Y coordinate, so the height of the
        ' press decides which part of the control is hit: the one at Y 30 runs the simulation and
        ' the one at Y 100 stops it.
        Raise(f.startstop, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0))
        Raise(f.startstop, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 100, 0))
        ' Fitting the whole part into the view here is what lets the other tests aim at part
        ' coordinates through At and land inside the drawing.
        f.BtnZoomEtendu.PerformClick()
        Return f.fd
    End Function

    Shared Function At(ByVal fd As Formdessin, ByVal x As Single, ByVal y As Single) As Point
        ' Turns part coordinates into pixels on Dessin_image: X runs right from origine.Left,
        ' while Y is subtracted because screen Y grows downward. Example: with origine at (50,
        ' 400) and zoom 4, the point (20, 10) maps to (130, 360). CInt rounds to the nearest
        ' pixel.
        Return New Point(CInt(fd.origine.Left + x * fd.zoom), CInt(fd.origine.Top - y * fd.zoom))
    End Function

    Shared Sub Mouse(ByVal fd As Formdessin, ByVal method As String, ByVal p As Point, Optional ByVal b As MouseButtons = MouseButtons.None)
        ' A press or release reports one click, and a plain move with no button reports zero. The
        ' event goes to the picture control, not to the form.
        Raise(fd.Dessin_image, method, New MouseEventArgs(b, If(b = MouseButtons.None, 0, 1), p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' Moves to p and clicks there, as a user does.
    ''' </summary>
    Shared Sub Click(ByVal fd As Formdessin, ByVal p As Point)
        ' The move comes first so the drawing's hover handling sees the pointer at p before the
        ' press and release arrive.
        Mouse(fd, "OnMouseMove", p)
        Mouse(fd, "OnMouseDown", p, MouseButtons.Left)
        Mouse(fd, "OnMouseUp", p, MouseButtons.Left)
    End Sub

    ''' <summary>
    ''' Right-clicks the drawing at p and returns the visible items of the menu that pops up. Mono
    ''' runs its own loop while a ContextMenu is up, where only invoked calls get through: one
    ''' closes the menu again.
    ''' </summary>
    Shared Function RightClick(ByVal fd As Formdessin, ByVal p As Point) As String
        ' Filled inside the Popup handler and read only after Mouse returns, which happens once
        ' the menu has been hidden again.
        Dim shown As String = ""
        Dim closer As EventHandler = Sub(s, e)
                                         Dim m As ContextMenu = s
                                         ' The items are read at Popup time, which is when the
                                         ' drawing has set which of them are visible, and they are
                                         ' joined with "|" in menu order.
                                         shown = String.Join("|", m.MenuItems.Cast(Of MenuItem)().Where(Function(i) i.Visible).Select(Function(i) i.Text))
                                         Call New Threading.Thread(Sub()
                                                                       ' The 200 ms wait gives the menu time to enter its
                                                                       ' loop before the hide request is queued.
                                                                       Threading.Thread.Sleep(200)
                                                                       ' Hide is not public, so reflection reaches it, and
                                                                       ' BeginInvoke runs it on the drawing's UI thread,
                                                                       ' the only kind of call that gets through while the
                                                                       ' menu is up.
                                                                       fd.BeginInvoke(New Action(Sub() GetType(ContextMenu).GetMethod("Hide", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(m, Nothing)))
                                                                   End Sub).Start()
                                     End Sub
        ' Both menus get the handler because which one pops up depends on the point clicked: a
        ' dimension's text opens Contextcotation, and the rest of the drawing opens
        ' fonctionscontextuelle.
        AddHandler fd.fonctionscontextuelle.Popup, closer
        AddHandler fd.Contextcotation.Popup, closer
        Mouse(fd, "OnMouseDown", p, MouseButtons.Right)
        ' The handlers are removed so menus opened later, outside this helper, are not closed or
        ' read by it. If no menu popped up, shown stays empty.
        RemoveHandler fd.fonctionscontextuelle.Popup, closer
        RemoveHandler fd.Contextcotation.Popup, closer
        Return shown
    End Function

    <Fact>
    Public Sub ZoomAndPanFromToolbarMenuWheelAndScrollBars()
        Dim f As FormPrincipale = Main
        Dim fd As Formdessin = DrawMillingDemo()
        Dim z0 As Single = fd.zoom, l0 As Integer = fd.origine.Left, t0 As Integer = fd.origine.Top
        ' The whole part, 0..100 by 0..60, fits in the view.
        Assert.InRange(l0, 0, fd.Dessin_image.Width - CInt(100 * z0))
        ' Y goes upward from the origin, so the top must leave at least 60 × zoom pixels above it
        ' for the part's 60 height.
        Assert.InRange(t0, CInt(60 * z0), fd.Dessin_image.Height)
        Dim centre As New Point(fd.Dessin_image.Width \ 2, fd.Dessin_image.Height \ 2)
        Mouse(fd, "OnMouseMove", centre)
        Raise(fd, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, centre.X, centre.Y, 120))
        ' One wheel notch up divides the zoom by 0.9 and one notch down divides it by 1.1, so the
        ' two do not cancel. With z0 = 2 this gives 2.222, then 2.020, compared to three decimals.
        Assert.Equal(z0 / 0.9, fd.zoom, 3)
        Raise(fd, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, centre.X, centre.Y, -120))
        Assert.Equal(z0 / 0.9 / 1.1, fd.zoom, 3)

        ' Zoom +/-: each 60 px dragged to the right adds 1 to the zoom.
        f.BtnZoom.PerformClick()
        Dim z1 As Single = fd.zoom
        Mouse(fd, "OnMouseDown", New Point(100, 100), MouseButtons.Left)
        Mouse(fd, "OnMouseMove", New Point(160, 100))
        Mouse(fd, "OnMouseUp", New Point(160, 100), MouseButtons.Left)
        ' A drag of 60 px to the right must add exactly 1. With z1 = 2.5 the zoom ends at 3.5.
        Assert.Equal(z1 + 1, fd.zoom, 3)

        ' Affichage > Déplacer drags the drawing with the mouse.
        f.MenuItem6.PerformClick()
        Dim l1 As Integer = fd.origine.Left, t1 As Integer = fd.origine.Top
        Mouse(fd, "OnMouseDown", New Point(200, 200), MouseButtons.Left)
        Mouse(fd, "OnMouseMove", New Point(250, 230))
        Mouse(fd, "OnMouseUp", New Point(250, 230), MouseButtons.Left)
        ' The origin moves by the same (50, 30) that the pointer was dragged.
        Assert.Equal(New Point(l1 + 50, t1 + 30), fd.origine.Location)

        ' The scroll bars place the origin.
        fd.HScrollBar1.Value = l1 + 90
        ' Setting Value from code does not raise Scroll in Windows Forms, so the scroll event is
        ' raised by hand to run the handler that moves the origin.
        Raise(fd.HScrollBar1, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, l1 + 90))
        fd.VScrollBar1.Value = t1 + 70
        Raise(fd.VScrollBar1, "OnScroll", New ScrollEventArgs(ScrollEventType.ThumbPosition, t1 + 70))
        ' The bars' values become the origin itself: Left from the horizontal bar and Top from the
        ' vertical one.
        Assert.Equal(New Point(l1 + 90, t1 + 70), fd.origine.Location)

        ' Zoom +: the frame follows the mouse; a click zooms it to the view, centred on the point.
        f.BtnZoomPlus.PerformClick()
        Dim z2 As Single = fd.zoom
        Dim p As Point = At(fd, 50, 30)
        Mouse(fd, "OnMouseMove", p)
        Mouse(fd, "OnMouseDown", p, MouseButtons.Left)
        Assert.Equal(z2 / 0.9, fd.zoom, 3)
        ' At is evaluated again with the new zoom and origin; the clicked point must land within 2
        ' px of the view's centre column.
        Assert.InRange(At(fd, 50, 30).X, centre.X - 2, centre.X + 2)

        ' Affichage > Zoom > Zoom étendu shows the whole part again.
        f.MenuItem4.PerformClick()
        ' Zoom étendu must give back exactly the first fit, so the integer Left and Top are
        ' compared as Single beside the zoom.
        Assert.Equal(New Single() {z0, l0, t0}, New Single() {fd.zoom, fd.origine.Left, fd.origine.Top})
        ' Affichage > Zoom draw scales the drawn tool.
        f.fois10.PerformClick()
        ' similzoom is a shared value, read directly rather than through the form.
        Assert.Equal(10, similzoom)
        f.fois1.PerformClick()
        ' The three scale items act as a group: checking fois1 unchecks fois10 and fois100.
        Assert.Equal(New Boolean() {True, False, False}, New Boolean() {f.fois1.Checked, f.fois10.Checked, f.fois100.Checked})
        fd.MenuItem11.PerformClick()
    End Sub

    <Fact>
    Public Sub DimensionIsPlacedEditedMovedAndDeletedFromTheDrawingMenus()
        Dim fd As Formdessin = DrawMillingDemo()
        ' The point (20, 80) lies above the 0..60 part, so the general menu of the drawing is
        ' expected.
        Assert.Equal("Cotation|Zoom étendue|Lecture trajet|Trajet vitesse x 3|STOP trajet", RightClick(fd, At(fd, 20, 80)))
        fd.MenuItem11.PerformClick()
        ' Dimension of the bottom edge (0,0)-(80,0): the edge, then where its line and its text go.
        Mouse(fd, "OnMouseMove", At(fd, 0, 0))
        Click(fd, At(fd, 40, 0))
        Click(fd, At(fd, 40, -10))
        Click(fd, At(fd, 60, -10))
        ' Searches the first 30000 slots for one whose type in row 1 is 3 and whose text is "80",
        ' the length of the clicked edge. First throws if no such slot exists.
        Dim c As Integer = Enumerable.Range(0, 30000).First(Function(i) fd.fichiercotation(1, i) = 3 AndAlso fd.textcotation(i, 6) = "80")
        ' Row 9 keeps the X of the text, which comes from the third click at 60; ±0.5 allows for
        ' pixel rounding.
        Assert.InRange(fd.fichiercotation(9, c), 59.5!, 60.5!)

        ' Its menu opens on its text: Modifier texte asks for the new text.
        Assert.Equal("Déplacer cotation|Modifier texte|Supprimer cotation", RightClick(fd, At(fd, 62, -12)))
        ' Answering hands each window opened by the menu item to the callback; here the callback
        ' types the new text and confirms with OK.
        Dim asked As List(Of String) = Answering(Sub() fd.MenuItem8.PerformClick(),
                                                 Sub(box)
                                                     ' AllControls is used because the text box may be
                                                     ' nested inside containers of the input window.
                                                     AllControls(box).OfType(Of TextBox)().First().Text = "80 mm"
                                                     AllControls(box).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                                 End Sub)
        ' Exactly one window must open for Modifier texte.
        Assert.Single(asked)
        Assert.Equal("80 mm", fd.textcotation(c, 6))

        ' Déplacer cotation: two clicks place its line and its text anew.
        RightClick(fd, At(fd, 62, -12))
        fd.MenuItem6.PerformClick()
        Click(fd, At(fd, 20, 45))
        Click(fd, At(fd, 25, 45))
        ' After the move, the slot's type in row 1 changes from 3 to 1.
        Assert.Equal(1, fd.fichiercotation(1, c))
        ' The moved dimension's text goes back to the measured "80", so the text set with Modifier
        ' texte is not kept.
        Assert.Equal("80", fd.textcotation(c, 6))
        Assert.InRange(fd.fichiercotation(9, c), 24.5!, 25.5!)
        ' Rows 9 and 10 now hold the second click (25, 45) as the text position.
        Assert.InRange(fd.fichiercotation(10, c), 44.5!, 45.5!)

        ' Supprimer cotation frees its slot.
        Assert.Equal("Déplacer cotation|Modifier texte|Supprimer cotation", RightClick(fd, At(fd, 27, 43)))
        fd.MenuItem7.PerformClick()
        ' 255 in row 1 marks the slot as free, and the following right-click at the same point
        ' gets the general menu.
        Assert.Equal(255, fd.fichiercotation(1, c))
        Assert.Equal("Cotation|Zoom étendue|Lecture trajet|Trajet vitesse x 3|STOP trajet", RightClick(fd, At(fd, 27, 43)))
    End Sub

    Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        ' Walks the tree depth first: each child is followed by all its own descendants, so
        ' controls inside panels or group boxes are found too.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    <Fact>
    Public Sub PlusDePrecisionShowsOnlyWithToolFourAndTurnsItIntoFive()
        Dim fd As Formdessin = DrawMillingDemo()
        ' outil is written straight into the shared module so that the menu has a tool 4 to act
        ' on.
        ModuleStructure.outil = 4
        Assert.StartsWith("Plus de précision|", RightClick(fd, At(fd, 20, 80)))
        fd.MenuItem10.PerformClick()
        ' The menu item turns tool 4 into 5, and the item is no longer visible once the tool is 5.
        Assert.Equal(5, ModuleStructure.outil)
        Assert.DoesNotContain("Plus de précision", RightClick(fd, At(fd, 20, 80)))
        fd.MenuItem1.PerformClick()
        fd.MenuItem11.PerformClick()
        ' After the two further items, outil is 38, the value the assert expects.
        Assert.Equal(38, ModuleStructure.outil)
    End Sub

    <Fact>
    Public Sub InfoTabShowsTheProgramFiguresAndTheEstimateButtonRunsMachiningEstimateOnIt()
        Dim f As FormPrincipale = Main
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        ' Clicking the info menu toggles the tab: the first click shows it and the second hides
        ' it.
        Raise(f.infomenu, "OnClick")
        Dim grid As DataGridView = f.infofeuil.Controls.OfType(Of info_program)().Single().InformationsGrid
        ' The grid's empty entry row is skipped, and each row is turned into "name=value" for
        ' comparison.
        Dim rows As String() = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value & "=" & r.Cells(1).Value)).ToArray()
        Assert.Equal(New String() {"Type CNC=Mill/Center", "Langage CNC=FANUC", "File size=0 ko", "Number of line=25", "Length G0=124.86"}, rows.Take(5))
        ' Only the format of the G0 time is pinned: hours, two-digit minutes and two-digit
        ' seconds.
        Assert.Matches("^Time G0=0H 00M \d\dS$", rows(5))
        Assert.Equal("Nb Chg Tool=1", rows(6))
        Raise(f.infomenu, "OnClick")
        Assert.False(f.infofeuil.Visible)
        ' A G77 block repeat with S3 counts the block three times.
        f.progaffich.Text = "G0 X0 Y0 Z5" & vbLf & "N10 G0 X10" & vbLf & "N20 G0 X0" & vbLf & "G77 N10 N20 S3" & vbLf & "M30" & vbLf
        Raise(f.infomenu, "OnClick")
        grid = f.infofeuil.Controls.OfType(Of info_program)().Single().InformationsGrid
        Assert.Equal("Length G0=85", CStr(grid.Rows(4).Cells(0).Value & "=" & grid.Rows(4).Cells(1).Value))
        Raise(f.infomenu, "OnClick")
        ' The demo is loaded again so the estimate below runs on the known program.
        Call New ProgramList(f).loadDemo("FanucExtraExample")

        Dim estimate As String = Path.Combine(UserFolder, "estimate.txt")
        ' The old result is deleted first, so waiting for the file to exist only ends on a fresh
        ' estimate.
        File.Delete(estimate)
        f.BtnEstimate.PerformClick()
        ' The button writes the program to prog_temp_simul.txt with CRLF line ends; any leading
        ' byte-order mark is stripped before comparing.
        Assert.Equal(f.progaffich.Text.Replace(vbLf, vbCrLf), File.ReadAllText(Path.Combine(UserFolder, "prog_temp_simul.txt")).TrimStart(ChrW(&HFEFF)))
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        ' Pumps messages for up to 60 s while waiting for the file, then 500 ms more so the writer
        ' can finish.
        While Not File.Exists(estimate) AndAlso DateTime.Now < until
            Pump(200)
        End While
        Pump(500)
        ' MachiningEstimate stays open: it is found by its command line and closed.
        For Each p As Process In Process.GetProcesses()
            Dim cmd As String = ""
            Try
                ' The command line is read from /proc, which exists only on Linux. Processes that
                ' cannot be read or have exited leave cmd empty and are skipped.
                cmd = File.ReadAllText("/proc/" & p.Id & "/cmdline")
            Catch
            End Try
            ' Only a MachiningEstimate whose command line also contains Work is killed, so other
            ' instances are left running.
            If cmd.Contains("MachiningEstimate.exe") AndAlso cmd.Contains(Work) Then p.Kill()
        Next
        Assert.True(File.Exists(estimate))
        ' Val reads the leading number of the result, which must fall between 1 and 10000.
        Assert.InRange(Val(File.ReadAllText(estimate).TrimStart(ChrW(&HFEFF))), 1, 10000)
    End Sub

    <Fact>
    Public Sub WordHelpTabExplainsTheSelectedWord()
        Dim f As FormPrincipale = Main
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        Raise(f.aidemenu, "OnClick")
        Assert.True(f.aidefeuil.Visible)
        ' Selects the two characters "G3" at the first "G3 " in the program.
        f.progaffich.Select(f.progaffich.Text.IndexOf("G3 "), 2)
        ' Pumping lets the selection's handling update Labelaide before it is read.
        Pump(700)
        Assert.StartsWith("G3: counterclockwise arc", f.Labelaide.Text)
        Raise(f.aidemenu, "OnClick")
        Assert.False(f.aidefeuil.Visible)
    End Sub

    <Fact>
    Public Sub EditionTabWritesToolChangeDrillingCyclesTargetPointsAndNumbers()
        Dim f As FormPrincipale = Main
        Dim fd As Formdessin = DrawMillingDemo()
        Raise(f.editmenu, "OnClick")
        Assert.True(f.editfeuil.Visible)
        f.editionbox.SelectedIndex = 0
        f.OutilNum.Value = 3
        ' Tool 3 yields three lines, each ending in CRLF; the final CRLF is what leaves the
        ' trailing "|".
        Assert.Equal("M6 T3 D3|M3 S1000 M8|G43 H3 Z100|", f.TextResult.Text.Replace(vbCrLf, "|"))
        f.ButtonValidGcode.PerformClick()
        ' Validation appends the generated text after a line feed at the end of the program.
        Assert.EndsWith(vbLf & f.TextResult.Text, f.progaffich.Text)
        f.editionbox.SelectedIndex = 1
        f.prof.Value = -10
        f.remo.Value = 2
        ' The feed F100 is written although no feed is set here.
        Assert.Equal("G81 Z-10 R2 F100" & vbCrLf, f.TextResult.Text)
        ' The peck drilling panel writes G83 with its pass.
        f.editionbox.SelectedIndex = 2
        f.prof2.Value = -12
        f.ER2.Value = 2
        f.passe2.Value = 3
        Assert.Equal("G83 Z-12 R2 Q3 F100" & vbCrLf, f.TextResult.Text)
        ' Target points: each click on the drawing adds its point, rounded.
        f.editionbox.SelectedIndex = 3
        f.Checkarrondir.Checked = True
        Click(fd, At(fd, 10.2, 20.3))
        Click(fd, At(fd, 30, 40))
        ' Each click writes a CRLF and then its point, which gives the leading "|". With rounding
        ' checked, (10.2, 20.3) becomes X10 Y20.
        Assert.Equal("|X10 Y20|X30 Y40", f.TextResult.Text.Replace(vbCrLf, "|"))
        f.editionbox.SelectedIndex = 4
        f.progaffich.Text = "G0 X0" & vbLf & "G1 X10"
        f.NumericIncrement.Value = 10
        f.ButtonValidGcode.PerformClick()
        ' With increment 10, the lines get four-digit numbers 0005 and 0015, and the LF between
        ' them is kept.
        Assert.Equal("N0005 G0 X0" & vbLf & "N0015 G1 X10", f.progaffich.Text)
        Raise(f.editmenu, "OnClick")
        Assert.False(f.editfeuil.Visible)
        ' The program was changed above, so the demo is loaded again for the tests that follow.
        Call New ProgramList(f).loadDemo("FanucExtraExample")
    End Sub

    <Fact>
    Public Sub OriginsTabKeepsTheOffsetsOfEachOrigin()
        Dim f As FormPrincipale = Main
        Raise(f.originemenu, "OnClick")
        Assert.True(f.origifeuil.Visible)
        ' The box offers five origins, so index 2 is G57.
        Assert.Equal(New String() {"G55", "G56", "G57", "G58", "G59"}, f.originebox.Items.Cast(Of String)().ToArray())
        f.originebox.SelectedIndex = 2
        f.Gdecx.Value = 25
        f.Gdecz.Value = -5
        ' The X and Z boxes write straight into row 2 of G55G59, and Y is left at 0.
        Assert.Equal(New Single() {25, 0, -5}, New Single() {f.G55G59(2, 0), f.G55G59(2, 1), f.G55G59(2, 2)})
        f.originebox.SelectedIndex = 0
        ' Switching origin loads its stored offsets into the boxes; the value is converted to
        ' Decimal because NumericUpDown.Value is Decimal.
        Assert.Equal(CDec(f.G55G59(0, 0)), f.Gdecx.Value)
        f.originebox.SelectedIndex = 2
        Assert.Equal(New Decimal() {25, 0, -5}, New Decimal() {f.Gdecx.Value, f.Gdecy.Value, f.Gdecz.Value})
        ' The offsets are set back to zero so G57 does not carry 25 and -5 into later tests on the
        ' same form.
        f.Gdecx.Value = 0
        f.Gdecz.Value = 0
        Raise(f.originemenu, "OnClick")
        Assert.False(f.origifeuil.Visible)
    End Sub

    <Fact>
    Public Sub EditingALineInTheDrawingChangesItInTheProgram()
        Dim f As FormPrincipale = Main
        Dim fd As Formdessin = DrawMillingDemo()
        f.MenuEditInPlace.PerformClick()
        Assert.True(f.MenuEditInPlace.Checked)
        ' Hovering the bottom edge shows its pencil, which opens its line.
        Mouse(fd, "OnMouseMove", At(fd, 40, 0))
        ' Hovering the edge sets PointEditOriginestart, which is where the pencil is drawn, so
        ' clicking there opens the panel for that line.
        Click(fd, fd.PointEditOriginestart)
        Assert.True(fd.PanelEditligne.Visible)
        Assert.Equal("G1 X80. Y0.", fd.TextBoxOriginal.Text)
        fd.TextBoxMod.Text = "G1 X85. Y0."
        fd.Button1.PerformClick()
        Assert.False(fd.PanelEditligne.Visible)
        ' The new line must stand in the program between line feeds, replacing the original in
        ' place.
        Assert.Contains(vbLf & "G1 X85. Y0." & vbLf, f.progaffich.Text)
        f.MenuEditInPlace.PerformClick()
        Assert.False(f.MenuEditInPlace.Checked)
        Call New ProgramList(f).loadDemo("FanucExtraExample")
    End Sub

    <Fact>
    Public Sub ProgramTextMenuCutsCopiesPastesSelectsAndPrints()
        Dim f As FormPrincipale = Main
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        Dim text As String = f.progaffich.Text
        ' A right press on the program text is what shows ContextProg.
        Raise(f.progaffich, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 50, 50, 0))
        Assert.True(f.ContextProg.Visible)
        f.SélectionnerToutToolStripMenuItem.PerformClick()
        Assert.Equal(text, f.progaffich.SelectedText)
        f.CopierToutToolStripMenuItem.PerformClick()
        ' Copy all puts the program on the clipboard with CRLF line ends.
        Assert.Equal(text.Replace(vbLf, vbCrLf), Clipboard.GetText())
        f.progaffich.Select(text.IndexOf("T1 M6"), 5)
        f.CopierToolStripMenuItem.PerformClick()
        Assert.Equal("T1 M6", Clipboard.GetText())
        f.CouperToolStripMenuItem.PerformClick()
        Assert.Equal(text.Remove(text.IndexOf("T1 M6"), 5), f.progaffich.Text)
        f.CollerToolStripMenuItem.PerformClick()
        ' Paste puts "T1 M6" back at the caret left by the cut, which restores the original text
        ' exactly.
        Assert.Equal(text, f.progaffich.Text)
        ' With nothing selected, Copy and Cut keep the clipboard and the text.
        f.progaffich.Select(0, 0)
        f.CopierToolStripMenuItem.PerformClick()
        f.CouperToolStripMenuItem.PerformClick()
        Assert.Equal("T1 M6", Clipboard.GetText())
        Assert.Equal(text, f.progaffich.Text)
        Dim windows As New List(Of Type)
        ' Every window that the print item opens is recorded by type.
        Answering(Sub() f.ImprimerLeProgrammeToolStripMenuItem.PerformClick(), Sub(w) windows.Add(w.GetType()))
        Assert.Contains(GetType(PrintPreviewDialog), windows)
        Assert.Same(f.PrintProg, f.PrintPreviewProg.Document)
        ' Every line is printed, of one character, empty, or last with no line feed, and none of
        ' a longer text printed before.
        Using g As Graphics = Graphics.FromImage(New Bitmap(10, 10))
            ' The first program has five lines and the second four, of which one is empty and the
            ' last has no line feed.
            For Each program As String In {"G0 X0 Y0" & vbLf & "G1 X10" & vbLf & "G1 Y10" & vbLf & "G1 X0" & vbLf & "M30", "%" & vbLf & vbLf & "M30" & vbLf & "%"}
                f.progaffich.Text = program
                Raise(f.PrintProg, "OnPrintPage", New Printing.PrintPageEventArgs(g, Rectangle.Empty, Rectangle.Empty, New Printing.PageSettings()))
            Next
        End Using
        ' Had lines of the first program been kept, the fifth entry would still be "M30"; Nothing
        ' shows that only the second program remains.
        Assert.Equal(New String() {"%", "", "M30", "%", Nothing}, f.lignes_prog.Take(5).ToArray())
        ' Copy all with no program keeps the clipboard.
        f.progaffich.Text = ""
        f.CopierToutToolStripMenuItem.PerformClick()
        Assert.Equal("T1 M6", Clipboard.GetText())
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        ' The demo is loaded again and the menu opened at the start is closed, leaving the form as
        ' the other tests expect.
        f.ContextProg.Close()
    End Sub

    ''' <summary>
    ''' The texts of the windows that action opens; Mono's message box draws its text, which is read
    ''' from the box.
    ''' </summary>
    Shared Function Messages(ByVal action As Action) As String()
        Dim texts As New List(Of String)
        ' msgbox_text is a private field of Mono's message box. For windows without it, the ?.
        ' operator adds Nothing to the list.
        Answering(action, Sub(box) texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(box)))
        Return texts.ToArray()
    End Function

    <Fact>
    Public Sub DemoModeRefusesFilesPrintingAndExportsWithItsMessage()
        Dim f As FormPrincipale = Main
        Call New ProgramList(f).loadDemo("FanucExtraExample")
        Dim label As String = f.Labelprog.Text, text As String = f.progaffich.Text
        ' Counting open forms lets each file item be checked to open exactly one window.
        Dim before As Integer = Application.OpenForms.Count
        ' New, Open and Save open the list of demo programs instead.
        For Each item As Object In New Object() {f.Nouveau, f.Ouvrir, f.Enregistrer, f.Enregistrersous, f.BtnOuvrir, f.BtnSauve}
            Assert.Empty(Messages(Sub() item.PerformClick()))
            Assert.Equal(before + 1, Application.OpenForms.Count)
            ' Each ProgramList is closed before the next item, keeping the count at before + 1.
            OpenForm(Of ProgramList)().Close()
        Next
        For Each item As Object In New Object() {f.RecentFile, f.ExportDXF, f.ExportToHtml, f.ExportToPractice}
            ' Each file, recent-file or export item shows the single demo message and nothing
            ' else.
            Assert.Equal(New String() {f.StrNotInDemo}, Messages(Sub() item.PerformClick()))
        Next
        For Each item As Object In New Object() {f.MenuItem29, f.BtnImprimer}
            Assert.Equal(New String() {"The print function is not valid without a license!"}, Messages(Sub() item.PerformClick()))
        Next
        ' After every window is closed, the form count, the recent-file panel, the program label
        ' and the text must all be as they were before the clicks.
        Assert.Equal(before, Application.OpenForms.Count)
        Assert.False(f.PanelRecentFile.Visible)
        Assert.Equal(New String() {label, text}, New String() {f.Labelprog.Text, f.progaffich.Text})
    End Sub
End Class
