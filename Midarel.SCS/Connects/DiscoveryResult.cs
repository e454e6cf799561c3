/*
 * Parses one UDP discovery reply into the device's Ethernet and WiFi interface data plus an
 * optional model name, and chooses which address stands for the device.
 */
using System;
using System.Net;
using System.Text;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// 探索リクエストの応答内容を取り扱うクラスを提供
    /// </summary>
    public class DiscoveryResult
    {
        private DeviceInterface _ethernet;
        private DeviceInterface _wifi;
        private string _modelName;
        /// <summary>
        /// 探索の応答内容から、機器の探索結果インスタンスを初期化します。
        /// </summary>
        /// <param name="buffer">UDP メッセージのバイト配列。</param>
        public DiscoveryResult(byte[] buffer)
        {
            // Each interface is built from the same whole buffer together with its
            // NetworkStandard.
            this._ethernet = new DeviceInterface(NetworkStandard.Ethernet, buffer);
            this._wifi = new DeviceInterface(NetworkStandard.WiFi, buffer);

            // The model name is read only when the buffer is exactly WholeLength plus
            // ModelNameLength bytes long. It follows the fixed part as ASCII with trailing
            // whitespace trimmed; otherwise ModelName stays null.
            if (buffer.Length == (Constants.WholeLength + Constants.ModelNameLength))
            {
                this._modelName = Encoding.ASCII.GetString(buffer, Constants.WholeLength, Constants.ModelNameLength).TrimEnd();
            }
        }
        /// <summary>
        /// 機器の Ethernet の情報を取り扱います。
        /// </summary>
        public DeviceInterface Ethernet
        {
            get
            {
                return this._ethernet;
            }
        }
        /// <summary>
        /// 機器の WiFi の情報を取り扱います。
        /// </summary>
        public DeviceInterface WiFi
        {
            get
            {
                return this._wifi;
            }
        }

        /// <summary>
        /// 機器のモデル名
        /// </summary>
        public string ModelName
        {
            get
            {
                return this._modelName;
            }
        }
        /// <summary>
        /// 機器のプライマリアドレス
        /// </summary>
        public IPAddress PrimaryAddress
        {
            get
            {
                if (!Array.TrueForAll(this.Ethernet.Address.GetAddressBytes(), (byte b) => { return b == 0; }))
                {
                    return this.Ethernet.Address;
                }

                return this.WiFi.Address;
            }
        }
    }
}
