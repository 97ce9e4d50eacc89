// Stand-in for SQL Server's T-SQL parser: splits a batch into statements (T-SQL needs no semicolons), reads its
// control flow, and rewrites the T-SQL spellings SQLite lacks (dbo., dateadd parts, isnull, table hints, the database's
// own scalar functions such as dbo.offsetdate, and SQL Server column types in CREATE TABLE).
using System.Text;

namespace SqlServerStandIn;

enum TokenKind { Word, Variable, String, Number, Symbol }

sealed record Token(TokenKind Kind, string Text)
{
    public bool Is(string word) => Kind == TokenKind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
}

abstract record Stmt;
sealed record SqlStmt(List<Token> Tokens) : Stmt;
sealed record BlockStmt(List<Stmt> Statements) : Stmt;
sealed record IfStmt(List<Token> Condition, Stmt Then, Stmt Else) : Stmt;
sealed record DeclareStmt(List<string> Variables) : Stmt;
sealed record OptionStmt(string Name, Token Value) : Stmt;
sealed record CreateFunctionStmt(string Name, List<string> Parameters, List<Token> Body, List<Token> Source) : Stmt;
sealed record NoOpStmt : Stmt;

sealed partial class TsqlRunner
{
    static readonly string[] CharTypes = { "varchar", "nvarchar" };

    public static List<Token> Tokenize(string sql)
    {
        var tokens = new List<Token>();
        var i = 0;
        while (i < sql.Length)
        {
            var c = sql[i];
            var next = i + 1 < sql.Length ? sql[i + 1] : '\0';
            if (char.IsWhiteSpace(c))
            {
                i++;
            }
            else if (c == '-' && next == '-')
            {
                while (i < sql.Length && sql[i] != '\n') i++;
            }
            else if (c == '/' && next == '*')
            {
                var end = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                i = end < 0 ? sql.Length : end + 2;
            }
            else if (c == '\'')
            {
                i++;
                var text = new StringBuilder();
                while (i < sql.Length && !(sql[i] == '\'' && (i + 1 >= sql.Length || sql[i + 1] != '\'')))
                {
                    text.Append(sql[i]);
                    i += sql[i] == '\'' ? 2 : 1;
                }
                if (i >= sql.Length)
                {
                    throw new TsqlException($"Unclosed quotation mark after the character string '{text}'.");
                }
                i++;
                tokens.Add(new Token(TokenKind.String, text.ToString()));
            }
            else if (c == '@')
            {
                var start = i;
                i++;
                while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
                tokens.Add(new Token(TokenKind.Variable, sql[(start + 1)..i].ToLowerInvariant()));
            }
            else if (char.IsDigit(c) || (c == '.' && char.IsDigit(next)))
            {
                var start = i;
                while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                // Only digits and dots are read, so a binary literal such as 0x1F splits into the
                // number 0 and the word x1F, and 1e3 into 1 and e3; SQL Server reads each as one
                // literal.
                tokens.Add(new Token(TokenKind.Number, sql[start..i]));
            }
            else if (char.IsLetter(c) || c == '_')
            {
                var start = i;
                while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_')) i++;
                tokens.Add(new Token(TokenKind.Word, sql[start..i]));
            }
            else
            {
                var two = sql.Substring(i, Math.Min(2, sql.Length - i));
                var symbol = two is "<>" or "!=" or "<=" or ">=" ? two : c.ToString();
                tokens.Add(new Token(TokenKind.Symbol, symbol));
                i += symbol.Length;
            }
        }
        return tokens;
    }

    static string Render(IEnumerable<Token> tokens)
    {
        var text = new StringBuilder();
        foreach (var token in tokens)
        {
            if (text.Length > 0)
            {
                text.Append(' ');
            }
            text.Append(token.Kind switch
            {
                TokenKind.String => "'" + token.Text.Replace("'", "''") + "'",
                TokenKind.Variable => "@" + token.Text,
                _ => token.Text,
            });
        }
        return text.ToString();
    }

    // Finds the ')' that closes the '(' at open, and the arguments between them split at top-level commas.
    static (int Close, List<List<Token>> Args) Arguments(List<Token> tokens, int open)
    {
        var args = new List<List<Token>> { new() };
        var depth = 0;
        for (var i = open; i < tokens.Count; i++)
        {
            var text = tokens[i].Kind == TokenKind.Symbol ? tokens[i].Text : "";
            if (text == "(" && depth++ == 0)
            {
                continue;
            }
            if (text == ")" && --depth == 0)
            {
                return (i, args);
            }
            if (text == "," && depth == 1)
            {
                args.Add(new());
                continue;
            }
            args[^1].Add(tokens[i]);
        }
        throw new TsqlException("Incorrect syntax: missing ')'.");
    }

