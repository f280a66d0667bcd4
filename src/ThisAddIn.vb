Imports Microsoft.Office.Core

''' <summary>
''' The add-in's start: Excel creates it with its Application when it loads the add-in, and asks it
''' for the ribbon, whose buttons open the forms through Module1.
''' </summary>
Public Class ThisAddIn
    Implements IRibbonExtensibility

    ''' <summary>
    ''' Set once by the constructor from the host's argument, and ReadOnly, so it can't be replaced
    ''' afterward.
    ''' </summary>
    Public ReadOnly Application As Microsoft.Office.Interop.Excel.Application

    Public Sub New(ByVal Application As Microsoft.Office.Interop.Excel.Application)
        Me.Application = Application
        ' This instance is published in Globals before DDDD runs, so that call already finds it
        ' there.
        Globals.ThisAddIn = Me
        DDDD() ' 试用检查
    End Sub

    ''' <summary>
    ''' Returns the same ribbon XML whatever RibbonID is, and every button names OnAction as its
    ''' callback, so that one method serves them all.
    ''' </summary>
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements IRibbonExtensibility.GetCustomUI
        Return "<customUI xmlns=""http://schemas.microsoft.com/office/2009/07/customui""><ribbon><tabs><tab id=""PicBBX"" label=""PicBBX""><group id=""Pic"" label=""PicBBX"">" &
            "<button id=""AAA"" label=""批量导入图片"" onAction=""OnAction""/>" &
            "<button id=""bbb"" label=""Form2"" onAction=""OnAction""/>" &
            "<button id=""ccc"" label=""批量导入图片(支持合并单元格)"" onAction=""OnAction""/>" &
            "<button id=""ddd"" label=""Form4"" onAction=""OnAction""/>" &
            "<button id=""eee"" label=""Form5"" onAction=""OnAction""/>" &
            "</group></tab></tabs></ribbon></customUI>"
    End Function

    Public Sub OnAction(ByVal control As IRibbonControl)
        ' Ids must match the XML exactly, case included (AAA is upper case, the rest lower); an
        ' unknown id falls through and does nothing.
        Select Case control.Id
            Case "AAA" : ShowForm1()
            Case "bbb" : ShowForm2()
            Case "ccc" : ShowForm3()
            Case "ddd" : ShowForm4()
            Case "eee" : ShowForm5()
        End Select
    End Sub
End Class

Friend NotInheritable Class Globals
    ''' <summary>
    ''' A shared slot for the add-in instance, filled by the ThisAddIn constructor each time one is
    ''' built.
    ''' </summary>
    Friend Shared ThisAddIn As ThisAddIn
End Class
