' Holds one field's Name, Type and Alias as strings, each starting empty and accepting any value
' including Nothing; ToString returns Name so the field reads by name in lists and the debugger.
Imports PSC.Framework

Namespace Entity
''' <summary>
''' Field用Entity
''' </summary>
Public Class FieldEntity
    Inherits AbstractEntity

    Private _name As String = String.Empty
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Private _type As String = String.Empty
    Public Property Type() As String
        Get
            Return _type
        End Get
        Set(ByVal value As String)
            _type = value
        End Set
    End Property

    Private _alias As String = String.Empty
    ''' <summary>
    ''' Alias is bracketed because it is a reserved word in Visual Basic.
    ''' </summary>
    Public Property [Alias]() As String
        Get
            Return _alias
        End Get
        Set(ByVal value As String)
            _alias = value
        End Set
    End Property

    Public Sub New()

    End Sub

    Public Overrides Function ToString() As String

        Return _name
    End Function


End Class

End Namespace
