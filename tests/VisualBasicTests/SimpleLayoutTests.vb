Imports System.IO

''' <summary>
''' Each test opens Layout.iam on a new application object; the drawing a button makes is then found
''' as ActiveDocument.
''' </summary>
Public Class SimpleLayoutTests
    ReadOnly m_app As Object = CreateObject("Inventor.Application")
    ReadOnly m_assembly As Object = m_app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", "Layout.iam"))

    ''' <summary>The three layout cells as drawn: each rectangle's corners, then its text and where the text stands.</summary>
    Private Shared Function Cells(drawing As Object) As String()
        ' Cells always reads cells 0 to 2, so the cell of a deleted occurrence is read too.
        Return {Cell(drawing, 0), Cell(drawing, 1), Cell(drawing, 2)}
    End Function

    Private Shared Function Cell(drawing As Object, n As Integer) As String
        Dim xs As New List(Of Double), ys As New List(Of Double)
        ' Both ends of every line tagged with cell n are gathered, so the minimum and maximum give
        ' the rectangle's corners. A cell with no lines would leave xs empty, and Min throws on an
        ' empty list.
        For Each line In drawing.AttributeManager.FindObjects("gartalinLayout", "Cell_Line", n)
            For Each point In {line.StartSketchPoint.Geometry, line.EndSketchPoint.Geometry}
                xs.Add(point.X)
                ys.Add(point.Y)
            Next
        Next
        ' Item is one-based, so this takes the first text tagged with cell n.
        Dim text = drawing.AttributeManager.FindObjects("gartalinLayout", "Cell_Text", n).Item(1)
        Return $"{xs.Min()} {ys.Min()} {xs.Max()} {ys.Max()} {text.Text} {text.Origin.X} {text.Origin.Y}"
    End Function

    Private Shared Function CellData(drawing As Object, n As Integer) As String
        ' The cell's stored data sits in the drawing's own attribute set under CellOcc followed by
        ' the cell number.
        Return drawing.AttributeSets.Item("gartalinLayout").Item("CellOcc" & n).Value
    End Function

    <Fact>
    Public Sub CreateDrawingLaysOutEachOccurrenceAsATaggedRectangle()
        Using shown As New ShownForm(New SimpleFactory.Form1())
            shown.Click("btnCreateDrawing")
        End Using
        Dim drawing = m_app.ActiveDocument
        Assert.Equal(1, drawing.Sheets.Count)
        Dim sheet = drawing.Sheets.Item(1)
        Assert.Equal("Layout", sheet.Name)
        Dim border = sheet.Border.RangeBox, titleBlock = sheet.TitleBlock.RangeBox
        Assert.Equal(border.MaxPoint.X, titleBlock.MaxPoint.X)
        ' The view's centre must lie midway between the top of the border and the top of the title
        ' block.
        Assert.Equal((border.MaxPoint.Y + titleBlock.MaxPoint.Y) / 2, sheet.DrawingViews.Item(1).Center.Y)

        ' MaxCount matches the highest cell number used, 2, for the three cells.
        Assert.Equal(2, drawing.AttributeSets.Item("gartalinLayout").Item("MaxCount").Value)
        ' Each text stands at its rectangle's centre; for example, the corners 0,0 and 40,20 put
        ' Press:1 at 20,10.
        Assert.Equal({"0 0 40 20 Press:1 20 10", "50 5 120 15 Conveyor:1 85 10", "20 30 36 46 Robot:1 28 38"}, Cells(drawing))
        Assert.EndsWith("||0.000000;0.0000;40.0000;20.0000||Press:1", CellData(drawing, 0))
    End Sub

    <Fact>
    Public Sub DoUpdateFollowsMovedAndRenamedOccurrencesOnlyAndLeavesADeletedOnesCell()
        Using shown As New ShownForm(New SimpleFactory.Form1())
            shown.Click("btnCreateDrawing")
            ' Moving Press by 10,5 turns 0 0 40 20 into 10 5 50 25 and the text point into 30,15.
            ' The rename changes only the second cell's text and stored name.
            m_assembly.ComponentDefinition.Occurrences.Item(1).Move(10, 5)
            m_assembly.ComponentDefinition.Occurrences.Item(2).Name = "Belt:1"
            shown.Click("btnDoUpdate")
        End Using
        Dim drawing = m_app.ActiveDocument
        Assert.Equal({"10 5 50 25 Press:1 30 15", "50 5 120 15 Belt:1 85 10", "20 30 36 46 Robot:1 28 38"}, Cells(drawing))
        Assert.EndsWith("||10.000000;5.0000;50.0000;25.0000||Press:1", CellData(drawing, 0))
        Assert.EndsWith("||Belt:1", CellData(drawing, 1))

        ' After the delete, Item(1) is Belt:1, and moving it by 0,5 gives 50 10 120 20 with its
        ' text at 85,15. A new form must find the existing layout drawing, and Press's cell keeps
        ' its last place.
        m_assembly.ComponentDefinition.Occurrences.Item(1).Delete()
        m_assembly.ComponentDefinition.Occurrences.Item(1).Move(0, 5)
        Using shown As New ShownForm(New SimpleFactory.Form1())
            shown.Click("btnDoUpdate")
        End Using
        Assert.Equal({"10 5 50 25 Press:1 30 15", "50 10 120 20 Belt:1 85 15"}, Cells(drawing).Take(2))
        ' The update must give back screen updating and user interaction when it ends.
        Assert.True(m_app.ScreenUpdating)
        Assert.False(m_app.UserInterfaceManager.UserInteractionDisabled)
    End Sub

    <Fact>
    Public Sub AfterConnectEventsAnAssemblyUpdateUpdatesTheLayout()
        Using shown As New ShownForm(New SimpleFactory.Form1())
            shown.Click("btnCreateDrawing")
            shown.Click("btnConnectEvents")
            ' After Connect Events, a plain assembly Update with no button click must move Robot's
            ' cell by -20: 20 becomes 0, 36 becomes 16 and the text goes from 28 to 8.
            m_assembly.ComponentDefinition.Occurrences.Item(3).Move(-20, 0)
            m_assembly.Update()
            Assert.Equal("0 30 16 46 Robot:1 8 38", Cell(m_app.ActiveDocument, 2))
        End Using
    End Sub

    <Fact>
    Public Sub EachButtonWantsItsKindOfDocumentAndCancelCloses()
        Using shown As New ShownForm(New SimpleFactory.Form1())
            ' With the assembly active, Connect Events and Do Update each give a message. With
            ' Drawing.idw active, Create Drawing gives one, and Drawing.idw stays active.
            shown.Click("btnConnectEvents")
            shown.Click("btnDoUpdate")
            m_app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", "Drawing.idw"))
            shown.Click("btnCreateDrawing")
            Assert.Equal({"A drawing must be active", "A layout drawing must be active.", "The assembly to create a layout for must be active"}, shown.Messages)
            Assert.EndsWith("Drawing.idw", m_app.ActiveDocument.FullFileName)
            shown.Click("btnCancel")
            Assert.False(shown.Form.Visible)
        End Using
    End Sub
End Class
