Imports System.IO
Imports System.Reflection
Imports System.Drawing.Printing
Imports SIMUL_CNC

''' <summary>
''' The tool tables, the cutting-tools import, the stock and the option dialogs, opened from
''' FormPrincipale's toolbar buttons and menu items as a user opens them.
''' </summary>
Public Class ToolDialogTests
    ''' <summary>
    ''' The tools-manager tests build this folder under Work and delete it afterwards; the turning
    ''' test deletes it first so the manager finds nothing.
    ''' </summary>
    ReadOnly ToolCutManager As String = Path.Combine(Work, "VeltaVo", "TOOL CUT MANAGER")

    ''' <summary>
    ''' Runs action, which opens menu (a ContextMenu, whose Show does not return while it is open),
    ''' and clicks item in it as the mouse would once it shows.
    ''' </summary>
    Shared Sub Choosing(ByVal owner As Control, ByVal menu As ContextMenu, ByVal item As MenuItem, ByVal action As Action)
        ' The context menu's Show does not return while the menu is open, so the click is prepared
        ' on a second thread: it sleeps 300 ms and then posts click to the owner's UI thread with
        ' BeginInvoke, where the open menu's message loop runs it.
        Dim nf As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim click As Action = Sub()
                                  ' Reflection reads the menu's private window and the item's
                                  ' private bounds; the item's centre is turned into screen
                                  ' coordinates and pressed and released on the menu's tracker, as
                                  ' a real click would be.
                                  Dim w As Control = GetType(Menu).GetField("Wnd", nf).GetValue(menu)
                                  Dim r As Rectangle = GetType(MenuItem).GetField("bounds", nf).GetValue(item)
                                  Dim p As Point = w.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
                                  Dim tracker As Object = GetType(Menu).GetProperty("Tracker", nf).GetValue(menu)
                                  Dim e As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
                                  ' tracker is typed Object, so these two calls are late-bound.
                                  tracker.OnMouseDown(e)
                                  tracker.OnMouseUp(e)
                              End Sub
        Dim t As New Threading.Thread(Sub()
                                          Threading.Thread.Sleep(300)
                                          owner.BeginInvoke(click)
                                      End Sub)
        ' Join waits for the helper thread only after action has returned. The thread itself just
        ' sleeps and posts, so it ends even if the menu never opens.
        t.Start()
        action()
        t.Join()
    End Sub

    ''' <summary>
    ''' Draws the document's page on a white sheet and counts the dark pixels inside area.
    ''' </summary>
    Shared Function PageInk(ByVal doc As PrintDocument, ByVal area As Rectangle) As Integer
        ' The page and margin bounds are both the whole 800 by 1100 sheet, so the document's
        ' drawing coordinates are bitmap pixels.
        Dim n As Integer
        Using b As New Bitmap(800, 1100), g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.White)
            Raise(doc, "OnPrintPage", New PrintPageEventArgs(g, New Rectangle(0, 0, 800, 1100), New Rectangle(0, 0, 800, 1100), New PageSettings()))
            ' Every pixel of area is tested, and a brightness under 0.5 counts as ink, so white
            ' counts 0 and black text counts. area must lie inside the sheet, or GetPixel throws.
            For x As Integer = area.Left To area.Right - 1
                For y As Integer = area.Top To area.Bottom - 1
                    If b.GetPixel(x, y).GetBrightness() < 0.5 Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    ''' <summary>
    ''' Only the form's direct child buttons are searched. First throws when none has this text, and
    ''' that fails the test.
    ''' </summary>
    Shared Function Button(ByVal f As Form, ByVal text As String) As Button
        Return f.Controls.OfType(Of Button)().First(Function(b) b.Text = text)
    End Function

    <Fact>
    Public Sub MillingToolTableKeepsFortyDiametersAndCommentsAndPrintsThem()
        Dim f As FormPrincipale = Main
        ' Index 0 is the milling type, so BtnTool opens Formoutils. Index 1, in the turning tests,
        ' opens tourdata.
        f.typecnc2.SelectedIndex = 0
        Raise(f.BtnTool, "OnClick")
        Dim fo As Formoutils = OpenForm(Of Formoutils)()
        Assert.Equal(CDec(f.Tdon(6)), fo.T6.Value)
        ' A diameter box writes through to Tdon at once, before the form is closed.
        fo.T2.Value = 6.5D
        Assert.Equal(6.5!, f.Tdon(2))
        fo.T40.Value = 14.25D
        fo.A40.Text = "Fraise 2T carbure"
        ' PictureBox13 opens the print preview. Answering gives back what it met during the click,
        ' and this must not be empty.
        Dim seen As List(Of String) = Answering(Sub() Raise(fo.PictureBox13, "OnClick"))
        Assert.NotEmpty(seen)
        Assert.Same(fo.Printtool, fo.PrintPreview3.Document)
        ' Row 40 starts at y 958: its diameter from x 150, its comment from x 250; row 39 has no comment.
        Assert.InRange(PageInk(fo.Printtool, New Rectangle(150, 960, 80, 16)), 20, 10000)
        Assert.InRange(PageInk(fo.Printtool, New Rectangle(250, 960, 400, 16)), 50, 10000)
        ' No dark pixels in the comment column of the band above row 40 shows that row 39, with no
        ' comment, prints nothing there.
        Assert.Equal(0, PageInk(fo.Printtool, New Rectangle(250, 940, 400, 14)))
        ' After the close the diameter and comment stay in Tdon and Tdona. The last line empties
        ' row 40 again so later tests find it empty.
        fo.Close()
        Assert.Equal(14.25!, f.Tdon(40))
        Assert.Equal("Fraise 2T carbure", f.Tdona(40))
        f.Tdon(40) = 0 : f.Tdona(40) = ""
    End Sub

    <Fact>
    Public Sub TurningToolTableTakesSizeCommentAndTypeFromItsMenu()
        Dim f As FormPrincipale = Main
        f.typecnc2.SelectedIndex = 1
        Raise(f.BtnTool, "OnClick")
        Dim td As tourdata = OpenForm(Of tourdata)()
        td.T17.Value = 0.8D
        td.A17.Text = "VBMT 160404"
        ' Pressing tool image im17 opens the choixoutil menu, and Choosing clicks outiltype5 in
        ' it. The chosen type, 5, goes to Tourdon(17, 1), while the size goes to Tourdon(17, 0).
        Choosing(td, td.choixoutil, td.outiltype5, Sub() Raise(td.im17, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
        Assert.Equal(5.0!, f.Tourdon(17, 1))
        ' Row 17 starts at y 452: its size from x 200, its comment from x 250.
        Assert.InRange(PageInk(td.Printtool, New Rectangle(250, 454, 300, 16)), 50, 10000)
        Answering(Sub() Raise(td.PictureBox13, "OnClick"))
        Assert.Same(td.Printtool, td.PrintPreview3.Document)
        td.Close()
        Assert.Equal(0.8!, f.Tourdon(17, 0))
        Assert.Equal("VBMT 160404", f.Tourdona(17))
        ' Empties row 17 and returns to milling so later tests start from the same state.
        f.Tourdon(17, 0) = 0 : f.Tourdon(17, 1) = 0 : f.Tourdona(17) = ""
        f.typecnc2.SelectedIndex = 0
    End Sub

    <Fact>
    Public Sub ToolsManagerWithoutItsFolderSaysSoAndCancelReopensTheTable()
        Dim f As FormPrincipale = Main
        If Directory.Exists(ToolCutManager) Then Directory.Delete(ToolCutManager, True)
        f.typecnc2.SelectedIndex = 1
        Raise(f.BtnTool, "OnClick")
        Dim td As tourdata = OpenForm(Of tourdata)()
        ' "No" declines the manager's web page, so no browser opens.
        Dim seen As List(Of String) = Answering(Sub() Raise(td.SynchroToolManager, "OnClick"), Sub(m) Button(m, "No").PerformClick())
        Assert.Single(seen)
        Assert.Contains("Yes No Cancel", seen(0))
        ' The click closes the turning table and opens the manager. With no lists, the list combo
        ' and the load button stay disabled.
        Assert.True(td.IsDisposed)
        Dim tm As ToolsManager = OpenForm(Of ToolsManager)()
        Assert.False(tm.ComboListe.Enabled)
        Assert.False(tm.BtnLoadListe.Enabled)
        ' Cancel closes the manager and a turning table is open again, which the test then closes.
        Raise(tm.BtnCancel, "OnClick")
        Assert.True(tm.IsDisposed)
        OpenForm(Of tourdata)().Close()
        f.typecnc2.SelectedIndex = 0
    End Sub

    <Fact>
    Public Sub ToolsManagerListLoadsIntoTheMillingTable()
        Dim f As FormPrincipale = Main
        ' Builds the least the manager reads: an empty Atelier list file, a 16-pixel image and one
        ' tool in base_tool_cut.xml, in group Atelier at pot 38, with its diameter written with a
        ' decimal comma.
        Directory.CreateDirectory(Path.Combine(ToolCutManager, "listoftools"))
        Directory.CreateDirectory(Path.Combine(ToolCutManager, "images"))
        File.WriteAllText(Path.Combine(ToolCutManager, "listoftools", "Atelier.lto"), "")
        Using b As New Bitmap(16, 16)
            b.Save(Path.Combine(ToolCutManager, "images", "fraise.png"))
        End Using
        File.WriteAllText(Path.Combine(ToolCutManager, "base_tool_cut.xml"), "<base><tool><ID_STR>1</ID_STR><NOM_TOOL>Fraise 2T</NOM_TOOL>" &
            "<GROUPE_TOOL>!Atelier;</GROUPE_TOOL><IMAGE_TOOL>fraise.png</IMAGE_TOOL><TYPE_ELEMENT>0</TYPE_ELEMENT><Diametre>12,5</Diametre>" &
            "<Longeur>40</Longeur><Commentaire>carbure</Commentaire><POT>Atelier:38;</POT><endobj/></tool></base>")
        f.typecnc2.SelectedIndex = 0
        Raise(f.BtnTool, "OnClick")
        ' With the folder present no question is asked, and the manager opens on list Atelier.
        Assert.Empty(Answering(Sub() Raise(OpenForm(Of Formoutils)().SynchroToolManager, "OnClick")))
        Dim tm As ToolsManager = OpenForm(Of ToolsManager)()
        Assert.Equal("Atelier", tm.ComboListe.Text)
        ' The list's single tile shows the tool's pot as T38, with its image loaded.
        Dim tile As ToolMini = tm.PanelApercu.Controls.OfType(Of ToolMini)().Single()
        Assert.Equal("T38", tile.LabelT.Text)
        Assert.NotNull(tile.ImageMini.Image)
        ' Loading the list writes 12.5 to Tdon(38) and the comment, in parentheses, into
        ' Tdona(38). A reopened milling table then shows 12.5.
        Raise(tm.BtnLoadListe, "OnClick")
        Assert.Equal(12.5!, f.Tdon(38))
        Assert.Contains("(carbure)", f.Tdona(38))
        Dim fo As Formoutils = OpenForm(Of Formoutils)()
        Assert.Equal(12.5D, fo.T38.Value)
        fo.Close()
        Directory.Delete(ToolCutManager, True)
        f.Tdon(38) = 0 : f.Tdona(38) = ""
    End Sub

    <Fact>
    Public Sub StockPointsGiveTheLinesToPasteAndTheStockIsDrawnAtTheNextRun()
        Dim f As FormPrincipale = Main
        ' Loads the fanuc21M_B demo through a list of the test's own, so a milling program is in
        ' place for the run below.
        Dim list As New ProgramList(f)
        list.Show()
        list.fanuc21M_B.PerformClick()
        Raise(f.BtnBrut, "OnClick")
        Dim db As DefineBrut = OpenForm(Of DefineBrut)()
        ' The points are typed in lower case, one with a leading space. TextSnap shows them
        ' trimmed and upper-cased as BRUT1 and BRUT2 comment lines.
        db.BrutPoint1.Text = " x-10 y-10 z-10"
        db.BrutPoint2.Text = "x110 y70 z0"
        Assert.Equal("(BRUT1:X-10 Y-10 Z-10)" & vbCrLf & "(BRUT2:X110 Y70 Z0)", db.TextSnap.Text)
        ' An empty point gives no line.
        db.BrutPoint1.Text = ""
        Assert.Equal("(BRUT2:X110 Y70 Z0)", db.TextSnap.Text)
        db.BrutPoint1.Text = "x-10 y-10 z-10"
        ' OK closes the dialog and stores the points exactly as typed, lower case kept, in
        ' pointFirst and pointSecond.
        Raise(db.BtnOK, "OnClick")
        Assert.True(db.IsDisposed)
        Assert.Equal(New String() {"x-10 y-10 z-10", "x110 y70 z0"}, New String() {pointFirst, pointSecond})
        ' A click 30 pixels inside btnStart's rectangle starts the run. After 300 ms the same
        ' click on btnStop halts it.
        Answering(Sub() Raise(f.PictureInterface, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, f.btnStart.X + 30, f.btnStart.Y + 30, 0)))
        Pump(300)
        Raise(f.PictureInterface, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, f.btnStop.X + 30, f.btnStop.Y + 30, 0))
        Assert.False(f.fd.Timertraject.Enabled)
        Dim c As Control = f.fd.Dessin_image
        Dim stock As Integer
        ' The drawing is captured and sampled every 4 pixels each way. At least 500 Gainsboro
        ' samples show that the stock was filled in that colour.
        Using b As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(b, New Rectangle(0, 0, c.Width, c.Height))
            For x As Integer = 0 To b.Width - 1 Step 4
                For y As Integer = 0 To b.Height - 1 Step 4
                    If b.GetPixel(x, y).ToArgb() = Color.Gainsboro.ToArgb() Then stock += 1
                Next
            Next
        End Using
        Assert.InRange(stock, 500, 100000)
        ' Reopened, the dialog shows the points; emptied and confirmed, no stock is left.
        Raise(f.BtnBrut, "OnClick")
        db = OpenForm(Of DefineBrut)()
        Assert.Equal("x110 y70 z0", db.BrutPoint2.Text)
        db.BrutPoint1.Text = "" : db.BrutPoint2.Text = ""
        Raise(db.BtnOK, "OnClick")
        Assert.Equal("", pointFirst & pointSecond)
    End Sub

    <Fact>
    Public Sub ProgramOptionsAreAppliedWrittenToGenParamsAndAppConfig()
        Dim f As FormPrincipale = Main
        Raise(f.Options, "OnClick")
        Dim op As Options_programmes = OpenForm(Of Options_programmes)()
        ' The dialog opens showing the main form's current animation interval.
        Assert.Equal(CDec(f.vitesseIntervale), op.FGinterval.Value)
        op.FGinterval.Value = 25
        op.FGsautimage.Value = 3
        ' The line colour is picked in a colour dialog; closed unanswered, it keeps the colour.
        Assert.Single(Answering(Sub() Raise(op.lignencours, "OnClick")))
        Assert.Equal(AppConfig.ligneColor.ToArgb(), op.lignencours.ForeColor.ToArgb())
        op.lignencours.ForeColor = Color.Lime
        op.NumericCoordoSizeText.Value = 11
        ' With the operator interface, saving shows startstop. The second save, with classic,
        ' hides it again.
        op.ComboInterface.Text = "operator"
        Raise(op.Sauvegarder, "OnClick")
        Assert.True(op.IsDisposed)
        ' GenParams.txt holds the interval on its third line and the image skip on its fourth.
        Dim lines As String() = File.ReadAllLines(Path.Combine(UserFolder, "GenParams.txt"))
        Assert.Equal(New String() {"25", "3"}, New String() {lines(2), lines(3)})
        ' Saving applies everything to the main form at once: interval 25, skip 3, lime line
        ' colour, coordinate font size 11 and a visible startstop.
        Assert.Equal(New Object() {25, 3, Color.Lime.ToArgb(), 11.0!, True}, New Object() {f.vitesseIntervale, f.sautimage, f.lignencours.ForeColor.ToArgb(), f.coordoX.Font.Size, f.startstop.Visible})
        ' What the quit writes (MenuQuit_Click) is read back at the next start.
        AppConfig.save_data_config()
        ' Two values are overwritten in memory before charge_data_config. The assert then shows
        ' that the reload takes what save_data_config wrote, not what memory held.
        AppConfig.interfaceSimul = "classic" : AppConfig.coordoSizeText = 8
        AppConfig.charge_data_config()
        Assert.Equal(New Object() {"operator", 11, Color.Lime.ToArgb()}, New Object() {AppConfig.interfaceSimul, AppConfig.coordoSizeText, AppConfig.ligneColor.ToArgb()})

        Raise(f.Options, "OnClick")
        op = OpenForm(Of Options_programmes)()
        Assert.Equal(New Object() {25D, 11D, "operator"}, New Object() {op.FGinterval.Value, op.NumericCoordoSizeText.Value, op.ComboInterface.Text})
        ' Sets interval 40, skip 1, size 8, yellow and classic, saves them and writes them out, so
        ' later tests find these values.
        op.FGinterval.Value = 40 : op.FGsautimage.Value = 1 : op.NumericCoordoSizeText.Value = 8
        op.lignencours.ForeColor = Color.Yellow : op.ComboInterface.Text = "classic"
        Raise(op.Sauvegarder, "OnClick")
        Assert.False(f.startstop.Visible)
        AppConfig.save_data_config()
    End Sub

    <Fact>
    Public Sub TimeOptionsSetTheRapidFeedAndToolChangeTimesOfTheInfoTab()
        Dim f As FormPrincipale = Main
        Dim text As String = f.progaffich.Text
        f.typecnc2.SelectedIndex = 0
        ' A program with two tool changes and one rapid move along X from X0 to X300.
        f.progaffich.Text = "G0 X0 Y0" & vbCrLf & "T1 M6" & vbCrLf & "G0 X300" & vbCrLf & "T2 M6" & vbCrLf & "M30" & vbCrLf
        Raise(f.P_Options_time, "OnClick")
        Dim ot As Options_Time = OpenForm(Of Options_Time)()
        ' The rapid feed is 6000 mm/min, and each tool change takes 30 s.
        ot.num_f_g0_milling.Value = 6000
        ot.num_chg_tool_milling.Value = 30
        Raise(ot.Sauvegarder, "OnClick")
        Assert.Equal(New Integer() {6000, 30}, New Integer() {AppConfig.f_g0_milling, AppConfig.chg_tool_milling})
        Raise(f.infomenu, "OnClick")
        ' The info tab's last info_program panel is read into a map from row name to value text.
        ' The second click on infomenu toggles the tab back.
        Dim rows As Dictionary(Of String, String) = f.infofeuil.Controls.OfType(Of info_program)().Last().InformationsGrid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells(0).Value IsNot Nothing).ToDictionary(Function(r) CStr(r.Cells(0).Value), Function(r) CStr(r.Cells(1).Value))
        Raise(f.infomenu, "OnClick")
        ' Two tool changes at 30 s each make the one minute below.
        Assert.Equal("2", rows("Nb Chg Tool"))
        Assert.Equal("0H 01M 00S", rows("Time Chg Tool"))
        ' 6000 mm/min is 100 mm/s.
        Assert.Equal("0H 00M 0" & Math.Round(Val(rows("Length G0")) / 100) & "S", rows("Time G0"))
        ' Sets the rapid feed and tool-change time to 8000 and 6 and puts the program text back.
        AppConfig.f_g0_milling = 8000 : AppConfig.chg_tool_milling = 6
        f.progaffich.Text = text
    End Sub
End Class
