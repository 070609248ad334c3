// Stands in for part of the online accounting service behind the SDK (namespace Intuit.Ipp.Core):
// its query language.
//   SELECT * FROM <Entity>
//     [WHERE <field> <op> <value> [AND ...]]   op: = < > <= >= <> != LIKE IN ('a','b')
//     [ORDERBY <field> [ASC|DESC] [, ...]] [STARTPOSITION n] [MAXRESULTS n]
// Keywords in any case; fields may be dotted (MetaData.LastUpdatedTime); values in single
// quotes with \' for a quote. A reference field compares its Value. STARTPOSITION counts
// from 1; MAXRESULTS is 100 unless given, at most 1000. Anything else is refused.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using Intuit.Ipp.Exception;

namespace Intuit.Ipp.Core
{
    internal sealed class QueryText
    {
        private sealed class Condition
        {
            public string Field;
            public string Op;
            public List<string> Values = new List<string>();
        }

        private struct Token
        {
            public bool Quoted;
            public string Text;
        }

        private readonly List<Condition> conditions = new List<Condition>();
        private readonly List<KeyValuePair<string, bool>> order = new List<KeyValuePair<string, bool>>();
        private int start = 1;
        private int max = 100;

        public string Entity { get; private set; }

        private static IdsException Malformed(string sql, string why)
        {
            return IdsException.Refusal("QueryParserError", "Invalid query (" + why + "): " + sql);
        }

        private static List<Token> Split(string sql)
        {
            var tokens = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                if (char.IsWhiteSpace(c))
                {
                    i++;
                }
                else if (c == '\'')
                {
                    var text = new StringBuilder();
                    i++;
                    while (true)
                    {
                        if (i >= sql.Length) throw Malformed(sql, "a quote is not closed");
                        if (sql[i] == '\\' && i + 1 < sql.Length && (sql[i + 1] == '\'' || sql[i + 1] == '\\'))
                        {
                            text.Append(sql[i + 1]);
                            i += 2;
                        }
                        else if (sql[i] == '\'')
                        {
                            i++;
                            break;
                        }
                        else
                        {
                            text.Append(sql[i++]);
                        }
                    }
                    tokens.Add(new Token { Quoted = true, Text = text.ToString() });
                }
                else if ("(),*".IndexOf(c) >= 0)
                {
                    tokens.Add(new Token { Text = c.ToString() });
                    i++;
                }
                else if ("<>=!".IndexOf(c) >= 0)
                {
                    int n = i + 1 < sql.Length && (sql[i + 1] == '=' || (c == '<' && sql[i + 1] == '>')) ? 2 : 1;
                    tokens.Add(new Token { Text = sql.Substring(i, n) });
                    i += n;
                }
                else
                {
                    int from = i;
                    while (i < sql.Length && !char.IsWhiteSpace(sql[i]) && "'(),*<>=!".IndexOf(sql[i]) < 0) i++;
                    tokens.Add(new Token { Text = sql.Substring(from, i - from) });
                }
            }
            return tokens;
        }

