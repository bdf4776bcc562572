Public Class frmFind

    ''' <summary>
    ''' Set by frmMain before Show: the spreadsheet to search, the form that opened the dialog and
    ''' the active cell's value.
    ''' </summary>
    Public xlo As AxOWC11.AxSpreadsheet
    Public oSource As Form
    Public What As Object

    Private Sub frmFind_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tWhat.Text = IIf(What Is Nothing, "", What)
    End Sub

    Private Sub bFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bFindNext.Click
        ' The match becomes the selection; a value that is not found is reported.
        If Not mdlCommon.FindValueEmbedded(xlo, tWhat.Text, flIgnoreCase.Checked, flPartial.Checked) Then
            MsgBox("'" & tWhat.Text & "' was not found")
        End If
    End Sub

    Private Sub bClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub
End Class
