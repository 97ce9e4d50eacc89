// Stand-in for SQL Server's query engine: runs the T-SQL the kiosk sends (several statements a batch, DECLARE,
// SELECT @v =, SET ROWCOUNT, IF [NOT] EXISTS, BEGIN/END, ELSE, CREATE FUNCTION, sysobjects/syscolumns) on SQLite,
// rewriting what SQLite spells otherwise. Datetimes are kept as text 'yyyy-MM-dd HH:mm:ss.fff'.
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

/// <summary>
/// Runs T-SQL batches on a SQLite file under one lock. Each batch is tokenized and parsed, and its
/// statements run in order, with variables kept in a per-call Context. SELECTs fill StatementResult
/// rows whose column types are judged from declared types and values, and other statements add a
/// command code and a row count. CREATE FUNCTION bodies are saved in standin_functions and parsed
/// again when a runner opens.
/// </summary>
enum ColumnType { Int, BigInt, Float, Decimal, DateTime, NVarChar, NText, Image }

sealed record ResultColumn(string Name, ColumnType Type, string Table);

sealed class StatementResult
{
    public List<ResultColumn> Columns;
    public List<object[]> Rows;
    public ushort Command;
    public long Count;
}

sealed class TsqlException : Exception
{
    public TsqlException(string message) : base(message)
    {
    }
}

sealed partial class TsqlRunner
{
    static readonly HashSet<string> StatementStarts = new(StringComparer.OrdinalIgnoreCase)
    {
        "select", "insert", "update", "delete", "if", "else", "begin", "end", "declare", "set", "create",
    };

    readonly object _lock = new();
    readonly SqliteConnection _db;
    readonly Dictionary<string, FunctionDef> _functions = new(StringComparer.OrdinalIgnoreCase);

    sealed record FunctionDef(string Name, List<string> Parameters, List<Token> Body);

    sealed class Context
    {
        public Dictionary<string, object> Vars;
        public List<StatementResult> Results;
        public int RowCount;
    }

