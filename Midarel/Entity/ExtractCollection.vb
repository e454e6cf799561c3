Namespace Entity
''' <summary>
''' 項目部分一致検索コレクション
''' </summary>
Public Class ExtractCollection
    Inherits PSC.Framework.Collections.GenericCollection(Of ExtractEntity)

End Class

End Namespace
