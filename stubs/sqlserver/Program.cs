// Stands in for Microsoft SQL Server in this project's tests and runs: a TDS 7.4 listener on
// 127.0.0.1 that runs each request on PostgreSQL (PGHOST/PGPORT), after TSql.Rewrite has turned
// the T-SQL into PostgreSQL. Each TDS login opens its own PostgreSQL session with the login's
// user, password and database. SQLSTUB_LINKED="server.db=schema;..." points the linked-server
// names [server].db.dbo.table at a schema of the current database (see TSql.Linked).
//   dotnet SqlServerStub.dll <port>                                    serve until killed
//   dotnet SqlServerStub.dll --run <database> <user> <password> <file.sql>  apply a T-SQL script
using System.Globalization;
using System.Net;
using System.Net.Sockets;
using System.Numerics;
using System.Text;
using Npgsql;

static class Program
{
    static int Main(string[] a)
    {
        if (a.Length == 5 && a[0] == "--run") return RunScript(a[1], a[2], a[3], File.ReadAllText(a[4]));
        var listener = new TcpListener(IPAddress.Loopback, int.Parse(a[0]));
        listener.Start();
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + a[0]);
        while (true)
        {
            var client = listener.AcceptTcpClient();
            new Thread(() => new TdsSession(client).Run()) { IsBackground = true }.Start();
        }
    }

    public static NpgsqlConnection Open(string database, string user, string password)
    {
        var cs = new NpgsqlConnectionStringBuilder
        {
            Host = Environment.GetEnvironmentVariable("PGHOST") ?? "127.0.0.1",
            Port = int.Parse(Environment.GetEnvironmentVariable("PGPORT") ?? "5432"),
            Database = database == "" ? user : database, Username = user, Password = password,
            Pooling = false, Timezone = TimeZoneInfo.Local.Id
        };
        var pg = new NpgsqlConnection(cs.ToString());
        pg.Open();
        // Every connect, so a database made again while this runs gets it too; it does nothing twice.
        try { new NpgsqlCommand(TSql.Setup, pg).ExecuteNonQuery(); }
        catch (PostgresException e) { Console.Error.WriteLine("setup SQL in " + pg.Database + ": " + e.MessageText); }
        return pg;
    }

    static int RunScript(string database, string user, string password, string script)
    {
        using var pg = Open(database, user, password);
        foreach (var batch in System.Text.RegularExpressions.Regex.Split(script, @"^\s*go\s*$",
                     System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase))
            foreach (var st in TSql.Rewrite(batch, pg.Database, out _))
                try { new NpgsqlCommand(st, pg).ExecuteNonQuery(); }
                catch (PostgresException e) { Console.Error.WriteLine(e.MessageText + "\n  in: " + st); return 1; }
        return 0;
    }
}

