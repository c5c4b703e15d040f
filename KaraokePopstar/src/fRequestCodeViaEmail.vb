Imports vb = Microsoft.VisualBasic
Imports System
Imports System.Web

Public Class fRequestCodeViaEmail

    ''' <summary>
    ''' Must be set before the form loads, since Load copies it into the read-only text box only
    ''' once.
    ''' </summary>
    Private m_MessageBody As String
    Private Sub fRequestCodeViaEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tbMessageBody.Text = m_MessageBody
    End Sub

    Friend Property MessageBody() As String
        Get
            Return m_MessageBody
        End Get
        Set(ByVal Value As String)
            m_MessageBody = Value
        End Set
    End Property

    Private Sub llblEmail_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblEmail.LinkClicked

        Dim sRecipient As String = "mailto:register@songvendor.example"

        ' UrlEncode turns spaces into "+" and reserved characters into lowercase hex, so "Name: A
        ' B" becomes "Name%3a+A+B"; the subject is appended unencoded.
        Dim Body As String = System.Web.HttpUtility.UrlEncode(MessageBody)

        Dim sMessage As String = "?subject=Registration Code Request&body="

        sMessage &= Body

        Try
            System.Windows.Forms.Application.DoEvents()
            ' The mailto URI is handed to the shell; any exception ends in the message box.
            Dim sInfo As New System.Diagnostics.ProcessStartInfo(sRecipient & sMessage)
            System.Diagnostics.Process.Start(sInfo)
        Catch ex As Exception
            MsgBox("An error has occured.  Please e-mail support@songvendor.example.", MsgBoxStyle.Exclamation)
        End Try

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copies the text box, which holds the MessageBody text because it is read-only.
        Clipboard.SetDataObject(tbMessageBody.Text)
    End Sub

End Class
