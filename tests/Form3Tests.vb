Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Each name is written at the top of its own two-row block, row 2i+1 merged with 2i+2, so "a",
''' "x", "b" fill A1:A2, A3:A4 and A5:A6.
''' </summary>
Public Class Form3Tests
    ' Names in A1:A6, merged two rows a name.
    Private Shared Function MergedNames(ByVal ParamArray names() As String) As Excel.Worksheet
        Dim sheet = NewSheet("A1")
        For i As Integer = 0 To names.Length - 1
            sheet.Range("A" & (2 * i + 1)).Value = names(i)
            sheet.Range("A" & (2 * i + 1) & ":A" & (2 * i + 2)).Merge()
        Next
        Return sheet
    End Function

    <Fact>
    Public Sub PicturesForMergedNamesFillTheirBlocks()
        ' The gate is passed first, since the trial tests show a gated Button2 refusing or doing
        ' nothing.
        StartBehindGate()
        ' Pixel sizes are 40x30, 20x40 and 10x10; no picture is named x, and c.png matches no name
        ' on the sheet.
        Dim folder As String = Pictures("a.jpg", 40, 30, "b.jpg", 20, 40, "c.png", 10, 10)
        Dim sheet = MergedNames("a", "x", "b")
        sheet.Range("A1:A6").Select()
        Dim f As Form3 = Open(Of Form3)("ccc")
        f.RadioButton2.Checked = True
        Dim shown = Answering(folder, Sub() f.Button2.PerformClick())
        Assert.Contains("x.jpg", Assert.Single(shown)) ' the name with no file
        Assert.False(f.Visible)
        ' Shapes take their cell's name in block order, and the block with no file leaves a gap
        ' instead of moving b up.
        Assert.Equal({"a", "b"}, {sheet.Shapes(1).Name, sheet.Shapes(2).Name})
        ' As tall as the two rows (27), as wide as the ratio gives (36 and 13.5), less 1.
        Dim a As Excel.Shape = sheet.Shapes(1), b As Excel.Shape = sheet.Shapes(2)
        Assert.Equal({55.03, 0, 35, 27}, {a.Left, a.Top, a.Width, a.Height})
        ' b's top, 54, is row 5's top: four rows of 13.5 points lie above it.
        Assert.Equal({55.03, 54, 12.5, 27}, {b.Left, b.Top, b.Width, b.Height})
        Assert.Equal(Excel.XlPlacement.xlMoveAndSize, a.Placement)
        Assert.Equal(2.62, sheet.Range("B1").ColumnWidth) ' the last picture's width, 13.5 points, plus 1

        sheet = MergedNames("a")
        sheet.Range("A1:A2").Select()
        f = Open(Of Form3)("ccc")
        f.RadioButton2.Checked = True
        ' RadioButton4 insets the picture: it sits 1 point down and is 25 tall instead of 27,
        ' while its width stays 35.
        f.RadioButton4.Checked = True
        Assert.Empty(Answering(folder, Sub() f.Button2.PerformClick()))
        a = sheet.Shapes(1)
        Assert.Equal({55.03, 1, 35, 25}, {a.Left, a.Top, a.Width, a.Height})

        ' Two columns to the right: that column is widened (36 points), not the next one.
        sheet = MergedNames("a")
        sheet.Range("A1:A2").Select()
        f = Open(Of Form3)("ccc")
        f.RadioButton2.Checked = True
        f.ComboBox1.Text = "2"
        Answering(folder, Sub() f.Button2.PerformClick())
        Assert.Equal(109.06, sheet.Shapes(1).Left, 2)
        Assert.Equal({8.38, 6.38}, {sheet.Range("B1").ColumnWidth, sheet.Range("C1").ColumnWidth})
    End Sub

    <Fact>
    Public Sub MergedNamesImportIsRefused()
        StartBehindGate()
        Dim sheet = MergedNames("a", "b")
        Dim f As Form3 = Open(Of Form3)("ccc")
        f.RadioButton2.Checked = True
        ' Each selection is refused before any folder is asked for: A1:B2 spans two columns, A7:A8
        ' lies below the names and A:A is a whole column.
        For Each selection As String In {"A1:B2", "A7:A8", "A:A"}
            sheet.Range(selection).Select()
            Assert.Single(Answering("/tmp" & vbLf, Sub() f.Button2.PerformClick()))
            Assert.Equal("/tmp", Console.In.ReadLine()) ' no folder was asked for
        Next
        sheet.Range("A1:A4").Select()
        ' A valid selection on a protected sheet is refused too, with one message and no shape.
        sheet.Protect()
        Assert.Single(Answering("/tmp" & vbLf, Sub() f.Button2.PerformClick()))
        Assert.Equal(0, sheet.Shapes.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ChosenFilesFillTheMergedBlocksDown()
        StartBehindGate()
        Dim folder As String = Pictures("a.jpg", 40, 30, "b.png", 20, 40)
        Dim sheet = MergedNames("", "", "")
        sheet.Range("A3").Select()
        Dim f As Form3 = Open(Of Form3)("ccc")
        ' An empty console answer cancels the file dialog: no message, no shape, and the form
        ' stays open for another try.
        Assert.Empty(Answering("", Sub() f.Button2.PerformClick())) ' cancelled
        Assert.Equal(0, sheet.Shapes.Count)
        Assert.True(f.Visible)

        Answering(folder & "/a.jpg" & vbLf & folder & "/b.png" & vbLf, Sub() f.Button2.PerformClick())
        ' The chosen file names, without extension, are written from the selected block downward,
        ' one block each, and A1 above the selection stays empty.
        Assert.Equal({"", "a", "b"}, {sheet.Range("A1").Text, sheet.Range("A3").Text, sheet.Range("A5").Text})
        Assert.Equal({"a", "b"}, {sheet.Shapes(1).Name, sheet.Shapes(2).Name})
        Dim b As Excel.Shape = sheet.Shapes(2)
        Assert.Equal({55.03, 54, 12.5, 27}, {b.Left, b.Top, b.Width, b.Height})
        Assert.False(f.Visible)
        Assert.True(App.DisplayAlerts)

        f = Open(Of Form3)("ccc")
        ' Button3 alone hides a freshly opened form.
        f.Button3.PerformClick()
        Assert.False(f.Visible)
    End Sub
End Class