/// <summary>Builds the token stream of one TDS response (little-endian, UCS-2 strings).</summary>
class Tokens
{
    public readonly MemoryStream M = new MemoryStream();
    public readonly BinaryWriter W;
    public Tokens() { W = new BinaryWriter(M, Encoding.Unicode); }
    public void B(int b) => W.Write((byte)b);
    public void BVar(string s) { B(s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
    public void UsVar(string s) { W.Write((ushort)s.Length); W.Write(Encoding.Unicode.GetBytes(s)); }
    public void Done(int token, int status, int curCmd, long count) { B(token); W.Write((ushort)status); W.Write((ushort)curCmd); W.Write(count); }
    public void Env(int type, byte[] nv, byte[] ov)
    {
        B(0xE3); W.Write((ushort)(3 + nv.Length + ov.Length)); B(type);
        B(nv.Length); W.Write(nv); B(ov.Length); W.Write(ov);
    }
    public void Env(int type, string nv, string ov)
    {
        B(0xE3); W.Write((ushort)(3 + 2 * (nv.Length + ov.Length))); B(type); BVar(nv); BVar(ov);
    }
    public void Error(int number, int cls, string msg)
    {
        var t = new Tokens();
        t.W.Write(number); t.B(1); t.B(cls); t.UsVar(msg); t.BVar("SQLSTUB"); t.BVar(""); t.W.Write(1);
        B(0xAA); W.Write((ushort)t.M.Length); W.Write(t.M.ToArray());
    }
}

class TdsSession
{
    // Latin1_General_CI_AS; text travels as NVARCHAR, so the code page is never used.
    static readonly byte[] Collation = { 0x09, 0x04, 0xD0, 0x00, 0x34 };
    readonly TcpClient client;
    readonly NetworkStream net;
    int packetSize = 4096;
    byte packetId;
    NpgsqlConnection pg;
    NpgsqlTransaction tx;
    long txId;
    bool resetAck;

    public TdsSession(TcpClient c) { client = c; net = c.GetStream(); }

    public void Run()
    {
        try
        {
            while (ReadMessage(out int type, out int status, out byte[] m))
            {
                if (type == 0x12) Send(Prelogin());
                else if (type == 0x10) { if (!Login(m)) break; }
                else if (type == 0x06) { var t = new Tokens(); t.Done(0xFD, 0x20, 0, 0); Send(t); }
                else
                    try
                    {
                        Reset(status);
                        if (type == 0x01) { int h = BitConverter.ToInt32(m, 0); Send(Execute(Encoding.Unicode.GetString(m, h, m.Length - h), new Dictionary<string, string>(), false)); }
                        else if (type == 0x03) Send(Rpc(m));
                        else if (type == 0x0E) Send(TransactionRequest(m));
                    }
                    catch (Exception e) when (!(e is IOException || e is SocketException))
                    {
                        var t = Begin();
                        t.Error(50000, 16, e is PostgresException pe ? pe.MessageText : e.Message);
                        t.Done(0xFD, 0x02, 0, 0);
                        Send(t);
                    }
            }
        }
        catch (Exception e) when (e is IOException || e is SocketException) { }
        catch (Exception e) { Console.Error.WriteLine(e); }
        finally { pg?.Dispose(); client.Dispose(); }
    }

    bool ReadMessage(out int type, out int status, out byte[] message)
    {
        var body = new MemoryStream();
        var h = new byte[8];
        type = status = -1;
        do
        {
            if (!ReadFull(h, 8)) { message = null; return false; }
            if (type < 0) { type = h[0]; status = h[1]; }
            var p = new byte[(h[2] << 8 | h[3]) - 8];
            if (!ReadFull(p, p.Length)) { message = null; return false; }
            body.Write(p);
        } while ((h[1] & 1) == 0);
        message = body.ToArray();
        return true;
    }

    bool ReadFull(byte[] b, int n)
    {
        for (int got = 0, r; got < n; got += r)
            if ((r = net.Read(b, got, n - got)) == 0) return false;
        return true;
    }

    void Send(Tokens t) => Send(t.M.ToArray());

    void Send(byte[] payload)
    {
        int chunk = packetSize - 8, off = 0;
        do
        {
            int n = Math.Min(chunk, payload.Length - off);
            bool last = off + n == payload.Length;
            // Bytes 4 and 5 of each header, the session id, are always 0 here, where SQL Server
            // sends the session's SPID.
            net.Write(new byte[] { 0x04, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, packetId++, 0 });
            net.Write(payload, off, n);
            off += n;
        } while (off < payload.Length);
    }

    static byte[] Prelogin()
    {
        // VERSION 11.0.3128, ENCRYPTION NOT_SUP (no TLS follows), INSTOPT ok, MARS off.
        return new byte[] { 0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, 0xFF,
            11, 0, 0x0C, 0x38, 0, 0, 2, 0, 0 };
    }

    bool Login(byte[] m)
    {
        string Str(int at) => Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, at), 2 * BitConverter.ToUInt16(m, at + 2));
        var pw = Encoding.Unicode.GetBytes(Str(44)).Select(b => { b ^= 0xA5; return (byte)(b << 4 | b >> 4); }).ToArray();
        string user = Str(40), database = Str(68);
        var t = new Tokens();
        try { pg = Program.Open(database, user, Encoding.Unicode.GetString(pw)); }
        catch (Exception e)
        {
            t.Error(18456, 14, "Login failed for user '" + user + "'. " + (e is PostgresException pe ? pe.MessageText : e.Message));
            t.Done(0xFD, 0x02, 0, 0);
            Send(t);
            return false;
        }
        int asked = BitConverter.ToInt32(m, 8);
        t.Env(1, pg.Database, "master");
        t.Env(7, Collation, new byte[0]);
        var ack = new Tokens();
        ack.B(1); ack.W.Write(new byte[] { 0x74, 0, 0, 4 }); ack.BVar("Microsoft SQL Server"); ack.W.Write(new byte[] { 11, 0, 0x0C, 0x38 });
        t.B(0xAD); t.W.Write((ushort)ack.M.Length); t.W.Write(ack.M.ToArray());
        t.Env(4, (asked > 512 ? asked : 4096).ToString(), "4096");
        t.Done(0xFD, 0, 0, 0);
        Send(t);
        if (asked > 512) packetSize = asked;
        return true;
    }

