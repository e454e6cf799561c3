' A collection of key/value pairs that supports lookup by key and an element-wise copy.
Imports PSC.Framework.Collections

Namespace Entity


    ''' <summary>
    ''' Key/Value コレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class KeyValueCollection
        Inherits GenericCollection(Of KeyValueEntity)
        Implements ICloneable


#Region "メソッド"

        ''' <summary>
        ''' KeyからValueを取得
        ''' </summary>
        ''' <param name="key">検索するキー</param>
        ''' <returns>値が無い場合はnull、ある場合はString</returns>
        ''' <remarks></remarks>
        Public Function GetKeyValueEntity(ByVal key As String) As KeyValueEntity

            ' Binary search needs the entries in key order, so each lookup sorts first, which
            ' reorders the collection in place.
            Me.Sort()
            ' The probe carries only the key. KeyValueEntity.CompareTo compares keys alone, so the
            ' empty value does not affect the search. With duplicate keys, any one of them may be
            ' returned.
            Dim index As Integer = Me.BinarySearch(New KeyValueEntity(key, String.Empty))

            ' A negative index means the key is absent.
            If index < 0 Then
                Return Nothing
            End If

            Return Me(index)

        End Function


        ''' <summary>
        ''' 複製
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shadows Function Clone() As KeyValueCollection
            Return DirectCast(CloneableClone(), KeyValueCollection)
        End Function

#End Region


#Region "ICloneable.Clone実装"

        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone

            Dim cloneable As New KeyValueCollection

            For Each item As KeyValueEntity In Me
                ' Each pair is copied, so edits to the copy's entries leave the original
                ' untouched.
                cloneable.Add(item.Clone)
            Next

            Return cloneable

        End Function

#End Region


    End Class


End Namespace
