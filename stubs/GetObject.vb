' Stand-in for the Visual Basic run-time's GetObject, which never finds a running Inventor on this
' machine: with no path it answers the running object of the Inventor stand-in; otherwise, and when
' none runs, the run-time's own GetObject answers (and throws as it does). Compiled into each Visual
' Basic program, where this module member wins over the imported Interaction.GetObject.
Friend Module GetObjectStandIn
    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        Dim running As Object = If(String.IsNullOrEmpty(PathName), InventorStandIn.RunningObjects.Get([Class]), Nothing)
        Return If(running, Interaction.GetObject(PathName, [Class]))
    End Function
End Module
