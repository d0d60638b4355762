' Writes the shapes of a Formdessin drawing as DXF LINE, CIRCLE and ARC entities into a copy of
' template.dxf from the application folder. When NoNegativeValues is checked, trouveLimite first
' finds the lowest X and Y of the drawing, and the resulting offsets are added to every position
' written. The table is then walked row by row until a row with 0 in column 1, and each entity's
' group codes are appended to one string. That string replaces the #ENTITIES# marker in the
' template before WriteTxt.SauverTexte saves the result. Arc angles come from ConvertToEntity and
' are reworked before writing.
Imports System.Windows.Forms

Namespace SIMUL_CNC
Public Class ExportDxfForm
    Dim sl As String = ControlChars.NewLine
    Dim fd As Formdessin

    ''' <summary>
    ''' Offsets added to every written X and Y: derived from trouveLimite when NoNegativeValues is
    ''' checked, otherwise 0.
    ''' </summary>
    Dim minX As Single
    Dim minY As Single

    Public Sub New(ByVal f As Formdessin)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()


        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        fd = f
    End Sub


    Private Sub ExportDxfForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        traductionChamps()
    End Sub

    Private Sub traductionChamps()
        If WriteTxt.LangageApplication = "en-US" Then
            Trad_enUS()
        End If
    End Sub

    Private Sub Trad_enUS()
        Me.Text = "Export to DXF"

        Me.G0lines.Text = "Lines with G0"
        Me.NoNegativeValues.Text = "No negative values"
        Me.Button1.Text = "Close"
        Me.ExportDXF.Text = "Export"



    End Sub
    Private Sub Trad_Base()
        Me.Text = "Export to DXF"

        Me.G0lines.Text = "Avec les lignes G0"
        Me.NoNegativeValues.Text = "Pas de valeurs négatives"
        Me.Button1.Text = "Fermer"
        Me.ExportDXF.Text = "Exporter"


    End Sub

    Private Sub ExportDXF_Click(sender As System.Object, e As System.EventArgs) Handles ExportDXF.Click
        Dim sfd As New SaveFileDialog
        Dim template As String
        Dim ToWrite As String
        Dim ld As Integer
        sfd.Filter = "dxf cadfiles (*.dxf)|*.dxf"
        sfd.ShowDialog()
        If NoNegativeValues.Checked = True Then
            trouveLimite()
            ' A negative minimum becomes a positive shift: a lowest X of -12.5 gives minX 12.5, so
            ' that point is written at 0. A minimum of 0 or more gives no shift.
            If minX < 0 Then minX = -minX Else minX = 0
            If minY < 0 Then minY = -minY Else minY = 0
        Else
            minX = 0
            minY = 0
        End If

        If sfd.FileName.IndexOf(".dxf") <> -1 Then
            ' The entities are inserted where the #ENTITIES# marker sits, so the template must
            ' hold that marker and the sections around it.
            template = WriteTxt.LireTexte(Application.StartupPath & "\template.dxf")
            ToWrite = ""
            ld = 0
            While fd.tableaudessin(1, ld) <> 0
                ' Rows with 4 in column 10 are written only when G0lines is checked; all other
                ' rows always are.
                If fd.tableaudessin(10, ld) <> 4 Or G0lines.Checked = True Then
                    Select Case fd.tableaudessin(1, ld)
                        Case 1
                            If fd.tableaudessin(10, ld) <> 4 Then
                                ' Each block opens with the entity name and ends with a "  0" code
                                ' for what follows, so the template has to put a 0 code right
                                ' before the marker. Rapid lines also go on layer 0 with code 8.
                                ToWrite = ToWrite & "LINE" & sl & "  8" & sl & "  0" & sl
                            Else
                                ToWrite = ToWrite & "LINE" & sl & "  8" & sl & "  0" & sl
                            End If

                            ' Group codes 10/20 hold the first point and 11/21 the second.
                            ' ToString follows the current culture, so commas become the decimal
                            ' point DXF expects. Offsets move positions only and are never added
                            ' to a radius.
                            ToWrite = ToWrite & " 10" & sl & (fd.tableaudessin(3, ld) + minX).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 20" & sl & (fd.tableaudessin(4, ld) + minY).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 11" & sl & (fd.tableaudessin(5, ld) + minX).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 21" & sl & (fd.tableaudessin(6, ld) + minY).ToString.Replace(",", ".") & sl
                            ' This 0 group code opens the next entity, or whatever follows the
                            ' marker in the template.
                            ToWrite = ToWrite & "  0" & sl
                        Case 2
                            ToWrite = ToWrite & "CIRCLE" & sl & "  8" & sl & "  0" & sl
                            ToWrite = ToWrite & " 10" & sl & (fd.tableaudessin(3, ld) + minX).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 20" & sl & (fd.tableaudessin(4, ld) + minY).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 40" & sl & fd.tableaudessin(5, ld).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & "  0" & sl
                        Case 3
                            Dim ARC As CEntity

                            ARC = ConvertToEntity(fd, ld)

                            ToWrite = ToWrite & "ARC" & sl & "  8" & sl & "  0" & sl

                            ToWrite = ToWrite & " 10" & sl & (fd.tableaudessin(3, ld) + minX).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 20" & sl & (fd.tableaudessin(4, ld) + minY).ToString.Replace(",", ".") & sl
                            ToWrite = ToWrite & " 40" & sl & fd.tableaudessin(5, ld).ToString.Replace(",", ".") & sl

                            ' A positive start with a negative sweep is turned into the same arc
                            ' with a positive sweep: start 30 and sweep -60 become start -30 and
                            ' sweep 60.
                            If ARC.AngelEcart < 0 And ARC.AngelDep > 0 Then
                                ARC.AngelDep = ARC.AngelDep + ARC.AngelEcart
                                ARC.AngelEcart = ARC.AngelEcart * -1
                            End If

                            ' Codes 50 and 51 are the DXF start and end angles, counterclockwise,
                            ' written here as 360 minus the end and 360 minus the start. A start
                            ' of 90 with a sweep of 45 gives 225 and 270; start -30 with sweep 60
                            ' gives 330 and 390.
                            ToWrite = ToWrite & " 50" & sl & (360 - ARC.AngelDep - ARC.AngelEcart).ToString.Replace(",", ".") & sl

                            ToWrite = ToWrite & " 51" & sl & (360 - ARC.AngelDep).ToString.Replace(",", ".") & sl

                            ToWrite = ToWrite & "  0" & sl
                    End Select

                End If
                ld = ld + 1
            End While
            template = template.Replace("#ENTITIES#", ToWrite)
            WriteTxt.SauverTexte(sfd.FileName, template)
        End If
        Me.Close()

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a CEntity from one row, using the same column layout as the practice export: lines
    ''' take columns 3 to 6, circles 3 to 5, arcs also 6 and 7. Other types get no coordinates.
    ''' </summary>
    Public Function ConvertToEntity(ByVal fd As Formdessin, ByVal IdEnt As Integer) As CEntity
        Dim ent As CEntity
        ent = New CEntity(fd.tableaudessin(1, IdEnt))

        If ent.TypeGeo = 1 Then
            ent.X = fd.tableaudessin(3, IdEnt)
            ent.Y = fd.tableaudessin(4, IdEnt)
            ent.X1 = fd.tableaudessin(5, IdEnt)
            ent.Y1 = fd.tableaudessin(6, IdEnt)
        End If
        If ent.TypeGeo = 2 Then
            ent.X = fd.tableaudessin(3, IdEnt)
            ent.Y = fd.tableaudessin(4, IdEnt)
            ent.RAYON = fd.tableaudessin(5, IdEnt)
        End If

        If ent.TypeGeo = 3 Then
            ent.X = fd.tableaudessin(3, IdEnt)
            ent.Y = fd.tableaudessin(4, IdEnt)
            ent.RAYON = fd.tableaudessin(5, IdEnt)
            ent.AngelDep = fd.tableaudessin(6, IdEnt)
            ent.AngelEcart = fd.tableaudessin(7, IdEnt)
        End If

        Return ent
    End Function

   
    ''' <summary>
    ''' Lowers minX and minY from 20000 over the same rows the export reads, skipping rows with 4 in
    ''' column 10. Lines count both end points; circles and arcs count centre minus radius, which is
    ''' the full circle's bound even for an arc. If nothing is below 20000, the minimum stays there
    ''' and the caller applies no shift.
    ''' </summary>
    Public Sub trouveLimite()
        minX = 20000
        minY = 20000
        Dim iGeo As Integer = 0
        While fd.tableaudessin(1, iGeo) <> 0
            If fd.tableaudessin(10, iGeo) <> 4 Then
                Select Case fd.tableaudessin(1, iGeo)
                    Case 1
                        If fd.tableaudessin(3, iGeo) < minX Then minX = fd.tableaudessin(3, iGeo)
                        If fd.tableaudessin(5, iGeo) < minX Then minX = fd.tableaudessin(5, iGeo)
                        If fd.tableaudessin(4, iGeo) < minY Then minY = fd.tableaudessin(4, iGeo)
                        If fd.tableaudessin(6, iGeo) < minY Then minY = fd.tableaudessin(6, iGeo)

                    Case 2, 3
                        If fd.tableaudessin(3, iGeo) - fd.tableaudessin(5, iGeo) < minX Then minX = fd.tableaudessin(3, iGeo) - fd.tableaudessin(5, iGeo)
                        If fd.tableaudessin(4, iGeo) - fd.tableaudessin(5, iGeo) < minY Then minY = fd.tableaudessin(4, iGeo) - fd.tableaudessin(5, iGeo)
                End Select
            End If
            iGeo += 1
        End While
    End Sub

End Class
End Namespace
