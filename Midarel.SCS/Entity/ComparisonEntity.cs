/*
 * Wraps one local zone name and its server counterpart for a comparison row. When both exist and
 * their names differ, the constructor makes the local entity's Name the server name and keeps the
 * local name in AfterName. The IsUpdate flag then chooses which of the two is uploaded, and writes
 * that choice back into the shared ZoneNameEntity's AfterName.
 */
using Midarel.Entity;

namespace Midarel.SCS.Entity
{
	/// <summary>
	/// セットアップ名称管理一致比較情報
	/// </summary>
	public class ComparisonEntity
	{

		/// <summary>
		/// 取得NO
		/// </summary>
		public int No
		{
			get
			{
				if (ComparisonItem == null) return -1;
				return _comparisonItem.No;
			}
		}

		/// <summary>
		/// 取得アップロード名称
		/// </summary>
		public string UploadData
		{
			get
			{
				// Example: local "A" and server "B" leave Name as "B". UploadData gives "A" while
				// checked and "B" once unchecked.
				if (IsUpdate == true) return _newZoneName;
				else return _comparisonItem.Name;

			}
		}

		/// <summary>
		/// チェックフラグ
		/// </summary>
		public bool IsUpdate
		{
			get { return _isUpdate; }
			set
			{
				_isUpdate = value;
				// True stores the local name as AfterName. False clears it, so the entity reads as
				// unchanged.
				if (value == true) _comparisonItem.AfterName = _newZoneName;
				else _comparisonItem.AfterName = string.Empty;
			}
		}

		/// <summary>
		/// ローカル名称
		/// </summary>
		public string LocalName
		{
			get { return _newZoneName; }
		}

		/// <summary>
		/// サーバー名称
		/// </summary>
		public string ServerName
		{
			get
			{
				if (_serverItem == null)
				{
					return string.Empty;
				}
				return _comparisonItem.Name;
			}
		}

		public ZoneNameEntity ComparisonItem
		{
			get { return _comparisonItem; }
		}
		
		public ZoneNameEntity ServerItem
		{
			get { return _serverItem; }
		}

		#region Field

		/// <summary>
		/// Starts true, but the setter is not run at construction, so AfterName holds only what the
		/// constructor set.
		/// </summary>
		private bool _isUpdate = true;

		private ZoneNameEntity _comparisonItem = null;

		private ZoneNameEntity _serverItem = null;

		private string _newZoneName = string.Empty;
		
		#endregion
		#region Constructor

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="localItem">ローカル情報</param>
		/// <param name="serverItem">サーバー情報</param>
		public ComparisonEntity(ZoneNameEntity localItem, ZoneNameEntity serverItem)
		{
			_comparisonItem = localItem;
			_serverItem = serverItem;
			_newZoneName = localItem.Name;

			// 変更前 要素エラー対応
			if (_serverItem != null && _comparisonItem.Name.Equals(_serverItem.Name) == false)
			{
				_comparisonItem.AfterName = _comparisonItem.Name;
				_comparisonItem.Name = _serverItem.Name;
			}
		}
		#endregion
	}
}
