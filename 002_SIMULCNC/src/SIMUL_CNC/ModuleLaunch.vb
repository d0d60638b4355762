' Opens a web page chosen by the value of LangageApplication, or for LaunchTry a page carrying a
' query value. If starting the process throws, the user gets a message box instead.
Option Strict Off
Option Explicit On
Namespace SIMUL_CNC
Module ModuleLaunch

    Public Sub LaunchLicence()
        ' Only these four culture strings get their own pages. Any other value takes the Else
        ' branch.
        If LangageApplication = "it-IT" Then
            Try
                Process.Start("http://www.vendor-site.example/itIT/licences.php?type=simulcnc&title=SIMUL%20CNC")
            Catch ex As Exception
                MsgBox("Go to : http://www.vendor-site.example/itIT/simulcnc.php")
            End Try
        ElseIf LangageApplication = "fr-FR" Then
            Try
                Process.Start("http://www.vendor-site.example/licences.php?type=simulcnc&title=SIMUL%20CNC")
            Catch ex As Exception
                MsgBox("Go to : http://www.vendor-site.example/simulcnc.php")
            End Try
        ElseIf LangageApplication = "pt-BR" Then
            Try
                ' The pt-BR branch opens a page on a different site from the others. Its fallback
                ' message shows that same page.
                Process.Start("http://www.partner-site.example/simul-cnc.php")
            Catch ex As Exception
                MsgBox("Go to : http://www.partner-site.example/simul-cnc.php")
            End Try
        ElseIf LangageApplication = "de-DE" Then
            Try
                Process.Start("http://www.vendor-site.example/simulcnc.php")
            Catch ex As Exception
                MsgBox("Go to : http://www.vendor-site.example/simulcnc.php")
            End Try
        Else
            Try
                Process.Start("http://www.vendor-site.example/enUS/licences.php?type=simulcnc&title=SIMUL%20CNC")
            Catch ex As Exception
                MsgBox("Go to : http://www.vendor-site.example/enUS/licences.php?type=simulcnc&title=SIMUL%20CNC")
            End Try
        End If
    End Sub
    Public Sub LaunchTry()
        Try
            ' The getnumbertemp result is concatenated as the iku query value.
            Process.Start("http://www.vendor-site.example/trysimulcnc.php?iku=" & getnumbertemp())
        Catch ex As Exception
            ' Unlike LaunchLicence, a failure here shows a generic message and no address.
            MsgBox("Error internet !")
        End Try
    End Sub

End Module
End Namespace
