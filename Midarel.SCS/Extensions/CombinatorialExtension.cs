/*
 * Provides foreach-style helpers over sequences, with and without a zero-based position. The plain
 * helper is used to turn a zone composite's indoor list into a zone name collection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Midarel.Entity;

namespace Midarel.SCS.Extensions
{
	/// <summary>
	/// 列拡張メソッドを定義するクラス
	/// </summary>
	public static class EnumerableExtensions
	{
		/// <summary>
		/// 繰り返し処理(引数１)
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <param name="source"></param>
		/// <param name="method"></param>
		public static void Iterate<T>(this IEnumerable<T> source, Action<T> method)
		{
			// Both arguments are checked before iteration starts, so a null method throws even
			// when the source is empty.
			if (source == null)
			{
				throw new ArgumentNullException("source");
			}

			if (method == null)
			{
				throw new ArgumentNullException("method");
			}

			foreach (var value in source)
			{
				method(value);
			}

		}

		/// <summary>
		/// 繰り返し処理(インデックス付き)
		/// </summary>
		/// <typeparam name="T"></typeparam>
		/// <param name="source"></param>
		/// <param name="method"></param>
		public static void Iterate<T>(this IEnumerable<T> source, Action<T, int> method)
		{
			if (source == null)
			{
				throw new ArgumentNullException("source");
			}
			
			if (method == null)
			{
				throw new ArgumentNullException("method");
			}

			// Select pairs each item with its position from 0, e.g. [a, b] yields (a,0) and (b,1).
			var indexed = source.Select((x, i) => new { value = x, index = i });

			foreach (var value in indexed)
			{
				method(value.value, value.index);
			}
		}
	}

	/// <summary>
	/// ゾーン・コンポジット標準項目拡張メソッドを定義するクラス
	/// </summary>
	public static class ZoneCompositeExtensions
	{
		/// <summary>
		/// ゾーン・コンポジット情報から、室名称情報リストへ変換を行う
		/// </summary>
		/// <param name="source"></param>
		/// <returns></returns>
		public static ZoneNameCollection ToZoneNameCollection(this ZoneComposite source)
		{
			var newCollection = new ZoneNameCollection();

			// Each indoor setting becomes one entry in list order, copying only ModelNo and Name.
			source.GetIndoorList().Iterate(setting =>
			{
				newCollection.Add(new ZoneNameEntity()
				{
					No = setting.ModelNo,
					Name = setting.Name,
				});
			});

			return newCollection;
		}
	}
}
