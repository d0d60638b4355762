Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Namespace SIMUL_CNC
''' <summary>
''' Dialog editing forty tool rows. T1..T40 hold diameters and A1..A40 hold descriptions, mirrored
''' to fr.Tdon(1..40) and fr.Tdona(1..40).
''' </summary>
Public Class Formoutils
    ''' <summary>
    ''' Reference to the calling main form, set once in the constructor and never replaced. Load
    ''' reads fr.Tdon and fr.Tdona through it and enregval writes them back, so every read and write
    ''' of the tool table in this form goes through this one field.
    ''' </summary>
    Dim fr As FormPrincipale
    ''' <summary>
    ''' fir is typed Object, but under Option Strict Off it is converted to FormPrincipale here.
    ''' Anything else throws InvalidCastException, and Nothing leaves fr unset, so Load fails on its
    ''' first fr access.
    ''' </summary>
    Public Sub New(ByVal fir As Object)
        ' The base Form constructor runs first, then fr is stored, then the designer controls are
        ' built. Nothing in the constructor reads fr, so its first real use is Load, which runs
        ' when the form is first shown and all forty T and A controls already exist.
        MyBase.New()
        ' fr is stored before InitializeComponent, so it is already set if a designer-built T
        ' control raises ValueChanged during construction. That call still copies nothing, because
        ' attendval is a Short field that starts at 0.
        fr = fir
        'Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Write-back gate for enregval: 0 while Load is filling the controls, 1 afterwards.
    ''' </summary>
    Private attendval As Short
    ''' <summary>
    ''' Fills the dialog in three steps whose order matters: the forty diameters, then the forty
    ''' descriptions, and only then the attendval gate. None of the handlers in this class listen to
    ''' the A boxes, so only the T assignments need the gate.
    ''' </summary>
    Private Sub Formoutils_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any other value keeps the title from the resources.
        If (langue = 1) Then
            ' Only the window title is switched here, and only when the shared langue value equals
            ' 1. This method does not touch any control captions.
            Text = "Data tools"
        End If
        ' NumericUpDown.Value throws ArgumentOutOfRangeException if the stored value lies outside
        ' the control's Minimum..Maximum range. The designer sets Maximum to 1000 with two decimal
        ' places.
        T1.Value = fr.Tdon(1) : T2.Value = fr.Tdon(2) : T3.Value = fr.Tdon(3)
        ' Each assignment converts the stored number to Decimal implicitly under Option Strict
        ' Off. fr.Tdon(0) is never read, so the table is used from index 1 to 40.
        T4.Value = fr.Tdon(4) : T5.Value = fr.Tdon(5) : T6.Value = fr.Tdon(6)
        ' Example: if fr.Tdon(7) is 12 and T7 still holds its default 5, setting T7.Value raises
        ' ValueChanged and calls enregval. It returns at once because attendval is 0. Without that
        ' check, fr.Tdon(8..40) would be overwritten with whatever the unfilled controls hold.
        T7.Value = fr.Tdon(7) : T8.Value = fr.Tdon(8) : T9.Value = fr.Tdon(9)
        T10.Value = fr.Tdon(10) : T11.Value = fr.Tdon(11) : T12.Value = fr.Tdon(12)
        T13.Value = fr.Tdon(13) : T14.Value = fr.Tdon(14) : T15.Value = fr.Tdon(15)
        T16.Value = fr.Tdon(16) : T17.Value = fr.Tdon(17) : T18.Value = fr.Tdon(18)
        T19.Value = fr.Tdon(19) : T20.Value = fr.Tdon(20) : T21.Value = fr.Tdon(21)
        ' Every row index from 1 to 40 must appear once across these lines. A missing index would
        ' leave its control at the designer default, and the next enregval would copy that default
        ' back into fr.
        T22.Value = fr.Tdon(22) : T23.Value = fr.Tdon(23) : T24.Value = fr.Tdon(24)
        T25.Value = fr.Tdon(25) : T26.Value = fr.Tdon(26) : T27.Value = fr.Tdon(27)
        T28.Value = fr.Tdon(28) : T29.Value = fr.Tdon(29) : T30.Value = fr.Tdon(30)
        T31.Value = fr.Tdon(31) : T32.Value = fr.Tdon(32) : T33.Value = fr.Tdon(33)
        T34.Value = fr.Tdon(34) : T35.Value = fr.Tdon(35) : T36.Value = fr.Tdon(36)
        T37.Value = fr.Tdon(37) : T38.Value = fr.Tdon(38) : T39.Value = fr.Tdon(39)
        ' T40 is the last diameter. An out-of-range value in any row raises an exception before
        ' the descriptions are filled and before attendval becomes 1, which leaves enregval inert
        ' for this form.
        T40.Value = fr.Tdon(40)
        '
        A1.Text = fr.Tdona(1) : A2.Text = fr.Tdona(2) : A3.Text = fr.Tdona(3)
        ' Assigning Nothing to a TextBox's Text leaves the box empty, so a tool with no stored
        ' description shows blank. After the first write-back, fr.Tdona holds an empty string for
        ' that tool rather than Nothing.
        A4.Text = fr.Tdona(4) : A5.Text = fr.Tdona(5) : A6.Text = fr.Tdona(6)
        ' The order within a line does not matter because each index is independent. Only the full
        ' 1..40 coverage does, and the same holds in enregval.
        A8.Text = fr.Tdona(8) : A7.Text = fr.Tdona(7) : A9.Text = fr.Tdona(9)
        ' Each pair uses the same index on both sides, for example A10 with Tdona(10), so box An
        ' always shows tool n's description.
        A10.Text = fr.Tdona(10) : A11.Text = fr.Tdona(11) : A12.Text = fr.Tdona(12)
        A13.Text = fr.Tdona(13) : A14.Text = fr.Tdona(14) : A15.Text = fr.Tdona(15)
        A16.Text = fr.Tdona(16) : A18.Text = fr.Tdona(18) : A17.Text = fr.Tdona(17)
        A19.Text = fr.Tdona(19) : A20.Text = fr.Tdona(20) : A21.Text = fr.Tdona(21)
        A22.Text = fr.Tdona(22) : A23.Text = fr.Tdona(23) : A24.Text = fr.Tdona(24)
        A25.Text = fr.Tdona(25) : A26.Text = fr.Tdona(26) : A28.Text = fr.Tdona(28)
        A27.Text = fr.Tdona(27) : A29.Text = fr.Tdona(29) : A30.Text = fr.Tdona(30)
        A31.Text = fr.Tdona(31) : A32.Text = fr.Tdona(32) : A33.Text = fr.Tdona(33)
        A34.Text = fr.Tdona(34) : A35.Text = fr.Tdona(35) : A36.Text = fr.Tdona(36)
        A38.Text = fr.Tdona(38) : A37.Text = fr.Tdona(37) : A39.Text = fr.Tdona(39)
        ' Once A40 is set, every control shows the fr values. That is the precondition for opening
        ' the gate on the next statement.
        A40.Text = fr.Tdona(40)

        ' Set only after every control is filled. Each T.Value assignment above can raise
        ' ValueChanged, and enregval copies all forty pairs at once. Without this gate, the first
        ' assignment would overwrite fr.Tdon and fr.Tdona with controls still holding designer
        ' defaults (5 and empty text).
        attendval = 1
    End Sub

    ''' <summary>
    ''' Copies all forty diameters and descriptions from the controls into fr every time it is
    ''' called, not just the one that changed. It does nothing until Load has finished.
    ''' </summary>
    Private Sub enregval()
        ' attendval is never set back to 0. After Load has run, every later call copies the whole
        ' table, including the call from Formoutils_Closed.
        If attendval = 1 Then
            ' Decimal to Single. A value such as 12.35 comes back as the nearest Single, not
            ' exactly 12.35.
            fr.Tdon(1) = CSng(T1.Value) : fr.Tdon(2) = CSng(T2.Value) : fr.Tdon(3) = CSng(T3.Value)
            ' Every diameter is copied, even if it is unchanged. Untouched rows are rewritten with
            ' the value Load put into their control, converted back through Decimal to Single.
            fr.Tdon(4) = CSng(T4.Value) : fr.Tdon(5) = CSng(T5.Value) : fr.Tdon(6) = CSng(T6.Value)
            fr.Tdon(8) = CSng(T8.Value) : fr.Tdon(7) = CSng(T7.Value) : fr.Tdon(9) = CSng(T9.Value)
            fr.Tdon(10) = CSng(T10.Value) : fr.Tdon(11) = CSng(T11.Value) : fr.Tdon(12) = CSng(T12.Value)
            fr.Tdon(13) = CSng(T13.Value) : fr.Tdon(14) = CSng(T14.Value) : fr.Tdon(15) = CSng(T15.Value)
            fr.Tdon(16) = CSng(T16.Value) : fr.Tdon(18) = CSng(T18.Value) : fr.Tdon(17) = CSng(T17.Value)
            fr.Tdon(19) = CSng(T19.Value) : fr.Tdon(20) = CSng(T20.Value) : fr.Tdon(21) = CSng(T21.Value)
            fr.Tdon(22) = CSng(T22.Value) : fr.Tdon(23) = CSng(T23.Value) : fr.Tdon(24) = CSng(T24.Value)
            fr.Tdon(25) = CSng(T25.Value) : fr.Tdon(26) = CSng(T26.Value) : fr.Tdon(28) = CSng(T28.Value)
            fr.Tdon(27) = CSng(T27.Value) : fr.Tdon(29) = CSng(T29.Value) : fr.Tdon(30) = CSng(T30.Value)
            fr.Tdon(31) = CSng(T31.Value) : fr.Tdon(32) = CSng(T32.Value) : fr.Tdon(33) = CSng(T33.Value)
            fr.Tdon(34) = CSng(T34.Value) : fr.Tdon(35) = CSng(T35.Value) : fr.Tdon(36) = CSng(T36.Value)
            fr.Tdon(38) = CSng(T38.Value) : fr.Tdon(37) = CSng(T37.Value) : fr.Tdon(39) = CSng(T39.Value)
            ' T40 closes the diameter block. The descriptions are copied next in the same call, so
            ' once enregval returns fr never holds new diameters beside stale descriptions.
            fr.Tdon(40) = CSng(T40.Value)
            '
            fr.Tdona(1) = A1.Text : fr.Tdona(2) = A2.Text : fr.Tdona(3) = A3.Text
            ' Text is copied exactly as shown, with no trimming or length limit. Leading or
            ' trailing spaces typed by the user are stored in fr and printed as they are.
            fr.Tdona(4) = A4.Text : fr.Tdona(5) = A5.Text : fr.Tdona(6) = A6.Text
            fr.Tdona(8) = A8.Text : fr.Tdona(7) = A7.Text : fr.Tdona(9) = A9.Text
            fr.Tdona(10) = A10.Text : fr.Tdona(11) = A11.Text : fr.Tdona(12) = A12.Text
            fr.Tdona(13) = A13.Text : fr.Tdona(14) = A14.Text : fr.Tdona(15) = A15.Text
            fr.Tdona(16) = A16.Text : fr.Tdona(18) = A18.Text : fr.Tdona(17) = A17.Text
            fr.Tdona(19) = A19.Text : fr.Tdona(20) = A20.Text : fr.Tdona(21) = A21.Text
            fr.Tdona(22) = A22.Text : fr.Tdona(23) = A23.Text : fr.Tdona(24) = A24.Text
            fr.Tdona(25) = A25.Text : fr.Tdona(26) = A26.Text : fr.Tdona(28) = A28.Text
            fr.Tdona(27) = A27.Text : fr.Tdona(29) = A29.Text : fr.Tdona(30) = A30.Text
            fr.Tdona(31) = A31.Text : fr.Tdona(32) = A32.Text : fr.Tdona(33) = A33.Text
            fr.Tdona(34) = A34.Text : fr.Tdona(35) = A35.Text : fr.Tdona(36) = A36.Text
            fr.Tdona(38) = A38.Text : fr.Tdona(37) = A37.Text : fr.Tdona(39) = A39.Text
            ' At this point both fr arrays mirror all forty rows of the dialog.
            fr.Tdona(40) = A40.Text
        End If
    End Sub

    ''' <summary>
    ''' Only T1 to T12 have ValueChanged handlers. Edits to T13 to T40 and to any description box
    ''' reach fr only when one of these fires or when the form closes.
    ''' </summary>
    Private Sub T10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T10.ValueChanged
        ' enregval copies everything, so a change in T10 also flushes pending edits in T13 to T40
        ' and in the descriptions, not only T10's new value.
        enregval()
    End Sub

    ''' <summary>
    ''' This handler and the other eleven, for T1 to T12, each make the same single call. Their
    ''' order in the file has no effect on the result.
    ''' </summary>
    Private Sub T3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T3.ValueChanged
        enregval()
    End Sub

    ''' <summary>
    ''' A value typed into a NumericUpDown reaches Value, and so this handler, only when the control
    ''' validates its text, for example on Enter or on leaving the box. The spin arrows fire it at
    ''' once.
    ''' </summary>
    Private Sub T12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T12.ValueChanged
        enregval()
    End Sub

    Private Sub T1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.ValueChanged
        enregval()
    End Sub

    Private Sub T2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.ValueChanged
        enregval()
    End Sub

    Private Sub T4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T4.ValueChanged
        enregval()
    End Sub

    Private Sub T5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T5.ValueChanged
        enregval()
    End Sub

    Private Sub T6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T6.ValueChanged
        enregval()
    End Sub

    Private Sub T7_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T7.ValueChanged
        enregval()
    End Sub

    Private Sub T8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T8.ValueChanged
        enregval()
    End Sub

    Private Sub T9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T9.ValueChanged
        enregval()
    End Sub

    Private Sub T11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T11.ValueChanged
        enregval()
    End Sub

    ''' <summary>
    ''' The write-back that catches every edit, including descriptions and T13 to T40. ProgChange is
    ''' set on every close, even if nothing was edited.
    ''' </summary>
    Private Sub Formoutils_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        ' The write-back runs before the flag below is set, so fr already holds the dialog's
        ' values when ProgChange becomes True. If Load never opened the gate, this call copies
        ' nothing but the flag is still set.
        enregval()
        ' This form only ever sets ProgChange to True and never clears it. Closing through the
        ' SynchroToolManager button sets it in the same way.
        FormG.ProgChange = True
    End Sub

    ''' <summary>
    ''' Draws the whole table on one page, since HasMorePages is never set. Values are read from the
    ''' controls, so preview and print show current edits even before they are written back to fr.
    ''' </summary>
    Private Sub Printtool_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Printtool.PrintPage
        Dim myFont2 As New Font(FontFamily.GenericSerif, 22, FontStyle.Underline, GraphicsUnit.Pixel)
        ' Every DrawString on the page uses this font. Its size of 15 is in pixel units because of
        ' GraphicsUnit.Pixel, not in points.
        Dim myFont As New Font(FontFamily.GenericSerif, 15, FontStyle.Regular, GraphicsUnit.Pixel)
        ' One pen and one brush serve all forty rows and the rules. They are created once here and
        ' released at the end of the method rather than per row.
        Dim myPen As Pen = New Pen(Drawing.Color.Black)
        Dim myBrush As Brush = New SolidBrush(Drawing.Color.Black)
        Dim ln As String

        Dim l As Short
        ' x1 stays at 100 for the whole page. Only y1 changes, advancing by interligne before each
        ' row after the first.
        Dim x1, y1, x2, y2 As Single
        ' Short is wide enough here, since the largest coordinate derived from it, 100 + 40 * 22 =
        ' 980, is far below the Short limit.
        Dim interligne As Short
        ' Column offsets from x1. The number is at x 100, the diameter at 150 and the description
        ' at 250. The vertical rules are at 90, 140, 240 and 700.
        Dim det As Short = 50
        Dim fin As Short = 150
        ' max also sets the right end of every horizontal line, so each underline and the top
        ' border span x 90 to 700.
        Dim max As Short = 600

        ' This is the table's top-left corner, and text and horizontal lines are placed as offsets
        ' from x1 and y1. The vertical rules hard-code 100 as their top, so moving the table
        ' vertically also means changing those four calls.
        x1 = 100
        y1 = 100

        ' Row pitch. Row n starts at y = 100 + (n - 1) * 22, so row 40 starts at 958 and its
        ' underline sits at 978.
        interligne = 22

        ' CStr formats the Decimal with the current culture. Under a culture that uses a comma, a
        ' value of 12.5 prints as "Ø 12,5". The digits printed follow the Value itself, not the
        ' control's displayed decimal places.
        ln = CStr(T1.Value)
        ' Row labels are literals. Each block pairs a hard-coded "Tn" with the Tn and An controls
        ' read beside it, so moving a row means changing all three.
        e.Graphics.DrawString("T1", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        ' The description is drawn from a point with no layout rectangle, so it is neither wrapped
        ' nor clipped. Text wider than 450 units runs past the right rule at 700.
        e.Graphics.DrawString(A1.Text, myFont, myBrush, x1 + fin, y1)
        ' The underline sits 20 units below the row top, 2 units above the next row's text.
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        ' Top border of the table, drawn once, for the first row only.
        e.Graphics.DrawLine(myPen, x1 - 10, y1, x1 + max, y1)

        ' y1 advances before drawing, giving row 2 a top of 122 and an underline at 142.
        y1 = y1 + interligne
        ln = CStr(T2.Value)
        e.Graphics.DrawString("T2", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A2.Text, myFont, myBrush, x1 + fin, y1)
        ' Each row's underline doubles as the top edge of the next row's cell, so only the first
        ' row needs the extra top border.
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T3.Value)
        e.Graphics.DrawString("T3", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A3.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T4.Value)
        e.Graphics.DrawString("T4", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A4.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T5.Value)
        e.Graphics.DrawString("T5", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A5.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T6.Value)
        e.Graphics.DrawString("T6", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A6.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T7.Value)
        e.Graphics.DrawString("T7", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A7.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T8.Value)
        e.Graphics.DrawString("T8", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A8.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T9.Value)
        e.Graphics.DrawString("T9", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A9.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T10.Value)
        e.Graphics.DrawString("T10", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A10.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T11.Value)
        e.Graphics.DrawString("T11", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A11.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T12.Value)
        e.Graphics.DrawString("T12", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A12.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        ' Row 13 starts at 100 + 12 * 22 = 364.
        y1 = y1 + interligne
        ln = CStr(T13.Value)
        e.Graphics.DrawString("T13", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A13.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T14.Value)
        e.Graphics.DrawString("T14", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A14.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T15.Value)
        e.Graphics.DrawString("T15", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A15.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T16.Value)
        e.Graphics.DrawString("T16", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A16.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T17.Value)
        e.Graphics.DrawString("T17", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A17.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T18.Value)
        e.Graphics.DrawString("T18", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A18.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T19.Value)
        e.Graphics.DrawString("T19", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A19.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T20.Value)
        e.Graphics.DrawString("T20", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A20.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T21.Value)
        e.Graphics.DrawString("T21", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A21.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T22.Value)
        e.Graphics.DrawString("T22", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A22.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T23.Value)
        e.Graphics.DrawString("T23", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A23.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T24.Value)
        e.Graphics.DrawString("T24", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A24.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T25.Value)
        e.Graphics.DrawString("T25", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A25.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T26.Value)
        e.Graphics.DrawString("T26", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A26.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T27.Value)
        e.Graphics.DrawString("T27", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A27.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T28.Value)
        e.Graphics.DrawString("T28", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A28.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T29.Value)
        e.Graphics.DrawString("T29", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A29.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T30.Value)
        e.Graphics.DrawString("T30", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A30.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        ' Every block repeats the same five steps. Adding a forty-first tool needs a new block
        ' here, new controls, new lines in Load and enregval, and a larger row count in the
        ' vertical rules.
        y1 = y1 + interligne
        ln = CStr(T31.Value)
        e.Graphics.DrawString("T31", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A31.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T32.Value)
        e.Graphics.DrawString("T32", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A32.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T33.Value)
        e.Graphics.DrawString("T33", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A33.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T34.Value)
        e.Graphics.DrawString("T34", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A34.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T35.Value)
        e.Graphics.DrawString("T35", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A35.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T36.Value)
        e.Graphics.DrawString("T36", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A36.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T37.Value)
        e.Graphics.DrawString("T37", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A37.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T38.Value)
        e.Graphics.DrawString("T38", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A38.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T39.Value)
        e.Graphics.DrawString("T39", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A39.Text, myFont, myBrush, x1 + fin, y1)
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        y1 = y1 + interligne
        ln = CStr(T40.Value)
        e.Graphics.DrawString("T40", myFont, myBrush, x1, y1)
        e.Graphics.DrawString("Ø " & ln, myFont, myBrush, x1 + det, y1)
        e.Graphics.DrawString(A40.Text, myFont, myBrush, x1 + fin, y1)
        ' The last underline, at 958 + 20 = 978, serves as the table's bottom edge. No separate
        ' bottom border is drawn, and the vertical rules extend 2 units past it to 980.
        e.Graphics.DrawLine(myPen, x1 - 10, y1 + 20, x1 + max, y1 + 20)

        ' The vertical rules run from 100 to 100 + 40 * 22 = 980, a fixed span that assumes
        ' exactly forty rows.
        e.Graphics.DrawLine(myPen, x1 - 10, 100, x1 - 10, 100 + 40 * interligne)
        ' Each rule's x is its column's text offset minus 10, so this one, at 140, sits 10 units
        ' left of the diameter text at 150.
        e.Graphics.DrawLine(myPen, x1 + det - 10, 100, x1 + det - 10, 100 + 40 * interligne)
        e.Graphics.DrawLine(myPen, x1 + max, 100, x1 + max, 100 + 40 * interligne)
        ' The four rules do not overlap, so the order in which they are drawn does not change the
        ' output.
        e.Graphics.DrawLine(myPen, x1 + fin - 10, 100, x1 + fin - 10, 100 + 40 * interligne)

        ' PrintPage can run more than once, first to build the preview and again when printing
        ' from it. Each run creates and releases its own fonts, pen and brush.
        myFont2.Dispose()
        myFont.Dispose()
        myPen.Dispose()
        myBrush.Dispose()

    End Sub

    ''' <summary>
    ''' ShowDialog makes the preview raise PrintPage itself, so no separate Print call is needed to
    ''' render the page.
    ''' </summary>
    Private Sub PictureBox13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.Click

        ' This is set before ShowDialog so the preview opens maximized, and it is reapplied on
        ' every click.
        PrintPreview3.WindowState = FormWindowState.Maximized
        PrintPreview3.Document = Printtool
        ' The preview is modal, so this form accepts no input until the preview is closed. The
        ' controls cannot change while the page is being rendered from them.
        PrintPreview3.ShowDialog()


    End Sub

    ''' <summary>
    ''' ToolsManager is shown modelessly before this form closes.
    ''' </summary>
    Private Sub SynchroToolManager_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchroToolManager.Click
        ' A new ToolsManager is created on each click. This form keeps no reference to it, so it
        ' stays open independently after this form has closed.
        Dim form As New ToolsManager(False)
        ' Whatever ToolsManager reads while it is being created or shown happens before Me.Close
        ' below. That is before Formoutils_Closed writes this dialog's latest edits into fr.
        form.Show()
        ' Closing still runs Formoutils_Closed, so the values are written back and ProgChange is
        ' set. This happens after ToolsManager has been shown.
        Me.Close()
    End Sub
End Class
End Namespace
