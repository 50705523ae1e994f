Imports System.Xml

Imports Inventor

Namespace Configurator
Public Class Form1

    'I am using Classes to store all of the information.  I define two classes and a collection of classes
    '(see Configurations.vb).  The Configurations collection is a collection of Configuration collections.  The
    'Configuration collection is a collection of ParameterValue classes.
    '
    'This method does not assume that you have a known set of parameters, but it will use whatever
    'parameters are specified in the XML file.  This is more flexible when you are running your code in a
    'control center type situation.
    '
    'Since we are using the classes to add data, the collection classes give me the .Add method I need
    'without having to implement it using the collection method directly.


    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Dim dlg As New OpenFileDialog

        'set the filter to show only xml files.
        dlg.InitialDirectory = "C:\"
        dlg.Filter = "XML File (*.xml)|*.xml"
        dlg.FilterIndex = 0
        dlg.Multiselect = False       'don't allow selection of multiple files at once
        dlg.AddExtension = True
        dlg.CheckFileExists = True
        dlg.ShowReadOnly = True       'allow the user to open the file in Read-Only mode.  
        dlg.InitialDirectory = System.Windows.Forms.Application.StartupPath
        dlg.Title = "Select XML Configuration File"
        If dlg.ShowDialog = DialogResult.OK Then
            txtFilename.Text = dlg.FileName
        End If
    End Sub

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' ReadConfigsFromXML fills Configs and both paths. A path stays empty if the XML file has
        ' no element for it.
        Dim Configs As New Configurations, TemplatePath As String = "", ResultsPath As String = ""

        ' On any problem the reader has already shown its own message, so the run stops here
        ' before Inventor is touched or any folder is changed.
        If Not ReadConfigsFromXML(txtFilename.Text, TemplatePath, ResultsPath, Configs) Then Exit Sub
        'Because of the way that this approach is designed, we are defining an Inventor
        'Application object for possible use whether there are configurations defined in the XML 
        'file or not.
        Dim InvApp As Inventor.Application = Nothing
        Dim Config As Configuration

        ' With no configurations the loop below does nothing, so Inventor is neither attached nor
        ' started.
        If Configs.Count > 0 Then
            Try
                'If this works, then Inventor is already running.
                InvApp = CType(GetObject(, "Inventor.Application"), Inventor.Application)
            Catch ex1 As Exception
                'If this does not work, then Inventor is not running.  This leaves InvApp set to nothing.
                Try
                    'Create the instance of an Inventor Application object.
                    InvApp = CType(CreateObject("Inventor.Application"), Inventor.Application)
                    ' Only an instance started here is made visible; an existing session is left
                    ' as the user has it.
                    InvApp.Visible = True
                Catch ex2 As Exception
                    MsgBox("Unable to start or connect to Inventor.")
                    Exit Sub
                End Try
            End Try
        End If

        Dim ASApp As Inventor.ApprenticeServerComponent
        Dim ASDoc As Inventor.ApprenticeServerDocument
        Dim fileSaveAs As Inventor.FileSaveAs
        Dim PartDoc As Inventor.PartDocument
        Dim Parameters As Inventor.Parameters
        Dim DrawDoc As Inventor.DrawingDocument
        Dim DrawingSheet As Inventor.Sheet

        For Each Config In Configs

            lstStatus.Items.Add("Beginning processing of configuration: " & Config.Name)
            lstStatus.Items.Add("    Creating new files.")
            lstStatus.TopIndex = lstStatus.Items.Count - 2
            ' The whole run happens on the UI thread, so the form is repainted by hand after each
            ' status line.
            Me.Refresh()

            ' Any earlier results folder for this configuration is deleted with all its contents,
            ' so rerunning a file replaces its output. ResultsPath always ends in a path separator,
            ' so this names a subfolder, e.g. Out/ plus A gives Out/A.
            If IO.Directory.Exists(ResultsPath & Config.Name) Then
                IO.Directory.Delete(ResultsPath & Config.Name, True)
            End If
            IO.Directory.CreateDirectory(ResultsPath & Config.Name)

            'First, creating the files.  This uses an Apprentice Server, which is invisible to the user.
            'Use an Apprentice Server to get the files that we want.

            '1. Create the Apprentice Server
            ASApp = CreateObject("Inventor.ApprenticeServer")
            '2. Open the drawing using the Apprentice Server.
            ASDoc = ASApp.Open(IO.Path.Combine(TemplatePath, "Drawing.idw"))
            '3. Save all the files with new names.
            fileSaveAs = ASApp.FileSaveAs
            ' Both copies go into one save, so the copied drawing refers to the copied part
            ' instead of the template part. The part copied is the drawing's first referenced
            ' file, not the Part.ipt the reader checked.
            fileSaveAs.AddFileToSave(ASDoc, IO.Path.Combine(ResultsPath, Config.Name, Config.Name & ".idw"))
            fileSaveAs.AddFileToSave(ASDoc.ReferencedFiles(1), IO.Path.Combine(ResultsPath, Config.Name, Config.Name & ".ipt"))
            '4. Execute the Save As command
            fileSaveAs.ExecuteSaveCopyAs()
            '5. Clean up.
            fileSaveAs = Nothing
            ' The Apprentice copy of the drawing is closed before Inventor opens the new files.
            ASDoc.Close()
            ASDoc = Nothing
            ASApp = Nothing

            lstStatus.Items.Add("    Opening and modifying the part.")
            lstStatus.TopIndex = lstStatus.Items.Count - 2
            Me.Refresh()

            '6. Open the part document.
            'Note that I am using a temporary pointer when assigning the primary pointer.  I do this to 
            'ensure that the primary point is properly destroyed and removed from the system.
            Dim TPartDoc As PartDocument = Nothing
            TPartDoc = CType(InvApp.Documents.Open(ResultsPath & Config.Name & IO.Path.DirectorySeparatorChar & Config.Name & ".ipt", True), PartDocument)
            PartDoc = TPartDoc
            '7. Get the parameters collection for the open part.
            Parameters = PartDoc.ComponentDefinition.Parameters
            '8. Loop through the configuration collection for the configuration modifying the parameters to match
            'those values given in the table.
            For Each Param As ParameterValue In Config
                Dim ParamObject As Inventor.Parameter
                Try
                    ' A name missing from the part ends the whole run. Configurations already
                    ' finished stay saved, and this part stays open in Inventor.
                    ParamObject = Parameters.Item(Param.Name)
                Catch ex As Exception
                    MsgBox("The parameter """ & Param.Name & """ does not exist in the part.")
                    Exit Sub
                End Try
                ' The XML text is applied as an Inventor expression, so it may carry units, e.g.
                ' "25 mm".
                ParamObject.Expression = Param.Expression
            Next
            '9. After all the parameters are modified, update and save the document.
            PartDoc.Update()
            ' The part is updated and saved before the drawing is opened, so the views are built
            ' from the new values.
            PartDoc.Save()

            'Doing something with the drawing is a little different.  The drawing views are updated by
            'Inventor as one object and the dimensions do not update automatically, so we open the drawing,
            'wait until all of the views are up to date and then save it.
            lstStatus.Items.Add("    Opening and modifying the drawing.")
            lstStatus.TopIndex = lstStatus.Items.Count
            Me.Refresh()

            'Open the drawing.
            Dim TDrawDoc As DrawingDocument = Nothing
            TDrawDoc = CType(InvApp.Documents.Open(ResultsPath & Config.Name & IO.Path.DirectorySeparatorChar & Config.Name & ".idw", True), DrawingDocument)
            DrawDoc = TDrawDoc
            DrawingSheet = Nothing
            'Activate each sheet of the drawing.
            For Each Sheet As Sheet In DrawDoc.Sheets
                DrawingSheet = Sheet
                DrawingSheet.Activate()
            Next


            'See if all of the drawing views are up to date or loop until they are.  Wait a maximum of 20 seconds.
            For I As Integer = 1 To 200
                ' Reset on every pass, so the wait ends only when a single pass finds every view
                ' on every sheet up to date.
                Dim AllUpToDate As Boolean = True
                For Each Sheet1 As Sheet In DrawDoc.Sheets
                    For Each View As DrawingView In Sheet1.DrawingViews
                        Debug.Print("View " & View.Name & ": " & View.UpToDate)
                        If Not View.UpToDate Then AllUpToDate = False
                    Next
                Next
                ' After 200 passes, about 20 seconds of sleep plus checking time, the drawing is
                ' saved whether or not the views have caught up, and no message is shown.
                If AllUpToDate Then Exit For
                ' DoEvents lets queued form messages run between checks, so buttons can be clicked
                ' during the wait.
                My.Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Next

            'Save the drawing.
            DrawDoc.Save()
            DrawDoc.Close(False)
            'Not needed for the part, but included just in case.
            PartDoc.Close(False)

            lstStatus.Items.Add("    Finished processing.")
            lstStatus.TopIndex = lstStatus.Items.Count - 2
            Me.Refresh()

        Next
        lstStatus.Items.Add("Finished processing xml file.")
        lstStatus.TopIndex = lstStatus.Items.Count - 2
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Returns False after showing a message at the first problem, and the ByRef arguments may then
    ''' be partly filled. Children of the root other than the three known names are ignored. A
    ''' repeated TemplatePath or ResultsPath keeps the last one. A file with no Configuration
    ''' elements returns True with an empty Configs; one with configurations needs both paths.
    ''' </summary>
    Private Function ReadConfigsFromXML(XMLFilename As String,
                                        ByRef TemplatePath As String,
                                        ByRef ResultsPath As String,
                                        ByRef Configs As Configurations) As Boolean
        'This routine is a little simplistic, but may be appropriate.  It does minimum consistency checking.
        'We will assume that the xml file is formatted properly.
        'First, load the xml file.
        Dim XMLDoc As New XmlDocument
        Try
            ' A missing file and malformed XML both end up in this one message.
            XMLDoc.Load(XMLFilename)
        Catch ex As Exception
            MsgBox("Could not open the specified xml file.")
            Return False
        End Try
        ' The root name comparison is case-sensitive.
        If XMLDoc.DocumentElement.Name <> "ConfiguratorData" Then
            MsgBox("Invalid xml file specified.  It does not contain the ""ConfiguratorData"" element.")
            Return False
        End If
        'Now we loop through the children of the root node.
        Dim Node As XmlNode
        Node = XMLDoc.DocumentElement.FirstChild
        'Loop through the children.
        Do Until Node Is Nothing
            'Find the key names we will look for.
            Select Case Node.Name
                Case "TemplatePath"
                    TemplatePath = Node.InnerText
                    ' An empty element leaves the path empty, which is reported below.
                    If TemplatePath = "" Then Exit Select
                    ' A trailing path separator is added so file names can be appended directly,
                    ' e.g. Templates becomes Templates/.
                    If TemplatePath(TemplatePath.Length - 1) <> IO.Path.DirectorySeparatorChar Then TemplatePath = TemplatePath & IO.Path.DirectorySeparatorChar
                    If Not IO.Directory.Exists(TemplatePath) Then
                        MsgBox("The specified template path does not exist.")
                        Return False
                    End If
                    ' The template files are checked here, so a bad file fails before Inventor is
                    ' started or any results folder is deleted.
                    If Not IO.File.Exists(TemplatePath & "Part.ipt") Then
                        MsgBox("The template file """ & TemplatePath & "Part.ipt"" does not exist.")
                        Return False
                    End If
                    If Not IO.File.Exists(TemplatePath & "Drawing.idw") Then
                        MsgBox("The template file """ & TemplatePath & "Drawing.idw"" does not exist.")
                        Return False
                    End If

                Case "ResultsPath"
                    ResultsPath = Node.InnerText
                    If ResultsPath = "" Then Exit Select
                    If ResultsPath(ResultsPath.Length - 1) <> IO.Path.DirectorySeparatorChar Then ResultsPath = ResultsPath & IO.Path.DirectorySeparatorChar
                    ' The results folder itself must already exist; only the subfolders for each
                    ' configuration are created later.
                    If Not IO.Directory.Exists(ResultsPath) Then
                        MsgBox("The specified result path does not exist.")
                        Return False
                    End If

                Case "Configuration"
                    'Get the name attribute.  Make sure it exists.
                    Dim ConfigName As String
                    Try
                        ' A missing attribute gives Nothing from Attributes, so reading Value
                        ' throws and the Catch reports it.
                        ConfigName = Node.Attributes("name").Value
                    Catch ex As Exception
                        MsgBox("Attribute ""name"" does not exist for a configuration: " & Node.OuterXml)
                        Return False
                    End Try
                    Dim Config As Configuration
                    Try
                        Config = Configs.Add(ConfigName)
                    Catch ex As Exception
                        MsgBox("Duplicate configuration name """ & ConfigName & """.")
                        Return False
                    End Try
                    Dim Node2 As XmlNode
                    ' Every child node is taken as a parameter whatever its element name. Its name
                    ' attribute gives the parameter name and its inner text the expression, and
                    ' parameters are applied in file order. A comment node has no attributes and
                    ' is reported as a missing name.
                    Node2 = Node.FirstChild
                    Do Until Node2 Is Nothing
                        Dim ParamName As String
                        Try
                            ParamName = Node2.Attributes("name").Value
                        Catch ex As Exception
                            MsgBox("Attribute ""name"" does not exist for a parameter: " & Node2.OuterXml)
                            Return False
                        End Try
                        Try
                            Config.AddParameter(ParamName, Node2.InnerText)
                        Catch ex As Exception
                            MsgBox("Duplicate parameter name """ & ParamName & """ within """ & ConfigName & """.")
                            Return False
                        End Try
                        Node2 = Node2.NextSibling
                    Loop

            End Select
            Node = Node.NextSibling
        Loop

        ' Without either path the templates and results would be looked for in the working
        ' directory, and its folders named as configurations deleted.
        If Configs.Count > 0 And (TemplatePath = "" Or ResultsPath = "") Then
            MsgBox("Invalid xml file specified.  It must give both a ""TemplatePath"" and a ""ResultsPath"" element.")
            Return False
        End If
        Return True
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
End Namespace
