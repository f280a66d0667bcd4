Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form1Tests
    Private Shared Function Picture(ByVal sheet As Excel.Worksheet, ByVal i As Integer) As Double()
        ' Shapes counts from 1, so i is 1 for the first picture added.
        Dim pic As Excel.Shape = sheet.Shapes(i)
        ' The order matches the expected arrays: left, top, width, height, all in points.
        Return {pic.Left, pic.Top, pic.Width, pic.Height}
    End Function

    <Fact>
    Public Sub SettingsFollowTheOptions()
        Start()
        NewSheet("C2:C5")
        Dim f As Form1 = Open(Of Form1)("AAA")
        Assert.Equal("1", f.Combo1.Text)
        Assert.NotEmpty(f.ToolTip1.GetToolTip(f.Command2))
        ' Both commands stay disabled until pictures have been chosen.
        Assert.False(f.Command2.Enabled Or f.Command3.Enabled)

        f.Option5.Checked = True
        ' The direction follows the selection's shape: the single column C2:C5 gives ZhongXiang
        ' here, and the wider A1:D2 further down gives HengXiang.
        Assert.True(f.ZhongXiang.Checked)
        Assert.False(f.HengXiang.Enabled Or f.ZhongXiang.Enabled Or f.Zimulu.Enabled Or f.NoZimulu.Enabled Or f.Option1.Enabled Or f.Option2.Enabled Or f.Option3.Enabled)
        f.Option4.Checked = True
        Assert.True(f.HengXiang.Enabled And f.ZhongXiang.Enabled And f.Zimulu.Enabled And f.NoZimulu.Enabled And f.Option1.Enabled And f.Option2.Enabled And f.Option3.Enabled)

        Dim shown = Answering("", Sub() f.HengXiang.Checked = True)
        Assert.Contains("16381", Assert.Single(shown)) ' 16384 columns less the active cell's column 3
        ' Choosing HengXiang fills only the width (50) and disables the height while suo is
        ' checked; unchecking suo enables the height again.
        Assert.Equal({"50", ""}, {f.PicWidth.Text, f.PicHeight.Text})
        Assert.Equal({True, False}, {f.PicWidth.Enabled, f.PicHeight.Enabled})
        Assert.Equal("图片排列在名称下第几行", f.Label3.Text)
        f.suo.Checked = False
        Assert.True(f.PicHeight.Enabled)
        f.suo.Checked = True
        Assert.False(f.PicHeight.Enabled)

        ' ZhongXiang swaps which box holds 50 and which one is enabled.
        f.ZhongXiang.Checked = True
        Assert.Equal({"", "50"}, {f.PicWidth.Text, f.PicHeight.Text})
        Assert.Equal({False, True}, {f.PicWidth.Enabled, f.PicHeight.Enabled})
        Assert.Equal("图片排列在名称后第几列", f.Label3.Text)

        NewSheet("A1:D2")
        Assert.Empty(Answering("", Sub() f.Option5.Checked = True))
        Assert.True(f.HengXiang.Checked)
        f.Button2.PerformClick()
        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub ChosenFilesAreWrittenDownOrAlongTheSelection()
        Start()
        Dim folder As String = Pictures("a.jpg", 40, 30, "b.jpg", 20, 40)
        Dim files As String = folder & "/a.jpg" & vbLf & folder & "/b.jpg" & vbLf & vbLf
        Dim sheet = NewSheet("B2:B9")
        Dim f As Form1 = Open(Of Form1)("AAA")
        Answering(files, Sub() f.Button1.PerformClick())
        ' Paths go one per cell down from B2, so with two files the third cell stays empty and the
        ' selection shrinks to the two cells written.
        Assert.Equal({folder & "/a.jpg", folder & "/b.jpg", ""}, {sheet.Range("B2").Text, sheet.Range("B3").Text, sheet.Range("B4").Text})
        Assert.Equal("$B$2:$B$3", App.Selection.Address)
        ' TextBox1 keeps the folder with a trailing slash.
        Assert.Equal(folder & "/", f.TextBox1.Text)
        Assert.Contains("2", f.Text)
        Assert.True(f.Command2.Enabled And f.Command3.Enabled)
        f.Close()

        sheet = NewSheet("C1:F3")
        f = Open(Of Form1)("AAA")
        Answering(files, Sub() f.HengXiang.Checked = True)
        Answering(files, Sub() f.Button1.PerformClick())
        ' With HengXiang the paths go along the row instead: C1 and D1 are filled, and C2 stays
        ' empty.
        Assert.Equal({folder & "/a.jpg", folder & "/b.jpg", ""}, {sheet.Range("C1").Text, sheet.Range("D1").Text, sheet.Range("C2").Text})
        Assert.Equal("$C$1:$D$1", App.Selection.Address)
        f.Close()
    End Sub

    <Fact>
    Public Sub SubfoldersAreSearchedForTheChosenFormat()
        Start()
        Dim folder As String = Pictures("a.jpg", 40, 30, "sub/deeper/c.jpg", 30, 60, "E.JPG", 10, 10, "d.png", 10, 10)
        Dim sheet = NewSheet("A1")
        Dim f As Form1 = Open(Of Form1)("AAA")
        f.Zimulu.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        ' The values are sorted before comparing, so the test holds whichever order the folder
        ' search yields the files in.
        Assert.Equal({folder & "/a.jpg", folder & "/sub/deeper/c.jpg"}, {sheet.Range("A1").Text, sheet.Range("A2").Text}.OrderBy(Function(t) t))
        Assert.Equal("", sheet.Range("A3").Text) ' E.JPG: the extension is compared case-sensitively
        Assert.Equal(folder & "/", f.TextBox1.Text)
        Assert.True(f.Command2.Enabled)
        f.Close()

        sheet = NewSheet("A1")
        f = Open(Of Form1)("AAA")
        f.Zimulu.Checked = True
        f.JPEG.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        ' With JPEG checked the search finds nothing: the title starts with Sorry and the sheet
        ' stays empty.
        Assert.StartsWith("Sorry", f.Text)
        Assert.Equal("请检查图片格式是否设置正确", f.TextBox1.Text)
        Assert.False(f.Command2.Enabled Or f.Command3.Enabled)
        Assert.Equal("", sheet.Range("A1").Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ImportPlacesSizesAndNamesThePictures()
        StartBehindGate()
        Dim folder As String = Pictures("a.jpg", 40, 30, "sub/c.jpg", 30, 60)
        Dim sheet = NewSheet("A1")
        Dim f As Form1 = Open(Of Form1)("AAA")
        f.Zimulu.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        f.Command2.PerformClick()
        Assert.False(f.Visible)
        Assert.Equal(2, sheet.Shapes.Count)
        ' The two pictures may be added in either order, so first is the index of the one named a,
        ' and 3 - first is the index of the other.
        Dim first As Integer = If(sheet.Shapes(1).Name = "a", 1, 2)
        Assert.Equal({"a", "c"}, {sheet.Shapes(first).Name, sheet.Shapes(3 - first).Name})
        Assert.Equal({"a", "c"}, {sheet.Range("A1").Text, sheet.Range("A2").Text}.OrderBy(Function(t) t))
        ' Height 50 drives the size; the width keeps the image's ratio: 50 / (30 / 40) = 67 and 50 / (60 / 30) = 25.
        Assert.Equal({54.03, 50 * (first - 1), 67, 50}, Picture(sheet, first), New RoundedComparer)
        Assert.Equal({54.03, 50 * (2 - first), 25, 50}, Picture(sheet, 3 - first), New RoundedComparer)
        Assert.Equal({50.0, 50.0}, {sheet.Range("A1").RowHeight, sheet.Range("A2").RowHeight})
        Assert.Equal(10.5, sheet.Range("B1").ColumnWidth) ' widest picture 67 points
        ' The stub's shapes start as xlMoveAndSize, so this check passes even if nothing sets the
        ' placement; the xlMove check further down is the one that shows a change.
        Assert.Equal(Excel.XlPlacement.xlMoveAndSize, sheet.Shapes(1).Placement)

        sheet = NewSheet("A1:D1")
        f = Open(Of Form1)("AAA")
        Answering("", Sub() f.HengXiang.Checked = True)
        f.DX.Checked = False
        f.Option2.Checked = True
        Answering(folder & "/a.jpg" & vbLf & folder & "/sub/c.jpg" & vbLf, Sub() f.Button1.PerformClick())
        f.Command2.PerformClick()
        Assert.Equal({"a.jpg", "c.jpg"}, {sheet.Range("A1").Text, sheet.Range("B1").Text})
        ' Width 50 drives the size, less 2 and inset 1 point: heights 50 / (40 / 30) = 38 and 100.
        Assert.Equal({1, 14.5, 48, 36}, Picture(sheet, 1), New RoundedComparer)
        Assert.Equal({52.75, 14.5, 48, 98}, Picture(sheet, 2), New RoundedComparer)
        Assert.Equal(8.0, sheet.Range("A1").ColumnWidth)
        Assert.Equal(100.0, sheet.Range("A2").RowHeight)
        Assert.Equal(Excel.XlPlacement.xlMove, sheet.Shapes(2).Placement)
    End Sub

    <Fact>
    Public Sub MissingSizeIsAskedFor()
        StartBehindGate()
        Dim folder As String = Pictures("a.jpg", 40, 30)
        Dim sheet = NewSheet("A1:C1")
        Dim f As Form1 = Open(Of Form1)("AAA")
        Answering("", Sub() f.HengXiang.Checked = True)
        Answering(folder & "/a.jpg" & vbLf, Sub() f.Button1.PerformClick())
        f.PicWidth.Text = ""
        ' An empty width along a row gives exactly one message and no picture.
        Assert.Single(Answering("", Sub() f.Command2.PerformClick()))
        Assert.Equal(0, sheet.Shapes.Count)
        f.Close()

        ' Down a column with the ratio locked, the height is the size asked for.
        sheet = NewSheet("A1:A3")
        f = Open(Of Form1)("AAA")
        Answering(folder & "/a.jpg" & vbLf, Sub() f.Button1.PerformClick())
        f.PicHeight.Text = ""
        ' An empty height down a column is handled the same way.
        Assert.Single(Answering("", Sub() f.Command2.PerformClick()))
        Assert.Equal(0, sheet.Shapes.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ImportWithNoPictureOrABrokenOneGivesExcelBack()
        StartBehindGate()
        Dim folder As String = Pictures("a.jpg", 40, 30)
        File.WriteAllText(folder & "/broken.jpg", "not a picture")
        Dim sheet = NewSheet("A1:A3")
        Dim f As Form1 = Open(Of Form1)("AAA")
        Answering(folder & "/a.jpg" & vbLf, Sub() f.Button1.PerformClick())
        File.Delete(folder & "/a.jpg") ' the chosen file is gone: no cell names an existing file
        ' With nothing to import, the form still closes.
        f.Command2.PerformClick()
        Assert.Equal(0, sheet.Shapes.Count)
        Assert.False(f.Visible)

        f = Open(Of Form1)("AAA")
        Answering(folder & "/broken.jpg" & vbLf, Sub() f.Button1.PerformClick())
        ' The text file makes System.Drawing.Image.FromFile throw inside the stub's AddPicture;
        ' the checks that follow show ScreenUpdating, Calculation and StatusBar are put back even
        ' when the import fails.
        Assert.ThrowsAny(Of Exception)(Sub() f.Command2.PerformClick())
        Assert.True(App.ScreenUpdating)
        Assert.Equal(Excel.XlCalculation.xlCalculationAutomatic, App.Calculation)
        Assert.Equal("", App.StatusBar)
        f.Close()
    End Sub

    <Fact>
    Public Sub PicturesAreFoundForExistingNames()
        StartBehindGate()
        Dim folder As String = Pictures("a.jpg", 40, 30, "b.jpg", 20, 40)
        ' The names a, x and b sit in A1:A3, and only a and b have pictures in the folder.
        Dim sheet = NewSheet("A1:A3", "a", "x", "b")
        Dim f As Form1 = Open(Of Form1)("AAA")
        f.Option5.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        Assert.Equal(folder & "/", f.TextBox1.Text)

        sheet.Range("A1:B3").Select()
        Assert.Single(Answering("", Sub() f.Command2.PerformClick())) ' more than one row and column
        App.Columns(1).Select()
        Assert.Single(Answering("", Sub() f.Command2.PerformClick())) ' a whole column
        sheet.Range("C1:C3").Select()
        Assert.Empty(Answering("", Sub() f.Command2.PerformClick())) ' no names
        Assert.Equal(0, sheet.Shapes.Count)

        sheet.Range("A1:A3").Select()
        f.Command2.PerformClick()
        ' Only the two names that have files get pictures, each named after its name, in the order
        ' of their cells.
        Assert.Equal({"a", "b"}, {sheet.Shapes(1).Name, sheet.Shapes(2).Name})
        Assert.Equal({54.03, 0, 66.67, 50}, Picture(sheet, 1), New RoundedComparer)
        ' Top 100: under the stub's Top, row 3 starts at the heights of rows 1 and 2 added
        ' together.
        Assert.Equal({54.03, 100, 25, 50}, Picture(sheet, 2), New RoundedComparer)
        Assert.Equal(10.5, sheet.Range("B1").ColumnWidth)
        Assert.False(f.Visible)

        ' Along a row with the ratio locked, the width drives the size: heights 50 / (40 / 30) = 37.5 and 100.
        sheet = NewSheet("A1:C1", "a", "b", "x")
        f = Open(Of Form1)("AAA")
        f.Option5.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        f.PicWidth.Text = ""
        ' An empty width is asked for once; with 50 the import goes through without a message.
        Assert.Single(Answering("", Sub() f.Command2.PerformClick()))
        f.PicWidth.Text = "50"
        Assert.Empty(Answering("", Sub() f.Command2.PerformClick()))
        Assert.Equal({0, 13.5, 50, 37.5}, Picture(sheet, 1), New RoundedComparer)
        ' Left 51.75 is (8 × 8 + 5) × 0.75, so column A was set to 8 characters here as well.
        Assert.Equal({51.75, 13.5, 50, 100}, Picture(sheet, 2), New RoundedComparer)
        Assert.Equal(100.0, sheet.Range("A2").RowHeight)
    End Sub
End Class

''' <summary>
''' Treats doubles as equal when Math.Round to 2 decimals (half to even by default) gives the same
''' value, so 66.666 matches 66.67, yet values straddling a rounding step, such as 1.0049 and
''' 1.0051, still differ.
''' </summary>
Public Class RoundedComparer
    Implements IEqualityComparer(Of Double)
    Public Overloads Function Equals(ByVal x As Double, ByVal y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
        Return Math.Round(x, 2) = Math.Round(y, 2)
    End Function
    Public Overloads Function GetHashCode(ByVal obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
        ' Hashes the rounded value, so any pair that Equals accepts shares a hash, as
        ' IEqualityComparer requires.
        Return Math.Round(obj, 2).GetHashCode()
    End Function
End Class
