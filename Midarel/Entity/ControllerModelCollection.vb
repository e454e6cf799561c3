' A collection of controller models whose Clone copies every element, so the copy and its models
' can be edited without touching the original.
Namespace Entity


    ''' <summary>
    ''' 集中コントローラーモデル情報コレクション
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ControllerModelCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of ControllerModel)
        Implements ICloneable


#Region "ICloneable Member"

        ''' <summary>
        ''' クローン生成
        ''' </summary>
        ''' <returns>クローン</returns>
        ''' <remarks></remarks>
        Public Shadows Function Clone() As ControllerModelCollection
            ' A typed wrapper over the private ICloneable implementation.
            Return DirectCast(CloneableClone(), ControllerModelCollection)
        End Function


        ''' <summary>
        ''' 自身の複製を返します。
        ''' </summary>
        ''' <returns>自身の複製</returns>
        ''' <remarks></remarks>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone

            Dim copy As New ControllerModelCollection

            For Each entry As ControllerModel In Me
                ' Each model is cloned and appended in enumeration order, so the copy keeps the
                ' original order.
                copy.Add(entry.Clone)
            Next

            Return copy

        End Function

#End Region


    End Class


End Namespace
