Imports System.Reflection
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays Excel's and the user's part: one Application, as in Excel, with a new sheet for each test;
''' the add-in started with it, its forms opened through the ribbon callback, dialogs answered on the
''' console and message boxes closed and noted.
''' </summary>
Module Session
    Public ReadOnly App As New Excel.Application

    Private Class RibbonControl
        Implements IRibbonControl
        Public Property Id As String Implements IRibbonControl.Id
    End Class

    ''' <summary>Loads the add-in as Excel does; returns the messages its start showed.</summary>
    Public Function Start() As List(Of String)
        Return Answering("", Sub() Activator.CreateInstance(GetType(ThisAddIn), App))
    End Function

    ''' <summary>Starts the add-in and passes its trial gate by the test's own call.</summary>
    Public Sub StartBehindGate()
        Start()
        SetGate(True, True)
    End Sub

    ' Module1 is set up from Globals.ThisAddIn when it is first touched, and a method that touches its
    ' fields may set it up as soon as it is compiled: these two are called only after a start.
    Public Sub SetGate(ByVal blll As Boolean, ByVal bl As Boolean)
        Module1.blll = blll
        Module1.bl = bl
    End Sub

    Public Function Gate() As Boolean()
        Return {Module1.blll, Module1.bl}
    End Function

    ''' <summary>Clicks the ribbon button and returns the form it opened.</summary>
    Public Function Open(Of T As Form)(ByVal id As String) As T
        Globals.ThisAddIn.OnAction(New RibbonControl With {.Id = id})
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>A new sheet with the names written into the selection, which is selected.</summary>
    Public Function NewSheet(ByVal selection As String, ByVal ParamArray names() As String) As Excel.Worksheet
        Dim sheet As New Excel.Worksheet(App)
        App.ActiveSheet = sheet
        For i As Integer = 0 To names.Length - 1
            sheet.Range(selection)(i + 1).Value = names(i)
        Next
        sheet.Range(selection).Select()
        Return sheet
    End Function

    ''' <summary>Runs the action with input as the console's answers; returns the messages shown (title: text).</summary>
    Public Function Answering(ByVal input As String, ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Console.SetIn(New StringReader(input))
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                            If seen.Add(box) Then shown.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        Return shown
    End Function

    ''' <summary>Makes a folder of pictures: "name.ext" or "sub/name.ext" with width x height pixels each.</summary>
    Public Function Pictures(ByVal ParamArray files() As Object) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        For i As Integer = 0 To files.Length - 1 Step 3
            Dim file As String = IO.Path.Combine(folder, files(i))
            Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            Using picture As New Bitmap(CInt(files(i + 1)), CInt(files(i + 2)))
                picture.Save(file, If(file.EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
            End Using
        Next
        Return folder
    End Function
End Module
