' Holds DimensionEntity items, each a pipe size and length pair; Clone returns a new collection
' with the items in the same order, each copied through DimensionEntity.Clone.
Namespace Entity


    ''' <summary>
    ''' [Generic] System.Collections.Generic.List(Of T) を継承したコレクションです
    ''' </summary>
    Public Class DimensionCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of DimensionEntity)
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
        Public Shadows Function Clone() As DimensionCollection
            Return DirectCast(CloneableClone(), DimensionCollection)
        End Function

#End Region

#Region " ICloneable "

        ''' <summary>
        ''' Each element goes through DimensionEntity.Clone instead of being added by reference.
        ''' </summary>
        Protected Function CloneableClone() As Object Implements ICloneable.Clone
            Dim cln As New DimensionCollection
            For Each item As DimensionEntity In Me
                cln.Add(item.Clone)
            Next
            Return cln
        End Function

#End Region

    End Class

End Namespace
