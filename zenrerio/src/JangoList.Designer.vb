Imports jButton.jButton

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JangoList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ScrollBar1 As System.Windows.Forms.VScrollBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PlayButton As jButton.jButton

    Friend WithEvents linkEmptyMessage As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(JangoList))
        Me.ScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.PlayButton = New jButton.jButton
        Me.linkEmptyMessage = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'ScrollBar1
        '
        Me.ScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.ScrollBar1.Location = New System.Drawing.Point(272, 0)
        Me.ScrollBar1.Name = "ScrollBar1"
        Me.ScrollBar1.Size = New System.Drawing.Size(16, 232)
        Me.ScrollBar1.TabIndex = 0
        '
        'PlayButton
        '
        Me.PlayButton.ImageDisabled = CType(resources.GetObject("PlayButton.ImageDisabled"), System.Drawing.Image)
        Me.PlayButton.ImageFlat = CType(resources.GetObject("PlayButton.ImageFlat"), System.Drawing.Image)
        Me.PlayButton.ImagePressed = CType(resources.GetObject("PlayButton.ImagePressed"), System.Drawing.Image)
        Me.PlayButton.ImageRaised = CType(resources.GetObject("PlayButton.ImageRaised"), System.Drawing.Image)
        Me.PlayButton.Location = New System.Drawing.Point(144, 160)
        Me.PlayButton.Name = "PlayButton"
        Me.PlayButton.Size = New System.Drawing.Size(56, 16)
        Me.PlayButton.TabIndex = 1
        '
        'linkEmptyMessage
        '
        Me.linkEmptyMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.linkEmptyMessage.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.linkEmptyMessage.ForeColor = System.Drawing.Color.White
        Me.linkEmptyMessage.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.linkEmptyMessage.LinkArea = New System.Windows.Forms.LinkArea(5, 4)
        Me.linkEmptyMessage.LinkBehavior = System.Windows.Forms.LinkBehavior.AlwaysUnderline
        Me.linkEmptyMessage.LinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.linkEmptyMessage.Location = New System.Drawing.Point(16, 16)
        Me.linkEmptyMessage.Name = "linkEmptyMessage"
        Me.linkEmptyMessage.Size = New System.Drawing.Size(240, 200)
        Me.linkEmptyMessage.TabIndex = 2
        Me.linkEmptyMessage.TabStop = True
        Me.linkEmptyMessage.Text = "This list is empty."
        Me.linkEmptyMessage.Visible = False
        '
        'JangoList
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Controls.Add(Me.linkEmptyMessage)
        Me.Controls.Add(Me.PlayButton)
        Me.Controls.Add(Me.ScrollBar1)
        Me.Name = "JangoList"
        Me.Size = New System.Drawing.Size(288, 232)
        Me.ResumeLayout(False)

    End Sub
End Class
