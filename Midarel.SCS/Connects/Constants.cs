/*
 * Fixed field lengths of a record: a header, then two address blocks, each made of a physical
 * address, an IP address and a netmask.
 */
namespace Midarel.SCS.Connects
{
    public class Constants
    {
        public static readonly int HeaderLength = 5;
        public static readonly int PhysicalAddressLength = 6;
        public static readonly int IPAddressLength = 4;
        public static readonly int NetmaskAddressLength = 4;
        public static readonly int AddressLength =
            PhysicalAddressLength + IPAddressLength + NetmaskAddressLength;
        /// <summary>
        /// The header plus both address blocks: 5 + (6 + 4 + 4) * 2 = 33.
        /// </summary>
        public static readonly int WholeLength =
            HeaderLength + (PhysicalAddressLength + IPAddressLength + NetmaskAddressLength) * 2;
        public static readonly int ModelNameLength = 16;
    }
}
