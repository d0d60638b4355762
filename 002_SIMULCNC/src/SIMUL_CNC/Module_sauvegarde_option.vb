' Saves and restores six display and CNC settings as one value per line in GenParams.txt under
' UserFolder. The writer and the reader must keep the same line order. The reader applies each
' value to FormG by its line number and substitutes defaults for zero or unparsable values. The
' CNC type and configuration indexes are only stored into typeselect and configselect.
Namespace SIMUL_CNC
Module Module_sauvegarde_option
    ''' <summary>
    ''' Filled only when GenParams.txt is read. They keep their previous values when the file is
    ''' absent.
    ''' </summary>
    Public typeselect As Integer
    Public configselect As Integer
    Public Sub Enregistrer_sauvegarde_option()
        Dim nrcadre As String
        nrcadre = ""
        nrcadre = vbCrLf
        'CADRE0-------------------      ----configcnc' -----'---complet'---'--type du cnc pour lutrin( renextension) is FANUC etc ...
        Dim fich As String
        fich = UserFolder & "\GenParams.txt"

        ' The text is assembled in the shared programmecourant, which replaces its previous
        ' content. Line order: type index, configuration index, speed interval, frame skip,
        ' draw-tool flag, simulate-tool flag.
        programmecourant = FormG.typecnc2.SelectedIndex.ToString & nrcadre
        programmecourant = programmecourant & FormG.configbox.SelectedIndex.ToString & nrcadre
        programmecourant = programmecourant & FormG.vitesseIntervale.ToString & nrcadre
        programmecourant = programmecourant & FormG.sautimage.ToString & nrcadre
        programmecourant = programmecourant & FormG.dessineoutil.Checked.ToString() & nrcadre
        programmecourant = programmecourant & FormG.simuloutil.Checked.ToString() & nrcadre
        WriteTexte(fich, programmecourant)
    End Sub

    Public Sub Ouvrir_sauvegarde_option()
        Dim fich As String
        Dim lignenr As Short = 1
        Dim s As String

        fich = UserFolder & "\GenParams.txt"
        ' Without a file, only the four FormG values get defaults.
        If fileexist(fich) = 0 Then
            ' valeur par default
            FormG.vitesseIntervale = 40
            FormG.sautimage = 1
            FormG.dessineoutil.Checked = True
            FormG.simuloutil.Checked = True
            Exit Sub
        End If

        Dim f As System.IO.Stream
        f = System.IO.File.OpenRead(fich)

        Dim objreader As New System.IO.StreamReader(f, System.Text.Encoding.ASCII)

        objreader.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
        ' Lines past the sixth are ignored. A shorter file leaves the remaining settings as they
        ' were.
        Do While objreader.Peek() > -1
            s = objreader.ReadLine()
            If lignenr = 1 Then typeselect = CInt(Val(Replace(s, ",", ".")))
            If lignenr = 2 Then configselect = CInt(Val(Replace(s, ",", ".")))
            If lignenr = 3 Then
                FormG.vitesseIntervale = CInt(Val(Replace(s, ",", ".")))
                ' A zero or unparsable speed becomes 40, just as frame skip becomes 1 below.
                If FormG.vitesseIntervale = 0 Then FormG.vitesseIntervale = 40
            End If
            If lignenr = 4 Then
                FormG.sautimage = CInt(Val(Replace(s, ",", ".")))
                If FormG.sautimage = 0 Then FormG.sautimage = 1
            End If

            If lignenr = 5 Then
                Try
                    ' Text that CBool cannot convert leaves the box checked.
                    FormG.dessineoutil.Checked = CBool(s)
                Catch ex As Exception
                    FormG.dessineoutil.Checked = True
                End Try
            End If

            If lignenr = 6 Then
                Try
                    FormG.simuloutil.Checked = CBool(s)
                Catch ex As Exception
                    FormG.simuloutil.Checked = True
                End Try
            End If

            lignenr = lignenr + 1
        Loop
        objreader.Close()
    End Sub
    Private Function fileexist(ByVal paths As String) As Short
        ' 1= existe , 0 = nont n'existe pas
        If System.IO.File.Exists(paths) = True Then
            Return 1
        Else
            Return 0
        End If

    End Function
End Module
End Namespace
