// Stand-in for the maker's framework (PSC.Framework.Net.Sockets): the ping the command script runs,
// handed on to System.Net.NetworkInformation.Ping. Written from the program's calls only.
using PSC.Framework.Net;

namespace PSC.Framework.Net.Sockets
{
    /// <summary>Sends an ICMP echo request to a device.</summary>
    public class Ping
    {
        /// <summary>Pings address once (5 seconds at most) and returns the reply's status.</summary>
        /// <exception cref="System.Net.NetworkInformation.PingException">address cannot be resolved or pinged.</exception>
        public PingResult Send(string address)
        {
            using (System.Net.NetworkInformation.Ping ping = new System.Net.NetworkInformation.Ping())
            {
                return new PingResult((IPStatus)(int)ping.Send(address).Status);
            }
        }
    }
}
