Imports System.Xml.Serialization

Namespace Entity

    ''' <summary>
    ''' テンプレートコレクション (the root of the Template file)
    ''' </summary>
    Public Class TemplateCollection

        Private _items As New List(Of TemplateEntity)

        ''' <summary>
        ''' There is no setter, so XmlSerializer adds the Template elements to this list.
        ''' </summary>
        <XmlArrayItem("Template", GetType(TemplateEntity))> _
        Public ReadOnly Property Items() As List(Of TemplateEntity)
            Get
                Return Me._items
            End Get
        End Property

        ''' <summary>
        ''' The first template with this name (case-sensitive), or Nothing when there is none.
        ''' </summary>
        Public Function GetTemplate(ByVal name As String) As TemplateEntity
            For Each template As TemplateEntity In Me._items
                If String.Equals(template.Name, name) Then
                    Return template
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
