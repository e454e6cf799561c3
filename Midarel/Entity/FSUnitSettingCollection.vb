' Stores FSUnitSetting items keyed by their No, and both lookup and single removal stop at the
' first match. GetNewUnitNo proposes the next number, RemoveByOutdoorNo clears all units of one
' outdoor unit, and Clone copies each item.
Imports PSC.Framework.Collections

Namespace Entity

    Public Class FSUnitSettingCollection
        Inherits GenericCollection(Of FSUnitSetting)
        Implements ICloneable

#Region " コンストラクタ "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " 定数 "

        Private Const StartNo As Integer = 1000

#End Region

#Region " パブリックメソッド "

        ''' <summary>
        ''' 指定された No の FSUnitSetting を返します
        ''' </summary>
        ''' <param name="no">機 No</param>
        ''' <returns>該当する FSUnitSetting。見つからない場合は Nothing</returns>
        Public Function GetFSUnitSetting(ByVal no As Integer) As FSUnitSetting
            ' Scans in list order, so the first item with that No wins.
            For Each item As FSUnitSetting In Me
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
        Public Function GetNewUnitNo() As Integer
            Dim no As Integer = 0

            ' コピーに対しソート
            Dim arr As New FSUnitSettingCollection
            ' Copying into a separate collection keeps this collection's own order unchanged by
            ' the sort below.
            arr.AddRange(Me.ToArray)
            ' 0 件なら 1000 を返し終了
            If arr.Count = 0 Then
                no = StartNo
            Else
                ' Sorting uses FSUnitSetting.CompareTo, so for Nos 1003, 1000 and 1001 the last
                ' element is 1003 and the result is 1004.
                arr.Sort()
                ' 最後尾 +1 を返す
                no = arr(arr.Count - 1).No + 1
            End If

            Return no
        End Function

        ''' <summary>
        ''' 指定された no のアイテムをコレクションから削除します
        ''' </summary>
        ''' <param name="no">削除対象の FSUnitSetting 機 No</param>
        Public Sub RemoveNo(ByVal no As Integer)
            For i As Integer = 0 To MyBase.Count - 1
                If MyBase.Item(i).No = no Then
                    RemoveAt(i)
                    ' Leaving after the first removal matters: the loop bound was fixed at the
                    ' starting count, so continuing would index past the end of the shortened
                    ' list.
                    Exit For
                End If
            Next
        End Sub

        ''' <summary>
        ''' 指定された室外機 No の 全 FSUnitSetting を削除します(一括)
        ''' </summary>
        ''' <param name="outdoorNo">削除対象の室外機 No</param>
        Public Sub RemoveByOutdoorNo(ByVal outdoorNo As Integer)
            ' コレクション要素数より MyBase.Item の no を取得する時のオフセット (RemoveAt により要素数が減るので) 
            Dim iRemoveCount As Integer = 0
            Dim fsunititem As FSUnitSetting
            For i As Integer = 0 To MyBase.Count - 1
                ' Each removal shifts later items down one place, so the offset is subtracted;
                ' with outdoor numbers 3, 4, 3 and outdoorNo 3, the reads hit index 0, 0, then 1,
                ' and only the middle item is left.
                fsunititem = MyBase.Item(i - iRemoveCount)
                If fsunititem.DrawOutdoorUnitNo = outdoorNo Then
                    RemoveAt(i - iRemoveCount)
                    iRemoveCount += 1
                End If
            Next
        End Sub

#End Region

#Region " ICloneable.Clone "

        Public Shadows Function Clone() As FSUnitSettingCollection
            Return CType(CloneableClone(), FSUnitSettingCollection)
        End Function

        Private Function CloneableClone() As Object Implements System.ICloneable.Clone
            Dim c As New FSUnitSettingCollection
            For Each item As FSUnitSetting In Me
                c.Add(item.Clone)
            Next
            Return c
        End Function

#End Region

    End Class

End Namespace