        public static QueryText Parse(string sql)
        {
            if (string.IsNullOrWhiteSpace(sql)) throw Malformed(sql ?? "", "it is empty");
            List<Token> t = Split(sql);
            int i = 0;
            Func<string, bool> isWord = w => i < t.Count && !t[i].Quoted && string.Equals(t[i].Text, w, StringComparison.OrdinalIgnoreCase);
            Action<string> expect = w =>
            {
                if (!isWord(w)) throw Malformed(sql, "'" + w + "' expected");
                i++;
            };
            Func<string> name = () =>
            {
                if (i >= t.Count || t[i].Quoted || !Regex.IsMatch(t[i].Text, @"^[A-Za-z_][A-Za-z0-9_.]*$")) throw Malformed(sql, "a name expected");
                return t[i++].Text;
            };
            Func<int> number = () =>
            {
                int n;
                if (i >= t.Count || !int.TryParse(t[i].Text, NumberStyles.Integer, CultureInfo.InvariantCulture, out n)) throw Malformed(sql, "a number expected");
                i++;
                return n;
            };
            Func<string> value = () =>
            {
                if (i >= t.Count || (!t[i].Quoted && "(),*<>=!".IndexOf(t[i].Text[0]) >= 0)) throw Malformed(sql, "a value expected");
                return t[i++].Text;
            };

            var q = new QueryText();
            expect("SELECT");
            // Only SELECT * is accepted here, so a query that lists fields or asks for COUNT(*) is
            // refused as malformed in this stub, whereas the real service answers both forms.
            expect("*");
            expect("FROM");
            q.Entity = name();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            while (i < t.Count)
            {
                string keyword = t[i].Quoted ? "" : t[i].Text.ToUpperInvariant();
                if (keyword == "ORDER" && i + 1 < t.Count && string.Equals(t[i + 1].Text, "BY", StringComparison.OrdinalIgnoreCase))
                {
                    i++;
                    keyword = "ORDERBY";
                }
                if (!seen.Add(keyword)) throw Malformed(sql, keyword + " given twice");
                i++;
                switch (keyword)
                {
                    case "WHERE":
                        while (true)
                        {
                            var c = new Condition { Field = name() };
                            if (isWord("LIKE") || isWord("IN")) c.Op = t[i++].Text.ToUpperInvariant();
                            else if (i < t.Count && !t[i].Quoted && Regex.IsMatch(t[i].Text, "^(=|<|>|<=|>=|<>|!=)$")) c.Op = t[i++].Text;
                            else throw Malformed(sql, "an operator expected after " + c.Field);
                            if (c.Op == "IN")
                            {
                                expect("(");
                                c.Values.Add(value());
                                while (isWord(","))
                                {
                                    i++;
                                    c.Values.Add(value());
                                }
                                expect(")");
                            }
                            else
                            {
                                c.Values.Add(value());
                            }
                            q.conditions.Add(c);
                            if (!isWord("AND")) break;
                            i++;
                        }
                        break;
                    case "ORDERBY":
                        while (true)
                        {
                            string field = name();
                            bool descending = isWord("DESC");
                            if (descending || isWord("ASC")) i++;
                            q.order.Add(new KeyValuePair<string, bool>(field, descending));
                            if (!isWord(",")) break;
                            i++;
                        }
                        break;
                    case "STARTPOSITION":
                        q.start = Math.Max(1, number());
                        break;
                    case "MAXRESULTS":
                        q.max = Math.Min(1000, Math.Max(0, number()));
                        break;
                    default:
                        throw Malformed(sql, "'" + t[i - 1].Text + "' is not understood there");
                }
            }
            return q;
        }

        public bool Mentions(string field)
        {
            return conditions.Any(c => string.Equals(c.Field, field, StringComparison.OrdinalIgnoreCase));
        }

        // Every field named must be a property of the entity.
        public void Check(Type type)
        {
            foreach (string field in conditions.Select(c => c.Field).Concat(order.Select(o => o.Key)))
            {
                Type at = type;
                foreach (string part in field.Split('.'))
                {
                    PropertyInfo p = at == null ? null : Core.Entity.Prop(at, part);
                    PropertyInfo nameOf = at == null ? null : Core.Entity.Prop(at, "NameOf");
                    if (p == null && nameOf != null && nameOf.PropertyType.IsEnum
                        && Enum.GetNames(nameOf.PropertyType).Any(n => string.Equals(n + "Ref", part, StringComparison.OrdinalIgnoreCase)))
                        p = Core.Entity.Prop(at, "AnyIntuitObject");
                    if (p == null)
                        throw IdsException.Refusal("QueryValidationError", "Property '" + field + "' is not queryable on " + type.Name + ".");
                    at = p.PropertyType;
                }
            }
        }