    List<Token> Rewrite(List<Token> tokens)
    {
        var result = new List<Token>();
        for (var i = 0; i < tokens.Count; i++)
        {
            var token = tokens[i];
            var next = i + 1 < tokens.Count ? tokens[i + 1] : null;
            var isCall = next != null && next.Text == "(" && next.Kind == TokenKind.Symbol;
            if (token.Is("dbo") && next?.Text == ".")
            {
                i++;
            }
            else if (isCall && token.Is("dateadd") && i + 2 < tokens.Count && tokens[i + 2].Kind == TokenKind.Word)
            {
                result.Add(token);
                result.Add(next);
                result.Add(new Token(TokenKind.String, tokens[i + 2].Text));
                i += 2;
            }
            else if (isCall && token.Is("isnull"))
            {
                result.Add(new Token(TokenKind.Word, "ifnull"));
            }
            else if (isCall && token.Is("with") && result.Count > 0 && result[^1].Kind == TokenKind.Word)
            {
                // A table hint such as with (tablockx, holdlock): every write here already takes the whole database.
                i = Arguments(tokens, i + 1).Close;
            }
            else if (isCall && _functions.TryGetValue(token.Text, out var function))
            {
                // The call is inlined by pasting each argument, in parentheses, where its
                // parameter appears: body @p + @p called as f(@a) gives ((@a) + (@a)), so an
                // argument is evaluated as often as it appears, not once as in SQL Server.
                var (close, args) = Arguments(tokens, i + 1);
                if (args.Count != function.Parameters.Count)
                {
                    throw new TsqlException($"An insufficient number of arguments were supplied for the function {function.Name}.");
                }
                var body = new List<Token> { new(TokenKind.Symbol, "(") };
                foreach (var part in function.Body)
                {
                    var index = part.Kind == TokenKind.Variable ? function.Parameters.IndexOf(part.Text) : -1;
                    if (index < 0)
                    {
                        body.Add(part);
                        continue;
                    }
                    body.Add(new Token(TokenKind.Symbol, "("));
                    body.AddRange(args[index]);
                    body.Add(new Token(TokenKind.Symbol, ")"));
                }
                body.Add(new Token(TokenKind.Symbol, ")"));
                result.AddRange(Rewrite(body));
                i = close;
            }
            else
            {
                result.Add(token);
            }
        }
        return result;
    }

    // CREATE TABLE in SQL Server spelling: drops what SQLite lacks and makes text columns compare case-insensitively.
    static List<Token> RewriteDdl(List<Token> tokens)
    {
        var result = new List<Token>();
        var isTable = tokens.Count > 1 && tokens[0].Is("create") && tokens[1].Is("table");
        for (var i = 0; i < tokens.Count; i++)
        {
            var token = tokens[i];
            if (token.Is("dbo") && i + 1 < tokens.Count && tokens[i + 1].Text == ".")
            {
                i++;
                continue;
            }
            result.Add(token);
            if (isTable && token.Kind == TokenKind.Word && CharTypes.Any(token.Is) && i > 0 && tokens[i - 1].Kind == TokenKind.Word)
            {
                if (i + 1 < tokens.Count && tokens[i + 1].Text == "(")
                {
                    var close = Arguments(tokens, i + 1).Close;
                    if (!tokens[i + 2].Is("max"))
                    {
                        // SQLite ignores the kept length, so an over-long string is stored whole
                        // where SQL Server raises a truncation error.
                        result.AddRange(tokens.GetRange(i + 1, close - i));
                    }
                    i = close;
                }
                // SQLite's NOCASE folds only ASCII letters, so 'É' and 'é' still differ here,
                // while SQL Server's case-insensitive collations treat them alike.
                result.AddRange(Tokenize("collate nocase"));
            }
        }
        return result;
    }

    sealed class Parser
    {
        readonly List<Token> _t;
        int _p;

        public Parser(List<Token> tokens) => _t = tokens;

        Token Peek(int offset = 0) => _p + offset < _t.Count ? _t[_p + offset] : null;

        static bool IsStart(Token token) => token.Kind == TokenKind.Word && StatementStarts.Contains(token.Text) || token.Text == ";" && token.Kind == TokenKind.Symbol;

        public List<Stmt> ParseAll()
        {
            var result = new List<Stmt>();
            while (_p < _t.Count)
            {
                var statement = ParseStatement();
                if (statement != null)
                {
                    result.Add(statement);
                }
            }
            return result;
        }

        Token Expect(string text)
        {
            var token = Peek() ?? throw new TsqlException($"Incorrect syntax: expected '{text}' at the end of the batch.");
            if (!token.Is(text) && token.Text != text)
            {
                throw new TsqlException($"Incorrect syntax near '{token.Text}': expected '{text}'.");
            }
            _p++;
            return token;
        }

