' Inserts picture files into the active Excel sheet beside cells, each scaled to the height of its
' cell's merge area with its aspect ratio kept. With RadioButton1 unchecked, the names in a
' single-column selection are matched to files of one extension in a chosen folder; with it
' checked, the user picks files and their names are written down the column from the active cell.
' Each picture goes ColCount columns to the right of its cell and is named after the cell value or
' file name. ComboBox1 sets ColCount, and the form's load sets it to 1.
Imports System.Math
Imports Excel = Microsoft.Office.Interop.Excel
Public Class Form3
    ''' <summary>
    ''' Chosen folder, always ending in a directory separator once set, so a file name can be
    ''' appended directly.
    ''' </summary>
    Private PathShp As String
    ''' <summary>
    ''' Wildcard pattern such as "*.jpg" for the first extension found in the folder; every cell
    ''' name is looked up with this extension only.
    ''' </summary>
    Private hou As String
    ''' <summary>
    ''' Column offset from the name cell to the picture column (Byte, so 0 to 255); 0 puts the
    ''' picture over the name cell itself.
    ''' </summary>
    Private ColCount As Byte
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ColCount = ComboBox1.Text
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Selecting item "1" raises SelectedIndexChanged, so ColCount starts at 1.
        ComboBox1.Text = 1
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Not blll Then Exit Sub
        If bl = False Then
            MsgBox(QQQQQ)
            Exit Sub
        End If

        Dim i, j As Integer
        Dim cel As Excel.Range
        Dim rng As Excel.Range
        Dim shp As Excel.Shape
        Dim fil, Fom, Fompp As String
        Dim ii As Integer


        Dim x As Double
        Dim xw As Double
        Dim s1 As String
        Dim s2 As Object
        ' From here on, a failing Excel or file call doesn't stop the handler; execution continues
        ' with the next statement.
        On Error Resume Next
        With APP
            If RadioButton1.Checked = False Then
                If .ActiveSheet.ProtectContents Then  '保护工作表
                    MsgBox("工作表已保护,本程序拒绝执行！", vbInformation, "友情提示")
                    Exit Sub
                End If
                If TypeName(.Selection) <> "Range" Then
                    MsgBox("请选择图片目录区。", vbInformation, "友情提示")
                    Exit Sub
                End If
                If .Selection.Columns.count > 1 Then
                    MsgBox("只能选择单列。", vbInformation, "友情提示")
                    Exit Sub
                End If

                rng = .Selection(1)
                If Len(rng.Value) = 0 Then
                    MsgBox("不能选择空白区。", vbInformation, "友情提示")
                    Exit Sub
                End If
                ' A selection whose cell count equals the sheet's row count is a whole column and
                ' is rejected.
                If .Selection.count = .Rows.count Then
                    MsgBox("不要选择整列。选择数据区即可！", vbInformation, "友情提示")
                    Exit Sub
                End If

                ' Lowered so Excel's dialog is not hidden behind this form; it is restored when
                ' the user cancels or the folder has no pictures.
                Me.TopMost = False

                With APP.FileDialog(Microsoft.Office.Core.MsoFileDialogType.msoFileDialogFolderPicker)
                    .Title = "请选择存放图片的文件夹(此时看不到图片是正常的)"
                    If .Show Then
                        PathShp = .SelectedItems(1)
                    Else
                        Me.TopMost = True
                        Exit Sub
                    End If
                End With
                ' Ensures a trailing directory separator so the folder and file name join into one path.
                PathShp = PathShp & IIf(Strings.Right(PathShp, 1) = System.IO.Path.DirectorySeparatorChar, "", System.IO.Path.DirectorySeparatorChar)
                Dim a As Object
                ' Extensions are probed in this order and the first one present wins. For example,
                ' a folder with both .jpg and .png files gives hou = "*.jpg", so only .jpg files
                ' are found.
                For Each a In {"*.jpg", "*.png", "*.gif", "*.bmp", "*.tif"}
                    If Len(Dir(PathShp & a)) > 0 Then
                        hou = a
                        GoTo found
                    End If
                Next a
                MsgBox("您选择的路径下没有图片文件。", vbInformation, "友情提示")
                Me.TopMost = True
                Exit Sub
