Partial Class fRegister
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
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbRegCode As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbRequestCodeEmail As System.Windows.Forms.Button
    Friend WithEvents tbPName As System.Windows.Forms.TextBox
    Friend WithEvents tbRName As System.Windows.Forms.TextBox
    Friend WithEvents tbRequestCode As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.tbRequestCodeEmail = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbPName = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.tbEmail = New System.Windows.Forms.TextBox
        Me.tbRName = New System.Windows.Forms.TextBox
        Me.tbRequestCode = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnRegister = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.tbRegCode = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(328, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 50
        Me.btnCancel.Text = "Close"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 56)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(392, 344)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.LinkLabel1)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.LinkLabel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(384, 318)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Step 1"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.LinkArea = New System.Windows.Forms.LinkArea(36, 26)
        Me.LinkLabel1.Location = New System.Drawing.Point(24, 256)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(336, 24)
        Me.LinkLabel1.TabIndex = 10
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Note: If you have questions, e-mail support@songvendor.example."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Purchase Karaoke Popstar"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.LinkArea = New System.Windows.Forms.LinkArea(29, 22)
        Me.LinkLabel2.Location = New System.Drawing.Point(25, 54)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(304, 24)
        Me.LinkLabel2.TabIndex = 5
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Make your purchase online at www.songvendor.example."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tbRequestCodeEmail)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.tbPName)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.tbEmail)
        Me.TabPage2.Controls.Add(Me.tbRName)
        Me.TabPage2.Controls.Add(Me.tbRequestCode)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(384, 318)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Step 2"
        '
        'tbRequestCodeEmail
        '
        Me.tbRequestCodeEmail.Enabled = False
        Me.tbRequestCodeEmail.Location = New System.Drawing.Point(128, 280)
        Me.tbRequestCodeEmail.Name = "tbRequestCodeEmail"
        Me.tbRequestCodeEmail.Size = New System.Drawing.Size(152, 24)
        Me.tbRequestCodeEmail.TabIndex = 35
        Me.tbRequestCodeEmail.Text = "Request Code Via E-Mail..."
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 177)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(352, 31)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "(Must match the name or entity under which you purchased the product in step 1.)"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(25, 130)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 16)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "* Purchase Name:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbPName
        '
        Me.tbPName.Location = New System.Drawing.Point(24, 151)
        Me.tbPName.MaxLength = 100
        Me.tbPName.Name = "tbPName"
        Me.tbPName.Size = New System.Drawing.Size(168, 20)
        Me.tbPName.TabIndex = 20
        Me.tbPName.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 101)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(328, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "(The name to whom the product should be registered to.)"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(25, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "* E-mail:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(25, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 16)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "* Registration Name:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbEmail
        '
        Me.tbEmail.Location = New System.Drawing.Point(24, 239)
        Me.tbEmail.MaxLength = 100
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.Size = New System.Drawing.Size(168, 20)
        Me.tbEmail.TabIndex = 25
        Me.tbEmail.Text = ""
        '
        'tbRName
        '
        Me.tbRName.Location = New System.Drawing.Point(24, 75)
        Me.tbRName.MaxLength = 100
        Me.tbRName.Name = "tbRName"
        Me.tbRName.Size = New System.Drawing.Size(168, 20)
        Me.tbRName.TabIndex = 15
        Me.tbRName.Text = ""
        '
        'tbRequestCode
        '
        Me.tbRequestCode.Enabled = False
        Me.tbRequestCode.Location = New System.Drawing.Point(24, 280)
        Me.tbRequestCode.Name = "tbRequestCode"
        Me.tbRequestCode.Size = New System.Drawing.Size(96, 24)
        Me.tbRequestCode.TabIndex = 30
        Me.tbRequestCode.Text = "Request Code"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(256, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Request Your Registration Key"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.btnRegister)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.tbRegCode)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(384, 318)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Step 3"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 256)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(336, 48)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Note: This code is specific to your hardware configuration.  If you replace parts" & _
        " of your computer, you may need to request another registration key."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Enter Your Registration Key"
        '
        'btnRegister
        '
        Me.btnRegister.Enabled = False
        Me.btnRegister.Location = New System.Drawing.Point(24, 104)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.TabIndex = 45
        Me.btnRegister.Text = "Register"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(25, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Registration Key:"
        '
        'tbRegCode
        '
        Me.tbRegCode.Location = New System.Drawing.Point(24, 75)
        Me.tbRegCode.MaxLength = 12
        Me.tbRegCode.Name = "tbRegCode"
        Me.tbRegCode.Size = New System.Drawing.Size(144, 20)
        Me.tbRegCode.TabIndex = 40
        Me.tbRegCode.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(376, 32)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "To remove the 30-day trial limitation, you must register this product.  You can r" & _
        "egister by following these three easy step!"
        '
        'fRegister
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(410, 448)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Register"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
