Imports PSC.Framework.Collections

Namespace Entity

    Public Class JointSettingCollection
        Inherits GenericCollection(Of JointSetting)
        Implements ICloneable

#Region " コンストラクタ "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " 定数 "

        ''' <summary>
        ''' First number handed out by GetNewUnitNo when the collection holds no settings.
        ''' </summary>
        Private Const StartNo As Integer = 2000

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' 指定された No の JointSetting を返します
        ''' </summary>
        ''' <param name="no">機 No</param>
        ''' <returns>該当する JointSetting。見つからない場合は Nothing</returns>
        Public Function GetJointSetting(ByVal no As Integer) As JointSetting
            For Each item As JointSetting In Me
                If item.No = no Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' 関連付けシーケンスで使用する新しい No を返します
        ''' </summary>
        ''' <returns>新しい No</returns>
        ''' <remarks>
        ''' The settings are copied into a new collection and sorted, so the order of this
        ''' collection is left as it is. The result is one more than the No of the last item after
        ''' sorting.
        ''' </remarks>
        Public Function GetNewUnitNo() As Integer
            Dim no As Integer = 0

            ' コピーに対しソート
            Dim arr As New JointSettingCollection
            arr.AddRange(Me.ToArray)
            ' 0 件なら 2000 を返し終了
            If arr.Count = 0 Then
                no = StartNo
            Else
                arr.Sort()
                ' 最後尾 +1 を返す
                no = arr(arr.Count - 1).No + 1
            End If

            Return no
        End Function

        ''' <summary>
        ''' 指定された no のアイテムをコレクションから削除します
        ''' </summary>
        ''' <param name="no">削除対象の JointSetting 機 No</param>
        Public Sub RemoveNo(ByVal no As Integer)
            ' Only the first match is removed. Exit For is needed because RemoveAt shifts later
            ' items down and the loop bound was fixed at the old Count.
            For i As Integer = 0 To MyBase.Count - 1
                If MyBase.Item(i).No = no Then
                    RemoveAt(i)
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' 指定された外機 No の 全 Joint ユニットを削除します(一括)
        ''' </summary>
        ''' <param name="outdoorNo">削除対象の室外機 No</param>
        ''' <remarks>削除するとレポート画面での表示が狂ってしまうため、室外機単位でも削除関数を追加</remarks>
        Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
            ' コレクション要素数より MyBase.Item の no を取得する時のオフセット (RemoveAt により要素数が減るので) 
            ' Example: with A(5), B(5), C(7) and outdoorNo 5, the loop reads index 0, then 0, then 0,
            ' and removes A and B.
            Dim iRemoveCount As Integer = 0
            Dim jointitem As JointSetting
            For i As Integer = 0 To MyBase.Count - 1
                jointitem = MyBase.Item(i - iRemoveCount)
                If jointitem.DrawOutdoorUnitNo = outdoorNo Then
                    RemoveAt(i - iRemoveCount)
                    iRemoveCount += 1
                End If
            Next
        End Sub

#End Region

#Region " ICloneable.Clone "

        Public Shadows Function Clone() As JointSettingCollection
            Return CType(CloneableClone(), JointSettingCollection)
        End Function

        ''' <summary>
        ''' Adds setting.Clone of each item rather than the item itself.
        ''' </summary>
        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim c As New JointSettingCollection
            For Each item As JointSetting In Me
                c.Add(item.Clone)
            Next
            Return c
        End Function

#End Region

    End Class

End Namespace
