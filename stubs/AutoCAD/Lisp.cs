// Plain stand-in for the CAD host's LISP (AutoCAD): not rebuilt. A small interpreter with the
// forms and functions the point editor sends, the drawing lookups its block preview reads
// (tblobjname, entget), the plug-in's <LispFunction> methods once NetLoad has registered them,
// and the host's dialogs, answered by ColorDialogAnswer and FileDialogAnswer in place of a user.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Runtime;

namespace Autodesk.AutoCAD.Interop
{
    public class LispSymbol
    {
        public LispSymbol(string name) { Name = name; }
        public string Name { get; private set; }
        public override string ToString() { return Name; }
    }

    /// <summary>A dotted pair, as entget returns them: (code . value).</summary>
    public class LispPair
    {
        public LispPair(object car, object cdr) { Car = car; Cdr = cdr; }
        public object Car { get; private set; }
        public object Cdr { get; private set; }
    }

    public class Lisp
    {
        private readonly AcadDocument doc;
        private readonly Dictionary<string, object> symbols = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, Func<List<object>, object>> functions = new Dictionary<string, Func<List<object>, object>>(StringComparer.OrdinalIgnoreCase);
        private static readonly LispSymbol T = new LispSymbol("T");

        /// <summary>The colour the user picks in acad_colordlg; Nothing means the dialog is cancelled.</summary>
        public int? ColorDialogAnswer { get; set; }
        /// <summary>The file the user picks in getfiled; Nothing means the dialog is cancelled.</summary>
        public string FileDialogAnswer { get; set; }
        /// <summary>System variables set with setvar.</summary>
        public readonly Dictionary<string, object> SystemVariables = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        /// <summary>Names of functions that were called but are not defined here (the host's own routines).</summary>
        public readonly List<string> UndefinedCalls = new List<string>();

        internal Lisp(AcadDocument doc)
        {
            this.doc = doc;
            functions["="] = a => a.Skip(1).All(x => Equal(a[0], x)) ? T : null;
            functions["car"] = a => Car(a[0]);
            functions["cdr"] = a => Cdr(a[0]);
            functions["list"] = a => a.Count == 0 ? null : new List<object>(a);
            functions["append"] = a => Nil(a.Where(x => x != null).SelectMany(x => (List<object>)x).ToList());
            functions["strcat"] = a => string.Concat(a.Select(x => (string)x));
            functions["assoc"] = a => AsList(a[1]).FirstOrDefault(p => Equal(Car(p), a[0]));
            functions["apply"] = a => Call(a[0], AsList(a[1]));
            // Only the first list is mapped and any further list arguments are ignored; AutoCAD's
            // mapcar walks several lists in step.
            functions["mapcar"] = a => Nil(AsList(a[1]).Select(x => Call(a[0], new List<object> { x })).ToList());
            // Nothing is printed and the argument is only returned; AutoCAD's princ also writes
            // the value to the command line.
            functions["princ"] = a => a.Count == 0 ? "" : a[0];
            // Does nothing here; in AutoCAD initdia makes the next command show its dialog.
            functions["initdia"] = a => null;
            // Any name is accepted and stored; AutoCAD rejects names that are not system variables
            // or are read-only.
            functions["setvar"] = a => SystemVariables[(string)a[0]] = a[1];
            // Only values stored with setvar are known, so every other name gives nil; AutoCAD
            // returns the value of any existing system variable.
            functions["getvar"] = a => { object v; return SystemVariables.TryGetValue((string)a[0], out v) ? v : null; };
            // Only the block table is searched, and the block object itself stands in for the
            // entity name; AutoCAD also looks up layers, linetypes and the other symbol tables.
            functions["tblobjname"] = a => string.Equals((string)a[0], "block", StringComparison.OrdinalIgnoreCase) && doc.Blocks.Contains((string)a[1]) ? doc.Blocks.Item(a[1]) : null;
            functions["entget"] = a => EntGet(a[0]);
            functions["command"] = Command;
            functions["acad_colordlg"] = a => ColorDialogAnswer.HasValue ? (object)ColorDialogAnswer.Value : null;
            functions["getfiled"] = a => FileDialogAnswer;
        }

