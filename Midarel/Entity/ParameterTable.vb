' Holds one row of unit control parameters: an index No, cooling and heating settings X1 and X2,
' and an array of EPC values. A companion collection deep-copies its rows. Clone copies Epc into a
' fresh array, and CompareTo orders rows by No.
Imports System.Xml.Serialization

Namespace Entity
    ''' <summary>
    ''' ユニットの制御ﾊﾟﾗﾒｰﾀのﾃｰﾌﾞﾙを表します。
    ''' </summary>
    Public Class ParameterTable
        Implements ICloneable, IComparable
        ''' <summary>
        ''' ID。リスト中のインデックス。
        ''' </summary>
        <XmlAttribute()> _
        Public Property No As Integer = 0

        ''' <summary>
        ''' 冷房用設定値。
        ''' </summary>
        Public Property X1 As Integer = 0

        ''' <summary>
        ''' 暖房用設定値。
        ''' </summary>
        Public Property X2 As Integer = 0

        ''' <summary>
        ''' EPCの値のリスト。
        ''' </summary>
        Public Property Epc As Integer() = New Integer() {}

#Region "ICloneable"
        Public Function Clone() As ParameterTable
            Return CType(CloneableClone(), ParameterTable)
        End Function

        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim r As New ParameterTable
            With r
                .No = Me.No
                .X1 = Me.X1
                .X2 = Me.X2
                ' Copies Epc element by element into a new array, so the clone and the source
                ' never share one array. An empty Epc yields an empty array.
                Dim epcValues As New List(Of Integer)
                For i As Integer = 0 To Me.Epc.Length - 1
                    epcValues.Add(Me.Epc(i))
                Next
                .Epc = epcValues.ToArray
            End With
            Return r
        End Function
#End Region

#Region "IComparable"
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' Returns the difference of the two numbers; for example, No 3 against No 5 gives -2.
            ' An argument that is not a ParameterTable makes CType throw InvalidCastException.
            Return Me.No - CType(obj, ParameterTable).No
        End Function
#End Region

    End Class

    Public Class ParameterTableCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ParameterTable)
        Implements ICloneable

        Public Function Clone() As ParameterTableCollection
            Return CType(CloneableClone(), ParameterTableCollection)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            ' Each row is cloned, so the Epc arrays in the copy are independent of the originals.
            Dim r As New ParameterTableCollection
            For Each m As ParameterTable In Me
                r.Add(m.Clone)
            Next
            Return r
        End Function

    End Class
End Namespace
