Imports System.IO

''' <summary>
''' Each test works in its own random temporary folder with a Results subfolder, which Dispose
''' deletes, while templates come from the Data folder beside the test binaries.
''' </summary>
Public Class ConfiguratorTests
    Implements IDisposable

    ReadOnly m_folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ReadOnly m_templates As String = Path.Combine(AppContext.BaseDirectory, "Data")
    ''' <summary>
    ''' This initializer needs m_folder, so it relies on field initializers running in declaration
    ''' order.
    ''' </summary>
    ReadOnly m_results As String = Directory.CreateDirectory(Path.Combine(m_folder, "Results")).FullName

    Private Function Xml(configurations As String, Optional templates As String = Nothing, Optional results As String = Nothing) As String
        ' The paths default to the test folders because If replaces only Nothing; passing ""
        ' therefore yields an empty TemplatePath element rather than the default.
        Return $"<ConfiguratorData><TemplatePath>{If(templates, m_templates)}</TemplatePath><ResultsPath>{If(results, m_results)}</ResultsPath>{configurations}</ConfiguratorData>"
    End Function

    ''' <summary>Clicks Start on a configuration file; returns the form's messages and status lines.</summary>
    Private Function Start(fileName As String, ByRef status As String()) As List(Of String)
        ' Start types the path, clicks Start and copies the status lines while the form is still
        ' open, and the message boxes opened during the click are collected by ShownForm.
        Using shown As New ShownForm(New Configurator.Form1())
            shown.Control(Of TextBox)("txtFilename").Text = fileName
            shown.Click("btnStart")
            status = shown.Control(Of ListBox)("lstStatus").Items.Cast(Of String).ToArray()
            Return shown.Messages
        End Using
    End Function

    Private Function StartWith(xml As String, ByRef status As String()) As List(Of String)
        ' Every call rewrites the same Configurations.xml, so each case overwrites the one before.
        Dim fileName As String = Path.Combine(m_folder, "Configurations.xml")
        File.WriteAllText(fileName, xml)
        Return Start(fileName, status)
    End Function

    <Fact>
    Public Sub BrowsePutsTheChosenFilesPathIntoTheBoxAndCancelCloses()
        Dim fileName As String = Path.Combine(m_folder, "Chosen.xml")
        File.WriteAllText(fileName, Xml(""))
        ' FileToOpen is what ShownForm types into the open dialog's file box before clicking Open.
        Using shown As New ShownForm(New Configurator.Form1()) With {.FileToOpen = fileName}
            shown.Click("btnBrowse")
            Assert.Equal(fileName, shown.Control(Of TextBox)("txtFilename").Text)
            shown.Click("btnCancel")
            Assert.False(shown.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub StartMakesEachConfigurationsPartAndDrawingAnew()
        Dim xml As String = Me.Xml("<Configuration name=""Short""><P name=""Length"">80 mm</P><P name=""Width"">40 mm</P></Configuration>" &
                                   "<Configuration name=""Long""><P name=""Length"">160 mm</P></Configuration>")
        Dim status As String() = Nothing
        ' The second run starts after a stale file has been dropped into Short, and afterwards
        ' Short must hold only Short.idw and Short.ipt, so a rerun clears what was there.
        Assert.Empty(StartWith(xml, status))
        File.WriteAllText(Path.Combine(m_results, "Short", "stale.txt"), "")
        Assert.Empty(StartWith(xml, status))

        Assert.Equal("Finished processing xml file.", status.Last())
        Assert.Equal({"Short.idw", "Short.ipt"}, Directory.GetFiles(Path.Combine(m_results, "Short")).Select(AddressOf Path.GetFileName).OrderBy(Function(f) f))
        ' The generated part is read as XML, with each Parameter element turned into
        ' Name=Expression.
        Dim expressions = Function(name As String) XDocument.Load(Path.Combine(m_results, name, name & ".ipt")).Root.Elements("Parameter").Select(Function(p) p.@Name & "=" & p.@Expression)
        Assert.Equal({"Length=80 mm", "Width=40 mm"}, expressions("Short"))
        ' Long sets only Length, yet Width comes out as 50 mm rather than Short's 40 mm, so one
        ' configuration's values do not carry into the next.
        Assert.Equal({"Length=160 mm", "Width=50 mm"}, expressions("Long"))
        ' The drawing must hold exactly one view, and that view points at Long.ipt by file name.
        Assert.Equal("Long.ipt", XDocument.Load(Path.Combine(m_results, "Long", "Long.idw")).Descendants("DrawingView").Single().@File)
    End Sub

    <Fact>
    Public Sub HarmlessMistakesStopWithTheReadersMessageAndTouchNoFolder()
        ' This folder has Part.ipt but no Drawing.idw, so the message names the full drawing path
        ' built from partOnly and the separator.
        Dim partOnly As String = Directory.CreateDirectory(Path.Combine(m_folder, "PartOnly")).FullName
        File.Copy(Path.Combine(m_templates, "Part.ipt"), Path.Combine(partOnly, "Part.ipt"))
        Dim missing As String = Path.Combine(m_folder, "missing")
        Dim sep As Char = Path.DirectorySeparatorChar
        Dim bothPaths As String = "Invalid xml file specified.  It must give both a ""TemplatePath"" and a ""ResultsPath"" element."
        ' Each case is the XML and the only message expected. The two bothPaths cases cover a
        ' missing ResultsPath element and an empty TemplatePath.
        Dim cases = {({"<Configurations />", "Invalid xml file specified.  It does not contain the ""ConfiguratorData"" element."}),
                     ({Xml("", templates:=missing), "The specified template path does not exist."}),
                     ({Xml("", templates:=partOnly), $"The template file ""{partOnly}{sep}Drawing.idw"" does not exist."}),
                     ({Xml("", results:=missing), "The specified result path does not exist."}),
                     ({$"<ConfiguratorData><TemplatePath>{m_templates}</TemplatePath><Configuration name=""A"" /></ConfiguratorData>", bothPaths}),
                     ({Xml("<Configuration name=""A"" />", templates:=""), bothPaths}),
                     ({Xml("<Configuration />"), "Attribute ""name"" does not exist for a configuration: <Configuration />"}),
                     ({Xml("<Configuration name=""A""><P>1 mm</P></Configuration>"), "Attribute ""name"" does not exist for a parameter: <P>1 mm</P>"})}
        Dim status As String() = Nothing
        ' A file that does not exist gives the open message and no status lines.
        Assert.Equal({"Could not open the specified xml file."}, Start(missing, status))
        Assert.Empty(status)
        For Each c In cases
            Assert.Equal({c(1)}, StartWith(c(0), status))
            Assert.Empty(status)
            ' Results must stay empty after every case, so each mistake has to be caught before
            ' any configuration folder is made.
            Assert.Empty(Directory.GetDirectories(m_results))
        Next
    End Sub

    <Fact>
    Public Sub AParameterThePartLacksStopsTheRun()
        Dim status As String() = Nothing
        ' Configuration A names Depth, which the template part lacks. The run stops with this
        ' message, never writes the finish line and never makes B.
        Assert.Equal({"The parameter ""Depth"" does not exist in the part."},
                     StartWith(Xml("<Configuration name=""A""><P name=""Depth"">5 mm</P></Configuration><Configuration name=""B"" />"), status))
        Assert.DoesNotContain("Finished processing xml file.", status)
        Assert.False(Directory.Exists(Path.Combine(m_results, "B")))
    End Sub

    ''' <summary>
    ''' Runs after each test and removes the random folder together with Results.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_folder, True)
    End Sub
End Class