    public TsqlRunner(string path)
    {
        _db = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path }.ToString());
        _db.Open();
        _db.CreateFunction("getdate", () => FormatDate(DateTime.Now), isDeterministic: false);
        // Only the hour part ("hour" or "hh") is taken by dateadd here, and any other part throws,
        // where SQL Server also takes year, month, day, minute and the rest; a null date gives
        // null.
        _db.CreateFunction<object, object, object, object>("dateadd", (part, n, date) => date is null or DBNull ? null : FormatDate(DateAdd((string)part, Convert.ToDouble(n, CultureInfo.InvariantCulture), ParseDate(date))));
        Run("create table if not exists standin_functions (name text primary key, source text)");
        // The id column holds the table name, not SQL Server's integer object id, and only tables
        // and views are listed; sysobjects and syscolumns still join, since both use the name.
        Run("create temp view sysobjects as select name as id, name from main.sqlite_master " +
            "where type in ('table', 'view') and name not like 'sqlite%' and name <> 'standin_functions'");
        Run("create temp view syscolumns as select m.name as id, p.name as name " +
            "from main.sqlite_master m join pragma_table_info(m.name) p where m.type = 'table'");
        using var cmd = _db.CreateCommand();
        cmd.CommandText = "select source from standin_functions";
        using var reader = cmd.ExecuteReader();
        while (reader.Read())
        {
            var tokens = Tokenize(reader.GetString(0));
            DefineFunction((CreateFunctionStmt)new Parser(tokens).ParseAll()[0], persist: false);
        }
    }

    void Run(string sql)
    {
        using var cmd = _db.CreateCommand();
        cmd.CommandText = sql;
        cmd.ExecuteNonQuery();
    }

    public void Execute(string sql, Dictionary<string, object> parameters, List<StatementResult> results)
    {
        lock (_lock)
        {
            var context = new Context { Vars = new(parameters ?? new(), StringComparer.OrdinalIgnoreCase), Results = results };
            try
            {
                var statements = new Parser(Tokenize(sql)).ParseAll();
                foreach (var statement in statements)
                {
                    if (!RunStatement(statement, context))
                    {
                        break;
                    }
                }
            }
            catch (SqliteException e)
            {
                // Messages keep SQLite's wording, cut to the quoted part for "SQLite Error" ones,
                // rather than SQL Server's text and error numbers.
                throw new TsqlException(e.Message.StartsWith("SQLite Error") ? e.Message[(e.Message.IndexOf(": '") + 3)..^2] : e.Message);
            }
            catch (Exception e) when (e is FormatException or InvalidCastException or OverflowException)
            {
                throw new TsqlException(e.Message);
            }
        }
    }

    bool RunStatement(Stmt statement, Context context)
    {
        switch (statement)
        {
            case BlockStmt block:
                foreach (var inner in block.Statements)
                {
                    if (!RunStatement(inner, context))
                    {
                        return false;
                    }
                }
                return true;
            case IfStmt branch:
                var chosen = Convert.ToInt64(Scalar(Concat("select case when", branch.Condition, "then 1 else 0 end"), context)) == 1 ? branch.Then : branch.Else;
                return chosen == null || RunStatement(chosen, context);
            case DeclareStmt declare:
                foreach (var name in declare.Variables)
                {
                    context.Vars[name] = null;
                }
                return true;
            // Unlike SQL Server, where SET ROWCOUNT also stops INSERT, UPDATE and DELETE, here it
            // only trims SELECT results after all rows are read; an option with another name
            // reaches the default branch and does nothing.
            case OptionStmt { Name: "rowcount" } option:
                context.RowCount = int.Parse(option.Value.Text);
                return true;
            case CreateFunctionStmt create:
                DefineFunction(create, persist: true);
                return true;
            case SqlStmt sql:
                RunSql(sql.Tokens, context);
                return true;
            default:
                return true;
        }
    }

    static List<Token> Concat(string before, List<Token> middle, string after)
    {
        var result = Tokenize(before);
        result.AddRange(middle);
        if (after != null)
        {
            result.AddRange(Tokenize(after));
        }
        return result;
    }

    object Scalar(List<Token> selectTokens, Context context)
    {
        var result = Query(selectTokens, context);
        return result.Rows.Count == 0 ? null : result.Rows[0][0];
    }

    void DefineFunction(CreateFunctionStmt create, bool persist)
    {
        _functions[create.Name] = new FunctionDef(create.Name, create.Parameters, create.Body);
        if (persist)
        {
            using var cmd = _db.CreateCommand();
            cmd.CommandText = "insert or replace into standin_functions (name, source) values (@name, @source)";
            cmd.Parameters.AddWithValue("@name", create.Name);
            cmd.Parameters.AddWithValue("@source", Render(create.Source));
            cmd.ExecuteNonQuery();
        }
    }

    void RunSql(List<Token> tokens, Context context)
    {
        var first = tokens[0];
        if (first.Is("select"))
        {
            if (tokens.Count > 2 && tokens[1].Kind == TokenKind.Variable && tokens[2].Text == "=")
            {
                AssignSelect(tokens, 1, context);
                return;
            }
            var result = Query(tokens, context);
            if (context.RowCount > 0 && result.Rows.Count > context.RowCount)
            {
                result.Rows.RemoveRange(context.RowCount, result.Rows.Count - context.RowCount);
            }
            context.Results.Add(result);
            return;
        }
        if (first.Is("update"))
        {
            tokens = UpdateFrom(tokens);
        }
        var isDdl = first.Is("create");
        using var cmd = Command(isDdl ? RewriteDdl(tokens) : tokens, context);
        var count = cmd.ExecuteNonQuery();
        if (!isDdl)
        {
            var command = first.Is("insert") ? 0xC3 : first.Is("update") ? 0xC5 : 0xC4;
            context.Results.Add(new StatementResult { Command = (ushort)command, Count = count });
        }
    }

    // T-SQL's UPDATE t SET ... FROM t, k WHERE ... names the target again in FROM; SQLite joins only the others.
    static List<Token> UpdateFrom(List<Token> tokens)
    {
        int depth = 0, from = -1, end = tokens.Count;
        for (var i = 0; i < tokens.Count; i++)
        {
            depth += tokens[i].Text == "(" ? 1 : tokens[i].Text == ")" ? -1 : 0;
            if (depth == 0 && from < 0 && tokens[i].Is("from"))
            {
                from = i;
            }
            else if (depth == 0 && from >= 0 && tokens[i].Is("where"))
            {
                end = i;
                break;
            }
        }
        if (from < 0)
        {
            return tokens;
        }
        var target = tokens[1];
        var head = tokens.Take(from).ToList();
        var items = Arguments(Concat("(", tokens.GetRange(from + 1, end - from - 1), ")"), 0).Args;
        var kept = new List<List<Token>>();
        foreach (var item in items)
        {
            if (item.Count != 1 || !item[0].Text.Equals(target.Text, StringComparison.OrdinalIgnoreCase))
            {
                kept.Add(item);
            }
        }
        if (kept.Count > 0)
        {
            head.Add(tokens[from]);
            for (var k = 0; k < kept.Count; k++)
            {
                if (k > 0)
                {
                    head.Add(new Token(TokenKind.Symbol, ","));
                }
                head.AddRange(kept[k]);
            }
        }
        head.AddRange(tokens.Skip(end));
        return head;
    }

    void AssignSelect(List<Token> tokens, int start, Context context)
    {
        var names = new List<string>();
        var select = Tokenize("select");
        var depth = 0;
        var i = start;
        var expectName = true;
        for (; i < tokens.Count; i++)
        {
            var token = tokens[i];
            if (depth == 0 && (token.Is("from") || token.Is("where") || token.Is("order") || token.Is("group")))
            {
                break;
            }
            if (expectName)
            {
                names.Add(token.Text);
                i++;
                expectName = false;
                continue;
            }
            depth += token.Text == "(" ? 1 : token.Text == ")" ? -1 : 0;
            if (depth == 0 && token.Text == ",")
            {
                expectName = true;
            }
            select.Add(token);
        }
        select.AddRange(tokens.Skip(i));
        foreach (var name in names.Where(n => !context.Vars.ContainsKey(n)))
        {
            throw new TsqlException($"Must declare the scalar variable \"@{name}\".");
        }
        foreach (var row in Query(select, context).Rows)
        {
            for (var n = 0; n < names.Count; n++)
            {
                context.Vars[names[n]] = row[n];
            }
        }
    }

    StatementResult Query(List<Token> tokens, Context context)
    {
        using var cmd = Command(tokens, context);
        using var reader = cmd.ExecuteReader();
        var declared = new string[reader.FieldCount];
        var raw = new List<object[]>();
        for (var i = 0; i < declared.Length; i++)
        {
            declared[i] = reader.GetDataTypeName(i);
        }
        while (reader.Read())
        {
            var row = new object[reader.FieldCount];
            for (var i = 0; i < row.Length; i++)
            {
                row[i] = reader.IsDBNull(i) ? null : reader.GetValue(i);
            }
            raw.Add(row);
        }
        var result = new StatementResult { Columns = new(), Rows = raw };
        for (var i = 0; i < declared.Length; i++)
        {
            var type = ColumnTypeOf(declared[i], raw.Select(r => r[i]));
            var name = reader.GetName(i);
            result.Columns.Add(new ResultColumn(IsIdentifier(name) ? name : "", type, "t"));
            foreach (var row in raw)
            {
                row[i] = ConvertValue(row[i], type);
            }
        }
        return result;
    }

    // The text getdate() and dateadd() give back, so an expression column of them goes out as datetime.
    [System.Text.RegularExpressions.GeneratedRegex(@"^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}:\d{2}\.\d{3})?$")]
    private static partial System.Text.RegularExpressions.Regex DateValue();

    static bool IsIdentifier(string name) => name.Length > 0 && name.All(c => char.IsLetterOrDigit(c) || c == '_') && !char.IsDigit(name[0]);

    SqliteCommand Command(List<Token> tokens, Context context)
    {
        tokens = Rewrite(tokens);
        var cmd = _db.CreateCommand();
        cmd.CommandText = Render(tokens);
        foreach (var name in tokens.Where(t => t.Kind == TokenKind.Variable).Select(t => t.Text).Distinct())
        {
            if (!context.Vars.TryGetValue(name, out var value))
            {
                cmd.Dispose();
                throw new TsqlException($"Must declare the scalar variable \"@{name}\".");
            }
            cmd.Parameters.AddWithValue("@" + name, value ?? DBNull.Value);
        }
        return cmd;
    }

    static ColumnType ColumnTypeOf(string declared, IEnumerable<object> values)
    {
        var d = declared is null or "INTEGER" or "REAL" or "TEXT" or "BLOB" ? "" : declared.ToLowerInvariant();
        if (d.Length > 0)
        {
            if (d.Contains("int")) return ColumnType.Int;
            if (d.Contains("date")) return ColumnType.DateTime;
            if (d.Contains("decimal")) return ColumnType.Decimal;
            if (d.Contains("image")) return ColumnType.Image;
        }
        var present = values.Where(v => v != null).ToList();
        // Unlike SQL Server's fixed column types, a column holding only nulls comes out as int
        // unless its declared type has char, and one with text over 4000 characters comes out as
        // ntext.
        if (present.Count == 0) return d.Contains("char") ? ColumnType.NVarChar : ColumnType.Int;
        if (present.Any(v => v is string s && s.Length > 4000)) return ColumnType.NText;
        if (d.Length == 0 && present.All(v => v is string s && DateValue().IsMatch(s))) return ColumnType.DateTime;
        if (d.Contains("char") || present.Any(v => v is string)) return ColumnType.NVarChar;
        if (present.Any(v => v is byte[])) return ColumnType.Image;
        if (present.Any(v => v is double)) return ColumnType.Float;
        return present.All(v => (long)v is >= int.MinValue and <= int.MaxValue) ? ColumnType.Int : ColumnType.BigInt;
    }

    static object ConvertValue(object value, ColumnType type)
    {
        if (value == null)
        {
            return null;
        }
        var inv = CultureInfo.InvariantCulture;
        switch (type)
        {
            case ColumnType.Int:
            case ColumnType.BigInt:
                if (value is string s && !long.TryParse(s, NumberStyles.Integer, inv, out _))
                {
                    throw new TsqlException($"Conversion failed when converting the nvarchar value '{s}' to data type int.");
                }
                return value is double dbl ? (long)dbl : Convert.ToInt64(value, inv);
            case ColumnType.Float: return Convert.ToDouble(value, inv);
            case ColumnType.Decimal: return Convert.ToDecimal(value, inv);
            case ColumnType.DateTime: return ParseDate(value);
            case ColumnType.Image: return value as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(value, inv));
            default: return value is byte[] bytes ? Convert.ToHexString(bytes) : value is double f ? f.ToString("R", inv) : Convert.ToString(value, inv);
        }
    }

    // A date without a time is kept as 'yyyy-MM-dd', so it compares equal to the same date written as a literal.
    public static string FormatDate(DateTime date) => date.ToString(date.TimeOfDay == TimeSpan.Zero ? "yyyy-MM-dd" : "yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);

    static DateTime ParseDate(object value)
    {
        if (value is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out var date))
        {
            return date;
        }
        throw new TsqlException($"Conversion failed when converting date and/or time from character string '{value}'.");
    }

    static DateTime DateAdd(string part, double n, DateTime date) => part.ToLowerInvariant() switch
    {
        "hour" or "hh" => date.AddHours(n),
        _ => throw new TsqlException($"'{part}' is not a recognized dateadd option."),
    };
}
