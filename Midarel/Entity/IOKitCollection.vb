' Holds IOKitInterface items; Clone returns a new collection with the same length and order, in
' which each entry is a fresh copy made by IOKitInterface.Clone, including its own channel array.
Namespace Entity

    ''' <summary>
    ''' [Generic] IOKitInterface のコレクション
    ''' </summary>
    Public Class IOKitCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of IOKitInterface)
        Implements ICloneable

#Region " コンストラクタ "

        Public Sub New()

        End Sub

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Public Shadows Function Clone() As IOKitCollection
            Return CType(CloneableClone(), IOKitCollection)
        End Function

        ''' <summary>
        ''' オブジェクトのコピーを生成します
        ''' </summary>
        ''' <returns>生成したコピー</returns>
        Private Function CloneableClone() As Object Implements ICloneable.Clone
            Dim cln As New IOKitCollection

            For Each item As IOKitInterface In Me
                ' Calls the Clone declared on IOKitInterface, which builds a new instance rather
                ' than returning the stored one.
                cln.Add(item.Clone())
            Next

            Return cln
        End Function

#End Region

    End Class

End Namespace