        /// <summary>Registers every [LispFunction] method of the assembly's classes, as the host's NETLOAD does.</summary>
        public void NetLoad(Assembly assembly)
        {
            foreach (var type in assembly.GetTypes())
            {
                object instance = null;
                foreach (var m in type.GetMethods())
                {
                    var attr = m.GetCustomAttributes(typeof(LispFunctionAttribute), false).Cast<LispFunctionAttribute>().FirstOrDefault();
                    if (attr == null) continue;
                    if (instance == null && !m.IsStatic) instance = Activator.CreateInstance(type);
                    var target = m.IsStatic ? null : instance;
                    var method = m;
                    functions[attr.GlobalName] = a => method.Invoke(target, new object[] { a.Count == 0 ? null : new ResultBuffer(a.Select(ToTypedValue).ToArray()) });
                }
            }
        }

        public object GetSymbol(string name) { object v; return symbols.TryGetValue(name, out v) ? v : null; }
        public void SetSymbol(string name, object value) { symbols[name] = value; }

        /// <summary>Evaluates one expression and returns its value: numbers, strings, lists as object arrays, nil as Nothing.</summary>
        public object Evaluate(string text)
        {
            int pos = 0;
            return ToHost(Eval(Read(text, ref pos)));
        }

        /// <summary>Evaluates every expression of a command line, as typed at the host's prompt.</summary>
        public void EvalAll(string text)
        {
            int pos = 0;
            while (SkipSpace(text, ref pos) < text.Length) Eval(Read(text, ref pos));
        }

        private static object ToHost(object v)
        {
            if (v is List<object>) return ((List<object>)v).Select(ToHost).ToArray();
            if (v == T) return true;
            return v is LispSymbol ? ((LispSymbol)v).Name : v;
        }

        private static TypedValue ToTypedValue(object v)
        {
            if (v is int) return new TypedValue(5003, (short)(int)v);
            if (v is double) return new TypedValue(5001, v);
            if (v is string) return new TypedValue(5005, v);
            if (v == null) return new TypedValue(5019, null);
            if (v == T) return new TypedValue(5021, true);
            return new TypedValue(5017, ToHost(v));
        }

        private static int SkipSpace(string s, ref int pos)
        {
            while (pos < s.Length && (char.IsWhiteSpace(s[pos]) || s[pos] == ';'))
            {
                if (s[pos] == ';') while (pos < s.Length && s[pos] != '\n') pos++;
                else pos++;
            }
            return pos;
        }

        private static object Read(string s, ref int pos)
        {
            SkipSpace(s, ref pos);
            if (pos >= s.Length) throw new FormatException("malformed list on input");
            char c = s[pos];
            if (c == '\'') { pos++; return new List<object> { new LispSymbol("quote"), Read(s, ref pos) }; }
            if (c == '(')
            {
                pos++;
                var list = new List<object>();
                while (SkipSpace(s, ref pos) < s.Length && s[pos] != ')') list.Add(Read(s, ref pos));
                if (pos >= s.Length) throw new FormatException("malformed list on input");
                pos++;
                return list;
            }
            if (c == '"')
            {
                var sb = new StringBuilder();
                for (pos++; pos < s.Length && s[pos] != '"'; pos++)
                {
                    if (s[pos] != '\\') { sb.Append(s[pos]); continue; }
                    char e = s[++pos];
                    sb.Append(e == 'n' ? '\n' : e == 't' ? '\t' : e);
                }
                pos++;
                return sb.ToString();
            }
            int start = pos;
            while (pos < s.Length && !char.IsWhiteSpace(s[pos]) && s[pos] != '(' && s[pos] != ')') pos++;
            string atom = s.Substring(start, pos - start);
            int i; double d;
            if (int.TryParse(atom, NumberStyles.Integer, CultureInfo.InvariantCulture, out i)) return i;
            if (double.TryParse(atom, NumberStyles.Float, CultureInfo.InvariantCulture, out d)) return d;
            if (string.Equals(atom, "nil", StringComparison.OrdinalIgnoreCase)) return null;
            if (string.Equals(atom, "T", StringComparison.OrdinalIgnoreCase)) return T;
            return new LispSymbol(atom);
        }

