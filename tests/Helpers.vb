Imports System.Reflection

''' <summary>
''' Starts the real MainForm as the program does, on a fresh registry and browser log, and raises
''' the events that a user's pointer would raise.
''' </summary>
Module Helpers
    Public Const SettingsKey As String = "SOFTWARE\solmeza\uniKode for Russian\"
    Public ReadOnly BrowserLog As String = Path.Combine(Path.GetTempPath(), "unikode-tests-browser.log")

    ''' <summary>Empties the tests' own registry and the browser log, then stores the given values.</summary>
    Public Sub Fresh(ByVal ParamArray NamesAndValues() As String)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "unikode-tests-registry"))
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\solmeza", False)
        For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
            Registre.RegValue_Set(RegRoot.HKLM, SettingsKey, NamesAndValues(i), NamesAndValues(i + 1))
        Next
        Environment.SetEnvironmentVariable("BROWSER_LOG", BrowserLog)
        File.WriteAllText(BrowserLog, "")
    End Sub

    ''' <summary>Creates and shows the real MainForm, as the program's start does.</summary>
    Public Function Start() As MainForm
        Dim aForm As New MainForm
        aForm.Show()
        Application.DoEvents()
        Return aForm
    End Function

    Public Function Stored(ByVal Name As String) As String
        Return Registre.RegValue_Read(RegRoot.HKLM, SettingsKey, Name)
    End Function

    Public Function Find(ByVal aForm As Form, ByVal Name As String) As Control
        Return aForm.Controls.Find(Name, True)(0)
    End Function

    Public Function KeyFrame(ByVal aForm As MainForm) As KeyFrame_Russian.KeyFrame_Russian
        Return Find(aForm, "aKeyFrame")
    End Function

    Public Function Letter(ByVal aForm As MainForm, ByVal Text As String) As Label
        Return KeyFrame(aForm).Controls.Cast(Of Control).Single(Function(c) c.Text = Text)
    End Function

    ''' <summary>Calls a control's protected On... method, as a pointer event would.</summary>
    Public Sub Raise(ByVal aControl As Control, ByVal Method As String, Optional ByVal e As EventArgs = Nothing)
        If e Is Nothing Then e = New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
        Try
            aControl.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(aControl, {e})
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

    ''' <summary>Pumps messages until the condition holds, for at most five seconds.</summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim Until As Date = Now.AddSeconds(5)
        Do Until Condition() OrElse Now > Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return Condition()
    End Function

    ''' <summary>Shows another window in front, with a focused TextBox that SendKeys types into.</summary>
    Public Function TargetBox() As TextBox
        Dim Target As New Form
        Dim Box As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill}
        Target.Controls.Add(Box)
        Target.Show()
        Target.Activate()
        Assert.True(WaitFor(Function() Form.ActiveForm Is Target AndAlso Box.Focused))
        Return Box
    End Function

    Public Function BrowserPages() As String()
        Return File.ReadAllLines(BrowserLog)
    End Function
End Module
