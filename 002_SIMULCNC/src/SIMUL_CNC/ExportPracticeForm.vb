' Writes the shapes of a Formdessin drawing into a small XML practice file with a d/data root and
' one line, circle or arc element per shape. The form keeps the drawing given to its constructor
' and translates its captions on load. On Export it asks for a file name, walks the tableaudessin
' rows in order and builds the whole text in one string, then saves it through
' WriteTxt.SauverTexte. Lines and circles are read straight from the table; arcs also take their
' angles from ConvertToEntity.
Imports System.Windows.Forms

Namespace SIMUL_CNC
Public Class ExportPracticeForm
    Dim sl As String = ControlChars.NewLine
    Dim fd As Formdessin

    Dim minX As Single
    Dim minY As Single

    ''' <summary>
    ''' Stores the drawing whose tableaudessin table is read when Export is clicked.
    ''' </summary>
    Public Sub New(ByVal f As Formdessin)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()


        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        fd = f
    End Sub


    Private Sub ExportDxfForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        traductionChamps()
    End Sub

    ''' <summary>
    ''' Only the en-US setting changes the captions; any other value leaves the designer's captions
    ''' in place.
    ''' </summary>
    Private Sub traductionChamps()
        If WriteTxt.LangageApplication = "en-US" Then
            Trad_enUS()
        End If
    End Sub

    Private Sub Trad_enUS()
        Me.Text = "Export to DXF"
        Me.Button1.Text = "Close"
        Me.ExportDXF.Text = "Export"
    End Sub

    Private Sub Trad_Base()
        Me.Text = "Export to DXF"
        Me.Button1.Text = "Fermer"
        Me.ExportDXF.Text = "Exporter"
    End Sub

    Private Sub ExportDXF_Click(sender As System.Object, e As System.EventArgs) Handles ExportDXF.Click
        Dim sfd As New SaveFileDialog
        Dim ToWrite As String
        Dim ld As Integer
        Dim ent As CEntity

        sfd.Filter = "xml practice (*.xml)|*.xml"
        sfd.ShowDialog()
        minX = 0
        minY = 0

        ToWrite = "<d><data>" & sl
        ' A cancelled dialog leaves FileName empty, so IndexOf returns -1, nothing is written and
        ' the form still closes; a path holding ".xml" anywhere passes the test.
        If sfd.FileName.IndexOf(".xml") <> -1 Then
            ld = 0
            ' Rows are read from index 0, and the first row with 0 in column 1 ends the export, so
            ' no row after it is written.
            While fd.tableaudessin(1, ld) <> 0
                ' Rows with 4 in column 10 are always left out here, with no option to include
                ' them.
                If fd.tableaudessin(10, ld) <> 4 Then
                    Select Case fd.tableaudessin(1, ld)
                        Case 1 'line
                            ToWrite = ToWrite & "<line>" & sl
                            ToWrite = ToWrite & "<x>" & fd.tableaudessin(3, ld) & "</x>" & sl
                            ToWrite = ToWrite & "<y>" & fd.tableaudessin(4, ld) & "</y>" & sl
                            ToWrite = ToWrite & "<x1>" & fd.tableaudessin(5, ld) & "</x1>" & sl
                            ToWrite = ToWrite & "<y1>" & fd.tableaudessin(6, ld) & "</y1>" & sl
                            ToWrite = ToWrite & "</line>" & sl
                        Case 2 'circle
                            ToWrite = ToWrite & "<circle>" & sl
                            ToWrite = ToWrite & "<x>" & fd.tableaudessin(3, ld) & "</x>" & sl
                            ToWrite = ToWrite & "<y>" & fd.tableaudessin(4, ld) & "</y>" & sl
                            ToWrite = ToWrite & "<rayon>" & fd.tableaudessin(5, ld) & "</rayon>" & sl
                            ToWrite = ToWrite & "</circle>" & sl
                        Case 3 'arc
                            ent = ConvertToEntity(fd, ld)
                            ToWrite = ToWrite & "<arc>" & sl
                            ToWrite = ToWrite & "<x>" & fd.tableaudessin(3, ld) & "</x>" & sl
                            ToWrite = ToWrite & "<y>" & fd.tableaudessin(4, ld) & "</y>" & sl
                            ToWrite = ToWrite & "<rayon>" & fd.tableaudessin(5, ld) & "</rayon>" & sl
                            ToWrite = ToWrite & "<dep>" & ent.AngelDep & "</dep>" & sl
                            ToWrite = ToWrite & "<ecart>" & ent.AngelEcart & "</ecart>" & sl
                            ' The end angle is start plus sweep: a start of 30 with a sweep of 60
                            ' gives 90, and a sweep of -60 gives -30.
                            ToWrite = ToWrite & "<fin>" & (ent.AngelDep + ent.AngelEcart) & "</fin>" & sl
                            ToWrite = ToWrite & "</arc>" & sl
                    End Select
                End If
                ld = ld + 1
            End While
            ToWrite = ToWrite & "</data></d>"
            WriteTxt.SauverTexte(sfd.FileName, ToWrite)
        End If
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies one table row into a new CEntity by its type in column 1: lines take columns 3 to 6
    ''' as X, Y, X1, Y1, circles take columns 3 to 5 as centre and radius, and arcs also take
    ''' columns 6 and 7 as start angle and sweep. For any other type no coordinates are copied.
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


End Class
End Namespace
