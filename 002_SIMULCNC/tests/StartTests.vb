Imports SIMUL_CNC

Public Class StartTests
    <Fact>
    Public Sub StartsInDemoModeWithTheExampleAndTheConfigurations()
        Dim f As FormPrincipale = Main
        Assert.True(WriteTxt.MODE_DEMO)
        Assert.Equal("DEMO", OpenForm(Of Frmsplash)().LabelTitle.Text)
        Assert.Contains("FanucExtraExample.txt", f.Labelprog.Text)
        Assert.Equal(IO.File.ReadAllText(f.Labelprog.Text).Replace(vbCr, "").Trim(), f.progaffich.Text.Replace(vbCr, "").Trim())
        Assert.Equal(5, f.typecnc2.Items.Count)
        Dim configs As String() = f.configbox.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
        Assert.Equal(New String() {"AUTO - GCODE", "FANUC G-CODE", "Num 1060", "HEIDENHAIN CODE"}, configs)
        Assert.True(IO.File.Exists(IO.Path.Combine(UserFolder, "Configurations", "fanuc_gcode.xml")))
    End Sub
End Class
