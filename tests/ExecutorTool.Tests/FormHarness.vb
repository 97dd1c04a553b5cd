Imports System.Collections.Generic
Imports System.IO
Imports be.business.connector.core.utils
Imports System.Linq
Imports System.Reflection

''' <summary>
''' Test harness. Compiled beside the form's files in namespace ExecutorTool, Command() here is the one
''' the form calls, so a test chooses the start arguments: Open starts the form in mock or configuration
''' mode (a copy of the shipped configuration with its data directory in a temporary folder). Answering runs a click while a timer answers
''' each modal dialog (message box, input box, password prompt) that it opens, and returns their texts.
''' </summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module FormHarness
    Public Arguments As String = ""

    Public Function Command() As String
        Return Arguments
    End Function

    Public Function ConfigFolder() As String
        For Each start As String In {AppDomain.CurrentDomain.BaseDirectory, Directory.GetCurrentDirectory()}
            Dim d As New DirectoryInfo(start)
            While d IsNot Nothing AndAlso Not File.Exists(Path.Combine(d.FullName, "002_ExecutorTool", "config", "config.properties"))
                d = d.Parent
            End While
            If d IsNot Nothing Then Return Path.Combine(d.FullName, "002_ExecutorTool", "config").Replace("\", "/")
        Next
        Throw New FileNotFoundException("002_ExecutorTool/config not found")
    End Function

    ''' <summary>A configuration like the shipped one, with its data directory in a temporary folder and a one second
    ''' queue period (made once).</summary>
    Public ReadOnly ConfigArguments As New Lazy(Of String)(
        Function()
            Dim dir As String = Path.Combine(Path.GetTempPath(), "connectorjobs-" & Guid.NewGuid().ToString("N")).Replace("\", "/")
            Directory.CreateDirectory(dir)
            Dim cfg As String = File.ReadAllText(ConfigFolder() & "/config.properties") _
                .Replace("${config.dir}/recipe", ConfigFolder() & "/recipe").Replace("data.dir=${config.dir}/data", "data.dir=" & dir & "/data").Replace("MESSAGE_QUEUE_TIMER=30", "MESSAGE_QUEUE_TIMER=1")
            File.WriteAllText(dir & "/config.properties", cfg)
            Return "-config=" & dir & "/config.properties -configValidation=" & ConfigFolder() & "/validation.properties"
        End Function)

    Public Function Open(mock As Boolean) As ExecutorTool
        FormHarness.Arguments = If(mock, "-mock=true", ConfigArguments.Value)
        Dim form As New ExecutorTool()
        Assert.Empty(Answering(Sub()
                                   form.Show()
                                   Application.DoEvents()
                               End Sub))
        form.GetRecipeModule(False)
        ' Recipe statuses and feedback are kept in the data directory: start from the shipped prescriptions.
        Dim state As String = Path.Combine(PropertyHandler.getInstance().getProperty("data.dir"), "recipe")
        If Directory.Exists(state) Then Directory.Delete(state, True)
        Return form
    End Function

    ''' <summary>Brings the button's tab pages to the front, then clicks it, answering its dialogs.</summary>
    Public Function Press(b As Button, Optional answer As Action(Of Form) = Nothing) As String
        Dim c As Control = b
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        Application.DoEvents()
        Return String.Join(" | ", FormHarness.Answering(Sub() b.PerformClick(), answer))
    End Function

    Public Function Typing(text As String) As Action(Of Form)
        Return Sub(f As Form)
                   Dim boxes As New List(Of Control)
                   Dim walk As Action(Of Control) = Sub(p As Control)
                                                        For Each x As Control In p.Controls
                                                            If TypeOf x Is TextBox Then boxes.Add(x)
                                                            walk(x)
                                                        Next
                                                    End Sub
                   walk(f)
                   If boxes.Count > 0 Then boxes(0).Text = text
               End Sub
    End Function

    Public Function SessionOpen() As ExecutorTool
        Dim form As ExecutorTool = Open(False)
        Assert.Equal("", Press(form.btnCreateSession))
        Return form
    End Function

    Public Function Answering(click As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso f.Visible AndAlso known.Add(f) Then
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
