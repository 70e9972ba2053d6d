<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The start, the first run, Setup, the links and the focus hand-back.</summary>
Public Class MainFormTests
    ''' <summary>
    ''' Win32 calls that read and set the foreground window by handle, used to check which window
    ''' gets the front back.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32" () As Int32
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Int32) As Int32

    <Fact>
    Public Sub Start_ShowsTheKeyboardWithItsIconAndKeys()
        Fresh("Installation-1.00", "True")
        Using aForm = Start()
            Assert.True(aForm.TopMost)
            Assert.NotNull(aForm.Icon)
            Dim Letters = KeyFrame(aForm).Controls.Cast(Of Control).Select(Function(c) c.Text).ToArray()
            ' Thirty-three distinct texts mean that no letter is missing or doubled.
            Assert.Equal(33, Letters.Distinct().Count())
            ' Replacing Ё with "Е~" in the sort key places it just after Е and before Ж, which is
            ' its place in the alphabet, whatever code point Ё itself has.
            Assert.Equal("АБВГДЕЁЖЗИЙКЛМНОПРСТУФХЦЧШЩЪЫЬЭЮЯ", String.Concat(Letters.OrderBy(Function(s) s.Replace("Ё", "Е~"))))
            For Each Caption In {".", ":", "!", "?", ";", ",", "Space", "Enter", "Back", "Capslock", "Setup", "V1.00", "Russian TV", "Russian Radio"}
                Assert.Contains(aForm.Controls.Cast(Of Control), Function(c) c.Text = Caption AndAlso c.Visible)
            Next
            ' No letter key lies under one of MainForm's own controls.
            For Each aKey As Control In KeyFrame(aForm).Controls
                ' A MainForm control that overlapped a key's bounds would cover that key.
                Assert.DoesNotContain(aForm.Controls.Cast(Of Control), Function(c) c IsNot KeyFrame(aForm) AndAlso c.Bounds.IntersectsWith(aKey.Bounds))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub FirstStart_StoresTheDefaultsAndThanksOnce()
        ' An empty registry makes this a first start.
        Fresh()
        Using aForm = Start()
            Assert.Equal("True", Stored("Installation-1.00"))
            Assert.Equal("Send-It", Stored("Method"))
            Assert.Equal("Click", Stored("Input"))
            ' A page opened in the browser appears as a line in the log that Fresh pointed
            ' BROWSER_LOG at, and the wait gives the launch time to finish.
            Assert.True(WaitFor(Function() BrowserPages().Length = 1))
            Assert.Equal("http://vendor.example/russia/thankyou_unikode_russian.html", BrowserPages()(0))
        End Using
        ' A changed Method shows that a later start keeps the stored settings once
        ' Installation-1.00 is present.
        Registre.RegValue_Set(RegRoot.HKLM, SettingsKey, "Method", "Copy-Paste")
        File.WriteAllText(BrowserLog, "")
        Using aForm = Start()
            ' There is nothing to wait on here, so a fixed pause gives a late launch time to
            ' appear in the log.
            Threading.Thread.Sleep(500)
            Assert.Empty(BrowserPages())
            Assert.Equal("Copy-Paste", Stored("Method"))
        End Using
    End Sub

    <Fact>
    Public Sub Setup_ShowsTheStoredChoicesAndOKAppliesThemAtOnce()
        Fresh("Installation-1.00", "True", "Method", "Send-It", "Input", "Click")
        Using aForm = Start()
            Dim Shown As New List(Of Boolean)
            Dim Answer As String = "uiBtnOK"
            ' Setup is modal, so the click below returns only after the dialog closes; the timer
            ' ticks inside the dialog's message loop to read it and answer it.
            Dim Timer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler Timer.Tick, Sub()
                                       Dim Dialog = Application.OpenForms.OfType(Of Setup)().FirstOrDefault()
                                       If Dialog Is Nothing Then Exit Sub
                                       ' Records what the dialog shows before anything is changed.
                                       Shown.Add(CType(Find(Dialog, "uiOptSendIt"), RadioButton).Checked)
                                       Shown.Add(CType(Find(Dialog, "uiOptClick"), RadioButton).Checked)
                                       CType(Find(Dialog, "uiOptPaste"), RadioButton).Checked = True
                                       CType(Find(Dialog, "uiOptHover"), RadioButton).Checked = True
                                       ' This choice stores paste mode and hover input.
                                       CType(Find(Dialog, Answer), Button).PerformClick()
                                   End Sub
            Raise(Find(aForm, "uiLblSetup"), "OnClick", EventArgs.Empty)
            Assert.Equal({True, True}, Shown)
            ' Hover now puts a letter on the clipboard, which shows that OK's choices took effect
            ' without a restart.
            Raise(Letter(aForm, "Ы"), "OnMouseHover", EventArgs.Empty)
            Assert.Equal("ы", Clipboard.GetText())

            ' Cancel stores nothing; the dialog shows what OK stored.
            Registre.RegValue_Set(RegRoot.HKLM, SettingsKey, "Method", "Send-It")
            Answer = "uiBtnCancel"
            Raise(Find(aForm, "uiLblSetup"), "OnClick", EventArgs.Empty)
            Timer.Dispose()
            ' The second pair is True, because Method was reset to Send-It, and False, because OK
            ' stored hover input.
            Assert.Equal({True, True, True, False}, Shown)
            Assert.Equal("Send-It", Stored("Method"))
        End Using
    End Sub

    <Fact>
    Public Sub Links_OpenTheirPagesInTheBrowser()
        Fresh("Installation-1.00", "True")
        Using aForm = Start()
            Dim Pages = {"uiLinkLabel_TV", "http://vendor.example/russia/russian_tv.html",
                         "uiLinkLabel_Radio", "http://vendor.example/russia/russian_radio.html",
                         "uiLblVersion", "http://vendor.example/russia/index.html"}
            For i As Integer = 0 To Pages.Length - 1 Step 2
                Dim Link As LinkLabel = Find(aForm, Pages(i))
                ' Each link adds one line, so after the first, second and third links the log
                ' holds 1, 2 and 3 pages.
                Dim Opened As Integer = i \ 2 + 1
                ' A LinkLabel carries one link over its text by default, and that is the link a
                ' click would report.
                Raise(Link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Link.Links(0)))
                Assert.True(WaitFor(Function() BrowserPages().Length = Opened))
                Assert.Equal(Pages(i + 1), BrowserPages().Last())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Activation_HandsTheFrontBackToTheWindowBeforeIt()
        Fresh("Installation-1.00", "True")
        Using aForm = Start()
            ' Both the form and one of its child controls are pointed at, so a pointer over either
            ' must note the window before it.
            For Each Pointed As Control In {aForm, Find(aForm, "uiLblVersion")}
                ' The foreground is set to handle 4242 before the pointer moves, so that the move
                ' can note it as the window to return to.
                SetForegroundWindow(4242)
                Raise(Pointed, "OnMouseMove")
                ' The keyboard's own handle is not taken for the window before it.
                SetForegroundWindow(aForm.Handle.ToInt32)
                Raise(Pointed, "OnMouseMove")
                ' Activation must hand the front back to 4242, the window that was noted before
                ' the keyboard took the foreground.
                Raise(aForm, "OnActivated", EventArgs.Empty)
                Assert.Equal(4242, GetForegroundWindow())
            Next
        End Using
    End Sub
End Class
