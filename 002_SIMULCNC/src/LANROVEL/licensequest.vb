Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic
Imports System
Namespace LANROVEL
''' <summary>
''' Form where the user enters a licence number and an owner name, which are checked locally. On
''' success it writes a licence file into the cheminapply folder and closes; on failure it clears
''' both fields. Labels and messages switch to English when langue is 1, otherwise the form's French
''' text stays.
''' </summary>
Public Class licensequest
	Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

    ''' <summary>
    ''' Opens one of two order pages in the default browser, depending on langue.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If langue = 1 Then
            Process.Start("https://www.yaskifo.com/order.asp?ID=8314,123445")
        Else
            Process.Start("https://www.yaskifo.com/order.asp?ID=8314,120540")
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lic1b As Short
        Dim lic2b As Short
        Dim lic2texte As String
        Dim lic1texte As String
        Dim LF As String = vbNewLine
        Dim textok As String
        lic1texte = licen1.Text 'chaine de caractere de numero de licence
        lic2texte = licen2.Text 'chaine de caractere du nom de proprietaire du numero
        ' lic3 gains 1 when the prefix matches and 2 when the two digits match, so only both
        ' checks together reach 3.
        Dim lic3 As Short
        If Mid(lic1texte, 1, 7) = "1202197" Then
            lic3 += 1
        End If
        ' Mid is 1-based, so this takes characters 8 and 9; Val returns 0 when they are missing or
        ' not digits.
        lic1texte = Mid(lic1texte, 8, 2)
        lic1b = Val(lic1texte)
        lic2texte = Trim(lic2texte)
        lic2texte = UCase(lic2texte)
        ' An empty name after trimming leaves without any message; Asc would otherwise throw on an
        ' empty string.
        If lic2texte = "" Then
            Exit Sub
        End If
        ' Asc takes the character code of the first letter of the trimmed, uppercased name, and
        ' that code is compared with the two-digit number.
        lic2b = Asc(lic2texte)
        If lic1b = lic2b Then
            lic3 += 2
        End If
        If lic3 = 3 Then
            If langue = 1 Then
                MsgBox("Your licence was validated")
                MsgBox("Thank you for your Purchase, to start again the program")
            Else
                MsgBox("Votre licence a été validé")
                MsgBox("Merci de votre Achat, redémarrer le programme")
            End If
            ' The file holds a fixed token line and then the name exactly as typed, untrimmed;
            ' opening it for Output replaces any earlier file.
            textok = "liok2304564" & LF & licen2.Text
            Dim fi As String = cheminapply & "\rearprog.sto"
            FileOpen(1, fi, OpenMode.Output)
            PrintLine(1, textok)
            FileClose(1)
            Me.Close()
        Else
            If langue = 1 Then
                MsgBox("Your licence is not valid!!")
            Else
                MsgBox("Votre licence n'est pas valide !!")
            End If
            licen1.Text = ""
            licen2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Only the English branch sets text; in French the designer's labels are kept.
    ''' </summary>
    Private Sub licensequest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If langue = 1 Then
            Label3.Text = "Your name"
            Label2.Text = "Number"
            LinkLabel1.Text = "To buy of a number of licence with yaskifo on line"
            Label1.Text = "To resolve the software to enter below your number of licence and your name:"
            Button1.Text = "Valid"
        End If
    End Sub
End Class
End Namespace
