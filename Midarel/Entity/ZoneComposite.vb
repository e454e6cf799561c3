Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' ゾーン構成 (建物)
    ''' </summary>
    ''' <remarks>
    ''' Holds the zone tree's nodes in Children: indoor units and, possibly, further composites.
    ''' </remarks>
    Public Class ZoneComposite
        Inherits ZoneComponent

#Region "フィールド"

        ''' <summary>
        ''' 子要素
        ''' </summary>
        Private _children As New List(Of ZoneComponent)

#End Region

#Region "コンストラクタ"

        ''' <summary>
        ''' XmlSerializer needs a parameterless constructor. The name starts empty.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal name As String)
            MyBase.New()
            Me.Name = name
        End Sub

#End Region

#Region "プロパティ"

        ''' <summary>
        ''' 子要素
        ''' </summary>
        ''' <remarks>
        ''' There is no setter, so XmlSerializer adds the IndoorSetting and ZoneComposite elements
        ''' to this list.
        ''' </remarks>
        <XmlArrayItem(GetType(IndoorSetting)), XmlArrayItem(GetType(ZoneComposite))> _
        Public ReadOnly Property Children() As List(Of ZoneComponent)
            Get
                Return Me._children
            End Get
        End Property

#End Region

#Region "メソッド"

        ''' <summary>
        ''' 室内機一覧を取得
        ''' </summary>
        ''' <returns>Every IndoorSetting below this node, depth first in Children order.</returns>
        Public Function GetIndoorList() As List(Of IndoorSetting)
            Dim list As New List(Of IndoorSetting)
            For Each child As ZoneComponent In Me._children
                If TypeOf child Is ZoneComposite Then
                    list.AddRange(DirectCast(child, ZoneComposite).GetIndoorList())
                ElseIf TypeOf child Is IndoorSetting Then
                    list.Add(DirectCast(child, IndoorSetting))
                End If
            Next
            Return list
        End Function

        ''' <summary>
        ''' 複製を作成
        ''' </summary>
        ''' <remarks>Each child is cloned, so the copy shares no node with this tree.</remarks>
        Public Overrides Function Clone() As Object
            Dim other As New ZoneComposite(Me.Name)
            For Each child As ZoneComponent In Me._children
                other.Children.Add(DirectCast(child.Clone(), ZoneComponent))
            Next
            Return other
        End Function

#End Region

    End Class

End Namespace
