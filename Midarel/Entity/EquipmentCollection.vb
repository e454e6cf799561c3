' Wraps a list of equipment entries for XML serialization, with each entry written as an Equipment
' element.
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace Entity


    Public Class EquipmentCollection


#Region "フィールド"

        ''' <summary>
        ''' 機器コレクション
        ''' </summary>
        ''' <remarks></remarks>
        Private _items As New List(Of EquipmentEntity)

#End Region


#Region "プロパティ"

        ''' <summary>
        ''' 機器コレクション
        ''' </summary>
        ''' <value></value>
        ''' <returns>機器コレクション</returns>
        ''' <remarks></remarks>
        <XmlArrayItem("Equipment", GetType(EquipmentEntity))> _
        Public ReadOnly Property Items() As List(Of EquipmentEntity)
            Get
                ' No setter: XmlSerializer adds entries to this same list, which the field
                ' initializer keeps non-null.
                Return Me._items
            End Get
        End Property

#End Region


#Region "コンストラクタ"

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region


    End Class


End Namespace
