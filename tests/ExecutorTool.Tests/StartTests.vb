''' <summary>
''' In each mode the form must open without a dialog and show six tab pages.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FormStartsInBothModesWithItsSixTabs()
        For Each mock As Boolean In {True, False}
            Dim form As ExecutorTool = Open(mock)
            Assert.Equal(6, form.TabControl2.TabPages.Count)
            form.Close()
        Next
    End Sub
End Class
