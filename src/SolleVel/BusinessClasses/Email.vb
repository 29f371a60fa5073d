Imports System.Net.Mail
Namespace SolleVel.BusinessClasses
''' <summary>
''' Sends mail through System.Net.Mail with the mail settings of Web.config.
''' </summary>
Public Class Email

    ''' <summary>
    ''' Recipients may be separated by commas. A failure is thrown to the caller.
    ''' </summary>
    Public Sub SendSMTPMail(ByVal emailFrom As String, ByVal emailTo As String, ByVal emailCC As String, ByVal emailSubject As String, ByVal emailBody As String)
        Using message As New MailMessage(emailFrom, emailTo.Replace(";", ","), emailSubject, emailBody)
            If Not String.IsNullOrEmpty(emailCC) Then
                message.CC.Add(emailCC.Replace(";", ","))
            End If
            Dim client As New SmtpClient
            ' Mono's SmtpClient ignores the configured delivery method, so it is applied here.
            Dim settings As System.Net.Configuration.SmtpSection = ConfigurationManager.GetSection("system.net/mailSettings/smtp")
            client.DeliveryMethod = settings.DeliveryMethod
            client.PickupDirectoryLocation = settings.SpecifiedPickupDirectory.PickupDirectoryLocation
            client.Send(message)
        End Using
    End Sub

End Class
End Namespace
