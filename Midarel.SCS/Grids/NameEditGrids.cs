/*
 * Binds an editable copy of a name list to a grid and limits the length of its after-name column.
 * The limit depends on three inputs fixed at construction: the system type, the server type and
 * the grid's Tag, which must be a NameEditGridTypes value. SetValue also loads the exclusion
 * string for the same system and server types into the grid. It then places the cursor on the
 * first row's after-name cell.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Midarel.Entity;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using Midarel.SCS.UI.Forms.Control;
using Midarel.Manager;


namespace Midarel.SCS.Grids
{
	/// <summary>
	/// 入力データ修正確認採寸用図面( Confirm, Modify )
	/// </summary>
	public class NameEditGrids
	{
		#region Field

		// CM-37FRAMs
		private const int FloorMaxLength_CM = 20;
		/// <summary>
		/// The CM frame systems allow 20 for floor and area, 40 for tenant and 100 for monthly.
		/// Every other table here allows 100 per field.
		/// </summary>
		private const int TenantMaxLength_CM = 40;
		private const int AreaMaxLength_CM = 20;
		private const int MonthlyMaxLength_CM = 100;

		// ThermoSight-Center
		private const int FloorMaxLength_TSC = 100;
		private const int TenantMaxLength_TSC = 100;
		private const int AreaMaxLength_TSC = 100;
		private const int MonthlyMaxLength_TSC = 100;

		// ThermoSight-Center(Old)
		private const int FloorMaxLength_OldTSC = 100;
		private const int TenantMaxLength_OldTSC = 100;
		private const int AreaMaxLength_OldTSC = 100;
		private const int MonthlyMaxLength_OldTSC = 100;

		// ThermoSight-Center( 128 )
		private const int FloorMaxLength_128TSC = 100;
		private const int TenantMaxLength_128TSC = 100;
		private const int AreaMaxLength_128TSC = 100;
		private const int MonthlyMaxLength_128TSC = 100;

		// Slim Controller
		private const int FloorMaxLength_SC = 100;
		private const int UnitMaxLength_SC = 100;

		private NameWinGrid _grid;

		private SystemTypes _systemType = default(SystemTypes);

		private ServerTypes _serverType = default(ServerTypes);

		private List<ZoneNameEntity> _names = null;

		#endregion

		#region Constructor

		public NameEditGrids(NameWinGrid grid, InformationEntity info, ZoneNameCollection names)
		{
			_grid = grid;
			_systemType = info.SystemType;
			_serverType = info.ServerType;

			// The names are copied into a new list, so rows added or removed through the grid
			// don't change the caller's collection. The entities themselves are shared.
			_names = new List<ZoneNameEntity>(names);

			// GetMaxLength casts Tag to NameEditGridTypes and relies on this check.
			if (_grid.Tag == null || (_grid.Tag is NameEditGridTypes) == false)
			{
				throw new ArgumentException();
			}
		}

		#endregion

		#region Method

		/// <summary>
		/// 名称設定グリッドに値設定を行う
		/// </summary>
		public void SetValue()
		{
			try
			{
				_grid.BeginUpdate();

				Midarel.Entity.BmsEntity bmsEntity = new BmsManager().GetBmsEntity(this._systemType, this._serverType);
				this._grid.ExclusionString = bmsEntity.ExclusionString;

				// A layout with fewer columns than the after-name index skips both the length
				// limit and the initial active cell.
				bool hasAfterNameColumn = (_grid.DisplayLayout.Bands[0].Columns.Count > NameEditGridsColumns.AfterName.ToInt());
				if (hasAfterNameColumn)
				{
					// 変換後 列
					_grid.DisplayLayout.Bands[0].Columns[NameEditGridsColumns.AfterName.ToInt()].MaxLength = GetMaxLength();
				}
				_grid.DataSource = _names;

				// An empty list leaves no active cell.
				if (_grid.Rows.Count > 0 && hasAfterNameColumn)
				{
					_grid.ActiveCell = _grid.Rows[0].Cells[NameEditGridsColumns.AfterName.ToInt()];
				}
			}
			finally
			{
				_grid.EndUpdate();
			}
		}

		/// <summary>
		/// システム区分別最大入力文字数取得
		/// </summary>
		/// <returns></returns>
		private int GetMaxLength()
		{
			// Example: CM10xFRAMs with a Tenant grid returns 40. ThermoSightCenter with
			// ServerTypes.Old uses the old limits, and any other server type uses the 128 limits.
			switch (this._systemType)
			{
				case SystemTypes.CM9xFRAMs:
				case SystemTypes.CM10xFRAMs:
				case SystemTypes.CM11xFRAMs:
					switch ((NameEditGridTypes)_grid.Tag)
					{
						case NameEditGridTypes.Floor: return FloorMaxLength_CM;
						case NameEditGridTypes.Tenant: return TenantMaxLength_CM;
						case NameEditGridTypes.Area: return AreaMaxLength_CM;
						case NameEditGridTypes.Monthly: return MonthlyMaxLength_CM;
					}
					// A Tag with no case here, such as Unit, breaks out and reaches the final 0.
					break;
				case SystemTypes.CM12xTS:
					switch ((NameEditGridTypes)_grid.Tag)
					{
						case NameEditGridTypes.Floor: return FloorMaxLength_TSC;
						case NameEditGridTypes.Tenant: return TenantMaxLength_TSC;
						case NameEditGridTypes.Area: return AreaMaxLength_TSC;
						case NameEditGridTypes.Monthly: return MonthlyMaxLength_TSC;
					}
					break;

				case SystemTypes.ThermoSightCenter:
					switch (this._serverType)
					{
						case ServerTypes.Old:
							switch ((NameEditGridTypes)_grid.Tag)
							{
								case NameEditGridTypes.Floor: return FloorMaxLength_OldTSC;
								case NameEditGridTypes.Tenant: return TenantMaxLength_OldTSC;
								case NameEditGridTypes.Area: return AreaMaxLength_OldTSC;
								case NameEditGridTypes.Monthly: return MonthlyMaxLength_OldTSC;
							}
							break;
						default:
							switch ((NameEditGridTypes)_grid.Tag)
							{
								case NameEditGridTypes.Floor: return FloorMaxLength_128TSC;
								case NameEditGridTypes.Tenant: return TenantMaxLength_128TSC;
								case NameEditGridTypes.Area: return AreaMaxLength_128TSC;
								case NameEditGridTypes.Monthly: return MonthlyMaxLength_128TSC;
							}
							break;
					}
					break;
				case SystemTypes.WIFIController:
				case SystemTypes.GM:
					// WIFIController and GM share the slim controller limits, which cover only the
					// Floor and Unit tags.
					return GetMaxLengthForWifiControl();
			}						
			// Any system type or Tag not matched above yields 0.
			return 0;
		}

		/// <summary>
		/// WIFI Controller向け最大文字入力文字数取得
		/// </summary>
		/// <returns></returns>
		private int GetMaxLengthForWifiControl()
		{
			switch ((NameEditGridTypes)_grid.Tag)
			{
				case NameEditGridTypes.Floor: return FloorMaxLength_SC;
				case NameEditGridTypes.Unit: return UnitMaxLength_SC;
				// Tenant, Area and Monthly have no slim controller limit and give 0.
				default: return 0;
			}
		}
		#endregion
	}
}
