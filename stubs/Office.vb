' Stand-in for the Office library of Excel (the host), which can't be had here: only the members
' that the add-in calls. Excel's dialogs are answered on the console.
Namespace Microsoft.Office.Core

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
        msoCTrue = 1
    End Enum

    Public Enum MsoFileDialogType
        msoFileDialogFolderPicker = 4
    End Enum

    Public Enum MsoScaleFrom
        msoScaleFromTopLeft = 0
    End Enum

    ''' <summary>
    ''' Excel's folder picker: Show writes the title and reads the chosen folder from standard input.
    ''' </summary>
    Public Class FileDialog
        Public Title As String
        Public ReadOnly SelectedItems As New List(Of String)

        ' -1 for OK, 0 for Cancel (an empty answer or the end of input).
        Public Function Show() As Integer
            Console.WriteLine(Title)
            Dim answer As String = Console.ReadLine()
            SelectedItems.Clear()
            If String.IsNullOrEmpty(answer) Then Return 0
            SelectedItems.Add(answer)
            Return -1
        End Function
    End Class

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

End Namespace
