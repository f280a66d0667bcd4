Imports Excel = Microsoft.Office.Interop.Excel

Public Class StartTests
    <Fact>
    Public Sub StartServesTheRibbonAndItsButtonsOpenTheForms()
        ' A plain start shows one message and leaves both gate flags false.
        Dim shown As List(Of String) = Start()
        Assert.Single(shown) ' Picc.dll is missing here
        Assert.Equal({False, False}, Gate())
        Dim ui = XDocument.Parse(Globals.ThisAddIn.GetCustomUI("Microsoft.Excel.Workbook"))
        ' The button ids are read from the ribbon XML in document order, and each id opens its own
        ' form, shown modeless.
        Dim ids = ui.Descendants().Where(Function(x) x.Name.LocalName = "button").Select(Function(b) b.@id).ToList()
        Assert.Equal({"AAA", "bbb", "ccc", "ddd", "eee"}, ids)
        Dim forms() As Form = {Open(Of Form1)("AAA"), Open(Of Form2)("bbb"), Open(Of Form3)("ccc"), Open(Of Form4)("ddd"), Open(Of Form5)("eee")}
        For Each f In forms
            Assert.True(f.Visible)
            Assert.False(f.Modal)
            ' Closing each form keeps later Open calls, which take the last open form of a type,
            ' from finding it.
            f.Close()
        Next
    End Sub
End Class
