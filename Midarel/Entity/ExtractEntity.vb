' Carries one partial-match search entry as a Name string, empty by default, and an OperatorType
' value, And by default; it adds no behaviour beyond what AbstractEntity provides.
Imports PSC.Framework
Namespace Entity
''' <summary>
''' 項目部分一致検索EntityClass
''' </summary>
Public Class ExtractEntity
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

    Private _operatorType As OperatorType = OperatorType.And
    Public Property OperatorType() As OperatorType
        Get
            Return _operatorType
        End Get
        Set(ByVal value As OperatorType)
            _operatorType = value
        End Set
    End Property


    Public Sub New()

    End Sub

End Class

End Namespace
