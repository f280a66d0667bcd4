' Holds the add-in's shared state (the Excel application handle, flags and strings) and a usage
' check, DDDD, that clears bl once any of three limits is reached. It counts calls in a registry
' value, increments a three-digit counter stored inside a helper file, and compares the main
' file's write time with a fixed cutoff. The ShowForm routines each open a fresh form.
Imports System.IO


Module Module1

    ''' <summary>
    ''' Set from Globals.ThisAddIn.Application when the module is first used, so the module should
    ''' not be touched before the add-in has started.
    ''' </summary>
    Public APP As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
    Public mypg As String
    Public Path As String
    Public Xian As Integer = 89
    Public blll As Boolean = False
    Public bl As Boolean = False

    Public Sub DDDD()
        On Error Resume Next

        Dim yyy As Integer, nnn As Integer
        Dim kn As FileInfo
        Dim myline As String, myfilename As String, mysjz As String
        QQQQQ = Chr(51924) + Chr(54211) + "300" + Chr(46286) + Chr(53969) + Chr(47613) + Chr(41900) + Chr(51179) + Chr(55202) + Chr(45793) + Chr(54781) + Chr(51901) + Chr(45286) + Chr(41379)
        ' Dir returns the file name only when the file exists, so blll records whether it is
        ' present.
        If Dir("D:\Program Files\PicBBX\PicBBX.dll") = "PicBBX.dll" Then blll = True Else blll = False

1:      bl = True
        ''**************************************************
        yyy = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\GVer1", "PPT2016", 0)
        ' A missing value reads as 0 and each call adds one, so a stored 300 becomes 301 and
        ' clears bl.
        yyy = yyy + 1 : My.Computer.Registry.SetValue("HKEY_CURRENT_USER\GVer1", "PPT2016", yyy)
        If yyy > 300 Then bl = False
        '*******************************
2:      ''********************************
        On Error Resume Next
        ' A missing helper file exits early with bl False and skips the write-time check.
        If Len(Dir("D:\Program Files\PicBBX\Picc.dll")) = 0 Then MsgBox("缺少辅助文件 Picc.dll，请重新安装。", vbInformation, "友情提示") : bl = False : Exit Sub
        myfilename = "D:\Program Files\PicBBX\Picc.dll"
        mysjz = ""
        FileOpen(1, myfilename, OpenMode.Input)
        myline = LineInput(1)
        If Len(myline) < 20 Then
            bl = False
        Else
            ' Reads the three characters after the "+79+" marker; a line containing "+79+042"
            ' gives 42.
            nnn = CInt(Mid(myline, InStr(myline, "+79+") + 4, 3))
            If nnn > 300 Then bl = False
            FileClose(1)
            FileOpen(1, myfilename, OpenMode.Output)
            ' Rewrites the file with the counter plus one, padded to three digits, so 042 becomes
            ' 043.
            Write(1, Replace(myline, Mid(myline, InStr(myline, "+79+") + 4, 3), Format(CDbl(Mid(myline, InStr(myline, "+79+") + 4, 3)) + 1, "000")))
        End If
        FileClose(1)
3:      ''**************************************************
        kn = My.Computer.FileSystem.GetFileInfo("D:\Program Files\PicBBX\PicBBX.dll")
        ' Any write after the fixed cutoff clears bl.
        If kn.LastWriteTime > #7/28/2016 10:00:00 PM# Then bl = False
        Exit Sub
    End Sub


    Private arrr = New Integer() {41398, 69, 120, 99, 101, 108, 45273, 45478, 53220, 51, 46, 48, 41399, 47047, 54781, 51901, 45286, 54211, 48039, 41889, 41900, 51179, 54951, 46038, 47610, 45818, 54781, 45286, 41889, 41900, 55287, 54751, 41914, 49886, 47317, 48893, 41900, 81, 81, 41914, 49, 50, 51, 52, 53, 54, 55, 56, 57, 41900, 69, 109, 97, 105, 108, 58, 117, 115, 101, 114, 64, 109, 97, 105, 108, 46, 101, 120, 97, 109, 112, 108, 101}
    Public Xina2 = New Integer() {50426, 46513, 51120, 51897, 54211, 46532, 51924, 54211, 45286, 41900, 53947, 46286, 54971, 50396, 46524, 51435, 49, 48, 54725, 52668, 50860, 41900, 54781, 51901, 45286, 45755, 53214, 54982, 51965, 49599, 41379, 10, 50426, 49097, 53972, 46501, 48119, 55278, 47859, 53947, 47350, 45771, 46501, 51361, 53243, 53214, 54982, 41379}
    Public ww As String = ""
    Public mystr9 As String = ""
    Public Xu As String = ""

    Public QQQQQ As String

    Sub ShowForm1()
        ' Each call creates a new non-modal instance, so repeated calls open extra windows.
        Dim Form1 As New Form1
        Form1.Show()
    End Sub
    Sub ShowForm2()
        Dim Form2 As New Form2
        Form2.Show()
    End Sub

    Sub ShowForm3()
        Dim Form3 As New Form3
        Form3.Show()
    End Sub
    Sub ShowForm4()
        Dim Form4 As New Form4
        Form4.Show()
    End Sub
    Sub ShowForm5()
        Dim Form5 As New Form5
        Form5.Show()
    End Sub
End Module
