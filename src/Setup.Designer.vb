Partial Class Setup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents uiGrpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents uiOptSendIt As System.Windows.Forms.RadioButton
    Friend WithEvents uiOptPaste As System.Windows.Forms.RadioButton
    Friend WithEvents uiGrpInput As System.Windows.Forms.GroupBox
    Friend WithEvents uiOptClick As System.Windows.Forms.RadioButton
    Friend WithEvents uiOptHover As System.Windows.Forms.RadioButton
    Friend WithEvents uiBtnOK As System.Windows.Forms.Button
    Friend WithEvents uiBtnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.uiGrpMethod = New System.Windows.Forms.GroupBox()
        Me.uiOptSendIt = New System.Windows.Forms.RadioButton()
        Me.uiOptPaste = New System.Windows.Forms.RadioButton()
        Me.uiGrpInput = New System.Windows.Forms.GroupBox()
        Me.uiOptClick = New System.Windows.Forms.RadioButton()
        Me.uiOptHover = New System.Windows.Forms.RadioButton()
        Me.uiBtnOK = New System.Windows.Forms.Button()
        Me.uiBtnCancel = New System.Windows.Forms.Button()
        Me.uiGrpMethod.SuspendLayout()
        Me.uiGrpInput.SuspendLayout()
        Me.SuspendLayout()
        '
        'uiGrpMethod
        '
        Me.uiGrpMethod.Controls.Add(Me.uiOptSendIt)
        Me.uiGrpMethod.Controls.Add(Me.uiOptPaste)
        Me.uiGrpMethod.Location = New System.Drawing.Point(8, 8)
        Me.uiGrpMethod.Name = "uiGrpMethod"
        Me.uiGrpMethod.Size = New System.Drawing.Size(240, 72)
        Me.uiGrpMethod.TabIndex = 0
        Me.uiGrpMethod.TabStop = False
        Me.uiGrpMethod.Text = "Send method"
        '
        'uiOptSendIt
        '
        Me.uiOptSendIt.Location = New System.Drawing.Point(12, 20)
        Me.uiOptSendIt.Name = "uiOptSendIt"
        Me.uiOptSendIt.Size = New System.Drawing.Size(220, 20)
        Me.uiOptSendIt.TabIndex = 0
        Me.uiOptSendIt.Text = "Send keys"
        '
        'uiOptPaste
        '
        Me.uiOptPaste.Location = New System.Drawing.Point(12, 44)
        Me.uiOptPaste.Name = "uiOptPaste"
        Me.uiOptPaste.Size = New System.Drawing.Size(220, 20)
        Me.uiOptPaste.TabIndex = 1
        Me.uiOptPaste.Text = "Paste through the clipboard"
        '
        'uiGrpInput
        '
        Me.uiGrpInput.Controls.Add(Me.uiOptClick)
        Me.uiGrpInput.Controls.Add(Me.uiOptHover)
        Me.uiGrpInput.Location = New System.Drawing.Point(8, 88)
        Me.uiGrpInput.Name = "uiGrpInput"
        Me.uiGrpInput.Size = New System.Drawing.Size(240, 72)
        Me.uiGrpInput.TabIndex = 1
        Me.uiGrpInput.TabStop = False
        Me.uiGrpInput.Text = "Input"
        '
        'uiOptClick
        '
        Me.uiOptClick.Location = New System.Drawing.Point(12, 20)
        Me.uiOptClick.Name = "uiOptClick"
        Me.uiOptClick.Size = New System.Drawing.Size(220, 20)
        Me.uiOptClick.TabIndex = 0
        Me.uiOptClick.Text = "Click a key"
        '
        'uiOptHover
        '
        Me.uiOptHover.Location = New System.Drawing.Point(12, 44)
        Me.uiOptHover.Name = "uiOptHover"
        Me.uiOptHover.Size = New System.Drawing.Size(220, 20)
        Me.uiOptHover.TabIndex = 1
        Me.uiOptHover.Text = "Rest the pointer on a key"
        '
        'uiBtnOK
        '
        Me.uiBtnOK.Location = New System.Drawing.Point(92, 168)
        Me.uiBtnOK.Name = "uiBtnOK"
        Me.uiBtnOK.Size = New System.Drawing.Size(75, 23)
        Me.uiBtnOK.TabIndex = 2
        Me.uiBtnOK.Text = "OK"
        '
        'uiBtnCancel
        '
        Me.uiBtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uiBtnCancel.Location = New System.Drawing.Point(173, 168)
        Me.uiBtnCancel.Name = "uiBtnCancel"
        Me.uiBtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.uiBtnCancel.TabIndex = 3
        Me.uiBtnCancel.Text = "Cancel"
        '
        'Setup
        '
        Me.AcceptButton = Me.uiBtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.uiBtnCancel
        Me.ClientSize = New System.Drawing.Size(256, 200)
        Me.Controls.Add(Me.uiGrpMethod)
        Me.Controls.Add(Me.uiGrpInput)
        Me.Controls.Add(Me.uiBtnOK)
        Me.Controls.Add(Me.uiBtnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setup"
        Me.TopMost = True
        Me.uiGrpMethod.ResumeLayout(False)
        Me.uiGrpInput.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
