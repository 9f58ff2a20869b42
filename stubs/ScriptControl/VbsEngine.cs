// The small VBScript evaluator behind the MSScriptControl.ScriptControl and ActiveXScriptLib.ActiveScriptEngine
// stand-ins (Windows Script can't be had). It runs the VBScript subset the callers send: Dim, Set, assignments,
// If/ElseIf/Else/End If, For/Next, Function/End Function, expressions with the VBScript operators, RegExp
// objects and the built-in functions the callers' helper functions use. Statements may stand on one line
// without separators, as the callers send them. Arguments are passed by value.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace ScriptLib
{
    public class ScriptException : Exception
    {
        public ScriptException(string message) : base(message) { }
    }

    internal class VbsEngine
    {
        private static readonly StringComparer NoCase = StringComparer.OrdinalIgnoreCase;
        internal readonly Dictionary<string, object> Globals = new Dictionary<string, object>(NoCase);
        internal readonly Dictionary<string, Function> Functions = new Dictionary<string, Function>(NoCase);

        internal class Frame
        {
            public VbsEngine E;
            public Dictionary<string, object> Locals;
        }

        internal class Function
        {
            public string Name;
            public List<string> Params;
            public List<Action<Frame>> Body;
        }

        // Global code runs at once; functions are kept for later calls.
        public void AddCode(string code)
        {
            var parser = new Parser(code);
            var statements = parser.ParseBlock(null);
            foreach (var function in parser.Defined)
                Functions[function.Name] = function;
            var frame = new Frame { E = this };
            foreach (var statement in statements)
                statement(frame);
        }

        public object Eval(string expression)
        {
            var parser = new Parser(expression);
            var node = parser.ParseExpression();
            parser.ExpectEnd();
            return node.Eval(new Frame { E = this });
        }

        internal object Get(Frame f, string name)
        {
            object value;
            if (f.Locals != null && f.Locals.TryGetValue(name, out value)) return value;
            if (Globals.TryGetValue(name, out value)) return value;
            return Call(f, name, new List<Node>(), false);
        }

        internal void Set(Frame f, string name, object value)
        {
            if (f.Locals != null && (f.Locals.ContainsKey(name) || !Globals.ContainsKey(name)))
                f.Locals[name] = value;
            else
                Globals[name] = value;
        }

        internal object Call(Frame f, string name, List<Node> args, bool parens)
        {
            object value;
            if (parens && ((f.Locals != null && f.Locals.TryGetValue(name, out value)) || Globals.TryGetValue(name, out value)))
                return Index(value, args.Select(a => a.Eval(f)).ToArray());
            Function function;
            var values = args.Select(a => a.Eval(f)).ToArray();
            if (Functions.TryGetValue(name, out function))
            {
                if (values.Length != function.Params.Count)
                    throw new ScriptException("Wrong number of arguments or invalid property assignment: '" + name + "'");
                var frame = new Frame { E = this, Locals = new Dictionary<string, object>(NoCase) };
                frame.Locals[function.Name] = null;
                for (int i = 0; i < values.Length; i++)
                    frame.Locals[function.Params[i]] = values[i];
                foreach (var statement in function.Body)
                    statement(frame);
                return frame.Locals[function.Name];
            }
            Func<object[], object> builtin;
            if (Builtins.Table.TryGetValue(name, out builtin))
                return builtin(values);
            if (parens)
                throw new ScriptException("Type mismatch: '" + name + "'");
            return null;   // an undeclared variable is Empty
        }

        internal static object Index(object target, object[] args)
        {
            if (target is object[] array)
            {
                // Only one subscript is accepted, so multi-dimensional access such as a(i, j),
                // which VBScript allows, raises Subscript out of range here.
                if (args.Length != 1) throw new ScriptException("Subscript out of range");
                int i = Value.ToInt(args[0]);
                if (i < 0 || i >= array.Length) throw new ScriptException("Subscript out of range");
                return array[i];
            }
            if (args.Length == 0) return target;
            if (target == null || target is string || target.GetType().IsPrimitive || target is DateTime || target is DBNull)
                throw new ScriptException("Type mismatch");
            return Member(target, "Item", args);
        }

        internal static object Member(object target, string name, object[] args)
        {
            if (target == null || target is string || target.GetType().IsPrimitive)
                throw new ScriptException("Object required: '" + name + "'");
            var flags = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase;
            var property = target.GetType().GetProperty(name, flags);
            if (property != null && property.GetIndexParameters().Length == 0)
                return Index(property.GetValue(target), args ?? new object[0]);
            var method = target.GetType().GetMethod(name, flags);
            if (method == null || method.GetParameters().Length != (args ?? new object[0]).Length)
                throw new ScriptException("Object doesn't support this property or method: '" + name + "'");
            return method.Invoke(target, args ?? new object[0]);
        }

        internal static void SetMember(object target, string name, object value)
        {
            var property = target?.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase);
            if (property == null || !property.CanWrite)
                throw new ScriptException("Object doesn't support this property or method: '" + name + "'");
            property.SetValue(target, property.PropertyType == typeof(bool) ? Value.ToBool(value)
                : property.PropertyType == typeof(string) ? Value.ToStr(value) : value);
        }

        // ---- syntax tree ----

        internal abstract class Node
        {
            public abstract object Eval(Frame f);
            public virtual void Assign(Frame f, object value) => throw new ScriptException("Illegal assignment");
        }

        private class Fn : Node
        {
            private readonly Func<Frame, object> fn;
            public Fn(Func<Frame, object> fn) { this.fn = fn; }
            public override object Eval(Frame f) => fn(f);
        }

        private class NameNode : Node
        {
            public string Name;
            public override object Eval(Frame f) => f.E.Get(f, Name);
            public override void Assign(Frame f, object value) => f.E.Set(f, Name, value);
        }

        private class CallNode : Node
        {
            public string Name;
            public List<Node> Args;
            /// <summary>
            /// A call node has no Assign, so an element assignment such as a(0) = 1 raises Illegal
            /// assignment here, whereas VBScript stores the value into the array element.
            /// </summary>
            public override object Eval(Frame f) => f.E.Call(f, Name, Args, true);
        }

        private class MemberNode : Node
        {
            public Node Target;
            public string Name;
            public List<Node> Args;
            public override object Eval(Frame f) => Member(Target.Eval(f), Name, Args?.Select(a => a.Eval(f)).ToArray());
            public override void Assign(Frame f, object value) => SetMember(Target.Eval(f), Name, value);
        }

        // ---- parser ----

        private class Parser
        {
            private readonly List<object> tokens;   // string: word or operator, "\n": end of statement; Lit: a literal
            private int pos;
            public readonly List<Function> Defined = new List<Function>();
            private bool inFunction;

            private class Lit { public object Value; }

            public Parser(string code) { tokens = Lex(code ?? ""); }

            private static List<object> Lex(string s)
            {
                var list = new List<object>();
                int i = 0;
                while (i < s.Length)
                {
                    char c = s[i];
                    if (c == ' ' || c == '\t' || c == '\r') { i++; continue; }
                    if (c == '\n' || c == ':') { list.Add("\n"); i++; continue; }
                    if (c == '"')
                    {
                        var text = new System.Text.StringBuilder();
                        i++;
                        while (true)
                        {
                            if (i >= s.Length) throw new ScriptException("Unterminated string constant");
                            if (s[i] == '"') { if (i + 1 < s.Length && s[i + 1] == '"') { text.Append('"'); i += 2; continue; } i++; break; }
                            text.Append(s[i++]);
                        }
                        list.Add(new Lit { Value = text.ToString() });
                        continue;
                    }
                    if (c == '#')
                    {
                        int end = s.IndexOf('#', i + 1);
                        if (end < 0) throw new ScriptException("Syntax error");
                        string text = s.Substring(i + 1, end - i - 1);
                        DateTime date;
                        if (!DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out date)
                            && !DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                            throw new ScriptException("Syntax error: #" + text + "#");
                        list.Add(new Lit { Value = date });
                        i = end + 1;
                        continue;
                    }
                    if (char.IsDigit(c) || (c == '.' && i + 1 < s.Length && char.IsDigit(s[i + 1])))
                    {
                        var m = Regex.Match(s.Substring(i), @"^\d*(\.\d+)?([eE][+-]?\d+)?");
                        double d = double.Parse(m.Value, CultureInfo.InvariantCulture);
                        list.Add(new Lit { Value = m.Value.All(char.IsDigit) && d <= int.MaxValue ? (object)(int)d : d });
                        i += m.Length;
                        continue;
                    }
                    if (char.IsLetter(c) || c == '_')
                    {
                        int start = i;
                        while (i < s.Length && (char.IsLetterOrDigit(s[i]) || s[i] == '_')) i++;
                        list.Add(s.Substring(start, i - start));
                        continue;
                    }
                    string two = i + 1 < s.Length ? s.Substring(i, 2) : "";
                    if (two == "<=" || two == ">=" || two == "<>") { list.Add(two); i += 2; continue; }
                    // Hexadecimal and octal literals such as &H1F are not recognised here. & is
                    // always lexed as the concatenation operator, while VBScript reads &H and &O
                    // as number prefixes.
                    if ("+-*/\\^&=<>(),.".IndexOf(c) >= 0) { list.Add(c.ToString()); i++; continue; }
                    // The apostrophe that starts a VBScript comment reaches this line and throws,
                    // whereas VBScript ignores the rest of the line after it.
                    throw new ScriptException("Invalid character: '" + c + "'");
                }
                return list;
            }

            private object Peek(int ahead = 0) => pos + ahead < tokens.Count ? tokens[pos + ahead] : null;

            private bool Is(string word, int ahead = 0) => Peek(ahead) is string t && string.Equals(t, word, StringComparison.OrdinalIgnoreCase);

            private bool Accept(string word)
            {
                if (!Is(word)) return false;
                pos++;
                return true;
            }

            private void Expect(string word)
            {
                if (!Accept(word)) throw new ScriptException("Expected '" + word + "'");
            }

            private string Name()
            {
                if (!(Peek() is string t) || !(char.IsLetter(t[0]) || t[0] == '_')) throw new ScriptException("Expected identifier");
                pos++;
                return t;
            }

            private void SkipEnds() { while (Is("\n")) pos++; }

            public void ExpectEnd()
            {
                SkipEnds();
                if (pos < tokens.Count) throw new ScriptException("Expected end of statement");
            }

            private static readonly string[] Reserved = { "then", "else", "elseif", "end", "next", "to", "and", "or", "xor", "mod", "is", "not", "dim", "set", "if", "for", "function" };

            // Statements up to one of the closing words (null: up to the end of the code).
            public List<Action<Frame>> ParseBlock(Func<bool> atEnd)
            {
                var block = new List<Action<Frame>>();
                while (true)
                {
                    SkipEnds();
                    if (pos >= tokens.Count)
                    {
                        if (atEnd != null) throw new ScriptException("Expected 'End'");
                        return block;
                    }
                    if (atEnd != null && atEnd()) return block;
                    var statement = ParseStatement();
                    if (statement != null) block.Add(statement);
                }
            }

            /// <summary>
            /// Other VBScript statements have no case here and fall through to assignment-or-call
            /// parsing. These include Select Case, Do, While, For Each, Const and On Error Resume
            /// Next.
            /// </summary>
            private Action<Frame> ParseStatement()
            {
                if (Accept("Dim"))
                {
                    // Only plain names are handled; VBScript's array declaration form Dim a(5) has
                    // no case here.
                    var names = new List<string> { Name() };
                    while (Accept(",")) names.Add(Name());
                    return f =>
                    {
                        foreach (var n in names)
                        {
                            if (f.Locals != null) f.Locals[n] = null;
                            else if (!f.E.Globals.ContainsKey(n)) f.E.Globals[n] = null;
                        }
                    };
                }
                if (Accept("Set"))   // Set on a value that is not an object is let through as a plain assignment
                    return ParseAssignOrCall();
                if (Accept("If")) return ParseIf();
                if (Accept("For")) return ParseFor();
                // Only Function procedures are parsed. VBScript's Sub and Class blocks and the
                // ByVal and ByRef parameter markers have no case here.
                if (Accept("Function"))
                {
                    var function = new Function { Name = Name(), Params = new List<string>() };
                    if (Accept("("))
                    {
                        if (!Accept(")"))
                        {
                            do { function.Params.Add(Name()); } while (Accept(","));
                            Expect(")");
                        }
                    }
                    inFunction = true;
                    function.Body = ParseBlock(() => Is("End") && Is("Function", 1));
                    inFunction = false;
                    pos += 2;
                    Defined.Add(function);
                    return null;
                }
                return ParseAssignOrCall();
            }

            private Action<Frame> ParseAssignOrCall()
            {
                var target = ParsePostfix();
                if (Accept("="))
                {
                    var value = ParseExpression();
                    return f => target.Assign(f, value.Eval(f));
                }
                return f => target.Eval(f);
            }

            private Action<Frame> ParseIf()
            {
                var conditions = new List<Node> { ParseExpression() };
                Expect("Then");
                Func<bool> atBranchEnd = () => Is("Else") || Is("ElseIf") || (Is("End") && Is("If", 1));
                var blocks = new List<List<Action<Frame>>> { ParseBlock(atBranchEnd) };
                List<Action<Frame>> otherwise = null;
                while (true)
                {
                    if (Accept("ElseIf"))
                    {
                        conditions.Add(ParseExpression());
                        Expect("Then");
                        blocks.Add(ParseBlock(atBranchEnd));
                    }
                    else if (Accept("Else"))
                        otherwise = ParseBlock(() => Is("End") && Is("If", 1));
                    else
                        break;
                }
                Expect("End");
                Expect("If");
                return f =>
                {
                    for (int i = 0; i < conditions.Count; i++)
                    {
                        if (Value.ToBool(conditions[i].Eval(f)))
                        {
                            blocks[i].ForEach(s => s(f));
                            return;
                        }
                    }
                    otherwise?.ForEach(s => s(f));
                };
            }

            private Action<Frame> ParseFor()
            {
                string name = Name();
                Expect("=");
                var from = ParseExpression();
                Expect("To");
                var to = ParseExpression();
                var body = ParseBlock(() => Is("Next"));
                Expect("Next");
                if (Peek() is string t && string.Equals(t, name, StringComparison.OrdinalIgnoreCase)) pos++;
                return f =>
                {
                    object current = from.Eval(f);
                    double last = Value.ToDouble(to.Eval(f));
                    while (Value.ToDouble(current) <= last)
                    {
                        f.E.Set(f, name, current);
                        body.ForEach(s => s(f));
                        // There is no Step clause, so the counter always rises by 1, whereas a
                        // VBScript For loop accepts Step with any increment.
                        current = Value.Arith("+", f.E.Get(f, name), 1);
                    }
                };
            }

            // ---- expressions, lowest precedence first ----

            public Node ParseExpression() => Binary(ParseAnd, "Or", "Xor");

            /// <summary>
            /// Eqv and Imp are not parsed. Xor also shares Or's level here, while VBScript gives
            /// Xor a lower precedence than Or.
            /// </summary>
            private Node ParseAnd() => Binary(ParseNot, "And");

            private Node ParseNot()
            {
                if (!Accept("Not")) return ParseCompare();
                var operand = ParseNot();
                return new Fn(f => Value.Not(operand.Eval(f)));
            }

            private Node ParseCompare() => Binary(ParseConcat, "=", "<>", "<", ">", "<=", ">=", "Is");
            private Node ParseConcat() => Binary(ParseAdd, "&");
            private Node ParseAdd() => Binary(ParseMod, "+", "-");
            private Node ParseMod() => Binary(ParseIntDiv, "Mod");
            private Node ParseIntDiv() => Binary(ParseMul, "\\");
            private Node ParseMul() => Binary(ParseUnary, "*", "/");

            private Node ParseUnary()
            {
                if (Accept("+")) return ParseUnary();
                if (!Accept("-")) return Binary(ParsePostfix, "^");
                var operand = ParseUnary();
                return new Fn(f => Value.Arith("-", 0, operand.Eval(f)));
            }

            private Node Binary(Func<Node> next, params string[] ops)
            {
                var left = next();
                while (true)
                {
                    string op = ops.FirstOrDefault(o => Is(o));
                    if (op == null) return left;
                    pos++;
                    var l = left;
                    var r = next();
                    left = new Fn(f => Value.Operate(op, l.Eval(f), r.Eval(f)));
                }
            }

            private List<Node> Arguments()
            {
                var args = new List<Node>();
                if (Accept(")")) return args;
                do { args.Add(ParseExpression()); } while (Accept(","));
                Expect(")");
                return args;
            }

            private Node ParsePostfix()
            {
                Node node = ParsePrimary();
                while (Accept("."))
                {
                    string member = Name();
                    node = new MemberNode { Target = node, Name = member, Args = Accept("(") ? Arguments() : null };
                }
                return node;
            }

            private Node ParsePrimary()
            {
                object token = Peek();
                if (token is Lit lit) { pos++; return new Fn(f => lit.Value); }
                if (Accept("("))
                {
                    var inner = ParseExpression();
                    Expect(")");
                    return inner;
                }
                if (Accept("True")) return new Fn(f => true);
                if (Accept("False")) return new Fn(f => false);
                // Nothing and Empty both become null, so IsEmpty on Nothing gives True here, while
                // in VBScript it gives False.
                if (Accept("Empty") || Accept("Nothing")) return new Fn(f => null);
                if (Accept("Null")) return new Fn(f => DBNull.Value);
                if (Accept("New"))
                {
                    string type = Name();
                    if (!string.Equals(type, "RegExp", StringComparison.OrdinalIgnoreCase))
                        throw new ScriptException("Class not defined: '" + type + "'");
                    // New only builds RegExp objects; VBScript Class blocks are not parsed, so no
                    // other class can be named.
                    return new Fn(f => new RegExp());
                }
                if (!(token is string word) || word == "\n" || Reserved.Contains(word.ToLowerInvariant()))
                    throw new ScriptException("Expected expression");
                string name = Name();
                if (Accept("(")) return new CallNode { Name = name, Args = Arguments() };
                return new NameNode { Name = name };
            }
        }
    }
}
