// Stands in for the online accounting service behind the SDK (namespace Intuit.Ipp.Core):
// one company (realm) and the entities it keeps. The company lives in a folder on this machine
// that lasts from one run to the next: the folder named by the environment variable
// IPP_STANDIN_STORE, by default "IppStandIn" under the user's application data, one sub-folder
// per realm and one JSON file per entity type. Every request re-reads the files under a lock,
// so two processes see each other's changes; a refused request changes nothing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using Intuit.Ipp.Exception;
using Newtonsoft.Json;

namespace Intuit.Ipp.Core
{
    internal sealed class Company
    {
        public const string StoreVariable = "IPP_STANDIN_STORE";

        private static readonly object Gate = new object();

        private sealed class Table
        {
            public int NextId = 1;
            public List<object> Rows = new List<object>();
            [JsonIgnore] public bool Dirty;
        }

        private readonly string folder;
        private readonly Type anchor;
        private readonly ServiceContext context;
        private readonly Dictionary<string, Table> tables = new Dictionary<string, Table>(StringComparer.OrdinalIgnoreCase);

        private Company(string folder, Type anchor, ServiceContext context)
        {
            this.folder = folder;
            this.anchor = anchor;
            this.context = context;
        }

        public static string StoreRoot
        {
            get
            {
                string root = Environment.GetEnvironmentVariable(StoreVariable);
                if (string.IsNullOrEmpty(root))
                    root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "IppStandIn");
                return root;
            }
        }

        // Runs one request against the company the context names. anchor is an entity type;
        // the other entity types are found beside it.
        public static TResult Open<TResult>(ServiceContext context, Type anchor, Func<Company, TResult> work)
        {
            if (context == null)
                throw IdsException.Refusal("ValidationException", "No service context was given.");
            // The stub only checks that an access token is present, while the real service also
            // validates it and answers 401 for one that is expired or revoked.
            if (context.RequestValidator == null || string.IsNullOrEmpty(context.RequestValidator.AccessToken))
                throw IdsException.Refusal("Unauthorized-401", "The request carries no access token.");
            if (string.IsNullOrEmpty(context.RealmId))
                throw IdsException.Refusal("Unauthorized-401", "The request names no company (realm id).");
            string realm = string.Concat(context.RealmId.Select(c => Path.GetInvalidFileNameChars().Contains(c) ? '_' : c));
            string folder = Path.Combine(StoreRoot, realm);
            lock (Gate)
            {
                // Any realm id opens a company here, made empty on first use, while the real
                // service refuses a realm the access token was not authorized for.
                Directory.CreateDirectory(folder);
                using (var guard = new FileStream(Path.Combine(folder, ".lock"), FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite))
                {
                    for (int tries = 0; ; tries++)
                    {
                        try
                        {
                            guard.Lock(0, 1);
                            break;
                        }
                        catch (IOException) when (tries < 3000)
                        {
                            Thread.Sleep(10);
                        }
                    }
                    try
                    {
                        var company = new Company(folder, anchor, context);
                        company.SeedIfNew();
                        TResult result = work(company);
                        company.Save();
                        return result;
                    }
                    finally
                    {
                        guard.Unlock(0, 1);
                    }
                }
            }
        }

        private string PathOf(string typeName)
        {
            return Path.Combine(folder, typeName + ".json");
        }

        private Table Load(string typeName)
        {
            Table table;
            if (tables.TryGetValue(typeName, out table)) return table;
            string path = PathOf(typeName);
            table = File.Exists(path) ? JsonConvert.DeserializeObject<Table>(File.ReadAllText(path), Entity.Json) : new Table();
            tables[typeName] = table;
            return table;
        }

        private void Save()
        {
            foreach (KeyValuePair<string, Table> pair in tables)
            {
                if (!pair.Value.Dirty) continue;
                string path = PathOf(pair.Key);
                File.WriteAllText(path + ".tmp", JsonConvert.SerializeObject(pair.Value, Entity.Json));
                File.Copy(path + ".tmp", path, true);
                File.Delete(path + ".tmp");
            }
        }

