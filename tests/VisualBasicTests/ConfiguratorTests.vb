Imports System.IO

Public Class ConfiguratorTests
    <Fact>
    Public Sub StartWithAnUnreadableFileShowsTheReadersMessageAndNoStatus()
        Dim wrongRoot As String = Path.GetTempFileName()
        File.WriteAllText(wrongRoot, "<Configurations><Configuration name=""A"" /></Configurations>")
        Dim cases = {({"no such file.xml", "Could not open the specified xml file."}),
                     ({wrongRoot, "Invalid xml file specified.  It does not contain the ""ConfiguratorData"" element."})}
        For Each c In cases
            Using shown As New ShownForm(New Configurator.Form1())
                shown.Control(Of TextBox)("txtFilename").Text = c(0)
                shown.Click("btnStart")
                Assert.Equal({c(1)}, shown.Messages)
                Assert.Empty(shown.Control(Of ListBox)("lstStatus").Items)
            End Using
        Next
    End Sub
End Class
