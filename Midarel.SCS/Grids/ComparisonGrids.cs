/*
 * Fills a name grid with one comparison row per local name, paired by index with the current
 * server names, and records whether any pair differs. Rows are bound as a List of
 * ComparisonEntity, which CheckSameName reads back by row index, so SetValue must run first.
 * Toggling the check cell writes through to the bound entity's IsUpdate.
 */
using Infragistics.Win.UltraWinGrid;
using System.Collections.Generic;
using System.Drawing;
using Midarel.Entity;
using Midarel.SCS.Entity;
using Midarel.SCS.Extensions;
using Midarel.SCS.UI.Forms.Control;
using Midarel.Manager;


namespace Midarel.SCS.Grids
{
	/// <summary>
	/// セットアップ名称一致比較( 比較 )
	/// </summary>
	public class ComparisonGrids
	{
		#region Field

		private NameWinGrid _grid;

		private ZoneNameCollection _names;

		private ZoneNameCollection _currentNames;
		
		#endregion

		#region Property

		public bool ExistDiff { get; set;}

		#endregion

		#region Constructor

		public ComparisonGrids(NameWinGrid grid, ZoneNameCollection names, ZoneNameCollection currentNames)
		{
			_grid = grid;
			_names = names;
			_currentNames = currentNames;
			ExistDiff = false;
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

				List<ComparisonEntity> list = new List<ComparisonEntity>();

				for (int index = 0; index <= _names.Count - 1; index++)
				{
					ZoneNameEntity currentName = null;
					// An empty server list gives null partners, so no row shows a server name.
					// Otherwise _currentNames must be at least as long as _names.
					if (_currentNames.Count > 0)
					{
						currentName = _currentNames[index];
					}

					list.Add(new ComparisonEntity(_names[index], currentName));

					// Read after the ComparisonEntity constructor, which fills AfterName when
					// local and server names differ. ExistDiff is only raised here and is never
					// reset by this method.
					if (!string.IsNullOrEmpty(_names[index].AfterName))
					{
						ExistDiff = true;
					}

				}

				_grid.DataSource = list;

			}
			finally
			{
				_grid.EndUpdate();
			}
		}

		/// <summary>
		/// 名称グリッドの表示再設定
		/// </summary>
		/// <param name="e">初期化行イベント</param>
		public void CheckSameName(InitializeRowEventArgs e)
		{
			var data = ((List<ComparisonEntity>)_grid.DataSource)[e.Row.Index];

			// Rows without a server name stay uncoloured. The local and server cells turn red only
			// when both names exist and differ.
			if (string.IsNullOrEmpty(data.ServerName) != true && data.LocalName.Equals(data.ServerName) == false)
			{
				e.Row.Cells[ComparisonGridsColumns.Upload.ToInt()].Appearance.ForeColor = Color.Red;
				e.Row.Cells[ComparisonGridsColumns.Loaded.ToInt()].Appearance.ForeColor = Color.Red;
			}

		}

		/// <summary>
		/// 置換チェック列変更
		/// </summary>
		/// <param name="rowIndex"></param>
		public void ChangeCheckColumn(int rowIndex)
		{
			bool oldValue = (bool)_grid.Rows[rowIndex].Cells[ComparisonGridsColumns.IsUpdate.ToInt()].Value;

			_grid.Rows[rowIndex].Cells[ComparisonGridsColumns.IsUpdate.ToInt()].SetValue(!oldValue, false);

			// Commits the edited cell to the bound entity, whose IsUpdate setter then updates
			// AfterName.
			_grid.UpdateData();

		}

		#endregion
	}
}
