/*
 * Numbers the application's messages. Text lookup goes through a message manager by these IDs. The
 * Value attribute, where it is not null, gives the key under which BaseWindow.GetMessageList
 * exposes a message to the upload and download controller. Members from separate groups share
 * numbers: M002 and Error002 are both 2, and M101 and Question101 are both 101. Such pairs compare
 * as equal, and ordering and range checks work on the number alone.
 */
using PSC.Framework.Attribute;

namespace Midarel.SCS
{
    /// <summary>
    /// メッセージの識別情報を管理します。
    /// </summary>
    public enum MessageID
    {
        #region Common

        /// <summary>
        /// A null Value keeps a member out of GetMessageList results even when it falls inside the
        /// requested range.
        /// </summary>
        [Value(null)] M001 = 1,                          //処理を実行しますか？
        [Value(null)] M002 = 2,                          //処理を中止しますか？
        [Value(null)] M003 = 3,                          //処理を終了しますか？
        [Value(null)] M011 = 11,                          //入力していないデータがあります。
        [Value(null)] M012 = 12,                          //入力エラーのデータがあります。
        [Value(null)] M013 = 13,                          //変更されたデータがありません。
        [Value(null)] M014 = 14,                          //未入力です。

        #region Command State

        [Value(null)] M021 = 21,                          //新規登録
        [Value(null)] M022 = 22,                          //データ確認
        [Value(null)] M023 = 23,                          //データ修正
        [Value(null)] M024 = 24,                          //データ削除

        #endregion

        #endregion

        #region M-P運用

        [Value(null)] M101 = 101,                          //入力しているプランはまだ正式採用ではありません。
        [Value(null)] M102 = 102,                          //入力しているプランは正式採用です。
        [Value(null)] M103 = 103,                          //段取り替えの間隔を原単位として基点日時を決定しますか？
        [Value(null)] M104 = 104,                          //計算詳細を出力しますか？
        [Value(null)] M105 = 105,                          //初期異常在庫以降のストリームは初期状態からとなります。
        [Value(null)] M106 = 106,                          //初期異常在庫から計画在庫計算を実施しますか？
        [Value(null)] M107 = 107,                          //未知の段取りテーブル番号です。
        [Value(null)] M201 = 201,                          //通信データがありません。
        /// <summary>
        /// Keyed members: M202–M204 are Download, Failure and Complete, and M302 and M304–M306 are
        /// Check, Upload, Failure and Complete. M203 and M305 share the key "Failure", so no
        /// GetMessageList range may contain both.
        /// </summary>
        [Value("Download")] M202 = 202,                          //ダウンロード中にエラーが発生しました。
        [Value("Failure")] M203 = 203,                          //ダウンロードに失敗しました。
        [Value("Complete")] M204 = 204,                          //ダウンロードが完了しました。
        [Value(null)] M205 = 205,                          //ダウンロードを中止しますか？
        [Value(null)] M301 = 301,                          //当該工場に紐付く計画群(baseセクション or noteBookシート
        /// <summary>
        /// UploadDialog also shows this text as the progress message while it reads the target's
        /// current names.
        /// </summary>
        [Value("Check")] M302 = 302,                          //入力チェックエラー
        [Value(null)] M303 = 303,                          //アップロードを実行しますか？
        [Value("Upload")] M304 = 304,                          //アップロード中にエラーが発生しました。
        [Value("Failure")] M305 = 305,                          //アップロードに失敗しました。
        [Value("Complete")] M306 = 306,                          //アップロードが完了しました。
        [Value(null)] M307 = 307,                          //アップロードを中止しますか？
        [Value(null)] M308 = 308,                          //Copy接尾辞(Copy)が入力されています。忘れていませんか？
        [Value(null)] M501 = 501,                          //未知の製品仕様ビットです。

        #endregion

        #region SCS

        /// <summary>
        /// These reuse numbers from the Common group above. Error002 equals M002, Error003 equals
        /// M003, and Information021–024 equal M021–M024.
        /// </summary>
        [Value(null)] Error002 = 2,                          //ファイルが壊れているので開けません。
        [Value(null)] Error003 = 3,                          //{0} が見つかりません。
        [Value(null)] Information021 = 21,                          //システム名称（PACE_PlusW）
        [Value(null)] Information022 = 22,                          //システム名称（Mirage_W）
        [Value(null)] Information023 = 23,                          //システム名称（Bellezza_W）
        [Value(null)] Information024 = 24,                          //システム名称（Mirage_High）
        [Value(null)] Question101 = 101,                          //保存しますか？
        [Value(null)] Question102 = 102,                          //終了しますか？
        [Value(null)] Warning104 = 104,                          //{0} に使用できない文字が含まれています。
        [Value(null)] Question105 = 105,                          //変更を保存しますか？
        [Value(null)] Warning106 = 106,                          //同じ名称が既に使われています。
        [Value(null)] Information107 = 107,                          //言語の変更は再起動後に有効になります。
        /// <summary>
        /// The four ping messages are format strings filled by BaseWindow's ping worker, with the
        /// placeholders in the order shown in the comments.
        /// </summary>
        [Value(null)] StartPingResult = 901,                          //{0} に Ping を送信しています
        [Value(null)] SuccessPingResult = 902,                          //{0} からの応答: 時間 ={1}ms TTL={2}
        [Value(null)] EndPingResult = 903,                          //{0} の Ping 統計
        [Value(null)] SummaryPingResult = 904,                          //送信 = {0}、受信 = {1}、損失 = {2} ({3}% の損失)
        /// <summary>
        /// BaseWindow.ShowException displays this text for unexpected errors, and falls back to the
        /// exception message when the text is empty.
        /// </summary>
        [Value(null)] UnHandleExecption = 999,                          //予期しないエラーが発生しました。

        #endregion
    }
}