        private static object Read(object row, string field)
        {
            object v = row;
            foreach (string part in field.Split('.')) v = Core.Entity.Get(v, part);
            if (v == null || v is string || v.GetType().IsPrimitive || v is decimal || v is DateTime || v.GetType().IsEnum) return v;
            // A reference compares its Value, an address its Address, a phone its number.
            foreach (string inner in new[] { "Value", "Address", "FreeFormNumber" })
            {
                if (Core.Entity.Has(v.GetType(), inner)) return Core.Entity.Get(v, inner);
            }
            return v.ToString();
        }

        // Compares a stored value with a query value by the stored value's kind; null when they
        // do not compare.
        private static int? Compare(object stored, string given)
        {
            if (stored == null || given == null) return null;
            CultureInfo inv = CultureInfo.InvariantCulture;
            if (stored is DateTime)
            {
                DateTime d;
                if (!DateTime.TryParse(given, inv, DateTimeStyles.AllowWhiteSpaces, out d)) return null;
                return ((DateTime)stored).CompareTo(d);
            }
            if (stored is bool)
            {
                bool b;
                return bool.TryParse(given, out b) ? ((bool)stored).CompareTo(b) : (int?)null;
            }
            if (stored is decimal || stored is double || stored is float || stored is int || stored is long || stored is short)
            {
                decimal n;
                if (!decimal.TryParse(given, NumberStyles.Number, inv, out n)) return null;
                return Convert.ToDecimal(stored, inv).CompareTo(n);
            }
            return Text(Convert.ToString(stored, inv), given);
        }

        // Text in any case; wholly numeric text (Ids, numbers) by value.
        private static int Text(string a, string b)
        {
            decimal x, y;
            if (Regex.IsMatch(a, @"^\d+$") && Regex.IsMatch(b, @"^\d+$")
                && decimal.TryParse(a, NumberStyles.None, CultureInfo.InvariantCulture, out x)
                && decimal.TryParse(b, NumberStyles.None, CultureInfo.InvariantCulture, out y))
                return x.CompareTo(y);
            return string.Compare(a, b, StringComparison.OrdinalIgnoreCase);
        }

        public bool Matches(object row)
        {
            foreach (Condition c in conditions)
            {
                object v = Read(row, c.Field);
                bool ok;
                switch (c.Op)
                {
                    case "LIKE":
                        string pattern = "^" + string.Join(".*", c.Values[0].Split('%').Select(Regex.Escape)) + "$";
                        ok = v != null && Regex.IsMatch(Convert.ToString(v, CultureInfo.InvariantCulture), pattern, RegexOptions.IgnoreCase | RegexOptions.Singleline);
                        break;
                    case "IN":
                        ok = c.Values.Any(x => Compare(v, x) == 0);
                        break;
                    default:
                        int? r = Compare(v, c.Values[0]);
                        ok = r.HasValue && (c.Op == "=" ? r == 0 : c.Op == "<" ? r < 0 : c.Op == ">" ? r > 0
                            : c.Op == "<=" ? r <= 0 : c.Op == ">=" ? r >= 0 : r != 0);
                        break;
                }
                if (!ok) return false;
            }
            return true;
        }

        // Orders (stored order unless asked) and pages the rows.
        public IEnumerable<object> Page(IEnumerable<object> rows)
        {
            List<object> list = rows.ToList();
            if (order.Count > 0)
            {
                Comparison<object> byOrder = (a, b) =>
                {
                    foreach (KeyValuePair<string, bool> o in order)
                    {
                        object x = Read(a, o.Key), y = Read(b, o.Key);
                        int r = x == null ? (y == null ? 0 : -1) : y == null ? 1
                            : x is string || y is string ? Text(Convert.ToString(x, CultureInfo.InvariantCulture), Convert.ToString(y, CultureInfo.InvariantCulture))
                            : Comparer<object>.Default.Compare(x, y);
                        if (r != 0) return o.Value ? -r : r;
                    }
                    return 0;
                };
                // OrderBy is stable: equal rows keep their stored order.
                list = list.OrderBy(row => row, Comparer<object>.Create(byOrder)).ToList();
            }
            return list.Skip(start - 1).Take(max);
        }
    }
}
