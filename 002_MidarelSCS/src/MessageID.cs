using PSC.Framework.Attribute;

namespace Midarel.SCS
{
    /// <summary>
    /// メッセージの識別情報を管理します。
    /// </summary>
    public enum MessageID
    {
        #region Common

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
        [Value("Download")] M202 = 202,                          //ダウンロード中にエラーが発生しました。
        [Value("Failure")] M203 = 203,                          //ダウンロードに失敗しました。
        [Value("Complete")] M204 = 204,                          //ダウンロードが完了しました。
        [Value(null)] M205 = 205,                          //ダウンロードを中止しますか？
        [Value(null)] M301 = 301,                          //当該工場に紐付く計画群(baseセクション or noteBookシート
        [Value("Check")] M302 = 302,                          //入力チェックエラー
        [Value(null)] M303 = 303,                          //アップロードを実行しますか？
        [Value("Upload")] M304 = 304,                          //アップロード中にエラーが発生しました。
        [Value("Failure")] M305 = 305,                          //アップロードに失敗しました。
        [Value("Complete")] M306 = 306,                          //アップロードが完了しました。
        [Value(null)] M307 = 307,                          //アップロードを中止しますか？
        [Value(null)] M308 = 308,                          //Copy接尾辞(Copy)が入力されています。忘れていませんか？
        [Value(null)] M501 = 501,                          //未知の製品仕様ビットです。

        #endregion
    }
}
