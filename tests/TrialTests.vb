''' <summary>
''' Checks that imports depend on Module1's two gate flags and that one import is capped. After a
''' plain start both flags are false: Form1's Command2 shows nothing, Command3 shows one message,
''' and Form3's Button2 returns without reading the console. With the flags set to True and False,
''' Command2 and Button2 each show one message and the sheet gets no shape. With the gate passed,
''' one Form1 import of twelve named pictures leaves ten shapes.
''' </summary>
Public Class TrialTests
    <Fact>
    Public Sub ImportsStayBehindTheTrialGate()
        Start()
        Dim folder As String = Pictures("a.jpg", 40, 30)
        Dim sheet = NewSheet("A1")
        Dim f1 As Form1 = Open(Of Form1)("AAA")
        Answering(folder & "/a.jpg" & vbLf, Sub() f1.Button1.PerformClick())
        Assert.Empty(Answering("", Sub() f1.Command2.PerformClick()))
        Assert.Single(Answering("", Sub() f1.Command3.PerformClick())) ' asks for registration
        Dim f3 As Form3 = Open(Of Form3)("ccc")
        f3.RadioButton2.Checked = True
        Assert.Empty(Answering(folder & vbLf, Sub() f3.Button2.PerformClick()))
        Assert.Equal(folder, Console.In.ReadLine()) ' no folder was asked for

        SetGate(True, False) ' the start's check failed
        Assert.Single(Answering("", Sub() f1.Command2.PerformClick()))
        Assert.Single(Answering(folder & vbLf, Sub() f3.Button2.PerformClick()))
        Assert.Equal(0, sheet.Shapes.Count)
        f1.Close()
        f3.Close()
    End Sub

    <Fact>
    Public Sub OneImportStopsAfterTenPictures()
        StartBehindGate()
        ' Pictures takes name, width and height triplets, so this makes twelve 10x10 files, 1.jpg
        ' to 12.jpg.
        Dim files = Enumerable.Range(1, 12).SelectMany(Function(i) New Object() {i & ".jpg", 10, 10}).ToArray()
        Dim folder As String = Pictures(files)
        Dim sheet = NewSheet("A1:A12", Enumerable.Range(1, 12).Select(Function(i) CStr(i)).ToArray())
        Dim f As Form1 = Open(Of Form1)("AAA")
        f.Option5.Checked = True
        Answering(folder, Sub() f.Button1.PerformClick())
        Assert.Single(Answering("", Sub() f.Command2.PerformClick()))
        Assert.Equal(10, sheet.Shapes.Count)
    End Sub
End Class
