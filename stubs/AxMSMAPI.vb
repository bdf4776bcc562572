' Stand-in for the MAPI mail controls (AxMSMAPI.AxMAPISession and AxMAPIMessages), which cannot be
' had here. Sending places the message, with its attachment, as an .eml file in the Outbox folder
' under the working folder, through System.Net.Mail's pickup-directory delivery.
Imports System.Net.Mail

Namespace AxMSMAPI

    ''' <summary>What the designer sets on both controls; neither is seen on the form.</summary>
    Public MustInherit Class MapiControl
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State

        Public Sub New()
            Visible = False
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class AxMAPISession
        Inherits MapiControl

        Private Shared lastId As Integer

        ''' <summary>The session's number while signed on; 0 otherwise.</summary>
        Public Property SessionID As Integer

        Public Sub SignOn()
            lastId += 1
            SessionID = lastId
        End Sub

        Public Sub SignOff()
            SessionID = 0
        End Sub
    End Class

    Public Class AxMAPIMessages
        Inherits MapiControl

        Public Property SessionID As Integer
        Public Property RecipAddress As String = ""
        Public Property AddressResolveUI As Boolean
        Public Property MsgSubject As String = ""
        Public Property MsgNoteText As String = ""
        Public Property AttachmentPathName As String = ""

        ''' <summary>The folder that sent messages are placed in.</summary>
        Public Shared ReadOnly Property Outbox As String
            Get
                Return IO.Path.Combine(Environment.CurrentDirectory, "Outbox")
            End Get
        End Property

        ''' <summary>Starts a new message.</summary>
        Public Sub Compose()
            RecipAddress = ""
            MsgSubject = ""
            MsgNoteText = ""
            AttachmentPathName = ""
        End Sub

        ''' <summary>Throws when the recipient is not a mail address.</summary>
        Public Sub ResolveName()
            Dim a As New MailAddress(RecipAddress)
        End Sub

        Public Sub Send(Optional ByVal vDialog As Object = Nothing)
            If SessionID = 0 Then Throw New InvalidOperationException("Not signed on to a mail session")
            If String.IsNullOrWhiteSpace(RecipAddress) Then Throw New InvalidOperationException("The message has no recipient")
            Using m As New MailMessage("reconciliation@localhost", RecipAddress, MsgSubject, MsgNoteText)
                If AttachmentPathName <> "" Then m.Attachments.Add(New Attachment(AttachmentPathName))
                IO.Directory.CreateDirectory(Outbox)
                Dim c As New SmtpClient("localhost") With {.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, .PickupDirectoryLocation = Outbox}
                c.Send(m)
            End Using
        End Sub
    End Class
End Namespace
