// Stands in for part of the online accounting service behind the SDK (namespace Intuit.Ipp.Core):
// reading and writing the properties of the entities the company keeps, by name, whatever
// their type, the way the service reads the requests it is sent.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using Newtonsoft.Json;

namespace Intuit.Ipp.Core
{
    internal static class Entity
    {
        internal static readonly JsonSerializerSettings Json = new JsonSerializerSettings
        {
            TypeNameHandling = TypeNameHandling.Auto,
            NullValueHandling = NullValueHandling.Ignore,
            DateTimeZoneHandling = DateTimeZoneHandling.RoundtripKind,
            Formatting = Formatting.Indented
        };

        public static PropertyInfo Prop(Type type, string name)
        {
            PropertyInfo found = null;
            foreach (PropertyInfo p in type.GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (p.GetIndexParameters().Length > 0 || !string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)) continue;
                if (p.Name == name) return p;
                if (found == null) found = p;
            }
            return found;
        }

        public static bool Has(Type type, string name)
        {
            return Prop(type, name) != null;
        }

        public static object Get(object o, string name)
        {
            if (o == null) return null;
            PropertyInfo p = Prop(o.GetType(), name);
            if (p == null && string.Equals(Choice(o), name, StringComparison.OrdinalIgnoreCase)) return Get(o, "AnyIntuitObject");
            return p == null || !p.CanRead ? null : p.GetValue(o, null);
        }

        // The name of the reference an entity holds in AnyIntuitObject as its NameOf tells
        // (a time activity's EmployeeRef or VendorRef); null for other entities.
        public static string Choice(object o)
        {
            return Has(o.GetType(), "NameOf") && Has(o.GetType(), "AnyIntuitObject") ? Text(o, "NameOf") + "Ref" : null;
        }

        public static string Text(object o, string name)
        {
            object v = Get(o, name);
            return v == null ? null : Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        public static decimal Number(object o, string name)
        {
            object v = Get(o, name);
            return v == null ? 0m : Convert.ToDecimal(v, CultureInfo.InvariantCulture);
        }

        // True when the value was given: its XxxSpecified flag where it has one, else not null.
        public static bool Specified(object o, string name)
        {
            object flag = Get(o, name + "Specified");
            return flag is bool ? (bool)flag : Get(o, name) != null;
        }

        // Sets the property and its XxxSpecified flag; false when the type has no such property
        // or the value does not fit it.
        public static bool Set(object o, string name, object value)
        {
            PropertyInfo p = Prop(o.GetType(), name);
            if (p == null || !p.CanWrite) return false;
            object converted;
            try
            {
                converted = Coerce(value, p.PropertyType);
            }
            catch (System.Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is ArgumentException || ex is OverflowException)
            {
                return false;
            }
            p.SetValue(o, converted, null);
            PropertyInfo flag = Prop(o.GetType(), p.Name + "Specified");
            if (flag != null && flag.CanWrite && flag.PropertyType == typeof(bool)) flag.SetValue(o, value != null, null);
            return true;
        }

        // Sets a reference property (a ReferenceType) to the entity with the given id.
        public static bool SetRef(object o, string name, string id)
        {
            PropertyInfo p = Prop(o.GetType(), name);
            if (p == null || !p.CanWrite || string.IsNullOrEmpty(id)) return false;
            object reference = Activator.CreateInstance(p.PropertyType);
            Set(reference, "Value", id);
            p.SetValue(o, reference, null);
            return true;
        }

        private static object Coerce(object value, Type type)
        {
            if (value == null || type.IsInstanceOfType(value)) return value;
            Type target = Nullable.GetUnderlyingType(type) ?? type;
            if (target.IsEnum) return Enum.Parse(target, Convert.ToString(value, CultureInfo.InvariantCulture), true);
            return Convert.ChangeType(value, target, CultureInfo.InvariantCulture);
        }

        public static object Clone(object o)
        {
            if (o == null) return null;
            string text = JsonConvert.SerializeObject(o, o.GetType(), Json);
            return JsonConvert.DeserializeObject(text, o.GetType(), Json);
        }

        // The entity parts held by an object (its references, lines, details, addresses ...),
        // each with the name of the property holding it; list members come one by one.
        public static IEnumerable<KeyValuePair<string, object>> Parts(object o)
        {
            foreach (PropertyInfo p in o.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                Type t = p.PropertyType;
                if (!p.CanRead || p.GetIndexParameters().Length > 0 || t.IsValueType || t == typeof(string)) continue;
                object v = p.GetValue(o, null);
                if (IsPart(v))
                {
                    yield return new KeyValuePair<string, object>(p.Name, v);
                }
                else if (v is IEnumerable)
                {
                    foreach (object item in (IEnumerable)v)
                        if (IsPart(item)) yield return new KeyValuePair<string, object>(p.Name, item);
                }
            }
        }

        private static bool IsPart(object v)
        {
            if (v == null) return false;
            Type t = v.GetType();
            return t.IsClass && !(v is IEnumerable) && t.Namespace != null && t.Namespace.StartsWith("Intuit.Ipp", StringComparison.Ordinal);
        }

        // Copies what a sparse update gives onto the stored entity: the values it specifies.
        public static void Merge(object target, object given)
        {
            foreach (PropertyInfo p in given.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!p.CanRead || !p.CanWrite || p.GetIndexParameters().Length > 0 || p.Name.EndsWith("Specified", StringComparison.Ordinal)) continue;
                object v = p.GetValue(given, null);
                PropertyInfo flag = Prop(given.GetType(), p.Name + "Specified");
                bool take = flag != null && flag.PropertyType == typeof(bool) ? (bool)flag.GetValue(given, null)
                    : p.PropertyType.IsValueType ? !Equals(v, Activator.CreateInstance(p.PropertyType)) : v != null;
                if (!take) continue;
                p.SetValue(target, v, null);
                if (flag != null && flag.CanWrite && flag.PropertyType == typeof(bool)) flag.SetValue(target, true, null);
            }
        }
    }
}
