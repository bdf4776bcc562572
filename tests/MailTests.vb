Imports NPOI.SS.UserModel

''' <summary>E-mail of a pane's sheet through frmEMail and the mail stand-in's Outbox.</summary>
Public Class MailTests
    Inherits UiTest

    Private ReadOnly f As frmMain

    Public Sub New()
        f = Open()
        Fill(f.AxSpreadsheet1, "keys1.xml")
        ' Row 3 (B2) is hidden in every mail test, so the attachment can be checked for the hidden
        ' row.
        f.AxSpreadsheet1.ActiveSheet.Rows(3).Hidden = True
    End Sub

    ''' <summary>
    ''' Builds an answer for frmEMail that fills in the recipient, subject and body, then presses
    ''' the named button.
    ''' </summary>
    Private Shared Function Compose(ByVal [to] As String, ByVal subject As String, ByVal body As String, ByVal button As String) As Action(Of Form)
        Return Sub(d)
                   Dim m = CType(d, frmEMail)
                   m.eTo.Text = [to]
                   m.eSubj.Text = subject
                   m.eBody.Text = body
                   Press(button)(d)
               End Sub
    End Function

    Private ReadOnly Property Sent As String()
        Get
            Dim box = IO.Path.Combine(Work, "Outbox")
            ' Gives an empty array when no mail has been written, so Assert.Empty also works
            ' before the Outbox folder exists.
            Return If(IO.Directory.Exists(box), IO.Directory.GetFiles(box, "*.eml"), {})
        End Get
    End Property

    <Fact>
    Public Sub MailPlacesTheSheetWithItsHiddenRowsInTheOutbox()
        Run(Sub() f.bMail1.PerformClick(), Compose("ann@example.com", "Keys", "", "OK"), Press("OK"))
        Assert.Equal("The message was placed in the default mail client 'Outbox' folder", Messages.Single())
        Dim eml = IO.File.ReadAllText(Sent.Single())
        Assert.Contains("To: ann@example.com", eml)
        Assert.Contains("Subject: Keys", eml)
        ' The body and the attachment are the two parts after the headers.
        Dim boundary = eml.Substring(eml.IndexOf("boundary=") + 9).Split({vbCr, vbLf, ";"}, StringSplitOptions.None)(0).Trim(""""c)
        Dim parts = eml.Split({"--" & boundary}, StringSplitOptions.None)
        ' An empty body is sent as a single space.
        Assert.Equal(" ", BodyOf(parts(1)))
        Dim attachment = Convert.FromBase64String(String.Concat(BodyOf(parts(2)).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)))
        Dim sh = WorkbookFactory.Create(New IO.MemoryStream(attachment)).GetSheetAt(0)
        Assert.Equal("Keys", sh.SheetName)
        Assert.Equal("B2", sh.GetRow(2).GetCell(0).StringCellValue)
        ' The attached workbook keeps the hidden row at zero height, unlike the row below it.
        Assert.True(sh.GetRow(2).ZeroHeight)
        Assert.False(sh.GetRow(3).ZeroHeight)
    End Sub

    Private Shared Function BodyOf(ByVal part As String) As String
        ' A part's headers end at its first blank line; the + 4 skips the CRLFCRLF.
        Dim i = part.IndexOf(vbCrLf & vbCrLf)
        Return part.Substring(i + 4).TrimEnd(vbCr(0), vbLf(0))
    End Function

    <Fact>
    Public Sub MailWithoutAddressSaysSoAndSendsNothing()
        Run(Sub() f.bMail1.PerformClick(), Compose("", "Keys", "x", "OK"), Press("OK"))
        Assert.Equal("The message has no recipient", Messages.Single())
        Assert.Empty(Sent)
    End Sub

    <Fact>
    Public Sub CancelSendsNothing()
        Run(Sub() f.bMail1.PerformClick(), Compose("ann@example.com", "Keys", "x", "Cancel"))
        Assert.Empty(Messages)
        Assert.Empty(Sent)
    End Sub
End Class
