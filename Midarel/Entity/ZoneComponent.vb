Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' ゾーン構成要素
    ''' </summary>
    ''' <remarks>
    ''' The base of the zone tree: the building (and any group below it) is a ZoneComposite, each
    ''' indoor unit an IndoorSetting.
    ''' </remarks>
    Public MustInherit Class ZoneComponent
        Implements ICloneable

#Region "フィールド"

        ''' <summary>
        ''' 名称
        ''' </summary>
        Private _name As String = String.Empty

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' 名称
        ''' </summary>
        <XmlAttribute()> _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                Me._name = value
            End Set
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' A deep copy: a composite copies its children too.
        ''' </summary>
        Public MustOverride Function Clone() As Object Implements ICloneable.Clone

#End Region

    End Class

End Namespace
