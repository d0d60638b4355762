' Sets up the main simulator form. The constructor gives the fields their defaults: the
' program-line buffers, the parameter and offset tables, and the on-screen button rectangles with
' their image paths under the startup folder. It then resolves an interface language, saves it and
' applies it to the current thread before the controls are built. Finally it relabels the
' machine-type list for that language. A separate shortcut routine runs a start, file-read,
' file-open and translation sequence.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Net.Mail
Imports System.Net.Sockets

Imports System.Media

Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

#Region "Disable Enable"

#End Region
    ''' <summary>
    ''' Runs four steps in a fixed order: Bstart, then lectureFILE given a variable holding an empty
    ''' string, then FichierOpen, then traductionProgramme with False.
    ''' </summary>
    Friend Sub raccourcis()

        Bstart()

        Dim Sfile As String = ""
        lectureFILE(Sfile)

        FichierOpen()

        traductionProgramme(False)

    End Sub

#Region "Tool Initialisation"

#End Region

#Region " Initialisation "

    Public Sub New()
        FromLanroVelFAO = False
        StrNotInDemo = "Not available in demo mode"
        FileDemo = ""
        AutoLoad = -1
        imgLoad = 1
        subProgramme = -1
        nblignes = 0
        limitlignes = 15000
        evalmode = False
        STEPbySTEP = False
        ReadOnlyCMD = False
        ' VB array sizes give the upper index, so New Single(40) holds 41 entries (0 to 40) and
        ' Tourdon is 41 by 2. Likewise lignes_prog has 50001 slots, while limitlignes is set to
        ' 15000.
        Tdon = New Single(40) {}
        Tdona = New String(40) {}
        Tourdon = New Single(40, 1) {}
        Tourdona = New String(40) {}
        memoireG79 = New Long(5000) {}
        G55G59 = New Single(4, 2) {}
        potentio = 20
        lignes_prog = New String(50000) {}
        sl = vbCrLf
        maxedit = 0
        ProgChange = True
        OldPosi = ""
        LigneCommande = ""
        NumberBtn = -1
        btnStart = New Rectangle(0, 0, 78, 76)
        ImgStart = Application.StartupPath & "/dataimg/on.png"
        ImgStartP = Application.StartupPath & "/dataimg/on-light.png"
        btnStop = New Rectangle(0, 0, 78, 76)
        ImgStop = Application.StartupPath & "/dataimg/off.png"
        ImgStopP = Application.StartupPath & "/dataimg/off-light.png"
        btnStep = New Rectangle(0, 0, 78, 76)
        ImgStep = Application.StartupPath & "/dataimg/stepbystep.png"
        ImgStepP = Application.StartupPath & "/dataimg/stepbystep-light.png"
        btnEncoche = New Rectangle(0, 0, 25, 25)
        ImgEncoche = Application.StartupPath & "/dataimg/encoche.png"
        encochePts = New Point(112, 152)
        AngleEncoche = 390
        param = New Single(1000) {}

        WriteTxt.InitialisePathUser()
        ActualLesson = New CLesson()
        ' The language comes from the saved loca.txt value, or from the thread's UI culture if
        ' that is empty. Each IndexOf test then rewrites it to a fixed code, and a later match
        ' overrides an earlier one; for example "fr-CA" becomes "fr-FR". A value that matches no
        ' test is kept unchanged, and StrNotInDemo stays at its English default.
        WriteTxt.LangageApplication = WriteTxt.LireTexte(WriteTxt.UserFolder & "\loca.txt")
        If WriteTxt.LangageApplication = "" Then
            WriteTxt.LangageApplication = Thread.CurrentThread.CurrentUICulture.ToString()
        End If
        If WriteTxt.LangageApplication.IndexOf("fr") <> -1 Then
            WriteTxt.LangageApplication = "fr-FR"
        End If
        If WriteTxt.LangageApplication.IndexOf("en") <> -1 Then
            WriteTxt.LangageApplication = "en-US"
        End If
        If WriteTxt.LangageApplication.IndexOf("it") <> -1 Then
            WriteTxt.LangageApplication = "it-IT"
        End If
        If WriteTxt.LangageApplication.IndexOf("pl") <> -1 Then
            WriteTxt.LangageApplication = "pl-PL"
        End If
        If Not (WriteTxt.LangageApplication.IndexOf("de") = -1) Or Not (WriteTxt.LangageApplication.IndexOf("nl") = -1) Then
            WriteTxt.LangageApplication = "nl-NL"
        End If
        If WriteTxt.LangageApplication = "fr-FR" Then
            StrNotInDemo = "Non valable en mode démo"
        End If
        If WriteTxt.LangageApplication = "en-US" Then
            StrNotInDemo = "Not valid in demo mode"
        End If
        If WriteTxt.LangageApplication = "it-IT" Then
            StrNotInDemo = "Non è valido in modalità demo"
        End If
        ' The resolved code is saved so the next start reads it back from loca.txt instead of the
        ' system culture. If the code is not a valid culture name, the CultureInfo constructors
        ' below throw.
        WriteTxt.SauverTexte(WriteTxt.UserFolder & "\loca.txt", WriteTxt.LangageApplication)
        ' Both cultures are set before InitializeComponent runs, so any localized resources it
        ' loads and all number formatting follow the chosen language.
        Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(WriteTxt.LangageApplication)
        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(WriteTxt.LangageApplication)

        InitializeComponent()

        ' Overwrites typecnc2 entries 0 to 4 by index, so the designer must have created at least
        ' five items. Languages not tested here keep the designer texts.
        If WriteTxt.LangageApplication = "it-IT" Then
            typecnc2.Items(0) = "CNC FRESATURA"
            typecnc2.Items(1) = "CNC TORNITURA"
            typecnc2.Items(2) = "CNC LASER"
            typecnc2.Items(3) = "CNC TORNITURA VERTICALE"
            typecnc2.Items(4) = "CNC FRESATURA 3D"
        End If
        If WriteTxt.LangageApplication = "fr-FR" Then
            typecnc2.Items(0) = "CNC FRAISAGE"
            typecnc2.Items(1) = "CNC TOURNAGE"
            typecnc2.Items(2) = "CNC LASER"
            typecnc2.Items(3) = "CNC TOURNAGE VERTICAL"
            typecnc2.Items(4) = "CNC FRAISAGE 3D"
        End If
        If WriteTxt.LangageApplication = "nl-NL" Then
            typecnc2.Items(0) = "CNC FRÄSEN"
            typecnc2.Items(1) = "CNC DREHEN"
            typecnc2.Items(2) = "CNC LASER"
            typecnc2.Items(3) = "CNC DREHEN VERTIKAL"
            typecnc2.Items(4) = "CNC FRÄSEN 3D"
        End If
    End Sub

#End Region


End Class
End Namespace
