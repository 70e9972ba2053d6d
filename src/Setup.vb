''' <summary>
''' Modal dialog that shows the stored send method and input mode and lets the user change them.
''' OK stores both; Cancel closes without storing.
''' </summary>
Public Class Setup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The same rules as MainForm.RegVariables: any other value, a missing one included, selects
        ' paste mode and hover input.
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Method") = "Send-It" Then
            uiOptSendIt.Checked = True
        Else
            uiOptPaste.Checked = True
        End If
        If Registre.RegValue_Read(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Input") = "Click" Then
            uiOptClick.Checked = True
        Else
            uiOptHover.Checked = True
        End If
    End Sub

    Private Sub uiBtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uiBtnOK.Click
        Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Method", IIf(uiOptSendIt.Checked, "Send-It", "Copy-Paste"))
        Registre.RegValue_Set(RegRoot.HKLM, "SOFTWARE\solmeza\uniKode for Russian\", "Input", IIf(uiOptClick.Checked, "Click", "RollOver"))
        Me.Close()
    End Sub
End Class
