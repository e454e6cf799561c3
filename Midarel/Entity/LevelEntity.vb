' Holds one level's in-use flag and name, serialized as XML attributes, and copies itself by
' building a new instance from both values.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' 負荷レベル情報を格納するエンティティクラスです。
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class LevelEntity
        Implements ICloneable

        ''' <summary>
        ''' Defaults to True, both here and through the parameterless constructor.
        ''' </summary>
        Private _use As Boolean = True
        <XmlAttribute()>
        Public Property Use() As Boolean
            Get
                Return Me._use
            End Get
            Set(ByVal value As Boolean)
                Me._use = value
            End Set
        End Property

        Private _name As String = String.Empty
        <XmlAttribute()>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

        Public Sub New()
            Me.New(True, String.Empty)
        End Sub

        Public Sub New(ByVal use As Boolean, ByVal name As String)
            '名称を設定 
            Me._use = use
            Me._name = name
        End Sub

        Public Shadows Function Clone() As LevelEntity
            ' Goes through the private ICloneable implementation and casts its result back to
            ' LevelEntity.
            Dim other As LevelEntity = DirectCast(Me.CloneableClone(), LevelEntity)
            Return other
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Sharing the name string works because strings cannot change. A later Name assignment
            ' on either instance replaces only its own reference.
            Return New LevelEntity(Me._use, Me._name)
        End Function
    End Class
End Namespace
