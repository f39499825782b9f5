// A stand-in for SQL Server: TDS tokens (written) and RPC parameter values (read).
using System;
using System.Globalization;
using System.IO;
using System.Numerics;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>The SQL Server type that one result column is sent as.</summary>
    class ColumnType
    {
        public byte Type;          // 0x26 INTN, 0x6C NUMERICN, 0x6D FLTN, 0x68 BITN, 0x6F DATETIMN, 0xE7 NVARCHAR, 0xA5 VARBINARY
        public int Size;           // INTN/FLTN bytes, NVARCHAR characters (-1 = max)
        public byte Precision = 18, Scale;
        public bool Identity;
    }

    class Tds
    {
        static readonly DateTime Epoch = new DateTime(1900, 1, 1);
        readonly MemoryStream ms = new MemoryStream();
        int lastDone = -1;

        public byte[] ToArray() => ms.ToArray();
        public void Byte(byte b) => ms.WriteByte(b);
        public void Bytes(byte[] b) => ms.Write(b, 0, b.Length);
        public void UShort(int v) { Byte((byte)v); Byte((byte)(v >> 8)); }
        public void Int(int v) => Bytes(BitConverter.GetBytes(v));
        public void Long(long v) => Bytes(BitConverter.GetBytes(v));
        public void BVarChar(string s) { Byte((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
        public void UsVarChar(string s) { UShort(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

        /// <summary>A token with a two-byte length before its body.</summary>
        public void Token(byte token, Action<Tds> body)
        {
            var t = new Tds();
            body(t);
            byte[] b = t.ToArray();
            Byte(token); UShort(b.Length); Bytes(b);
        }

        public void EnvChange(byte type, string value, string old) => Token(0xE3, t => { t.Byte(type); t.BVarChar(value); t.BVarChar(old); });

        public void Error(int number, string message, byte severity) => Token(0xAA, t =>
        {
            t.Int(number); t.Byte(1); t.Byte(severity); t.UsVarChar(message);
            t.BVarChar(Environment.MachineName); t.BVarChar(""); t.Int(1);
        });

        /// <summary>DONE (0xFD), DONEPROC (0xFE) or DONEINPROC (0xFF); status 0x10 = count valid, 0x01 = more follows.</summary>
        public void Done(byte token, int status, int curCmd, long count)
        {
            Byte(token);
            lastDone = (int)ms.Position;
            UShort(status); UShort(curCmd); Long(count);
        }

        public bool HasDone => lastDone >= 0;

        /// <summary>Clears the "more" bit of the last DONE written, which ends the batch.</summary>
        public void EndBatch()
        {
            if (lastDone < 0) return;
            byte[] b = ms.GetBuffer();
            b[lastDone] = (byte)(b[lastDone] & ~1);
        }

        public void ColMetadata(string[] names, ColumnType[] types, bool[] nullable)
        {
            Byte(0x81); UShort(names.Length);
            for (int i = 0; i < names.Length; i++)
            {
                ColumnType c = types[i];
                Int(0);
                UShort(c.Identity ? 0x10 : (nullable[i] ? 0x09 : 0x08));
                Byte(c.Type);
                switch (c.Type)
                {
                    case 0x6C: Byte(NumericLength(c.Precision)); Byte(c.Precision); Byte(c.Scale); break;
                    case 0xE7: UShort(c.Size < 0 ? 0xFFFF : c.Size * 2); Bytes(new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 }); break;
                    case 0xA5: UShort(0xFFFF); break;
                    default: Byte((byte)c.Size); break;
                }
                BVarChar(names[i]);
            }
        }

        static byte NumericLength(int precision) => (byte)(precision <= 9 ? 5 : precision <= 19 ? 9 : precision <= 28 ? 13 : 17);

        /// <summary>One value of a ROW token, converted from what SQLite holds to the column's SQL Server type.</summary>
        public void Value(ColumnType c, object v)
        {
            if (v is DBNull || v == null)
            {
                if (c.Type == 0xE7 && c.Size >= 0) UShort(0xFFFF);
                else if (c.Type == 0xE7 || c.Type == 0xA5) Long(-1);
                else Byte(0);
                return;
            }
            switch (c.Type)
            {
                case 0x26:
                    long l = (long)Math.Round(ToDouble(v));
                    Byte((byte)c.Size);
                    Bytes(BitConverter.GetBytes(l).AsSpan(0, c.Size).ToArray());
                    break;
                case 0x6D:
                    Byte((byte)c.Size);
                    if (c.Size == 4) Bytes(BitConverter.GetBytes((float)ToDouble(v))); else Bytes(BitConverter.GetBytes(ToDouble(v)));
                    break;
                case 0x68:
                    Byte(1); Byte((byte)(IsTrue(v) ? 1 : 0));
                    break;
                case 0x6C:
                    decimal d = v is long li ? li : v is double db ? (decimal)db : decimal.TryParse(Convert.ToString(v, CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out decimal p) ? p : 0m;
                    BigInteger scaled = new BigInteger(Math.Round(Math.Abs(d) * (decimal)Math.Pow(10, c.Scale)));
                    int len = NumericLength(c.Precision);
                    byte[] mag = new byte[len - 1];
                    byte[] raw = scaled.ToByteArray();
                    Array.Copy(raw, mag, Math.Min(raw.Length, mag.Length));
                    Byte((byte)len); Byte((byte)(d < 0 ? 0 : 1)); Bytes(mag);
                    break;
                case 0x6F:
                    DateTime t = v is string s ? ParseDate(s) : new DateTime(1900, 1, 1).AddDays(ToDouble(v));
                    Byte(8);
                    Int((t.Date - Epoch).Days);
                    Int((int)Math.Round(t.TimeOfDay.TotalMilliseconds * 0.3));
                    break;
                case 0xA5:
                    byte[] bin = v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                    Plp(bin);
                    break;
                default:
                    string text = v is double dbl ? dbl.ToString("R", CultureInfo.InvariantCulture) : Convert.ToString(v, CultureInfo.InvariantCulture);
                    byte[] b = Encoding.Unicode.GetBytes(text);
                    if (c.Size < 0) Plp(b); else { UShort(b.Length); Bytes(b); }
                    break;
            }
        }

        void Plp(byte[] b)
        {
            Long(b.Length);
            if (b.Length > 0) { Int(b.Length); Bytes(b); }
            Int(0);
        }

        public static bool IsTrue(object v) => v is string s ? s.Trim().Equals("true", StringComparison.OrdinalIgnoreCase) || s.Trim() == "1" : ToDouble(v) != 0;

        public static double ToDouble(object v)
        {
            if (v is long l) return l;
            if (v is double d) return d;
            string s = Convert.ToString(v, CultureInfo.InvariantCulture).Trim();
            if (double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out double r)) return r;
            return s.Equals("true", StringComparison.OrdinalIgnoreCase) ? 1 : 0;
        }

        public static DateTime ParseDate(string s)
        {
            if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime t)) return t;
            return DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out t) ? t : Epoch;
        }

        public static string IsoDate(DateTime t) => t.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

        /// <summary>Reads one RPC parameter (TYPE_INFO then value) as a value SQLite can bind.</summary>
        public static object ReadValue(byte[] d, ref int p)
        {
            byte type = d[p++];
            int len;
            switch (type)
            {
                case 0x30: return (long)d[p++];
                case 0x32: return d[p++] != 0 ? "True" : "False";
                case 0x34: p += 2; return (long)BitConverter.ToInt16(d, p - 2);
                case 0x38: p += 4; return (long)BitConverter.ToInt32(d, p - 4);
                case 0x7F: p += 8; return BitConverter.ToInt64(d, p - 8);
                case 0x3B: p += 4; return (double)BitConverter.ToSingle(d, p - 4);
                case 0x3E: p += 8; return BitConverter.ToDouble(d, p - 8);
                case 0x3D: p += 8; return DateTimeValue(d, p - 8, 8);
                case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x24:
                    p++; len = d[p++]; p += len;
                    if (len == 0) return DBNull.Value;
                    int at = p - len;
                    if (type == 0x68) return d[at] != 0 ? "True" : "False";
                    if (type == 0x6D) return len == 4 ? BitConverter.ToSingle(d, at) : BitConverter.ToDouble(d, at);
                    if (type == 0x6F) return DateTimeValue(d, at, len);
                    if (type == 0x24) return new Guid(d.AsSpan(at, 16)).ToString();
                    return len == 1 ? d[at] : len == 2 ? BitConverter.ToInt16(d, at) : len == 4 ? BitConverter.ToInt32(d, at) : BitConverter.ToInt64(d, at);
                case 0x6A: case 0x6C:
                    p++; int scale = d[p + 1]; p += 2; len = d[p++]; p += len;
                    if (len == 0) return DBNull.Value;
                    byte[] mag = new byte[len];
                    Array.Copy(d, p - len + 1, mag, 0, len - 1);
                    decimal value = (decimal)new BigInteger(mag) / (decimal)Math.Pow(10, scale);
                    if (d[p - len] == 0) value = -value;
                    return scale == 0 && Math.Abs(value) < long.MaxValue ? (object)(long)value : (double)value;
                case 0x28: case 0x29: case 0x2A: case 0x2B:
                    int fscale = type == 0x28 ? 0 : d[p++];
                    len = d[p++]; p += len;
                    if (len == 0) return DBNull.Value;
                    int s0 = p - len, timeLen = type == 0x28 ? 0 : (type == 0x2B ? len - 5 : len - 3);
                    long ticks = 0;
                    for (int i = timeLen - 1; i >= 0; i--) ticks = ticks * 256 + d[s0 + i];
                    int days = d[s0 + timeLen] | d[s0 + timeLen + 1] << 8 | d[s0 + timeLen + 2] << 16;
                    return IsoDate(new DateTime(1, 1, 1).AddDays(days).AddTicks(ticks * (long)Math.Pow(10, 7 - fscale)));
                case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
                    int max = BitConverter.ToUInt16(d, p); p += 2;
                    bool unicode = type == 0xE7 || type == 0xEF, binary = type == 0xA5 || type == 0xAD;
                    if (!binary) p += 5;
                    byte[] bytes;
                    if (max == 0xFFFF)
                    {
                        ulong total = BitConverter.ToUInt64(d, p); p += 8;
                        if (total == ulong.MaxValue) return DBNull.Value;
                        var acc = new MemoryStream();
                        for (int chunk; (chunk = BitConverter.ToInt32(d, p)) != 0; p += chunk) { p += 4; acc.Write(d, p, chunk); }
                        p += 4;
                        bytes = acc.ToArray();
                    }
                    else
                    {
                        len = BitConverter.ToUInt16(d, p); p += 2;
                        if (len == 0xFFFF) return DBNull.Value;
                        bytes = d.AsSpan(p, len).ToArray(); p += len;
                    }
                    if (binary) return bytes;
                    string s = unicode ? Encoding.Unicode.GetString(bytes) : Encoding.Latin1.GetString(bytes);
                    return Engine.DateText(s) ?? s;
                default:
                    throw new NotSupportedException("parameter type 0x" + type.ToString("X2"));
            }
        }

        static string DateTimeValue(byte[] d, int at, int len)
        {
            DateTime t = len == 4
                ? Epoch.AddDays(BitConverter.ToUInt16(d, at)).AddMinutes(BitConverter.ToUInt16(d, at + 2))
                : Epoch.AddDays(BitConverter.ToInt32(d, at)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, at + 4) / 0.3));
            return IsoDate(t);
        }
    }
}
