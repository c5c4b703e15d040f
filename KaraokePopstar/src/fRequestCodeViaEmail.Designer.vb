<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class fRequestCodeViaEmail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbMessageBody = New System.Windows.Forms.TextBox
        Me.llblEmail = New System.Windows.Forms.LinkLabel
        Me.btnCopy = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(352, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "To request your registration code via e-mail, copy the message below and paste it" & _
            " to the body of your e-mail."
        '
        'tbMessageBody
        '
        Me.tbMessageBody.Location = New System.Drawing.Point(16, 56)
        Me.tbMessageBody.Multiline = True
        Me.tbMessageBody.Name = "tbMessageBody"
        Me.tbMessageBody.ReadOnly = True
        Me.tbMessageBody.Size = New System.Drawing.Size(360, 72)
        Me.tbMessageBody.TabIndex = 1
        Me.tbMessageBody.Text = ""
        '
        'llblEmail
        '
        Me.llblEmail.LinkArea = New System.Windows.Forms.LinkArea(19, 27)
        Me.llblEmail.Location = New System.Drawing.Point(16, 176)
        Me.llblEmail.Name = "llblEmail"
        Me.llblEmail.Size = New System.Drawing.Size(360, 32)
        Me.llblEmail.TabIndex = 3
        Me.llblEmail.TabStop = True
        Me.llblEmail.Text = "Send your email to register@songvendor.example.  The message subject line should" & _
            " be ""Registration Code Request""."
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(16, 136)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "Copy"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(304, 224)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'fRequestCodeViaEmail
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(392, 256)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.llblEmail)
        Me.Controls.Add(Me.tbMessageBody)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fRequestCodeViaEmail"
        Me.ShowInTaskbar = False
        Me.Text = "Request Registration Code Via Email"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMessageBody As System.Windows.Forms.TextBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents llblEmail As System.Windows.Forms.LinkLabel
End Class
