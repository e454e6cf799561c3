namespace Midarel.SCS
{
	using System;
	
	/// <summary>
	/// UploadDialog
	/// </summary>
	public class UploadDialog : BaseWindow
	{
		/// <summary>
		/// デバッグウィンドウ
		/// </summary>
		public DebugWindow Debug { get; set; }
		
		/// <summary>
		/// 直接開いたかどうか
		/// </summary>
		public bool IsDirectOpen { get; set; }
		
		/// <summary>
		/// 更新エラー（1:再読込、2:クリア）
		/// </summary>
		public int IsUpdateErr { get; set; }
		
		/// <summary>
		/// 表示した例外
		/// </summary>
		public Exception ShownException { get; set; }
	}
}