        Stmt ParseStatement()
        {
            var token = Peek();
            if (token.Kind == TokenKind.Symbol && token.Text == ";")
            {
                _p++;
                return null;
            }
            if (token.Is("begin"))
            {
                _p++;
                var statements = new List<Stmt>();
                while (Peek() != null && !Peek().Is("end"))
                {
                    var inner = ParseStatement();
                    if (inner != null)
                    {
                        statements.Add(inner);
                    }
                }
                Expect("end");
                return new BlockStmt(statements);
            }
            if (token.Is("if"))
            {
                _p++;
                var condition = Expression();
                var then = ParseStatement();
                Stmt otherwise = null;
                if (Peek() != null && Peek().Is("else"))
                {
                    _p++;
                    otherwise = ParseStatement();
                }
                return new IfStmt(condition, then, otherwise);
            }
            if (token.Is("declare"))
            {
                _p++;
                var variables = new List<string>();
                while (true)
                {
                    var name = Peek();
                    if (name == null || name.Kind != TokenKind.Variable)
                    {
                        throw new TsqlException("Incorrect syntax near 'declare'.");
                    }
                    _p++;
                    // An initializer such as DECLARE @n int = 5 is not read: after the type comes
                    // '=', which ends the loop and then fails as a statement, though SQL Server
                    // accepts it.
                    TypeName();
                    variables.Add(name.Text);
                    if (Peek()?.Text != ",")
                    {
                        break;
                    }
                    _p++;
                }
                return new DeclareStmt(variables);
            }
            if (token.Is("set"))
            {
                _p++;
                var option = Expression();
                // Only two-token forms such as SET NOCOUNT ON are kept; SET @x = 1 has three
                // tokens and becomes a no-op, so the variable is not assigned, unlike in SQL
                // Server.
                return option.Count == 2 ? new OptionStmt(option[0].Text.ToLowerInvariant(), option[1]) : new NoOpStmt();
            }
            if (token.Is("create") && Peek(1) != null && Peek(1).Is("function"))
            {
                return CreateFunction();
            }
            if (token.Is("select") || token.Is("insert") || token.Is("update") || token.Is("delete") || token.Is("create"))
            {
                return new SqlStmt(Statement());
            }
            // A statement opening with another keyword, such as EXEC, WHILE or PRINT, is a syntax
            // error here, though SQL Server runs it.
            throw new TsqlException($"Incorrect syntax near '{token.Text}'.");
        }

        void TypeName()
        {
            if (Peek() != null && Peek().Is("as"))
            {
                _p++;
            }
            _p++;
            if (Peek()?.Text == "(")
            {
                _p = Arguments(_t, _p).Close + 1;
            }
        }

        // Tokens of a condition or expression: up to the next statement keyword outside parentheses.
        List<Token> Expression()
        {
            var result = new List<Token>();
            var depth = 0;
            while (Peek() != null)
            {
                var token = Peek();
                if (depth == 0 && IsStart(token))
                {
                    break;
                }
                depth += Nesting(token);
                result.Add(token);
                _p++;
            }
            return result;
        }

        static int Nesting(Token token) => token.Kind != TokenKind.Symbol ? 0 : token.Text == "(" ? 1 : token.Text == ")" ? -1 : 0;

        // One SELECT/INSERT/UPDATE/DELETE/DDL statement: INSERT ... SELECT, UPDATE ... SET and UNION stay in it.
        List<Token> Statement()
        {
            var first = Peek();
            var result = new List<Token> { first };
            _p++;
            bool insertSource = first.Is("insert"), updateSet = first.Is("update");
            var depth = 0;
            while (Peek() != null)
            {
                var token = Peek();
                if (depth == 0)
                {
                    var previous = result[^1];
                    if (token.Is("select") && (insertSource || previous.Is("union") || previous.Is("all")))
                    {
                        insertSource = false;
                    }
                    else if (token.Is("set") && updateSet)
                    {
                        updateSet = false;
                    }
                    else if (IsStart(token))
                    {
                        break;
                    }
                    if (token.Is("values"))
                    {
                        insertSource = false;
                    }
                }
                depth += Nesting(token);
                result.Add(token);
                _p++;
            }
            return result;
        }

        Stmt CreateFunction()
        {
            var start = _p;
            _p += 2;
            if (Peek(1)?.Text == ".")
            {
                _p += 2;
            }
            var name = Peek().Text;
            _p++;
            var parameters = new List<string>();
            var (close, args) = Arguments(_t, _p);
            foreach (var arg in args.Where(a => a.Count > 0))
            {
                parameters.Add(arg[0].Text);
            }
            _p = close + 1;
            Expect("returns");
            TypeName();
            Expect("as");
            Expect("begin");
            // Only a body of one RETURN expression is read; a function with statements before its
            // RETURN, or a table-valued one, fails here, though SQL Server accepts both.
            Expect("return");
            var body = Expression();
            Expect("end");
            return new CreateFunctionStmt(name, parameters, body, _t.GetRange(start, _p - start));
        }
    }
}
