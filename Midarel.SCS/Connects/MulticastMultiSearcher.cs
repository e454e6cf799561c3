/*
 * Finds devices on the local network by multicast: it sends one probe packet to the group and
 * collects replies for about ten seconds. Each reply goes through Detect, which keeps only
 * well-formed responses whose model name equals DetectingTarget and returns their primary address.
 * Execute then removes duplicate addresses and sorts the rest, and its finally blocks leave the
 * group and close the socket even when an exception escapes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;

namespace Midarel.SCS.Connects
{
    public class MulticastMultiSearcher
    {
        private readonly string Multicast = "224.0.0.1";   //マルチキャストグループのIPアドレス
        private readonly int RemotePort = 31048;       //マルチキャストグループのポート番号
        private readonly byte[] Data = new byte[] { 0xff, 0x10, 0x48, 0x02, 0x00 };
        private readonly string DetectingTarget = "BMS-IWF0320";

        private readonly int ReceiveTime = 10000; // 受信に利用する準備時間(ms)
        private readonly int ListenerTimeout = 3000; // 受信方向のタイムアウト(ms)
        
        #region "メソッド"
        public string[] Execute()
        {
            var list = new List<string>();

            // Bound to the same port the probe is sent to, so replies to that port arrive here;
            // with loopback on, the probe itself also comes back, and Detect rejects it because
            // its fourth byte is 0x02, not 0x12.
            var udpClient = new UdpClient(new IPEndPoint(IPAddress.Any, RemotePort));
            var multiCastAddress = IPAddress.Parse(Multicast);
            try
            {
                udpClient.JoinMulticastGroup(multiCastAddress);
                udpClient.MulticastLoopback = true;
                udpClient.Send(Data, Data.Length, new IPEndPoint(IPAddress.Parse(Multicast), RemotePort));

                udpClient.Client.ReceiveTimeout = ReceiveTime;
                // The second assignment wins, so each Receive blocks for at most ListenerTimeout
                // (3000 ms), while ReceiveTime serves only as the overall budget below.
                udpClient.Client.ReceiveTimeout = ListenerTimeout;

                // The elapsed time of every pass, timed-out ones included, is subtracted in the
                // finally block. Example: with no replies, three 3000 ms timeouts leave 1000 ms,
                // the fourth brings it to about -2000, and the loop ends after roughly 12 seconds.
                var leftTime = (long)ReceiveTime;
                var sw = new Stopwatch();
                sw.Reset();
                while(leftTime > 0) // 10秒経過後終了
                {

                    try
                    {
                        sw.Start(); // ループスタート (計測開始)

                        // マルチキャスト受信
                        var endPoint = new IPEndPoint(IPAddress.Any, 0);
                        // Exceptions other than SocketException are not caught here and leave
                        // Execute through the outer finally.
                        var response = udpClient.Receive(ref endPoint);

                        // IPOを所持しているかの検索
                        var address = Detect(response);

                        // IPOの応答に対する結果
                        if (!string.IsNullOrEmpty(address))
                        {
                            list.Add(address);
                        }
                    }
                    catch (SocketException)
                    {
                        // 次のループ
                        continue;
                    }
                    finally
                    {
                        // 時間を減算（残り時間算出）(ms)
                        leftTime -= sw.ElapsedMilliseconds;
                        sw.Stop(); // 計測停止
                        sw.Reset();
                    }
                }

                var addresses = new List<string>();
                list.ForEach(x =>
                {
                    if (!addresses.Contains(x))
                    {
                        addresses.Add(x);
                    }
                });

                addresses.Sort();

                return addresses.ToArray();
            }
            finally
            {
                try
                {
                    udpClient.DropMulticastGroup(multiCastAddress);
                }
                finally
                {
                    // C#側で後片付け
                    udpClient.Close();
                }
            }
        }
        #endregion

        /// <summary>
        /// データを解析します。
        /// </summary>
        private string Detect(byte[] source)
        {
            // Too-short packets are dropped before any byte is indexed or parsed.
            if (source.Length < Constants.HeaderLength)
            {
                return string.Empty;
            }

            // 受信したデータがIPOのデータと同じかを確認するためデータの先頭部分をチェック
            if (source[0] != 0xff || source[1] != 0x10 || source[2] != 0x48 || source[3] != 0x12)
                return string.Empty;

            if (source[4] == 0)
            {
                // IPオブジェクトの応答ではない場合
                return string.Empty;
            }

            var result = new DiscoveryResult(source);
            // Ordinal comparison, so any difference in case or characters makes a device fail to
            // match.
            if (!DetectingTarget.Equals(result.ModelName, StringComparison.Ordinal))
            {
                return string.Empty;
            }

            // Its ToString text is what Execute collects, deduplicates and sorts.
            return result.PrimaryAddress.ToString();
        }
    }
}