    /// <summary>RESETCONNECTION(-SKIPTRAN) of a pooled connection: roll back, drop temp tables.</summary>
    void Reset(int status)
    {
        if ((status & 0x18) == 0) return;
        if ((status & 0x08) != 0 && tx != null) { tx.Rollback(); tx = null; }
        // Only temp tables and, for a plain reset, the open transaction are cleared. Settings made
        // on the PostgreSQL session stay, where SQL Server's reset also restores session options.
        new NpgsqlCommand("discard temp", pg).ExecuteNonQuery();
        resetAck = true;
    }

    Tokens Begin()
    {
        var t = new Tokens();
        if (resetAck) t.Env(18, new byte[0], new byte[0]);
        resetAck = false;
        return t;
    }

    static int SqlNumber(PostgresException e) => e.SqlState switch
    {
        "23505" => 2627, "42P01" => 208, "42703" => 207, "23502" => 515, "22P02" => 8114, "42601" => 102, _ => 50000
    };

    /// <summary>Runs one batch: a result set or a row count per statement, then a final DONE.</summary>
    Tokens Execute(string sql, Dictionary<string, string> values, bool rpc)
    {
        var t = Begin();
        // No RETURNSTATUS token goes before the closing DONEPROC of an RPC, where SQL Server sends
        // one for each RPC.
        int done = rpc ? 0xFF : 0xFD, last = rpc ? 0xFE : 0xFD;
        try
        {
            foreach (var st in TSql.Rewrite(sql, pg.Database, out var names, values))
            {
                if (tx != null) new NpgsqlCommand("savepoint tsql_statement", pg).ExecuteNonQuery();
                try { RunStatement(st, names, t, done); }
                catch (PostgresException) when (tx != null)
                {
                    // As SQL Server does, a failed statement undoes only itself, not the transaction.
                    new NpgsqlCommand("rollback to savepoint tsql_statement", pg).ExecuteNonQuery();
                    throw;
                }
            }
            t.Done(last, 0, 0, 0);
        }
        catch (PostgresException e)
        {
            t.Error(SqlNumber(e), 16, e.MessageText);
            t.Done(last, 0x02, 0, 0);
        }
        return t;
    }

    void RunStatement(string st, Dictionary<string, string> names, Tokens t, int done)
    {
        using var cmd = new NpgsqlCommand(st, pg);
        using var r = cmd.ExecuteReader();
        if (r.FieldCount > 0)
        {
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[r.FieldCount];
                for (int i = 0; i < row.Length; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                rows.Add(row);
            }
            WriteResult(r, rows, names, t);
            t.Done(done, 0x11, 0xC1, rows.Count);
            return;
        }
        r.Close();
        string verb = st.Split(' ')[0].ToLowerInvariant();
        int curCmd = verb == "insert" ? 0xC3 : verb == "delete" ? 0xC4 : verb == "update" ? 0xC5 : verb == "select" ? 0xC1 : 0;
        if (r.RecordsAffected >= 0 && curCmd != 0) t.Done(done, 0x11, curCmd == 0xC1 ? 0 : curCmd, r.RecordsAffected);
        else t.Done(done, 0x01, 0, 0);
    }

