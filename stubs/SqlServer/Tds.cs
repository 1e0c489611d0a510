// Stand-in for Microsoft SQL Server (part of the TDS -> PostgreSQL stand-in): one client connection speaking TDS 7.4.
using System.Buffers.Binary;
using System.Globalization;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using Npgsql;
using NpgsqlTypes;

namespace SqlServerStandIn;

/// <summary>
/// Serves one TDS client by reading its packets, answering prelogin and login, and running SQL
/// batches, sp_executesql calls and transaction requests against PostgreSQL through Npgsql after
/// Rewriter turns them into PostgreSQL statements. Replies are built as tokens in outBuf and sent
/// in packets by Flush after each request. Results come back from Npgsql and are turned into TDS
/// column metadata and rows, with data types mapped to a small set of TDS types.
/// </summary>
class Session(TcpClient client, string pgConn)
{
    const byte Prelogin = 18, Login7 = 16, SqlBatch = 1, Rpc = 3, Attention = 6, TransMgr = 14;
    const ushort DoneMore = 0x1, DoneError = 0x2, DoneCount = 0x10, DoneAttn = 0x20;
    // Japanese_CI_AS
    static readonly byte[] Collation = [0x11, 0x04, 0xD0, 0x00, 0x00];

    readonly NetworkStream ns = client.GetStream();
    NpgsqlConnection pg;
    int packetSize = 4096;
    long txId;
    bool inTx;
    MemoryStream outBuf = new();

    public void Run()
    {
        try
        {
            while (true)
            {
                var (type, status, data) = Read();
                if (data == null) break;
                // A reset-connection status only rolls back an open transaction; SQL Server also
                // resets the rest of the session state, such as temporary tables and SET options.
                if ((status & 0x18) != 0 && inTx) { Exec("ROLLBACK"); inTx = false; }   // 接続のリセット
                switch (type)
                {
                    case Prelogin: PreloginReply(); break;
                    case Login7: Login(data); break;
                    case SqlBatch: Batch(Encoding.Unicode.GetString(data, Headers(data), data.Length - Headers(data)), null, false); break;
                    case Rpc: RpcCall(data); break;
                    case TransMgr: TxRequest(data); break;
                    // Requests are handled one at a time, so this attention reply is written only
                    // after the previous request has finished and nothing is cancelled; SQL Server
                    // stops the running batch.
                    case Attention: Done(0xFD, DoneAttn, 0, 0); break;
                }
                Flush();
            }
        }
        catch (Exception ex) when (ex is IOException or SocketException or ObjectDisposedException) { }
        catch (Exception ex) { Console.Error.WriteLine(ex); }
        finally { pg?.Dispose(); client.Dispose(); }
    }

    #region パケット
    (byte, byte, byte[]) Read()
    {
        var body = new MemoryStream(); var h = new byte[8]; byte type = 0, status;
        do
        {
            if (!ReadExact(h)) return (0, 0, null);
            type = h[0]; status = h[1];
            var p = new byte[BinaryPrimitives.ReadUInt16BigEndian(h.AsSpan(2)) - 8];
            if (!ReadExact(p)) return (0, 0, null);
            body.Write(p);
        } while ((status & 1) == 0);
        return (type, status, body.ToArray());
    }

    bool ReadExact(byte[] b)
    {
        for (int n = 0; n < b.Length;) { int r = ns.Read(b, n, b.Length - n); if (r == 0) return false; n += r; }
        return true;
    }

    void Flush()
    {
        var all = outBuf.ToArray(); outBuf = new();
        int max = packetSize - 8, pos = 0; byte id = 1;
        do
        {
            int n = Math.Min(max, all.Length - pos);
            var h = new byte[8] { 4, (byte)(pos + n >= all.Length ? 1 : 0), 0, 0, 0, 0, id++, 0 };
            BinaryPrimitives.WriteUInt16BigEndian(h.AsSpan(2), (ushort)(n + 8));
            ns.Write(h); ns.Write(all, pos, n); pos += n;
        } while (pos < all.Length);
    }

    static int Headers(byte[] d) => BitConverter.ToInt32(d, 0);   // ALL_HEADERS を読み飛ばす
    #endregion

