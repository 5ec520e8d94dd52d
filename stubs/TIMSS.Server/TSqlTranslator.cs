// Stand-in for the TIMSS application server: the callers write their SQL for SQL Server (T-SQL).
// The stand-in runs it on PostgreSQL, so this rewrites what PostgreSQL can't run; the database
// supplies T-SQL's functions (isnull, getdate, dateadd ...) and its + on text.
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;

namespace TIMSS.Server
{
    public static class TSqlTranslator
    {
        private const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;
        private const char Mark = '\u0001';

        public static string Translate(string sql)
        {
            // String literals are set aside as \u0001n\u0001, so that the rewrites touch code only.
            var literals = new List<string>();
            string code = Regex.Replace(sql, "'(?:[^']|'')*'", m =>
            {
                literals.Add(m.Value);
                return Mark + (literals.Count - 1).ToString(CultureInfo.InvariantCulture) + Mark;
            });
            MatchEvaluator literal = m => literals[int.Parse(m.Groups["n"].Value, CultureInfo.InvariantCulture)].Trim('\'');

            // A batch that opens with a procedure's name runs it: T-SQL lets exec be left out there (usp_X 'a', 1).
            code = Regex.Replace(code, @"^(\s*)(?!(?:select|insert|update|delete|exec|execute|declare|begin|with|if|set|create|alter|drop|truncate|call|values|while|print|return|merge|open|fetch|close|commit|rollback)\b)(?=[a-z_][\w.]*(?:\s|$))", "$1exec ", Options);

            // Begin declare @x ... exec proc args, @x OUTPUT select 'Alias'=@x End -> select proc(args) as "Alias"
            code = Regex.Replace(code, @"\bbegin\s+declare\s+@(\w+)\s+[\w(), ]+?\s+exec\s+([\w.]+)\s+(.+?),\s*@\1\s+output\s+select\s+\u0001(?<n>\d+)\u0001\s*=\s*@\1\s+end\b",
                m => "select " + m.Groups[2].Value + "(" + m.Groups[3].Value + ") as \"" + literal(m) + "\"", Options | RegexOptions.Singleline);
            // declare @x int, @y ... exec proc ..., @x output: variables declared only to take output parameters, which go in as null.
            code = Regex.Replace(code, @"^\s*declare\s+@\w+[\w(), @]*?\s+(?=exec(?:ute)?\s)", "", Options);
            code = Regex.Replace(code, @"@\w+\s+output\b", "null", Options);
            // A bare word given to a procedure is text in T-SQL (exec proc 'a', ORD001).
            code = Regex.Replace(code, @"^(\s*exec(?:ute)?\s+[\w.]+)(.*)$", m => m.Groups[1].Value + Regex.Replace(m.Groups[2].Value,
                @"(?<=^|,)(\s*)(?!null\b|default\b)([a-z_]\w*)(?=\s*(?:,|$))", "$1'$2'", Options), Options | RegexOptions.Singleline);
            // exec proc @a = x, @b = y -> call proc(a => x, b => y)
            code = Regex.Replace(code, @"^\s*exec(?:ute)?\s+([\w.]+)(.*)$",
                m => "call " + m.Groups[1].Value + "(" + Regex.Replace(m.Groups[2].Value, @"@(\w+)\s*=", "$1 =>") + ")", Options | RegexOptions.Singleline);
            code = Regex.Replace(code, @"\bas\s+\u0001(?<n>\d+)\u0001", m => "as \"" + literal(m) + "\"", Options);
            // An order by may name such an alias in another case (T-SQL's names ignore case): it is written as the alias.
            var aliases = new Dictionary<string, string>(System.StringComparer.OrdinalIgnoreCase);
            foreach (Match a in Regex.Matches(code, "\\bas\\s+\"(\\w+)\"", Options)) aliases[a.Groups[1].Value] = a.Groups[1].Value;
            code = Regex.Replace(code, @"\border\s+by\s+[^;)]*", o => Regex.Replace(o.Value, @"(?<![.""\w])\w+(?![.""\w(])", n => aliases.ContainsKey(n.Value) ? "\"" + aliases[n.Value] + "\"" : n.Value), Options);
            code = Regex.Replace(code, @"(\bwith\s*)?\(\s*nolock\s*\)", "", Options);
            // A bracketed name closes a word in T-SQL ([TYPE]where): a space keeps the next word apart.
            code = Regex.Replace(code, @"\[([^\]\u0001]+)\](?=\w)", "[$1] ");
            code = Regex.Replace(code, @"\[([^\]\u0001]+)\]", m => Regex.IsMatch(m.Groups[1].Value, @"^\w+$") ? m.Groups[1].Value : "\"" + m.Groups[1].Value + "\"");
            code = Regex.Replace(code, @"\b(dateadd|datediff|datepart)\s*\(\s*([a-z]+)\s*,", "$1('$2',", Options);
            code = Regex.Replace(code, @"\blike\b", "ilike", Options);
            // T-SQL matches numbers and dates with like as text.
            code = Regex.Replace(code, @"(?<![\w.])(?!not\b)([a-z_][\w.]*)(\s+ilike\b)", "$1::text$2", Options);
            code = Regex.Replace(code, @"\binsert\s+(?!into\b)", "insert into ", Options);
            code = Regex.Replace(code, @"\bdelete\s+(?!from\b)", "delete from ", Options);
            // update a set ... from t a join u on c where w -> update t a set ... from u where c and w; "< =" is "<=".
            code = Regex.Replace(code, @"\bupdate\s+(\w+)\s+set\s+(.+?)\s+from\s+([\w.]+)\s+(?:as\s+)?\1\s+(?:inner\s+)?join\s+([\w.]+(?:\s+(?:as\s+)?\w+)?)\s+on\s+(.+?)\s+where\s+",
                "update $3 $1 set $2 from $4 where $5 and ", Options | RegexOptions.Singleline);
            code = Regex.Replace(code, @"([<>!])\s+=", "$1=");
            // User ids compare without regard to case in T-SQL (the sign-in and the password change look them up as typed or lower-cased).
            code = Regex.Replace(code, @"(?<=\b(?:where|and|or|on)[\s(]+)((?:\w+\.)?user_id)\s*=\s*(@\w+|\u0001\d+\u0001)", "upper($1) = upper($2)", Options);
            // Statements run together without a semicolon are split before each insert, update, delete.
            code = Regex.Replace(code, @"(?<![;\s(])(\s+)(?=(?:insert|update|delete)\b)", ";$1", Options);
            // T-SQL's count is an int (count_big is the bigint).
            code = Regex.Replace(code, @"\bcount\s*\((\s*(?:distinct\s+)?[\w.*]+\s*)\)", "count($1)::int", Options);
            code = LimitForTop(code);
            return Regex.Replace(code, @"\u0001(\d+)\u0001", m => literals[int.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture)]);
        }

