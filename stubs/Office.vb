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
        Private ReadOnly Chosen As New List(Of String)

        ' -1 for OK, 0 for Cancel (an empty answer or the end of input).
        Public Function Show() As Integer
            Console.WriteLine(Title)
            Dim answer As String = Console.ReadLine()
            Chosen.Clear()
            If String.IsNullOrEmpty(answer) Then Return 0
            Chosen.Add(answer)
            Return -1
        End Function

        ' Counts from 1, as Office's collections do.
        Public ReadOnly Property SelectedItems(ByVal Index As Integer) As String
            Get
                Return Chosen(Index - 1)
            End Get
        End Property
    End Class

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

End Namespace
