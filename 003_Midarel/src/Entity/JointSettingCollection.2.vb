Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On

Namespace Entity
    Partial Public Class JointSettingCollection
        Inherits PSC.Framework.Collections.GenericCollection(Of JointSetting)
        Implements ICloneable

        ''' <summary>
        ''' First number handed out by GetNewUnitNo when the collection holds no settings.
        ''' </summary>
        Private Const StartNo As Int32 = 10000

        ''' <summary>
        ''' NOでユニット情報を取得します。
        ''' </summary>
        ''' <param name="no">No</param>
        ''' <returns>ユニット情報</returns>
        ''' <remarks></remarks>
        Public Function GetJointSetting(ByVal no As Int32) As JointSetting
            ' Returns the first setting whose No matches, or Nothing when none does.
            For Each setting As JointSetting In Me
                If setting.No = no Then
                    Return setting
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The settings are copied into a new collection and sorted, so the order of this
        ''' collection is left as it is. The result is one more than the No of the last item after
        ''' sorting. With no items the result is 10000.
        ''' </summary>
        Public Function GetNewUnitNo() As Int32
            Dim unitCollection As New JointSettingCollection
            Dim newNo As Int32 = 0
            unitCollection.AddRange(Me.ToArray)
            If unitCollection.Count = 0 Then
                newNo = StartNo
            Else
                unitCollection.Sort()
                newNo = unitCollection(unitCollection.Count - 1).No + 1
            End If
            Return newNo
        End Function


        ''' <summary>
        ''' 合算レポート設定からNoを指定しユニットを削除します。
        ''' </summary>
        ''' <param name="no"></param>
        ''' <remarks></remarks>
        Public Sub RemoveNo(ByVal no As Int32)
            ' Only the first match is removed. Exit For is needed because RemoveAt shifts later
            ' items down and the loop bound was fixed at the old Count.
            For i As Int32 = 0 To Count - 1
                If Me.Item(i).No = no Then
                    RemoveAt(i)
                    Exit For
                End If
            Next i
        End Sub


        ''' <summary>
        ''' 合算レポートの表示されている室外機での合算ユニットを削除します。
        ''' </summary>
        ''' <param name="outdoorNo">室外機No</param>
        ''' <remarks>削除するとレポート画面での表示が狂ってしまうため、室外機単位でも削除関数を追加</remarks>
        Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Int32)
            ' Each RemoveAt shifts later items down one place, so i - removal points at the item
            ' that was at i. Example: with A(5), B(5), C(7) and outdoorNo 5, the loop reads index
            ' 0, then 0, then 0, and removes A and B.
            Dim removal As Int32 = 0
            For i As Int32 = 0 To Count - 1
                Dim item As JointSetting = Me.Item(i - removal)
                If item.DrawOutdoorUnitNo = outdoorNo Then
                    RemoveAt(i - removal)
                    removal += 1
                End If
            Next
        End Sub

        Public Overloads Function Clone() As JointSettingCollection
            Return DirectCast(Me.CloneableClone(), JointSettingCollection)
        End Function

        ''' <summary>
        ''' Adds setting.Clone of each item rather than the item itself.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Dim newObject As New JointSettingCollection
            For Each setting As JointSetting In Me
                newObject.Add(setting.Clone)
            Next
            Return newObject
        End Function
    End Class
End Namespace
