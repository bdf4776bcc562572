''' <summary>
''' Checks that the main window opens without any message box, with Sum in all three total boxes,
''' empty row counts and six images; ModuleTests then calls two module helpers directly, without
''' opening a window.
''' </summary>
Public Class StartTests
    Inherits UiTest

    <Fact>
    Public Sub MainWindowOpensPastTheExcelVersionCheck()
        Dim f = Open()
        Assert.Empty(Messages)
        Assert.True(f.Visible)
        Assert.Equal("Sum", f.cbxTotal1.Text)
        Assert.Equal("Sum", f.cbxTotal2.Text)
        Assert.Equal("Sum", f.cbxTotal3.Text)
        Assert.Equal("", f.lRows1.Text)
        Assert.Equal("", f.lRows2.Text)
        Assert.Equal("", f.lRows3.Text)
        Assert.Equal(6, f.ImageList1.Images.Count)
    End Sub
End Class

Public Class ModuleTests

    ''' <summary>
    ''' The extension follows the last dot of the name, so "book.v2.xls" splits at its final dot; a
    ''' name that starts with a dot, such as ".cfg", is all name, and the path keeps its trailing
    ''' backslash.
    ''' </summary>
    <Theory>
    <InlineData("C:\data\book.v2.xls", "C:\data\", "book.v2", "xls")>
    <InlineData("book.xls", "", "book", "xls")>
    <InlineData("C:\cfg\.cfg", "C:\cfg\", ".cfg", "")>
    <InlineData("C:\data\noext", "C:\data\", "noext", "")>
    Public Sub ParseFileNameSplitsPathNameAndExtension(ByVal full As String, ByVal p As String, ByVal n As String, ByVal x As String)
        ' The "?" starting values show that every output is overwritten, even when it comes back
        ' empty.
        Dim rp = "?", rn = "?", rx = "?"
        mdlCommon.ParseFileName(full, rp, rn, rx)
        Assert.Equal({p, n, x}, {rp, rn, rx})
    End Sub

    <Fact>
    Public Sub FindStringInListMatchesExactlyOrIgnoringCase()
        Dim cb As New ComboBox()
        cb.Items.AddRange({"Alpha", "beta", "Gamma"})
        Assert.Equal(2, mdlCommon.FindStringInList(cb, "Gamma", False))
        ' True ignores case, so "BETA" finds "beta" at index 1; -1 means no match in either mode.
        Assert.Equal(1, mdlCommon.FindStringInList(cb, "BETA", True))
        Assert.Equal(-1, mdlCommon.FindStringInList(cb, "delta", True))
        Assert.Equal(-1, mdlCommon.FindStringInList(cb, "delta", False))
    End Sub
End Class
