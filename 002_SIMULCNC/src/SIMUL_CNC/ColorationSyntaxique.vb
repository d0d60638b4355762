' Applies syntax colouring to CNC program text. The text is copied into the shared box
' PAColoration, every occurrence of a set of tokens there is coloured and made bold, and the
' resulting RTF is copied back into the caller's RichTextBox. RTB_Color_Rapide picks the token
' set: one set if the text contains "BEGIN PGM", otherwise G and M codes plus the X, Y and Z
' letters. The Color* helpers repeatedly call changecouleur or changecouleurspe, each resuming its
' search just past the previous match, until nothing is found or an iteration cap is hit.
' PAColoration must be assigned before any call, and FormG.runAnim is called between token groups.
Namespace SIMUL_CNC
Module ColorationSyntaxique
    Public PAColoration As RichTextBox
    ''' <summary>
    ''' When this is 1000 or more, no token is coloured, but rtb.Rtf is still replaced from
    ''' PAColoration.
    ''' </summary>
    Public nbligneSTOP As Integer

    Public Sub RTB_Color_Rapide(ByVal rtb As RichTextBox)
        ' The caret position is saved because assigning rtb.Rtf at the end moves it; it is
        ' restored on the last line.
        Dim cp As Integer = rtb.SelectionStart
        PAColoration.Text = rtb.Text

        If nbligneSTOP < 1000 Then
            ' Gives every character a black baseline before tokens are recoloured.
            PAColoration.SelectAll()
            PAColoration.SelectionColor = Color.Black

            ' The token set depends only on whether "BEGIN PGM" appears anywhere in the text.
            If Not rtb.Text.IndexOf("BEGIN PGM") = -1 Then
                ColorlettreLarg(PAColoration, "X+", Color.Purple)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "X-", Color.Purple)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "Y+", Color.Chocolate)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "Y-", Color.Chocolate)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "Z+", Color.Red)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "Z-", Color.Red)
                FormG.runAnim()
                ' Colorlettre stops after 31 matches, where ColorlettreLarg allows up to 101.
                Colorlettre(PAColoration, "=", Color.Red)

                Colormot(PAColoration, "TOOL CALL", Color.Blue)
                Colormot(PAColoration, "CYCL DEF", Color.Blue)
                FormG.runAnim()
                Colormot(PAColoration, "BEGIN PGM", Color.Blue)
                Colormot(PAColoration, "END PGM", Color.Blue)
                Colormot(PAColoration, "BLK FORM", Color.Blue)
                FormG.runAnim()
            Else
                ColorlettreLarg(PAColoration, "X", Color.Chocolate)
                FormG.runAnim()
                ColorlettreLarg(PAColoration, "Y", Color.Chocolate)
                FormG.runAnim()
                ' When C_ZBackcolor is True, Z is drawn as white bold text on a Z_Color background
                ' instead of a coloured letter.
                If C_ZBackcolor = True Then
                    ColorlettreSpe(PAColoration, "Z", Z_Color)
                    FormG.runAnim()
                Else
                    ColorlettreLarg(PAColoration, "Z", Color.Chocolate)
                    FormG.runAnim()
                End If
                ' Colormot only matches a code followed by a space or a line feed, so "G1" colours
                ' "G1 X5" but not "G10 X5".
                Colormot(PAColoration, "G0", Color.Red)
                Colormot(PAColoration, "G00", Color.Red)       ' rapide
                Colormot(PAColoration, "G1", Color.Blue)
                Colormot(PAColoration, "G01", Color.Blue)       ' lineaire
                FormG.runAnim()
                Colormot(PAColoration, "G2", Color.Blue)        'circulaire droit
                Colormot(PAColoration, "G3", Color.Blue)        'circulaire gauche
                FormG.runAnim()
                Colormot(PAColoration, "G40", Color.Purple)         'Sup-correc
                Colormot(PAColoration, "G41", Color.Purple)             ' correc gauche
                Colormot(PAColoration, "G42", Color.Purple)             ' correc droite
                FormG.runAnim()
                Colormot(PAColoration, "G80", Color.Purple)         'Sup-cycle fixe
                Colormot(PAColoration, "G81", Color.Brown)         'debut cycle fixe percage          
                Colormot(PAColoration, "G82", Color.Brown)         'debut cycle fixe percage
                Colormot(PAColoration, "G83", Color.Brown)         'debut cycle fixe percage
                Colormot(PAColoration, "G84", Color.Brown)         'debut cycle fixe percage
                Colormot(PAColoration, "G85", Color.Brown)         'debut cycle fixe percage
                Colormot(PAColoration, "G86", Color.Brown)         'debut cycle fixe percage
                Colormot(PAColoration, "G87", Color.Brown)         'debut cycle contour
                Colormot(PAColoration, "G88", Color.Brown)         'debut cycle poche
                Colormot(PAColoration, "G89", Color.Brown)         'debut cycle ilots
                FormG.runAnim()
                Colormot(PAColoration, "G90", Color.Purple)         'absolue
                Colormot(PAColoration, "G91", Color.Purple)         'relative
                Colormot(PAColoration, "M2", Color.Green)      ' fin prog
                Colormot(PAColoration, "M3", Color.Green)       'AV brocheh
                Colormot(PAColoration, "M4", Color.Green)       'AR brocheh
                Colormot(PAColoration, "M6", Color.Green)       'Changt outil
                Colormot(PAColoration, "M7", Color.Green)       'Arosage
                Colormot(PAColoration, "M8", Color.Green)       'fluide coupe
                Colormot(PAColoration, "M9", Color.Green)       'stop AAA
                Colormot(PAColoration, "M30", Color.Green)      ' fin prog
                Colormot(PAColoration, "M98", Color.Green)       'Lancement  programme D
                Colormot(PAColoration, "M99", Color.Green)       'fin programme D
                FormG.runAnim()
            End If
        End If
        ' The RTF carries the colours and bold font applied in PAColoration, which plain text
        ' would lose.
        rtb.Rtf = PAColoration.Rtf
        rtb.SelectionStart = cp

    End Sub

    ''' <summary>
    ''' Runs two passes: up to 32 matches of the word followed by a space, then up to 31 matches of
    ''' the word followed by vbLf. Each pass starts its search again at index 0.
    ''' </summary>
    Public Sub Colormot(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim dep As Integer
        Dim cpt As Integer
        cpt = 0
        While Not (cpt = -1)
            cpt = changecouleur(rtb, mot & " ", Lcolor, cpt)
            If dep > 30 Then Exit While
            dep = dep + 1
        End While
        cpt = 0
        dep = 0
        While Not (cpt = -1)
            If dep > 30 Then Exit While
            dep = dep + 1
            cpt = changecouleur(rtb, mot & vbLf, Lcolor, cpt)
        End While
    End Sub

    ''' <summary>
    ''' Matches the string anywhere, even inside longer words, with at most 101 calls before giving
    ''' up.
    ''' </summary>
    Public Sub ColorlettreLarg(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim cpt As Integer = 0
        Dim dep As Integer = 0
        While Not (cpt = -1)

            If dep > 100 Then Exit While
            dep = dep + 1
            cpt = changecouleur(rtb, mot, Lcolor, cpt)
        End While

    End Sub
    Public Sub Colorlettre(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim cpt As Integer = 0
        Dim dep As Integer = 0
        While Not (cpt = -1)

            If dep > 30 Then Exit While
            dep = dep + 1
            cpt = changecouleur(rtb, mot, Lcolor, cpt)
        End While

    End Sub

    ''' <summary>
    ''' Same loop and cap as ColorlettreLarg, but uses changecouleurspe, so Lcolor becomes the
    ''' background colour.
    ''' </summary>
    Public Sub ColorlettreSpe(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim cpt As Integer = 0
        Dim dep As Integer = 0
        While Not (cpt = -1)

            If dep > 100 Then Exit While
            dep = dep + 1
            cpt = changecouleurspe(rtb, mot, Lcolor, cpt)
        End While

    End Sub
    ''' <summary>
    ''' Searches rtb.Text from index dep and returns the index just past the match, or -1 when there
    ''' is none. For example, finding "G1 " at index 4 returns 7, which the caller passes back as
    ''' the next dep. Any exception is swallowed and yields -1, which ends the caller's loop.
    ''' </summary>
    Public Function changecouleur(ByVal rtb As RichTextBox, ByVal chaineatrouver As String, ByVal Lcolor As System.Drawing.Color, ByVal dep As Integer) As Integer
        Dim result As Integer = -1
        Dim carcndtxt As Int32
        Try
            Dim findstr2 As String = chaineatrouver

            carcndtxt = Len(chaineatrouver)
            ' dep never exceeds the text length when it comes from a previous result, since a
            ' match ends at most at the end of the text.
            Dim startI% = rtb.Text.IndexOf(findstr2, dep)
            If startI% <> -1 Then
                'colorer
                rtb.Focus()
                rtb.Select(startI%, carcndtxt)
                rtb.SelectionColor = Lcolor
                ' Keeps the control's font family, size and unit and only switches the style to
                ' bold.
                rtb.SelectionFont = New Font(rtb.Font.FontFamily, rtb.Font.Size, FontStyle.Bold, rtb.Font.Unit)
                rtb.DeselectAll()
                ' Moves the caret to the end so no selection is left over between searches.
                rtb.SelectionStart = rtb.Text.Length
                result = startI% + carcndtxt
            Else
                result = -1
            End If

        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same search and return value as changecouleur, but draws the match as white text on an
    ''' Lcolor background.
    ''' </summary>
    Public Function changecouleurspe(ByVal rtb As RichTextBox, ByVal chaineatrouver As String, ByVal Lcolor As System.Drawing.Color, ByVal dep As Integer) As Integer
        Dim result As Integer = -1
        Dim carcndtxt As Int32
        Try
            Dim findstr2 As String = chaineatrouver

            carcndtxt = Len(chaineatrouver)
            Dim startI% = rtb.Text.IndexOf(findstr2, dep)
            If startI% <> -1 Then
                'colorer
                rtb.Focus()
                rtb.Select(startI%, carcndtxt)
                rtb.SelectionColor = Color.White
                rtb.SelectionFont = New Font(rtb.Font.FontFamily, rtb.Font.Size, FontStyle.Bold, rtb.Font.Unit)
                ' The background is set after the text colour and font, so the match ends up as
                ' white bold text on Lcolor.
                rtb.SelectionBackColor = Lcolor
                rtb.DeselectAll()
                rtb.SelectionStart = rtb.Text.Length
                result = startI% + carcndtxt
            Else
                result = -1
            End If

        Catch ex As Exception

        End Try
        Return result
    End Function
End Module
End Namespace
