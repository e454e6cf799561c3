/*
 * Shared enumerations for the SCS screens and connections, each member with an explicit numeric
 * value so the numbers stay fixed if members are reordered.
 */
using System;
using PSC.Framework.Attribute;

namespace Midarel.SCS
{
    public enum ComparisonGridsColumns
    {
        No = 0,
        Actual = 1,
        IsUpdate = 2,
        Upload = 3,
        Loaded = 4,
    }

    /// <summary>
    /// Flags, so one value can mark both methods at once: FTP | Telnet is 3, and each factory tests
    /// a single bit through IsConnectionSSL.
    /// </summary>
    [Flags]
    public enum ConnectionMethodType
    {
        None = 0,
        FTP = 1,
        Telnet = 2,
    }

    public enum EventType
    {
        DownloadStart = 0,
        DownloadSuccess = 1,
        DownloadFailure = 2,
        UploadStart = 3,
        UploadSuccess = 4,
        UploadFailure = 5,
    }

    /// <summary>
    /// Separate from the framework's FTP FileType, which IFtpClient names in full so that the two
    /// do not clash.
    /// </summary>
    public enum FileType
    {
        DEF = 0,
        History = 1,
    }

    public enum NameEditGridTypes
    {
        Floor = 0,
        Tenant = 1,
        Area = 2,
        Monthly = 3,
        Unit = 4,
    }

    /// <summary>
    /// The Value attribute text matches the member name for No and AfterName, but BeforeName
    /// carries the text Name.
    /// </summary>
    public enum NameEditGridsColumns
    {
        [Value("No")]
        No = 0,
        [Value("Name")]
        BeforeName = 1,
        [Value("AfterName")]
        AfterName = 2,
    }

    public enum NetworkStandard
    {
        None = 0,
        Ethernet = 1,
        WiFi = 2,
    }

    public enum Operation
    {
        Download = 0,
        Upload = 1,
        Check = 2,
    }

    public enum OperationCompliant
    {
        Upload = 0,
        Restore = 1,
    }
}
