// SQL Server stand-in. SQL Server cannot be had here, and the stored procedures that the data access
// layer calls are not part of this source, so this small program takes the database's place: it
// speaks enough of SQL Server's wire protocol (TDS 7.4) for System.Data.SqlClient under Mono and
// answers each stored procedure from DATA_DIR/<procedure>.json (README.md, "SQL Server stand-in").
// It runs no SQL. Start: mono SqlServer.exe PORT DATA_DIR
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace SqlServer
{
    public class Server
    {
        readonly TcpListener listener;
        readonly string dataDir;
        readonly object journalLock = new object();

        public Server(int port, string dataDir)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            this.dataDir = dataDir;
        }

        public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

        public static void Main(string[] args)
        {
            var server = new Server(int.Parse(args[0]), args[1]);
            server.Start();
            Console.WriteLine("SQL Server stand-in on 127.0.0.1:" + server.Port + ", data in " + Path.GetFullPath(args[1]));
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start()
        {
            Directory.CreateDirectory(dataDir);
            listener.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        var client = listener.AcceptTcpClient();
                        new Thread(() => Serve(client)) { IsBackground = true }.Start();
                    }
                }
                catch (SocketException) { }
                catch (ObjectDisposedException) { }
            }) { IsBackground = true }.Start();
        }

        public void Stop() { listener.Stop(); }

        void Serve(TcpClient client)
        {
            using (client)
            {
                var stream = client.GetStream();
                byte[] transaction = new byte[8];
                long transactions = 0;
                try
                {
                    int type;
                    byte[] message;
                    while ((message = ReadMessage(stream, out type)) != null)
                    {
                        var answer = new Tds();
                        // Any message type not handled here, a SQL text batch among them, gets
                        // only an empty DONE: no statement runs and no error comes back, unlike
                        // SQL Server, which runs the batch and answers with its results or errors.
                        if (type == 0x12) PreLogin(answer);
                        else if (type == 0x10) Login(answer, message);
                        else if (type == 0x03) Rpc(answer, new Reader(message));
                        else if (type == 0x0E)
                        {
                            var r = new Reader(message);
                            r.Skip(r.Int() - 4);
                            int request = r.UShort();
                            // Only begin, commit and rollback are handled, and each only writes a
                            // journal line and sends a new or cleared transaction descriptor; a
                            // rollback undoes nothing because calls never change the data files,
                            // unlike SQL Server, which reverts the transaction's changes.
                            if (request == 5)
                            {
                                Journal("BEGIN TRANSACTION", null);
                                transaction = BitConverter.GetBytes(++transactions);
                                answer.EnvChange(8, transaction, new byte[0]);
                            }
                            else if (request == 7 || request == 8)
                            {
                                Journal(request == 7 ? "COMMIT" : "ROLLBACK", null);
                                answer.EnvChange(request == 7 ? 9 : 10, new byte[0], transaction);
                            }
                            answer.Done(0xFD, 0, 0, 0);
                        }
                        else if (type == 0x06) answer.Done(0xFD, 0x20, 0, 0);
                        else answer.Done(0xFD, 0, 0, 0);
                        Send(stream, answer.ToArray());
                    }
                }
                catch (IOException) { }
                catch (ObjectDisposedException) { }
            }
        }

        static byte[] ReadMessage(Stream stream, out int type)
        {
            var message = new MemoryStream();
            var header = new byte[8];
            type = 0;
            while (true)
            {
                if (!ReadFully(stream, header, 8)) return null;
                type = header[0];
                var body = new byte[((header[2] << 8) | header[3]) - 8];
                if (!ReadFully(stream, body, body.Length)) return null;
                message.Write(body, 0, body.Length);
                if ((header[1] & 0x01) != 0) return message.ToArray();
            }
        }

        static bool ReadFully(Stream stream, byte[] buffer, int count)
        {
            for (int read = 0, n; read < count; read += n)
                if ((n = stream.Read(buffer, read, count - read)) <= 0) return false;
            return true;
        }

        static void Send(Stream stream, byte[] data)
        {
            const int chunk = 4096 - 8;
            byte id = 1;
            for (int offset = 0; offset == 0 || offset < data.Length; offset += chunk, id++)
            {
                int n = Math.Min(chunk, data.Length - offset);
                var packet = new byte[n + 8];
                packet[0] = 0x04;
                packet[1] = (byte)(offset + n >= data.Length ? 0x01 : 0x00);
                packet[2] = (byte)((n + 8) >> 8);
                packet[3] = (byte)(n + 8);
                packet[6] = id;
                Array.Copy(data, offset, packet, 8, n);
                stream.Write(packet, 0, packet.Length);
            }
        }

        static void PreLogin(Tds answer)
        {
            // VERSION, ENCRYPTION = NOT_SUP, INSTOPT, THREADID (empty), MARS = off, terminator
            answer.Bytes(0x00, 0, 26, 0, 6, 0x01, 0, 32, 0, 1, 0x02, 0, 33, 0, 1, 0x03, 0, 34, 0, 0, 0x04, 0, 34, 0, 1, 0xFF,
                15, 0, 0x07, 0xD0, 0, 0, 0x02, 0x00, 0x00);
        }

        /// <summary>
        /// Every login succeeds: the user name and password are never read, and the requested
        /// database is echoed back unchecked, unlike SQL Server, which refuses a wrong login or an
        /// unknown database with an error.
        /// </summary>
        static void Login(Tds answer, byte[] login)
        {
            int packetSize = BitConverter.ToInt32(login, 8);
            int dbOffset = BitConverter.ToUInt16(login, 68), dbLength = BitConverter.ToUInt16(login, 70);
            string database = dbLength == 0 ? "master" : Encoding.Unicode.GetString(login, dbOffset, dbLength * 2);
            answer.EnvChange(1, database, database);
            byte[] collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
            answer.EnvChange(7, collation, collation);
            const string program = "SQL Server stand-in";
            answer.Byte(0xAD).UShort(1 + 4 + 1 + program.Length * 2 + 4).Bytes(0x01, 0x74, 0x00, 0x00, 0x04)
                .BVarChar(program).Bytes(15, 0, 0x07, 0xD0);
            answer.EnvChange(4, packetSize.ToString(), packetSize.ToString());
            answer.Done(0xFD, 0, 0, 0);
        }

        class Param
        {
            public string Name;
            public bool Output;
            public TypeInfo Type;
            public object Value;
        }

        void Rpc(Tds answer, Reader r)
        {
            r.Skip(r.Int() - 4);
            while (!r.End)
            {
                int nameLength = r.UShort();
                string proc = nameLength == 0xFFFF ? "#" + r.UShort() : r.Chars(nameLength);
                r.UShort();
                var ps = new List<Param>();
                while (!r.End && r.Peek() != 0xFF)
                {
                    var p = new Param { Name = r.Chars(r.Byte()), Output = (r.Byte() & 0x01) != 0, Type = TypeInfo.Read(r) };
                    p.Value = p.Type.ReadValue(r);
                    ps.Add(p);
                }
                if (!r.End) r.Skip(1);
                Execute(answer, proc, ps, r.End ? 0 : 0x01);
            }
        }

        void Execute(Tds answer, string proc, List<Param> ps, int more)
        {
            Journal(proc, ps);
            // Only the part after the last dot names the data file, matched without regard to
            // case, so "[dbo].[GetX]" and "Audit.GetX" both read GetX.json. In SQL Server the
            // schema keeps such procedures apart.
            string name = proc.Substring(proc.LastIndexOf('.') + 1).Trim('[', ']');
            string file = Directory.GetFiles(dataDir, "*.json")
                .FirstOrDefault(f => string.Equals(Path.GetFileNameWithoutExtension(f), name, StringComparison.OrdinalIgnoreCase));
            // A procedure with no data file answers an empty success with a row count of 1 and no
            // result set, unlike SQL Server, which raises an error for a procedure that does not
            // exist.
            long count = 1;
            JObject first = null;
            if (file != null)
            {
                var data = JToken.Parse(File.ReadAllText(file));
                if (data is JObject)
                {
                    var error = data["error"];
                    string message = (string)error["message"];
                    answer.Byte(0xAA).UShort(4 + 1 + 1 + 2 + message.Length * 2 + 1 + 1 + 2 * name.Length + 4)
                        .Int((int)error["number"]).Byte(1).Byte(16).UShort(message.Length).Text(message).Byte(0)
                        .BVarChar(name).Int(1);
                    answer.Done(0xFE, 0x02 | more, 0, 0);
                    return;
                }
                count = 0;
                foreach (JArray set in data)
                {
                    var rows = set.Cast<JObject>().Where(row => Matches(row, ps)).ToList();
                    if (first == null) first = rows.FirstOrDefault();
                    WriteResultSet(answer, set, rows);
                    count += rows.Count;
                }
            }
            // Output parameters echo the value the client sent unless the first row answered has a
            // same-named column, unlike SQL Server, where the procedure sets them.
            for (int i = 0; i < ps.Count; i++)
            {
                if (!ps[i].Output) continue;
                var column = first == null ? null : first.Properties().FirstOrDefault(c => Same(c.Name, ps[i].Name));
                answer.Byte(0xAC).UShort(i).BVarChar(ps[i].Name).Byte(0x01).Int(0).UShort(0x0001);
                ps[i].Type.Write(answer);
                ps[i].Type.WriteValue(answer, column == null ? ps[i].Value : column.Value.ToObject<object>());
            }
            // The return status is always 0, unlike SQL Server, which sends the value the
            // procedure returns.
            answer.Byte(0x79).Int(0);
            answer.Done(0xFE, 0x10 | more, 0xE0, count);
        }

        static bool Same(string column, string parameter)
        {
            return string.Equals(column, parameter.TrimStart('@').TrimEnd(), StringComparison.OrdinalIgnoreCase);
        }

        // A row answers the call when every input parameter sent with a value that names one of its
        // columns holds that column's value.
        static bool Matches(JObject row, List<Param> ps)
        {
            foreach (var p in ps)
            {
                if (p.Output || p.Value == null) continue;
                var column = row.Properties().FirstOrDefault(c => Same(c.Name, p.Name));
                if (column != null && !Equal(p.Value, column.Value)) return false;
            }
            return true;
        }

        static bool Equal(object sent, JToken value)
        {
            if (value.Type == JTokenType.Null) return false;
            string text = value.Type == JTokenType.String ? (string)value : value.ToString(Formatting.None);
            decimal a, b;
            DateTime date;
            Guid guid;
            if (sent is bool) return text == "1" || text == "0" ? (text == "1") == (bool)sent : string.Equals(text, sent.ToString(), StringComparison.OrdinalIgnoreCase);
            if (sent is DateTime) return DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out date) && date == (DateTime)sent;
            if (sent is Guid) return Guid.TryParse(text, out guid) && guid == (Guid)sent;
            string own = Convert.ToString(sent, CultureInfo.InvariantCulture);
            if (decimal.TryParse(own, NumberStyles.Float, CultureInfo.InvariantCulture, out a) && value.Type != JTokenType.String
                && decimal.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out b)) return a == b;
            if (value.Type == JTokenType.Boolean) return (own == "1") == (bool)value || string.Equals(own, text, StringComparison.OrdinalIgnoreCase);
            return string.Equals(own.TrimEnd(), text.TrimEnd(), StringComparison.OrdinalIgnoreCase);
        }

        static readonly Regex GuidText = new Regex("^[0-9a-fA-F]{8}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{4}-[0-9a-fA-F]{12}$");

        static void WriteResultSet(Tds answer, JArray set, List<JObject> rows)
        {
            // Column names and types are worked out from every row of the set, not only from the
            // matching rows, while SQL Server takes them from the procedure's query. For example,
            // a column that holds 1 in one row and 2.5 in another goes out as an 8-byte float.
            var names = set.Cast<JObject>().SelectMany(row => row.Properties().Select(c => c.Name)).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            var types = names.Select(n =>
            {
                var values = set.Cast<JObject>().Select(row => row.GetValue(n, StringComparison.OrdinalIgnoreCase))
                    .Where(v => v != null && v.Type != JTokenType.Null).ToList();
                if (values.Count == 0) return TypeInfo.NVarChar(1);
                if (values.All(v => v.Type == JTokenType.Integer))
                    return new TypeInfo(0x26, values.All(v => (long)v >= int.MinValue && (long)v <= int.MaxValue) ? 4 : 8);
                if (values.All(v => v.Type == JTokenType.Integer || v.Type == JTokenType.Float)) return new TypeInfo(0x6D, 8);
                if (values.All(v => v.Type == JTokenType.Boolean)) return new TypeInfo(0x68, 1);
                if (values.All(v => v.Type == JTokenType.String && GuidText.IsMatch((string)v))) return new TypeInfo(0x24, 16);
                return TypeInfo.NVarChar(values.Max(v => v.ToString().Length));
            }).ToList();
            answer.Byte(0x81).UShort(names.Count);
            for (int i = 0; i < names.Count; i++)
            {
                answer.Int(0).UShort(0x0001);
                types[i].Write(answer);
                answer.BVarChar(names[i]);
            }
            foreach (var row in rows)
            {
                answer.Byte(0xD1);
                for (int i = 0; i < names.Count; i++)
                {
                    var v = row.GetValue(names[i], StringComparison.OrdinalIgnoreCase);
                    types[i].WriteValue(answer, v == null ? null : v.ToObject<object>());
                }
            }
            answer.Done(0xFF, 0x11, 0xC1, rows.Count);
        }

        void Journal(string proc, List<Param> ps)
        {
            var entry = new JObject { ["proc"] = proc, ["params"] = new JObject() };
            foreach (var p in ps ?? new List<Param>())
                ((JObject)entry["params"])[p.Name] = p.Value == null ? JValue.CreateNull() : JToken.FromObject(p.Value);
            lock (journalLock)
                File.AppendAllText(Path.Combine(dataDir, "journal.jsonl"), entry.ToString(Formatting.None) + "\n");
        }
    }

    // A TYPE_INFO of the types that SqlClient sends and this stand-in answers.
    class TypeInfo
    {
        public readonly int Type;
        public int MaxLength;
        public byte[] Collation;
        public int Precision, Scale;
        public List<TypeInfo> Columns;

        public TypeInfo(int type, int maxLength) { Type = type; MaxLength = maxLength; }

        public static TypeInfo NVarChar(int characters)
        {
            return new TypeInfo(0xE7, characters > 4000 ? 0xFFFF : 8000) { Collation = new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 } };
        }

        bool LongLength { get { return Type == 0xE7 || Type == 0xEF || Type == 0xA7 || Type == 0xAF || Type == 0xA5 || Type == 0xAD; } }
        bool HasCollation { get { return Type == 0xE7 || Type == 0xEF || Type == 0xA7 || Type == 0xAF; } }
        bool Plp { get { return LongLength && MaxLength == 0xFFFF; } }

        public static TypeInfo Read(Reader r)
        {
            int type = r.Byte();
            var info = new TypeInfo(type, 0);
            if (type == 0x28) return info;
            if (type == 0xF3)
            {
                r.Skip(r.Byte() * 2); r.Skip(r.Byte() * 2); r.Skip(r.Byte() * 2);
                info.Columns = new List<TypeInfo>();
                for (int n = r.UShort(), i = 0; n != 0xFFFF && i < n; i++)
                {
                    r.Skip(6);
                    info.Columns.Add(Read(r));
                    r.Skip(r.Byte() * 2);
                }
                return info;
            }
            if (type == 0x29 || type == 0x2A || type == 0x2B) { info.Scale = r.Byte(); return info; }
            info.MaxLength = info.LongLength ? r.UShort() : r.Byte();
            if (type == 0x6A || type == 0x6C) { info.Precision = r.Byte(); info.Scale = r.Byte(); }
            if (info.HasCollation) info.Collation = r.Take(5);
            return info;
        }

        public void Write(Tds w)
        {
            w.Byte(Type);
            if (Type == 0x28) return;
            if (Type == 0x29 || Type == 0x2A || Type == 0x2B) { w.Byte(Scale); return; }
            if (LongLength) w.UShort(MaxLength); else w.Byte(MaxLength);
            if (Type == 0x6A || Type == 0x6C) w.Byte(Precision).Byte(Scale);
            if (HasCollation) w.Bytes(Collation);
        }

        public object ReadValue(Reader r)
        {
            byte[] data;
            if (Type == 0xF3)
            {
                for (int token; (token = r.Byte()) != 0; ) r.Skip(r.UShort() * (token == 0x10 ? 3 : 2));
                var rows = new List<object[]>();
                while (r.Byte() == 0x01) rows.Add(Columns.Select(c => c.ReadValue(r)).ToArray());
                return rows;
            }
            if (Plp)
            {
                if (r.Long() == -1) return null;
                var all = new MemoryStream();
                for (int n; (n = r.Int()) != 0; ) all.Write(r.Take(n), 0, n);
                data = all.ToArray();
            }
            else
            {
                int length = LongLength ? r.UShort() : r.Byte();
                if (LongLength ? length == 0xFFFF : length == 0) return null;
                data = r.Take(length);
            }
            switch (Type)
            {
                case 0x26:
                    return data.Length == 1 ? data[0] : data.Length == 2 ? BitConverter.ToInt16(data, 0)
                        : data.Length == 4 ? (object)BitConverter.ToInt32(data, 0) : BitConverter.ToInt64(data, 0);
                case 0x68: return data[0] != 0;
                case 0x6D: return data.Length == 4 ? (object)BitConverter.ToSingle(data, 0) : BitConverter.ToDouble(data, 0);
                case 0x6F:
                    return data.Length == 4
                        ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                        : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(data, 0)).AddTicks((long)BitConverter.ToUInt32(data, 4) * 100000 / 3);
                case 0x6A:
                case 0x6C:
                    var magnitude = new BigInteger(data.Skip(1).Concat(new byte[] { 0 }).ToArray());
                    var value = (decimal)magnitude / (decimal)BigInteger.Pow(10, Scale);
                    return data[0] == 1 ? value : -value;
                case 0x24: return new Guid(data);
                case 0xE7:
                case 0xEF: return Encoding.Unicode.GetString(data);
                case 0xA7:
                case 0xAF: return Encoding.Default.GetString(data);
                default: return data;
            }
        }

        public void WriteValue(Tds w, object value)
        {
            if (value == null || value is DBNull)
            {
                if (Plp) w.Long(-1);
                else if (LongLength) w.UShort(0xFFFF);
                else w.Byte(0);
                return;
            }
            var c = CultureInfo.InvariantCulture;
            byte[] data;
            switch (Type)
            {
                case 0x26:
                    long whole = Convert.ToInt64(value, c);
                    data = BitConverter.GetBytes(whole).Take(MaxLength).ToArray();
                    break;
                case 0x68:
                    data = new[] { (byte)(value is string ? ((string)value == "1" || string.Equals((string)value, "true", StringComparison.OrdinalIgnoreCase) ? 1 : 0) : Convert.ToBoolean(value, c) ? 1 : 0) };
                    break;
                case 0x6D:
                    data = MaxLength == 4 ? BitConverter.GetBytes(Convert.ToSingle(value, c)) : BitConverter.GetBytes(Convert.ToDouble(value, c));
                    break;
                case 0x6F:
                    var date = Convert.ToDateTime(value, c);
                    var since = date - new DateTime(1900, 1, 1);
                    data = BitConverter.GetBytes(since.Days).Concat(BitConverter.GetBytes((uint)((since - TimeSpan.FromDays(since.Days)).Ticks * 3 / 100000))).ToArray();
                    break;
                case 0x6A:
                case 0x6C:
                    var number = Convert.ToDecimal(value, c);
                    var scaled = new BigInteger(Math.Abs(decimal.Round(number, Scale)) * (decimal)BigInteger.Pow(10, Scale)).ToByteArray();
                    data = new[] { (byte)(number < 0 ? 0 : 1) }.Concat(scaled).Concat(new byte[16]).Take(MaxLength).ToArray();
                    break;
                case 0x24:
                    data = (value is Guid ? (Guid)value : Guid.Parse(value.ToString())).ToByteArray();
                    break;
                case 0xA5:
                case 0xAD:
                    data = value as byte[] ?? Convert.FromBase64String(value.ToString());
                    break;
                default:
                    string text = Convert.ToString(value, c);
                    data = Type == 0xA7 || Type == 0xAF ? Encoding.Default.GetBytes(text) : Encoding.Unicode.GetBytes(text);
                    if (!Plp && data.Length > MaxLength) data = data.Take(MaxLength).ToArray();
                    break;
            }
            if (Plp) w.Long(data.Length).Int(data.Length).Bytes(data).Int(0);
            else if (LongLength) w.UShort(data.Length).Bytes(data);
            else w.Byte(data.Length).Bytes(data);
        }
    }

    class Reader
    {
        readonly byte[] data;
        int at;

        public Reader(byte[] data) { this.data = data; }

        public bool End { get { return at >= data.Length; } }
        public int Peek() { return data[at]; }
        public void Skip(int n) { at += n; }
        public int Byte() { return data[at++]; }
        public int UShort() { at += 2; return BitConverter.ToUInt16(data, at - 2); }
        public int Int() { at += 4; return BitConverter.ToInt32(data, at - 4); }
        public long Long() { at += 8; return BitConverter.ToInt64(data, at - 8); }
        public byte[] Take(int n) { var part = new byte[n]; Array.Copy(data, at, part, 0, n); at += n; return part; }
        public string Chars(int n) { return Encoding.Unicode.GetString(Take(n * 2)); }
    }

    // The answer of one request, as a stream of TDS tokens.
    public class Tds
    {
        readonly MemoryStream data = new MemoryStream();

        public Tds Byte(int b) { data.WriteByte((byte)b); return this; }
        public Tds Bytes(params byte[] bytes) { data.Write(bytes, 0, bytes.Length); return this; }
        public Tds UShort(int v) { return Bytes(BitConverter.GetBytes((ushort)v)); }
        public Tds Int(int v) { return Bytes(BitConverter.GetBytes(v)); }
        public Tds Long(long v) { return Bytes(BitConverter.GetBytes(v)); }
        public Tds Text(string s) { return Bytes(Encoding.Unicode.GetBytes(s)); }
        public Tds BVarChar(string s) { return Byte(s.Length).Text(s); }

        public Tds EnvChange(int type, string now, string before)
        {
            return Byte(0xE3).UShort(3 + 2 * (now.Length + before.Length)).Byte(type).BVarChar(now).BVarChar(before);
        }

        public Tds EnvChange(int type, byte[] now, byte[] before)
        {
            return Byte(0xE3).UShort(3 + now.Length + before.Length).Byte(type).Byte(now.Length).Bytes(now).Byte(before.Length).Bytes(before);
        }

        public Tds Done(int token, int status, int command, long count)
        {
            return Byte(token).UShort(status).UShort(command).Long(count);
        }

        public byte[] ToArray() { return data.ToArray(); }
    }
}
