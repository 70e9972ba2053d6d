''' <summary>
''' Stand-in for the VB6 compatibility library, which is not to be had here: only the VB6.SendKeys
''' that MainForm calls, handing the keys on to System.Windows.Forms.SendKeys.
''' </summary>
Public Module VB6
    Public Sub SendKeys(ByVal Keys As String, Optional ByVal Wait As Boolean = False)
        If Wait Then
            System.Windows.Forms.SendKeys.SendWait(Keys)
        Else
            System.Windows.Forms.SendKeys.Send(Keys)
        End If
    End Sub
End Module
