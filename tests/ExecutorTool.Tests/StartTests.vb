Public Class StartTests

    <Fact>
    Public Sub FormOpensWithItsSixTabs()
        Dim form As New ExecutorTool()
        form.Show()
        Application.DoEvents()
        Assert.Equal(6, form.TabControl2.TabPages.Count)
        form.Close()
    End Sub
End Class
