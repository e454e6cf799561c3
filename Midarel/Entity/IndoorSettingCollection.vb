Namespace Entity

    ''' <summary>
    ''' 室内機設定コレクション
    ''' </summary>
    ''' <remarks>
    ''' A view over the zone root's children: it holds no items of its own, so it always shows the
    ''' IndoorSettings that the children (and composites among them) hold now.
    ''' </remarks>
    Public Class IndoorSettingCollection
        Implements IEnumerable(Of IndoorSetting)

        Private ReadOnly _components As List(Of ZoneComponent)

        Public Sub New(ByVal components As List(Of ZoneComponent))
            Me._components = components
        End Sub

        Public Iterator Function GetEnumerator() As IEnumerator(Of IndoorSetting) Implements IEnumerable(Of IndoorSetting).GetEnumerator
            For Each component As ZoneComponent In Me._components
                If TypeOf component Is ZoneComposite Then
                    For Each indoor As IndoorSetting In DirectCast(component, ZoneComposite).GetIndoorList()
                        Yield indoor
                    Next
                ElseIf TypeOf component Is IndoorSetting Then
                    Yield DirectCast(component, IndoorSetting)
                End If
            Next
        End Function

        Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.GetEnumerator()
        End Function

    End Class

End Namespace
