' Draws a narrow marker strip beside a RichTextBox holding a CNC program. Each visible line that
' contains a rapid move or a tool change gets a colored square next to it. Assigning
' ParentRichTextBox moves the strip into the box's container and snaps it to the box's right edge.
' The box's events then keep the strip's position in step and trigger repaints on scroll or
' resize. Painting maps each visible line to its Y position in the box and tests the line's text
' with FindText and TrouveM6. Refresh is overridden, so every refresh also recomputes the
' geometry.
#Region "Option Strict On"
Option Strict On
Option Explicit On
Option Infer Off
#End Region

Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel

Namespace SIMUL_CNC
Public Class SurComment
    Inherits Control

#Region "Declarations"

    ''' <summary>
    ''' Declared WithEvents so the handlers in the Parent Events region attach to whichever box is
    ''' assigned and detach from the previous one when it is replaced or cleared.
    ''' </summary>
    Private WithEvents mParent As RichTextBox = Nothing

    Private AutoSizing_Size As New Size(0, 0)

#End Region

#Region "Constructor / Initialization"

    Public Sub New()
        ' Uses double-buffered user painting because the strip is invalidated on every scroll of
        ' the box.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.BackColor = Color.White
        Me.Padding = New Padding(0, 0, 2, 0)
        ' No box is assigned yet, so this call leaves size and position unchanged; the real layout
        ' happens when ParentRichTextBox is set.
        UpdateSizeAndPosition()
        Invalidate()
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' AutoSize is turned off once a handle exists, so the explicit width and height set in
        ' UpdateSizeAndPosition decide the size.
        AutoSize = False
    End Sub

#End Region

#Region "Properties"

    'keep only one time the base.text and base.autosize property
    <Browsable(False)> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
            Invalidate()
        End Set
    End Property

    Public Property ParentRichTextBox() As RichTextBox
        Get
            Return mParent
        End Get
        Set(ByVal Value As RichTextBox)
            ' Taking the box's container as Parent puts both controls in one coordinate space,
            ' which UpdateSizeAndPosition relies on when it copies Left, Top and Height. Setting
            ' Nothing leaves the strip where it was. Me.Refresh below also runs
            ' UpdateSizeAndPosition through the override.
            mParent = Value
            If (Not mParent Is Nothing) Then
                Me.Parent = mParent.Parent
                mParent.Refresh()
            End If
            Me.Text = ""
            Me.Refresh()
            Me.Invalidate()
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As Font)
            MyBase.Font = Value
            Me.Refresh()
            Me.Invalidate()
        End Set
    End Property


    <DefaultValue("")> _
    <AmbientValue("")> _
    <Browsable(False)> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            ' Any assigned text is discarded, so Text always reads as empty.
            MyBase.Text = ""
            Invalidate()
        End Set
    End Property

    Private _positexte As Integer

    Public Property positexte() As Integer
        Get
            Return _positexte
        End Get
        Set(ByVal value As Integer)
            _positexte = value
        End Set
    End Property

#End Region

