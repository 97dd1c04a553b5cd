Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection

''' <summary>
''' Test harness. Compiled beside the form's files in namespace ExecutorTool, Command() here is the one
''' the form calls, so a test chooses the start arguments. Answering runs a click while a timer answers
''' each modal dialog (message box, input box, password prompt) that it opens, and returns their texts.
''' </summary>
Public Module FormHarness
    Public Arguments As String = ""

    Public Function Command() As String
        Return Arguments
    End Function

    Public Function Answering(click As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Visible AndAlso known.Add(f) Then
                                           seen.Add(DialogText(f))
                                           If answer IsNot Nothing Then answer(f)
                                           f.DialogResult = DialogResult.OK
                                       End If
                                   Next
                               End Sub
        timer.Start()
        click()
        timer.Stop()
        Return seen
    End Function

    Private Function DialogText(f As Form) As String
        Dim texts As New List(Of String) From {f.Text}
        For Each c As Control In f.Controls
            texts.Add(c.Text)
        Next
        For Each field In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If field.FieldType Is GetType(String) Then texts.Add(CStr(field.GetValue(f)))
        Next
        Return String.Join(" ", texts)
    End Function
End Module
