' The host example, a stand-in for Excel's part in loading the add-in (Excel can't be had here):
'   mono ExcelStandIn.exe SHEET.tsv SELECTION
' fills the sheet from a tab-separated text file, selects SELECTION (e.g. A1:A5), loads PicBBX.dll
' from its own folder, creates the add-in's ThisAddIn with the Application, shows the ribbon's
' buttons, and when that window closes writes the sheet to standard output.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

Module Host

    Private Class RibbonControl
        Implements IRibbonControl
        Public Property Id As String Implements IRibbonControl.Id
    End Class

    <STAThread>
    Sub Main(ByVal args() As String)
        Dim app As New Excel.Application
        Dim sheet As Excel.Worksheet = app.ActiveSheet
        Dim lines() As String = File.ReadAllLines(args(0))
        For r As Integer = 0 To lines.Length - 1
            Dim fields() As String = lines(r).Split(ControlChars.Tab)
            For c As Integer = 0 To fields.Length - 1
                sheet.Range("A1")(r + 1, c + 1).Value = fields(c)
            Next
        Next
        sheet.Range(args(1)).Select()

        Dim addInType As Type = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PicBBX.dll")).GetType("PicBBX.ThisAddIn")
        Dim addIn As IRibbonExtensibility = Activator.CreateInstance(addInType, app)
        Dim ribbon As New Form With {.Text = "Excel", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        For Each button As XElement In XDocument.Parse(addIn.GetCustomUI("Microsoft.Excel.Workbook")).Descendants().Where(Function(x) x.Name.LocalName = "button")
            Dim control As New RibbonControl With {.Id = button.@id}
            Dim callback As MethodInfo = addInType.GetMethod(button.@onAction)
            Dim click As New Button With {.Text = button.@label, .AutoSize = True}
            AddHandler click.Click, Sub() callback.Invoke(addIn, {control})
            buttons.Controls.Add(click)
        Next
        ribbon.Controls.Add(buttons)
        Application.Run(ribbon)

        For Each p In sheet.Values.OrderBy(Function(v) v.Key)
            Console.WriteLine("cell {0}{1}: {2}", Excel.Worksheet.ColumnName(p.Key Mod Excel.Application.ColumnCount + 1), p.Key \ Excel.Application.ColumnCount + 1, p.Value)
        Next
        For Each pic As Excel.Shape In sheet.Shapes
            Console.WriteLine("picture {0}: left {1}, top {2}, width {3}, height {4}, {5}", pic.Name, pic.Left, pic.Top, pic.Width, pic.Height, pic.Placement)
        Next
        For Each h In sheet.RowHeights
            Console.WriteLine("row {0}: height {1}", h.Key, h.Value)
        Next
        For Each w In sheet.ColumnWidths
            Console.WriteLine("column {0}: width {1}", Excel.Worksheet.ColumnName(w.Key), w.Value)
        Next
    End Sub

End Module
