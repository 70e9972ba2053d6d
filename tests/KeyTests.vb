''' <summary>The letter keys, MainForm's own keys, hover input and Capslock.</summary>
Public Class KeyTests
    ''' <summary>
    ''' Stores Capslock as lowercase "true" together with send mode and click input, so the first
    ''' click on Ж must come out uppercase.
    ''' </summary>
    <Fact>
    Public Sub SendMode_ClickedLetterGoesToSendKeysInTheCaseOfCapslock()
        ' Installation-1.00 set to True keeps Start from treating this run as a first start, so
        ' the stored Method and Input are kept.
        Fresh("Installation-1.00", "True", "Method", "Send-It", "Input", "Click", "Capslock", "true")
        Using aForm = Start()
            Dim Box = TargetBox()
            ' Sets a known clipboard text so that the last assertion can show that send mode never
            ' touched the clipboard.
            Clipboard.SetText("sentinel")
            ' The expected case follows the Capslock state on each pass: uppercase while the
            ' stored "true" holds, and lowercase once the Capslock key has been clicked at the
            ' bottom of the loop.
            For Each Expected In {"Ж", "ж"}
                ' Mono's SendKeys cannot type a Cyrillic letter into a window (../shared/mono-notes.md):
                ' the letter reaching SendKeys shows as the exception that Mono throws there.
                Dim Sent = Record.Exception(Sub() Raise(Letter(aForm, "Ж"), "OnClick", EventArgs.Empty))
                ' The stack trace shows that the click reached the VB6.SendKeys module and not the
                ' clipboard path.
                Assert.Contains("VB6.SendKeys", Sent.StackTrace)
                ' Mono keeps that letter queued, and would throw on every later key: drop it.
                CType(GetType(SendKeys).GetField("keys", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Collections.Queue).Clear()
                ' Symbol still holds the letter in the case SetSymbol chose, Ж on the first pass
                ' and ж on the second.
                Assert.Equal(Expected, KeyFrame(aForm).Symbol)
                Raise(Find(aForm, "uiLblCapslock"), "OnClick", EventArgs.Empty)
            Next
            ' Both passes went through SendKeys, so the clipboard must still hold the sentinel.
            Assert.Equal("sentinel", Clipboard.GetText())
            ' Closing the target window lets later tests bring their own TargetBox to the front.
            Box.FindForm().Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' No target window is needed because in paste mode the letter lands on the clipboard, which is
    ''' read straight after each click.
    ''' </summary>
    <Fact>
    Public Sub PasteMode_ClickedLetterGoesOntoTheClipboard()
        ' Method is missing, which selects paste mode.
        Fresh("Installation-1.00", "True", "Input", "Click", "Capslock", "true")
        Using aForm = Start()
            Raise(Letter(aForm, "Ё"), "OnClick", EventArgs.Empty)
            ' With Capslock stored as "true", the first click puts the uppercase Ё on the
            ' clipboard.
            Assert.Equal("Ё", Clipboard.GetText())
            ' Clicking MainForm's Capslock key turns caps off, so the same key now gives ё.
            Raise(Find(aForm, "uiLblCapslock"), "OnClick", EventArgs.Empty)
            Raise(Letter(aForm, "Ё"), "OnClick", EventArgs.Empty)
            Assert.Equal("ё", Clipboard.GetText())
        End Using
    End Sub

    ''' <summary>
    ''' Paste mode does not change MainForm's own keys: they are expected to type into the focused
    ''' window through SendKeys.
    ''' </summary>
    <Fact>
    Public Sub OwnKeys_SendThroughSendKeysInPasteModeAndLightWhilePressed()
        Fresh("Installation-1.00", "True", "Method", "Copy-Paste", "Input", "Click")
        Using aForm = Start()
            Dim Box = TargetBox()
            ' Worked trace: Dot, Space and Comma type ". ,", Back erases the comma and Enter
            ' breaks the line, so the box holds ". " and an empty second line, and the wait is
            ' therefore for two lines.
            For Each Name In {"uiLblDot", "uiLblButSpace", "uiLblKoma", "uiLblButBack", "uiLblButEnter"}
                Raise(Find(aForm, Name), "OnClick", EventArgs.Empty)
            Next
            ' The keys arrive only as messages are pumped, so WaitFor polls, and the box text is
            ' shown if the wait fails.
            Assert.True(WaitFor(Function() Box.Lines.Length = 2), Box.Text)
            Assert.Equal(". ", Box.Lines(0))
            Box.FindForm().Dispose()

            Dim Key = Find(aForm, "uiLblQuestion")
            ' MouseDown lights the key Azure, and both MouseUp and MouseLeave restore
            ' LemonChiffon, so a press dragged off the key does not stay lit.
            Raise(Key, "OnMouseDown")
            Assert.Equal(Color.Azure, Key.BackColor)
            Raise(Key, "OnMouseUp")
            Assert.Equal(Color.LemonChiffon, Key.BackColor)
            Raise(Key, "OnMouseDown")
            Raise(Key, "OnMouseLeave", EventArgs.Empty)
            Assert.Equal(Color.LemonChiffon, Key.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub HoverMode_RestingSendsAndClickingDoesNot()
        ' Input is missing, which turns on hover input.
        Fresh("Installation-1.00", "True", "Method", "Copy-Paste")
        Using aForm = Start()
            Dim Box = TargetBox()
            Clipboard.SetText("sentinel")
            ' In hover mode a click sends nothing, whether on a letter or on one of MainForm's own
            ' keys, and the unchanged sentinel shows this.
            Raise(Letter(aForm, "Я"), "OnClick", EventArgs.Empty)
            Raise(Find(aForm, "uiLblDot"), "OnClick", EventArgs.Empty)
            Assert.Equal("sentinel", Clipboard.GetText())
            ' Capslock was never stored, so the hovered letter arrives lowercase.
            Raise(Letter(aForm, "Я"), "OnMouseHover", EventArgs.Empty)
            Assert.Equal("я", Clipboard.GetText())
            ' MainForm's own keys also answer to hover, and they still type through SendKeys even
            ' though paste mode is on.
            Raise(Find(aForm, "uiLblKoma"), "OnMouseHover", EventArgs.Empty)
            Assert.True(WaitFor(Function() Box.Text <> ""))
            Assert.Equal(",", Box.Text)
            Box.FindForm().Dispose()

            ' Capslock starts out unset, so reading "true" afterwards shows that a hover alone
            ' turned caps on and stored it.
            Raise(Find(aForm, "uiLblCapslock"), "OnMouseHover", EventArgs.Empty)
            Assert.Equal("true", Stored("Capslock"))
        End Using
    End Sub

    <Fact>
    Public Sub Capslock_IsStoredAndRestoredAtTheNextStart()
        Fresh("Installation-1.00", "True", "Input", "Click")
        Using aForm = Start()
            ' A missing Capslock value reads as an empty string, which leaves caps off.
            Assert.False(KeyFrame(aForm).Capslock)
            Raise(Find(aForm, "uiLblCapslock"), "OnClick", EventArgs.Empty)
            Assert.Equal("true", Stored("Capslock"))
            ' Moccasin marks caps on and PapayaWhip marks caps off, and the colour must match the
            ' state restored at a later start as well.
            Assert.Equal(Color.Moccasin, Find(aForm, "uiLblCapslock").BackColor)
        End Using
        Using aForm = Start()
            Assert.True(KeyFrame(aForm).Capslock)
            Assert.Equal(Color.Moccasin, Find(aForm, "uiLblCapslock").BackColor)
            Raise(Find(aForm, "uiLblCapslock"), "OnClick", EventArgs.Empty)
            Assert.Equal("false", Stored("Capslock"))
            Assert.Equal(Color.PapayaWhip, Find(aForm, "uiLblCapslock").BackColor)
        End Using
        ' Only the lowercase "true" turns caps on.
        Registre.RegValue_Set(RegRoot.HKLM, SettingsKey, "Capslock", "True")
        Using aForm = Start()
            Assert.False(KeyFrame(aForm).Capslock)
        End Using
    End Sub
End Class