        // A new company starts with its company information and preferences, as one made online does.
        private void SeedIfNew()
        {
            Type info = EntityType("CompanyInfo");
            if (info == null || File.Exists(PathOf(info.Name))) return;
            object company = Activator.CreateInstance(info);
            // These are fixed values in this stub: a new company is named after its realm id and
            // placed in the US, while the real service reports the company's own name and country.
            Entity.Set(company, "CompanyName", "Company " + context.RealmId);
            Entity.Set(company, "Country", "US");
            PropertyInfo values = info.GetProperty("NameValue");
            if (values != null) values.SetValue(company, Array.CreateInstance(values.PropertyType.GetElementType(), 0));
            Insert(company);
            Type preferences = EntityType("Preferences");
            if (preferences == null) return;
            // with each group of preferences present (accounting, currency, sales forms, tax, purchases)
            object prefs = Activator.CreateInstance(preferences);
            foreach (PropertyInfo group in preferences.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly))
                if (group.CanWrite && group.PropertyType.IsClass && !group.PropertyType.IsArray && group.PropertyType != typeof(string))
                {
                    object made = Activator.CreateInstance(group.PropertyType);
                    group.SetValue(prefs, made);
                    // custom fields come as two sets of three: in use (booleans) and names (strings),
                    // here with no field defined yet (not in use, the name its own number)
                    foreach (PropertyInfo sets in group.PropertyType.GetProperties())
                    {
                        Type set = sets.PropertyType.GetElementType();
                        PropertyInfo fields = set == null ? null : set.GetProperty("CustomField");
                        if (fields == null || !sets.CanWrite) continue;
                        string[] names = sets.Name == "POCustomField" ? new[] { "PurchasePrefs.UsePurchaseCustom", "PurchasePrefs.PurchaseCustomName" } : new[] { "SalesFormsPrefs.UseSalesCustom", "SalesFormsPrefs.SalesCustomName" };
                        Array both = Array.CreateInstance(set, 2);
                        for (int i = 0; i < 2; i++)
                        {
                            both.SetValue(Activator.CreateInstance(set), i);
                            Array three = Array.CreateInstance(fields.PropertyType.GetElementType(), 3);
                            for (int n = 1; n <= 3; n++)
                            {
                                object field = Activator.CreateInstance(three.GetType().GetElementType());
                                Entity.Set(field, "Name", names[i] + n);
                                Entity.Set(field, "Type", i == 0 ? "BooleanType" : "StringType");
                                Entity.Set(field, "AnyIntuitObject", i == 0 ? (object)false : n.ToString(CultureInfo.InvariantCulture));
                                three.SetValue(field, n - 1);
                            }
                            fields.SetValue(both.GetValue(i), three);
                        }
                        sets.SetValue(made, both);
                    }
                }
            Insert(prefs);
        }

        private static readonly Dictionary<string, Dictionary<string, Type>> Kinds = new Dictionary<string, Dictionary<string, Type>>();

        public Type EntityType(string name)
        {
            if (string.IsNullOrEmpty(name)) return null;
            string place = anchor.Assembly.FullName + "|" + anchor.Namespace;
            Dictionary<string, Type> kinds;
            if (!Kinds.TryGetValue(place, out kinds))
            {
                kinds = new Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase);
                foreach (Type t in anchor.Assembly.GetTypes())
                    if (t.Namespace == anchor.Namespace && t.IsClass && !t.IsAbstract && Entity.Has(t, "Id") && Entity.Has(t, "SyncToken"))
                        kinds[t.Name] = t;
                Kinds[place] = kinds;
            }
            Type found;
            return kinds.TryGetValue(name, out found) ? found : null;
        }

        private object Find(string typeName, string id, out int at)
        {
            List<object> rows = Load(typeName).Rows;
            at = rows.FindIndex(r => Entity.Text(r, "Id") == id);
            return at < 0 ? null : rows[at];
        }

        private object Find(string typeName, string id)
        {
            int at;
            return Find(typeName, id, out at);
        }

        private static IdsException Invalid(string detail)
        {
            return IdsException.Refusal("ValidationException", detail);
        }

        // ---- Add, Update, Delete -------------------------------------------------------------

        public object Add(object given)
        {
            Type type = given.GetType();
            string id = Entity.Text(given, "Id");
            // An upload made the attachment already; adding it with the upload's Id fills it in.
            if (type.Name == "Attachable" && !string.IsNullOrEmpty(id) && Find(type.Name, id) != null) return Update(given);
            object entity = Entity.Clone(given);
            Prepare(entity, null);
            Insert(entity);
            if (IsPayment(type)) Apply(entity, 1);
            return Entity.Clone(entity);
        }

        public object Update(object given)
        {
            Type type = given.GetType();
            string id = Entity.Text(given, "Id");
            int at;
            object stored = Stored(type, id, Entity.Text(given, "SyncToken"), out at);
            object sparse = Entity.Get(given, "sparse");
            object entity = Entity.Clone(stored);
            if (sparse is bool && (bool)sparse) Entity.Merge(entity, given);
            else entity = Entity.Clone(given);
            if (IsPayment(type)) Apply(stored, -1);
            Prepare(entity, stored);
            Entity.Set(entity, "Id", id);
            Entity.Set(entity, "MetaData", Entity.Get(stored, "MetaData"));
            Touch(entity, stored);
            Load(type.Name).Rows[at] = entity;
            Load(type.Name).Dirty = true;
            if (IsPayment(type)) Apply(entity, 1);
            return Entity.Clone(entity);
        }

        public object Delete(object given)
        {
            Type type = given.GetType();
            int at;
            object stored = Stored(type, Entity.Text(given, "Id"), Entity.Text(given, "SyncToken"), out at);
            Table table = Load(type.Name);
            table.Dirty = true;
            // Names stay in the company, made inactive; transactions go.
            if (Entity.Has(type, "Active"))
            {
                Entity.Set(stored, "Active", false);
                Touch(stored, stored);
                return Entity.Clone(stored);
            }
            if (IsPayment(type)) Apply(stored, -1);
            table.Rows.RemoveAt(at);
            object gone = Entity.Clone(stored);
            Entity.Set(gone, "status", "Deleted");
            return gone;
        }

        // The stored entity an update or delete names, refused when the Id is unknown or the
        // SyncToken is not the current one.
        private object Stored(Type type, string id, string syncToken, out int at)
        {
            at = -1;
            object stored = string.IsNullOrEmpty(id) ? null : Find(type.Name, id, out at);
            if (stored == null)
                throw Invalid("Object Not Found: there is no " + type.Name + " with Id '" + id + "' in this company.");
            string current = Entity.Text(stored, "SyncToken");
            if (syncToken != current)
                throw Invalid("Stale Object Error: SyncToken '" + syncToken + "' of " + type.Name + " " + id + " is not the current one ('" + current + "'); read it again before changing it.");
            return stored;
        }

        private void Insert(object entity)
        {
            Table table = Load(entity.GetType().Name);
            Entity.Set(entity, "Id", (table.NextId++).ToString(CultureInfo.InvariantCulture));
            Entity.Set(entity, "SyncToken", "0");
            PropertyInfo meta = Entity.Prop(entity.GetType(), "MetaData");
            if (meta != null)
            {
                object data = Activator.CreateInstance(meta.PropertyType);
                DateTime now = DateTime.Now;
                Entity.Set(data, "CreateTime", now);
                Entity.Set(data, "LastUpdatedTime", now);
                meta.SetValue(entity, data, null);
            }
            table.Rows.Add(entity);
            table.Dirty = true;
        }

        // The next version of a stored entity: SyncToken one up, update time now.
        private void Touch(object entity, object before)
        {
            int token;
            int.TryParse(Entity.Text(before, "SyncToken"), NumberStyles.Integer, CultureInfo.InvariantCulture, out token);
            Entity.Set(entity, "SyncToken", (token + 1).ToString(CultureInfo.InvariantCulture));
            object data = Entity.Get(entity, "MetaData");
            if (data != null) Entity.Set(data, "LastUpdatedTime", DateTime.Now);
            Load(entity.GetType().Name).Dirty = true;
        }

        // What the service works out and checks on every entity it is sent.
        private void Prepare(object entity, object before)
        {
            Type type = entity.GetType();
            // A list entry is active unless the request says otherwise (where Active has no
            // Specified flag, a new entry is active).
            object given = Entity.Get(entity, "ActiveSpecified");
            if (Entity.Has(type, "Active") && !(given is bool && (bool)given) && (before == null || given is bool)) Entity.Set(entity, "Active", true);
            Resolve(entity, type.Name, 0);
            // An invoice, estimate or credit memo names its customer, a bill its vendor.
            string needed = type.Name == "Bill" ? "VendorRef" : type.Name == "Invoice" || type.Name == "Estimate" || type.Name == "CreditMemo" ? "CustomerRef" : null;
            if (needed != null && string.IsNullOrEmpty(Entity.Text(Entity.Get(entity, needed), "Value"))) throw Invalid("Required Param Missing: " + type.Name + " needs a " + needed + ".");
            Name(entity, before);
            Totals(entity, before);
            // Sparse belongs to the request, not to what is kept.
            Entity.Set(entity, "sparse", false);
            Entity.Set(entity, "sparseSpecified", false);
        }

        // ---- References ----------------------------------------------------------------------

        // Each reference must name a stored entity; it gets that entity's name.
        private void Resolve(object o, string owner, int depth)
        {
            if (depth > 10) return;
            foreach (KeyValuePair<string, object> part in Entity.Parts(o))
            {
                if (part.Value.GetType().Name == "ReferenceType")
                    Reference(part.Key == "AnyIntuitObject" ? Entity.Choice(o) ?? part.Key : part.Key, part.Value, owner);
                else Resolve(part.Value, owner, depth + 1);
            }
        }

        private void Reference(string property, object reference, string owner)
        {
            string id = Entity.Text(reference, "Value");
            if (string.IsNullOrEmpty(id)) return;
            string[] targets = Targets(property, Entity.Text(reference, "type"), owner);
            if (targets == null) return;
            // The fixed sales tax codes of a US company are no stored entities.
            if (targets[0] == "TaxCode" && (id == "TAX" || id == "NON")) return;
            bool known = false;
            foreach (string target in targets)
            {
                Type type = EntityType(target);
                if (type == null) continue;
                known = true;
                object found = Find(type.Name, id);
                if (found == null) continue;
                string name = Entity.Text(found, "FullyQualifiedName") ?? Entity.Text(found, "DisplayName") ?? Entity.Text(found, "Name");
                if (name != null) Entity.Set(reference, "name", name);
                return;
            }
            if (known)
                throw Invalid("Invalid Reference Id: " + property + " '" + id + "' names no " + string.Join(" or ", targets) + " in this company.");
        }

        private static string[] Targets(string property, string type, string owner)
        {
            switch (property)
            {
                case "CustomerRef": return new[] { "Customer" };
                case "VendorRef": return new[] { "Vendor" };
                case "EmployeeRef": return new[] { "Employee" };
                case "ItemRef": return new[] { "Item" };
                case "ClassRef": return new[] { "Class" };
                case "DepartmentRef": return new[] { "Department" };
                case "SalesTermRef":
                case "TermRef": return new[] { "Term" };
                case "PaymentMethodRef": return new[] { "PaymentMethod" };
                case "TaxRateRef": return new[] { "TaxRate" };
                case "ParentRef": return new[] { owner };
                case "EntityRef":
                case "Entity":
                    return string.IsNullOrEmpty(type) ? new[] { "Customer", "Vendor", "Employee" } : new[] { type };
            }
            if (property.EndsWith("AccountRef", StringComparison.Ordinal)) return new[] { "Account" };
            if (property.EndsWith("TaxCodeRef", StringComparison.Ordinal)) return new[] { "TaxCode" };
            if (property.EndsWith("AgencyRef", StringComparison.Ordinal)) return new[] { "TaxAgency" };
            return null;
        }

        // ---- Names ---------------------------------------------------------------------------

        // Works out the full name of a list entry (parent's full name, a colon, its own) and
        // refuses a name another active entry of the list already uses. Customers, vendors and
        // employees share one list of display names.
        private void Name(object entity, object before)
        {
            Type type = entity.GetType();
            if (!Entity.Has(type, "Active")) return;
            bool person = type.Name == "Customer" || type.Name == "Vendor" || type.Name == "Employee";
            if (person && string.IsNullOrEmpty(Entity.Text(entity, "DisplayName")))
            {
                string made = Entity.Text(entity, "CompanyName");
                if (string.IsNullOrEmpty(made))
                    made = string.Join(" ", new[] { "GivenName", "FamilyName" }.Select(n => Entity.Text(entity, n)).Where(n => !string.IsNullOrEmpty(n)));
                Entity.Set(entity, "DisplayName", made);
            }
            string own = person ? Entity.Text(entity, "DisplayName") : Entity.Text(entity, "Name") ?? Entity.Text(entity, "DisplayName");
            if (string.IsNullOrEmpty(own))
            {
                if (Entity.Has(type, "Name") || person) throw Invalid("Required Param Missing: " + type.Name + " needs a " + (person ? "DisplayName" : "Name") + ".");
                return;
            }
            if (Entity.Has(type, "FullyQualifiedName"))
            {
                string parentName = Entity.Text(Entity.Get(entity, "ParentRef"), "name");
                Entity.Set(entity, "FullyQualifiedName", string.IsNullOrEmpty(parentName) ? own : parentName + ":" + own);
            }
            string key = Entity.Text(entity, "FullyQualifiedName") ?? own;
            string id = Entity.Text(entity, "Id");
            if (Entity.Get(entity, "Active") as bool? == false) return;
            IEnumerable<string> lists = person ? new[] { "Customer", "Vendor", "Employee" } : new[] { type.Name };
            foreach (string list in lists)
            {
                Type listType = EntityType(list);
                if (listType == null) continue;
                foreach (object row in Load(listType.Name).Rows)
                {
                    if (listType == type && Entity.Text(row, "Id") == id) continue;
                    if (Entity.Get(row, "Active") as bool? == false) continue;
                    string other = Entity.Text(row, "FullyQualifiedName") ?? (person ? Entity.Text(row, "DisplayName") : Entity.Text(row, "Name"));
                    if (string.Equals(other, key, StringComparison.OrdinalIgnoreCase))
                        throw Invalid("Duplicate Name Exists Error: the name '" + key + "' already exists; another " + listType.Name + " (Id " + Entity.Text(row, "Id") + ") is already using this name.");
                }
            }
        }

        // ---- Amounts -------------------------------------------------------------------------

        private static bool IsPayment(Type type)
        {
            return type.Name == "Payment" || type.Name == "BillPayment";
        }

        // A transaction's total is the sum of its lines (less discounts, without subtotals; a
        // journal entry's is its debits, which must equal its credits) and its tax, unless the lines include it. A payment keeps the total it is given and
        // leaves unapplied what its linked lines do not take. An invoice or bill owes its total
        // less what payments took from it; a credit memo has its total left less what payments took.
        private void Totals(object entity, object before)
        {
            Type type = entity.GetType();
            IEnumerable lines = Entity.Get(entity, "Line") as IEnumerable;
            if (type.Name == "JournalEntry" && (lines == null || !lines.Cast<object>().Any())) throw Invalid("Required Param Missing: JournalEntry needs a Line.");
            if (lines == null || !Entity.Has(type, "TotalAmt")) return;
            decimal total = 0m, applied = 0m, credits = 0m;
            foreach (object line in lines)
            {
                if (line == null) continue;
                decimal amount = Entity.Number(line, "Amount");
                object detail = Entity.Parts(line).Select(p => p.Value).FirstOrDefault(v => v.GetType().Name.EndsWith("LineDetail", StringComparison.Ordinal));
                string kind = Entity.Specified(line, "DetailType") ? Entity.Text(line, "DetailType") : detail == null ? "" : detail.GetType().Name;
                if (kind.Contains("SubTotal")) continue;
                if (type.Name == "JournalEntry" && Entity.Text(detail, "PostingType") != "Debit") { credits += amount; continue; }
                if (kind.Contains("Discount")) amount = -amount;
                // A payment line that links a credit memo pays with that credit, not with money.
                if (Entity.Get(line, "LinkedTxn") is IEnumerable && ((IEnumerable)Entity.Get(line, "LinkedTxn")).Cast<object>().Any(l => Entity.Text(l, "TxnType") == "CreditMemo")) amount = -amount;
                total += amount;
                if (Entity.Get(line, "LinkedTxn") is IEnumerable && ((IEnumerable)Entity.Get(line, "LinkedTxn")).Cast<object>().Any()) applied += amount;
            }
            if (type.Name == "JournalEntry" && total != credits)
                throw Invalid("Business Validation Error: the JournalEntry's debits (" + total.ToString(CultureInfo.InvariantCulture) + ") and credits (" + credits.ToString(CultureInfo.InvariantCulture) + ") differ; a journal entry must balance.");
            if (IsPayment(type))
            {
                if (Entity.Specified(entity, "TotalAmt")) total = Entity.Number(entity, "TotalAmt");
                else Entity.Set(entity, "TotalAmt", total);
                if (Entity.Has(type, "UnappliedAmt")) Entity.Set(entity, "UnappliedAmt", total - applied);
                return;
            }
            object tax = Entity.Get(entity, "TxnTaxDetail");
            bool inclusive = Entity.Specified(entity, "GlobalTaxCalculation") && Entity.Text(entity, "GlobalTaxCalculation") == "TaxInclusive";
            if (tax != null && Entity.Specified(tax, "TotalTax") && !inclusive) total += Entity.Number(tax, "TotalTax");
            Entity.Set(entity, "TotalAmt", total);
            if (type.Name == "Invoice" || type.Name == "Bill" || type.Name == "CreditMemo")
            {
                decimal paid = before == null ? 0m : Entity.Number(before, "TotalAmt") - Entity.Number(before, "Balance");
                Entity.Set(entity, "Balance", total - paid);
            }
        }

        // A payment's lines take their amounts off the invoices, bills or credit memos they link
        // (sign 1), or give them back when the payment changes or goes (sign -1).
        private void Apply(object payment, int sign)
        {
            IEnumerable lines = Entity.Get(payment, "Line") as IEnumerable;
            if (lines == null) return;
            foreach (object line in lines)
            {
                IEnumerable links = Entity.Get(line, "LinkedTxn") as IEnumerable;
                if (links == null) continue;
                decimal amount = Entity.Number(line, "Amount");
                foreach (object link in links)
                {
                    string id = Entity.Text(link, "TxnId");
                    Type type = EntityType(Entity.Text(link, "TxnType"));
                    if (type == null || string.IsNullOrEmpty(id)) continue;
                    object target = Find(type.Name, id);
                    if (target == null)
                        throw Invalid("Invalid Reference Id: the linked " + type.Name + " '" + id + "' does not exist in this company.");
                    if (type.Name != "Invoice" && type.Name != "Bill" && type.Name != "CreditMemo") continue;
                    Entity.Set(target, "Balance", Entity.Number(target, "Balance") - sign * amount);
                    Touch(target, target);
                }
            }
        }

        // ---- Tax codes -----------------------------------------------------------------------

        // Makes a tax code from a tax service request: a tax rate for each rate detail that
        // names none (its agency must exist), then the code holding those rates.
        public object AddTaxCode(object request)
        {
            string code = Entity.Text(request, "TaxCode");
            if (string.IsNullOrEmpty(code)) throw Invalid("Required Param Missing: the tax service request needs a TaxCode.");
            Type codeType = EntityType("TaxCode");
            Type rateType = EntityType("TaxRate");
            if (codeType == null || rateType == null) throw Invalid("This company keeps no tax codes.");
            object answer = Entity.Clone(request);
            var rates = new List<KeyValuePair<string, string>>();
            IEnumerable details = Entity.Get(answer, "TaxRateDetails") as IEnumerable;
            foreach (object detail in details ?? new object[0])
            {
                string rateId = Entity.Text(detail, "TaxRateId");
                if (string.IsNullOrEmpty(rateId))
                {
                    object rate = Activator.CreateInstance(rateType);
                    Entity.Set(rate, "Name", Entity.Text(detail, "TaxRateName"));
                    Entity.Set(rate, "RateValue", Entity.Number(detail, "RateValue"));
                    if (!Entity.SetRef(rate, "AgencyRef", Entity.Text(detail, "TaxAgencyId")))
                        throw Invalid("Required Param Missing: tax rate '" + Entity.Text(detail, "TaxRateName") + "' needs a TaxAgencyId.");
                    Prepare(rate, null);
                    Insert(rate);
                    rateId = Entity.Text(rate, "Id");
                    Entity.Set(detail, "TaxRateId", rateId);
                }
                else if (Find(rateType.Name, rateId) == null)
                {
                    throw Invalid("Invalid Reference Id: TaxRateId '" + rateId + "' names no TaxRate in this company.");
                }
                rates.Add(new KeyValuePair<string, string>(rateId, Entity.Text(detail, "TaxApplicableOn")));
            }
            object taxCode = Activator.CreateInstance(codeType);
            Entity.Set(taxCode, "Name", code);
            Entity.Set(taxCode, "Taxable", true);
            foreach (string applies in new[] { "Sales", "Purchase" })
            {
                string[] ids = rates.Where(r => (r.Value ?? "Sales") == applies).Select(r => r.Key).ToArray();
                PropertyInfo listProp = Entity.Prop(codeType, applies + "TaxRateList");
                if (ids.Length == 0 || listProp == null) continue;
                object list = Activator.CreateInstance(listProp.PropertyType);
                PropertyInfo arrayProp = Entity.Prop(list.GetType(), "TaxRateDetail");
                if (arrayProp == null || !arrayProp.PropertyType.IsArray) continue;
                Array array = Array.CreateInstance(arrayProp.PropertyType.GetElementType(), ids.Length);
                for (int i = 0; i < ids.Length; i++)
                {
                    object item = Activator.CreateInstance(array.GetType().GetElementType());
                    Entity.SetRef(item, "TaxRateRef", ids[i]);
                    array.SetValue(item, i);
                }
                arrayProp.SetValue(list, array, null);
                listProp.SetValue(taxCode, list, null);
            }
            Prepare(taxCode, null);
            Insert(taxCode);
            Entity.Set(answer, "TaxCodeId", Entity.Text(taxCode, "Id"));
            Entity.Set(answer, "Id", Entity.Text(taxCode, "Id"));
            return answer;
        }

        // ---- Files ---------------------------------------------------------------------------

        // An upload stores the file beside the company and makes its attachment record.
        public object Upload(object attachable, Stream content)
        {
            object entity = Entity.Clone(attachable);
            Prepare(entity, null);
            Insert(entity);
            string files = Path.Combine(folder, "files");
            Directory.CreateDirectory(files);
            string path = Path.Combine(files, Entity.Text(entity, "Id") + "_" + Path.GetFileName(Entity.Text(entity, "FileName") ?? "upload"));
            using (FileStream target = File.Create(path))
            {
                content.CopyTo(target);
                Entity.Set(entity, "Size", target.Length);
            }
            return Entity.Clone(entity);
        }

        // ---- Queries -------------------------------------------------------------------------

        public List<object> Query(string text, Type requested)
        {
            QueryText query = QueryText.Parse(text);
            Type type = EntityType(query.Entity);
            if (type == null)
                throw IdsException.Refusal("QueryParserError", "Invalid query: there is no entity '" + query.Entity + "'.");
            if (!requested.IsAssignableFrom(type))
                throw IdsException.Refusal("QueryParserError", "Invalid query: a query service of " + requested.Name + " cannot read " + type.Name + ".");
            query.Check(type);
            IEnumerable<object> rows = Load(type.Name).Rows.Where(query.Matches);
            // Inactive names are left out unless the query asks about activity or an Id.
            if (Entity.Has(type, "Active") && !query.Mentions("Active") && !query.Mentions("Id"))
                rows = rows.Where(r => Entity.Get(r, "Active") as bool? != false);
            return query.Page(rows).Select(Entity.Clone).ToList();
        }
    }
}
