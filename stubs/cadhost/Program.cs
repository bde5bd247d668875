// Stand-in for the CAD program's command line (a host program, not rebuilt).
// mono cadhost.exe PLUGIN.dll... loads each plug-in as NETLOAD does, creates each class that
// implements an IExtensionApplication and calls Initialize, then reads standard input a line at a
// time: "(NAME arg ...)" calls the Lisp function NAME, a bare "NAME" runs the command NAME.
// Attributes and interfaces are matched by name, so one host serves the AutoCAD and BricsCAD APIs.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;

static class Program
{
    static readonly Dictionary<string, MethodInfo> lisp = new Dictionary<string, MethodInfo>(StringComparer.OrdinalIgnoreCase);
    static readonly Dictionary<string, MethodInfo> commands = new Dictionary<string, MethodInfo>(StringComparer.OrdinalIgnoreCase);
    static readonly Dictionary<Type, object> instances = new Dictionary<Type, object>();
    static readonly CultureInfo inv = CultureInfo.InvariantCulture;

    [STAThread]
    static int Main(string[] args)
    {
        var apps = new List<object>();
        foreach (var path in args)
        {
            var asm = Assembly.LoadFrom(path);
            foreach (var type in asm.GetTypes())
            {
                if (type.IsClass && !type.IsAbstract && type.GetInterfaces().Any(i => i.Name == "IExtensionApplication"))
                    apps.Add(Instance(type));
                foreach (var m in type.GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static))
                    foreach (var a in m.GetCustomAttributesData())
                    {
                        var name = a.AttributeType.Name;
                        if (name != "LispFunctionAttribute" && name != "CommandMethodAttribute") continue;
                        var global = a.ConstructorArguments.Select(c => c.Value).OfType<string>().Last();
                        (name == "LispFunctionAttribute" ? lisp : commands)[global] = m;
                    }
            }
        }
        foreach (var app in apps) Call(app, "Initialize");
        string line;
        while ((line = Console.ReadLine()) != null)
        {
            line = line.Trim();
            if (line.Length == 0) continue;
            try
            {
                Console.WriteLine(Run(line));
            }
            catch (Exception e)
            {
                while (e is TargetInvocationException && e.InnerException != null) e = e.InnerException;
                Console.WriteLine("; error: " + e.Message);
            }
        }
        foreach (var app in apps) Call(app, "Terminate");
        return 0;
    }

    static void Call(object app, string name)
    {
        var m = app.GetType().GetInterfaces().First(i => i.Name == "IExtensionApplication").GetMethod(name);
        m.Invoke(app, null);
    }

    static object Instance(Type type)
    {
        object o;
        if (!instances.TryGetValue(type, out o)) instances[type] = o = Activator.CreateInstance(type, true);
        return o;
    }

    static string Run(string line)
    {
        if (!line.StartsWith("("))
        {
            MethodInfo cmd;
            if (!commands.TryGetValue(line, out cmd)) return "Unknown command \"" + line + "\".";
            cmd.Invoke(cmd.IsStatic ? null : Instance(cmd.DeclaringType), null);
            return "";
        }
        var tokens = Tokens(line.TrimEnd(')').Substring(1));
        if (tokens.Count == 0) return "nil";
        MethodInfo fn;
        var fname = (string)tokens[0].Item2;
        if (!lisp.TryGetValue(fname, out fn)) return "; error: no function definition: " + fname.ToUpperInvariant();
        var ps = fn.GetParameters();
        var argv = new object[ps.Length];
        if (ps.Length == 1) argv[0] = Buffer(ps[0].ParameterType, tokens.Skip(1));
        var result = fn.Invoke(fn.IsStatic ? null : Instance(fn.DeclaringType), argv);
        return Show(result);
    }

    // The type codes of LispDataType: Int16, Double, Text.
    static object Buffer(Type bufferType, IEnumerable<Tuple<int, object>> values)
    {
        var tvType = bufferType.Assembly.GetType(bufferType.Namespace + ".TypedValue");
        var ctor = tvType.GetConstructors().First(c => c.GetParameters().Length == 2);
        var codeType = ctor.GetParameters()[0].ParameterType;
        var items = values.Select(v => ctor.Invoke(new[] { Convert.ChangeType(v.Item1, codeType), v.Item2 })).ToArray();
        var array = Array.CreateInstance(tvType, items.Length);
        Array.Copy(items, array, items.Length);
        return Activator.CreateInstance(bufferType, new object[] { array });
    }

    static List<Tuple<int, object>> Tokens(string text)
    {
        var list = new List<Tuple<int, object>>();
        int i = 0;
        while (i < text.Length)
        {
            if (char.IsWhiteSpace(text[i])) { i++; continue; }
            if (text[i] == '"')
            {
                var sb = new StringBuilder();
                for (i++; i < text.Length && text[i] != '"'; i++)
                {
                    // A backslash takes the next character as it stands, so "\n" gives the letter
                    // n, whereas AutoLISP turns \n into a newline.
                    if (text[i] == '\\' && i + 1 < text.Length) i++;
                    sb.Append(text[i]);
                }
                i++;
                list.Add(Tuple.Create(5005, (object)sb.ToString()));
                continue;
            }
            int start = i;
            while (i < text.Length && !char.IsWhiteSpace(text[i])) i++;
            var word = text.Substring(start, i - start);
            short n;
            double d;
            // Each unquoted word is tried as a short, then a double, and is otherwise kept as
            // text. A symbol such as abc therefore arrives as the string "abc", where AutoLISP
            // would evaluate it. A nested call such as (f (g 1)) is not evaluated either: "(g"
            // becomes a text argument.
            if (short.TryParse(word, NumberStyles.AllowLeadingSign, inv, out n)) list.Add(Tuple.Create(5003, (object)n));
            else if (double.TryParse(word, NumberStyles.Float, inv, out d)) list.Add(Tuple.Create(5001, (object)d));
            else list.Add(Tuple.Create(5005, (object)word));
        }
        return list;
    }

    static string Show(object value)
    {
        if (value == null) return "nil";
        if (value is string) return "\"" + ((string)value).Replace("\\", "\\\\").Replace("\"", "\\\"") + "\"";
        if (value is double) return ((double)value).ToString("R", inv);
        if (value is bool) return (bool)value ? "T" : "nil";
        var asArray = value.GetType().GetMethod("AsArray", Type.EmptyTypes);
        if (asArray != null)
        {
            var parts = new List<string>();
            foreach (var tv in (Array)asArray.Invoke(value, null))
                parts.Add(Show(tv.GetType().GetProperty("Value").GetValue(tv, null)));
            return "(" + string.Join(" ", parts) + ")";
        }
        return Convert.ToString(value, inv);
    }
}
