' Keeps a project's outdoor settings and answers lookups over them: by No, by server and
' interface, and by an indoor unit's addressing. An indoor unit matches when server, interface
' number and line address agree and the unit type fits, where any multi type fits any other multi
' type. Two lookups expand a parent into its combination members by cloning it once for each extra
' name in the outdoor capacity's CombinedModel list and numbering the clones from the parent's No.
' These children exist only in the returned list.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports PSC.Framework.Collections
Imports Midarel.Entity
Namespace Entity
''' <summary>屋外セットコレクション</summary>
Public Class OutdoorSettingCollection
	Inherits GenericCollection(Of OutdoorSetting)
	Implements ICloneable
	
#Region "コンストラクタ"
	''' <summary>コンストラクタ</summary>
	Public Sub New()
		Call MyBase.New()
	End Sub
	
	''' <summary>反復処理可能オブジェクトを含む、新しいインスタンスを作成</summary>
	Public Sub New(ByVal collection As IEnumerable(Of OutdoorSetting))
		Call MyBase.new(collection)
	End Sub
#End Region
	
#Region "メソッド"
	''' <summary>屋外セットを取得</summary>
	Public Function GetOutdoorSetting(ByVal no As Integer) As OutdoorSetting
		' Linear scan that returns the first item with the given No, or Nothing.
		For Each item As OutdoorSetting In Me
			If item.No = no Then
				Return item
			End If
		Next
		Return Nothing
	End Function
	
	''' <summary>新しいＮＯを返す</summary>
	Public Function GetNewUnitNo() As Integer
		' Items are copied into a separate collection before sorting so this collection's order is
		' untouched. With CompareTo ordering by No, the last item holds the largest value, so Nos
		' 3, 7 and 1 give 8 and an empty collection gives 1; gaps such as a missing 2 are not
		' reused.
		Dim No As Integer = 0
		Dim target As New OutdoorSettingCollection()
		target.AddRange(ToArray())
		If Me.List.Count = 0 Then
			No = 1
		Else
			target.Sort()
			No = target(Me.List.Count - 1).No + 1
		End If
		Return No
	End Function
	
	''' <summary>接続する屋外機を取得</summary>
	Public Function GetConnectedOutdoorSetting(ByVal Indoor As IndoorSetting) As OutdoorSetting
        ' An indoor unit with no unit type has no outdoor unit.
        If Indoor.UnitType = UnitTypes.None Then
            Return Nothing
        End If
		
		Dim Outdoor As OutdoorSetting = Nothing
		For Each Item As OutdoorSetting In Me
			'室内機と機種種別が異なる室外機は無視する
			If Indoor.IsMulti = True Then
				If Item.IsMulti = False Then
					Continue For
				End If
			Else
				If Indoor.UnitType = Item.UnitType Then
				Else
					Continue For
				End If
			End If
			If Item.Server = Indoor.Server Then
				If Item.InterfaceNo = Indoor.InterfaceNo Then
					If Item.LineAddress = Indoor.LineAddress Then
						' Only parents (ModelNo 1) whose file write is not NotAllowed qualify, and
						' the first such item in collection order wins.
						If Item.ModelNo = 1 Then
							If Item.FileWrite <> Permissions.NotAllowed Then
								Outdoor = Item
								Exit For
							End If
						End If
					End If
				End If
			End If
		Next
		Return Outdoor
	End Function
	
	''' <summary>屋外セット・グループを取得</summary>
	Public Function GetOutdoorSettingGroup(ByVal Indoor As IndoorSetting, ByVal IsParentOnly As Boolean, ByVal equipment As EquipmentEntity) As List(Of OutdoorSetting)
		' Uses the same type and address filter as GetConnectedOutdoorSetting but collects every
		' matching parent instead of stopping at the first.
		Dim data As New List(Of OutdoorSetting)
		For Each Item As OutdoorSetting In Me
			'室内機と機種種別が異なる室外機は無視する
			If Indoor.IsMulti = True Then
				If Item.IsMulti = False Then
					Continue For
				End If
			Else
				If Indoor.UnitType = Item.UnitType Then
				Else
					Continue For
				End If
			End If
			If Item.Server = Indoor.Server Then
				If Item.InterfaceNo = Indoor.InterfaceNo Then
					If Item.LineAddress = Indoor.LineAddress Then
						If Item.IsParent = True Then
							If Item.FileWrite <> Permissions.NotAllowed Then
								If IsParentOnly = True Then
									If Item.IsParent = True Then
										data.Add(Item)
									End If
								Else
									' When children are wanted, equipment must resolve the
									' parent's capacity. A capacity listing three combined models
									' adds two clones: parent No 10 yields children No 11 and 12
									' with ParentID 10, ModelNo 2 and 3, and names from entries 1
									' and 2.
									data.Add(Item)
									Dim OutdoorCap As OutdoorCapacity = equipment.GetOutdoorCapacity(Item.UnitType, Item.CapacityNo)
									For ChildNo As Integer = 1 To OutdoorCap.CombinedModel.Count - 1
										Dim ChildSet As OutdoorSetting = Item.Clone()
										ChildSet.No = Item.No + ChildNo
										ChildSet.ParentID = Item.No
										ChildSet.ModelNo = ChildNo + 1
										ChildSet.ModelName = OutdoorCap.CombinedModel(ChildNo)
										data.Add(ChildSet)
									Next
								End If
							End If
						End If
					End If
				End If
			End If
		Next
		Return data
	End Function
	
	''' <summary>
	''' 該当サーバ内の屋外機一覧を取得
	''' </summary>
	''' <param name="serverNo">サーバー番号</param>
	''' <param name="equipment">仕様機種能力化シート</param>
	Public Function GetOutdoorListToServer(ByVal serverNo As Integer, ByVal equipment As EquipmentEntity, ByVal zone As ZoneComposite) As List(Of OutdoorSetting)
		'-- 戻り値 --
		Dim list As New List(Of OutdoorSetting)
		
        '-- 内部変数宣言 --
		Dim Outdoor As OutdoorSetting
		Dim ChildOutdoor As OutdoorSetting
		Dim capacity As OutdoorCapacity
		Dim Index As Integer
		'-- 屋外機 --
        '-- マルチおよび別置メカエコノミー --
        For Each Outdoor In Me
			' Unlike the group lookup, every unit on the server is taken without type, interface
			' or parent checks, and each one is expanded into its combination children.
			If Outdoor.Server = serverNo Then
				list.Add(Outdoor)
				capacity = equipment.GetOutdoorCapacity(Outdoor.UnitType, Outdoor.CapacityNo)
				For Index = 1 To capacity.CombinedModel.Count - 1
					ChildOutdoor = Outdoor.Clone()
					ChildOutdoor.No = Outdoor.No + Index
					ChildOutdoor.ParentID = Outdoor.No
					ChildOutdoor.ModelNo = Index + 1
					ChildOutdoor.ModelName = capacity.CombinedModel(Index)
					list.Add(ChildOutdoor)
				Next
			End If
		Next
		'-- 手動設定した屋外機 --
        For Each Indoor As IndoorSetting In zone.GetIndoorList()
			' Custom indoor units on the server whose file write is Allowed also each yield a new
			' outdoor setting built from their capacities; these objects are not added to this
			' collection.
			If Indoor.Server = serverNo Then
				If Indoor.FileWrite = Permissions.Allowed Then
                    '-- 別置メカエコノミー --
                    If Indoor.IsCustom = True Then
                        Dim IndoorCap As IndoorCapacity = equipment.GetIndoorCapacity(Indoor.ModelType, Indoor.CapacityNo)
                        Dim OutdoorCap As OutdoorCapacity = equipment.GetOutdoorCapacity(Indoor.UnitType, IndoorCap.OutdoorNo)
                        list.Add(New OutdoorSetting(Indoor, IndoorCap, OutdoorCap))
                    End If
				End If
			End If
		Next
		'-- 返却 --
		Return list
	End Function
	
	''' <summary>屋外機一覧を取得</summary>
	Public Function GetOutdoorListToInterface(ByVal serverNo As Integer, ByVal interfaceNo As Integer) As List(Of OutdoorSetting)
		' Returns the stored instances themselves, so changes made through the list affect this
		' collection's items.
		Dim list As New List(Of OutdoorSetting)
		For Each Item As OutdoorSetting In Me
			If Item.Server = serverNo Then
				If Item.InterfaceNo = interfaceNo Then
					list.Add(Item)
				End If
			End If
		Next
		Return list
	End Function
	
	''' <summary>合同配線名一覧を取得</summary>
	Public Function GetWiringSystemCollection() As IEnumerable(Of String)
		' Distinct non-empty names in first-seen order; Contains compares exactly, so names
		' differing only in case are both kept.
		Dim list As New List(Of String)
		For Each Item As OutdoorSetting In Me
			If list.Contains(Item.WiringSystem) = False Then
				If String.IsNullOrEmpty(Item.WiringSystem) = False Then
					list.Add(Item.WiringSystem)
				End If
			End If
		Next
		Return list
	End Function
	
	''' <summary>
	''' 屋外機一覧を合同配線名で並び替え
	''' </summary>
	''' <remarks>
	''' 合同配線名を昇順に並び替えます。
	''' </remarks>
	Public Sub SortByWiringSystem()
		' Sorts this collection in place by wiring-system name; a Nothing item makes the comparer
		' throw.
		Dim mySort As Comparison(Of OutdoorSetting) = AddressOf OutdoorSetting.CompareWiringSystem
		MyBase.Sort(mySort)
	End Sub
	
	''' <summary>複製を作成</summary>
	Public Shadows Function Clone() As OutdoorSettingCollection
		Return DirectCast(Me.CloneableClone(), OutdoorSettingCollection)
	End Function
	
	''' <summary>複製を作成</summary>
	Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
		' Each item is cloned, so the new collection shares no OutdoorSetting instance with this
		' one.
		Dim list As New OutdoorSettingCollection
		For Each Item As OutdoorSetting In Me
			list.Add(Item.Clone())
		Next
		Return list
	End Function
#End Region
	
End Class
End Namespace
