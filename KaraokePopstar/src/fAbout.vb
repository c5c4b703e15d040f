''' <summary>
''' Shows the logo painted on the form surface, the version and product labels, and a trial status
''' that a one-shot timer fills in once loading is done.
''' </summary>
Public Class fAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Const SmallLogoFile As String = "sm_karaokepopstar_logo.bmp"
    Private LogoImage As Image
    ''' <summary>
    ''' Becomes True only when the expired-trial link is clicked; RegisterNow exposes it read-only
    ''' so code holding the form can check it after Close.
    ''' </summary>
    Private m_RegisterNow As Boolean = False
    Friend ReadOnly Property RegisterNow() As Boolean
        Get
            Return m_RegisterNow
        End Get
    End Property

    ''' <summary>
    ''' Load starts this timer with a 50 ms interval, which keeps the registration check out of the
    ''' Load handler itself.
    ''' </summary>
    Private WithEvents tmrID As New Timer
    
    ''' <summary>
    ''' Centres the logo horizontally when it is narrower than the form; for example, a width of 384
    ''' and a logo of 200 give (384-200)/2 = 92. Otherwise it is drawn at the left edge, and it sits
    ''' 30 pixels down unless it is at least as tall as the form.
    ''' </summary>
    Private Sub UI_Paint()
        Dim xpos As Integer
        Dim ypos As Integer

        If LogoImage.Size.Width < Me.Width Then
            xpos = (Me.Width - LogoImage.Size.Width) / 2
        Else
            xpos = 0
        End If

        If LogoImage.Size.Height < Me.Height Then
            ypos = 30
        Else
            ypos = 0
        End If
        ' LogoImage must already be set by Load, because every Paint draws it.
        Using g As Graphics = Me.CreateGraphics()
            g.DrawImage(LogoImage, xpos, ypos)
        End Using

    End Sub

    ''' <summary>
    ''' Looks up ImageName in the "Karaoke_Popstar.karaoke" resource set embedded in this form's
    ''' assembly and returns the object as an Image.
    ''' </summary>
    Private Function GetResourceImage(ByVal ImageName As String) As Image
        Dim ass As System.Reflection.Assembly
        Dim rm As System.Resources.ResourceManager
        Dim im As Image

        ass = Me.GetType().Assembly
        rm = New System.Resources.ResourceManager("Karaoke_Popstar.karaoke", ass)
        im = rm.GetObject(ImageName)
        Return im
    End Function

    Private Sub fAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles MyBase.Load

        LogoImage = GetResourceImage("sm_karaokepopstar_logo")
        ' All three parts come from the file version of the executing assembly, so 2.1.304 shows
        ' as "Version 2.1.304".
        Dim Major As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMajorPart
        Dim Minor As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileMinorPart
        Dim Build As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileBuildPart
        Label1.Text = "Version " + Major + "." + Minor + "." + Build + vbLf + vbCr + "Copyright © 2006 Telsario LLC"
        ' The timer tick later replaces this with the same prefix plus the machine ID.
        lblProductID.Text = "Product ID: "
        tmrID.Interval = 50
        tmrID.Enabled = True
    End Sub

    Private Sub fAbout_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
      Handles MyBase.Paint
        UI_Paint()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim psi As New System.Diagnostics.ProcessStartInfo("http://www.singalong-studio.example")
        System.Diagnostics.Process.Start(psi)


    End Sub

    Private Sub tmrID_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles tmrID.Tick
        ' Disabling the timer first makes this handler run only once.
        tmrID.Enabled = False

        Dim mimbari As New Mimbari
        ' A verified key keeps the trial label hidden; the product ID is still filled in below.
        If mimbari.VerifyKeyMatch(mimbari.RetrieveKey()) Then
            lblTrialWarning.Visible = False
        Else
            Dim nDaysRemaining As Integer = mimbari.DaysRemaining
            ' Ten days or fewer turn the text crimson.
            If nDaysRemaining < 11 Then
                lblTrialWarning.ForeColor = Color.Crimson
            End If

            Select Case nDaysRemaining
                Case Is > 0
                    lblTrialWarning.Text = "Remaining Trial Period: " + nDaysRemaining.ToString + " days"
                    lblTrialWarning.Visible = True
                ' For zero or negative days, the link takes the trial label's exact bounds and is
                ' shown in its place.
                Case Else
                    llblWarning.Left = lblTrialWarning.Left
                    llblWarning.Top = lblTrialWarning.Top
                    llblWarning.Width = lblTrialWarning.Width
                    llblWarning.Height = lblTrialWarning.Height
                    lblTrialWarning.Visible = False
                    llblWarning.Visible = True
            End Select

        End If
        lblProductID.Text = "Product ID: " + mimbari.GenerateMachineID
        mimbari = Nothing
    End Sub

    Private Sub llblWarning_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblWarning.LinkClicked
        ' The flag is set before Close so that it already reads True when the dialog returns.
        m_RegisterNow = True
        Me.Close()
    End Sub

End Class
