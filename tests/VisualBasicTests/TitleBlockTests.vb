Imports System.IO
Imports System.Reflection

''' <summary>
''' Each test opens TitleBlock.idw on a new application object, and Value reads a property by set
''' name and property name.
''' </summary>
Public Class TitleBlockTests
    ReadOnly m_app As Object = CreateObject("Inventor.Application")
    ReadOnly m_drawing As Object = m_app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", "TitleBlock.idw"))

    Private Function Value(setName As String, name As String) As Object
        Return m_drawing.PropertySets.Item(setName).Item(name).Value
    End Function

    ''' <summary>Raises an event that has no Perform method, through the control's own On method.</summary>
    Private Shared Sub Raise(control As Control, onMethod As String, e As EventArgs)
        ' Windows Forms On methods are protected, so reflection looks one up among the non-public
        ' instance methods of the control's runtime type and calls it with e.
        control.GetType().GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    <Fact>
    Public Sub LoadFillsTheBoxesFromTheDrawingsProperties()
        Using shown As New ShownForm(New TitleBlock.frmEditTitleBlock())
            Dim box = Function(name As String) shown.Control(Of TextBox)(name).Text
            ' The boxes are read in a fixed order, and the ones for empty properties must be empty
            ' strings.
            Assert.Equal({"J. Smith", "Bracket", "B", "A. Jones", "", "K. Lee", "BR-100", "", ""},
                         {box("txtDrawn"), box("txtTitle"), box("txtRev"), box("txtChecked"), box("txtMFG"), box("txtApproved"), box("txtDrawingNo"), box("txtQA"), box("txtQADate")})
            ' Date boxes use the short date pattern "{0:d}" of the current culture, so the
            ' expected texts are built the same way.
            Assert.Equal({String.Format("{0:d}", #3/14/2026#), "", "", String.Format("{0:d}", #4/2/2026#)},
                         {box("txtDrawnDate"), box("txtCheckedDate"), box("txtMFGDate"), box("txtApprovedDate")})
        End Using
        ' Loading must not write anything back, so QA Date stays an empty string.
        Assert.Equal("", Value("Inventor User Defined Properties", "QA Date"))
    End Sub

    <Fact>
    Public Sub AClickOnADateBoxOpensTheCalendarThatFillsIt()
        Using shown As New ShownForm(New TitleBlock.frmEditTitleBlock())
            Dim calendar = shown.Control(Of MonthCalendar)("calCalendar")
            Dim drawnDate = shown.Control(Of TextBox)("txtDrawnDate"), checkedDate = shown.Control(Of TextBox)("txtCheckedDate")
            ' A single left click at (1,1).
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)
            Raise(drawnDate, "OnMouseClick", click)
            Assert.True(calendar.Visible)
            ' The calendar opens on the date already in the clicked box.
            Assert.Equal(#3/14/2026#, calendar.SelectionStart)
            calendar.SelectionStart = #5/6/2026#
            ' The selection is set first and then the date-picked event is raised with a range of
            ' that one day, as a user's pick would.
            Raise(calendar, "OnDateSelected", New DateRangeEventArgs(#5/6/2026#, #5/6/2026#))
            Assert.Equal(String.Format("{0:d}", #5/6/2026#), drawnDate.Text)
            Assert.False(calendar.Visible)

            Raise(checkedDate, "OnMouseClick", click)
            ' A box with no date opens the calendar on today; Date drops any time part.
            Assert.Equal(Today, calendar.SelectionStart.Date)
            ' A click elsewhere on the form hides the calendar and leaves the box empty.
            Raise(shown.Form, "OnMouseClick", click)
            Assert.False(calendar.Visible)
            Assert.Equal("", checkedDate.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OKWritesTheBoxesBackWithTheirTypesAndUpdatesTheDrawing()
        Dim view = m_drawing.Sheets.Item(1).DrawingViews.Item(1)
        ' The view starts out of date, so the last assert shows that OK updated the drawing.
        Assert.False(view.UpToDate)
        Using shown As New ShownForm(New TitleBlock.frmEditTitleBlock())
            shown.Control(Of TextBox)("txtTitle").Text = "Bracket, long"
            ' An emptied date box must still be written as a date, the fixed value asserted below,
            ' and not as text.
            shown.Control(Of TextBox)("txtDrawnDate").Text = ""
            shown.Control(Of TextBox)("txtCheckedDate").Text = String.Format("{0:d}", #5/6/2026#)
            ' QA Date is a user-defined property, so free text such as "May 7" is kept as text.
            shown.Control(Of TextBox)("txtQADate").Text = "May 7"
            shown.Click("btnOK")
            Assert.False(shown.Form.Visible)
        End Using
        Assert.Equal("Bracket, long", Value("Inventor Summary Information", "Title"))
        Assert.Equal(#1/1/1601#, Value("Design Tracking Properties", "Creation Time"))
        Assert.Equal(#5/6/2026#, Value("Design Tracking Properties", "Date Checked"))
        ' A date box left untouched keeps the value it was loaded with.
        Assert.Equal(#4/2/2026#, Value("Design Tracking Properties", "Engr Date Approved"))
        Assert.Equal("May 7", Value("Inventor User Defined Properties", "QA Date"))
        Assert.True(view.UpToDate)
    End Sub

    <Fact>
    Public Sub CancelClosesWithoutAChange()
        Using shown As New ShownForm(New TitleBlock.frmEditTitleBlock())
            shown.Control(Of TextBox)("txtTitle").Text = "Changed"
            shown.Click("btnCancel")
            Assert.False(shown.Form.Visible)
        End Using
        ' Cancel writes nothing back, so Title keeps its value from the file.
        Assert.Equal("Bracket", Value("Inventor Summary Information", "Title"))
    End Sub

    <Fact>
    Public Sub APartActiveGivesTheMessageAndTheFormCloses()
        ' A part is made active before the form is built, so the form must report the wrong
        ' document and close itself.
        m_app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", "Part.ipt"))
        Using shown As New ShownForm(New TitleBlock.frmEditTitleBlock())
            ' The box opens while the form is shown, and ShownForm's timer answers it, so its text
            ' is already in Messages here.
            Assert.Equal({"A drawing must be active."}, shown.Messages)
            Assert.False(shown.Form.Visible)
        End Using
    End Sub
End Class
