Namespace Global.Inventor
    ''' <summary>
    ''' The sketch text box. It is declared here and not in the shared Inventor library, where it
    ''' would take the place of the Windows Forms TextBox in the title block program.
    ''' </summary>
    Public Interface TextBox
        ReadOnly Property AttributeSets As AttributeSets
        Property Text As String
        Property Origin As Point2d
        Property HorizontalJustification As HorizontalTextAlignmentEnum
        Property VerticalJustification As VerticalTextAlignmentEnum
    End Interface
End Namespace
