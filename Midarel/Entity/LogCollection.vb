Imports PSC.Framework.Collections

Namespace Entity


    ''' <summary>
    ''' 通信ログコレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LogCollection
        Inherits GenericCollection(Of LogEntity)
    End Class


End Namespace
