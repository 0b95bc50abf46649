/*
 * A batch is cut into tokens by one regular expression, with whitespace and comments dropped, then
 * copied token by token into PostgreSQL statements; the T-SQL forms matched below are rewritten on
 * the way and everything else passes through unchanged.
 */
using System.Text.RegularExpressions;

/// <summary>
/// T-SQL to PostgreSQL for the SQL Server stand-in: a token pass for the T-SQL forms this project's
/// SQL uses, and the setup SQL that gives each database the functions and operators T-SQL has.
/// </summary>
static class TSql
{
    // Run on each connect; it returns at once where its marker function exists.
    public const string Setup = @"do $setup$
declare op text; i int := 0;
begin
  perform pg_advisory_xact_lock(1433);
  if exists (select 1 from pg_proc where proname = 'tsql_concat') then return; end if;
  create function getdate() returns timestamp language sql volatile as 'select clock_timestamp()::timestamp(3)';
  create function tsql_concat(text, text) returns text language sql immutable as 'select $1 || $2';
  create operator + (leftarg = text, rightarg = text, function = tsql_concat);
  -- a number compared with text converts the text, as SQL Server does
  foreach op in array array['=', '<>', '<', '>', '<=', '>='] loop
    i := i + 1;
    execute format('create function tsql_nt%s(numeric, text) returns bool language sql immutable as %L', i, format('select $1 %s $2::numeric', op));
    execute format('create function tsql_tn%s(text, numeric) returns bool language sql immutable as %L', i, format('select $1::numeric %s $2', op));
    execute format('create operator %s (leftarg = numeric, rightarg = text, function = tsql_nt%s)', op, i);
    execute format('create operator %s (leftarg = text, rightarg = numeric, function = tsql_tn%s)', op, i);
  end loop;
end $setup$";

    static readonly Regex Token = new Regex(@"\s+|--[^\n]*|/\*.*?\*/|[Nn]?'(?:[^']|'')*'|\[[^\]]*\]|""[^""]*""|##?[\w$]+|@{0,2}[\p{L}_][\w$#@]*|\d+\.?\d*(?:[eE][-+]?\d+)?|\.\d+|<>|!=|<=|>=|.", RegexOptions.Singleline);
    /// <summary>
    /// Table hints in this list are removed from the statement, so the locking they ask for on SQL
    /// Server does not happen here.
    /// </summary>
    static readonly HashSet<string> Hints = new HashSet<string> { "nolock", "readuncommitted", "readcommitted", "rowlock", "updlock", "holdlock", "readpast", "tablock", "tablockx", "paglock", "xlock", "nowait" };
    static readonly HashSet<string> Starters = new HashSet<string> { "insert", "update", "delete", "truncate", "create", "drop", "alter", "select", "set" };
    static readonly HashSet<string> Joiners = new HashSet<string> { "on", "for", "union", "all", "except", "intersect", "as", "(" };
    /// <summary>
    /// Only datetime is renamed; every other T-SQL type name, such as nvarchar or bit, reaches
    /// PostgreSQL as written.
    /// </summary>
    static readonly Dictionary<string, string> Types = new Dictionary<string, string>
    {
        ["datetime"] = "timestamp(3)"
    };
    static readonly StringComparison CI = StringComparison.OrdinalIgnoreCase;

    /// <summary>SQLSTUB_LINKED="server.db=schema;...": [server].db.dbo.table becomes schema.table.</summary>
    static readonly Dictionary<string, string> Linked = (Environment.GetEnvironmentVariable("SQLSTUB_LINKED") ?? "")
        .Split(';', StringSplitOptions.RemoveEmptyEntries)
        .ToDictionary(e => e.Substring(0, e.LastIndexOf('=')), e => e.Substring(e.LastIndexOf('=') + 1), StringComparer.OrdinalIgnoreCase);

    static bool Word(string s) => char.IsLetter(s[0]) || s[0] == '_' || s[0] == '[' || s[0] == '"' || s[0] == '#';
    static string Bare(string s) => s[0] == '[' || s[0] == '"' ? s.Substring(1, s.Length - 2) : s;
    static string Ident(string s) => s[0] == '[' || s[0] == '"' || s[0] == '#' ? "\"" + Bare(s).ToLowerInvariant() + "\"" : s;

    static int Close(List<string> t, int open)
    {
        for (int d = 0, k = open; k < t.Count; k++)
            if ((d += t[k] == "(" ? 1 : t[k] == ")" ? -1 : 0) == 0) return k;
        return t.Count - 1;
    }