        private object Eval(object x)
        {
            if (x == T) return T;
            if (x is LispSymbol) return GetSymbol(((LispSymbol)x).Name);
            var list = x as List<object>;
            if (list == null) return x;
            var head = list[0] as LispSymbol;
            switch (head == null ? "" : head.Name.ToLowerInvariant())
            {
                case "quote": return list[1];
                case "setq":
                    object v = null;
                    for (int i = 1; i + 1 < list.Count; i += 2) symbols[((LispSymbol)list[i]).Name] = v = Eval(list[i + 1]);
                    return v;
                case "if": return Eval(list[1]) != null ? Eval(list[2]) : list.Count > 3 ? Eval(list[3]) : null;
                case "progn": return list.Skip(1).Select(Eval).ToList().LastOrDefault();
                case "lambda": return list;
                case "defun":
                    var lambda = new List<object> { new LispSymbol("lambda") };
                    lambda.AddRange(list.Skip(2));
                    symbols[((LispSymbol)list[1]).Name] = lambda;
                    return list[1];
            }
            return Call(head != null ? (object)head : Eval(list[0]), list.Skip(1).Select(Eval).ToList());
        }

        private object Call(object f, List<object> args)
        {
            if (f is LispSymbol)
            {
                var name = ((LispSymbol)f).Name;
                Func<List<object>, object> builtin;
                if (functions.TryGetValue(name, out builtin)) return builtin(args);
                f = GetSymbol(name);
                // A call to an undefined function is logged and gives nil; AutoCAD stops with a
                // no-function-definition error.
                if (f == null) { UndefinedCalls.Add(name); return null; }
            }
            var lambda = (List<object>)f;
            var parameters = AsList(lambda[1]).Cast<LispSymbol>().ToList();
            var saved = parameters.Select(p => GetSymbol(p.Name)).ToList();
            for (int i = 0; i < parameters.Count; i++) symbols[parameters[i].Name] = i < args.Count ? args[i] : null;
            try { return lambda.Skip(2).Select(Eval).ToList().LastOrDefault(); }
            finally { for (int i = 0; i < parameters.Count; i++) symbols[parameters[i].Name] = saved[i]; }
        }

        /// <summary>(command "_INSERT" file nil) defines the block named after the drawing file; every call is logged.</summary>
        private object Command(List<object> args)
        {
            doc.CommandLog.Add("(command " + string.Join(" ", args.Select(a => a == null ? "nil" : "\"" + a + "\"")) + ")");
            // Any _INSERT call with a file name only defines a block named after the file and
            // inserts no reference, whatever follows the name; other commands are only logged,
            // while AutoCAD runs them.
            if (args.Count > 1 && string.Equals(args[0] as string, "_INSERT", StringComparison.OrdinalIgnoreCase))
            {
                var file = (string)args[1];
                if (!System.IO.File.Exists(file)) throw new InvalidOperationException("Invalid block name: " + file);
                doc.Blocks.Add(new double[3], System.IO.Path.GetFileNameWithoutExtension(file));
            }
            return null;
        }

        private static object EntGet(object entity)
        {
            var block = entity as AcadBlock;
            if (block != null) return new List<object> { new LispPair(0, "BLOCK"), new LispPair(2, block.Name), new LispPair(330, new BlockRecord(block)) };
            var record = entity as BlockRecord;
            if (record == null) return null;
            var data = new List<object> { new LispPair(0, "BLOCK_RECORD"), new LispPair(2, record.Block.Name) };
            for (int i = 0; i < record.Block.Preview.Length; i += 254)
                data.Add(new LispPair(310, record.Block.Preview.Substring(i, Math.Min(254, record.Block.Preview.Length - i))));
            return data;
        }

        private class BlockRecord
        {
            public BlockRecord(AcadBlock block) { Block = block; }
            public AcadBlock Block { get; private set; }
        }

        private static List<object> AsList(object x) { return x as List<object> ?? new List<object>(); }
        private static object Nil(List<object> l) { return l.Count == 0 ? null : l; }
        private static object Car(object x) { var p = x as LispPair; return p != null ? p.Car : AsList(x).FirstOrDefault(); }
        private static object Cdr(object x) { var p = x as LispPair; return p != null ? p.Cdr : Nil(AsList(x).Skip(1).ToList()); }
        private static bool Equal(object a, object b)
        {
            if (a is int || a is double) return (b is int || b is double) && Convert.ToDouble(a) == Convert.ToDouble(b);
            if (a is LispSymbol && b is LispSymbol) return string.Equals(((LispSymbol)a).Name, ((LispSymbol)b).Name, StringComparison.OrdinalIgnoreCase);
            return Equals(a, b);
        }
    }
}
