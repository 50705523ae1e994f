' Holds the data read from the XML file as two levels of lists: an outer list of named
' Configuration objects, each an inner list of ParameterValue name and expression pairs kept in
' the order they were added. Add and AddParameter each create an entry, append it and return it,
' so the caller can keep filling it.
Namespace Configurator
    Public Class ParameterValue
        Public Name As String
        Public Expression As String
    End Class

    Public Class Configuration
        Inherits CollectionBase
        Public m_Name As String

        ''' <summary>
        ''' Entries are appended without looking at existing names, so a repeated parameter name is
        ''' stored twice.
        ''' </summary>
        Public Function AddParameter(Name As String, Expression As String) As ParameterValue
            Dim temp As New ParameterValue
            temp.Name = Name
            temp.Expression = Expression
            Me.List.Add(temp)
            AddParameter = temp
            temp = Nothing

        End Function

        Public Property Name() As String
            Set(ByVal value As String)
                m_Name = value
            End Set
            Get
                Return m_Name
            End Get
        End Property

        ''' <summary>
        ''' Index is zero-based like the underlying CollectionBase list, and an index outside 0 to
        ''' Count - 1 throws.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As ParameterValue
            Get
                Return List(Index)
            End Get
        End Property
    End Class

    Public Class Configurations
        Inherits CollectionBase

        Public Function Add(Name As String) As Configuration
            Dim temp As New Configuration
            temp.Name = Name
            Me.List.Add(temp)
            Add = temp
            temp = Nothing

        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Configuration
            Get
                Return List(Index)
            End Get
        End Property

    End Class
End Namespace
