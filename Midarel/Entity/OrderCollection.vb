' Typed collection of OrderEntity items, adding nothing to its base.
Namespace Entity
Public Class OrderCollection
    Inherits PSC.Framework.Collections.GenericCollection(Of OrderEntity)

End Class

End Namespace
