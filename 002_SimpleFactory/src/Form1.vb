' Connects to a running Inventor session and builds a layout drawing from the active assembly:
' each top-level component occurrence becomes a filled rectangle with its name, drawn in the
' sketch of an associative draft view. Each rectangle is a numbered cell. The drawing stores the
' occurrence's reference key, its XY box and its name in a CellOcc{n} attribute, and the cell's
' sketch lines and text box carry that same number n. DoUpdate later reads these attributes, binds
' each key back to its occurrence, and moves and relabels only the cells whose box or name
' changed. It runs from a button or from the watched view's OnViewUpdate event. m_invApp must be
' set by Form1_Load before any handler runs.
Imports Inventor

Public Class Form1
    Private m_invApp As Application = Nothing
    Private m_asmDoc As AssemblyDocument = Nothing
    ''' <summary>
    ''' Set only when a drawing is created; DrawShapes and GetNextNumber write their attributes to
    ''' this document, not to whichever drawing is active.
    ''' </summary>
    Private m_drawDoc As DrawingDocument = Nothing

    ''' <summary>
    ''' The handler for m_drawViewEvents reads this view, so the two fields are always assigned
    ''' together.
    ''' </summary>
    Private m_eventDrawview As DrawingView = Nothing
    ''' <summary>
    ''' Assigning a new DrawingViewEvents object to this WithEvents field moves the OnViewUpdate
    ''' handler to that view.
    ''' </summary>
    Private WithEvents m_drawViewEvents As DrawingViewEvents = Nothing

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' GetObject with no path attaches to an Inventor instance that is already running and
            ' throws if none is.
            m_invApp = GetObject(, "Inventor.Application")
        Catch ex As Exception
            MsgBox("Inventor must be running.")
            Me.Close()
            Exit Sub
        End Try
    End Sub

    Private Sub btnCreateDrawing_Click(sender As Object, e As EventArgs) Handles btnCreateDrawing.Click
        If m_invApp.ActiveDocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("The assembly to create a layout for must be active")
            Exit Sub
        End If
        m_asmDoc = m_invApp.ActiveDocument

        ' Screen updates and user input stay off while the sheet and shapes are built, and are
        ' turned back on at the end of the method.
        m_invApp.ScreenUpdating = False
        m_invApp.UserInterfaceManager.UserInteractionDisabled = True
        'create new drawing document
        m_drawDoc = m_invApp.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject, m_invApp.FileManager.GetTemplateFile(DocumentTypeEnum.kDrawingDocumentObject), True)
        ' The template's first sheet is kept here and deleted only after the new Layout sheet
        ' exists.
        Dim sheetTmp As Sheet = m_drawDoc.Sheets.Item(1)
        Dim sheet As Sheet = m_drawDoc.Sheets.Add(DrawingSheetSizeEnum.kCDrawingSheetSize,
                                                  PageOrientationTypeEnum.kLandscapePageOrientation,
                                                  "Layout")
        sheet.AddDefaultBorder()
        sheet.AddTitleBlock(m_drawDoc.TitleBlockDefinitions("ANSI - Large"))
        sheetTmp.Delete(False)


        ' The layout is a projection onto the XY plane, so only the X and Y extents of the
        ' assembly box are used.
        Dim asmBox As Box = m_asmDoc.ComponentDefinition.RangeBox
        Dim width As Double = asmBox.MaxPoint.X - asmBox.MinPoint.X
        Dim height As Double = asmBox.MaxPoint.Y - asmBox.MinPoint.Y
        Dim border As Double = 2
        Dim sheetbox As Box2d = sheet.Border.RangeBox
        Dim titleBlockBox As Box2d = sheet.TitleBlock.RangeBox
        ' The usable area is the border minus a margin of 2 on each side, and vertically it runs
        ' only from the top of the title block to the top of the border.
        Dim availableWidth As Double = sheetbox.MaxPoint.X - sheetbox.MinPoint.X - 2 * border
        Dim availableHeight As Double = sheetbox.MaxPoint.Y - titleBlockBox.MaxPoint.Y - 2 * border
        ' The smaller of the two fit ratios wins. For example, an assembly 50 wide and 20 high on
        ' an area 40 by 25 gives 0.8 and 1.25, so the scale is 0.8.
        Dim scale As Double = availableWidth / width
        If (availableHeight / height < scale) Then scale = availableHeight / height

        Dim oTG As TransientGeometry = m_invApp.TransientGeometry
        ' The view is centred horizontally on the border and vertically in the band above the
        ' title block.
        Dim viewCenter As Point2d = oTG.CreatePoint2d(
            (sheetbox.MinPoint.X + sheetbox.MaxPoint.X) / 2,
            (sheetbox.MaxPoint.Y + titleBlockBox.MaxPoint.Y) / 2)
        Dim drawView As DrawingView _
            = sheet.DrawingViews.AddAssociativeDraftView(m_asmDoc, viewCenter, scale, "Layout")
        Dim drawSketch As DrawingSketch = drawView.Sketches.Item(1)
        DrawShapes(m_asmDoc, drawSketch)
        drawSketch.ExitEdit()
        ' The centre is set again after the shapes exist, because the view's extent now comes from
        ' the sketch geometry.
        drawView.Center = viewCenter
        ' From here on, updates of this view trigger DoUpdate.
        m_drawViewEvents = drawView.DrawingViewEvents
        m_eventDrawview = drawView

        m_invApp.ScreenUpdating = True
        m_invApp.UserInterfaceManager.UserInteractionDisabled = False
    End Sub

    Private Sub btnConnectEvents_Click(sender As Object, e As EventArgs) Handles btnConnectEvents.Click
        If m_invApp.ActiveDocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("A drawing must be active")
            Exit Sub
        End If
        Dim drawDoc As DrawingDocument = m_invApp.ActiveDocument
        ' The first view on the active sheet is taken to be the layout view.
        m_eventDrawview = drawDoc.ActiveSheet.DrawingViews.Item(1)
        m_drawViewEvents = m_eventDrawview.DrawingViewEvents
    End Sub

    Private Sub m_drawViewEvents_OnViewUpdate(
        BeforeOrAfter As EventTimingEnum,
        Context As NameValueMap,
        ReasonsForChange As CommandTypesEnum,
        ByRef HandlingCode As HandlingCodeEnum) _
        Handles m_drawViewEvents.OnViewUpdate

        Dim asmDoc As AssemblyDocument = m_eventDrawview.ReferencedFile.ReferencedDocument
        DoUpdate(asmDoc, m_eventDrawview)

    End Sub

    ''' <summary>
    ''' Draws in the assembly's model XY coordinates, which the draft view maps to the sheet using
    ''' its scale.
    ''' </summary>
    Private Sub DrawShapes(asmDoc As AssemblyDocument, drawSketch As DrawingSketch)
        Dim oTG As TransientGeometry = m_invApp.TransientGeometry
        For Each occ As ComponentOccurrence In asmDoc.ComponentDefinition.Occurrences
            Dim occBox As Box = occ.RangeBox
            Dim lines = drawSketch.SketchLines.AddAsTwoPointRectangle(
                oTG.CreatePoint2d(occBox.MinPoint.X, occBox.MinPoint.Y),
                oTG.CreatePoint2d(occBox.MaxPoint.X, occBox.MaxPoint.Y))
            Dim oTO As TransientObjects = m_invApp.TransientObjects
            ' The four rectangle lines form a closed profile, which is filled with a light blue
            ' region.
            Dim profile As Profile = drawSketch.Profiles.AddForSolid(False, oTO.CreateObjectCollection(lines))
            drawSketch.SketchFillRegions.Add(profile, oTO.CreateColor(150, 220, 235))
            Dim centerViewPoint As Point2d = oTG.CreatePoint2d(
                (occBox.MinPoint.X + occBox.MaxPoint.X) / 2,
                (occBox.MinPoint.Y + occBox.MaxPoint.Y) / 2)
            Dim textBox As TextBox = drawSketch.TextBoxes.AddFitted(centerViewPoint, occ.Name)
            textBox.VerticalJustification = VerticalTextAlignmentEnum.kAlignTextMiddle
            textBox.HorizontalJustification = HorizontalTextAlignmentEnum.kAlignTextCenter

            ' This also creates the gartalinLayout set on the drawing, so it must run before Item
            ' fetches that set.
            Dim nextNumber As Integer = GetNextNumber(m_drawDoc)
            Dim docSet As AttributeSet = m_drawDoc.AttributeSets.Item("gartalinLayout")
            Dim cellData As String = GetCellData(occ)
            ' The drawing-level attribute holds the cell data; the lines and text below hold only
            ' the number that links them to it.
            Dim attr As Inventor.Attribute = docSet.Add("CellOcc" & nextNumber.ToString, ValueTypeEnum.kStringType, cellData)
            For Each line As SketchLine In lines
                Dim attrSet As AttributeSet = line.AttributeSets.Add("gartalinLayout")
                attrSet.Add("Cell_Line", ValueTypeEnum.kIntegerType, nextNumber)
            Next
            Dim txtAttrSet As AttributeSet = textBox.AttributeSets.Add("gartalinLayout")
            txtAttrSet.Add("Cell_Text", ValueTypeEnum.kIntegerType, nextNumber)
        Next

    End Sub

    ''' <summary>
    ''' Builds "key||minX;minY;maxX;maxY||name". DoUpdate splits this string on "||" and compares
    ''' its second and third parts against the live occurrence.
    ''' </summary>
    Private Function GetCellData(occ As ComponentOccurrence) As String
        Dim cellData As String
        'get assembly unique ReferenceKey
        Dim occKey() As Byte = New Byte() {}
        ' Key context 0 is passed, and DoUpdate binds with the same context.
        occ.GetReferenceKey(occKey, 0)
        'get associated assembly document
        Dim asmDoc As AssemblyDocument = occ.Parent.Document
        'convert binary key to string
        cellData = asmDoc.ReferenceKeyManager.KeyToString(occKey)
        'add to cellData
        cellData += "||" + PositionInfo(occ.RangeBox) + "||" + occ.Name
        Return cellData
    End Function

    ''' <summary>
    ''' Produces the box string that is both stored and later compared, so the formats always match.
    ''' The first value has six decimals and the others four; for example, 1.5 and 2 become
    ''' "1.500000;2.0000;…". Any change that shows in those digits counts as a move.
    ''' </summary>
    Private Function PositionInfo(boundBox As Box) As String
        Dim posInfo As String = String.Format("{0,0:F6};{1,0:F4};{2,0:F4};{3,0:F4}",
                                              boundBox.MinPoint.X, boundBox.MinPoint.Y,
                                              boundBox.MaxPoint.X, boundBox.MaxPoint.Y)
        Return posInfo
    End Function

    ''' <summary>
    ''' Keeps a running counter in the document's gartalinLayout set and creates the set if it is
    ''' missing. The first call stores MaxCount 0 and returns 0, and later calls return 1, 2, 3 and
    ''' so on. Because the counter is saved with the document, cell numbers are not reused.
    ''' </summary>
    Private Function GetNextNumber(doc As Document) As Integer
        Dim dataSet As AttributeSet
        If (doc.AttributeSets.NameIsUsed("gartalinLayout")) Then
            dataSet = doc.AttributeSets("gartalinLayout")
        Else
            dataSet = doc.AttributeSets.Add("gartalinLayout")
        End If
        If (dataSet.NameIsUsed("MaxCount")) Then
            Dim attr As Inventor.Attribute = dataSet.Item("MaxCount")
            Dim number As Integer = CInt(attr.Value)
            number += 1
            attr.Value = number
            Return number
        Else
            dataSet.Add("MaxCount", ValueTypeEnum.kIntegerType, 0)
            Return 0
        End If
    End Function

    Private Sub btnDoUpdate_Click(sender As Object, e As EventArgs) Handles btnDoUpdate.Click
        If m_invApp.ActiveDocumentType <> DocumentTypeEnum.kDrawingDocumentObject Then
            MsgBox("A layout drawing must be active.")
            Exit Sub
        End If
        Dim drawDoc As DrawingDocument = m_invApp.ActiveDocument
        Dim drawSheet As Sheet = drawDoc.ActiveSheet
        ' Like the event hookup, this assumes the layout is the first view on the active sheet.
        Dim drawView As DrawingView = drawSheet.DrawingViews.Item(1)
        Dim asmDoc As AssemblyDocument = drawView.ReferencedFile.ReferencedDocument
        DoUpdate(asmDoc, drawView)
    End Sub

    ''' <summary>
    ''' The view's parent is its sheet, and the sheet's parent is the drawing document. Every
    ''' CellOcc attribute in the drawing is checked; only cells that changed are edited, and the
    ''' sketch enters edit mode once, on the first such cell, and leaves it once at the end.
    ''' </summary>
    Private Sub DoUpdate(asmDoc As AssemblyDocument, drawView As DrawingView)
        Dim drawDoc As DrawingDocument = drawView.Parent.Parent
        m_invApp.ScreenUpdating = False
        m_invApp.UserInterfaceManager.UserInteractionDisabled = True
        Dim shapes As AttributesEnumerator = drawDoc.AttributeManager.FindAttributes(
            "gartalinLayout", "CellOcc*")
        Dim sketchActive As Boolean = False
        Dim drawSketch As DrawingSketch = Nothing
        For Each shape As Inventor.Attribute In shapes
            Dim data As String = shape.Value
            Dim parts() As String = Split(data, "||")
            Dim strCellKey As String = parts(0)
            Dim strCellBox As String = parts(1)
            Dim strCellName As String = parts(2)

            'convert key string to binary key
            Dim shapeKey() As Byte = New Byte() {}
            ' The key string is converted back to bytes before it can be bound in the assembly.
            drawDoc.ReferenceKeyManager.StringToKey(strCellKey, shapeKey)
            'bind key to the component occurrence in the assembly
            Dim drawOcc As ComponentOccurrence
            Try
                drawOcc = asmDoc.ReferenceKeyManager.BindKeyToObject(
                    shapeKey, 0)
            Catch ex As Exception
                ' The key binds to nothing once the component is deleted from the assembly; its
                ' cell is left as it is and the other cells are still updated.
                Continue For
            End Try

            'check if component was moved or renamed
            Dim bModify As Boolean = False
            ' This compares against a freshly formatted box, so any move in X or Y beyond the
            ' rounded digits marks the cell for update.
            If (PositionInfo(drawOcc.RangeBox) <> strCellBox) Then
                bModify = True
            End If
            'compare name
            If (strCellName <> drawOcc.Name) Then
                bModify = True
            End If

            If (bModify) Then
                ' Attribute names look like "CellOcc12"; Substring(7) skips the seven letters of
                ' "CellOcc" and leaves "12".
                Dim shapeLines() As SketchPoint = GetLinePoints(drawDoc, shape.Name)
                If (Not sketchActive) Then
                    drawSketch = shapeLines(0).Parent
                    drawSketch.Edit()
                    sketchActive = True
                End If
                Dim occBox As Box = drawOcc.RangeBox
                Dim oTG As TransientGeometry = m_invApp.TransientGeometry
                ' GetLinePoints returns the corners in the order bottom-left, top-left, top-right,
                ' bottom-right. Moving these shared sketch points reshapes all four lines and the
                ' fill.
                shapeLines(0).MoveTo(oTG.CreatePoint2d(occBox.MinPoint.X, occBox.MinPoint.Y))
                shapeLines(1).MoveTo(oTG.CreatePoint2d(occBox.MinPoint.X, occBox.MaxPoint.Y))
                shapeLines(2).MoveTo(oTG.CreatePoint2d(occBox.MaxPoint.X, occBox.MaxPoint.Y))
                shapeLines(3).MoveTo(oTG.CreatePoint2d(occBox.MaxPoint.X, occBox.MinPoint.Y))

                Dim txtBoxs As ObjectsEnumerator
                txtBoxs = drawDoc.AttributeManager.FindObjects(
                    "gartalinLayout", "Cell_Text", Integer.Parse(shape.Name.Substring(7)))

                If (txtBoxs.Count > 0) Then
                    Dim txtBox As TextBox = txtBoxs.Item(1)
                    txtBox.Text = drawOcc.Name
                    Dim centerViewPoint As Point2d = oTG.CreatePoint2d(
                        (occBox.MinPoint.X + occBox.MaxPoint.X) / 2,
                        (occBox.MinPoint.Y + occBox.MaxPoint.Y) / 2)
                    txtBox.Origin = centerViewPoint
                End If

                ' The stored data is refreshed, so the next update compares against the new
                ' position and name.
                shape.Value = GetCellData(drawOcc)
            End If
        Next
        If (sketchActive) Then
            drawSketch.ExitEdit()
        End If
        m_invApp.ScreenUpdating = True
        m_invApp.UserInterfaceManager.UserInteractionDisabled = False

    End Sub

    ''' <summary>
    ''' Collects the distinct endpoints of the lines tagged Cell_Line=n, comparing points by
    ''' identity because neighbouring lines share corner points. It stops as soon as four corners
    ''' have been collected.
    ''' </summary>
    Private Function GetLinePoints(drawDoc As DrawingDocument, cellName As String) As SketchPoint()
        Dim points() As SketchPoint

        Dim cellNumber As Integer = Integer.Parse(cellName.Substring(7))
        Dim lines As ObjectsEnumerator = drawDoc.AttributeManager.FindObjects(
            "gartalinLayout", "Cell_Line", cellNumber)
        Dim tmpPoints(3) As SketchPoint
        Dim count As Integer = 0
        For Each line As SketchLine In lines
            If (count = 0) Then
                tmpPoints(0) = line.StartSketchPoint
                tmpPoints(1) = line.EndSketchPoint
                count = 2
            Else
                Dim bFound As Boolean = False
                For i = 0 To count - 1
                    If (tmpPoints(i) Is line.StartSketchPoint) Then
                        bFound = True
                    End If
                Next
                If (Not bFound) Then
                    tmpPoints(count) = line.StartSketchPoint
                    count += 1
                End If
                If (count = 4) Then Exit For

                bFound = False
                For i = 0 To count - 1
                    If (tmpPoints(i) Is line.EndSketchPoint) Then
                        bFound = True
                    End If
                Next
                If (Not bFound) Then
                    tmpPoints(count) = line.EndSketchPoint
                    count += 1
                End If
                If (count = 4) Then Exit For
            End If
        Next
        'sort points
        points = tmpPoints.OrderBy(Function(pnt) pnt.Geometry.X).ToArray
        If (points(1).Geometry.Y < points(0).Geometry.Y) Then
            Dim tmpPnt As SketchPoint = points(0)
            points(0) = points(1)
            points(1) = tmpPnt
        End If
        If (points(3).Geometry.Y > points(2).Geometry.Y) Then
            Dim tmpPnt As SketchPoint = points(2)
            points(2) = points(3)
            points(3) = tmpPnt
        End If

        Return points
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
