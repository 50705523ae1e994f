Imports System.Reflection

''' <summary>
''' Shows a program's form as the program does, answers each message box that the form opens
''' (a modal box would stop the test) and keeps the texts of those boxes in order. A file dialog
''' is answered with FileToOpen.
''' </summary>
Friend Class ShownForm
    Implements IDisposable

    Public ReadOnly Form As Form
    Public ReadOnly Messages As New List(Of String)
    Public FileToOpen As String
    Private WithEvents m_closer As New Timer With {.Interval = 50}

    Public Sub New(form As Form)
        Me.Form = form
        m_closer.Start()
        form.Show()
    End Sub

    Public Function Control(Of T As Control)(name As String) As T
        Return DirectCast(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(buttonName As String)
        Control(Of Button)(buttonName).PerformClick()
    End Sub

    Private Sub m_closer_Tick(sender As Object, e As EventArgs) Handles m_closer.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.Close()
            ElseIf box.GetType().Name = "DialogForm" Then
                box.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToOpen
                box.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_closer.Stop()
        Form.Dispose()
    End Sub
End Class
