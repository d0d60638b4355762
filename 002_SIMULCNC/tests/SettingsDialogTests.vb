Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports SIMUL_CNC

''' <summary>
''' The settings dialogs as FormPrincipale's menus open them: the script and configuration editors,
''' the language choice, the tutorials, About, the logs panel and the licence dialog.
''' </summary>
Public Class SettingsDialogTests

    ''' <summary>
    ''' Answers an InputBox: types text and presses OK.
    ''' </summary>
    Private Shared Function Typing(ByVal text As String) As Action(Of Form)
        ' Answering calls the returned handler on each new modal form. It fills that form's first
        ' TextBox and clicks its AcceptButton. First throws on a form with no TextBox, so it suits
        ' only InputBox-style dialogs.
        Return Sub(f As Form)
                   f.Controls.OfType(Of TextBox)().First().Text = text
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Runs action, answers its message boxes with answer and returns their messages (Mono draws
    ''' them, so they are no control's text).
    ''' </summary>
    Private Shared Function Said(ByVal action As Action, Optional ByVal answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Answering(action, Sub(f As Form)
                              ' The message text is read by reflection from the non-public
                              ' msgbox_text field. Forms without that field give Nothing, and
                              ' their text is not recorded.
                              Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                              ' A box whose DialogResult already equals answer was handled on an
                              ' earlier timer tick. Skipping it records each message once, even
                              ' while the box is still listed among the open forms.
                              If field IsNot Nothing AndAlso Not f.DialogResult = answer Then texts.Add(CStr(field.GetValue(f)))
                              ' Setting DialogResult on a modal form ends its ShowDialog with that
                              ' result, so the code under test reads answer back (Yes confirms a
                              ' delete).
                              f.DialogResult = answer
                          End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' Gives the combo box items as strings, so Contains and DoesNotContain compare script and
    ''' configuration names.
    ''' </summary>
    Private Shared Function Items(ByVal box As ComboBox) As String()
        Return box.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub ScriptEditorAddsSavesLoadsTestsAndDeletesAScriptInTheUserFolder()
        ' Main builds the shared main window on first use, with its user folder under Work, so
        ' file is where the editor should write a script named essai.
        Dim f As FormPrincipale = Main
        Dim file As String = Path.Combine(UserFolder, "Scripts", "essai.xml")
        Raise(f.MenuScript, "OnClick")
        Dim ed As EditScript = OpenForm(Of EditScript)()
        Try
            ' Cancel gives an empty name, and an empty name saves nothing.
            Answering(Sub() Raise(ed.AddScript, "OnClick"))
            ' An empty name would give a file named just .xml in the Scripts folder, so its
            ' absence shows nothing was saved.
            Assert.False(IO.File.Exists(Path.Combine(UserFolder, "Scripts", ".xml")))
            Answering(Sub() Raise(ed.AddScript, "OnClick"), Typing("essai"))
            Assert.Equal("essai", ed.ComboScript.Text)
            ' TextObli is saved as the Condition element and MyScript as the script element, as
            ' the XPath reads below check.
            ed.TextObli.Text = "G77"
            ed.TextTraite.Text = "G77 X10 Y0"
            ed.TextOld.Text = "X0 Y0"
            ed.MyScript.Text = "TargetLine($OLD_X,$OLD_Y,$X,$Y);"
            Raise(ed.BtnSaveScript, "OnClick")
            ' LblSaveOK only shows the form's own verdict, so the file on disk is loaded and
            ' checked as well.
            Assert.True(ed.LblSaveOK.Visible)
            Dim doc As New XmlDocument()
            doc.Load(file)
            Assert.Equal("G77", doc.SelectSingleNode("/cnc/script_cnc/Condition").InnerText)
            Assert.Equal("TargetLine($OLD_X,$OLD_Y,$X,$Y);", doc.SelectSingleNode("/cnc/script_cnc/script").InnerText)

            ' Closing and reopening from the menu makes the editor rebuild its list from the
            ' Scripts folder. The next asserts therefore test the saved file, not values left in
            ' the form.
            ed.Close()
            Raise(f.MenuScript, "OnClick")
            ed = OpenForm(Of EditScript)()
            Assert.Contains("essai", Items(ed.ComboScript))
            ' Selecting the name is what fills the fields from the file.
            ed.ComboScript.SelectedItem = "essai"
            Assert.Equal("G77 X10 Y0", ed.TextTraite.Text)
            Assert.Equal("TargetLine($OLD_X,$OLD_Y,$X,$Y);", ed.MyScript.Text.TrimEnd())
            ' The test line X10 Y0 from X0 Y0: the target line gets one point a unit.
            Answering(Sub() Raise(ed.BtnTest, "OnClick"))
            ' BtnTest starts fd's path timer. Stopping it at once keeps the animation from moving
            ' trajectprogress before the assert. 10 is the point count for the move from X0 to
            ' X10.
            f.fd.Timertraject.Enabled = False
            Assert.Equal(10L, trajectprogress)
            ' A test line with two G words runs the script the same way.
            ed.TextTraite.Text = "G90 G77 X10 Y0"
            ' The condition G77 is no longer the first word of the test line, yet the count is the
            ' same 10 points.
            Answering(Sub() Raise(ed.BtnTest, "OnClick"))
            f.fd.Timertraject.Enabled = False
            Assert.Equal(10L, trajectprogress)
            ' A new script named as an existing one selects it and keeps its script.
            Answering(Sub() Raise(ed.AddScript, "OnClick"), Typing("essai"))
            ' The body saved earlier is still shown, so adding an existing name did not blank or
            ' overwrite it.
            Assert.Equal("TargetLine($OLD_X,$OLD_Y,$X,$Y);", ed.MyScript.Text.TrimEnd())

            ' Said answers the confirmation with Yes so the delete goes ahead. The expected text,
            ' trailing space included, is the box's whole message.
            Assert.Equal(New String() {"Voulez-vous vraiment supprimer ce script ? "}, Said(Sub() Raise(ed.DeleteScript, "OnClick"), DialogResult.Yes).ToArray())
            Assert.False(IO.File.Exists(file))
            Assert.DoesNotContain("essai", Items(ed.ComboScript))
            ' A listed script whose file is gone is taken off the list.
            Answering(Sub() Raise(ed.AddScript, "OnClick"), Typing("essai"))
            ' The file is removed behind the editor's back. Delete must then cope with a missing
            ' file and still drop the name from the list.
            IO.File.Delete(file)
            Said(Sub() Raise(ed.DeleteScript, "OnClick"), DialogResult.Yes)
            Assert.DoesNotContain("essai", Items(ed.ComboScript))
        Finally
            ' Cleanup runs even when an assert fails. File.Delete does not throw when the file is
            ' already gone, as it is after a passing run.
            ed.Close()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub ConfigurationEditorSavesANewConfigurationInTheUserFolder()
        Dim f As FormPrincipale = Main
        Dim file As String = Path.Combine(UserFolder, "Configurations", "essai.xml")
        Raise(f.MenuConfig, "OnClick")
        Dim ed As EditConfigScript = OpenForm(Of EditConfigScript)()
        Try
            ' fanuc_gcode must already be in the user folder's Configurations when the window
            ' starts. The next test reads and restores that file.
            Assert.Contains("fanuc_gcode", Items(ed.ComboScript))
            ed.ComboScript.SelectedItem = "fanuc_gcode"
            Assert.Equal("FANUC G-CODE", ed.TextName.Text)
            Assert.Equal("M30", ed.TextFinProg.Text)
            ' With no answer the InputBox returns an empty name, and, as with scripts, no .xml
            ' file may appear.
            Answering(Sub() Raise(ed.AddScript, "OnClick"))
            Assert.False(IO.File.Exists(Path.Combine(UserFolder, "Configurations", ".xml")))
            Answering(Sub() Raise(ed.AddScript, "OnClick"), Typing("essai"))
            Assert.Equal("essai", ed.ComboScript.Text)
            ed.TextName.Text = "ESSAI"
            ed.TextFinProg.Text = "M02"
            ' Rtype2's checked state is saved with the configuration. Reopening below checks that
            ' it comes back.
            ed.Rtype2.Checked = True
            Raise(ed.BtnSaveScript, "OnClick")

            ed.Close()
            Raise(f.MenuConfig, "OnClick")
            ed = OpenForm(Of EditConfigScript)()
            ed.ComboScript.SelectedItem = "essai"
            Assert.Equal("ESSAI", ed.TextName.Text)
            Assert.Equal("M02", ed.TextFinProg.Text)
            Assert.True(ed.Rtype2.Checked)
            ' Switching back to the stock entry shows that saving essai left that file's values
            ' untouched.
            ed.ComboScript.SelectedItem = "fanuc_gcode"
            Assert.Equal("M30", ed.TextFinProg.Text)
            ' An element the file lacks shows empty, and a new configuration named as an existing
            ' one selects it, unchanged.
            ed.ComboScript.SelectedItem = "heidenhain_code"
            ' This file has no element for the origins. TextOrigines is emptied rather than
            ' keeping the value of the configuration shown before.
            Assert.Equal("", ed.TextOrigines.Text)
            Answering(Sub() Raise(ed.AddScript, "OnClick"), Typing("fanuc_gcode"))
            Assert.Equal("FANUC G-CODE", ed.TextName.Text)
        Finally
            ed.Close()
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub AScriptTheConfigurationEditorAttachesIsTheOneTheSimulationLoads()
        Dim f As FormPrincipale = Main
        Dim script As String = Path.Combine(UserFolder, "Scripts", "essai.xml")
        Dim fanuc As String = Path.Combine(UserFolder, "Configurations", "fanuc_gcode.xml")
        ' The stock configuration's XML is kept in memory so Finally can undo the script this test
        ' attaches to it.
        Dim kept As String = IO.File.ReadAllText(fanuc)
        ' The main window's selection and the global script count change during the test, so both
        ' are saved for Finally.
        Dim index As Integer = f.configbox.SelectedIndex
        Dim count As Integer = NbScriptCNC
        ' A file with only a Condition and a script element is enough for the editor to offer it
        ' in Listout.
        IO.File.WriteAllText(script, "<cnc><script_cnc><Condition>G77</Condition><script>DrawLine(0,0,$X,$Y);</script></script_cnc></cnc>")
        Raise(f.MenuConfig, "OnClick")
        Dim ed As EditConfigScript = OpenForm(Of EditConfigScript)()
        Try
            ed.ComboScript.SelectedItem = "fanuc_gcode"
            ' Listout offers scripts not yet attached. BtnAdd attaches the selected one, and the
            ' save writes it into the configuration file.
            Assert.Contains("essai", ed.Listout.Items.Cast(Of String)())
            ed.Listout.SelectedItem = "essai"
            Raise(ed.BtnAdd, "OnClick")
            Raise(ed.BtnSaveScript, "OnClick")
            ed.Close()
            ' Choosing the configuration in the main window loads its scripts.
            f.typecnc2.SelectedIndex = 0
            ' Going through index 0 first makes the selection by display name a real change. The
            ' main window's handler then loads the configuration's scripts again, even if it was
            ' already chosen.
            f.configbox.SelectedIndex = 0
            f.configbox.SelectedItem = "FANUC G-CODE"
            ' Exactly one loaded script, holding essai's condition and source, shows the list
            ' comes from the file just saved.
            Assert.Equal(1, NbScriptCNC)
            Assert.Equal("G77", ScriptCNCCondition(0))
            Assert.Equal("DrawLine(0,0,$X,$Y);", ScriptCNCSource(0))
        Finally
            ed.Close()
            ' All tests share one main window and its user folder. Restoring the file, the
            ' selection and NbScriptCNC leaves them as the other tests expect.
            IO.File.WriteAllText(fanuc, kept)
            IO.File.Delete(script)
            f.configbox.SelectedIndex = index
            NbScriptCNC = count
        End Try
    End Sub

    <Fact>
    Public Sub LanguageDialogWritesLocaTxtAndAsksForTheRestart()
        Dim f As FormPrincipale = Main
        Dim loca As String = Path.Combine(UserFolder, "loca.txt")
        ' loca.txt and LangageApplication are saved so the run's language comes back afterwards.
        Dim kept As String = IO.File.ReadAllText(loca)
        Dim lang As String = LangageApplication
        Dim cwd As String = Environment.CurrentDirectory
        Dim gone As String = Path.Combine(Work, "gone")
        ' Setting it-IT before opening the dialog makes the dialog start with R_it_IT checked,
        ' which the first assert checks.
        LangageApplication = "it-IT"
        Raise(f.MenuLanguage, "OnClick")
        Dim g As FormGlobalization = OpenForm(Of FormGlobalization)()
        Try
            Assert.True(g.R_it_IT.Checked)
            g.R_fr_FR.Checked = True
            ' Mono's Application.Restart reads the working folder before it closes the windows and
            ' starts the program again; with that folder gone it throws first, and the code shows
            ' its own message instead.
            Directory.CreateDirectory(gone)
            Environment.CurrentDirectory = gone
            Directory.Delete(gone)
            ' The only box shown is the code's own restart message, answered with OK.
            Dim texts As List(Of String) = Said(Sub() Raise(g.BtnOK, "OnClick"))
            Environment.CurrentDirectory = cwd
            ' The chosen culture name reaches loca.txt before the restart is tried, so the change
            ' survives the failed restart.
            Assert.Equal("fr-FR", IO.File.ReadAllText(loca))
            Assert.Equal(New String() {"Restart program"}, texts.ToArray())
            ' The main window is still shown, so the failed restart did not end the program.
            Assert.True(f.Visible)
        Finally
            ' The working folder is reset again in case Said threw before the first reset.
            Environment.CurrentDirectory = cwd
            LangageApplication = lang
            g.Close()
            IO.File.WriteAllText(loca, kept)
        End Try
    End Sub

    <Fact>
    Public Sub TutorialShowsTheLessonStepByStep()
        Dim f As FormPrincipale = Main
        Dim lang As String = LangageApplication
        ' en-US selects the English lesson texts that the asserts compare against.
        LangageApplication = "en-US"
        Raise(f.MenuCentreFormation, "OnClick")
        Dim t As FormationEcran = OpenForm(Of FormationEcran)()
        Try
            Assert.True(t.Panel1.Visible)
            Assert.Equal("Welcome to the training center." & vbCrLf & "Choose a tutorial.", t.LabelComment.Text)
            ' Raise needs an argument of the exact event-args type to find OnLinkClicked. A link
            ' of Nothing is enough for the handler to open the lesson.
            Answering(Sub() Raise(t.LinkLabelVisiteRapide, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing)))
            Assert.False(t.Panel1.Visible)
            Assert.Equal("Quick visit." & vbCrLf & "On the left, the editor shows the CNC program.", t.LabelComment.Text)
            Assert.NotNull(t.PictureEcran.Image)
            ' Forward stops at the last step; back goes one step.
            For i As Integer = 1 To 3
                ' Three forward clicks end on the last step's text, so any extra click past the
                ' end changed nothing.
                Raise(t.Button1, "OnClick")
            Next
            Assert.Equal("The simulation window draws the tool path line by line.", t.LabelComment.Text)
            Raise(t.Button2, "OnClick")
            Assert.Equal("Choose the machine and the configuration, then press the start button.", t.LabelComment.Text)

            LangageApplication = "fr-FR"
            ' The language is switched while the form is open. The next lesson opens in French, so
            ' lesson texts are read when a link is clicked, not when the form opens.
            Raise(t.MenuToolStripMenuItem, "OnClick")
            Assert.True(t.Panel1.Visible)
            Answering(Sub() Raise(t.LinkLabelDiscoverCNC, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing)))
            Assert.StartsWith("Découvrir la CNC." & vbCrLf & "Un programme", t.LabelComment.Text)
        Finally
            LangageApplication = lang
            t.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndTheLicenceText()
        Raise(Main.MenuAbout, "OnClick")
        Dim a As Apropos = OpenForm(Of Apropos)()
        Try
            ' The version label is fixed text in the About form.
            Assert.Equal("Simul CNC .ang  version 2019", a.Label1.Text)
            ' The test user folder holds no licence, so the licence text reports demo mode.
            Assert.Contains("demo mode", a.TextBoxLicence.Text)
        Finally
            a.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LogsMenuShowsAndHidesTheLogsPanel()
        Dim f As FormPrincipale = Main
        Raise(f.MenuLogs, "OnClick")
        Assert.True(f.TextLogs.Visible)
        ' Only the top and the size are fixed, 10 and 350 by 450. Left is taken from the panel
        ' itself.
        Assert.Equal(New Rectangle(f.TextLogs.Left, 10, 350, 450), f.TextLogs.Bounds)
        ' A second click on the same menu hides the panel again.
        Raise(f.MenuLogs, "OnClick")
        Assert.False(f.TextLogs.Visible)
    End Sub

    <Fact>
    Public Sub LicenceDialogRefusesAWrongKeyAndTheProgramStaysInDemo()
        Dim f As FormPrincipale = Main
        Raise(f.MenuItem14, "OnClick")
        Dim l As licensequest = OpenForm(Of licensequest)()
        Try
            Assert.StartsWith("Pour débloquer le logiciel", l.Label1.Text)
            ' These values make up a key that the dialog refuses.
            l.Licen_A.Text = "AB12"
            l.Licen_0.Text = "CD"
            l.licen1.Text = "1234567"
            l.licen2.Text = "Dupont"
            ' The refusal is the only box shown.
            Assert.Equal(New String() {"Your license is not valid!"}, Said(Sub() Raise(l.Button1, "OnClick")).ToArray())
            ' After the refusal the Licen_A, licen1 and licen2 fields are cleared. Licen_0 is not
            ' part of this check.
            Assert.Equal("", l.Licen_A.Text & l.licen1.Text & l.licen2.Text)
            ' Demo mode holds, evalmode stays off, verifLicence returns 0, and neither
            ' rearprog.sto nor tempprog.demo is written. A wrong key therefore leaves no licence
            ' state behind in the user folder.
            Assert.True(MODE_DEMO)
            Assert.False(f.evalmode)
            Assert.Equal(0S, verifLicence())
            Assert.False(IO.File.Exists(Path.Combine(UserFolder, "rearprog.sto")))
            Assert.False(IO.File.Exists(Path.Combine(UserFolder, "tempprog.demo")))
        Finally
            l.Close()
        End Try
    End Sub
End Class
