Imports System.Management
Imports System.Security.Cryptography
Imports System.Web

''' <summary>
''' Registration dialog whose event handlers only forward to the UI_ routines; text-change handlers
''' decide which buttons are usable, and all machine ID and key work goes through the one cMim
''' instance.
''' </summary>
Public Class fRegister

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set to True only in UI_Register after a key matches and is stored; closing with the Close
    ''' button or Escape leaves it False, so the caller can read KeyAccepted after the dialog closes
    ''' to learn the outcome.
    ''' </summary>
    Dim m_KeyAccepted As Boolean = False
    ''' <summary>
    ''' One instance supplies the machine ID sent in step 2 and also verifies and stores the key
    ''' entered in step 3.
    ''' </summary>
    Dim cMim As New Mimbari

    Friend ReadOnly Property KeyAccepted() As Boolean
        Get
            Return m_KeyAccepted
        End Get
    End Property

    Private Sub UI_Purchase()

        ' Nothing is opened unless the user presses OK; Cancel returns without touching the
        ' browser.
        If MsgBox("Press OK to visit the Karaoke Popstar purchase page. This action requires an Internet connection.", MsgBoxStyle.OKCancel Or MsgBoxStyle.Information, _
            "Purchase Karaoke Popstar") = MsgBoxResult.Ok Then

            Try
                'Establish URL package, then try to access online purchasing page
                System.Windows.Forms.Application.DoEvents()
                ' Process.Start hands the URL to the shell's registered handler; if none is
                ' registered it throws, and the Catch shows the address to visit by hand.
                Dim cPackage As New ProcessStartInfo("http://www.songvendor.example/purchase.asp")
                Process.Start(cPackage)

            Catch ex As Exception
                'An error occured trying to access the main Karaoke Popstar website
                '(Not all users/computers will have a default method assigned for the HTTP type.)
                MsgBox("Unable to access the online purchase page.  Please visit " & _
                  "www.songvendor.example for purchasing information.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            End Try

        End If

    End Sub

    Private Sub UI_RequestCode()

        If MsgBox("Press OK to submit this information to Karaoke Popstar's registration team. This action requires an Internet connection.", MsgBoxStyle.OKCancel Or MsgBoxStyle.Information, _
                       "Purchase Karaoke Popstar") = MsgBoxResult.Ok Then

            ' Each value is URL-encoded so spaces, ampersands or equals signs cannot break the
            ' query string; for example "Smith & Sons" becomes "Smith+%26+Sons" instead of
            ' splitting pname at the ampersand.
            Dim sID As String = System.Web.HttpUtility.UrlEncode(cMim.GenerateMachineID)
            Dim sRName As String = System.Web.HttpUtility.UrlEncode(tbRName.Text)
            Dim sPName As String = System.Web.HttpUtility.UrlEncode(tbPName.Text)
            Dim sEmail As String = System.Web.HttpUtility.UrlEncode(tbEmail.Text)

            ' The machine ID is sent as the productid parameter, after the two names and the
            ' e-mail.
            Dim sURL As String = "http://www.songvendor.example/register.asp?rname=" & sRName & "&pname=" & sPName & "&email=" & sEmail & "&productid=" & sID

            Try
                'Establish URL package, then try to access online registration page
                System.Windows.Forms.Application.DoEvents()
                Dim cPackage As New ProcessStartInfo(sURL)
                ' This only opens the page in the browser; the code gets no response or key back,
                ' so the user must still type the key in step 3.
                Process.Start(cPackage)

            Catch ex As Exception
                'An error occured trying to access the main Karaoke Popstar website
                '(Not all users/computers will have a default method assigned for the HTTP type.)
                MsgBox("Unable to access the online registration site. Please verify your Internet connection and try again.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            End Try

        End If

    End Sub

    Private Sub UI_RequestCodeViaEmail()
        ' The same values as UI_RequestCode, left unencoded because they go into a plain-text
        ' message body, not a URL.
        Dim sID As String = cMim.GenerateMachineID
        Dim sRName As String = tbRName.Text
        Dim sPName As String = tbPName.Text
        Dim sEmail As String = tbEmail.Text

        Dim fReg As New Karaoke_Popstar.fRequestCodeViaEmail
        ' Fields are joined with CR LF line breaks, one field per line.
        fReg.MessageBody = "Registered Name: " & sRName & vbCr & vbLf & "Purchase Name: " & sPName & vbCr & vbLf & _
          "E-Mail: " & sEmail & vbCr & vbLf & "Product ID: " & sID
        ' Shown modally with this form as owner, so this dialog is blocked until the e-mail form
        ' closes.
        fReg.ShowDialog(Me)
    End Sub

    Private Sub UI_EmailToSupport()

        'Attempt to use default mail program to generate a message
        'to support
        Try
            'Establish URL package to create a new mail message
            System.Windows.Forms.Application.DoEvents()
            ' A mailto: URI opens the default mail client with a new message to support; a missing
            ' handler is caught as in UI_Purchase.
            Dim cPackage As New ProcessStartInfo("mailto:support@songvendor.example")
            Process.Start(cPackage)

        Catch ex As Exception
            'An error occured trying to mailto
            MsgBox("An error has occured.  Please e-mail support@songvendor.example.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub UI_Register()

        ' A failed match stores nothing, leaves m_KeyAccepted False and keeps the form open so the
        ' user can correct the key and retry.
        If cMim.VerifyKeyMatch(tbRegCode.Text) Then

            'Store the key
            cMim.StoreKey()

            'Flush out values/close the form if everything was successful
            m_KeyAccepted = True
            MsgBox("Your registration key has been accepted!", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Registration Code Validation")
            ' Closing comes after the flag is set, so KeyAccepted already reads True when the
            ' caller resumes.
            Me.Close()
        Else
            'Error box to state that the registration key is not valid
            MsgBox("This registration key is not valid. Please verify the key and try again.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, _
              "Registration Code Validation")
        End If

    End Sub

    Private Sub EnableDisableRequestButtons()
        Dim bFlag As Boolean
        ' Both request buttons enable only when all three fields hold at least one character, even
        ' a space; for example RName "Ann", PName "" and Email "a@b" give False.
        bFlag = tbRName.Text.Length > 0 And tbPName.Text.Length > 0 And tbEmail.Text.Length > 0
        tbRequestCode.Enabled = bFlag
        tbRequestCodeEmail.Enabled = bFlag
    End Sub

    Private Sub EnableDisableRegisterButton()
        ' Any non-empty text enables Register; tbRegCode allows at most 12 characters, and judging
        ' the key is left to VerifyKeyMatch.
        btnRegister.Enabled = tbRegCode.Text.Length > 0
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        UI_Purchase()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        UI_EmailToSupport()
    End Sub

    ''' <summary>
    ''' Each of the three fields re-runs the shared rule on every change; the buttons start disabled
    ''' in the designer, so typing is what enables them.
    ''' </summary>
    Private Sub tbRName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRName.TextChanged
        EnableDisableRequestButtons()
    End Sub

    Private Sub tbPName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPName.TextChanged
        EnableDisableRequestButtons()
    End Sub

    Private Sub tbEmail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbEmail.TextChanged
        EnableDisableRequestButtons()
    End Sub

    Private Sub tbRegCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRegCode.TextChanged
        EnableDisableRegisterButton()
    End Sub

    Private Sub tbRequestCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRequestCode.Click
        UI_RequestCode()
    End Sub

    Private Sub tbRequestCodeEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbRequestCodeEmail.Click
        UI_RequestCodeViaEmail()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        UI_Register()
    End Sub
End Class
