' An on-screen keyboard form that types into whichever application the user was last using,
' without taking focus itself. The no-activate window style keeps the target focused, mouse moves
' record the last foreground window, and Activated hands focus back to it. Symbols raised by
' aKeyFrame go through SendText, which either types them with SendKeys or pastes them through the
' clipboard. Load writes defaults to the registry on first run, then reads the send method,
' click-or-hover input mode and caps lock state. RegVariables runs again after the Setup dialog
' closes so that changes apply at once.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Public Class MainForm
    ''' <summary>
    ''' Stays True unless the stored Method value differs from "Send-It", in which case SendText
    ''' pastes most symbols instead of typing them.
    ''' </summary>
    Private MethodSendIt As Boolean = True

    Private Structure RECT
        Dim Left As Int32
        Dim Top As Int32
        Dim Right As Int32
        Dim Bottom As Int32
    End Structure

    ''' <summary>
    ''' Clicks on a window with this extended style do not activate it, so keyboard focus and
    ''' SendKeys input stay with the target application.
    ''' </summary>
    Const WS_EX_NOACTIVATE As Integer = &H8000000
    ''' <summary>
    ''' For this message, LParam points to a RECT holding the proposed screen bounds of the window
    ''' being dragged.
    ''' </summary>
    Const WM_MOVING As Integer = &H216
    Const VK_CONTROL = &H11
    Const VK_V = &H56
    Const KEYEVENTF_KEYUP = &H2    ' Release key.
    Private Declare Function BringWindowToTop Lib "user32" (ByVal hWnd As Int32) As Int32
    Private Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Int32
    Private Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Int32) As Int32
    Public Declare Function keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Int32, ByVal dwExtraInfo As Int32) As Int32

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim zParms = MyBase.CreateParams
            zParms.ExStyle = zParms.ExStyle Or WS_EX_NOACTIVATE
            Return zParms
        End Get
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_MOVING Then
            ' The form is moved to the proposed top-left during the drag, and base processing then
            ' continues as usual.
            Dim NewRect As RECT = CType(Marshal.PtrToStructure(m.LParam, GetType(RECT)), RECT)
            Me.Location = New Point(NewRect.Left, NewRect.Top)
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub uiLblVersion_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles uiLblVersion.LinkClicked
        Process.Start("iexplore.exe", "http://vendor.example/russia/index.html")
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RegistryStuff()
    End Sub

    Private Sub RegistryStuff()
        ' The marker is written only once, so defaults are stored and the thank-you page opens
        ' only on a run that lacks it; RegVariables runs every time.
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Installation-1.00") <> "True" Then
            Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Installation-1.00", "True")
            Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Method", "Send-It")
            Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Input", "Click")
            Process.Start("iexplore.exe", "http://vendor.example/russia/thankyou_unikode_russian.html")
        End If
        RegVariables()
    End Sub

    Private Sub RegVariables()
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Method") <> "Send-It" Then
            MethodSendIt = False
        Else
            MethodSendIt = True
        End If
        ' Any Input value other than "Click" selects hover mode. In that mode click handlers
        ' return early and MouseHover sends the key.
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Input") <> "Click" Then
            aKeyFrame.RollOverSensitive = True
        Else
            aKeyFrame.RollOverSensitive = False
        End If
        ' This matches the lowercase "true" that Capslockage writes, not the capitalised "True"
        ' used by the installation marker.
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Capslock") = "true" Then
            aKeyFrame.Capslock = True
            uiLblCapslock.BackColor = Color.Moccasin
        Else
            aKeyFrame.Capslock = False
            uiLblCapslock.BackColor = Color.PapayaWhip
        End If
    End Sub

    ''' <summary>
    ''' Holds the last foreground window that was not this form, for letinfront. It stays zero until
    ''' a mouse move sees such a window.
    ''' </summary>
    Private PriorHwnd As Integer
    Private Sub GetPriorHwnd(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles MyBase.MouseMove, uiLblVersion.MouseMove
        Dim CurrentHwnd As Integer = GetForegroundWindow()
        ' Zero and this form's own handle are skipped so the recorded target stays on the
        ' application being typed into.
        If Not CurrentHwnd = 0 And Not CurrentHwnd = Me.Handle.ToInt32 Then PriorHwnd = CurrentHwnd
    End Sub

    Private Sub uiLbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiDotExclam.Click, uiLblButEnter.Click, uiLblButSpace.Click, uiLblButBack.Click, uiLblKoma.Click, uiLblDot.Click, uiLblQuestion.Click, uiLblKomaDot.Click, uiLbl2Dot.Click
        ' In hover mode the hover handler has already sent the key, so a click would send it a
        ' second time.
        If aKeyFrame.RollOverSensitive = True Then Exit Sub
        MySendKey(sender.text)
    End Sub

    Private Sub NewButt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uiDotExclam.MouseDown, uiLblButEnter.MouseDown, uiLblButSpace.MouseDown, uiLblButBack.MouseDown, uiLblDot.MouseDown, uiLblKoma.MouseDown, uiLblQuestion.MouseDown, uiLblKomaDot.MouseDown, uiLbl2Dot.MouseDown
        ' Highlights the label while it is pressed; MouseUp and MouseLeave restore the normal
        ' colour.
        sender.BackColor = Color.Azure
    End Sub

    Private Sub NewButt_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uiDotExclam.MouseUp, uiLblButEnter.MouseUp, uiLblButSpace.MouseUp, uiLblButBack.MouseUp, uiLblDot.MouseUp, uiLblKoma.MouseUp, uiLblQuestion.MouseUp, uiLblKomaDot.MouseUp, uiLbl2Dot.MouseUp
        sender.BackColor = Color.LemonChiffon
    End Sub

    Private Sub NewButt_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiDotExclam.MouseLeave, uiLblButEnter.MouseLeave, uiLblButSpace.MouseLeave, uiLblButBack.MouseLeave, uiLblDot.MouseLeave, uiLblKoma.MouseLeave, uiLblQuestion.MouseLeave, uiLblKomaDot.MouseLeave, uiLbl2Dot.MouseLeave
        sender.BackColor = Color.LemonChiffon
    End Sub

    Private Sub NewButt_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiDotExclam.MouseHover, uiLblButEnter.MouseHover, uiLblButSpace.MouseHover, uiLblButBack.MouseHover, uiLblDot.MouseHover, uiLblKoma.MouseHover, uiLblQuestion.MouseHover, uiLblKomaDot.MouseHover, uiLbl2Dot.MouseHover
        If aKeyFrame.RollOverSensitive = False Then Exit Sub
        sender.BackColor = Color.Azure
        MySendKey(sender.text)
    End Sub

    ''' <summary>
    ''' Maps the captions Enter, Space and Back to SendKeys codes. Other text is passed unchanged,
    ''' and SendKeys treats + ^ % ~ and braces as its own codes.
    ''' </summary>
    Private Sub MySendKey(ByVal Text As String)
        Select Case Text
            Case "Enter"
                Text = "{Enter}"
            Case "Space"
                Text = " "
            Case "Back"
                Text = "{BackSpace}"
        End Select
        VB6.SendKeys(Text)
    End Sub

    ''' <summary>
    ''' SetForegroundWindow(0) is called when no other window has been seen yet.
    ''' </summary>
    Private Sub letinfront()
        SetForegroundWindow(PriorHwnd)
        BringWindowToTop(PriorHwnd)
    End Sub

    ''' <summary>
    ''' In Send-It mode every symbol is typed with SendKeys. Otherwise only Enter, Space and Back
    ''' are typed. For example, "Space" jumps to Fine and becomes " ", while a letter goes to
    ''' SendByCopyPaste.
    ''' </summary>
    Private Sub SendText(ByVal Text As String)
        Select Case MethodSendIt
            Case Is = True : MySendKey(Text)
            Case Is = False
                Select Case Text
                    Case "Enter", "Space", "Back" : GoTo Fine
                End Select
                SendByCopyPaste(Text) : Exit Sub
Fine:
                MySendKey(Text)
        End Select
    End Sub

    Private Sub SendByCopyPaste(ByVal Text As String)
        ' Whatever the clipboard held before is replaced by the symbol.
        Clipboard.SetDataObject(Text)

        ' Ctrl goes down before V so the focused window sees Ctrl+V. Both keys are then released
        ' so neither stays held.
        keybd_event(VK_CONTROL, 0, 0, 0)
        keybd_event(VK_V, 0, 0, 0)
        keybd_event(VK_CONTROL, 0, KEYEVENTF_KEYUP, 0)
        keybd_event(VK_V, 0, KEYEVENTF_KEYUP, 0)
    End Sub

    ''' <summary>
    ''' KeyPressed and RollOver both send the current Symbol through SendText.
    ''' </summary>
    Private Sub KeyFrame_KeyPressed() Handles aKeyFrame.KeyPressed
        SendText(aKeyFrame.Symbol)
    End Sub

    Private Sub uiLblSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiLblSetup.Click
        ' The dialog is modal, so the registry is reread only after the user closes it.
        Dim aSetup As New Setup
        aSetup.ShowDialog()
        aSetup.Dispose()
        RegVariables()
    End Sub

    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        letinfront()
    End Sub

    Private Sub KeyFrame_RollOver() Handles aKeyFrame.RollOver
        SendText(aKeyFrame.Symbol)
    End Sub

    Private Sub uiLinkLabel_TV_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles uiLinkLabel_TV.LinkClicked
        Process.Start("iexplore.exe", "http://vendor.example/russia/russian_tv.html")
    End Sub

    Private Sub uiLinkLabel_Radio_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles uiLinkLabel_Radio.LinkClicked
        Process.Start("iexplore.exe", "http://vendor.example/russia/russian_radio.html")
    End Sub

    Private Sub uiLblCapslock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiLblCapslock.Click
        Capslockage()
    End Sub

    Private Sub Capslockage()
        ' Toggles the state, stores it as lowercase "true" or "false", and colours the label the
        ' same way RegVariables does.
        aKeyFrame.Capslock = Not aKeyFrame.Capslock
        Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Capslock", IIf(aKeyFrame.Capslock = True, "true", "false"))
        If aKeyFrame.Capslock = True Then
            uiLblCapslock.BackColor = Color.Moccasin
        Else
            uiLblCapslock.BackColor = Color.PapayaWhip
        End If
    End Sub

    Private Sub uiLblCapslock_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles uiLblCapslock.MouseHover
        ' In hover mode, resting the mouse on the caps lock label toggles it just as a click would
        ' in click mode.
        If aKeyFrame.RollOverSensitive = False Then Exit Sub
        Capslockage()
    End Sub
End Class
