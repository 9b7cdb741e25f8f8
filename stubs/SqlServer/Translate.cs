// Stand-in for SQL Server (part of stubs/SqlServer): turns the T-SQL that the parts send into
// MariaDB's, for what the given SQL needs and MariaDB's MSSQL mode does not do itself:
// - a "+" next to a string literal concatenates ("||");
// - LIKE has no escape character in T-SQL, where MariaDB takes "\": the pattern gets ESCAPE '|'
//   ("|" is not allowed in file names, the only patterns with backslashes).
using System.Text;

namespace Miridor.Stubs.SqlServer;

static class Translate
{
    enum Kind { Space, Text, Word, Symbol }

    record Token(Kind Kind, string Value);

    static readonly HashSet<string> EndOfPattern = new(StringComparer.OrdinalIgnoreCase)
        { "and", "or", "order", "group", "having", "union", "limit", "then", "when", "else", "end", "escape", "not" };

    public static string Sql(string sql)
    {
        var tokens = Tokens(sql);
        var output = new StringBuilder();
        for (int i = 0; i < tokens.Count; i++)
        {
            var t = tokens[i];
            // Only a + next to a string literal becomes ||. Two string columns or variables joined
            // with + stay + for MariaDB, which adds them as numbers, where SQL Server concatenates
            // them.
            if (t.Kind == Kind.Symbol && t.Value == "+" && (Neighbour(tokens, i, -1)?.Kind == Kind.Text || Neighbour(tokens, i, 1)?.Kind == Kind.Text))
            {
                output.Append("||");
            }
            else if (t.Kind == Kind.Word && t.Value.Equals("like", StringComparison.OrdinalIgnoreCase))
            {
                int end = PatternEnd(tokens, i + 1, out bool hasEscape);
                output.Append(t.Value);
                if (hasEscape) continue;
                // A | inside the pattern now escapes the next character. In SQL Server, where LIKE
                // has no default escape, a | matches itself.
                output.Append(" (").Append(Sql(string.Concat(tokens.Skip(i + 1).Take(end - i - 1).Select(x => x.Value))).Trim()).Append(") ESCAPE '|'");
                i = end - 1;
            }
            else output.Append(t.Value);
        }
        return output.ToString();
    }

    static Token Neighbour(List<Token> tokens, int i, int step)
    {
        for (i += step; i >= 0 && i < tokens.Count; i += step)
            if (tokens[i].Kind != Kind.Space) return tokens[i];
        return null;
    }

    /// <summary>The index after the last token of a LIKE pattern that starts at start.</summary>
    static int PatternEnd(List<Token> tokens, int start, out bool hasEscape)
    {
        int depth = 0, i = start;
        hasEscape = false;
        for (; i < tokens.Count; i++)
        {
            var t = tokens[i];
            if (t.Value == "(") depth++;
            else if (t.Value == ")" && --depth < 0) break;
            else if (depth == 0 && (t.Value == "," || t.Value == ";")) break;
            else if (depth == 0 && t.Kind == Kind.Word && EndOfPattern.Contains(t.Value))
            {
                hasEscape = t.Value.Equals("escape", StringComparison.OrdinalIgnoreCase);
                break;
            }
        }
        return i;
    }

    static List<Token> Tokens(string sql)
    {
        var tokens = new List<Token>();
        for (int i = 0; i < sql.Length;)
        {
            char c = sql[i];
            int start = i;
            Kind kind;
            if (char.IsWhiteSpace(c)) { while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++; kind = Kind.Space; }
            else if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-') { while (i < sql.Length && sql[i] != '\n') i++; kind = Kind.Space; }
            else if (c == '/' && i + 1 < sql.Length && sql[i + 1] == '*') { i = sql.IndexOf("*/", i + 2, StringComparison.Ordinal); i = i < 0 ? sql.Length : i + 2; kind = Kind.Space; }
            else if (c == '\'' || c == '"' || c == '[' || c == '`')
            {
                char close = c == '[' ? ']' : c;
                for (i++; i < sql.Length; i++)
                    if (sql[i] == close) { if (i + 1 < sql.Length && sql[i + 1] == close) i++; else { i++; break; } }
                kind = c == '\'' ? Kind.Text : Kind.Word;
            }
            else if (char.IsLetterOrDigit(c) || c == '_' || c == '@' || c == '#' || c == '.')
            {
                while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] is '_' or '@' or '#' or '.' or '$')) i++;
                kind = Kind.Word;
            }
            else { i++; kind = Kind.Symbol; }
            tokens.Add(new Token(kind, sql[start..i]));
        }
        return tokens;
    }
}
