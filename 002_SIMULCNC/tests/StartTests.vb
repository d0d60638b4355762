Imports SIMUL_CNC

''' <summary>
''' Checks the state start-up leaves: demo mode, the DEMO splash title, five machine types, four
''' start configurations and the FANUC configuration file in the user folder.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsInDemoModeWithTheExampleAndTheConfigurations()
        Dim f As FormPrincipale = Main
        Assert.True(WriteTxt.MODE_DEMO)
        Assert.Equal("DEMO", SplashTitle)
        Dim example As String = IO.Path.Combine(Application.StartupPath, "DemoProgramme", "FanucExtraExample.txt")
        ' Carriage returns are dropped and both ends trimmed, so the line-ending style of the file
        ' does not fail the comparison.
        Assert.Equal(IO.File.ReadAllText(example).Replace(vbCr, "").Trim(), StartProgram.Replace(vbCr, "").Trim())
        Assert.Equal(5, f.typecnc2.Items.Count)
        Assert.Equal(New String() {"AUTO - GCODE", "FANUC G-CODE", "Num 1060", "HEIDENHAIN CODE"}, StartConfigurations)
        Assert.True(IO.File.Exists(IO.Path.Combine(UserFolder, "Configurations", "fanuc_gcode.xml")))
    End Sub
End Class
