Imports System.IO

''' <summary>
''' Each xUnit test gets a new instance, so every test starts from a new application object with
''' Balloons.idw opened in the constructor and every balloon at its position in the file.
''' </summary>
Public Class BalloonsTests
    ReadOnly m_app As Object = CreateObject("Inventor.Application")
    ReadOnly m_fileName As String = Path.Combine(AppContext.BaseDirectory, "Data", "Balloons.idw")

    Public Sub New()
        m_app.Documents.Open(m_fileName)
    End Sub

    ''' <summary>Each balloon of the sheet as its number and position.</summary>
    Private Function Balloons() As String()
        Dim found As New List(Of String)
        For Each balloon In m_app.ActiveDocument.ActiveSheet.Balloons
            ' Each entry reads value@x,y from the first value set and the position, in the order
            ' of the sheet's Balloons collection; for example, " 4@14,10" is the balloon at
            ' (14,10) showing " 4".
            found.Add($"{balloon.BalloonValueSets.Item(1).Value}@{balloon.Position.X},{balloon.Position.Y}")
        Next
        Return found.ToArray()
    End Function

    <Fact>
    Public Sub RenumberCountsRoundThePickedBalloonsViewFromIt()
        Using shown As New ShownForm(New RenumberBalloons.Form1())
            shown.Control(Of RadioButton)("rdoCounterClockwise").Checked = True
            shown.Click("brnRenumber")
            ' Counterclockwise numbers the four balloons round (10,10) and gives them a leading
            ' space, while the one at (33,13) keeps 9. Clockwise then swaps the numbers at (14,10)
            ' and (6,10), and (10,14) stays 1.
            Assert.Equal({" 4@14,10", " 1@10,14", " 2@6,10", " 3@10,6", "9@33,13"}, Balloons())
            shown.Control(Of RadioButton)("rdoClockwise").Checked = True
            shown.Click("brnRenumber")
            Assert.Equal({" 2@14,10", " 1@10,14", " 4@6,10", " 3@10,6", "9@33,13"}, Balloons())
        End Using
    End Sub

    <Fact>
    Public Sub AlignLinesTheSelectedBalloonsUpOnTheFirst()
        ' Each case gives the radio button, the chkEvenlySpace state and the expected positions of
        ' the second, third and fifth balloons. Vertical lines them up on x = 10 and horizontal on
        ' y = 14. With even spacing the third moves to y = 12, or the first moves to x = 19.5,
        ' midway between 6 and 33.
        Dim cases = {({"rdoVertical", False, "10,14 10,10 10,13"}), ({"rdoVertical", True, "10,14 10,10 10,12"}),
                     ({"rdoHorizontal", False, "10,14 6,14 33,14"}), ({"rdoHorizontal", True, "19.5,14 6,14 33,14"})}
        For Each c In cases
            Using shown As New ShownForm(New RenumberBalloons.Form1())
                shown.Control(Of RadioButton)(c(0)).Checked = True
                shown.Control(Of CheckBox)("chkEvenlySpace").Checked = c(1)
                shown.Click("btnAlign")
            End Using
            ' Positions are read after the form is disposed, and the index filter keeps the
            ' second, third and fifth balloons.
            Dim selected = Balloons().Where(Function(b, i) i = 1 OrElse i = 2 OrElse i = 4).Select(Function(b) b.Split("@"c)(1))
            Assert.Equal(c(2), String.Join(" ", selected))
            ' The first and fourth balloons must stay where the file put them.
            Assert.Equal({"1@14,10", "4@10,6"}, Balloons().Where(Function(b, i) i = 0 OrElse i = 3))
            ' Closing with SkipSave set discards the moves, so reopening gives the next case the
            ' file's original positions.
            m_app.ActiveDocument.Close(True)
            m_app.Documents.Open(m_fileName)
        Next
    End Sub

    <Fact>
    Public Sub RenumberWithNoBalloonPickedDoesNothingAlignWantsTwoSelectedBalloonsAndCancelCloses()
        ' A drawing without the balloon sheet is made active: Renumber must add no message, and
        ' Align must report too few selected, which the single entry in Messages checks.
        m_app.Documents.Open(Path.Combine(AppContext.BaseDirectory, "Data", "TitleBlock.idw"))
        Using shown As New ShownForm(New RenumberBalloons.Form1())
            shown.Click("brnRenumber")
            shown.Click("btnAlign")
            Assert.Equal({"There must be at least 2 balloons selected."}, shown.Messages)
            shown.Click("btnCancel")
            Assert.False(shown.Form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub CenterAllCentresTheTextOfLinearAndAngularDimensions()
        Using shown As New ShownForm(New RenumberBalloons.Form1())
            shown.Click("btnCenter")
        End Using
        Dim texts As New List(Of String)
        For Each dimension In m_app.ActiveDocument.ActiveSheet.DrawingDimensions
            texts.Add($"{dimension.TextOrigin.X},{dimension.TextOrigin.Y}")
        Next
        ' Three text origins are expected, in the order of the sheet's DrawingDimensions
        ' collection.
        Assert.Equal({"10,4", "32,8", "36,14"}, texts)
    End Sub
End Class
