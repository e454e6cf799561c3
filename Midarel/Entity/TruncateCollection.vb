Namespace Entity

    ''' <summary>
    ''' Truncateコレクション
    ''' </summary>
    ''' <remarks>A part of the command script (DeviceEntity.TruncateCollection) that the program keeps but does not read.</remarks>
    Public Class TruncateCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of TruncateEntity)
    End Class

    ''' <summary>
    ''' Truncateエンティティ
    ''' </summary>
    ''' <remarks>No field of it is read by the program, so it declares none.</remarks>
    Public Class TruncateEntity
    End Class

End Namespace
