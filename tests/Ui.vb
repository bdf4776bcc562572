Imports System.Reflection

''' <summary>
''' Opens the program's main window as the program does (its default instance) in a fresh working
''' folder, and answers the message boxes and dialogs that open while a step runs.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly Work As String = IO.Path.Combine(IO.Path.GetTempPath(), "rec-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly home As String = Environment.CurrentDirectory

    Protected Sub New()
        IO.Directory.CreateDirectory(Work)
        Environment.CurrentDirectory = Work
    End Sub

    Protected ReadOnly Property Main As frmMain
        Get
            Return Global.Reconciliation.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' Shows the main window, which runs its Load. Its open-file dialog starts in the working folder,
    ''' not in the folder that Mono's dialog settings remember, which may be gone.
    ''' </summary>
    Protected Function Open() As frmMain
        Run(Sub() Main.Show())
        Main.dlgOpenXLS.InitialDirectory = Work
        Return Main
    End Function

    ''' <summary>The path of a file in the tests' data folder.</summary>
    Protected Shared Function Data(ByVal name As String) As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(UiTest).Assembly.Location), "data", name)
    End Function

    ''' <summary>
    ''' Runs act; each modal form that opens meanwhile is given to the next answer in turn, and the
    ''' text of each message box is kept in Messages. A form with no answer left is cancelled.
    ''' </summary>
    Protected Sub Run(ByVal act As Action, ByVal ParamArray answers() As Action(Of Form))
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   If Not f.Modal OrElse seen.Contains(f) OrElse Not f.Visible Then Continue For
                                   seen.Add(f)
                                   Dim fi = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   If fi IsNot Nothing Then Messages.Add(CStr(fi.GetValue(f)))
                                   If queue.Count > 0 Then queue.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
                               Next
                           End Sub
        t.Start()
        Try
            act()
            Application.DoEvents()
        Finally
            t.Stop()
            t.Dispose()
        End Try
    End Sub

    ''' <summary>Loads a workbook of the tests' data into a pane as the program does: as its XMLURL.</summary>
    Protected Shared Sub Fill(ByVal pane As AxOWC11.AxSpreadsheet, ByVal name As String)
        pane.XMLURL = "file:" & Data(name)
    End Sub

    ''' <summary>A key pressed and released in a control, as the user types it.</summary>
    Protected Shared Sub Key(ByVal c As Control, ByVal k As Keys)
        Dim e As New KeyEventArgs(k)
        For Each m In {"OnKeyDown", "OnKeyUp"}
            c.GetType().GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
        Next
    End Sub

    ''' <summary>An answer to the open-file dialog: types the file name and presses Open.</summary>
    Protected Shared Function Choose(ByVal file As String) As Action(Of Form)
        Return Sub(f)
                   AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = file
                   Press("Open")(f)
               End Sub
    End Function

    Private Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y In AllControls(x)
                Yield y
            Next
        Next
    End Function

    ''' <summary>An answer that presses the button with this text.</summary>
    Protected Shared Function Press(ByVal text As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.Reconciliation.My.MyProject.Forms.frmFind = Nothing
        Global.Reconciliation.My.MyProject.Forms.frmMain = Nothing
        Environment.CurrentDirectory = home
        Try
            IO.Directory.Delete(Work, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
