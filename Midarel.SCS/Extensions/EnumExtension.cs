using System;

namespace Midarel.SCS.Extensions
{
	/// <summary>
	/// Enumタイプ拡張メソッドを定義するクラス
	/// </summary>
	public static class EnumExtension
	{
		/// <summary>
		/// Enum（列挙型）からint型に変換する
		/// </summary>
		/// <param name="value">値</param>
		/// <returns>型変換した値</returns>
		public static int ToInt(this Enum value)
		{
			return Convert.ToInt32(value);
		}
	}
}
