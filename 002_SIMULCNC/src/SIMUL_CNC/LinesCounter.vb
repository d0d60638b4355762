' Draws line numbers in a strip beside a RichTextBox. Setting ParentRichTextBox moves the control
' into the text box's container, and UpdateSizeAndPosition then places it just left of the box at
' the same height. WithEvents handlers on the text box call Refresh and Invalidate, so the strip
' is repositioned and repainted whenever the box moves, resizes or scrolls. OnPaint asks
' GetVisibleLines for the 1-based numbers on screen and draws each one right-aligned. It outlines
' a number in red when the line is within one of positexte and its text matches ActualLineStr
' under compareStrLines.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel

Namespace SIMUL_CNC
Public Class LinesCounter
    Inherits Control

#Region " Private Variables "

    ''' <summary>
    ''' WithEvents is what connects the mParent_* handlers below to whichever text box is assigned.
    ''' While this is Nothing, OnPaint draws only the separator.
    ''' </summary>
    Private WithEvents mParent As RichTextBox = Nothing
    ''' <summary>
    ''' Only the width is used. It is computed during painting in GetVisibleLines and stays zero
    ''' until the first paint, so UpdateSizeAndPosition keeps the current width until then.
    ''' </summary>
    Private AutoSizing_Size As Size = New Size(0, 0)
    Public Property positexte() As Integer

        Get
            Return _positexte
        End Get

        Set(ByVal value As Integer)

            _positexte = value

        End Set

    End Property
    Private _positexte As Integer
#End Region

#Region " Constructor "

    Public Sub New()

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' A right padding of 2 keeps the right-aligned numbers clear of the separator line drawn
        ' at the right edge.
        Me.Padding = New Padding(0, 0, 2, 0)

        Call Me.UpdateSizeAndPosition()
        Call Me.Invalidate()

    End Sub

#End Region

#Region " Overridden/Hidden "

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)

        MyBase.OnHandleCreated(e)

        ' AutoSize is forced off because UpdateSizeAndPosition only moves and sizes the control
        ' when AutoSize is False.
        Me.AutoSize = False

    End Sub

    <Browsable(False)> _
    Public Overrides Property AutoSize() As Boolean

        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
            Me.Invalidate()
        End Set

    End Property

#End Region

#Region " Properties "

    Public Property ParentRichTextBox() As RichTextBox

        Get
            Return Me.mParent
        End Get
        Set(ByVal value As RichTextBox)
            Me.mParent = value

            If Me.mParent IsNot Nothing Then

                ' The control is reparented into the text box's own container, so its Location is
                ' measured in the same coordinates as the box's Left and Top.
                Me.Parent = Me.mParent.Parent

                'refresh to award VSCroll lunch after 
                Call Me.mParent.Refresh()

            End If
            ' Assigning Text has no lasting effect, because the Text setter always stores an empty
            ' string.
            Me.Text = ""
            Call Me.Refresh()
            Call Me.Invalidate()
        End Set

    End Property

    Public Overrides Property Font() As Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As Font)
            MyBase.Font = value
            Call Me.Refresh()
            Call Me.Invalidate()
        End Set
    End Property

    <DefaultValue(""), AmbientValue(""), Browsable(False)> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ' The incoming value is discarded, so the control never carries text of its own.
            MyBase.Text = ""
            Call Me.Invalidate()
        End Set
    End Property

#End Region