    /// <summary>Splits a batch into PostgreSQL statements, with sp_executesql's parameters (values, by
    /// lower-cased @name) as literals. names maps each lower-cased word of the batch to its spelling
    /// there, so result columns come back named as the query wrote them.</summary>
    public static List<string> Rewrite(string sql, string database, out Dictionary<string, string> names, Dictionary<string, string> values = null)
    {
        var t = Token.Matches(sql).Select(m => m.Value).Where(s => !char.IsWhiteSpace(s[0]) && !s.StartsWith("--") && !s.StartsWith("/*")).ToList();
        names = new Dictionary<string, string>();
        foreach (var s in t)
            if (s[0] != '#' && s[0] != '"' && Word(s)) names.TryAdd(Bare(s).ToLowerInvariant(), Bare(s));
        var statements = new List<string>();
        var o = new List<string>();
        var limits = new Dictionary<int, string>();
        int depth = 0;
        bool insertOpen = false;
        void End()
        {
            if (limits.Remove(0, out var n)) o.Add("limit " + n);
            // SET statements are dropped here, so SET NOCOUNT and other session options change
            // nothing, unlike on SQL Server.
            if (o.Count > 0 && !o[0].Equals("set", CI)) statements.Add(string.Join(" ", o));
            o.Clear(); limits.Clear(); depth = 0; insertOpen = false;
        }
        for (int i = 0; i < t.Count; i++)
        {
            string s = t[i], l = s.ToLowerInvariant(), prev = o.Count > 0 ? o[o.Count - 1].ToLowerInvariant() : "", first = o.Count > 0 ? o[0].ToLowerInvariant() : "";
            string Next(int k) => i + k < t.Count ? t[i + k].ToLowerInvariant() : "";
            if (l == ";") { End(); continue; }
            // Statements of one batch need no semicolons in T-SQL: a depth-0 keyword starts the next.
            if (depth == 0 && Starters.Contains(l))
            {
                bool joins = first != "set" && Joiners.Contains(prev) || l == "select" && insertOpen || l == "set" && (first == "update" || first == "alter")
                             || first == "alter" && (l == "drop" || l == "alter");
                if (!joins && o.Count > 0) End();
                if (o.Count == 0) insertOpen = l == "insert";
                if (l == "select") insertOpen = false;
            }
            if (depth == 0 && l == "values") insertOpen = false;

            if (l == "with" && Next(1) == "(" && Hints.Contains(Next(2)) || l == "(" && Hints.Contains(Next(1)) && Next(2) == ")")
            {
                while (t[i] != ")") i++;
                continue;
            }
            if (l == "top" && (prev == "select" || prev == "distinct" || prev == "all"))
            {
                if (Next(1) == "(") { limits[depth] = t[i + 2]; i += 3; } else limits[depth] = t[++i];
                continue;
            }
            if (l == "count" && Next(1) == "(")
            {
                // T-SQL's count is an int; PostgreSQL's a bigint.
                int close = Close(t, i + 1);
                t.InsertRange(close + 1, new[] { ")", "::int" });
                o.Add("(");
                depth++;
                o.Add(s);
                continue;
            }
            if (l == "(") depth++;
            if (l == ")")
            {
                if (limits.Remove(depth, out var n)) o.Add("limit " + n);
                depth--;
            }
            if (l == "delete" && Next(1) != "from") { o.Add(s); o.Add("from"); continue; }
            if (l == "into" && prev != "insert" && Next(1).StartsWith("#")) { o.Add("into temp table"); continue; }
            if (l == "table" && prev == "create" && Next(1).StartsWith("#")) { o.Add("temp table"); continue; }
            if (Word(s) && Next(1) == ".")
            {
                var parts = new List<string> { s };
                int j = i;
                while (j + 2 < t.Count && t[j + 1] == "." && (Word(t[j + 2]) || t[j + 2] == "."))
                {
                    if (t[j + 2] == ".") { parts.Add(""); j++; }
                    else { parts.Add(t[j + 2]); j += 2; }
                }
                var raw = parts.Select(p => p == "" ? p : Bare(p)).ToList();
                string mapped = null, schema;
                if (parts.Count == 4 && (Linked.TryGetValue(raw[0] + "." + raw[1], out schema) || Linked.TryGetValue(raw[0], out schema)))
                    mapped = schema + "." + Ident(parts[3]);
                else if (parts.Count == 3 && (raw[1] == "" || raw[1].Equals("dbo", CI)))
                    mapped = raw[0].Equals(database, CI) ? Ident(parts[2]) : Linked.TryGetValue(raw[0], out schema) ? schema + "." + Ident(parts[2]) : null;
                else if (parts.Count == 2 && raw[0].Equals("dbo", CI))
                    mapped = Ident(parts[1]);
                o.Add(mapped ?? string.Join(".", parts.Select(p => p == "" ? p : Ident(p))));
                i = j;
                continue;
            }
            if (Types.TryGetValue(l, out var pgType) && prev != "." && Next(1) != ".") { o.Add(pgType); continue; }
            if (l == "identity")
            {
                if (Next(1) == "(") { o.Add("generated by default as identity (start with " + t[i + 2] + " increment by " + t[i + 4] + ")"); i += 5; }
                else o.Add("generated by default as identity");
                continue;
            }
            if (values != null && values.TryGetValue(l, out var value)) { o.Add(value); continue; }
            o.Add((s[0] == 'N' || s[0] == 'n') && s.Length > 1 && s[1] == '\'' ? s.Substring(1) : Ident(s));
        }
        End();
        return statements;
    }
}