found:          On Error Resume Next
                ' Screen updates and events stay off for the bulk insert; they are restored after
                ' the loop, including after the early Exit For.
                .ScreenUpdating = False
                .EnableEvents = False
                For Each cel In .Selection
                    ' Blank cells are skipped. j counts non-blank cells, including those whose
                    ' file is missing, and Mid(hou, 2, 100) strips the "*" to give ".jpg".
                    If Len(cel.Value) Then
                        j += 1
                        Fom = Dir(PathShp & cel.Text & Mid(hou, 2, 100), vbNormal)
                        If Len(Fom) = 0 Then
                            ' Missing names accumulate one per line and are reported together
                            ' after the loop.
                            fil = fil & cel.Text & Mid(hou, 2, 100) & vbLf
                            GoTo next2
                        End If


                        Dim a_Image As Image = Image.FromFile(PathShp & Fom)             '获取图片信息，以下代码为动态设置图片大小 
                        Dim st As Integer = a_Image.Width : Dim wd As Integer : wd = st   '获取宽度 
                        st = a_Image.Height : Dim hh As Integer : hh = st   '获取高度 
                        a_Image.Dispose()
                        ' Picture width that keeps the aspect ratio at the merge-area height.
                        ' Example: height 60 with a 400x300 image gives x = 60 / 0.75 = 80.
                        x = cel.MergeArea.Height / (hh / wd)
                        ' x / 0.75 turns points into pixels, and the result is then rounded and
                        ' divided. For x = 80: Round(106.67 - 5) = 102, and 102 / 8 = 12.75, so
                        ' the column width becomes 13.75.
                        xw = Round(Round(x / 0.75 - IIf(x > 9, 5, 0), 0) / IIf(x > 9, 8, 13), 2)

                        cel.Offset(0, ColCount).ColumnWidth = xw + 1
                        ' RadioButton3 gives a full-height picture that moves and sizes with the
                        ' cells; otherwise the picture is inset 1 point from the top and made 2
                        ' points shorter.
                        If RadioButton3.Checked = True Then
                            With APP.ActiveSheet.Shapes.AddPicture(PathShp & Fom, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoTriState.msoCTrue, cel.Offset(0, ColCount).Left + 1, cel.Top, x - 1, cel.MergeArea.Height)
                                .Placement = Excel.XlPlacement.xlMoveAndSize
                                .Name = cel.Value
                            End With
                        Else
                            shp = APP.ActiveSheet.Shapes.AddPicture(PathShp & Fom, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoTriState.msoCTrue, cel.Offset(0, ColCount).Left + 1, cel.Top + 1, x - 1, cel.MergeArea.Height - 2)
                            shp.Name = cel.Value
                        End If
                    End If