    #region 書き込み
    void B(byte v) => outBuf.WriteByte(v);
    void U16(int v) { Span<byte> s = stackalloc byte[2]; BinaryPrimitives.WriteUInt16LittleEndian(s, (ushort)v); outBuf.Write(s); }
    void I32(int v) { Span<byte> s = stackalloc byte[4]; BinaryPrimitives.WriteInt32LittleEndian(s, v); outBuf.Write(s); }
    void I64(long v) { Span<byte> s = stackalloc byte[8]; BinaryPrimitives.WriteInt64LittleEndian(s, v); outBuf.Write(s); }
    void Bytes(byte[] b) => outBuf.Write(b);
    void BVarchar(string s) { B((byte)s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
    void UsVarchar(string s) { U16(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }

    void Token(byte token, Action body)
    {
        var save = outBuf; outBuf = new(); body(); var b = outBuf.ToArray(); outBuf = save;
        B(token); U16(b.Length); Bytes(b);
    }

    void EnvChange(byte type, byte[] nw, byte[] old) => Token(0xE3, () => { B(type); B((byte)nw.Length); Bytes(nw); B((byte)old.Length); Bytes(old); });
    void EnvChange(byte type, string nw, string old) => Token(0xE3, () => { B(type); BVarchar(nw); BVarchar(old); });
    void Done(byte token, ushort status, ushort cmd, long count) { B(token); U16(status); U16(cmd); I64(count); }

    void Error(int number, string msg) => Token(0xAA, () =>
    {
        // Severity is always 16, state 1, server name fixed and line number 1, where SQL Server
        // reports the real severity, server and line.
        I32(number); B(1); B(16); UsVarchar(msg.Length > 4000 ? msg[..4000] : msg); BVarchar("127.0.0.1"); BVarchar(""); I32(1);
    });
    #endregion

    #region ログイン
    void PreloginReply()
    {
        // VERSION, ENCRYPTION (暗号化なし), INSTOPT, THREADID, MARS
        byte[][] opts = [[15, 0, 0x07, 0xD0, 0, 0], [2], [0], [], [0]];
        int off = opts.Length * 5 + 1;
        for (int i = 0; i < opts.Length; i++)
        {
            B((byte)i); B((byte)(off >> 8)); B((byte)off); B(0); B((byte)opts[i].Length); off += opts[i].Length;
        }
        B(0xFF);
        foreach (var o in opts) Bytes(o);
    }

    void Login(byte[] d)
    {
        // User name and password are never read or checked, and the database name is not verified,
        // whereas SQL Server rejects bad credentials and unknown databases.
        packetSize = Math.Clamp(BitConverter.ToInt32(d, 8), 512, 32767);
        string db = Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, 68), BitConverter.ToUInt16(d, 70) * 2);
        try
        {
            pg = new NpgsqlConnection(pgConn);
            pg.Open();
        }
        catch (Exception ex)
        {
            Error(4060, ex.Message); Done(0xFD, DoneError, 0, 0); return;
        }
        EnvChange(1, db == "" ? "master" : db, "master");
        // The collation sent is always the same, whatever the database; SQL Server reports the
        // database's own collation.
        EnvChange(7, Collation, []);
        Token(0xAD, () => { B(1); Bytes([0x74, 0, 0, 4]); BVarchar("SQL Server stand-in"); Bytes([15, 0, 0x07, 0xD0]); });
        EnvChange(4, packetSize.ToString(), "4096");
        Done(0xFD, 0, 0, 0);
    }
    #endregion

    #region トランザクション
    void TxRequest(byte[] d)
    {
        int p = Headers(d);
        switch (BitConverter.ToUInt16(d, p))
        {
            case 5: Exec("BEGIN"); inTx = true; EnvChange(8, BitConverter.GetBytes(++txId), []); break;
            case 7: EndTx("COMMIT", 9); break;
            case 8: EndTx("ROLLBACK", 10); break;
        }
        Done(0xFD, 0, 0, 0);
    }

    void EndTx(string sql, byte env)
    {
        Exec(sql); inTx = false;
        EnvChange(env, [], BitConverter.GetBytes(txId));
    }

    void Exec(string sql) { using var c = new NpgsqlCommand(sql, pg); c.ExecuteNonQuery(); }
    #endregion

    #region RPC (sp_executesql)
    void RpcCall(byte[] d)
    {
        int p = Headers(d);
        int nameLen = BitConverter.ToUInt16(d, p); p += 2;
        string proc = nameLen == 0xFFFF ? (BitConverter.ToUInt16(d, p) == 10 ? "sp_executesql" : "?") : Encoding.Unicode.GetString(d, p, nameLen * 2);
        p += nameLen == 0xFFFF ? 2 : nameLen * 2;
        p += 2;   // option flags
        var vals = new List<(string, object)>();
        try
        {
            while (p < d.Length && d[p] != 0xFF && d[p] != 0xFE)
            {
                string name = Encoding.Unicode.GetString(d, p + 1, d[p] * 2); p += 1 + d[p] * 2 + 1;
                vals.Add((name, ParamValue(d, ref p)));
            }
            // Only sp_executesql is run; SQL Server would run any existing stored procedure, while
            // here every other name gets error 2812.
            if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || vals.Count == 0) throw new NotSupportedException($"Could not find stored procedure '{proc}'.");
        }
        catch (NotSupportedException ex)
        {
            Error(2812, ex.Message); Done(0xFE, DoneError, 0, 0); return;
        }
        var prms = new Dictionary<string, int>();
        var values = new List<object>();
        for (int i = 2; i < vals.Count; i++) { prms[vals[i].Item1.ToLowerInvariant()] = i - 1; values.Add(vals[i].Item2); }
        Batch((string)vals[0].Item2, prms, true, values);
    }

