// Stand-in for the maker's framework (PSC.Framework.Net): a server's reply, the text reader over a
// connection's stream, and the result of PSC.Framework.Net.Sockets.Ping.Send. Written from the program's calls only.
using System;
using System.IO;
using System.Text;

namespace PSC.Framework.Net
{
    /// <summary>A server's reply to one command, such as "250 CWD command successful.".</summary>
    public class Response
    {
        private readonly string _text;

        /// <param name="text">The reply; it starts with the three-digit reply code, or is empty when there was no reply.</param>
        public Response(string text)
        {
            _text = text ?? string.Empty;
            int code;
            Code = _text.Length >= 3 && int.TryParse(_text.Substring(0, 3), out code) ? code : 0;
        }

        /// <summary>The reply code (for example 250), or 0 when the reply has none.</summary>
        public int Code { get; private set; }

        public override string ToString() { return _text; }
    }

    /// <summary>Reads the text that arrives on a connection's stream, one received segment at a time.</summary>
    public class SegmentedStream
    {
        private readonly Stream _stream;
        private readonly Decoder _decoder;
        private readonly byte[] _buffer = new byte[4096];
        private string _pending = string.Empty;

        /// <summary>Reads the stream as UTF-8 text.</summary>
        public SegmentedStream(Stream stream) : this(stream, Encoding.UTF8) { }

        internal SegmentedStream(Stream stream, Encoding encoding)
        {
            _stream = stream;
            _decoder = encoding.GetDecoder();
        }

        /// <summary>
        /// The text received next: waits until some arrives and returns all of it. The stream's own read
        /// timeout ends the wait with its exception; a connection closed by the other side gives EndOfStreamException.
        /// </summary>
        public string Read()
        {
            if (_pending.Length > 0)
            {
                string text = _pending;
                _pending = string.Empty;
                return text;
            }
            while (true)
            {
                int count = _stream.Read(_buffer, 0, _buffer.Length);
                if (count == 0) throw new EndOfStreamException("The connection was closed by the other side.");
                char[] chars = new char[_decoder.GetCharCount(_buffer, 0, count)];
                _decoder.GetChars(_buffer, 0, count, chars, 0);
                if (chars.Length > 0) return new string(chars);
            }
        }

        /// <summary>Reads until text holds value; returns the text up to and including value and keeps the rest for the next read.</summary>
        internal string ReadUntil(string value)
        {
            StringBuilder text = new StringBuilder();
            int found;
            while ((found = text.Append(Read()).ToString().IndexOf(value, StringComparison.Ordinal)) < 0) { }
            int end = found + value.Length;
            _pending = text.ToString(end, text.Length - end);
            return text.ToString(0, end);
        }
    }

    /// <summary>
    /// The status of a ping. The values are those of System.Net.NetworkInformation.IPStatus; only the one the
    /// program names is named here.
    /// </summary>
    public enum IPStatus
    {
        Success = 0
    }

    /// <summary>The result of PSC.Framework.Net.Sockets.Ping.Send.</summary>
    public class PingResult
    {
        internal PingResult(IPStatus status) { Status = status; }

        public IPStatus Status { get; private set; }
    }

    /// <summary>Splits "host" or "host:port" into the host and the port.</summary>
    internal static class HostName
    {
        internal static string Split(string server, int defaultPort, out int port)
        {
            int colon = server.LastIndexOf(':');
            if (colon > 0 && server.IndexOf(':') == colon && int.TryParse(server.Substring(colon + 1), out port)) return server.Substring(0, colon);
            port = defaultPort;
            return server;
        }
    }
}