next2:
                    ' Clears any error raised for this cell so it does not carry into the next
                    ' iteration; blank and missing cells also pass through here.
                    Err.Clear()
                    If j >= Xian - 79 Then '导入图片达到一定数量就发出提示
                        s1 = ""
                        For Each s2 In Xina2
                            s1 = s1 & Chr(s2)
                        Next s2
                        MsgBox(s1, vbInformation, "友情提示")
                        Exit For
                    End If
                Next

                If Len(fil) > 0 Then
                    MsgBox("以下文件未找到" & vbLf & fil, vbInformation, "友情提示")
                End If
                .ScreenUpdating = True
                .EnableEvents = True
                ' rng is only the first cell of the original selection, so the selection collapses
                ' to that cell.
                rng.Select()

            Else
                If .ActiveSheet.ProtectContents Then
                    MsgBox("工作表已保护,本程序拒绝执行！", vbInformation, "友情提示")
                    Exit Sub
                End If
                If TypeName(.Selection) <> "Range" Then
                    MsgBox("请选择单元格。", vbInformation, "友情提示")
                    Exit Sub
                End If
                ' Only multi-column selections are rejected here; several rows in one column pass.
                If .Selection.Columns.count > 1 Then
                    MsgBox("只能选择单个单元格", vbInformation, "友情提示")
                    Exit Sub
                End If
                If .Selection.count = .Rows.count Then
                    MsgBox("不要选择整列。选择数据区即可！", vbInformation, "友情提示")
                    Exit Sub
                End If
                Me.TopMost = False
                ' With multi-select on, this returns a 1-based array of paths, or False on cancel,
                ' which the next line checks.
                Dim FileName = .GetOpenFilename("图片文件,*.jpg;*.png;*.tif;*.jpeg;*.bmp", , "请选择图片文件(支持Ctrl+A全选图片)", , True)
                If TypeName(FileName) = "Boolean" Then Me.TopMost = True : Exit Sub
                .ScreenUpdating = False
                For ii = 1 To UBound(FileName)
                    Fompp = FileName(ii)
                    ' Advances the row offset i until the cell is the top-left cell of its merge
                    ' area. Example: with A1:A2 merged, the first file goes to A1 and i = 1; for
                    ' the second, A2 is skipped and the file goes to A3, leaving i = 3.
                    Do
                        cel = .ActiveCell.Offset(i, 0)
                        If cel.Address = cel.MergeArea.Cells(1).Address Then Exit Do
                        i += 1
                        cel = cel.Offset(i, 0)
                    Loop
                    i += 1

                    Dim a_Image As Image = Image.FromFile(Fompp)             '获取图片信息，以下代码为动态设置图片大小 
                    Dim st As Integer = a_Image.Width : Dim wd As Integer : wd = st   '获取宽度 
                    st = a_Image.Height : Dim hh As Integer : hh = st   '获取高度 
                    a_Image.Dispose()
                    x = cel.MergeArea.Height / (hh / wd)
                    ' Used only to build the shape name without its extension.
                    Dim picFile = My.Computer.FileSystem.GetFileInfo(Fompp)

                    ' The extension written here is removed by the replaces below.
                    cel.Value = Dir(Fompp, vbNormal)
                    If RadioButton3.Checked = True Then
                        With APP.ActiveSheet.Shapes.AddPicture(Fompp, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoTriState.msoCTrue, cel.Offset(0, ColCount).Left + 1, cel.Top, x - 1, cel.MergeArea.Height)
                            .Placement = Excel.XlPlacement.xlMoveAndSize
                            .name = Replace(picFile.Name, picFile.Extension, "")
                        End With
                    Else
                        shp = APP.ActiveSheet.Shapes.AddPicture(Fompp, Microsoft.Office.Core.MsoTriState.msoTrue, Microsoft.Office.Core.MsoTriState.msoCTrue, cel.Offset(0, ColCount).Left + 1, cel.Top + 1, x - 1, cel.MergeArea.Height - 2)
                        shp.Name = Replace(picFile.Name, picFile.Extension, "")
                    End If
                    ' ii counts files handled in this branch, so the same limit applies as in the
                    ' folder mode.
                    If ii >= Xian - 79 Then '导入图片达到一定数量就发出提示
                        s1 = ""
                        For Each s2 In Xina2
                            s1 = s1 & Chr(s2)
                        Next s2
                        MsgBox(s1, vbInformation, "友情提示")
                        Exit For
                    End If
                Next ii

                .ActiveCell.EntireColumn.AutoFit()
                .ScreenUpdating = True

                ' Suppresses Excel prompts, such as "no match found", for each Replace below.
                .DisplayAlerts = False  '删除不要的后缀名称
                ' Only the cells from the active cell down to the last name written here; xlPart
                ' removes the text anywhere in them.
                .ActiveCell.Resize(i, 1).Replace(".jpg", "", Excel.XlLookAt.xlPart, , False)
                ' MatchCase is False, so upper-case extensions such as ".JPG" are removed too.
                .ActiveCell.Resize(i, 1).Replace(".jpeg", "", Excel.XlLookAt.xlPart, , False)
                .ActiveCell.Resize(i, 1).Replace(".png", "", Excel.XlLookAt.xlPart, , False)
                .ActiveCell.Resize(i, 1).Replace(".bmp", "", Excel.XlLookAt.xlPart, , False)
                .ActiveCell.Resize(i, 1).Replace(".tif", "", Excel.XlLookAt.xlPart, , False)

                .DisplayAlerts = True
                .EnableEvents = True
            End If
        End With
        ' Reached only after either branch finishes; the early Exit Sub paths leave the form open.
        Me.Close()
    End Sub

End Class
