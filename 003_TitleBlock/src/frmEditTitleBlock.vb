' A Windows form that loads title-block properties from the drawing active in a running Inventor
' session into text boxes, lets the user edit them, and writes them back. Load attaches to
' Inventor, checks that a drawing is active, and fills each box through GetPropertyValue. OK
' writes each box back through SetPropertyValue and updates the document. The five date boxes
' share one calendar control: clicking a box records it in m_dateControl, and picking a date
' writes it into that box. In date properties, an empty box stands for the value Jan. 1, 1601.
Imports Inventor
Imports System.Runtime.InteropServices.Marshal

Public Class frmEditTitleBlock
    ''' <summary>
    ''' The box that the open calendar will write into. A date-box click sets it and picking a date
    ''' clears it.
    ''' </summary>
    Private m_dateControl As TextBox = Nothing
    Private m_invApp As Application = Nothing
    ''' <summary>
    ''' The drawing that was active at load. Both property helpers and the OK handler read it, so
    ''' they depend on Load having set it.
    ''' </summary>
    Private m_drawDoc As DrawingDocument = Nothing

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub date_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDrawnDate.MouseClick, _
                                                                                                                txtCheckedDate.MouseClick, _
                                                                                                                txtQADate.MouseClick, _
                                                                                                                txtMFGDate.MouseClick, _
                                                                                                                txtApprovedDate.MouseClick

        ' The calendar opens at the same fixed spot whichever date box was clicked.
        calCalendar.Left = 85
        calCalendar.Top = 14
        calCalendar.Visible = True
        m_dateControl = sender

        ' An empty box opens the calendar on today. Otherwise the box must hold text that CDate
        ' can parse.
        If m_dateControl.Text = "" Then
            calCalendar.SelectionStart = Now()
            calCalendar.SelectionEnd = Now()
        Else
            Dim d As DateTime = CDate(m_dateControl.Text)
            calCalendar.SelectionStart = d
            calCalendar.SelectionEnd = d
        End If

    End Sub

    Private Sub calCalendar_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calCalendar.DateSelected
        ' The {0:d} format gives the current culture's short date, the same form GetPropertyValue
        ' produces. That lets the text parse back with CDate on the next click or on OK.
        m_dateControl.Text = String.Format("{0:d}", calCalendar.SelectionStart)
        m_dateControl = Nothing

        calCalendar.Visible = False

    End Sub

    ''' <summary>
    ''' A click on the form background or the title-block picture closes the calendar and leaves
    ''' every box unchanged.
    ''' </summary>
    Private Sub Form1_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick, _
                                                                               picTitleBlock.MouseClick

        If calCalendar.Visible Then
            calCalendar.Visible = False
        End If

    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            ' With an empty path, GetObject attaches to an already running Inventor instance and
            ' throws if none is running.
            m_invApp = GetObject(, "Inventor.Application")
        Catch ex As Exception
            MsgBox("Inventor must be running.")
            Close()
        End Try

        ' After a failed attach, Close has already been called. Returning here keeps the checks
        ' below from reading a Nothing application.
        If m_invApp Is Nothing Then
            Return
        End If

        If (m_invApp.ActiveDocumentType <> DocumentTypeEnum.kDrawingDocumentObject) Then
            MsgBox("A drawing must be active.")
            Close()
            Return
        End If

        m_drawDoc = m_invApp.ActiveDocument

        txtDrawn.Text = GetPropertyValue("Inventor Summary Information", "Author")
        txtTitle.Text = GetPropertyValue("Inventor Summary Information", "Title")
        txtRev.Text = GetPropertyValue("Inventor Summary Information", "Revision Number")
        txtChecked.Text = GetPropertyValue("Design Tracking Properties", "Checked By")
        txtMFG.Text = GetPropertyValue("Design Tracking Properties", "Mfg Approved By")
        txtApproved.Text = GetPropertyValue("Design Tracking Properties", "Engr Approved By")
        txtDrawingNo.Text = GetPropertyValue("Design Tracking Properties", "Part Number")
        txtQA.Text = GetPropertyValue("Inventor User Defined Properties", "QA")
        txtQADate.Text = GetPropertyValue("Inventor User Defined Properties", "QA Date")
        txtDrawnDate.Text = GetPropertyValue("Design Tracking Properties", "Creation Time")
        txtCheckedDate.Text = GetPropertyValue("Design Tracking Properties", "Date Checked")
        txtMFGDate.Text = GetPropertyValue("Design Tracking Properties", "Mfg Date Approved")
        txtApprovedDate.Text = GetPropertyValue("Design Tracking Properties", "Engr Date Approved")

    End Sub

    Private Function GetPropertyValue(ByVal PropertySetName As String, ByVal PropertyName As String) As String

        Try

            ' A missing user-defined property is created with an empty value. That way the
            ' SetPropertyValue calls in btnOK_Click find it on OK.
            If PropertySetName = "Inventor User Defined Properties" Then

                Dim propSet As PropertySet = m_drawDoc.PropertySets.Item(PropertySetName)

                Dim prop As Inventor.Property = Nothing
                Try
                    prop = propSet.Item(PropertyName)
                    Return prop.Value.ToString()
                Catch ex As Exception
                    propSet.Add("", PropertyName)
                    Return ""
                End Try

            End If

            ' For the other sets, a failed lookup falls to the outer Catch and the box shows an
            ' empty string.
            Dim drawPropSet As PropertySet = m_drawDoc.PropertySets.Item(PropertySetName)
            Dim drawProperty As Inventor.Property = drawPropSet.Item(PropertyName)

            If TypeOf drawProperty.Value Is DateTime Then
                ' A date equal to Jan. 1, 1601 counts as unset and shows as an empty box, matching
                ' what SetPropertyValue stores for an empty box.
                If drawProperty.Value = CDate("Jan. 1, 1601") Then
                    Return ""
                End If

                Return String.Format("{0:d}", drawProperty.Value)

            Else
                Return CStr(drawProperty.Value)
            End If

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The type of the current value chooses the conversion. Date properties take a parsed date, or
    ''' Jan. 1, 1601 when the text is empty, and all others take the text unchanged. Nothing is
    ''' caught here, so a lookup or parse error propagates out of btnOK_Click.
    ''' </summary>
    Private Sub SetPropertyValue(ByVal PropertySetName As String, ByVal PropertyName As String, ByVal Value As String)
        Dim drawPropSet As PropertySet = m_drawDoc.PropertySets.Item(PropertySetName)
        Dim drawProperty As Inventor.Property = drawPropSet.Item(PropertyName)

        If TypeOf drawProperty.Value Is DateTime Then
            If Value = "" Then
                drawProperty.Value = CDate("Jan. 1, 1601")
            Else
                drawProperty.Value = CDate(Value)
            End If
        Else
            drawProperty.Value = Value
        End If
    End Sub

    ''' <summary>
    ''' Every box is written back under the same set and property names that Load read it from.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        SetPropertyValue("Inventor Summary Information", "Author", txtDrawn.Text)
        SetPropertyValue("Inventor Summary Information", "Title", txtTitle.Text)
        SetPropertyValue("Inventor Summary Information", "Revision Number", txtRev.Text)

        SetPropertyValue("Design Tracking Properties", "Checked By", txtChecked.Text)
        SetPropertyValue("Design Tracking Properties", "Mfg Approved By", txtMFG.Text)
        SetPropertyValue("Design Tracking Properties", "Engr Approved By", txtApproved.Text)
        SetPropertyValue("Design Tracking Properties", "Part Number", txtDrawingNo.Text)

        SetPropertyValue("Inventor User Defined Properties", "QA", txtQA.Text)
        SetPropertyValue("Inventor User Defined Properties", "QA Date", txtQADate.Text)


        SetPropertyValue("Design Tracking Properties", "Creation Time", txtDrawnDate.Text)
        SetPropertyValue("Design Tracking Properties", "Date Checked", txtCheckedDate.Text)
        SetPropertyValue("Design Tracking Properties", "Mfg Date Approved", txtMFGDate.Text)
        SetPropertyValue("Design Tracking Properties", "Engr Date Approved", txtApprovedDate.Text)


        ' Update runs only after all property writes have completed, and then the form closes.
        m_drawDoc.Update()
        Close()

    End Sub

End Class
