// Stands in for SQL Server's network side: reading and writing TDS packets and tokens, as far as
// Mono's System.Data.SqlClient uses them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    enum SqlType { Int, BigInt, SmallInt, TinyInt, Bit, Float, Decimal, Money, DateTime, NVarChar, VarBinary, Guid }

    class Column
    {
        public string Name;
        public SqlType Type;
        public byte Precision = 38, Scale;
        public bool Max;
        public bool Identity;
        public bool Key;
        public bool NotNull;
        public string BaseTable, BaseColumn;
    }

    class ResultSet
    {
        public List<Column> Columns = new List<Column>();
        public List<object[]> Rows = new List<object[]>();
        public List<Column> Base;
    }

    /// <summary>One TDS message (one or more packets up to end-of-message).</summary>
    class TdsMessage
    {
        public byte Type;
        public byte Status;
        public byte[] Data;
    }

    class TdsStream
    {
        readonly Stream s;
        public int PacketSize = 4096;
        /// <summary>
        /// Send leaves header bytes 4 and 5 (the SPID) at zero in every packet, whereas SQL Server
        /// puts the session's process id there.
        /// </summary>
        public TdsStream(Stream stream) { s = stream; }

        byte[] ReadExact(int n)
        {
            var b = new byte[n];
            int o = 0;
            while (o < n)
            {
                int r = s.Read(b, o, n - o);
                if (r <= 0) return null;
                o += r;
            }
            return b;
        }

        public TdsMessage Read()
        {
            var ms = new MemoryStream();
            byte type = 0, status = 0, firstStatus = 0;
            bool first = true;
            do
            {
                var h = ReadExact(8);
                if (h == null) return null;
                type = h[0]; status = h[1];
                if (first) { firstStatus = status; first = false; }
                int len = (h[2] << 8) | h[3];
                var body = ReadExact(len - 8);
                if (body == null) return null;
                ms.Write(body, 0, body.Length);
            } while ((status & 1) == 0);
            return new TdsMessage { Type = type, Status = firstStatus, Data = ms.ToArray() };
        }

        public void Send(byte type, byte[] data)
        {
            int max = PacketSize - 8;
            int off = 0;
            byte id = 1;
            do
            {
                int n = Math.Min(max, data.Length - off);
                bool last = off + n >= data.Length;
                var p = new byte[n + 8];
                p[0] = type; p[1] = (byte)(last ? 1 : 0);
                p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
                p[6] = id++;
                Buffer.BlockCopy(data, off, p, 8, n);
                s.Write(p, 0, p.Length);
                off += n;
            } while (off < data.Length);
            s.Flush();
        }
    }

    /// <summary>Builds the token stream of one reply.</summary>
    class TokenWriter
    {
        public readonly MemoryStream Ms = new MemoryStream();
        readonly BinaryWriter w;
        /// <summary>
        /// Every NVarChar column and return value carries this one fixed collation, whereas SQL
        /// Server sends the collation of each column.
        /// </summary>
        public static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
        public const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;

        public TokenWriter() { w = new BinaryWriter(Ms, Encoding.Unicode); }
        public byte[] ToArray() { return Ms.ToArray(); }

        void BVarChar(string v) { v = v ?? ""; if (v.Length > 255) v = v.Substring(0, 255); w.Write((byte)v.Length); w.Write(Encoding.Unicode.GetBytes(v)); }

        byte[] Sub(Action<BinaryWriter> a)
        {
            var m = new MemoryStream();
            var bw = new BinaryWriter(m, Encoding.Unicode);
            a(bw);
            bw.Flush();
            return m.ToArray();
        }

        static void BV(BinaryWriter b, string v) { v = v ?? ""; if (v.Length > 255) v = v.Substring(0, 255); b.Write((byte)v.Length); b.Write(Encoding.Unicode.GetBytes(v)); }

        public void EnvChange(byte type, string newV, string oldV)
        {
            var d = Sub(b => { b.Write(type); BV(b, newV); BV(b, oldV); });
            w.Write((byte)0xE3); w.Write((ushort)d.Length); w.Write(d);
        }

        public void EnvChangeBytes(byte type, byte[] newV, byte[] oldV)
        {
            var d = Sub(b => { b.Write(type); b.Write((byte)newV.Length); b.Write(newV); b.Write((byte)oldV.Length); b.Write(oldV); });
            w.Write((byte)0xE3); w.Write((ushort)d.Length); w.Write(d);
        }

        public void LoginAck()
        {
            var d = Sub(b =>
            {
                // The interface byte, TDS version and server version written here are fixed. SQL
                // Server reports the version of the instance that is running.
                b.Write((byte)1);
                b.Write(new byte[] { 0x74, 0x00, 0x00, 0x04 });
                BV(b, "Microsoft SQL Server");
                b.Write(new byte[] { 11, 0, 0x0B, 0xB8 });
            });
            w.Write((byte)0xAD); w.Write((ushort)d.Length); w.Write(d);
        }

        public void Message(bool error, int number, byte state, byte cls, string text)
        {
            var d = Sub(b =>
            {
                b.Write(number); b.Write(state); b.Write(cls);
                b.Write((ushort)text.Length); b.Write(Encoding.Unicode.GetBytes(text));
                // The server name is fixed and the line number is always 1. SQL Server gives its
                // own instance name and the line of the batch that raised the message.
                BV(b, "SQLSTANDIN"); BV(b, ""); b.Write(1);
            });
            w.Write((byte)(error ? 0xAA : 0xAB)); w.Write((ushort)d.Length); w.Write(d);
        }

        public void Done(byte token, ushort status, ushort curCmd, long count)
        {
            w.Write(token); w.Write(status); w.Write(curCmd); w.Write(count);
        }

        public void ReturnStatus(int v) { w.Write((byte)0x79); w.Write(v); }

        public void ReturnValue(ushort ordinal, string name, object value)
        {
            var col = Engine.ColumnFor(name, new[] { value });
            w.Write((byte)0xAC); w.Write(ordinal); BVarChar(name); w.Write((byte)1);
            w.Write(0); w.Write((ushort)0x0009);
            TypeInfo(col); Value(col, value);
        }

        void TypeInfo(Column c)
        {
            switch (c.Type)
            {
                case SqlType.Int: w.Write((byte)0x26); w.Write((byte)4); break;
                case SqlType.BigInt: w.Write((byte)0x26); w.Write((byte)8); break;
                case SqlType.SmallInt: w.Write((byte)0x26); w.Write((byte)2); break;
                case SqlType.TinyInt: w.Write((byte)0x26); w.Write((byte)1); break;
                case SqlType.Bit: w.Write((byte)0x68); w.Write((byte)1); break;
                case SqlType.Float: w.Write((byte)0x6D); w.Write((byte)8); break;
                case SqlType.Money: w.Write((byte)0x6E); w.Write((byte)8); break;
                case SqlType.DateTime: w.Write((byte)0x6F); w.Write((byte)8); break;
                // The DECIMALN length is always 17 whatever the precision. SQL Server sends 5, 9,
                // 13 or 17 bytes according to the column's precision, and Row writes the value at
                // that same length.
                case SqlType.Decimal: w.Write((byte)0x6A); w.Write((byte)17); w.Write(c.Precision); w.Write(c.Scale); break;
                case SqlType.Guid: w.Write((byte)0x24); w.Write((byte)16); break;
                case SqlType.NVarChar: w.Write((byte)0xE7); w.Write((ushort)(c.Max ? 0xFFFF : 8000)); w.Write(Collation); break;
                case SqlType.VarBinary: w.Write((byte)0xA5); w.Write((ushort)0xFFFF); break;
            }
        }

        public void ColMetaData(ResultSet rs)
        {
            w.Write((byte)0x81); w.Write((ushort)rs.Columns.Count);
            foreach (var c in rs.Columns)
            {
                w.Write(0);
                ushort flags = 0x0001 | 0x0008;
                if (c.Identity) flags = 0x0010;
                else if (c.Key || c.NotNull) flags = 0x0008;
                w.Write(flags);
                TypeInfo(c);
                BVarChar(c.Name);
            }
        }

        /// <summary>Browse-mode tokens after the metadata: TABNAME (base tables) and COLINFO (table, key and base name of
        /// each column).</summary>
        public void BrowseInfo(ResultSet rs)
        {
            if (rs.Base == null) return;
            var tables = new List<string>();
            foreach (var c in rs.Columns) if (c.BaseTable != null && !tables.Contains(c.BaseTable)) tables.Add(c.BaseTable);
            var tn = Sub(b =>
            {
                foreach (var t in tables)
                {
                    b.Write((byte)2);
                    // The schema is always written as dbo. SQL Server names the real schema of
                    // each base table.
                    b.Write((ushort)3); b.Write(Encoding.Unicode.GetBytes("dbo"));
                    b.Write((ushort)t.Length); b.Write(Encoding.Unicode.GetBytes(t));
                }
            });
            w.Write((byte)0xA4); w.Write((ushort)tn.Length); w.Write(tn);
            var ci = Sub(b =>
            {
                for (int i = 0; i < rs.Columns.Count; i++)
                {
                    var c = rs.Columns[i];
                    b.Write((byte)(i + 1));
                    b.Write((byte)(c.BaseTable == null ? 0 : tables.IndexOf(c.BaseTable) + 1));
                    byte status = 0;
                    if (c.BaseTable == null) status |= 0x04;
                    if (c.Key) status |= 0x08;
                    bool different = c.BaseColumn != null && c.BaseColumn != c.Name;
                    if (different) status |= 0x20;
                    b.Write(status);
                    if (different) BV(b, c.BaseColumn);
                }
            });
            w.Write((byte)0xA5); w.Write((ushort)ci.Length); w.Write(ci);
        }

        public void Row(ResultSet rs, object[] row)
        {
            w.Write((byte)0xD1);
            for (int i = 0; i < rs.Columns.Count; i++) Value(rs.Columns[i], row[i]);
        }

        static readonly DateTime Base = new DateTime(1900, 1, 1);

        void Value(Column c, object v)
        {
            bool isNull = v == null || v is DBNull;
            switch (c.Type)
            {
                case SqlType.Int: case SqlType.BigInt: case SqlType.SmallInt: case SqlType.TinyInt:
                    {
                        int len = c.Type == SqlType.Int ? 4 : c.Type == SqlType.BigInt ? 8 : c.Type == SqlType.SmallInt ? 2 : 1;
                        if (isNull) { w.Write((byte)0); break; }
                        long l = Convert.ToInt64(v);
                        w.Write((byte)len);
                        if (len == 4) w.Write((int)l); else if (len == 8) w.Write(l); else if (len == 2) w.Write((short)l); else w.Write((byte)l);
                        break;
                    }
                case SqlType.Bit:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)1); w.Write((byte)(Convert.ToBoolean(v) ? 1 : 0)); break;
                case SqlType.Float:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)8); w.Write(Convert.ToDouble(v, System.Globalization.CultureInfo.InvariantCulture)); break;
                case SqlType.Money:
                    {
                        if (isNull) { w.Write((byte)0); break; }
                        long m = (long)Math.Round(Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture) * 10000m);
                        w.Write((byte)8); w.Write((int)(m >> 32)); w.Write((uint)(m & 0xFFFFFFFF)); break;
                    }
                case SqlType.DateTime:
                    {
                        if (isNull) { w.Write((byte)0); break; }
                        DateTime d = (DateTime)v;
                        int days = (int)(d.Date - Base).TotalDays;
                        long ticks = (long)Math.Round((d - d.Date).Ticks / (TimeSpan.TicksPerMillisecond * 10m / 3m));
                        if (ticks >= 25920000) { days++; ticks = 0; }
                        w.Write((byte)8); w.Write(days); w.Write((uint)ticks); break;
                    }
                case SqlType.Decimal:
                    {
                        if (isNull) { w.Write((byte)0); break; }
                        decimal d = Math.Round(Convert.ToDecimal(v, System.Globalization.CultureInfo.InvariantCulture), c.Scale);
                        w.Write((byte)17); w.Write((byte)(d < 0 ? 0 : 1));
                        decimal a = Math.Abs(d);
                        for (int i = 0; i < c.Scale; i++) a *= 10;
                        var bits = decimal.GetBits(decimal.Truncate(a));
                        w.Write(bits[0]); w.Write(bits[1]); w.Write(bits[2]); w.Write(0);
                        break;
                    }
                case SqlType.Guid:
                    if (isNull) { w.Write((byte)0); break; }
                    w.Write((byte)16); w.Write(((Guid)v).ToByteArray()); break;
                case SqlType.NVarChar:
                    {
                        if (c.Max)
                        {
                            if (isNull) { w.Write(ulong.MaxValue); break; }
                            var b = Encoding.Unicode.GetBytes(Engine.Text(v));
                            w.Write((ulong)b.Length);
                            if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                            w.Write(0);
                        }
                        else
                        {
                            if (isNull) { w.Write((ushort)0xFFFF); break; }
                            var b = Encoding.Unicode.GetBytes(Engine.Text(v));
                            w.Write((ushort)b.Length); w.Write(b);
                        }
                        break;
                    }
                case SqlType.VarBinary:
                    {
                        if (isNull) { w.Write(ulong.MaxValue); break; }
                        var b = v as byte[] ?? Encoding.UTF8.GetBytes(Engine.Text(v));
                        w.Write((ulong)b.Length);
                        if (b.Length > 0) { w.Write(b.Length); w.Write(b); }
                        w.Write(0);
                        break;
                    }
            }
        }

        public void Flush() { w.Flush(); }
    }
}
