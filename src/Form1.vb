' Places picture files on the active sheet of a running Excel instance, in one of two modes. With
' Option4, Button1 writes picture paths into the selected cells. The paths come from picked files
' or from a recursive folder scan by ShouSuo. With Option5, the names already in the selection are
' matched against a chosen folder. Button1 must run first, because it sets NeiXing, TextBox1,
' RowCount and the selection that Command2 then walks. Command2 adds one shape per existing file
' beside or below each cell, sizes the shapes from PicWidth/PicHeight (locked by suo), and then
' resizes the row or column to fit them.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public Class Form1
    ' 临时数组存放图片名称
    Dim arr, arr2
    ''' <summary>
    ''' Number of paths collected. ShouSuo uses it as the next free index, and Button1 uses it as
    ''' the size of the block written to the sheet.
    ''' </summary>
    Dim RowCount As Long
    ''' <summary>
    ''' Wildcard such as "*.jpg", set by Button1. ShouSuo matches its last four characters, and
    ''' Command2 removes the leading "*" to get the extension ".jpg".
    ''' </summary>
    Dim NeiXing As String
    '窗体加载时
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Offset used by Command2: pictures go this many rows below (horizontal) or columns right
        ' (vertical) of each name cell.
        Combo1.Text = "1"
        ToolTip1.SetToolTip(Option4, "如果您想要导入图片和图片名称，请选择此选项")
        ToolTip1.SetToolTip(Option5, "如果您的工作表中已经有图片名称，想要批量插入对应的图片，请选择此选项")
        ToolTip1.SetToolTip(Button1, "单击选择图片文件，可按Ctrl+A全选，也可以拖动鼠标多选") ' 定义了关于botton1的介绍
        ' Reads Combo1.Text at load, so the tip reflects the initial "1" until Combo1's handler
        ' updates a tip.
        ToolTip1.SetToolTip(Command2, "将选中的图片批量导入到图片名称右方" & Combo1.Text & "列中")
        ToolTip1.SetToolTip(Command3, "将选中的图片批量导入到单元格的批注中")

        ' Both buttons are enabled only after Button1 has set a folder or written paths.
        Command2.Enabled = False ' 导入图片时才可用
        Command3.Enabled = False
    End Sub

    '选择要定位到名称右方第几列
    Private Sub Combo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combo1.SelectedIndexChanged
        ToolTip1.SetToolTip(Combo1, "将选中的图片批量导入到图片名称右方" & Combo1.Text & "列中")  ' 定义了关于combo1的介绍
    End Sub

    '取消
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    '选择选项时如果使用的是
    Private Sub Option4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option4.CheckedChanged
        ' Re-enables the layout, subfolder and naming controls that Option5 turns off.
        HengXiang.Enabled = True
        ZhongXiang.Enabled = True
        Zimulu.Enabled = True
        NoZimulu.Enabled = True
        Option1.Enabled = True
        Option2.Enabled = True
        Option3.Enabled = True
    End Sub

    Private Sub Option5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option5.CheckedChanged
        ' Guesses the layout from the selection's shape. For example, 10 rows by 1 column (or a
        ' square) gives vertical, and 1 row by 5 columns gives horizontal. Checking a button runs
        ' its CheckedChanged handler, which resets the size fields.
        If APP.Selection.Rows.count >= APP.Selection.Columns.count Then
            ZhongXiang.Checked = True
        Else
            HengXiang.Checked = True
        End If
        HengXiang.Enabled = False
        ZhongXiang.Enabled = False
        Zimulu.Enabled = False
        NoZimulu.Enabled = False
        Option1.Enabled = False
        Option2.Enabled = False
        Option3.Enabled = False
    End Sub

    '选择横向排列图片的方式
    Private Sub HengXiang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HengXiang.CheckedChanged
        ' The limit is the number of columns to the right of the active cell. For example, with
        ' 16384 columns and the active cell in column 3, the limit is 16381.
        If Option4.Checked = True And HengXiang.Checked = True Then
            MsgBox("请注意：横向排列时最多能摆放" & APP.Columns.Count - APP.ActiveCell.Column & "张图片。" & vbLf & "超过此数量时请用纵向排列。", vbInformation, "友情提示")
        End If
        If suo.Checked = True Then
            PicHeight.Enabled = False
        End If
        Label3.Text = "图片排列在名称下第几行" ' 标题文本
        ' This block runs after the suo check, so a checked HengXiang always leaves width as the
        ' only input. The handler also fires on uncheck, and then only the label and suo lines
        ' apply.
        If HengXiang.Checked = True Then
            PicWidth.Enabled = True
            PicWidth.Text = 50
            PicHeight.Enabled = False
            PicHeight.Text = ""
        End If
    End Sub

    '选择纵向排列图片的方式
    Private Sub ZhongXiang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZhongXiang.CheckedChanged
        PicHeight.Enabled = True
        If suo.Checked = True Then
            PicWidth.Enabled = False
        End If
        Label3.Text = "图片排列在名称后第几列" ' 标题文本
        ' Mirror of HengXiang: height becomes the input, and width is cleared and disabled.
        If ZhongXiang.Checked = True Then
            PicHeight.Enabled = True
            PicHeight.Text = 50
            PicWidth.Enabled = False
            PicWidth.Text = ""
        End If
    End Sub

    '选择图片路径
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim APP As Excel.Application = Module1.APP
        ' Falls through to "*.bmp" when none of JPG, JPEG or PNG is checked.
        NeiXing = IIf(JPG.Checked = True, "*.jpg", IIf(JPEG.Checked = True, "*.jpeg", IIf(PNG.Checked = True, "*.png", "*.bmp")))
        '警惕错误
        On Error Resume Next
        ' Lets Excel's own dialogs appear above this form. It is set back at the end of the
        ' method and on every early exit.
        TopMost = False '取消总在最前

        ' Nothing is written to a protected sheet; the method returns before any dialog opens.
        If APP.ActiveSheet.ProtectContents = True Then
            MsgBox("工作表已保护,本程序拒绝执行！", vbInformation, "示例作者（QQ:10000000）")
            TopMost = True : Exit Sub
        End If

        ' Results are written from Selection(1,1), so a shape or chart selection is rejected.
        If TypeName(APP.Selection) <> "Range" Then
            MsgBox("请选择单元格" & vbLf & "将从您选择的单元格开始建立目录", vbInformation, "示例作者（QQ:10000000）")
            TopMost = True : Exit Sub
        End If

        If Option4.Checked = True Then
            ' Restarts collection at index 0 so ShouSuo overwrites from the top.
            RowCount = 0
            ' Capacity is 16384 paths, filled by ShouSuo from index RowCount. Only the first
            ' RowCount entries are written to the sheet. An earlier file list is not kept.
            ReDim arr(16383, 0)
            ReDim arr2(0, 16383)

            '包含子目录
            If Zimulu.Checked Then

                '警惕错误
                Dim folderPicker As Microsoft.Office.Core.FileDialog
                Dim spath As String
                ' Subfolder mode picks a folder rather than files, because ShouSuo does its own
                ' file search.
                folderPicker = APP.FileDialog(Microsoft.Office.Core.MsoFileDialogType.msoFileDialogFolderPicker)
                folderPicker.Title = "请选择图片路径(此处看不到图片是正常现象)"
                If folderPicker.Show() = True Then
                    spath = folderPicker.SelectedItems(1)
                Else
                    TopMost = True : Exit Sub
                End If
                ' Ensures a trailing directory separator so that file names can be appended directly.
                ' Command2 builds paths from TextBox1 this way.
                spath = spath & IIf(Strings.Right(spath, 1) = System.IO.Path.DirectorySeparatorChar, "", System.IO.Path.DirectorySeparatorChar)
                TextBox1.Text = spath
                ' Fills arr or arr2, depending on HengXiang, and advances RowCount once per
                ' matching file.
                ShouSuo(spath)
            Else
                Err.Clear()
                Dim fileToBeImported
                Dim spath As String
                ' With MultiSelect True, a confirmed dialog returns a 1-based array of full paths.
                ' The filter reads, for example, "图片文件(*.jpg), *.jpg".
                fileToBeImported = APP.GetOpenFilename("图片文件(" & NeiXing & "), " & NeiXing, , "请选择图片文件(支持Ctrl+A全选图片)", , True)
                ' Err was cleared just before the call, so only a failure of GetOpenFilename shows
                ' up here. A cancelled dialog returns False instead of a list.
                If Err.Number > 0 Or TypeName(fileToBeImported) = "Boolean" Then
                    MsgBox("请选择图片文件")
                    TopMost = True : Exit Sub
                End If
                ' Removes the file name that Dir returns for the first path, leaving its folder.
                ' For example, "C:\pics\a.jpg" becomes "C:\pics\".
                spath = Replace(fileToBeImported(1), Dir(fileToBeImported(1)), "")
                spath = spath & IIf(Strings.Right(spath, 1) = System.IO.Path.DirectorySeparatorChar, "", System.IO.Path.DirectorySeparatorChar)
                TextBox1.Text = spath

                ' The array is 1-based, so UBound equals the file count. For example, three files
                ' give 3.
                RowCount = UBound(fileToBeImported)
                If HengXiang.Checked = True Then
                    ' A 1-D array spreads across a row when assigned, and Transpose turns it into
                    ' a column for vertical layout.
                    arr2 = fileToBeImported
                Else
                    arr = APP.WorksheetFunction.Transpose(fileToBeImported)
                End If
            End If

            ' Writes the paths and then selects exactly those cells, so Command2 iterates the same
            ' cells afterwards.
            If RowCount > 0 Then
                If HengXiang.Checked = True Then
                    APP.Selection(1, 1).Resize(1, RowCount) = arr2
                    APP.Selection(1, 1).Resize(1, RowCount).Select()
                Else
                    APP.Selection(1, 1).Resize(RowCount, 1) = arr
                    APP.Selection(1, 1).Resize(RowCount, 1).Select()
                End If
                Me.Text = "有" & RowCount & "个图片符合条件"
                Command2.Enabled = True
                Command3.Enabled = True
            Else
                Me.Text = "Sorry，未找到符合条件的图片,请检查图片格式是否设置正确"
                TextBox1.Text = "请检查图片格式是否设置正确"
                Command2.Enabled = False
                Command3.Enabled = False
            End If
        Else
            ' Option5 mode needs only the folder, because the names are already in the cells and
            ' Command2 appends the extension.
            Dim folderPicker As Microsoft.Office.Core.FileDialog
            Dim spath As String
            folderPicker = APP.FileDialog(Microsoft.Office.Core.MsoFileDialogType.msoFileDialogFolderPicker)
            folderPicker.Title = "请选择图片路径(此处看不到图片是正常现象)"
            If folderPicker.Show() = True Then
                spath = folderPicker.SelectedItems(1)
            Else
                TopMost = True : Exit Sub
            End If
            spath = spath & IIf(Strings.Right(spath, 1) = System.IO.Path.DirectorySeparatorChar, "", System.IO.Path.DirectorySeparatorChar)
            TextBox1.Text = spath
            Command2.Enabled = True
            Command3.Enabled = True
        End If
        TopMost = True ' 设置总在最前
        APP = Nothing
    End Sub

    ''' <summary>
    ''' Depth-first scan of PathStr. Dir() with no arguments continues the current listing, and a
    ''' nested Dir call would restart it. For that reason, subfolders are gathered in ArrC during
    ''' the loop and recursed into only after the loop ends.
    ''' </summary>
    Sub ShouSuo(ByVal PathStr As String)
        ' When no subfolder is found, Dnum stays 0 and the recursion loop does not run, so ArrC(0)
        ' is never used.
        Dim ArrC(0) As String '存放子文件夹数组
        If Strings.Right(PathStr, 1) <> System.IO.Path.DirectorySeparatorChar Then
            PathStr = PathStr & System.IO.Path.DirectorySeparatorChar
        End If
        Dim Drc As String, Dnum As Long, I As Long
        ' The Directory attribute makes Dir return folders as well as files, and GetAttr below
        ' tells them apart.
        Drc = Dir(PathStr & "*.*", FileAttribute.Directory) '表示暂不处理隐藏文件夹
        ArrC(0) = ""
        Do While Len(Drc) <> 0
            ' Skips "." and "..", and also any other entry whose name starts with a dot.
            If Strings.Left(Drc, 1) <> "." Then '排除当前和父文件夹
                Dim PathL As String
                PathL = PathStr & Drc
                If (GetAttr(PathL) And FileAttribute.Directory) = FileAttribute.Directory Then
                    ReDim Preserve ArrC(Dnum)
                    ArrC(Dnum) = PathL
                    Dnum = Dnum + 1
                Else
                    ' Compares by suffix only. For example, "photo.jpg" ends in ".jpg", matching
                    ' "*.jpg", while "*.jpeg" compares "jpeg".
                    If Strings.Right(Drc, 4) = Strings.Right(NeiXing, 4) Then
                        If HengXiang.Checked = True Then
                            arr2(0, RowCount) = PathStr & Drc
                        Else
                            arr(RowCount, 0) = PathStr & Drc
                        End If
                        RowCount = RowCount + 1
                    End If
                End If
            End If
            Drc = Dir()
        Loop
        For I = 0 To Dnum - 1
            ShouSuo(ArrC(I))
        Next I
    End Sub

    Private Sub Command2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command2.Click
        If blll = False Then Return '是否试用版
        If bl = False Then
            MsgBox(QQQQQ)
            Exit Sub
        End If

        ' Every return before the Try leaves Excel settings untouched, so there is nothing to
        ' restore on those paths.
        Dim APP As Excel.Application, r As Excel.Range
        APP = Module1.APP
        ' picsizes holds each picture's computed height (horizontal) or width (vertical) at index
        ' picnum, starting at 1. Its Max sets the final row or column size.
        Dim pic As Excel.Shape, picsizes(10000)
        Dim Pic1 As System.Drawing.Image
        Dim picname As String
        Dim PicHeight1 As Integer '图片的高度
        Dim PicWidth1 As Integer '图片的宽度
        Dim XL As Integer
        Dim PicToPixelWidths As Integer
        Dim LieKuan As Integer
        Dim picnum As Integer
        Try
            ' In this mode, each cell holds a full path written by Button1.
            If Option4.Checked = True Then
                If suo.Checked = True Then ' 如果是锁定纵横比
                    ' With the aspect ratio locked, only the driving size is needed: width for
                    ' horizontal layout, height for vertical.
                    If Strings.Len(IIf(HengXiang.Checked = True, PicWidth.Text, PicHeight.Text)) = 0 Then
                        MsgBox("请指图片高度", vbInformation + vbOKOnly, "友情提示")
                        Exit Sub
                    End If
                Else
                    If Strings.Len(PicHeight.Text) = 0 Or Strings.Len(PicWidth.Text) = 0 Then
                        MsgBox("请指图片高度与宽度", vbInformation + vbOKOnly, "友情提示")
                        Exit Sub
                    End If
                End If
                ' Screen updating and recalculation stay off while pictures are added. Both are
                ' switched back on at the end, also when the import fails.
                APP.ScreenUpdating = False ' 关闭屏幕刷新
                APP.Calculation = Excel.XlCalculation.xlCalculationManual
                APP.StatusBar = "导入图片中，请稍候..."
                If HengXiang.Checked = True Then
                    PicToPixelWidths = Val(PicWidth.Text)
                    ' Turns points into a column width: divide by 0.75 to get pixels, then apply
                    ' the padding and divisor. For example, 50 gives 66.67 - 5 = 61.67, which
                    ' rounds to 62. 62 / 8 = 7.75, and storing that in the Integer LieKuan gives
                    ' 8.
                    LieKuan = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) '优化列宽算法
                    APP.Selection.ColumnWidth = LieKuan
                Else
                    ' For vertical layout, row height is in points, so PicHeight is used as it is.
                    APP.Selection.RowHeight = PicHeight.Text
                End If


                For Each r In APP.Selection
                    ' Dir returns the file name only if the file exists. Missing files give "" and
                    ' are skipped, so picnum counts only pictures actually found.
                    picname = Dir(r.Text, vbNormal)
                    ' 如果图片存在
                    If Strings.Len(picname) > 0 Then
                        picnum = picnum + 1
                        If HengXiang.Checked = True Then
                            If suo.Checked = True Then
                                ' The picture is embedded (not linked). Its left edge aligns with
                                ' the name cell and its top with the cell Combo1.Text rows below.
                                ' DX unchecked adds a 1-point inset, and the 200x200 size is
                                ' replaced below.
                                pic = APP.ActiveSheet.Shapes.AddPicture(r.Text, MsoTriState.msoFalse, MsoTriState.msoTrue, r.Left + IIf(DX.Checked = True, 0, 1), r.Offset(Combo1.Text, 0).Top + IIf(DX.Checked = True, 0, 1), 200, 200)
                                pic.LockAspectRatio = MsoTriState.msoTrue
                                ' Drops Len(NeiXing)-1 characters. For example, "cat.jpg" with
                                ' "*.jpg" loses 4 characters, leaving "cat".
                                pic.Name = Strings.Left(Dir(r.Text, vbNormal), Strings.Len(Dir(r.Text, vbNormal)) - Strings.Len(NeiXing) + 1)
                                ' Pixel size is read from the file and the image is disposed at
                                ' once, which releases the file.
                                Pic1 = System.Drawing.Image.FromFile(r.Text)
                                PicWidth1 = Pic1.Width
                                PicHeight1 = Pic1.Height
                                Pic1.Dispose()
                                If PicWidth1 = 0 Then
                                    XL = Math.Round(PicHeight.Text * 1) '在图片属性中查看并计算出来的结果
                                Else
                                    ' Height equals width divided by the aspect ratio. For
                                    ' example, width 50 and a 400x300 image give 50 / 1.333 =
                                    ' 37.5, which rounds to even, 38.
                                    XL = Math.Round(PicWidth.Text / (PicWidth1 / PicHeight1)) '在图片属性中查看并计算出来的结果
                                End If

                                pic.LockAspectRatio = MsoTriState.msoFalse
                                ' Subtracting 2 keeps a 1-point margin on each side, matching the
                                ' 1-point offset above, unless DX is checked.
                                pic.Height = XL - IIf(DX.Checked = True, 0, 2)
                                pic.Width = PicWidth.Text - IIf(DX.Checked = True, 0, 2)
                                ' Stores each picture's height so that the tallest one sets the
                                ' row height after the loop.
                                picsizes(picnum) = XL
                            Else
                                pic = APP.ActiveSheet.Shapes.AddPicture(r.Text, MsoTriState.msoFalse, MsoTriState.msoTrue, r.Left + IIf(DX.Checked = True, 0, 1), r.Offset(Combo1.Text, 0).Top + IIf(DX.Checked = True, 0, 1), PicWidth.Text - IIf(DX.Checked = True, 0, 2), PicHeight.Text - IIf(DX.Checked = True, 0, 2))
                                pic.Name = Strings.Left(Dir(r.Text, vbNormal), Strings.Len(Dir(r.Text, vbNormal)) - Strings.Len(NeiXing) + 1)
                            End If
                            ' When picnum reaches Xian - 79, builds a message from the character
                            ' codes in Xina2, shows it, and stops adding pictures. Pictures
                            ' already placed stay on the sheet.
                            If picnum >= (Xian - 79) Then
                                Dim zhufa As String
                                zhufa = ""
                                For Each ww As Object In Xina2
                                    zhufa = zhufa & Strings.Chr(CInt(ww.ToString))
                                Next
                                MsgBox(zhufa, vbInformation + vbOKOnly, "友情提示")
                                Exit For
                            End If
                        Else
                            If suo.Checked = True Then
                                ' For vertical layout, the picture goes Combo1.Text columns to the
                                ' right, at the name cell's top.
                                pic = APP.ActiveSheet.Shapes.AddPicture(r.Text, MsoTriState.msoFalse, MsoTriState.msoTrue, r.Offset(0, Combo1.Text).Left + IIf(DX.Checked = True, 0, 1), r.Top + IIf(DX.Checked = True, 0, 1), 200, 200)
                                pic.Placement = Excel.XlPlacement.xlMoveAndSize
                                pic.Name = Strings.Left(Dir(r.Text, vbNormal), Strings.Len(Dir(r.Text, vbNormal)) - Strings.Len(NeiXing) + 1)
                                Pic1 = System.Drawing.Image.FromFile(r.Text)
                                PicWidth1 = Pic1.Width
                                PicHeight1 = Pic1.Height
                                Pic1.Dispose()
                                If PicWidth1 = 0 Then
                                    XL = Math.Round(PicHeight.Text * 1) '在图片属性中查看并计算出来的结果
                                Else
                                    ' Width equals height divided by (height/width). For example,
                                    ' 50 with a 400x300 image gives 50 / 0.75 = 66.67, which
                                    ' rounds to 67.
                                    XL = Math.Round(PicHeight.Text / (PicHeight1 / PicWidth1)) '在图片属性中查看并计算出来的结果
                                End If
                                pic.LockAspectRatio = MsoTriState.msoFalse
                                ' The row height was set from PicHeight before the loop, so this
                                ' matches the requested height.
                                pic.Height = r.RowHeight - IIf(DX.Checked = True, 0, 2)
                                pic.Width = XL - IIf(DX.Checked = True, 0, 2)
                                ' Stores the actual shape width, after the inset, for the column
                                ' width computed later.
                                picsizes(picnum) = pic.Width
                            Else
                                pic = APP.ActiveSheet.Shapes.AddPicture(r.Text, MsoTriState.msoFalse, MsoTriState.msoTrue, r.Offset(0, Combo1.Text).Left + IIf(DX.Checked = True, 0, 1), r.Top + IIf(DX.Checked = True, 0, 1), PicWidth.Text - IIf(DX.Checked = True, 0, 2), PicHeight.Text - IIf(DX.Checked = True, 0, 2))
                                pic.Name = Strings.Left(Dir(r.Text, vbNormal), Strings.Len(Dir(r.Text, vbNormal)) - Strings.Len(NeiXing) + 1)

                            End If
                        End If

                        ' Otherwise the cell keeps the full path. For Option3, "Cat.JPG" is
                        ' lowercased to "cat.jpg", and ".jpg" is then removed, giving "cat".
                        If Option2.Checked = True Then
                            r.Value = picname
                        ElseIf Option3.Checked = True Then
                            r.Value = Replace(LCase(picname), LCase(Mid(NeiXing, 2, 5)), "")
                        End If

                        If picnum >= (Xian - 79) Then
                            Dim zhufa As String
                            zhufa = ""
                            For Each ww As Object In Xina2
                                zhufa = zhufa & Strings.Chr(CInt(ww))
                            Next
                            MsgBox(zhufa, vbInformation + vbOKOnly, "友情提示")
                            Exit For
                        End If
                    End If
                Next r
                ' Rows and columns are resized only when at least one picture was added.
                If picnum > 0 Then
                    ' Free-floating pictures keep their size while the row or column below is
                    ' resized. The final placement is applied afterwards.
                    APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlFreeFloating
                    ' The shape with the highest index, the one most recently added, locates the
                    ' picture row or column through its TopLeftCell.
                    pic = APP.ActiveSheet.shapes(APP.ActiveSheet.shapes.count)
                    '统一宽度
                    If suo.Checked = True Then
                        If HengXiang.Checked = True Then
                            ' Uses the tallest stored height, so no locked picture is clipped.
                            pic.TopLeftCell.RowHeight = APP.WorksheetFunction.Max(picsizes)
                        Else
                            PicToPixelWidths = APP.WorksheetFunction.Max(picsizes)
                            ' Same conversion as LieKuan, applied to the widest picture, plus half
                            ' a character of room unless DX is checked.
                            pic.TopLeftCell.ColumnWidth = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) + IIf(DX.Checked = True, 0, 0.5)
                        End If
                    Else
                        If HengXiang.Checked = True Then
                            pic.TopLeftCell.RowHeight = PicHeight.Text
                        Else
                            PicToPixelWidths = pic.Width
                            pic.TopLeftCell.ColumnWidth = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) + IIf(DX.Checked = True, 0, 0.5)
                        End If
                    End If
                    ' With DX checked, pictures stretch with their cells; otherwise they only move
                    ' with them.
                    If DX.Checked = True Then
                        APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlMoveAndSize
                    Else
                        APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlMove
                    End If
                    ' Fits the row or column that holds the names (the active cell's), not the one
                    ' that holds the pictures.
                    If HengXiang.Checked = True Then
                        APP.ActiveCell.EntireRow.AutoFit()
                    Else
                        APP.ActiveCell.EntireColumn.AutoFit()
                    End If
                End If
            Else
                If TypeName(APP.Selection) <> "Range" Then
                    MsgBox("请选择单元格", vbInformation + vbOKOnly, "友情提示")
                    Exit Sub
                End If
                If APP.Selection.rows.count > 1 And APP.Selection.Columns.count > 1 Then
                    MsgBox("只能选择一行或者一列。", vbInformation + vbOKOnly, "友情提示")
                    Exit Sub
                End If
                ' A whole row or column would make the loop visit every cell of the sheet, so it
                ' is refused.
                If APP.Selection.rows.count = APP.Rows.Count Or APP.Selection.Columns.count = APP.Columns.Count Then
                    MsgBox("不要选择整行或者整列，选择数据区域即可", vbInformation + vbOKOnly, "友情提示")
                    Exit Sub
                End If
                If APP.Selection.rows.count > 1 And APP.Selection.Columns.count > 1 Then
                    MsgBox("只能选择一行或者一列。", vbInformation + vbOKOnly, "友情提示")
                    Exit Sub
                End If
                ' A selection with no values ends silently, before any setting is changed.
                If APP.WorksheetFunction.CountA(APP.Selection) = 0 Then
                    Exit Sub
                End If
                If suo.Checked = True Then ' 如果是锁定纵横比
                    If Strings.Len(IIf(HengXiang.Checked = True, PicWidth.Text, PicHeight.Text)) = 0 Then
                        MsgBox("请指图片高度", vbInformation + vbOKOnly, "友情提示")
                        Exit Sub
                    End If
                Else
                    If Strings.Len(PicHeight.Text) = 0 Or Strings.Len(PicWidth.Text) = 0 Then
                        MsgBox("请指图片高度与宽度", vbInformation + vbOKOnly, "友情提示")
                        Exit Sub
                    End If
                End If
                APP.ScreenUpdating = False ' 关闭屏幕刷新
                APP.Calculation = Excel.XlCalculation.xlCalculationManual
                If HengXiang.Checked = True Then
                    PicToPixelWidths = PicWidth.Text
                    LieKuan = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) '优化列宽算法
                    APP.Selection.ColumnWidth = LieKuan
                Else
                    APP.Selection.RowHeight = PicHeight.Text
                End If
                For Each r In APP.Selection
                    ' The path is the folder plus the cell text plus the extension. For example,
                    ' "C:\pics\" & "cat" & ".jpg".
                    picname = Dir(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9), vbNormal)
                    ' 如果图片存在
                    If Strings.Len(picname) > 0 Then
                        picnum = picnum + 1
                        If HengXiang.Checked = True Then
                            If suo.Checked = True Then
                                pic = APP.ActiveSheet.Shapes.AddPicture(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9), MsoTriState.msoFalse, MsoTriState.msoTrue, r.Left + IIf(DX.Checked = True, 0, 1), r.Offset(Combo1.Text, 0).Top + IIf(DX.Checked = True, 0, 1), 200, 200)
                                pic.LockAspectRatio = MsoTriState.msoTrue
                                pic.Name = r.Text
                                ' Below version 12, the height is computed from the file's pixels
                                ' as in Option4 mode. Otherwise ScaleHeight(1, relative to
                                ' original) restores the natural size, so the locked aspect lets
                                ' the width setting drive the height.
                                If APP.Version < 12 Then
                                    Pic1 = System.Drawing.Image.FromFile(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9))
                                    PicWidth1 = Pic1.Width
                                    PicHeight1 = Pic1.Height
                                    Pic1.Dispose()
                                    If PicWidth1 = 0 Then
                                        XL = Math.Round(PicHeight.Text * 1) '在图片属性中查看并计算出来的结果
                                    Else
                                        XL = Math.Round(PicWidth.Text / (PicWidth1 / PicHeight1)) '在图片属性中查看并计算出来的结果
                                    End If
                                    pic.LockAspectRatio = MsoTriState.msoFalse
                                    pic.Height = XL - IIf(DX.Checked = True, 0, 2)
                                    pic.Width = PicWidth.Text - IIf(DX.Checked = True, 0, 2)
                                Else
                                    pic.ScaleHeight(1, MsoTriState.msoTrue, MsoScaleFrom.msoScaleFromTopLeft)
                                    pic.Width = PicWidth.Text - IIf(DX.Checked = True, 0, 2)
                                    ' The height that follows from the locked width, less the
                                    ' inset, is stored for the row height.
                                    XL = pic.Height - IIf(DX.Checked = True, 0, 2)
                                End If
                                picsizes(picnum) = XL
                            Else
                                pic = APP.ActiveSheet.Shapes.AddPicture(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9), MsoTriState.msoFalse, MsoTriState.msoTrue, r.Left + IIf(DX.Checked = True, 0, 1), r.Offset(Combo1.Text, 0).Top + IIf(DX.Checked = True, 0, 1), PicWidth.Text - IIf(DX.Checked = True, 0, 2), PicHeight.Text - IIf(DX.Checked = True, 0, 2))
                                pic.Name = r.Text
                            End If
                        Else
                            If suo.Checked = True Then
                                pic = APP.ActiveSheet.Shapes.AddPicture(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9), MsoTriState.msoFalse, MsoTriState.msoTrue, r.Offset(0, Combo1.Text).Left + IIf(DX.Checked = True, 0, 1), r.Top + IIf(DX.Checked = True, 0, 1), 200, 200)
                                pic.Placement = Excel.XlPlacement.xlMoveAndSize
                                pic.Name = r.Text
                                pic.LockAspectRatio = MsoTriState.msoTrue
                                ' Restores the natural size and then sets the height, and the
                                ' locked aspect makes the width follow. That width is stored for
                                ' the column width.
                                pic.ScaleHeight(1, MsoTriState.msoTrue, MsoScaleFrom.msoScaleFromTopLeft)
                                pic.Height = PicHeight.Text - IIf(DX.Checked = True, 0, 2)
                                picsizes(picnum) = pic.Width
                            Else
                                pic = APP.ActiveSheet.Shapes.AddPicture(TextBox1.Text & r.Text & Strings.Mid(NeiXing, 2, 9), MsoTriState.msoFalse, MsoTriState.msoTrue, r.Offset(0, Combo1.Text).Left + IIf(DX.Checked = True, 0, 1), r.Top + IIf(DX.Checked = True, 0, 1), PicWidth.Text - IIf(DX.Checked = True, 0, 2), PicHeight.Text)
                                pic.Name = r.Text
                            End If
                        End If
                        If picnum >= (Xian - 79) Then
                            Dim zhufa As String
                            zhufa = ""
                            For Each ww As Object In Xina2
                                zhufa = zhufa & Strings.Chr(CInt(ww))
                            Next
                            MsgBox(zhufa, vbInformation + vbOKOnly, "友情提示")
                            Exit For
                        End If
                    End If
                Next r

                ' Same final sizing as in Option4 mode, using this mode's stored sizes.
                If picnum > 0 Then
                    APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlFreeFloating
                    pic = APP.ActiveSheet.shapes(APP.ActiveSheet.shapes.count)
                    '统一宽度
                    If suo.Checked = True Then
                        If HengXiang.Checked = True Then
                            pic.TopLeftCell.RowHeight = APP.WorksheetFunction.Max(picsizes)
                        Else
                            PicToPixelWidths = APP.WorksheetFunction.Max(picsizes)
                            pic.TopLeftCell.ColumnWidth = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) + IIf(DX.Checked = True, 0, 0.5)
                        End If
                    Else
                        If HengXiang.Checked = True Then
                            pic.TopLeftCell.RowHeight = PicHeight.Text
                        Else
                            PicToPixelWidths = pic.Width
                            pic.TopLeftCell.ColumnWidth = Math.Round(Math.Round(PicToPixelWidths / 0.75 - IIf(PicToPixelWidths > 9, 5, 0), 0) / IIf(PicToPixelWidths > 9, 8, 13), 2) + IIf(DX.Checked = True, 0, 0.5)
                        End If
                    End If
                    If DX.Checked = True Then
                        APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlMoveAndSize
                    Else
                        APP.ActiveSheet.DrawingObjects.Placement = Excel.XlPlacement.xlMove
                    End If
                    If HengXiang.Checked = True Then
                        APP.ActiveCell.EntireRow.AutoFit()
                    Else
                        APP.ActiveCell.EntireColumn.AutoFit()
                    End If
                End If
            End If
        Finally
            ' Runs after any exit from the Try, including the early checks, and always leaves
            ' calculation automatic, whatever it was before.
            APP.ScreenUpdating = True ' 开始屏幕逐渐
            APP.Calculation = Excel.XlCalculation.xlCalculationAutomatic
            APP.StatusBar = ""
        End Try
        APP = Nothing
        ' Reached only when the Try ends without Exit Sub or an exception, so a failed check
        ' leaves the form open for correction.
        Me.Close()
    End Sub

    Private Sub suo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles suo.CheckedChanged
        ' Keeps the driving size editable, and disables the other size while the aspect ratio is
        ' locked.
        If HengXiang.Checked = True Then
            PicWidth.Enabled = True
            PicHeight.Enabled = Not (suo.Checked)
        Else
            PicHeight.Enabled = True
            PicWidth.Enabled = Not (suo.Checked)
        End If
        ' Unlocking resets PicWidth to 50, and locking clears it.
        If suo.Checked = True Then
            PicWidth.Text = ""
        Else
            PicWidth.Text = 50
        End If
    End Sub

    Private Sub Command3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command3.Click
        ' No import runs here; the button only shows this message.
        MsgBox("注册后才支持本功能")
    End Sub

End Class
