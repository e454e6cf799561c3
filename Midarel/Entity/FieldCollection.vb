Imports PSC.Framework.Collections
Namespace Entity

''' <summary>
''' Field用Entityコレクション
''' </summary>
Public Class FieldCollection
    Inherits GenericCollection(Of FieldEntity)


End Class

End Namespace
