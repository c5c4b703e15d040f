Partial Class fAbout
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
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblProductID As System.Windows.Forms.Label
    Friend WithEvents lblTrialWarning As System.Windows.Forms.Label
    Friend WithEvents llblWarning As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblProductID = New System.Windows.Forms.Label
        Me.lblTrialWarning = New System.Windows.Forms.Label
        Me.llblWarning = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(288, 288)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(18, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(343, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkColor = System.Drawing.Color.White
        Me.LinkLabel1.Location = New System.Drawing.Point(113, 189)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(152, 17)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.singalong-studio.example"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 288)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(264, 80)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Warning: This computer program is protected by copyright law and international tr" & _
            "eaties. Unauthorized reproduction or distribution of this program, or any portio" & _
            "n of it, may result in severe civil and criminal penalties, and will be prosecute" & _
            "d to the maximum extent possible under the law."
        '
        'lblProductID
        '
        Me.lblProductID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductID.ForeColor = System.Drawing.Color.White
        Me.lblProductID.Location = New System.Drawing.Point(16, 256)
        Me.lblProductID.Name = "lblProductID"
        Me.lblProductID.Size = New System.Drawing.Size(352, 16)
        Me.lblProductID.TabIndex = 4
        Me.lblProductID.Text = "ProductID:"
        '
        'lblTrialWarning
        '
        Me.lblTrialWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrialWarning.ForeColor = System.Drawing.Color.White
        Me.lblTrialWarning.Location = New System.Drawing.Point(16, 233)
        Me.lblTrialWarning.Name = "lblTrialWarning"
        Me.lblTrialWarning.Size = New System.Drawing.Size(352, 16)
        Me.lblTrialWarning.TabIndex = 5
        Me.lblTrialWarning.Text = "Remaining Trial Period:"
        Me.lblTrialWarning.Visible = False
        '
        'llblWarning
        '
        Me.llblWarning.ActiveLinkColor = System.Drawing.Color.Crimson
        Me.llblWarning.ForeColor = System.Drawing.Color.Crimson
        Me.llblWarning.LinkColor = System.Drawing.Color.Crimson
        Me.llblWarning.Location = New System.Drawing.Point(24, 64)
        Me.llblWarning.Name = "llblWarning"
        Me.llblWarning.Size = New System.Drawing.Size(336, 24)
        Me.llblWarning.TabIndex = 6
        Me.llblWarning.TabStop = True
        Me.llblWarning.Text = "TRIAL HAS EXPIRED. PLEASE REGISTER!"
        Me.llblWarning.Visible = False
        '
        'fAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(378, 376)
        Me.Controls.Add(Me.llblWarning)
        Me.Controls.Add(Me.lblTrialWarning)
        Me.Controls.Add(Me.lblProductID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class