#Region "Overrides/Parent Maintenance"

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        ' In the designer a refresh is forced so that size and position changes show at once.
        If Me.DesignMode() Then Me.Refresh()
        MyBase.OnSizeChanged(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        If Me.DesignMode() Then Me.Refresh()
        MyBase.OnLocationChanged(e)
        Me.Invalidate()
    End Sub

    Public Overrides Sub Refresh()
        MyBase.Refresh()
        ' Runs after the base repaint, so every Refresh, including those from the box's events,
        ' re-snaps the strip to the box.
        UpdateSizeAndPosition()
    End Sub

    Private Sub UpdateSizeAndPosition()
        If Not mParent Is Nothing Then
            ' The strip is 12 pixels wide, its left edge sits on the box's right edge, and it
            ' spans the box's full height. Nothing changes while no box is assigned.
            Me.Width = 12
            Me.BackColor = Color.DarkGray

            Me.Height = mParent.Height
            Me.Left = mParent.Left + mParent.Width
            Me.Top = mParent.Top
        End If
    End Sub

#End Region

#Region "Painting"
 
    Private Function GetVisibleLines() As Integer()
        ' Get the first visible character
        Dim firstVisibleChar As Integer = mParent.GetCharIndexFromPosition(New Point(0, 0))
        ' Get the line from that character
        Dim firstVisibleLine As Integer = mParent.GetLineFromCharIndex(firstVisibleChar)
        ' Get the last visible character
        Dim lastVisibleChar As Integer = mParent.GetCharIndexFromPosition(New Point(0, mParent.Height)) + 1
        ' Get the last visible line
        Dim lastVisibleLine As Integer = mParent.GetLineFromCharIndex(lastVisibleChar)
        ' Throw all the visible lines numbers into a new array
        Dim VisibleLines(lastVisibleLine - firstVisibleLine) As Integer
        For Item As Integer = firstVisibleLine To lastVisibleLine
            VisibleLines(Item - firstVisibleLine) = Item + 1
        Next
        AutoSizing_Size = New Drawing.Size( _
            TextRenderer.MeasureText(New String("W"c, mParent.Lines.Length.ToString.Length), Font).Width, _
            0)
        Return VisibleLines
    End Function


    Private Sub stockText()

        For Each ll As String In mParent.Lines
        Next
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        MyBase.OnPaint(e)

        'Draw the "gutter" line...
        Using gutterPen As New Pen(Color.Blue, 1)
            e.Graphics.DrawLine(gutterPen, New Point(CInt(Width - 0.5), 0), New Point(CInt(Width - 0.5), Height - 1))
        End Using

        If Not mParent Is Nothing Then
            ' Add the height of the Parent.Menu to the positionoffset
            Dim ptp As Point = mParent.PointToScreen(mParent.ClientRectangle.Location)
            Dim pt As Point = PointToScreen(New Point(0, 0))
            ' The box's client origin and this control's origin are both converted to screen
            ' coordinates. Their vertical difference plus 1 turns a Y position inside the box into
            ' one inside the strip.
            Dim positionoffset As Integer = ptp.Y - pt.Y + 1

            ' first grab all the visible lines
            Dim visibleLines() As Integer = GetVisibleLines()

            Dim myRTFstr As String = ""

            Dim sf As New StringFormat()

            Dim myStringbrush As New SolidBrush(Me.ForeColor)

            Dim Breakpointbrush As New SolidBrush(Color.Red)
            Dim Breakpointpen As New Pen(Color.Red, 2)
            Dim li As Integer = 0
            ' now loop through them (the numbers are in order)
            Dim ll As New Point()
            For Each line As Integer In visibleLines

                ' At most 9000 lines are drawn per paint; li counts every visible line, whether
                ' drawn or not.
                If li < 9000 Then
                    e.Graphics.MeasureString(myRTFstr, Me.Font, ll, sf)

                    ' now calculate the current pos.. the Y depends on the current line
                    ll = New Point(2, mParent.GetPositionFromCharIndex(mParent.GetFirstCharIndexFromLine(line - 1)).Y + positionoffset + Padding.Top)

                    ' The square's Y comes from the first character of this line in the box, at
                    ' index line - 1 because the numbers are 1-based, shifted by positionoffset
                    ' and the top padding. FindText returns the same line's text.
                    Dim Testletter As String = FindText(line)

                    ' A rapid move gets a red 12 by 12 square. The test is case-sensitive, and
                    ' only "G0" followed by a space or "G00" matches.
                    If Testletter.IndexOf("G0 ") <> -1 Or Testletter.IndexOf("G00") <> -1 Then
                        e.Graphics.FillRectangle(Brushes.Red, ll.X, ll.Y + 2, 12, 12)
                    End If

                    ' A tool change gets a green square in the same spot, drawn afterwards, so it
                    ' covers the red one when both apply.
                    If TrouveM6(Testletter) <> "" Then
                        e.Graphics.FillRectangle(Brushes.Green, ll.X, ll.Y + 2, 12, 12)
                    End If

                    e.Graphics.ResetClip()

                End If
                li += 1

            Next
            myStringbrush.Dispose()
            Breakpointbrush.Dispose()
            Breakpointpen.Dispose()
            sf.Dispose()

        End If
    End Sub

    Private Function FindText(ob As Object) As String
        Dim LaLigne As String
        LaLigne = ""
        Try
            ' Converts the 1-based number to a Lines index; an index past the end throws and
            ' yields "" instead.
            LaLigne = mParent.Lines(CInt(ob) - 1)
        Catch ee As Exception
            LaLigne = ""
        End Try
        Return LaLigne
    End Function

    Public Function TrouveM6(ByVal strLigne As String) As String
        ' Returns the tool number as text when the line is a tool change, else "". A line that
        ' still starts with "(" after transforme_langage.REMISEENFORMEsupprimparentheses returns
        ' "", and text after a "/" is ignored.
        Dim ligne As String = strLigne.Trim
        Dim ptool As String = ""

        ligne = transforme_langage.REMISEENFORMEsupprimparentheses(ligne.Trim)
        Dim m6 As Boolean = False

        If Mid(ligne, 1, 1) = "(" Then
            Return ""
        End If

        If ligne Is Nothing Then
            ligne = ""
        End If
        If ligne.IndexOf("/") <> -1 Then
            ' IndexOf is 0-based and equals the count of characters before the slash, so Mid keeps
            ' exactly that prefix; a leading slash leaves "".
            ligne = Mid(ligne, 1, ligne.IndexOf("/"))
        End If
        ' retrouve les T01 et T02 à T10000
        If ligne.IndexOf("T") <> -1 Then

            ' T1010 is replaced before T101 so the shorter pattern cannot consume the start of
            ' T1010. Doubled forms such as T0202 or T303 become " M6 T2 " or " M6 T3 ".
            ligne = Replace(ligne, "T1010", " M6 T10 ")
            ligne = Replace(ligne, "T101", " M6 T1 ")
            ligne = Replace(ligne, "T202", " M6 T2 ")
            ligne = Replace(ligne, "T303", " M6 T3 ")
            ligne = Replace(ligne, "T404", " M6 T4 ")
            ligne = Replace(ligne, "T505", " M6 T5 ")
            ligne = Replace(ligne, "T606", " M6 T6 ")
            ligne = Replace(ligne, "T707", " M6 T7 ")
            ligne = Replace(ligne, "T808", " M6 T8 ")
            ligne = Replace(ligne, "T909", " M6 T9 ")

            ligne = Replace(ligne, "T0101", " M6 T1 ")
            ligne = Replace(ligne, "T0202", " M6 T2 ")
            ligne = Replace(ligne, "T0303", " M6 T3 ")
            ligne = Replace(ligne, "T0404", " M6 T4 ")
            ligne = Replace(ligne, "T0505", " M6 T5 ")
            ligne = Replace(ligne, "T0606", " M6 T6 ")
            ligne = Replace(ligne, "T0707", " M6 T7 ")
            ligne = Replace(ligne, "T0808", " M6 T8 ")
            ligne = Replace(ligne, "T0909", " M6 T9 ")

            ligne = Replace(ligne, "T010010", " M6 T10 ")
            ligne = Replace(ligne, "T011011", " M6 T11 ")
            ligne = Replace(ligne, "T012012", " M6 T12 ")

            ligne = Replace(ligne, "T1111", " M6 T11 ")
            ligne = Replace(ligne, "T1212", " M6 T12 ")
            ligne = Replace(ligne, "T1313", " M6 T13 ")
            ligne = Replace(ligne, "T1414", " M6 T14 ")
            ligne = Replace(ligne, "T1515", " M6 T15 ")

            ' A line holding T1 to T4 without M6 counts as a tool change once M6 is appended.
            If (ligne.IndexOf("M6") = -1) And (ligne.IndexOf("T1") <> -1 Or ligne.IndexOf("T2") <> -1 Or ligne.IndexOf("T3") <> -1 Or ligne.IndexOf("T4") <> -1) Then
                ligne = ligne & " M6"
            End If

            If ligne.IndexOf("M6") <> -1 And ligne.IndexOf("T") <> -1 Then
                m6 = True
            End If

            If m6 Then
                ' Reads the number after the first T. "T0202" has become " M6 T2 ", which gives 2
                ' and the result "2".
                ptool = CStr(TrouvevalLigne("T", ligne))

            End If
        End If
        Return ptool
    End Function

    Public Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        ' Scans like Cligne.TrouveValRefs but also accepts "+" and allows a two-letter ref. On a
        ' two-letter match, i skips the second letter so that letter is not read as part of the
        ' value. The value follows the first match of ref, and an absent ref passes an empty
        ' string to ModuleRetrouveLigne.trouveval.
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim i As Integer = 1
        Dim newval As Integer
        Dim valS As String = ""

        Do While i < ligneActual.Length
            If newval = 1 Then
                If Mid(ligneActual, i, 1) = "-" Or Mid(ligneActual, i, 1) = "+" Or Mid(ligneActual, i, 1) = "1" Or Mid(ligneActual, i, 1) = "2" Or Mid(ligneActual, i, 1) = "3" Or Mid(ligneActual, i, 1) = "4" Or Mid(ligneActual, i, 1) = "5" Or Mid(ligneActual, i, 1) = "6" Or Mid(ligneActual, i, 1) = "7" Or Mid(ligneActual, i, 1) = "8" Or Mid(ligneActual, i, 1) = "9" Or Mid(ligneActual, i, 1) = "0" Or Mid(ligneActual, i, 1) = "." Or Mid(ligneActual, i, 1) = "," Then
                    valS = valS & Mid(ligneActual, i, 1)
                Else
                    Exit Do
                End If
            End If
            'retrouve la reference
            If Mid(ligneActual, i, 1) = ref And ref.Length = 1 Then
                newval = 1
            End If

            If Mid(ligneActual, i, 2) = ref And ref.Length = 2 Then
                newval = 1
                i = i + 1
            End If


            i = i + 1
        Loop
        Return ModuleRetrouveLigne.trouveval(valS)
    End Function

#End Region

#Region "Parent Events"

    Private Sub mParent_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    mParent.LocationChanged, mParent.Move, mParent.Resize, mParent.DockChanged, mParent.MultilineChanged
        ' For geometry events on the box, Refresh re-snaps the strip and Invalidate repaints the
        ' markers.
        Refresh()
        Invalidate()
    End Sub

    Private Sub mParent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles mParent.VScroll
        ' Scrolling moves the lines but not the box, so a repaint alone is enough.
        Invalidate()
    End Sub

    Private Sub mParent_ContentsResized(ByVal sender As Object, ByVal e As System.Windows.Forms.ContentsResizedEventArgs) Handles mParent.ContentsResized
        Refresh()
        Invalidate()
    End Sub

    Private Sub mParent_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mParent.Disposed
        ' Clearing the property detaches the WithEvents handlers. Afterwards UpdateSizeAndPosition
        ' does nothing, and OnPaint draws only the gutter line.
        ParentRichTextBox = Nothing
        Refresh()
        Invalidate()
    End Sub

#End Region

End Class
End Namespace
