// Stand-in for Microsoft SQL Server: splits T-SQL text into tokens for the translator and the batch runner.
using System.Collections.Generic;
using System.Text;

namespace SqlServer
{
    public enum TokenKind { Space, Word, Quoted, String, Number, Var, Op, Open, Close, Comma, Dot, Semi }

    public sealed class Token
    {
        public TokenKind Kind;
        public string Text;
        public Token(TokenKind kind, string text) { Kind = kind; Text = text; }
        public bool Is(string word) => (Kind == TokenKind.Word) && string.Equals(Text, word, System.StringComparison.OrdinalIgnoreCase);
        /// <summary>The plain name of a word or a [bracketed]/"quoted" identifier.</summary>
        public string Name => Kind == TokenKind.Quoted ? Text.Substring(1, Text.Length - 2).Replace("]]", "]") : Text;
        public override string ToString() => Text;
    }

    public static class TSqlTokenizer
    {
        public static List<Token> Tokenize(string sql)
        {
            var list = new List<Token>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < n && char.IsWhiteSpace(sql[i])) i++;
                    list.Add(new Token(TokenKind.Space, " "));
                }
                else if (c == '-' && i + 1 < n && sql[i + 1] == '-')
                {
                    while (i < n && sql[i] != '\n') i++;
                    list.Add(new Token(TokenKind.Space, " "));
                }
                else if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int end = sql.IndexOf("*/", i + 2, System.StringComparison.Ordinal);
                    i = end < 0 ? n : end + 2;
                    list.Add(new Token(TokenKind.Space, " "));
                }
                else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder("'");
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '\'')
                        {
                            if (i + 1 < n && sql[i + 1] == '\'') { sb.Append("''"); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token(TokenKind.String, sb.Append('\'').ToString()));
                }
                else if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"';
                    i++;
                    while (i < n && !(sql[i] == close && !(i + 1 < n && sql[i + 1] == close))) i += (sql[i] == close) ? 2 : 1;
                    i = System.Math.Min(n, i + 1);
                    string inner = sql.Substring(start + 1, System.Math.Max(0, i - start - 2));
                    if (c == '"') inner = inner.Replace("\"\"", "\"");
                    // A double-quoted name is always an identifier here, whereas SQL Server reads
                    // it as a string literal when QUOTED_IDENTIFIER is OFF.
                    list.Add(new Token(TokenKind.Quoted, "[" + inner.Replace("]", "]]") + "]"));
                }
                else if (c == '@')
                {
                    i++;
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@' || sql[i] == '#' || sql[i] == '$')) i++;
                    list.Add(new Token(TokenKind.Var, sql.Substring(start, i - start)));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || sql[i + 1] == '-' || sql[i + 1] == '+'))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(sql[i])) i++;
                    }
                    list.Add(new Token(TokenKind.Number, sql.Substring(start, i - start)));
                }
                else if (char.IsLetter(c) || c == '_' || c == '#')
                {
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '#' || sql[i] == '$')) i++;
                    list.Add(new Token(TokenKind.Word, sql.Substring(start, i - start)));
                }
                else
                {
                    i++;
                    switch (c)
                    {
                        case '(': list.Add(new Token(TokenKind.Open, "(")); break;
                        case ')': list.Add(new Token(TokenKind.Close, ")")); break;
                        case ',': list.Add(new Token(TokenKind.Comma, ",")); break;
                        case '.': list.Add(new Token(TokenKind.Dot, ".")); break;
                        case ';': list.Add(new Token(TokenKind.Semi, ";")); break;
                        default:
                            // Only two-character operators from these sets are joined, so SQL
                            // Server's compound assignments such as += or *= come out here as two
                            // separate Op tokens.
                            if (i < n && "<>!=|".IndexOf(c) >= 0 && "=>|".IndexOf(sql[i]) >= 0) i++;
                            list.Add(new Token(TokenKind.Op, sql.Substring(start, i - start)));
                            break;
                    }
                }
            }
            return list;
        }
    }
}
