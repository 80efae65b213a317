/*
 * Joins incoming TDS packets into whole messages and decodes a subset of RPC parameter types, then
 * buffers response tokens and writes them back as packets; unlike SQL Server, types outside that
 * subset fail, and result columns are described by their .NET type rather than by a declared SQL
 * type.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Numerics;
using System.Text;

namespace DranezaDb
{
    /// <summary>
    /// Reads TDS messages (packets joined until end of message) and the values in them.
    /// </summary>
    class TdsReader
    {
        readonly byte[] data;
        int pos;
        static readonly Encoding Latin1 = Encoding.GetEncoding(1252);

        public TdsReader(byte[] data) { this.data = data; }

        public bool AtEnd => pos >= data.Length;
        public int Position { get => pos; set => pos = value; }

        public static (byte type, byte[] payload) ReadMessage(Stream stream)
        {
            var payload = new MemoryStream();
            byte type;
            byte status;
            do
            {
                byte[] header = ReadExactly(stream, 8);
                if (header == null) return (0, null);
                type = header[0];
                status = header[1];
                int length = (header[2] << 8) | header[3];
                byte[] body = ReadExactly(stream, length - 8);
                if (body == null) return (0, null);
                payload.Write(body, 0, body.Length);
            } while ((status & 0x01) == 0);
            return (type, payload.ToArray());
        }

        static byte[] ReadExactly(Stream stream, int count)
        {
            var buffer = new byte[count];
            int read = 0;
            while (read < count)
            {
                int n = stream.Read(buffer, read, count - read);
                if (n == 0) return null;
                read += n;
            }
            return buffer;
        }

        public byte Byte() => data[pos++];
        public ushort UShort() { ushort v = BitConverter.ToUInt16(data, pos); pos += 2; return v; }
        public int Int() { int v = BitConverter.ToInt32(data, pos); pos += 4; return v; }
        public uint UInt() { uint v = BitConverter.ToUInt32(data, pos); pos += 4; return v; }
        public ulong ULong() { ulong v = BitConverter.ToUInt64(data, pos); pos += 8; return v; }
        public byte[] Bytes(int count) { var b = new byte[count]; Array.Copy(data, pos, b, 0, count); pos += count; return b; }
        public string Unicode(int chars) { string s = Encoding.Unicode.GetString(data, pos, chars * 2); pos += chars * 2; return s; }

        /// <summary>Reads one RPC parameter value: its TYPE_INFO, then the value.</summary>
        public object Value()
        {
            byte type = Byte();
            switch (type)
            {
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24: // INTN BITN FLTN MONEYN DATETIMN GUID
                {
                    Byte(); // maximum length
                    int length = Byte();
                    if (length == 0) return null;
                    byte[] b = Bytes(length);
                    switch (type)
                    {
                        case 0x26: return length == 1 ? b[0] : length == 2 ? BitConverter.ToInt16(b, 0) : length == 4 ? BitConverter.ToInt32(b, 0) : (object)BitConverter.ToInt64(b, 0);
                        case 0x68: return b[0] != 0;
                        case 0x6D: return length == 4 ? BitConverter.ToSingle(b, 0) : BitConverter.ToDouble(b, 0);
                        case 0x6E: return length == 4 ? BitConverter.ToInt32(b, 0) / 10000m : (((long)BitConverter.ToInt32(b, 0) << 32) | BitConverter.ToUInt32(b, 4)) / 10000m;
                        case 0x6F: return length == 4
                            ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                            : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10 / 3.0));
                        default: return new Guid(b);
                    }
                }
                case 0x6A: case 0x6C: // DECIMALN NUMERICN
                {
                    Byte(); Byte(); byte scale = Byte();
                    int length = Byte();
                    if (length == 0) return null;
                    bool positive = Byte() == 1;
                    var magnitude = new BigInteger(Concat(Bytes(length - 1), new byte[] { 0 }));
                    decimal value = (decimal)magnitude / (decimal)Math.Pow(10, scale);
                    return positive ? value : -value;
                }
                case 0xA7: case 0xAF: case 0xE7: case 0xEF: case 0xA5: case 0xAD: // (N)VARCHAR (N)CHAR VARBINARY BINARY
                {
                    ushort maxLength = UShort();
                    bool text = type != 0xA5 && type != 0xAD;
                    if (text) Bytes(5); // collation
                    byte[] b;
                    if (maxLength == 0xFFFF) b = Plp();
                    else
                    {
                        ushort length = UShort();
                        b = length == 0xFFFF ? null : Bytes(length);
                    }
                    if (b == null) return null;
                    if (!text) return b;
                    return type == 0xE7 || type == 0xEF ? Encoding.Unicode.GetString(b) : Latin1.GetString(b);
                }
                case 0x30: return Byte();
                case 0x34: return (short)UShort();
                case 0x38: return Int();
                case 0x7F: return (long)ULong();
                case 0x32: return Byte() != 0;
                default:
                    // Parameter types such as date, time, xml or table-valued ones end here with
                    // an exception, whereas SQL Server accepts them.
                    throw new NotSupportedException("TDS type 0x" + type.ToString("X2") + " is not supported by this stand-in");
            }
        }

        byte[] Plp()
        {
            ulong total = ULong();
            if (total == ulong.MaxValue) return null;
            var result = new MemoryStream();
            for (uint chunk = UInt(); chunk != 0; chunk = UInt())
                result.Write(Bytes((int)chunk), 0, (int)chunk);
            return result.ToArray();
        }

        static byte[] Concat(byte[] a, byte[] b) { var r = new byte[a.Length + b.Length]; a.CopyTo(r, 0); b.CopyTo(r, a.Length); return r; }
    }

    /// <summary>
    /// Builds the tokens of one server response and sends them as TDS packets.
    /// </summary>
    class TdsWriter
    {
        readonly MemoryStream buffer = new MemoryStream();
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 }; // Latin1, code page 1252

        public void Byte(int b) => buffer.WriteByte((byte)b);
        public void UShort(int v) => Raw(BitConverter.GetBytes((ushort)v));
        public void Int(int v) => Raw(BitConverter.GetBytes(v));
        public void ULong(ulong v) => Raw(BitConverter.GetBytes(v));
        public void Raw(byte[] b) => buffer.Write(b, 0, b.Length);
        public void BVarChar(string s) { Byte(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { UShort(s.Length); Raw(Encoding.Unicode.GetBytes(s)); }

        public void Done(byte token, int status, long? rowCount)
        {
            Byte(token);
            UShort(status | (rowCount.HasValue ? 0x10 : 0));
            UShort(0xE0);
            ULong((ulong)(rowCount ?? 0));
        }

        public void EnvChange(int type, string newValue, string oldValue)
        {
            var token = new TdsWriter();
            token.Byte(type); token.BVarChar(newValue); token.BVarChar(oldValue);
            Byte(0xE3); UShort((int)token.buffer.Length); Raw(token.buffer.ToArray());
        }

        public void Error(int number, string message, string procedure)
        {
            var token = new TdsWriter();
            token.Int(number); token.Byte(1); token.Byte(16);
            token.UsVarChar(message); token.BVarChar("DranezaDb"); token.BVarChar(procedure ?? ""); token.Int(1);
            Byte(0xAA); UShort((int)token.buffer.Length); Raw(token.buffer.ToArray());
        }

        /// <summary>COLMETADATA for columns of the given .NET types.</summary>
        public void ColumnMetadata(IList<(string name, Type type)> columns)
        {
            Byte(0x81); UShort(columns.Count);
            foreach (var (name, type) in columns)
            {
                // Each column is marked nullable with user type 0 whatever its data, while SQL
                // Server reports each column's real nullability.
                Int(0); UShort(0x0001 | 0x0008); // nullable, updatable unknown
                // Strings always go out as NVARCHAR with a fixed maximum and this Latin1
                // collation, and decimals as MONEY with four decimal places, where SQL Server
                // would send the column's own declared type.
                if (type == typeof(string)) { Byte(0xE7); UShort(8000); Raw(Collation); }
                else if (type == typeof(int)) { Byte(0x26); Byte(4); }
                else if (type == typeof(short)) { Byte(0x26); Byte(2); }
                else if (type == typeof(bool)) { Byte(0x68); Byte(1); }
                else if (type == typeof(DateTime)) { Byte(0x6F); Byte(8); }
                else if (type == typeof(decimal)) { Byte(0x6E); Byte(8); }
                else if (type == typeof(byte[])) { Byte(0xA5); UShort(0xFFFF); }
                else throw new NotSupportedException(type.Name);
                BVarChar(name);
            }
        }

        public void Row(IList<(string name, Type type)> columns, IList<object> values)
        {
            Byte(0xD1);
            for (int i = 0; i < columns.Count; i++)
            {
                object v = values[i] is DBNull ? null : values[i];
                Type type = columns[i].type;
                if (type == typeof(string))
                {
                    if (v == null) { UShort(0xFFFF); continue; }
                    byte[] b = Encoding.Unicode.GetBytes(Convert.ToString(v));
                    UShort(b.Length); Raw(b);
                }
                else if (type == typeof(byte[]))
                {
                    if (v == null) { ULong(ulong.MaxValue); continue; }
                    var b = (byte[])v;
                    ULong((ulong)b.Length);
                    if (b.Length > 0) { Int(b.Length); Raw(b); }
                    Int(0);
                }
                else if (v == null) Byte(0);
                else if (type == typeof(int)) { Byte(4); Int(Convert.ToInt32(v)); }
                else if (type == typeof(short)) { Byte(2); UShort(Convert.ToInt16(v)); }
                else if (type == typeof(bool)) { Byte(1); Byte(Convert.ToBoolean(v) ? 1 : 0); }
                else if (type == typeof(DateTime))
                {
                    DateTime d = Convert.ToDateTime(v);
                    Byte(8); Int((d.Date - new DateTime(1900, 1, 1)).Days);
                    Raw(BitConverter.GetBytes((uint)Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)));
                }
                else if (type == typeof(decimal))
                {
                    long money = (long)(Convert.ToDecimal(v) * 10000);
                    Byte(8); Int((int)(money >> 32)); Raw(BitConverter.GetBytes((uint)money));
                }
            }
        }

        /// <summary>Sends the tokens as packets of the given type, split at the packet size.</summary>
        public void Send(Stream stream, byte type, int packetSize)
        {
            byte[] payload = buffer.ToArray();
            int chunk = packetSize - 8, offset = 0;
            byte packetId = 1;
            do
            {
                int length = Math.Min(chunk, payload.Length - offset);
                bool last = offset + length >= payload.Length;
                // The SPID bytes are always 0, unlike SQL Server, which puts the session id in
                // each packet header.
                var header = new byte[] { type, (byte)(last ? 1 : 0), (byte)((length + 8) >> 8), (byte)(length + 8), 0, 0, packetId++, 0 };
                stream.Write(header, 0, 8);
                stream.Write(payload, offset, length);
                offset += length;
            } while (offset < payload.Length);
            stream.Flush();
            buffer.SetLength(0);
        }
    }
}