        /// <summary>select [distinct] top n ... -> select [distinct] ... limit n, the limit closing that select's own statement or subquery;
        /// a select of a union (T-SQL's top takes that select only) is put in brackets with its limit.</summary>
        private static string LimitForTop(string code)
        {
            var top = new Regex(@"\bselect(\s+distinct)?\s+top\s*\(?\s*(\d+|@\w+)\s*\)?", Options);
            var setOp = new Regex(@"\G(?<!\w)(union|except|intersect)\b", Options);
            for (Match m = top.Match(code); m.Success; m = top.Match(code))
            {
                int depth = 0, end = m.Index + m.Length;
                bool inSet = Regex.IsMatch(code.Substring(0, m.Index), @"\b(union(\s+all)?|except|intersect)\s*$", Options);
                for (; end < code.Length; end++)
                {
                    char c = code[end];
                    if (c == '(')
                        depth++;
                    else if (c == ')' && depth-- == 0 || c == ';' && depth == 0)
                        break;
                    else if (depth == 0 && setOp.IsMatch(code, end))
                    {
                        inSet = true;
                        break;
                    }
                }
                code = code.Substring(0, end) + " limit " + m.Groups[2].Value + (inSet ? ") " : " ") + code.Substring(end);
                code = code.Substring(0, m.Index) + (inSet ? "(select" : "select") + m.Groups[1].Value + " " + code.Substring(m.Index + m.Length);
            }
            return code;
        }
    }
}
