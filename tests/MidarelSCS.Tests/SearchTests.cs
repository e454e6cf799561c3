/*
 * Tests how DiscoveryResult parses a controller's search reply, and how MulticastMultiSearcher
 * filters replies in a class that runs only inside a prepared network namespace. Reply builds a
 * buffer of Constants.WholeLength plus the model-name length, with five leading bytes, the
 * Ethernet address at offset 11, the WiFi address at offset 25 and the space-padded ASCII model
 * name after the whole block. The namespace test starts a search, waits a second, sends good and
 * bad replies to a loopback port, and expects the responder's address plus one sent address, each
 * once.
 */
using System;
using System.Net;
using System.Net.NetworkInformation;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Midarel.SCS.Connects;
using Xunit;

namespace Midarel.SCS.Tests
{
    public class SearchTests
    {
        /// <summary>A controller's reply to the search: header, Ethernet and WiFi blocks, model name.</summary>
        internal static byte[] Reply(byte first, byte answer, string ethernet, string wifi, string model)
        {
            byte[] buffer = new byte[Constants.WholeLength + Constants.ModelNameLength];
            new byte[] { first, 0x10, 0x48, 0x12, answer }.CopyTo(buffer, 0);
            IPAddress.Parse(ethernet).GetAddressBytes().CopyTo(buffer, 11);
            IPAddress.Parse(wifi).GetAddressBytes().CopyTo(buffer, 25);
            Encoding.ASCII.GetBytes(model.PadRight(Constants.ModelNameLength)).CopyTo(buffer, Constants.WholeLength);
            return buffer;
        }

        [Fact]
        public void ReplyGivesModelAndPrefersTheEthernetAddress()
        {
            DiscoveryResult result = new DiscoveryResult(Reply(0xff, 1, "10.31.48.5", "10.31.48.6", "BMS-IWF0320"));
            Assert.Equal("BMS-IWF0320", result.ModelName);
            Assert.Equal("10.31.48.6", result.WiFi.Address.ToString());
            Assert.Equal("10.31.48.5", result.PrimaryAddress.ToString());
            Assert.Equal("10.31.48.6", new DiscoveryResult(Reply(0xff, 1, "0.0.0.0", "10.31.48.6", "")).PrimaryAddress.ToString());
        }

        [Fact]
        public void AShortReplyHasNoModelNameNorTheAddressItLacks()
        {
            byte[] buffer = Reply(0xff, 1, "10.31.48.5", "10.31.48.6", "BMS-IWF0320");
            // Cutting the reply to 20 bytes keeps the header and the Ethernet address (bytes 11 to
            // 14) but drops the WiFi address at 25 and the model name, so ModelName is null and
            // WiFi reads 0.0.0.0.
            Array.Resize(ref buffer, 20);
            DiscoveryResult result = new DiscoveryResult(buffer);
            Assert.Null(result.ModelName);
            Assert.Equal("0.0.0.0", result.WiFi.Address.ToString());
        }
    }

    /// <summary>
    /// Searches for real: runs only inside the program's namespace of stubs/controller/search-net.sh,
    /// whose responder answers as 10.31.48.2 (search-net.sh run mono xunit.console.exe ... -trait Network=namespace).
    /// </summary>
    [Trait("Network", "namespace")]
    public class NamespaceSearchTests
    {
        [Fact]
        public async Task SearchListsControllersAndDropsOtherReplies()
        {
            // The search datagram goes to a multicast group: only where nothing but lo and the veth pair is there.
            Assert.All(NetworkInterface.GetAllNetworkInterfaces(), n => Assert.Contains(n.Name, new[] { "lo", "scs-app" }));
            Task<string[]> search = Task.Run(() => new MulticastMultiSearcher().Execute());
            // The one-second wait gives the searcher time to start before the replies are sent.
            await Task.Delay(1000);
            byte[] good = SearchTests.Reply(0xff, 1, "0.0.0.0", "10.31.48.9", "BMS-IWF0320");
            // The list holds one good reply sent twice, then a wrong first byte, an answer byte of
            // 0, a different model name and an 8-byte reply that is cut short.
            byte[][] replies =
            {
                good, good,
                SearchTests.Reply(0xfe, 1, "10.31.48.10", "0.0.0.0", "BMS-IWF0320"),
                SearchTests.Reply(0xff, 0, "10.31.48.11", "0.0.0.0", "BMS-IWF0320"),
                SearchTests.Reply(0xff, 1, "10.31.48.12", "0.0.0.0", "BMS-IWF0321"),
                new byte[] { 0xff, 0x10, 0x48, 0x12, 1, 10, 31, 48 },
            };
            using (UdpClient other = new UdpClient())
            {
                foreach (byte[] reply in replies)
                {
                    other.Send(reply, reply.Length, new IPEndPoint(IPAddress.Loopback, 31048));
                }
            }
            Assert.Equal(new[] { "10.31.48.2", "10.31.48.9" }, await search);
        }
    }
}
