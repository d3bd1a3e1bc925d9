// Stand-in for a SQL Server (Express) instance, which cannot be had on these machines. A small
// console program that speaks just enough of the TDS protocol (MS-TDS, with MARS sessions as in
// MC-SMP) to Mono's System.Data.SqlClient for the Manufacturing program's calls, and runs each
// SQL batch in SQLite through stubs/SqlServerCe (which does @@Identity, GetDate() and foreign
// keys). A database is the file <name>.sdf in the data folder, made from
// Manufacturing/src/Manufacturing.sql. It answers the SQL Browser's instance query, so that
// "localhost\SQLEXPRESS" reaches it, and listens on this machine's loopback addresses only.
//   mono SqlServer.exe -data FOLDER -user NAME -password PASSWORD [-port 1433] [-browserport 1434]
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlServerCe;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServer
{
    public static class Program
    {
        internal static string DataFolder, User, Password;

        public static int Main(string[] args)
        {
            var settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase) { ["port"] = "1433", ["browserport"] = "1434" };
            for (int i = 0; i + 1 < args.Length; i += 2) settings[args[i].TrimStart('-')] = args[i + 1];
            if (!settings.TryGetValue("data", out DataFolder) || !settings.TryGetValue("user", out User) || !settings.TryGetValue("password", out Password))
            {
                Console.Error.WriteLine("Usage: mono SqlServer.exe -data FOLDER -user NAME -password PASSWORD [-port 1433] [-browserport 1434]");
                return 2;
            }
            int port = int.Parse(settings["port"]);
            foreach (var address in new[] { IPAddress.Loopback, IPAddress.IPv6Loopback })
            {
                try
                {
                    var listener = new TcpListener(address, port);
                    listener.Start();
                    Run(() => { while (true) { var client = listener.AcceptTcpClient(); Run(() => new Connection(client).Serve()); } });
                    var browser = new UdpClient(new IPEndPoint(address, int.Parse(settings["browserport"])));
                    Run(() => Browse(browser, port));
                }
                catch (SocketException) when (address.Equals(IPAddress.IPv6Loopback))
                {
                    // A machine without IPv6 is served on 127.0.0.1 alone.
                }
            }
            Console.WriteLine("Listening on port " + port + ", databases in " + DataFolder);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }

        private static void Run(ThreadStart work) => new Thread(work) { IsBackground = true }.Start();

        /// <summary>Answers the SQL Browser's CLNT_UCAST_INST request for instance SQLEXPRESS with the TCP port.</summary>
        private static void Browse(UdpClient udp, int port)
        {
            while (true)
            {
                var from = new IPEndPoint(IPAddress.Any, 0);
                byte[] request = udp.Receive(ref from);
                // Only a unicast instance request (0x04) for the SQLEXPRESS name gets an answer.
                // Requests of any other kind, such as the broadcast that lists all instances or
                // one naming another instance, are dropped without reply, where SQL Browser
                // answers them.
                if (request.Length < 2 || request[0] != 0x04) continue;
                if (!string.Equals(Encoding.ASCII.GetString(request, 1, request.Length - 1).TrimEnd('\0'), "SQLEXPRESS", StringComparison.OrdinalIgnoreCase)) continue;
                byte[] text = Encoding.ASCII.GetBytes("ServerName;" + Environment.MachineName + ";InstanceName;SQLEXPRESS;IsClustered;No;Version;15.0.2000.5;tcp;" + port + ";;");
                var answer = new byte[3 + text.Length];
                answer[0] = 0x05;
                answer[1] = (byte)text.Length;
                answer[2] = (byte)(text.Length >> 8);
                text.CopyTo(answer, 3);
                udp.Send(answer, answer.Length, from);
            }
        }
    }

    /// <summary>One client connection: plain TDS packets, or TDS packets inside SMP sessions once MARS is on.</summary>
    internal sealed class Connection
    {
        private sealed class Session
        {
            public ushort Id;
            public bool Smp;
            public uint Sent, Received;
            public byte Type;
            public readonly MemoryStream Message = new MemoryStream();
        }

        private const byte DoneMore = 0x01, DoneError = 0x02, DoneCount = 0x10;
        private static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        private readonly TcpClient mClient;
        private readonly Stream mStream;
        private readonly Dictionary<ushort, Session> mSessions = new Dictionary<ushort, Session>();
        private readonly Session mPlain = new Session();
        private SqlCeConnection mDb;
        private int mPacketSize = 4096;
        private byte mPacketId;

        public Connection(TcpClient client)
        {
            mClient = client;
            mStream = client.GetStream();
        }

        public void Serve()
        {
            try
            {
                var header = new byte[16];
                while (Read(header, 1))
                {
                    if (header[0] == 0x53)
                    {
                        Read(header, 15, 1);
                        ushort sid = BitConverter.ToUInt16(header, 2);
                        var payload = new byte[BitConverter.ToInt32(header, 4) - 16];
                        Read(payload, payload.Length);
                        if (header[1] == 0x01) mSessions[sid] = new Session { Id = sid, Smp = true };
                        else if (header[1] == 0x04) mSessions.Remove(sid);
                        else if (header[1] == 0x08)
                        {
                            Session session = mSessions[sid];
                            session.Received = BitConverter.ToUInt32(header, 8);
                            WriteSmp(session, 0x02, null);
                            for (int at = 0; at < payload.Length; at += ((payload[at + 2] << 8) | payload[at + 3]))
                                OnPacket(session, payload[at], payload[at + 1], payload, at + 8, ((payload[at + 2] << 8) | payload[at + 3]) - 8);
                        }
                    }
                    else
                    {
                        Read(header, 7, 1);
                        var body = new byte[((header[2] << 8) | header[3]) - 8];
                        Read(body, body.Length);
                        OnPacket(mPlain, header[0], header[1], body, 0, body.Length);
                    }
                }
            }
            catch (Exception ex)
            {
                if (!(ex is IOException)) Console.Error.WriteLine(ex);
            }
            finally
            {
                mDb?.Close();
                mClient.Close();
            }
        }

        private bool Read(byte[] buffer, int count, int offset = 0)
        {
            for (int done = 0; done < count;)
            {
                int n = mStream.Read(buffer, offset + done, count - done);
                if (n == 0) return false;
                done += n;
            }
            return true;
        }

        private void OnPacket(Session session, byte type, byte status, byte[] data, int offset, int count)
        {
            if (session.Message.Length == 0) session.Type = type;
            session.Message.Write(data, offset, count);
            if ((status & 0x01) == 0) return;
            byte[] message = session.Message.ToArray();
            session.Message.SetLength(0);
            // Only PRELOGIN, LOGIN7 and SQL batch messages get a reply here. RPC requests,
            // transaction manager requests and attention signals are read and then dropped without
            // any answer, where SQL Server replies to each of them. A client that sends one waits
            // for a reply that never comes.
            switch (session.Type)
            {
                case 0x12: Send(session, PreLogin(message)); break;
                case 0x10: Send(session, Login(message)); break;
                case 0x01: Send(session, Batch(message)); break;
            }
        }

        // ---- The messages ----

        private static byte[] PreLogin(byte[] request)
        {
            byte mars = 0;
            for (int at = 0; request[at] != 0xFF; at += 5)
                if (request[at] == 0x04) mars = request[(request[at + 1] << 8) | request[at + 2]];
            // VERSION 15.0.2000, ENCRYPTION not supported, INSTOPT valid, THREADID, MARS as asked.
            var options = new[] { new byte[] { 15, 0, 0x07, 0xD0, 0, 0 }, new byte[] { 0x02 }, new byte[] { 0 }, new byte[0], new[] { mars } };
            var answer = new MemoryStream();
            int data = options.Length * 5 + 1;
            for (int i = 0; i < options.Length; i++)
            {
                answer.Write(new[] { (byte)i, (byte)(data >> 8), (byte)data, (byte)0, (byte)options[i].Length }, 0, 5);
                data += options[i].Length;
            }
            answer.WriteByte(0xFF);
            foreach (var option in options) answer.Write(option, 0, option.Length);
            return answer.ToArray();
        }

        private byte[] Login(byte[] request)
        {
            Func<int, string> field = at => Encoding.Unicode.GetString(request, BitConverter.ToUInt16(request, at), BitConverter.ToUInt16(request, at + 2) * 2);
            byte[] password = Encoding.Unicode.GetBytes(field(44));
            for (int i = 0; i < password.Length; i++)
            {
                int b = password[i] ^ 0xA5;
                password[i] = (byte)((b << 4) | (b >> 4));
            }
            string user = field(40), database = field(68);
            if (user != Program.User || Encoding.Unicode.GetString(password) != Program.Password)
                return Concat(Error(18456, 14, "Login failed for user '" + user + "'."), Done(DoneError, 0));
            try
            {
                mDb = new SqlCeConnection("Data Source=" + Path.Combine(Program.DataFolder, database + ".sdf"));
                mDb.Open();
            }
            catch (Exception)
            {
                mDb = null;
                return Concat(Error(4060, 11, "Cannot open database \"" + database + "\" requested by the login. The login failed."), Done(DoneError, 0));
            }
            mPacketSize = BitConverter.ToInt32(request, 8);
            var ack = new Writer();
            ack.Byte(1);
            ack.Bytes(new byte[] { 0x74, 0x00, 0x00, 0x04 });
            ack.BVarChar("SQL Server stand-in");
            ack.Bytes(new byte[] { 15, 0, 0x07, 0xD0 });
            var collation = new Writer();
            collation.Bytes(new byte[] { 7, (byte)Collation.Length });
            collation.Bytes(Collation);
            collation.Byte(0);
            return Concat(EnvChange(1, database, "master"), Token(0xE3, collation), EnvChange(4, mPacketSize.ToString(), "4096"), Token(0xAD, ack), Done(0, 0));
        }

        private byte[] Batch(byte[] request)
        {
            int headers = BitConverter.ToInt32(request, 0);
            // The ALL_HEADERS block is skipped by its stated length and its contents are never
            // read. Any transaction descriptor it carries therefore has no effect, unlike in SQL
            // Server.
            List<string> statements = Split(Encoding.Unicode.GetString(request, headers, request.Length - headers));
            var answer = new MemoryStream();
            for (int i = 0; i < statements.Count; i++)
            {
                byte more = (byte)(i < statements.Count - 1 ? DoneMore : 0);
                try
                {
                    using (var command = new SqlCeCommand(Translate(statements[i]), mDb))
                    using (DbDataReader reader = command.ExecuteReader())
                    {
                        long rows = reader.RecordsAffected;
                        if (reader.FieldCount > 0)
                        {
                            byte[] result = Rows(reader, out rows);
                            answer.Write(result, 0, result.Length);
                        }
                        byte[] done = rows >= 0 ? Done((byte)(DoneCount | more), rows) : Done(more, 0);
                        answer.Write(done, 0, done.Length);
                    }
                }
                catch (Exception ex)
                {
                    // Every SQLite failure is reported as error 50000, severity 16, with the
                    // SQLite message text, where SQL Server gives each kind of error its own
                    // number. The break stops the rest of the batch after any failing statement,
                    // whatever kind of error it was.
                    byte[] error = Concat(Error(50000, 16, ex.Message), Done(DoneError, 0));
                    answer.Write(error, 0, error.Length);
                    break;
                }
            }
            if (statements.Count == 0) return Done(0, 0);
            return answer.ToArray();
        }

        /// <summary>The statements of a batch, split at semicolons outside quoted text.</summary>
        private static List<string> Split(string sql)
        {
            var statements = new List<string>();
            char quote = '\0';
            int start = 0;
            for (int i = 0; i <= sql.Length; i++)
            {
                char c = i < sql.Length ? sql[i] : ';';
                if (quote != '\0') { if (c == quote) quote = '\0'; }
                else if (c == '\'') quote = '\'';
                else if (c == ';')
                {
                    if (sql.Substring(start, i - start).Trim() != "") statements.Add(sql.Substring(start, i - start));
                    start = i + 1;
                }
            }
            return statements;
        }

        /// <summary>T-SQL that SQLite lacks: "Select Top n …" becomes "Select … Limit n" at the end of its query.</summary>
        private static string Translate(string sql)
        {
            Match top;
            while ((top = Regex.Match(sql, @"\bSelect\s+Top\s+(\d+)\s+", RegexOptions.IgnoreCase)).Success)
            {
                int end = top.Index + top.Length, depth = 0;
                for (bool quoted = false; end < sql.Length && (quoted || depth > 0 || sql[end] != ')'); end++)
                {
                    if (sql[end] == '\'') quoted = !quoted;
                    else if (!quoted && sql[end] == '(') depth++;
                    else if (!quoted && sql[end] == ')') depth--;
                }
                sql = sql.Substring(0, top.Index) + "Select " + sql.Substring(top.Index + top.Length, end - top.Index - top.Length) + " Limit " + top.Groups[1].Value + sql.Substring(end);
            }
            return sql;
        }

        // ---- Result sets ----

        private enum Kind { Int, Float, Bit, DateTime, NVarChar }

        private static Kind KindOf(Type type)
        {
            if (type == typeof(bool)) return Kind.Bit;
            if (type == typeof(double) || type == typeof(float) || type == typeof(decimal)) return Kind.Float;
            if (type == typeof(DateTime)) return Kind.DateTime;
            if (type == typeof(long) || type == typeof(int) || type == typeof(short) || type == typeof(byte)) return Kind.Int;
            return Kind.NVarChar;
        }

        /// <summary>COLMETADATA and a ROW token a row, each column typed from the values that SQLite gives for it.</summary>
        private static byte[] Rows(DbDataReader reader, out long count)
        {
            var rows = new List<object[]>();
            while (reader.Read())
            {
                var row = new object[reader.FieldCount];
                reader.GetValues(row);
                rows.Add(row);
            }
            count = rows.Count;
            var kinds = new Kind[reader.FieldCount];
            var meta = new Writer();
            meta.Bytes(BitConverter.GetBytes((ushort)kinds.Length));
            for (int i = 0; i < kinds.Length; i++)
            {
                Kind? kind = null;
                foreach (var row in rows)
                {
                    if (row[i] is DBNull) continue;
                    kind = KindOf(row[i].GetType());
                    break;
                }
                // Each column's TDS type comes from the .NET type of its first non-null value, and
                // from the reader's field type only when every value is null or there are no rows.
                // SQL Server sends the declared column types instead, so the same column can reach
                // the client with a different type from one query to the next here.
                kinds[i] = kind ?? KindOf(reader.GetFieldType(i));
                meta.Bytes(new byte[] { 0, 0, 0, 0, 0x01, 0x00 });
                switch (kinds[i])
                {
                    // All integer kinds (long, int, short, byte) go out as a 4-byte INTN. A value
                    // that SQL Server would type as bigint, smallint or tinyint therefore reaches
                    // the client as int.
                    case Kind.Int: meta.Bytes(new byte[] { 0x26, 4 }); break;
                    case Kind.Float: meta.Bytes(new byte[] { 0x6D, 8 }); break;
                    case Kind.Bit: meta.Bytes(new byte[] { 0x68, 1 }); break;
                    case Kind.DateTime: meta.Bytes(new byte[] { 0x6F, 8 }); break;
                    default: meta.Bytes(new byte[] { 0xE7, 0xFF, 0xFF }); meta.Bytes(Collation); break;
                }
                meta.BVarChar(reader.GetName(i));
            }
            var answer = new Writer();
            answer.Byte(0x81);
            answer.Bytes(meta.ToArray());
            foreach (var row in rows)
            {
                answer.Byte(0xD1);
                for (int i = 0; i < kinds.Length; i++) Value(answer, kinds[i], row[i]);
            }
            return answer.ToArray();
        }

        private static void Value(Writer w, Kind kind, object value)
        {
            if (value is DBNull)
            {
                if (kind == Kind.NVarChar) w.Bytes(BitConverter.GetBytes(ulong.MaxValue));
                else w.Byte(0);
                return;
            }
            switch (kind)
            {
                case Kind.Int: w.Byte(4); w.Bytes(BitConverter.GetBytes(Convert.ToInt32(value))); break;
                case Kind.Float: w.Byte(8); w.Bytes(BitConverter.GetBytes(Convert.ToDouble(value))); break;
                case Kind.Bit: w.Byte(1); w.Byte((byte)(Convert.ToBoolean(value) ? 1 : 0)); break;
                case Kind.DateTime:
                    DateTime date = (DateTime)value;
                    long ticks = (long)Math.Round(date.TimeOfDay.TotalMilliseconds * 0.3);
                    w.Byte(8);
                    w.Bytes(BitConverter.GetBytes((int)(date.Date - new DateTime(1900, 1, 1)).TotalDays + (int)(ticks / 25920000)));
                    w.Bytes(BitConverter.GetBytes((uint)(ticks % 25920000)));
                    break;
                default:
                    // nvarchar(max): its length, one chunk and the closing empty chunk.
                    byte[] text = Encoding.Unicode.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture));
                    w.Bytes(BitConverter.GetBytes((ulong)text.Length));
                    if (text.Length > 0) { w.Bytes(BitConverter.GetBytes(text.Length)); w.Bytes(text); }
                    w.Bytes(BitConverter.GetBytes(0));
                    break;
            }
        }

        // ---- Tokens ----

        private static byte[] Done(byte status, long rows)
        {
            var w = new Writer();
            w.Byte(0xFD);
            w.Bytes(new byte[] { status, 0, 0, 0 });
            w.Bytes(BitConverter.GetBytes(rows));
            return w.ToArray();
        }

        private static byte[] Error(int number, byte severity, string message)
        {
            var w = new Writer();
            w.Bytes(BitConverter.GetBytes(number));
            w.Bytes(new byte[] { 1, severity });
            w.Bytes(BitConverter.GetBytes((ushort)message.Length));
            w.Bytes(Encoding.Unicode.GetBytes(message));
            w.BVarChar(Environment.MachineName);
            w.BVarChar("");
            // The line number in the ERROR token is always 1, and the state byte above is always
            // 1. SQL Server reports the line of the batch that actually failed.
            w.Bytes(BitConverter.GetBytes(1));
            return Token(0xAA, w);
        }

        private static byte[] EnvChange(byte type, string newValue, string oldValue)
        {
            var w = new Writer();
            w.Byte(type);
            w.BVarChar(newValue);
            w.BVarChar(oldValue);
            return Token(0xE3, w);
        }

        private static byte[] Token(byte token, Writer body)
        {
            byte[] data = body.ToArray();
            return Concat(new[] { token, (byte)data.Length, (byte)(data.Length >> 8) }, data);
        }

        private static byte[] Concat(params byte[][] parts)
        {
            var all = new MemoryStream();
            foreach (var part in parts) all.Write(part, 0, part.Length);
            return all.ToArray();
        }

        // ---- Sending ----

        /// <summary>Sends a reply message as TABULAR RESULT packets of at most the negotiated size.</summary>
        private void Send(Session session, byte[] message)
        {
            int room = mPacketSize - 8;
            for (int at = 0; at == 0 || at < message.Length; at += room)
            {
                int count = Math.Min(room, message.Length - at);
                var packet = new byte[count + 8];
                packet[0] = 0x04;
                packet[1] = (byte)(at + count >= message.Length ? 0x01 : 0x00);
                packet[2] = (byte)(packet.Length >> 8);
                packet[3] = (byte)packet.Length;
                packet[5] = 0x33;
                packet[6] = ++mPacketId;
                Array.Copy(message, at, packet, 8, count);
                if (session.Smp) WriteSmp(session, 0x08, packet);
                else mStream.Write(packet, 0, packet.Length);
                if (count == 0) break;
            }
            mStream.Flush();
        }

        /// <summary>An SMP packet: DATA carries the next sequence number; each grants four more packets than received.</summary>
        private void WriteSmp(Session session, byte flags, byte[] data)
        {
            int length = 16 + (data?.Length ?? 0);
            if (flags == 0x08) session.Sent++;
            var header = new Writer();
            header.Bytes(new byte[] { 0x53, flags });
            header.Bytes(BitConverter.GetBytes(session.Id));
            header.Bytes(BitConverter.GetBytes(length));
            header.Bytes(BitConverter.GetBytes(session.Sent));
            header.Bytes(BitConverter.GetBytes(session.Received + 4));
            if (data != null) header.Bytes(data);
            byte[] packet = header.ToArray();
            mStream.Write(packet, 0, packet.Length);
        }

        private sealed class Writer
        {
            private readonly MemoryStream mData = new MemoryStream();
            public void Byte(byte value) => mData.WriteByte(value);
            public void Bytes(byte[] value) => mData.Write(value, 0, value.Length);
            public void BVarChar(string value) { Byte((byte)value.Length); Bytes(Encoding.Unicode.GetBytes(value)); }
            public byte[] ToArray() => mData.ToArray();
        }
    }
}
