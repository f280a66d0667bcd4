' Stand-in for Excel (the host), which can't be had here: one worksheet held in memory, with only
' the members that the add-in, the host example and the tests call. Sizes are in points; a column
' of width w characters is (w * 8 + 5) * 0.75 points wide. Shapes keep their place and size when
' rows and columns change. Excel's dialogs are answered on the console.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic
        xlCalculationManual
    End Enum

    Public Enum XlPlacement
        xlMoveAndSize = 1
        xlMove = 2
        xlFreeFloating = 3
    End Enum

    Public Enum XlLookAt
        xlPart = 2
    End Enum

    Public Class Application
        Public Const RowCount As Integer = 1048576
        Public Const ColumnCount As Integer = 16384

        Public Property ActiveSheet As Object
        Public Selection As Object
        Public ActiveCell As Range
        Public ReadOnly WorksheetFunction As New WorksheetFunction
        Public ScreenUpdating As Boolean = True
        Public EnableEvents As Boolean = True
        Public DisplayAlerts As Boolean = True
        Public Calculation As XlCalculation
        Public StatusBar As Object
        ''' <summary>
        ''' This stub fixes the version at 16.0, while Excel's Version reports the running host's
        ''' own version.
        ''' </summary>
        Public ReadOnly Version As String = "16.0"

        Public Sub New()
            Dim sheet As New Worksheet(Me)
            ActiveSheet = sheet
            sheet.Range("A1").Select()
        End Sub

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(ActiveSheet, 1, 1, RowCount, ColumnCount, Range.Kinds.Rows)
            End Get
        End Property

        ' All columns, or column Index alone.
        Public ReadOnly Property Columns(Optional ByVal Index As Integer = 0) As Range
            Get
                If Index = 0 Then Return New Range(ActiveSheet, 1, 1, RowCount, ColumnCount, Range.Kinds.Columns)
                Return New Range(ActiveSheet, 1, Index, RowCount, Index, Range.Kinds.Columns)
            End Get
        End Property

        ''' <summary>
        ''' The dialog type is ignored and a console-answered folder picker comes back for any type,
        ''' whereas Excel returns a dialog of the kind asked for.
        ''' </summary>
        Public Function FileDialog(ByVal fileDialogType As MsoFileDialogType) As Microsoft.Office.Core.FileDialog
            Return New Microsoft.Office.Core.FileDialog
        End Function

        ' Writes the title and filter, then reads paths one a line up to an empty line. Returns
        ' False when none is given, else a 1-based array of them.
        Public Function GetOpenFilename(Optional ByVal FileFilter As Object = Nothing, Optional ByVal FilterIndex As Object = Nothing, Optional ByVal Title As Object = Nothing, Optional ByVal ButtonText As Object = Nothing, Optional ByVal MultiSelect As Object = False) As Object
            Console.WriteLine(Title & " [" & FileFilter & "]")
            Dim paths As New List(Of String)
            Dim line As String = Console.ReadLine()
            Do While Not String.IsNullOrEmpty(line)
                paths.Add(line)
                line = Console.ReadLine()
            Loop
            If paths.Count = 0 Then Return False
            Dim chosen As Array = Array.CreateInstance(GetType(Object), New Integer() {paths.Count}, New Integer() {1})
            For i As Integer = 0 To paths.Count - 1
                chosen.SetValue(paths(i), i + 1)
            Next
            Return chosen
        End Function
    End Class

    Public Class Worksheet
        Public Const DefaultRowHeight As Double = 13.5
        Public Const DefaultColumnWidth As Double = 8.38

        Friend ReadOnly Owner As Application
        Friend ReadOnly Values As New Dictionary(Of Long, Object)
        Friend ReadOnly RowHeights As New Dictionary(Of Integer, Double)
        Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)
        Friend ReadOnly MergeAreas As New List(Of Range)
        Public ReadOnly Shapes As Shapes
        Public ReadOnly DrawingObjects As DrawingObjects
        Public ReadOnly Property ProtectContents As Boolean

        Public Sub New(ByVal Owner As Application)
            Me.Owner = Owner
            Shapes = New Shapes(Me)
            DrawingObjects = New DrawingObjects(Shapes)
        End Sub

        Public Sub Protect()
            _ProtectContents = True
        End Sub

        ' "A1", "$A$1:$B$3", "A:B" (whole columns) or "2:3" (whole rows).
        Public Function Range(ByVal Address As String) As Range
            Dim parts() As String = Address.Replace("$", "").ToUpper().Split(":"c)
            Dim first() As Integer = ParseCell(parts(0), True)
            Dim last() As Integer = ParseCell(parts(parts.Length - 1), False)
            Return New Range(Me, first(0), first(1), last(0), last(1))
        End Function

        Private Shared Function ParseCell(ByVal text As String, ByVal isFirst As Boolean) As Integer()
            Dim letters As String = New String(text.TakeWhile(AddressOf Char.IsLetter).ToArray())
            Dim digits As String = text.Substring(letters.Length)
            Dim column As Integer = If(isFirst, 1, Application.ColumnCount)
            If letters.Length > 0 Then
                column = 0
                For Each c As Char In letters
                    column = column * 26 + AscW(c) - 64
                Next
            End If
            Return {If(digits.Length > 0, CInt(digits), If(isFirst, 1, Application.RowCount)), column}
        End Function

        Friend Shared Function Key(ByVal row As Integer, ByVal column As Integer) As Long
            Return CLng(row - 1) * Application.ColumnCount + column - 1
        End Function

        ' A row's height in points, a column's width in characters.
        Friend Function RowHeight(ByVal row As Integer) As Double
            Return If(RowHeights.ContainsKey(row), RowHeights(row), DefaultRowHeight)
        End Function

        Friend Function ColumnWidth(ByVal column As Integer) As Double
            Return If(ColumnWidths.ContainsKey(column), ColumnWidths(column), DefaultColumnWidth)
        End Function

        Friend Shared Function ToPoints(ByVal characters As Double) As Double
            Return (characters * 8 + 5) * 0.75
        End Function

        ' Where row or column n starts: n - 1 default sizes, corrected by the sizes that were set.
        Friend Function Top(ByVal row As Integer) As Double
            Return (row - 1) * DefaultRowHeight + (From h In RowHeights Where h.Key < row Select h.Value - DefaultRowHeight).Sum()
        End Function

        Friend Function Left(ByVal column As Integer) As Double
            Return (column - 1) * ToPoints(DefaultColumnWidth) + (From w In ColumnWidths Where w.Key < column Select ToPoints(w.Value) - ToPoints(DefaultColumnWidth)).Sum()
        End Function

        Public Shared Function ColumnName(ByVal column As Integer) As String
            Dim name As String = ""
            Do While column > 0
                name = ChrW(65 + (column - 1) Mod 26) & name
                column = (column - 1) \ 26
            Loop
            Return name
        End Function
    End Class

    Public Class Range
        Implements IEnumerable

        Friend Enum Kinds
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly Sheet As Worksheet
        Private ReadOnly Row1, Col1, Row2, Col2 As Integer
        Private ReadOnly Kind As Kinds

        Friend Sub New(ByVal Sheet As Worksheet, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, Optional ByVal Kind As Kinds = Kinds.Cells)
            Me.Sheet = Sheet
            Me.Row1 = Row1 : Me.Col1 = Col1 : Me.Row2 = Row2 : Me.Col2 = Col2
            Me.Kind = Kind
        End Sub

        Private Function Cell(ByVal row As Integer, ByVal column As Integer) As Range
            Return New Range(Sheet, row, column, row, column)
        End Function

        ' Relative to the first cell; one index counts the cells row by row.
        Default Public ReadOnly Property Item(ByVal RowIndex As Integer, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                If ColumnIndex Is Nothing Then
                    Dim width As Integer = Col2 - Col1 + 1
                    Return Cell(Row1 + (RowIndex - 1) \ width, Col1 + (RowIndex - 1) Mod width)
                End If
                Return Cell(Row1 + RowIndex - 1, Col1 + CInt(ColumnIndex) - 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, Kinds.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, Kinds.Columns)
            End Get
        End Property

        ' Cells, or rows or columns for a Rows or Columns range.
        Public ReadOnly Property Count As Long
            Get
                Select Case Kind
                    Case Kinds.Rows : Return Row2 - Row1 + 1
                    Case Kinds.Columns : Return Col2 - Col1 + 1
                    Case Else : Return CLng(Row2 - Row1 + 1) * (Col2 - Col1 + 1)
                End Select
            End Get
        End Property

        ''' <summary>
        ''' There is no bounds check here: a shift past the sheet's edge gives a range with a row or
        ''' column below 1, where Excel raises an error.
        ''' </summary>
        Public Function Offset(Optional ByVal RowOffset As Integer = 0, Optional ByVal ColumnOffset As Integer = 0) As Range
            Return New Range(Sheet, Row1 + RowOffset, Col1 + ColumnOffset, Row2 + RowOffset, Col2 + ColumnOffset)
        End Function

        ' Setting it writes the value into the resized range.
        Public Property Resize(ByVal RowSize As Integer, ByVal ColumnSize As Integer) As Object
            Get
                Return New Range(Sheet, Row1, Col1, Row1 + RowSize - 1, Col1 + ColumnSize - 1)
            End Get
            Set(ByVal value As Object)
                Resize(RowSize, ColumnSize).Value = value
            End Set
        End Property

        ' The first cell's value. Setting it writes a 1-D array along each row, a 2-D array from its
        ' lower bounds, or one value into every cell.
        Public Property Value As Object
            Get
                ' Only the first cell is read, even for a multi-cell range, where Excel returns a
                ' 2-D array of all the values.
                Dim v As Object = Nothing
                Sheet.Values.TryGetValue(Worksheet.Key(Row1, Col1), v)
                Return v
            End Get
            Set(ByVal value As Object)
                Dim list As Array = TryCast(value, Array)
                For r As Integer = Row1 To Row2
                    For c As Integer = Col1 To Col2
                        Dim v As Object = value
                        If list IsNot Nothing AndAlso list.Rank = 1 Then
                            ' Cells past the array's end are left untouched, where Excel writes
                            ' #N/A into them.
                            If c - Col1 > list.GetUpperBound(0) - list.GetLowerBound(0) Then Continue For
                            v = list.GetValue(list.GetLowerBound(0) + c - Col1)
                        ElseIf list IsNot Nothing Then
                            If r - Row1 > list.GetUpperBound(0) - list.GetLowerBound(0) OrElse c - Col1 > list.GetUpperBound(1) - list.GetLowerBound(1) Then Continue For
                            v = list.GetValue(list.GetLowerBound(0) + r - Row1, list.GetLowerBound(1) + c - Col1)
                        End If
                        If v Is Nothing OrElse v.Equals("") Then
                            Sheet.Values.Remove(Worksheet.Key(r, c))
                        Else
                            Sheet.Values(Worksheet.Key(r, c)) = v
                        End If
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Return If(Value Is Nothing, "", CStr(Value))
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                ' Whole rows or columns still get the full cell form (e.g. $A$1:$A$1048576), where
                ' Excel writes $A:$A.
                Dim first As String = "$" & Worksheet.ColumnName(Col1) & "$" & Row1
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return first
                Return first & ":$" & Worksheet.ColumnName(Col2) & "$" & Row2
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Col1
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return Sheet.Left(Col1)
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return Sheet.Top(Row1)
            End Get
        End Property

        Public ReadOnly Property Width As Double
            Get
                Return Sheet.Left(Col2 + 1) - Sheet.Left(Col1)
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return Sheet.Top(Row2 + 1) - Sheet.Top(Row1)
            End Get
        End Property

        ' The first row's height; setting it sets every row's.
        Public Property RowHeight As Double
            Get
                Return Sheet.RowHeight(Row1)
            End Get
            Set(ByVal value As Double)
                For r As Integer = Row1 To Row2
                    Sheet.RowHeights(r) = value
                Next
            End Set
        End Property

        ' The first column's width in characters; setting it sets every column's.
        Public Property ColumnWidth As Double
            Get
                Return Sheet.ColumnWidth(Col1)
            End Get
            Set(ByVal value As Double)
                For c As Integer = Col1 To Col2
                    Sheet.ColumnWidths(c) = value
                Next
            End Set
        End Property

        Public Sub Merge()
            ' Only records the area: every cell keeps its value and no alert appears, whereas
            ' Excel keeps only the upper-left value.
            Sheet.MergeAreas.Add(Cells)
        End Sub

        ' The merged area that holds the first cell, or that cell alone.
        Public ReadOnly Property MergeArea As Range
            Get
                For Each area As Range In Sheet.MergeAreas
                    If Row1 >= area.Row1 AndAlso Row1 <= area.Row2 AndAlso Col1 >= area.Col1 AndAlso Col1 <= area.Col2 Then Return area
                Next
                Return Cell(Row1, Col1)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Row1, 1, Row2, Application.ColumnCount, Kinds.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Col1, Application.RowCount, Col2, Kinds.Columns)
            End Get
        End Property

        ' Rows take back the height of one line of text; columns the width of their longest text.
        Public Sub AutoFit()
            If Kind = Kinds.Rows Then
                For r As Integer = Row1 To Row2
                    Sheet.RowHeights.Remove(r)
                Next
            Else
                For c As Integer = Col1 To Col2
                    ' Widths come from the character count of each value rather than the rendered
                    ' text as in Excel, and a column with no values keeps its width.
                    Dim longest As Integer = (From h In New Range(Sheet, Row1, c, Row2, c).HeldCells() Select Len(CStr(h.Value))).DefaultIfEmpty(0).Max()
                    If longest > 0 Then Sheet.ColumnWidths(c) = longest
                Next
            End If
        End Sub

        ' The cells of this range that hold a value, each with its value.
        Friend Function HeldCells() As List(Of KeyValuePair(Of Range, Object))
            Return (From p In Sheet.Values
                    Let r = CInt(p.Key \ Application.ColumnCount) + 1, c = CInt(p.Key Mod Application.ColumnCount) + 1
                    Where r >= Row1 AndAlso r <= Row2 AndAlso c >= Col1 AndAlso c <= Col2
                    Select New KeyValuePair(Of Range, Object)(Cell(r, c), p.Value)).ToList()
        End Function

        Public Sub [Select]()
            Sheet.Owner.Selection = Cells
            Sheet.Owner.ActiveCell = Cell(Row1, Col1)
        End Sub

        ' Replaces What within the text of every cell (xlPart).
        Public Function Replace(ByVal What As String, ByVal Replacement As String, Optional ByVal LookAt As XlLookAt = XlLookAt.xlPart, Optional ByVal SearchOrder As Object = Nothing, Optional ByVal MatchCase As Boolean = False) As Boolean
            Dim compare As CompareMethod = If(MatchCase, CompareMethod.Binary, CompareMethod.Text)
            For Each held In HeldCells()
                ' Only String values are changed, whereas Excel's Replace also acts on numbers.
                If TypeOf held.Value Is String Then held.Key.Value = Strings.Replace(held.Value, What, Replacement, Compare:=compare)
            Next
            Return True
        End Function

        Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            For r As Integer = Row1 To Row2
                For c As Integer = Col1 To Col2
                    Yield Cell(r, c)
                Next
            Next
        End Function
    End Class

    Public Class Shapes
        Implements IEnumerable

        Private ReadOnly Sheet As Worksheet
        Private ReadOnly List As New List(Of Shape)

        Friend Sub New(ByVal Sheet As Worksheet)
            Me.Sheet = Sheet
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Shape
            Get
                Return List(Index - 1)
            End Get
        End Property

        ' Reads the picture's own pixel size from the file (96 pixels to the inch).
        Public Function AddPicture(ByVal Filename As String, ByVal LinkToFile As MsoTriState, ByVal SaveWithDocument As MsoTriState, ByVal Left As Double, ByVal Top As Double, ByVal Width As Double, ByVal Height As Double) As Shape
            ' LinkToFile and SaveWithDocument are ignored, and a Width or Height of -1 is stored
            ' as is, where Excel takes -1 to mean the picture's own size.
            Dim pic As New Shape With {.Name = "Picture " & (List.Count + 1), .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            Using image As System.Drawing.Image = System.Drawing.Image.FromFile(Filename)
                pic.OriginalWidth = image.Width * 0.75
                pic.OriginalHeight = image.Height * 0.75
            End Using
            pic.Sheet = Sheet
            List.Add(pic)
            Return pic
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class DrawingObjects
        Private ReadOnly Shapes As Shapes

        Friend Sub New(ByVal Shapes As Shapes)
            Me.Shapes = Shapes
        End Sub

        ' Sets every shape's placement.
        Public WriteOnly Property Placement As XlPlacement
            Set(ByVal value As XlPlacement)
                For Each pic As Shape In Shapes
                    pic.Placement = value
                Next
            End Set
        End Property
    End Class

    Public Class Shape
        Public Name As String
        Public Left As Double
        Public Top As Double
        Public LockAspectRatio As MsoTriState = MsoTriState.msoTrue
        Public Placement As XlPlacement = XlPlacement.xlMoveAndSize
        Friend OriginalWidth, OriginalHeight As Double
        Friend Sheet As Worksheet
        Private _Width, _Height As Double

        ' With the aspect ratio locked, setting one side scales the other.
        Public Property Width As Double
            Get
                Return _Width
            End Get
            Set(ByVal value As Double)
                If LockAspectRatio <> MsoTriState.msoFalse AndAlso _Width > 0 Then _Height = _Height * value / _Width
                _Width = value
            End Set
        End Property

        Public Property Height As Double
            Get
                Return _Height
            End Get
            Set(ByVal value As Double)
                If LockAspectRatio <> MsoTriState.msoFalse AndAlso _Height > 0 Then _Width = _Width * value / _Height
                _Height = value
            End Set
        End Property

        ' Factor times the picture's own height (or its current one); the width follows when locked.
        Public Sub ScaleHeight(ByVal Factor As Single, ByVal RelativeToOriginalSize As MsoTriState, Optional ByVal Fromscale As MsoScaleFrom = MsoScaleFrom.msoScaleFromTopLeft)
            Dim base As Double = If(RelativeToOriginalSize <> MsoTriState.msoFalse, OriginalHeight, _Height)
            If LockAspectRatio <> MsoTriState.msoFalse Then
                _Width = If(RelativeToOriginalSize <> MsoTriState.msoFalse, OriginalWidth, _Width * base / _Height) * Factor
            End If
            _Height = base * Factor
        End Sub

        ' The cell under the top-left corner.
        Public ReadOnly Property TopLeftCell As Range
            Get
                Dim row As Integer = 1, column As Integer = 1
                Do While Sheet.Top(row + 1) <= Top
                    row += 1
                Loop
                Do While Sheet.Left(column + 1) <= Left
                    column += 1
                Loop
                Return New Range(Sheet, row, column, row, column)
            End Get
        End Property
    End Class

    Public Class WorksheetFunction
        ' A 1-D list as a column, 1-based.
        Public Function Transpose(ByVal Arg1 As Object) As Object
            ' Only arrays are taken; a Range argument, which Excel accepts, fails this conversion.
            Dim list As Array = Arg1
            Dim column As Array = Array.CreateInstance(GetType(Object), New Integer() {list.Length, 1}, New Integer() {1, 1})
            For i As Integer = 0 To list.Length - 1
                column.SetValue(list.GetValue(list.GetLowerBound(0) + i), i + 1, 1)
            Next
            Return column
        End Function

        ' The largest number among the values; empty ones are left out, and none gives 0.
        Public Function Max(ByVal ParamArray Arg() As Object) As Double
            Return (From v In Arg Where v IsNot Nothing AndAlso IsNumeric(v) Select CDbl(v)).DefaultIfEmpty(0).Max()
        End Function

        Public Function CountA(ByVal Arg1 As Range) As Double
            Return Arg1.HeldCells().Count
        End Function
    End Class

End Namespace
