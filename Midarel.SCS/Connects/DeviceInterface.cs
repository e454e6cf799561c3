using System;
using System.Net;

namespace Midarel.SCS.Connects
{
    /// <summary>
    /// 探索の応答に含まれる機器のネットワークインターフェースの情報を取り扱うクラスを提供
    /// </summary>
    public class DeviceInterface
    {
        private IPAddress _address;

        /// <summary>
        /// 応答のバイト配列から、指定した規格のインターフェース情報を初期化します。
        /// ヘッダーの後に Ethernet、WiFi の順で MAC アドレス、IP アドレス、ネットマスクが並びます。
        /// 応答が短く IP アドレスに届かない場合は 0.0.0.0 とします。
        /// </summary>
        /// <param name="standard">ネットワーク規格。</param>
        /// <param name="buffer">UDP メッセージのバイト配列。</param>
        public DeviceInterface(NetworkStandard standard, byte[] buffer)
        {
            int offset = Constants.HeaderLength + ((int)standard - 1) * Constants.AddressLength + Constants.PhysicalAddressLength;
            byte[] address = new byte[Constants.IPAddressLength];
            if (buffer.Length >= offset + address.Length)
            {
                Array.Copy(buffer, offset, address, 0, address.Length);
            }
            this._address = new IPAddress(address);
        }

        /// <summary>
        /// IP アドレス
        /// </summary>
        public IPAddress Address
        {
            get { return this._address; }
        }
    }
}
