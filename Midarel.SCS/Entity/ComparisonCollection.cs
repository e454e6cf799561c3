using Infragistics.Win.UltraWinGrid;
using PSC.Framework.Collections;

namespace Midarel.SCS.Entity
{
	/// <summary>
	/// セットアップ名称管理一致比較情報リスト
	/// </summary>
	public class ComparisonCollection : GenericCollection<ComparisonEntity>
	{
	}
}
