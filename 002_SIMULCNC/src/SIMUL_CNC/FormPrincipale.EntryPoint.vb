' Starts the application by running the main window's message loop on a single-threaded apartment
' thread.
Imports System
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports System.Windows.Forms
Imports System.Threading.Thread
Imports SIMUL_CNC.TSpline
Imports SIMUL_CNC.Msgbox
Imports SIMUL_CNC.Langues
Imports SIMUL_CNC.CommonAxis
Imports SIMUL_CNC.FonctionsCNC

Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form
#Region "Generated Forms Designer"
    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for COM-based features such as the clipboard
    ''' and drag-and-drop.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Blocks until the form closes, which ends the program.
        Application.Run(FormPrincipale)
    End Sub

#End Region
End Class
End Namespace
