// Values, operators, built-in functions and the RegExp object of the small VBScript evaluator (VbsEngine.cs).
// Empty is null, Null is DBNull.Value, numbers are int or double.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace ScriptLib
{
    internal static class Value
    {
        private static bool IsNumber(object v) => v is int || v is long || v is double || v is decimal || v is float || v is short || v is byte || v is bool;

        private static bool IsIntegral(object v) => v == null || v is int || v is long || v is short || v is byte || v is bool;

        private static bool TryNumber(object v, out double d)
        {
            d = 0;
            if (v == null) return true;
            if (v is bool b) { d = b ? -1 : 0; return true; }
            if (v is DateTime t) { d = t.ToOADate(); return true; }
            if (IsNumber(v)) { d = Convert.ToDouble(v, CultureInfo.InvariantCulture); return true; }
            if (v is string s)
                return double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out d)
                    || double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d);
            return false;
        }

        public static double ToDouble(object v)
        {
            if (v is DBNull) throw new ScriptException("Invalid use of Null");
            double d;
            if (!TryNumber(v, out d)) throw new ScriptException("Type mismatch");
            return d;
        }

        public static int ToInt(object v)
        {
            double d = Math.Round(ToDouble(v), MidpointRounding.ToEven);
            if (d < int.MinValue || d > int.MaxValue) throw new ScriptException("Overflow");
            return (int)d;
        }

        public static string ToStr(object v)
        {
            if (v == null) return "";
            if (v is DBNull) throw new ScriptException("Invalid use of Null");
            if (v is bool b) return b ? "True" : "False";
            if (v is double d) return d.ToString(CultureInfo.CurrentCulture);
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        public static bool ToBool(object v)
        {
            if (v is bool b) return b;
            if (v == null || v is DBNull) return false;
            if (v is string s && bool.TryParse(s.Trim(), out b)) return b;
            return ToDouble(v) != 0;
        }

        // Integral results stay int where they fit.
        private static object Number(double d, bool integral)
        {
            if (integral && d >= int.MinValue && d <= int.MaxValue) return (int)d;
            return d;
        }

        public static object Arith(string op, object a, object b)
        {
            if (a is DBNull || b is DBNull) return DBNull.Value;
            if (op == "+")
            {
                if (a == null && b is string) return b;
                if (b == null && a is string) return a;
                if (a is string sa && b is string sb) return sa + sb;
            }
            bool integral = IsIntegral(a) && IsIntegral(b);
            double x = ToDouble(a), y = ToDouble(b);
            switch (op)
            {
                case "+": return Number(x + y, integral);
                case "-": return Number(x - y, integral);
                case "*": return Number(x * y, integral);
                case "/":
                    if (y == 0) throw new ScriptException("Division by zero");
                    return x / y;
                case "\\":
                case "Mod":
                    long i = ToInt(a), j = ToInt(b);
                    if (j == 0) throw new ScriptException("Division by zero");
                    return Number(op == "Mod" ? i % j : i / j, true);
                default: return Math.Pow(x, y);
            }
        }

        // <0, 0, >0; numbers compare as numbers, text as text (binary compare).
        private static int Compare(object a, object b)
        {
            double x, y;
            if ((IsNumber(a) || a is DateTime || b is DateTime || IsNumber(b)) && TryNumber(a, out x) && TryNumber(b, out y))
                return x.CompareTo(y);
            if (IsNumber(a) && b is string) return -1;
            if (a is string && IsNumber(b)) return 1;
            return string.CompareOrdinal(ToStr(a), ToStr(b));
        }

        public static object Not(object v)
        {
            if (v is DBNull) return v;
            if (v is bool b) return !b;
            return Number(~(long)ToInt(v), true);
        }

        public static object Operate(string op, object a, object b)
        {
            switch (op.ToLowerInvariant())
            {
                case "&": return (a is DBNull ? "" : ToStr(a)) + (b is DBNull ? "" : ToStr(b));
                case "is": return ReferenceEquals(a, b);
                case "and":
                case "or":
                case "xor":
                    if (a is bool x && b is bool y)
                        return op.ToLowerInvariant() == "and" ? x && y : op.ToLowerInvariant() == "or" ? x || y : x ^ y;
                    // Here a Null operand always yields Null, whereas VBScript gives False for
                    // False And Null and True for True Or Null.
                    if (a is DBNull || b is DBNull) return DBNull.Value;
                    long i = a is bool ba ? (ba ? -1 : 0) : ToInt(a), j = b is bool bb ? (bb ? -1 : 0) : ToInt(b);
                    return Number(op.ToLowerInvariant() == "and" ? i & j : op.ToLowerInvariant() == "or" ? i | j : i ^ j, true);
                case "=": case "<>": case "<": case ">": case "<=": case ">=":
                    if (a is DBNull || b is DBNull) return DBNull.Value;
                    int c = Compare(a, b);
                    return op == "=" ? c == 0 : op == "<>" ? c != 0 : op == "<" ? c < 0 : op == ">" ? c > 0 : op == "<=" ? c <= 0 : c >= 0;
                default: return Arith(op == "mod" ? "Mod" : op, a, b);
            }
        }
    }

    internal static class Builtins
    {
        /// <summary>
        /// CInt shares ToInt with CLng, so it accepts the whole Int32 range, whereas VBScript's
        /// CInt raises Overflow outside -32768 to 32767.
        /// </summary>
        public static readonly Dictionary<string, Func<object[], object>> Table = new Dictionary<string, Func<object[], object>>(StringComparer.OrdinalIgnoreCase)
        {
            ["IsNull"] = a => One(a) is DBNull,
            ["IsEmpty"] = a => One(a) == null,
            ["Len"] = a => Text(a, s => s.Length),
            ["Trim"] = a => Text(a, s => s.Trim(' ')),
            ["UCase"] = a => Text(a, s => s.ToUpper()),
            ["LCase"] = a => Text(a, s => s.ToLower()),
            ["Left"] = a => Text(a, s => s.Substring(0, Math.Min(s.Length, Count(a[1])))),
            ["Right"] = a => Text(a, s => s.Substring(s.Length - Math.Min(s.Length, Count(a[1])))),
            ["Mid"] = a => Text(a, s =>
            {
                int start = Value.ToInt(a[1]);
                if (start < 1) throw new ScriptException("Invalid procedure call or argument: 'Mid'");
                if (start > s.Length) return "";
                return a.Length > 2 ? s.Substring(start - 1, Math.Min(Count(a[2]), s.Length - start + 1)) : s.Substring(start - 1);
            }),
            ["Replace"] = a => Text(a, s => Value.ToStr(a[1]) == "" ? s : s.Replace(Value.ToStr(a[1]), Value.ToStr(a[2]))),
            ["InStr"] = a =>
            {
                int start = a.Length > 2 ? Value.ToInt(a[0]) : 1;
                var rest = a.Skip(a.Length > 2 ? 1 : 0).ToArray();
                if (rest[0] is DBNull || rest[1] is DBNull) return DBNull.Value;
                string s = Value.ToStr(rest[0]);
                return start > s.Length ? 0 : s.IndexOf(Value.ToStr(rest[1]), start - 1, StringComparison.Ordinal) + 1;
            },
            ["String"] = a =>
            {
                string c = a[1] is string s ? s : ((char)Value.ToInt(a[1])).ToString();
                if (c == "") throw new ScriptException("Invalid procedure call or argument: 'String'");
                return new string(c[0], Count(a[0]));
            },
            ["Space"] = a => new string(' ', Count(One(a))),
            ["CStr"] = a => Value.ToStr(One(a)),
            ["CInt"] = a => Value.ToInt(One(a)),
            ["CLng"] = a => Value.ToInt(One(a)),
            ["CDbl"] = a => Value.ToDouble(One(a)),
            ["Array"] = a => a,
            ["UBound"] = a => (One(a) as object[] ?? throw new ScriptException("Type mismatch: 'UBound'")).Length - 1,
            ["Date"] = a => DateTime.Today,
            ["Now"] = a => DateTime.Now,
        };

        private static object One(object[] a)
        {
            if (a.Length == 0) throw new ScriptException("Wrong number of arguments or invalid property assignment");
            return a[0];
        }

        private static int Count(object v)
        {
            int n = Value.ToInt(v);
            if (n < 0) throw new ScriptException("Invalid procedure call or argument");
            return n;
        }

        // String functions give Null for Null.
        private static object Text(object[] a, Func<string, object> f) => One(a) is DBNull ? DBNull.Value : f(Value.ToStr(a[0]));
    }

    // VBScript's RegExp object, over System.Text.RegularExpressions.
    public class RegExp
    {
        public string Pattern { get; set; } = "";
        public bool IgnoreCase { get; set; }
        public bool Global { get; set; }
        public bool MultiLine { get; set; }

        /// <summary>
        /// The pattern is read with .NET regular expression syntax, which accepts constructs that
        /// VBScript's RegExp rejects, such as lookbehind and named groups.
        /// </summary>
        private Regex Regex => new Regex(Pattern, (IgnoreCase ? RegexOptions.IgnoreCase : 0) | (MultiLine ? RegexOptions.Multiline : 0));

        /// <summary>
        /// Execute is the only method here. VBScript's RegExp also has Test and Replace, which give
        /// Object doesn't support this property or method when called here.
        /// </summary>
        public MatchCollection Execute(object s)
        {
            var found = Regex.Matches(Value.ToStr(s)).Cast<System.Text.RegularExpressions.Match>().Where(m => m.Success);
            return new MatchCollection((Global ? found : found.Take(1)).Select(m => new Match(m)).ToList());
        }
    }

    public class MatchCollection
    {
        private readonly List<Match> matches;
        internal MatchCollection(List<Match> matches) { this.matches = matches; }
        public int Count => matches.Count;
        public Match Item(object index) => matches[Value.ToInt(index)];
    }

    public class Match
    {
        private readonly System.Text.RegularExpressions.Match match;
        internal Match(System.Text.RegularExpressions.Match match) { this.match = match; }
        /// <summary>
        /// Only SubMatches is exposed, while VBScript's Match object also has Value, FirstIndex and
        /// Length.
        /// </summary>
        public SubMatches SubMatches => new SubMatches(match);
    }

    public class SubMatches
    {
        private readonly System.Text.RegularExpressions.Match match;
        internal SubMatches(System.Text.RegularExpressions.Match match) { this.match = match; }
        public int Count => match.Groups.Count - 1;
        public object Item(object index)
        {
            var group = match.Groups[ScriptLib.Value.ToInt(index) + 1];
            return group.Success ? group.Value : null;
        }
    }
}
