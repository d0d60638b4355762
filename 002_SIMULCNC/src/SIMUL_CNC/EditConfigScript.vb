' Provides a dialog that edits CNC configurations, each stored as an XML file named after the
' configuration in the Configurations folder under WriteTxt.UserFolder. On load the dialog
' localizes its labels and fills ComboScript with the configuration names. Selecting a name runs
' ChargeScript, which clears every field, rebuilds the script lists from the Scripts folder and
' then copies each child of params_cnc into its matching control. SaveScript does the reverse,
' writing every control into a fresh cnc/params_cnc document that replaces the file. Listout holds
' the available script names and Listin those associated with the configuration, and the add and
' delete buttons move names between them.
Imports System.Xml

Namespace SIMUL_CNC
Public Class EditConfigScript
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set only by the constructor that takes a Formdessin; the parameterless constructor leaves it
    ''' Nothing.
    ''' </summary>
    Friend FormD As Formdessin


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Builds the designer controls first and then keeps the caller's Formdessin in FormD.
    ''' </summary>
    Public Sub New(ByVal fd As Formdessin)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.FormD = fd

    End Sub

    ''' <summary>
    ''' Only the exact value "en-US" switches the labels to English; any other language keeps the
    ''' texts set by the designer.
    ''' </summary>
    Private Sub traductionChamps()
        If WriteTxt.LangageApplication = "en-US" Then
            Trad_enUS()

        End If
    End Sub

    ''' <summary>
    ''' Replaces the designer texts with English ones. It runs from the Load handler, so the texts
    ''' are set before the form is shown.
    ''' </summary>
    Private Sub Trad_enUS()

        Me.Text = "Export to DXF"

        LabelEndProgram.Text = "End of program:"
        LabelSautInconditionnel.Text = "Unconditional jump:"
        LabelPriseLongueur.Text = "Plug length:"
        LabelSubProgram.Text = "Call subroutine:"
        LabelCallCycle.Text = "Cycle call :"
        LabelPocheRect.Text = "Rect pocket cycle:"
        LabelEndSubProgram.Text = "End subroutine:"
        LabelDecalageOrigine.Text = "Offset origin:"
        LabelTrad1.Text = "Translation G-CODE"
        ' LabelTrad2 to LabelTrad8 copy LabelTrad1, so the eight translation headings always match
        ' and only LabelTrad1's text needs changing.
        LabelTrad2.Text = Me.LabelTrad1.Text
        LabelTrad3.Text = Me.LabelTrad1.Text
        LabelTrad4.Text = Me.LabelTrad1.Text
        LabelTrad5.Text = Me.LabelTrad1.Text
        LabelTrad6.Text = Me.LabelTrad1.Text
        LabelTrad7.Text = Me.LabelTrad1.Text
        LabelTrad8.Text = Me.LabelTrad1.Text
        GroupBoxTraduct.Text = "Translations"
        LabelNonAssocie.Text = "Not associated :"
        LabelAssoc.Text = "Associated :"
        LabelFonctionsExclus.Text = "Excluded function:"
        LabelOrigin.Text = "Origins :"

        LblSaveOK.Text = "Registration OK"

        ValideConfig.Text = "Visible configuration"
        Rtype1.Text = "Millling"
        Rtype2.Text = "Turning"
        Rtype3.Text = "Laser"
    End Sub

    ''' <summary>
    ''' Sets the same controls as Trad_enUS, with French texts, keeping the same copy from
    ''' LabelTrad1 to the other seven headings.
    ''' </summary>
    Private Sub Trad_Base()

        Me.Text = "Export to DXF"

        LabelEndProgram.Text = "Fin de programme :"
        LabelSautInconditionnel.Text = "Saut inconditionnel :"
        LabelPriseLongueur.Text = "Prise longueur :"
        LabelSubProgram.Text = "Appel sous programme :"
        LabelCallCycle.Text = "Appel de cycle :"
        LabelPocheRect.Text = "Cycle poche rect :"
        LabelEndSubProgram.Text = "Fin sous programme :"
        LabelDecalageOrigine.Text = "Décalage d'origine :"
        LabelTrad1.Text = "Traduction G-CODE"
        LabelTrad2.Text = Me.LabelTrad1.Text
        LabelTrad3.Text = Me.LabelTrad1.Text
        LabelTrad4.Text = Me.LabelTrad1.Text
        LabelTrad5.Text = Me.LabelTrad1.Text
        LabelTrad6.Text = Me.LabelTrad1.Text
        LabelTrad7.Text = Me.LabelTrad1.Text
        LabelTrad8.Text = Me.LabelTrad1.Text
        GroupBoxTraduct.Text = "Traductions"
        LabelNonAssocie.Text = "non associés :"
        LabelAssoc.Text = "associés :"
        LabelFonctionsExclus.Text = "Fonctions exclues :"
        LabelOrigin.Text = "Origines :"

        LblSaveOK.Text = "Sauvegarde effectuée"

        ValideConfig.Text = "Configuration Visible"
        Rtype1.Text = "Fraisage"
        Rtype2.Text = "Tournage"
        Rtype3.Text = "Laser"
    End Sub

    ''' <summary>
    ''' Fills ComboScript with the names of the .xml files in the Configurations folder. Each name
    ''' has its folder prefix and slashes removed and ".xml" cut out, so "mill.xml" appears as
    ''' "mill".
    ''' </summary>
    Sub Lister_script()
        Dim path_dst As String
        path_dst = WriteTxt.UserFolder & "\Configurations\"

        Me.ComboScript.Items.Clear()
        Try
            ' A missing folder or any error while reading it is caught below and leaves the combo
            ' empty.
            Dim files As String() = System.IO.Directory.GetFileSystemEntries(path_dst)
            For Each file As String In files
                Dim name As String = Mid(file, Len(path_dst) + 1)
                name = Replace(Replace(name, "\", ""), "/", "")

                ' File.Exists keeps directories out. The ".xml" test matches anywhere in the name,
                ' not only at the end.
                If System.IO.File.Exists(file) And (name.IndexOf(".xml") <> -1) Then
                    Dim namescript As String
                    namescript = name.Replace(".xml", "")
                    Me.ComboScript.Items.Add(namescript)
                End If
            Next
        Catch ex As Exception

        End Try
        Try
            ' Selecting the first entry raises SelectedIndexChanged, which loads that
            ' configuration through ChargeScript. With no entries, setting index 0 throws and the
            ' error is ignored, so nothing is loaded.
            Me.ComboScript.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ChargeScript()
        ' Every field is cleared first, so an element the file lacks shows empty, not the previous
        ' configuration's value.
        Me.TextName.Text = ""
        Me.TextFinProg.Text = ""
        Me.TextAppelSousProg.Text = ""
        Me.TextGoTo.Text = ""
        Me.TextDecalage.Text = ""
        ' "relatif" is the IJK mode shown when the file has no ijk element.
        Me.ComboIJK.Text = "relatif"
        Me.TextAppelCycle.Text = ""
        Me.TextPriselongueur.Text = ""
        Me.TextCyclePocheRect.Text = ""
        Me.TextFinSousProg.Text = ""
        Me.TextOrigines.Text = ""
        Me.Exception.Text = ""
        Me.CheckAutoGCode.Checked = False
        ' Clears the eight pairs of translation boxes, W1 to W8 and R1 to R8, which SaveScript
        ' writes as the W and R elements.
        For Each box As TextBox In New TextBox() {W1, W2, W3, W4, W5, W6, W7, W8, R1, R2, R3, R4, R5, R6, R7, R8}
            box.Text = ""
        Next

        ' Refilling Listout with every script and emptying Listin must happen before the scripts
        ' element is read, because that element moves names from Listout into Listin.
        Me.Lister_script_CNC()
        ' Unchecked unless the file carries a ValideConfig element.
        Me.ValideConfig.Checked = False

        Dim filename As String
        ' The file name comes from the combo's text, which is the configuration name without
        ' ".xml".
        filename = Me.ComboScript.Text

        Dim doc As New XmlDocument()
        ' With no resolver, loading does not fetch external resources such as DTDs referenced by
        ' the file.
        doc.XmlResolver = Nothing
        doc.Load(WriteTxt.UserFolder & "\Configurations\" & filename & ".xml")
        ' Every params_cnc element in the document is read. If there are several, later values
        ' replace earlier ones field by field, while script names add up in Listin.
        Dim params_cncs As XmlNodeList = doc.DocumentElement.GetElementsByTagName("params_cnc")
        For Each params_cnc As XmlNode In params_cncs
            ' Elements are matched by local name, so their order in the file does not matter, and
            ' unknown elements are ignored.
            For Each data As XmlNode In params_cnc.ChildNodes
                If data.LocalName = "name" Then
                    Me.TextName.Text = data.InnerText
                End If
                If data.LocalName = "finprog" Then
                    Me.TextFinProg.Text = data.InnerText
                End If
                If data.LocalName = "appelsousprog" Then
                    Me.TextAppelSousProg.Text = data.InnerText
                End If
                If data.LocalName = "finsousprog" Then
                    Me.TextFinSousProg.Text = data.InnerText
                End If
                If data.LocalName = "sautprog" Then
                    Me.TextGoTo.Text = data.InnerText
                End If

                If data.LocalName = "origine" Then
                    Me.TextOrigines.Text = data.InnerText
                End If
                If data.LocalName = "ijk" Then
                    ' Any error while setting the IJK text is ignored, so the remaining elements
                    ' still load.
                    Try
                        Me.ComboIJK.Text = data.InnerText
                    Catch ex As Exception

                    End Try

                End If
                If data.LocalName = "decorigine" Then
                    Me.TextDecalage.Text = data.InnerText
                End If
                If data.LocalName = "appeldecycle" Then
                    Me.TextAppelCycle.Text = data.InnerText
                End If
                If data.LocalName = "priselongueur" Then
                    Me.TextPriselongueur.Text = data.InnerText
                End If
                If data.LocalName = "cyclepoche" Then
                    Me.TextCyclePocheRect.Text = data.InnerText
                End If
                If data.LocalName = "exception" Then
                    Me.Exception.Text = data.InnerText
                End If
                If data.LocalName = "typecnc" Then
                    Dim tc As String = data.InnerText
                    ' Codes are those written by SaveScript: "fr" for Rtype1, "tr" for Rtype2,
                    ' "ls" for Rtype3. Any other value changes none of the three buttons, which
                    ' then keep their earlier state.
                    Select Case tc
                        Case "fr"
                            Me.Rtype1.Checked = True
                            Me.Rtype2.Checked = False
                            Me.Rtype3.Checked = False
                        Case "tr"
                            Me.Rtype1.Checked = False
                            Me.Rtype2.Checked = True
                            Me.Rtype3.Checked = False
                        Case "ls"
                            Me.Rtype1.Checked = False
                            Me.Rtype2.Checked = False
                            Me.Rtype3.Checked = True

                    End Select
                End If
                If data.LocalName = "scripts" Then

                    ' SaveScript ends every name with ";", so the split always leaves an empty
                    ' last element, which the loop skips by stopping at Length - 2. For example,
                    ' "a;b;" splits into "a", "b" and "", and i runs from 0 to 1.
                    Dim scripts As String() = data.InnerText.Split(";")
                    If scripts.Length > 0 Then
                        For i As Integer = 0 To scripts.Length - 2
                            ' Empty parts, such as those from ";;", are skipped. A name missing
                            ' from Listout is still added to Listin; Remove then has nothing to
                            ' remove.
                            If scripts(i) <> "" Then
                                Me.Listin.Items.Add(scripts(i))
                                Me.Listout.Items.Remove(scripts(i))
                            End If

                        Next
                    End If

                End If
                If data.LocalName = "W1" Then
                    W1.Text = data.InnerText
                End If
                If data.LocalName = "W2" Then
                    W2.Text = data.InnerText
                End If
                If data.LocalName = "W3" Then
                    W3.Text = data.InnerText
                End If
                If data.LocalName = "W4" Then
                    W4.Text = data.InnerText
                End If
                If data.LocalName = "W5" Then
                    W5.Text = data.InnerText
                End If
                If data.LocalName = "W6" Then
                    W6.Text = data.InnerText
                End If
                If data.LocalName = "W7" Then
                    W7.Text = data.InnerText
                End If
                If data.LocalName = "W8" Then
                    W8.Text = data.InnerText
                End If

                If data.LocalName = "R1" Then
                    R1.Text = data.InnerText
                End If
                If data.LocalName = "R2" Then
                    R2.Text = data.InnerText
                End If
                If data.LocalName = "R3" Then
                    R3.Text = data.InnerText
                End If
                If data.LocalName = "R4" Then
                    R4.Text = data.InnerText
                End If
                If data.LocalName = "R5" Then
                    R5.Text = data.InnerText
                End If
                If data.LocalName = "R6" Then
                    R6.Text = data.InnerText
                End If
                If data.LocalName = "R7" Then
                    R7.Text = data.InnerText
                End If
                If data.LocalName = "R8" Then
                    R8.Text = data.InnerText
                End If

                If data.LocalName = "ValideConfig" Then
                    ' SaveScript writes Boolean.ToString, "True" or "False", which CBool reads
                    ' back.
                    Me.ValideConfig.Checked = CBool(data.InnerText)
                End If
                If data.LocalName = "CheckAutoGCode" Then
                    Me.CheckAutoGCode.Checked = CBool(data.InnerText)
                End If

            Next
        Next
    End Sub


    ''' <summary>
    ''' Lists the .xml files of the Scripts folder into Listout by the same name stripping as
    ''' Lister_script, after emptying both lists. Errors while reading the folder are ignored and
    ''' leave Listout empty.
    ''' </summary>
    Sub Lister_script_CNC()
        Dim path_dst As String
        path_dst = WriteTxt.UserFolder & "\Scripts\"

        Me.Listout.Items.Clear()
        Me.Listin.Items.Clear()

        Try
            Dim files As String() = System.IO.Directory.GetFileSystemEntries(path_dst)
            For Each file As String In files
                Dim name As String = Mid(file, Len(path_dst) + 1)
                name = Replace(Replace(name, "\", ""), "/", "")

                If System.IO.File.Exists(file) And (name.IndexOf(".xml") <> -1) Then
                    Dim namescript As String
                    namescript = name.Replace(".xml", "")
                    Me.Listout.Items.Add(namescript)
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Builds a new document from the current control values and saves it as name.xml in the
    ''' Configurations folder, replacing any file of that name. Elements are written in a fixed
    ''' order, but ChargeScript reads them by name, so the order is free.
    ''' </summary>
    Private Sub SaveScript(ByVal name As String)
        Dim doc As XmlDocument

        doc = New XmlDocument()
        doc.LoadXml("<cnc></cnc>")


        Dim xe1 As XmlElement = doc.CreateElement("params_cnc")
        Dim xe As XmlElement = doc.CreateElement("name")


        xe.InnerText = Me.TextName.Text
        xe1.AppendChild(xe)

        ' Milling, "fr", is the default. If Rtype3 is checked it wins over Rtype2, because its
        ' test runs last.
        Dim typecnc As String = "fr"
        If Me.Rtype2.Checked Then typecnc = "tr"
        If Me.Rtype3.Checked Then typecnc = "ls"

        xe = doc.CreateElement("typecnc")
        xe.InnerText = typecnc
        xe1.AppendChild(xe)

        xe = doc.CreateElement("finprog")
        xe.InnerText = Me.TextFinProg.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("ijk")
        xe.InnerText = Me.ComboIJK.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("appelsousprog")
        xe.InnerText = Me.TextAppelSousProg.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("finsousprog")
        xe.InnerText = Me.TextFinSousProg.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("sautprog")
        xe.InnerText = Me.TextGoTo.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("origine")
        xe.InnerText = Me.TextOrigines.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("decorigine")
        xe.InnerText = Me.TextDecalage.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("appeldecycle")
        xe.InnerText = Me.TextAppelCycle.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("priselongueur")
        xe.InnerText = Me.TextPriselongueur.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("exception")
        xe.InnerText = Me.Exception.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("cyclepoche")
        xe.InnerText = Me.TextCyclePocheRect.Text
        xe1.AppendChild(xe)

        'Traduction de code

        xe = doc.CreateElement("W1")
        xe.InnerText = Me.W1.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R1")
        xe.InnerText = Me.R1.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("W2")
        xe.InnerText = Me.W2.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R2")
        xe.InnerText = Me.R2.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("W3")
        xe.InnerText = Me.W3.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R3")
        xe.InnerText = Me.R3.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("W4")
        xe.InnerText = Me.W4.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R4")
        xe.InnerText = Me.R4.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("W5")
        xe.InnerText = Me.W5.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R5")
        xe.InnerText = Me.R5.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("W6")
        xe.InnerText = Me.W6.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R6")
        xe.InnerText = Me.R6.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("W7")
        xe.InnerText = Me.W7.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R7")
        xe.InnerText = Me.R7.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("W8")
        xe.InnerText = Me.W8.Text
        xe1.AppendChild(xe)
        xe = doc.CreateElement("R8")
        xe.InnerText = Me.R8.Text
        xe1.AppendChild(xe)

        xe = doc.CreateElement("ValideConfig")
        ' Stored as "True" or "False", the form ChargeScript's CBool accepts.
        xe.InnerText = Me.ValideConfig.Checked.ToString
        xe1.AppendChild(xe)
        xe = doc.CreateElement("CheckAutoGCode")
        xe.InnerText = Me.CheckAutoGCode.Checked.ToString
        xe1.AppendChild(xe)

        Dim s As Object

        'recup scripts
        xe = doc.CreateElement("scripts")
        Dim scripts As String = ""
        ' Each name is followed by ";", so Listin items "a" and "b" give "a;b;". An empty Listin
        ' gives an empty scripts element.
        For Each s In Me.Listin.Items
            scripts = scripts & s & ";"
        Next
        xe.InnerText = scripts
        xe1.AppendChild(xe)
        ' params_cnc is attached to the cnc root only after all its children are built.
        doc.DocumentElement.AppendChild(xe1)

        doc.Save(WriteTxt.UserFolder & "\Configurations\" & name & ".xml")


    End Sub

    ''' <summary>
    ''' Translation runs before listing, and listing selects the first configuration and so loads
    ''' it.
    ''' </summary>
    Private Sub EditConfigScript_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        traductionChamps()
        Me.Lister_script()
    End Sub

    Private Sub ComboScript_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboScript.SelectedIndexChanged
        ChargeScript()
    End Sub

    ''' <summary>
    ''' Closes without saving, so edits not saved with BtnSaveScript are lost.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub BtnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAdd.Click
        Try
            If Me.Listout.SelectedItem IsNot Nothing Then
                ' The item is added to Listin before being removed from Listout, while it is still
                ' the selected item.
                Listin.Items.Add(Me.Listout.SelectedItem)
                Me.Listout.Items.Remove(Me.Listout.SelectedItem)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click
        Try
            If Me.Listin.SelectedItem IsNot Nothing Then
                ' Moves the selected item back from Listin to Listout, in the same order as
                ' BtnAdd_Click.
                Me.Listout.Items.Add(Me.Listin.SelectedItem)
                Me.Listin.Items.Remove(Me.Listin.SelectedItem)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnSaveScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveScript.Click

        ' Saves under the name in ComboScript, replacing that configuration's file with the
        ' current field values.
        Dim filename As String = Me.ComboScript.Text
        SaveScript(filename)
    End Sub

    Private Sub AddScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddScript.Click
        Dim input As String
        ' The box is placed just to the right of the form. A cancelled box returns an empty
        ' string, which the length test below treats as False.
        input = InputBox("Nom de la nouvelle configuration", "Nom du nouveau script", "", Me.Left + Me.Width + 5, -1)
        If (input.Length) Then
            ' An existing configuration is selected, not overwritten.
            If System.IO.File.Exists(WriteTxt.UserFolder & "\Configurations\" & input & ".xml") Then Me.ComboScript.SelectedItem = input : Exit Sub
            ' The new configuration starts from the values now shown in the form. Listing again
            ' adds its name, and selecting it loads the file just written.
            SaveScript(input)
            Lister_script()
            Me.ComboScript.SelectedItem = input
        End If
    End Sub


End Class
End Namespace
