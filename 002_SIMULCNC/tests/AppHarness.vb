Imports System.IO
Imports System.Reflection
Imports SIMUL_CNC

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' SIMUL CNC's main window as Sub Main opens it, once for the whole run, with its user folder in a
''' temporary folder; and the small means the tests use to act on forms as a user would.
''' </summary>
Public Module AppHarness
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "simulcnc-tests-" & Process.GetCurrentProcess().Id)
    Private _main As FormPrincipale
    ''' <summary>
    ''' What the splash and the main window showed once the start was over.
    ''' </summary>
    Public SplashTitle, StartProgram As String, StartConfigurations As String()

    Public ReadOnly Property Main As FormPrincipale
        Get
            If _main Is Nothing OrElse _main.IsDisposed Then
                Directory.CreateDirectory(Work)
                Environment.SetEnvironmentVariable("USERPROFILE", Work)
                Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Work)
                _main = New FormPrincipale
                _main.Show()
                Pump(300)
                SplashTitle = OpenForm(Of Frmsplash)().LabelTitle.Text
                StartProgram = _main.progaffich.Text
                StartConfigurations = _main.configbox.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
            End If
            Return _main
        End Get
    End Property

    Public ReadOnly Property UserFolder As String
        Get
            Return Path.Combine(Work, "VeltaVo", "SIMUL CNC")
        End Get
    End Property

    ''' <summary>
    ''' Lets the forms' timers and paints run for ms milliseconds.
    ''' </summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim t As DateTime = DateTime.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While DateTime.Now < t
    End Sub

    ''' <summary>
    ''' Raises a control's event through its protected On... method, as a click or a key would.
    ''' </summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        If e Is Nothing Then e = EventArgs.Empty
        Dim m As MethodInfo = target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing)
        If m Is Nothing Then m = target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        m.Invoke(target, New Object() {e})
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>
    ''' Runs action while every modal window it opens (message boxes, dialogs) is answered by
    ''' answer, and returns the texts of those windows.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso Not before.Contains(f) Then
                                           seen.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           If answer IsNot Nothing Then answer(f)
                                           If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function
End Module
