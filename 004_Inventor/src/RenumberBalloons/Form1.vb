' A Windows form that edits balloons and dimensions in the active Inventor drawing. It renumbers
' the balloons of one drawing view by their angle around the view's centre, aligns selected
' balloons on a shared vertical or horizontal line with optional even spacing, and centres the
' text of linear and angular general dimensions on the active sheet. The load handler stores the
' running Inventor application in m_InvApp, which the renumber, align and centre code all read.
' Renumbering and aligning each wrap their edits in one transaction so they undo as a single step.
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Data
Imports System.Windows.Forms

Imports Inventor

Namespace RenumberBalloons
Public Class Form1
    ''' <summary>
    ''' Pairs a balloon with its bearing from the view centre so the list can be sorted by angle.
    ''' </summary>
    Private Class BalloonData
        Public Balloon As Balloon = Nothing
        Public Angle As Double
        Public Sub New(ByVal balloon As Balloon, ByVal angle As Double)
            Me.Balloon = balloon
            Me.Angle = angle
        End Sub
    End Class

    ' Inventor application object.
    Dim m_InvApp As Inventor.Application = Nothing

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' This form uses early binding. Set a reference to Inventor.
            ' This code assumes Inventor is running and has a document
            '  open. A more robust application would add code
            '  to ensure this.
            m_InvApp = GetObject(, "Inventor.Application")
            ' The typed assignment acts as a check: an active document of another type fails the
            ' cast and lands in the catch, which closes the form.
            Dim oDrawDoc As DrawingDocument = m_InvApp.ActiveDocument
        Catch ex As Exception
            MsgBox("Inventor must be running with a drawing document active.")
            Me.Close()
        End Try

    End Sub

    Private Sub brnRenumber_Click(sender As Object, e As EventArgs) Handles brnRenumber.Click
        BalloonRenumber(rdoClockwise.Checked)
    End Sub

    Private Sub btnAlign_Click(sender As Object, e As EventArgs) Handles btnAlign.Click
        Dim oBalloons As New List(Of Inventor.Balloon)

        Dim oDrawDoc As DrawingDocument = m_InvApp.ActiveDocument

        ' Only balloons are kept from the selection; other selected entities are ignored.
        For Each obj In oDrawDoc.SelectSet
            If TypeOf obj Is Inventor.Balloon Then
                oBalloons.Add(obj)
            End If
        Next

        If oBalloons.Count < 2 Then
            MsgBox("There must be at least 2 balloons selected.")
            Exit Sub
        End If

        Dim vert As Boolean
        If rdoVertical.Checked Then
            vert = True
        Else
            vert = False
        End If
        BalloonAlign(oBalloons, vert, chkEvenlySpace.Checked)

    End Sub

    Private Sub BalloonRenumber(ByVal isClockwise As Boolean)

        Dim oDrawDoc As DrawingDocument = m_InvApp.ActiveDocument

        ' Pick waits for the user and only accepts drawing balloons because of the filter.
        Dim oStartBalloon As Inventor.Balloon = m_InvApp.CommandManager.Pick(SelectionFilterEnum.kDrawingBalloonFilter, "Select the startring balloon.")
        ' Pick returns Nothing when the user cancels it, and then no balloon is renumbered.
        If oStartBalloon Is Nothing Then Exit Sub

        Dim oDrawingView As DrawingView = oStartBalloon.ParentView


        Dim OriginPoint As Point2d
        Dim tg As TransientGeometry = m_InvApp.TransientGeometry
        ' The view centre is Left plus half the width and Top minus half the height, since sheet Y
        ' grows upward; Left 10, Top 20, Width 8, Height 6 gives (14, 17).
        OriginPoint = tg.CreatePoint2d(oDrawingView.Left + (oDrawingView.Width / 2), oDrawingView.Top - (oDrawingView.Height / 2))

        Dim ballonData As New List(Of BalloonData)

        Dim startIndex As Long
        Dim oTrans As Transaction
        Dim counter As Long
        ' The loop walks every balloon on the sheet, so the ParentView test limits numbering to
        ' the picked balloon's view.
        For Each balloon As Balloon In oDrawingView.Parent.Balloons
            If balloon.ParentView Is oDrawingView Then
                Dim angle As Double = Bearing(OriginPoint, balloon.Position)

                ballonData.Add(New BalloonData(balloon, angle))
            End If

        Next

        ' Bearing grows counterclockwise from the positive X axis, so descending order walks the
        ' balloons clockwise.
        If isClockwise Then
            ballonData = ballonData.OrderByDescending(Function(bData) bData.Angle).ToList
        Else
            ballonData = ballonData.OrderBy(Function(bData) bData.Angle).ToList
        End If

        ' startIndex keeps its default of 0 unless a match is found.
        For i = 0 To ballonData.Count - 1

            If ballonData(i).Balloon Is oStartBalloon Then
                startIndex = i
                Exit For
            End If
        Next

        oTrans = m_InvApp.TransactionManager.StartTransaction(oDrawDoc, "Balloon Renumber")

        counter = 1

        ' Numbering starts at the picked balloon and runs to the end of the sorted list, then the
        ' next loop wraps round; with 5 balloons and startIndex 2, items 2, 3, 4 get 1, 2, 3 and
        ' items 0, 1 get 4, 5.
        For a = startIndex To ballonData.Count - 1

            ' Str adds a leading space for non-negative numbers, so the first value set receives "
            ' 1", " 2" and so on.
            ballonData(a).Balloon.BalloonValueSets.Item(1).Value = Str(counter)

            counter = counter + 1

        Next

        For b = 0 To startIndex - 1

            ballonData(b).Balloon.BalloonValueSets.Item(1).Value = Str(counter)

            counter = counter + 1

        Next

        oTrans.End()
    End Sub

    ''' <summary>
    ''' Returns the angle in radians, from 0 up to 2π, counterclockwise from the positive X axis.
    ''' Acos of |dx| over the distance gives a reference angle between 0 and π/2, and the quadrant
    ''' tests then map it. For origin (0,0) and point (-1,1), the reference angle is π/4 and the
    ''' second branch gives 3π/4.
    ''' </summary>
    Private Function Bearing(ByVal OriginPoint As Point2d, ByVal DirPoint As Point2d) As Double
        Dim retval As Double
        Dim height As Double
        height = Math.Sqrt((OriginPoint.X - DirPoint.X) ^ 2 + (OriginPoint.Y - DirPoint.Y) ^ 2)
        retval = Math.Acos(Math.Abs(DirPoint.X - OriginPoint.X) / height)

        ' In the first quadrant the reference angle is already the bearing.
        If DirPoint.X > OriginPoint.X And DirPoint.Y >= OriginPoint.Y Then
        ElseIf DirPoint.X <= OriginPoint.X And DirPoint.Y >= OriginPoint.Y Then
            retval = Math.PI - retval
        ElseIf DirPoint.X <= OriginPoint.X And DirPoint.Y < OriginPoint.Y Then
            retval = Math.PI + retval
        ElseIf DirPoint.X > OriginPoint.X And DirPoint.Y < OriginPoint.Y Then
            retval = (Math.PI * 2) - retval
        End If

        Return retval
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub BalloonAlign(ByVal Balloons As List(Of Inventor.Balloon), ByVal isVertical As Boolean, ByVal isEvenlySpaced As Boolean)

        Dim firstBalloon As Inventor.Balloon
        ' The alignment line comes from the first balloon in selection order, which is captured
        ' before any sorting.
        firstBalloon = Balloons.Item(0)

        Dim increment As Double = 0
        If isEvenlySpaced Then
            If isVertical Then
                Balloons = Balloons.OrderBy(Function(bData) bData.Position.Y).ToList

                ' The step is the span divided by the gap count. For Y values 2, 5, 11 it is (11 -
                ' 2) / 2 = 4.5, giving 2, 6.5, 11. The caller's two-balloon minimum keeps the
                ' divisor nonzero.
                increment = (Balloons.Item(Balloons.Count - 1).Position.Y - Balloons.Item(0).Position.Y) / (Balloons.Count - 1)
            Else
                Balloons = Balloons.OrderBy(Function(bData) bData.Position.X).ToList

                increment = (Balloons.Item(Balloons.Count - 1).Position.X - Balloons.Item(0).Position.X) / (Balloons.Count - 1)
            End If
        End If

        Dim oTrans As Inventor.Transaction
        oTrans = m_InvApp.TransactionManager.StartTransaction(m_InvApp.ActiveDocument, "Balloon Align")

        Dim IsFirstBalloon As Boolean = True

        Dim PosVariable As Double = 0

        For Each balloon As Balloon In Balloons

            ' Only one coordinate of the current position is overwritten, so the balloon keeps its
            ' other coordinate unless spacing changes it.
            Dim newPos As Point2d = balloon.Position

            If isVertical Then
                newPos.X = firstBalloon.Position.X
            Else
                newPos.Y = firstBalloon.Position.Y
            End If

            If isEvenlySpaced Then
                ' The lowest balloon in sorted order keeps its position and seeds PosVariable.
                ' Each later balloon is placed one increment past the previous one.
                If IsFirstBalloon Then
                    If isVertical Then
                        PosVariable = balloon.Position.Y
                    Else
                        PosVariable = balloon.Position.X
                    End If
                    IsFirstBalloon = False

                Else
                    If isVertical Then
                        newPos.Y = PosVariable + increment
                        PosVariable = newPos.Y
                    Else
                        newPos.X = PosVariable + increment
                        PosVariable = newPos.X
                    End If
                End If
            End If


            ' Writing Position back is what moves the balloon inside the open transaction.
            balloon.Position = newPos


        Next


        oTrans.End()

    End Sub

    Private Sub btnCenter_Click(sender As Object, e As EventArgs) Handles btnCenter.Click
        Dim oDrawDoc As DrawingDocument = m_InvApp.ActiveDocument

        Dim oSheet As Sheet
        oSheet = oDrawDoc.ActiveSheet

        For Each DrawingDimension In oSheet.DrawingDimensions

            ' Only linear and angular general dimensions have their text centred; other dimension
            ' types on the sheet are left as they are.
            If (TypeOf DrawingDimension Is Inventor.LinearGeneralDimension Or TypeOf DrawingDimension Is Inventor.AngularGeneralDimension) Then
                DrawingDimension.CenterText()
            End If

        Next

    End Sub
End Class
End Namespace