    /// <summary>Reads one TYPE_INFO and value of an RPC parameter.</summary>
    static object ParamValue(byte[] d, ref int p)
    {
        byte type = d[p++];
        switch (type)
        {
            case 0x26 or 0x68 or 0x6D or 0x6F or 0x24:   // INTN BITN FLTN DATETIMN GUID
                {
                    p++; int len = d[p++]; var v = d.AsSpan(p, len); p += len;
                    if (len == 0) return DBNull.Value;
                    return type switch
                    {
                        0x26 => len switch { 1 => (object)(int)v[0], 2 => BitConverter.ToInt16(v), 4 => BitConverter.ToInt32(v), _ => BitConverter.ToInt64(v) },
                        0x68 => v[0] != 0,
                        0x6D => len == 4 ? BitConverter.ToSingle(v) : BitConverter.ToDouble(v),
                        0x6F => len == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(v)).AddMinutes(BitConverter.ToUInt16(v[2..]))
                                         : new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(v)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(v[4..]) * 10 / 3.0)),
                        _ => new Guid(v),
                    };
                }
            case 0x6A or 0x6C:   // DECIMALN NUMERICN
                {
                    p += 2; int scale = d[p++]; int len = d[p++];
                    if (len == 0) return DBNull.Value;
                    var mag = new BigInteger(d.AsSpan(p + 1, len - 1), isUnsigned: true); bool neg = d[p] == 0; p += len;
                    return (decimal)(neg ? -mag : mag) / (decimal)BigInteger.Pow(10, scale);
                }
            case 0x28:   // DATEN
                {
                    int len = d[p++]; if (len == 0) return DBNull.Value;
                    int days = d[p] | d[p + 1] << 8 | d[p + 2] << 16; p += 3;
                    return new DateTime(1, 1, 1).AddDays(days);
                }
            case 0x29 or 0x2A:   // TIMEN DATETIME2N
                {
                    int scale = d[p++]; int len = d[p++]; if (len == 0) return DBNull.Value;
                    int tl = type == 0x29 ? len : len - 3; long ticks = 0;
                    for (int i = tl - 1; i >= 0; i--) ticks = ticks << 8 | d[p + i];
                    var time = TimeSpan.FromTicks(ticks * (long)Math.Pow(10, 7 - scale));
                    if (type == 0x29) { p += len; return time; }
                    int days = d[p + tl] | d[p + tl + 1] << 8 | d[p + tl + 2] << 16; p += len;
                    return new DateTime(1, 1, 1).AddDays(days) + time;
                }
            case 0xE7 or 0xEF or 0xA7 or 0xAF or 0xA5 or 0xAD:   // NVARCHAR NCHAR BIGVARCHAR BIGCHAR BIGVARBINARY BIGBINARY
                {
                    int max = BitConverter.ToUInt16(d, p); p += 2;
                    if (type is not (0xA5 or 0xAD)) p += 5;
                    byte[] raw;
                    if (max == 0xFFFF)
                    {
                        ulong total = BitConverter.ToUInt64(d, p); p += 8;
                        if (total == ulong.MaxValue) return DBNull.Value;
                        var ms = new MemoryStream();
                        for (int n; (n = BitConverter.ToInt32(d, p)) != 0; p += 4 + n) ms.Write(d, p + 4, n);
                        p += 4; raw = ms.ToArray();
                    }
                    else
                    {
                        int len = BitConverter.ToUInt16(d, p); p += 2;
                        if (len == 0xFFFF) return DBNull.Value;
                        raw = d[p..(p + len)]; p += len;
                    }
                    return type switch { 0xE7 or 0xEF => Encoding.Unicode.GetString(raw), 0xA7 or 0xAF => Encoding.GetEncoding(932).GetString(raw), _ => raw };
                }
            default: throw new NotSupportedException($"parameter type 0x{type:X2}");
        }
    }
    #endregion

    #region バッチの実行
    void Batch(string sql, Dictionary<string, int> prms, bool inProc, List<object> values = null)
    {
        var names = new Dictionary<string, string>();
        byte done = inProc ? (byte)0xFF : (byte)0xFD;
        bool failed = false;
        try
        {
            var stmts = Rewriter.Rewrite(sql, prms, names);
            for (int i = 0; i < stmts.Count; i++)
            {
                ushort more = i < stmts.Count - 1 || inProc ? DoneMore : (ushort)0;
                if (!Statement(stmts[i], values, names, done, more)) { failed = true; break; }
            }
            if (stmts.Count == 0 && !inProc) Done(0xFD, 0, 0, 0);
        }
        catch (Exception ex)
        {
            // Any failure while rewriting is reported as error 102 (incorrect syntax), whatever
            // its cause.
            Error(102, ex.Message); failed = true;
            if (!inProc) Done(0xFD, DoneError, 0, 0);
        }
        if (failed && !inProc) return;
        if (inProc)
        {
            B(0x79); I32(failed ? -6 : 0);   // RETURNSTATUS
            Done(0xFE, failed ? DoneError : (ushort)0, 0xE0, 0);
        }
    }

    /// <summary>Runs one statement and writes its result set or row count. False after an error.</summary>
    bool Statement(Stmt s, List<object> values, Dictionary<string, string> names, byte done, ushort more)
    {
        if (s.Tx != null)
        {
            if (s.Tx == "begin") { Exec("BEGIN"); inTx = true; EnvChange(8, BitConverter.GetBytes(++txId), []); }
            else if (inTx) EndTx(s.Tx.ToUpperInvariant(), s.Tx == "commit" ? (byte)9 : (byte)10);
            Done(done, more, s.Cmd, 0); return true;
        }
        // トランザクション中は文単位で取り消せるように SAVEPOINT を置く (SQL Server と同じく、エラーでもトランザクションは続く)
        if (inTx) Exec("SAVEPOINT tds_stmt");
        try
        {
            using var cmd = new NpgsqlCommand(s.Sql, pg) { CommandTimeout = 0 };
            // 数値は型付きで、文字列・日時などは型なし (リテラルと同じく文脈で型が決まる) で渡す。
            // 日時はこのプログラムの日付文字列の形 (yyyy/MM/dd[ HH:mm:ss]) にするので、文字列の日付列とも比べられる。
            if (values != null)
                foreach (var v in (s.Params ?? []).Select(i => values[i - 1]))
                    cmd.Parameters.Add(v switch
                    {
                        byte[] b => new NpgsqlParameter { NpgsqlDbType = NpgsqlDbType.Bytea, Value = b },
                        DBNull or string or bool or DateTime or Guid or TimeSpan => new NpgsqlParameter { NpgsqlDbType = NpgsqlDbType.Unknown, Value = v is DBNull ? v : Text(v) },
                        _ => new NpgsqlParameter { Value = v },
                    });
            using var r = cmd.ExecuteReader();
            do
            {
                if (r.FieldCount > 0) { long n = ResultSet(r, names); Done(done, (ushort)(DoneCount | more), 0xC1, n); }
                else Done(done, (ushort)((r.RecordsAffected >= 0 ? DoneCount : 0) | more), s.Cmd, Math.Max(0, r.RecordsAffected));
            } while (r.NextResult());
        }
        catch (Exception ex) when (ex is NpgsqlException or InvalidCastException or OverflowException)
        {
            if (inTx) Exec("ROLLBACK TO SAVEPOINT tds_stmt");
            // Only these SQLSTATE codes get matching SQL Server error numbers; all others are
            // reported as 50000.
            int num = (ex as PostgresException)?.SqlState switch { "23505" => 2627, "55P03" => 1222, "40P01" => 1205, "57014" => 1222, "42P01" => 208, "42703" => 207, "42601" => 102, _ => 50000 };
            string msg = (ex as PostgresException)?.MessageText ?? ex.Message;
            Console.Error.WriteLine($"{msg}\n  {s.Sql.Trim()}");
            Error(num, msg);
            Done(done, (ushort)(DoneError | (done == 0xFF ? DoneMore : 0)), s.Cmd, 0);
            return false;
        }
        if (inTx) Exec("RELEASE SAVEPOINT tds_stmt");
        return true;
    }

    static string Text(object v) => v switch
    {
        bool b => b ? "1" : "0",
        DateTime t => t.ToString(t.TimeOfDay == TimeSpan.Zero ? "yyyy/MM/dd" : t.Millisecond == 0 ? "yyyy/MM/dd HH:mm:ss" : "yyyy/MM/dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
        IFormattable f => f.ToString(null, CultureInfo.InvariantCulture),
        _ => v.ToString(),
    };
    #endregion

    #region 結果セット
    enum Col { Int, Bit, Float, Dec, Date, Str, Bin }

    long ResultSet(NpgsqlDataReader r, Dictionary<string, string> names)
    {
        int n = r.FieldCount;
        var rows = new List<object[]>();
        // Every row is read into memory before COLMETADATA is written; SQL Server streams rows as
        // they are produced.
        while (r.Read()) { var v = new object[n]; for (int i = 0; i < n; i++) v[i] = r.IsDBNull(i) ? null : Value(r, i); rows.Add(v); }
        var kind = new Col[n]; var size = new int[n]; var scale = new int[n]; var big = new bool[n];
        var schema = r.GetColumnSchema();
        for (int i = 0; i < n; i++)
        {
            var t = r.GetFieldType(i);
            kind[i] = t == typeof(short) || t == typeof(int) || t == typeof(long) ? Col.Int : t == typeof(bool) ? Col.Bit
                : t == typeof(float) || t == typeof(double) ? Col.Float : t == typeof(decimal) ? Col.Dec : t == typeof(DateTime) ? Col.Date
                : t == typeof(byte[]) ? Col.Bin : Col.Str;
            size[i] = t == typeof(short) ? 2 : t == typeof(int) ? 4 : t == typeof(float) ? 4 : 8;
            if (kind[i] == Col.Dec)
                scale[i] = schema[i].NumericScale ?? rows.Select(x => x[i] == null ? 0 : (int)((decimal)x[i]).Scale).DefaultIfEmpty(0).Max();
            if (kind[i] == Col.Str) for (int k = 0; k < rows.Count; k++) if (rows[k][i] != null) rows[k][i] = Convert.ToString(rows[k][i], CultureInfo.InvariantCulture);
            if (kind[i] is Col.Str or Col.Bin) big[i] = rows.Any(x => x[i] != null && (x[i] is string s ? s.Length > 4000 : ((byte[])x[i]).Length > 8000));
        }
        // COLMETADATA
        B(0x81); U16(n);
        for (int i = 0; i < n; i++)
        {
            I32(0); U16(1);
            switch (kind[i])
            {
                case Col.Int: B(0x26); B((byte)size[i]); break;
                case Col.Bit: B(0x68); B(1); break;
                case Col.Float: B(0x6D); B((byte)size[i]); break;
                // Decimal columns are always declared with precision 38, not the column's own
                // precision as SQL Server does.
                case Col.Dec: B(0x6A); B(17); B(38); B((byte)scale[i]); break;
                // Every date or time column goes out as an 8-byte datetime rounded to 1/300-second
                // steps, where SQL Server sends date, time and datetime2 columns in their own
                // types.
                case Col.Date: B(0x6F); B(8); break;
                case Col.Str: B(0xE7); U16(big[i] ? 0xFFFF : 8000); Bytes(Collation); break;
                case Col.Bin: B(0xA5); U16(big[i] ? 0xFFFF : 8000); break;
            }
            BVarchar(ColumnName(r.GetName(i), names));
        }
        foreach (var row in rows)
        {
            B(0xD1);
            for (int i = 0; i < n; i++) WriteValue(kind[i], size[i], scale[i], big[i], row[i]);
        }
        return rows.Count;
    }

    static object Value(NpgsqlDataReader r, int i)
    {
        var v = r.GetValue(i);
        return v is DateTime t && t.Kind == DateTimeKind.Utc ? t.ToLocalTime() : v;
    }

    /// <summary>PostgreSQL folds names to lower case; give them back as the SQL (or else the schema) spelled them.</summary>
    static string ColumnName(string pgName, Dictionary<string, string> names)
    {
        if (pgName == "?column?") return "";
        if (names.TryGetValue(pgName, out var s)) return s;
        lock (Rewriter.SchemaNames) if (Rewriter.SchemaNames.TryGetValue(pgName, out s)) return s;
        return pgName.ToUpperInvariant();
    }

    void WriteValue(Col kind, int size, int scale, bool big, object v)
    {
        switch (kind)
        {
            case Col.Int:
                if (v == null) { B(0); break; }
                B((byte)size); long l = Convert.ToInt64(v);
                if (size == 2) U16((int)l); else if (size == 4) I32((int)l); else I64(l);
                break;
            case Col.Bit: if (v == null) B(0); else { B(1); B((byte)((bool)v ? 1 : 0)); } break;
            case Col.Float:
                if (v == null) { B(0); break; }
                B((byte)size); Bytes(size == 4 ? BitConverter.GetBytes((float)v) : BitConverter.GetBytes(Convert.ToDouble(v)));
                break;
            case Col.Dec:
                {
                    if (v == null) { B(0); break; }
                    decimal m = (decimal)v;
                    if (m.Scale > scale) m = Math.Round(m, scale);
                    var bits = decimal.GetBits(m);
                    var mag = new BigInteger((uint)bits[0]) | new BigInteger((uint)bits[1]) << 32 | new BigInteger((uint)bits[2]) << 64;
                    mag *= BigInteger.Pow(10, scale - m.Scale);
                    var b = new byte[16]; mag.TryWriteBytes(b, out _, isUnsigned: true);
                    B(17); B((byte)(m < 0 ? 0 : 1)); Bytes(b);
                    break;
                }
            case Col.Date:
                {
                    if (v == null) { B(0); break; }
                    var t = (DateTime)v; var day = new DateTime(1900, 1, 1);
                    B(8); I32((int)(t.Date - day).TotalDays); I32((int)Math.Round((t - t.Date).Ticks / (TimeSpan.TicksPerMillisecond * 10 / 3.0)));
                    break;
                }
            default:
                {
                    byte[] b = v == null ? null : v as byte[] ?? Encoding.Unicode.GetBytes((string)v);
                    if (!big) { if (b == null) U16(0xFFFF); else { U16(b.Length); Bytes(b); } break; }
                    if (b == null) { I64(-1); break; }
                    I64(b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); }
                    I32(0);
                    break;
                }
        }
    }
    #endregion
}