    static void WriteResult(NpgsqlDataReader r, List<object[]> rows, Dictionary<string, string> names, Tokens t)
    {
        int n = r.FieldCount;
        var kinds = new Type[n];
        var prec = new int[n];
        var scale = new int[n];
        t.B(0x81); t.W.Write((ushort)n);
        for (int i = 0; i < n; i++)
        {
            var ft = kinds[i] = r.GetFieldType(i);
            t.W.Write(0); t.W.Write((ushort)1);
            if (ft == typeof(short) || ft == typeof(int) || ft == typeof(long)) { t.B(0x26); t.B(Size(ft)); }
            else if (ft == typeof(decimal))
            {
                // numeric(p,s) keeps its declaration; a bare numeric gets 38 and the widest scale seen.
                var typmod = System.Text.RegularExpressions.Regex.Match(r.GetDataTypeName(i), @"\((\d+),(\d+)\)");
                prec[i] = typmod.Success ? int.Parse(typmod.Groups[1].Value) : 0;
                scale[i] = typmod.Success ? int.Parse(typmod.Groups[2].Value) : 0;
                if (prec[i] == 0)
                {
                    prec[i] = 38;
                    scale[i] = rows.Select(row => row[i] == null ? 0 : decimal.GetBits((decimal)row[i])[3] >> 16 & 0xFF).DefaultIfEmpty(0).Max();
                }
                t.B(0x6A); t.B(DecimalLength(prec[i])); t.B(prec[i]); t.B(scale[i]);
            }
            else if (ft == typeof(DateTime)) { t.B(0x6F); t.B(8); }
            else
            {
                kinds[i] = typeof(string);
                // Every other PostgreSQL type, such as boolean, float or bytea, goes out as
                // nvarchar text through Convert.ToString, where SQL Server would send bit, float
                // or varbinary columns.
                t.B(0xE7); t.W.Write((ushort)8000); t.W.Write(Collation);
            }
            string name = r.GetName(i);
            t.BVar(name == "?column?" ? "" : names.TryGetValue(name, out var spelt) ? spelt : name);
        }
        foreach (var row in rows)
        {
            t.B(0xD1);
            for (int i = 0; i < n; i++) WriteValue(t, kinds[i], row[i], prec[i], scale[i]);
        }
    }

    static int Size(Type ft) => ft == typeof(short) ? 2 : ft == typeof(int) ? 4 : 8;
    static int DecimalLength(int p) => p <= 9 ? 5 : p <= 19 ? 9 : p <= 28 ? 13 : 17;

    static void WriteValue(Tokens t, Type kind, object v, int prec, int scale)
    {
        var w = t.W;
        if (kind == typeof(string))
        {
            if (v == null) { w.Write((ushort)0xFFFF); return; }
            var b = Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
            w.Write((ushort)b.Length); w.Write(b);
        }
        else if (v == null) t.B(0);
        else if (kind == typeof(decimal))
        {
            var d = (decimal)v;
            var mag = BigInteger.Parse(Math.Abs(d).ToString("F" + scale, CultureInfo.InvariantCulture).Replace(".", ""));
            var bytes = new byte[DecimalLength(prec) - 1];
            var mb = mag.ToByteArray();
            Array.Copy(mb, bytes, Math.Min(mb.Length, bytes.Length));
            t.B(bytes.Length + 1); t.B(d < 0 ? 0 : 1); w.Write(bytes);
        }
        else if (kind == typeof(DateTime))
        {
            var dt = (DateTime)v;
            if (dt.Kind == DateTimeKind.Utc) dt = dt.ToLocalTime();
            t.B(8);
            w.Write((dt.Date - new DateTime(1900, 1, 1)).Days);
            w.Write((uint)Math.Round(dt.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond));
        }
        else
        {
            int size = Size(kind);
            t.B(size);
            long x = Convert.ToInt64(v);
            for (int k = 0; k < size; k++) t.B((int)(x >> (8 * k)));
        }
    }