#Region " Method Overrides "

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            Call Me.Refresh()
        End If

        MyBase.OnSizeChanged(e)

        Call Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLocationChanged(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            Call Me.Refresh()
        End If

        MyBase.OnLocationChanged(e)

        Call Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Refresh also realigns the control, which is why the event handlers call Refresh before
    ''' Invalidate.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()

        Call Me.UpdateSizeAndPosition()
    End Sub

#End Region

    ''' <summary>
    ''' With Left=100, Top=20, Height=300 on the text box and a measured width of 24, the control
    ''' goes to X = 100-24-1 = 75, Y = 20 with size 24x300. When docked Left or Right only the width
    ''' is changed; when docked Top, Bottom or Fill nothing is changed.
    ''' </summary>
    Private Sub UpdateSizeAndPosition()

        'no auto sized or docked
        If Not Me.AutoSize AndAlso Not (Me.Dock = System.Windows.Forms.DockStyle.Bottom Or Me.Dock = System.Windows.Forms.DockStyle.Fill Or Me.Dock = System.Windows.Forms.DockStyle.Top) Then
            Dim CurrLoc As Point = Me.Location
            Dim CurrSize As Size = Me.Size
            If Me.mParent IsNot Nothing Then

                If Me.Dock = System.Windows.Forms.DockStyle.Left Or Me.Dock = System.Windows.Forms.DockStyle.Right Then
                    If AutoSizing_Size.Width > 0 Then
                        CurrSize.Width = Me.AutoSizing_Size.Width
                    End If
                    Me.Width = CurrSize.Width
                    Exit Sub
                End If

                If Me.AutoSizing_Size.Width > 0 Then
                    CurrSize.Width = Me.AutoSizing_Size.Width
                End If
                CurrSize.Height = Me.mParent.Height
                CurrLoc.X = Me.mParent.Left - CurrSize.Width - 1
                CurrLoc.Y = Me.mParent.Top
                Me.Location = CurrLoc
                Me.Size = CurrSize

            End If
        End If
    End Sub

    Private Function GetVisibleLines() As Integer()
        Dim pt1Index As Integer = Me.mParent.GetCharIndexFromPosition(New Point(0, 0))
        Dim firstLine As Integer = Me.mParent.GetLineFromCharIndex(pt1Index)

        ' Adding 1 looks one character past the character nearest the bottom edge.
        Dim pt2Index As Integer = Me.mParent.GetCharIndexFromPosition(New Point(0, Me.mParent.Height)) + 1
        Dim lastLine As Integer = Me.mParent.GetLineFromCharIndex(pt2Index)

        Dim visibleLines As Integer() = New Integer(lastLine - firstLine) {}

        For i As Integer = firstLine To lastLine
            visibleLines(i - firstLine) = i + 1
        Next

        ' Side effect: the strip width becomes the width of "W" repeated once per digit of the
        ' total line count. A 250-line text gives "WWW".
        Me.AutoSizing_Size = New Size(TextRenderer.MeasureText(New String("W"c, Me.mParent.Lines.Length.ToString.Length), Me.Font).Width, 0)

        Return visibleLines
    End Function

    'OnPaint
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)

        'lines
        Using sepPen As New Pen(Color.SlateGray, 1)
            e.Graphics.DrawLine(sepPen, New Point(CInt(Me.Width - 0.5), 0), New Point(CInt(Me.Width - 0.5), Me.Height - 1))
        End Using

        If Me.mParent IsNot Nothing Then
            Dim computedY As Integer
            Dim startLocation As Point = Me.mParent.PointToScreen(Me.mParent.ClientRectangle.Location)
            Dim Location As Point = Me.PointToScreen(New Point(0, 0))
            ' Vertical offset from this control's top to the text box's client area, measured in
            ' screen coordinates. It maps the box's Y positions into this control, so a client top
            ' at screen Y 402 with the control at 400 gives 3.
            computedY = startLocation.Y - Location.Y + 1


            Dim GetlinesVisible As Integer() = Me.GetVisibleLines()
            Dim str As String = ""
            Dim sf As New StringFormat
            Dim sz As SizeF
            Dim brush As SolidBrush = New SolidBrush(Me.ForeColor)
            Dim br As SolidBrush = New SolidBrush(Color.Red)
            Dim pen As Pen = New Pen(Color.Red, 2)
            Dim StringPosition As New Point
            For Each line_num As Integer In GetlinesVisible

                str = line_num.ToString
                sz = e.Graphics.MeasureString(str, Me.Font, StringPosition, sf)

                ' X right-aligns the number: Width 30, right padding 2 and a measured width of 14
                ' give X = 14. Y is the top of the line's first character, at index line_num-1
                ' because line_num is 1-based.
                StringPosition = New Point(CInt(Me.Width - Me.Padding.Right - sz.Width), _
                                           Me.mParent.GetPositionFromCharIndex(Me.mParent.GetFirstCharIndexFromLine(line_num - 1)).Y + computedY + Me.Padding.Top)

                e.Graphics.DrawString(str, Me.Font, brush, StringPosition, sf)

                ' FindText gives an empty string when the number is past the last line, and
                ' compareStrLines always returns False for an empty first argument.
                Dim lecturelines As String = FindText(line_num)

                If line_num > _positexte - 2 And line_num < _positexte + 2 Then
                    If compareStrLines(lecturelines, ActualLineStr) Then
                        ' The outline is a fixed 30x12 box anchored at the number's top-left,
                        ' whatever the font or digit count.
                        e.Graphics.DrawRectangle(pen, StringPosition.X, StringPosition.Y, 30, 12)
                    End If
                End If


                e.Graphics.ResetClip()
            Next
            If brush IsNot Nothing Then brush.Dispose()
            br.Dispose()
            pen.Dispose()
            sf.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Two lines match when their trimmed texts are equal, or when both start with "N" and carry
    ''' the same number after it. "N10 G01 X5" and "N10 G00" match because both give 10. An empty
    ''' str1 never matches; a Nothing str2 is treated as empty.
    ''' </summary>
    Private Function compareStrLines(ByVal str1 As String, ByVal str2 As String) As Boolean

        str2 = If(str2 Is Nothing, "", str2)

        If str1 <> "" Then

            If str1.Trim.Length = str2.Trim.Length Then
                If (str1.Trim = str2.Trim) Then
                    Return True
                End If
            End If

        End If

        If str1 <> "" Then

            If Mid(str1.Trim, 1, 1) = "N" Then
                If Mid(str2.Trim, 1, 1) = "N" Then
                    Dim sr As String = TrouveValLine(str1, "N")

                    Dim sr2 As String = TrouveValLine(str2, "N")

                    If sr.Trim = sr2.Trim Then Return True

                End If
            End If

        End If
        Return False

    End Function
    ''' <summary>
    ''' Converts a 1-based line number into that line's text. Any failure, such as an index out of
    ''' range, yields an empty string.
    ''' </summary>
    Private Function FindText(ByVal ob As Object) As String

        Dim st As String = ""

        Try
            st = mParent.Lines(CInt(ob) - 1)
        Catch ex As Exception
            st = ""
        End Try

        Return st

    End Function

    ''' <summary>
    ''' Any layout change of the text box moves the strip along with it and repaints it.
    ''' </summary>
    Private Sub mParent_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mParent.LocationChanged, _
                                                                                             mParent.Move, _
                                                                                             mParent.Resize, _
                                                                                             mParent.DockChanged, _
                                                                                             mParent.MultilineChanged

        Call Me.Refresh()
        Call Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Scrolling changes only which lines are visible, so a repaint is enough and no repositioning
    ''' is needed.
    ''' </summary>
    Private Sub mParent_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles mParent.VScroll
        Call Me.Invalidate()
    End Sub

    Private Sub mParent_ContentsResized(ByVal sender As Object, ByVal e As System.Windows.Forms.ContentsResizedEventArgs) Handles mParent.ContentsResized
        Call Me.Refresh()
        Call Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Clearing the reference means later paints skip the number drawing instead of using the
    ''' disposed box.
    ''' </summary>
    Private Sub mParent_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mParent.Disposed
        Me.ParentRichTextBox = Nothing
        Call Me.Refresh()
        Call Me.Invalidate()
    End Sub

End Class
End Namespace