    /// <summary>RPC: only sp_executesql, which is what SqlCommand sends for text with parameters. The
    /// values go into the statement as literals, so PostgreSQL types them as it types T-SQL's own.</summary>
    Tokens Rpc(byte[] m)
    {
        int p = BitConverter.ToInt32(m, 0);
        int nameLength = BitConverter.ToUInt16(m, p);
        p += 2;
        string proc = nameLength == 0xFFFF ? (BitConverter.ToUInt16(m, p) == 10 ? "sp_executesql" : "#" + BitConverter.ToUInt16(m, p)) : Encoding.Unicode.GetString(m, p, nameLength * 2);
        p += nameLength == 0xFFFF ? 2 : nameLength * 2;
        p += 2;
        var args = new List<KeyValuePair<string, object>>();
        while (p < m.Length && m[p] < 0x80)
        {
            string name = Encoding.Unicode.GetString(m, p + 1, m[p] * 2);
            p += 1 + m[p] * 2 + 1;
            args.Add(new KeyValuePair<string, object>(name.ToLowerInvariant(), ReadParam(m, ref p)));
        }
        // Any procedure other than sp_executesql, named or given as id 10, gets error 2812, where
        // SQL Server would run it.
        if (!proc.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) || args.Count == 0)
        {
            var t = Begin();
            t.Error(2812, 16, "Could not find stored procedure '" + proc + "'.");
            t.Done(0xFE, 0x02, 0, 0);
            return t;
        }
        return Execute((string)args[0].Value, args.Skip(2).ToDictionary(a => a.Key, a => Literal(a.Value)), true);
    }

    static string Literal(object v) => v switch
    {
        null => "NULL",
        string s => "'" + s.Replace("'", "''") + "'",
        DateTime d => "cast('" + d.ToString("yyyy-MM-dd HH:mm:ss.fffffff", CultureInfo.InvariantCulture) + "' as timestamp)",
        IFormattable f => f.ToString(null, CultureInfo.InvariantCulture),
        _ => throw new NotSupportedException(v.GetType().Name)
    };

    /// <summary>The parameter types SqlClient sends for this project's values: int (intn), decimal
    /// (decimaln, or numericn from Mono's SqlClient), DateTime (datetime) and string or null (nvarchar).</summary>
    static object ReadParam(byte[] m, ref int p)
    {
        int type = m[p++];
        switch (type)
        {
            case 0x26: case 0x6F:
            {
                int n = m[p + 1];
                int at = p + 2;
                p = at + n;
                if (n == 0) return null;
                if (type == 0x6F)
                    return new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(m, at)).AddTicks((long)Math.Round(BitConverter.ToUInt32(m, at + 4) * (TimeSpan.TicksPerSecond / 300.0)));
                return n == 1 ? m[at] : n == 2 ? BitConverter.ToInt16(m, at) : n == 4 ? BitConverter.ToInt32(m, at) : (object)BitConverter.ToInt64(m, at);
            }
            case 0x6A: case 0x6C:
            {
                int scale = m[p + 2];
                p += 3;
                int n = m[p++];
                int at = p;
                p += n;
                if (n == 0) return null;
                var mag = new BigInteger(m.AsSpan(at + 1, n - 1), isUnsigned: true);
                var digits = mag.ToString().PadLeft(scale + 1, '0');
                var d = decimal.Parse(digits.Insert(digits.Length - scale, "."), CultureInfo.InvariantCulture);
                return m[at] == 1 ? d : -d;
            }
            case 0xE7:
            {
                p += 2 + 5;
                int n = BitConverter.ToUInt16(m, p);
                p += 2;
                if (n == 0xFFFF) return null;
                p += n;
                return Encoding.Unicode.GetString(m, p - n, n);
            }
            // Other parameter types, such as bit, float or varbinary, throw here, and Run then
            // ends the request with error 50000, where SQL Server accepts them.
            default: throw new NotSupportedException("RPC parameter type 0x" + type.ToString("X2"));
        }
    }

    /// <summary>Transaction manager requests: begin, commit, rollback.</summary>
    Tokens TransactionRequest(byte[] m)
    {
        int p = BitConverter.ToInt32(m, 0);
        int request = BitConverter.ToUInt16(m, p);
        p += 2;
        var t = Begin();
        var descriptor = BitConverter.GetBytes(txId);
        try
        {
            if (request == 5)
            {
                tx = pg.BeginTransaction(m[p] == 3 || m[p] == 5 ? System.Data.IsolationLevel.RepeatableRead
                    : m[p] == 4 ? System.Data.IsolationLevel.Serializable : System.Data.IsolationLevel.ReadCommitted);
                t.Env(8, BitConverter.GetBytes(++txId), new byte[0]);
            }
            else if (request == 7 || request == 8)
            {
                if (tx == null) throw new InvalidOperationException("The " + (request == 7 ? "COMMIT" : "ROLLBACK") + " TRANSACTION request has no corresponding BEGIN TRANSACTION.");
                if (request == 7) tx.Commit(); else tx.Rollback();
                tx = null;
                t.Env(request == 7 ? 9 : 10, new byte[0], descriptor);
            }
            else throw new NotSupportedException("transaction manager request " + request);
            t.Done(0xFD, 0, 0, 0);
        }
        catch (Exception e) when (e is PostgresException || e is InvalidOperationException || e is NotSupportedException)
        {
            t.Error(3902, 16, e is PostgresException pe ? pe.MessageText : e.Message);
            t.Done(0xFD, 0x02, 0, 0);
        }
        return t;
    }
}
