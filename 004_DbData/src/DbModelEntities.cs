/*
 * The data context of the local SQLite database (model "DBModel"), in place of an Entity Framework
 * object context, for which no SQLite provider is at hand. It takes the entity connection string
 * that dbInfo builds and opens its provider connection string with System.Data.SQLite. Each table
 * is a set of its entity class: enumerating it reads the table again, and LINQ to Objects filters
 * the rows. A row read once is tracked by its rowid, so a later read gives the same object.
 * AddToX and DeleteObject mark rows, and SaveChanges writes the added, deleted and changed rows in
 * one transaction and returns their number.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.SQLite;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace DbData
{
    public class DbModelEntities : IDisposable
    {
        /// <summary>
        /// A tracked row: the entity, its rowid (0 until an added row is saved), whether it is
        /// marked for deletion, and its column values as last read or written.
        /// </summary>
        private class Entry
        {
            public object Entity;
            public long RowId;
            public bool Deleted;
            public object[] Values;
        }

        private readonly SQLiteConnection _connection;
        private readonly Dictionary<Tuple<Type, long>, Entry> _tracked = new Dictionary<Tuple<Type, long>, Entry>();
        private readonly List<Entry> _added = new List<Entry>();

        public DbModelEntities(string entityConnString)
        {
            _connection = new SQLiteConnection(new EntityConnectionStringBuilder(entityConnString).ProviderConnectionString);
        }

        public DbConnection Connection
        {
            get { return _connection; }
        }

        public IEnumerable<DB_charts> DB_charts { get { return Rows<DB_charts>(); } }
        public IEnumerable<DB_Layouts> DB_Layouts { get { return Rows<DB_Layouts>(); } }
        public IEnumerable<DB_templates> DB_templates { get { return Rows<DB_templates>(); } }
        public IEnumerable<DB_ChartIntervals> DB_ChartIntervals { get { return Rows<DB_ChartIntervals>(); } }
        public IEnumerable<DB_mysettings> DB_mysettings { get { return Rows<DB_mysettings>(); } }
        public IEnumerable<DB_overriddenSettings> DB_overriddenSettings { get { return Rows<DB_overriddenSettings>(); } }
        public IEnumerable<DB_layout2currencies> DB_layout2currencies { get { return Rows<DB_layout2currencies>(); } }
        public IEnumerable<DB_layout2ChartAlignment> DB_layout2ChartAlignment { get { return Rows<DB_layout2ChartAlignment>(); } }
        public IEnumerable<DB_currencies> DB_currencies { get { return Rows<DB_currencies>(); } }
        public IEnumerable<DB_alerts> DB_alerts { get { return Rows<DB_alerts>(); } }
        public IEnumerable<DB_recentlyUsedTA> DB_recentlyUsedTA { get { return Rows<DB_recentlyUsedTA>(); } }
        public IEnumerable<DB_columns> DB_columns { get { return Rows<DB_columns>(); } }

        public void AddToDB_charts(DB_charts entity) { Add(entity); }
        public void AddToDB_Layouts(DB_Layouts entity) { Add(entity); }
        public void AddToDB_templates(DB_templates entity) { Add(entity); }
        public void AddToDB_ChartIntervals(DB_ChartIntervals entity) { Add(entity); }
        public void AddToDB_mysettings(DB_mysettings entity) { Add(entity); }
        public void AddToDB_overriddenSettings(DB_overriddenSettings entity) { Add(entity); }
        public void AddToDB_layout2currencies(DB_layout2currencies entity) { Add(entity); }
        public void AddToDB_layout2ChartAlignment(DB_layout2ChartAlignment entity) { Add(entity); }
        public void AddToDB_currencies(DB_currencies entity) { Add(entity); }
        public void AddToDB_alerts(DB_alerts entity) { Add(entity); }
        public void AddToDB_recentlyUsedTA(DB_recentlyUsedTA entity) { Add(entity); }
        public void AddToDB_columns(DB_columns entity) { Add(entity); }

        private void Add(object entity)
        {
            _added.Add(new Entry { Entity = entity });
        }

        /// <summary>
        /// An added row that was never saved is simply dropped; a read row is deleted by the next
        /// SaveChanges.
        /// </summary>
        public void DeleteObject(object entity)
        {
            if (_added.RemoveAll(e => e.Entity == entity) > 0)
                return;
            Entry entry = _tracked.Values.FirstOrDefault(e => e.Entity == entity);
            if (entry == null)
                throw new InvalidOperationException("The object is not tracked by this context.");
            entry.Deleted = true;
        }

        public int SaveChanges()
        {
            var written = new List<Tuple<Entry, long>>();
            using (SQLiteTransaction transaction = _connection.BeginTransaction())
            {
                foreach (Entry entry in _tracked.Values.Concat(_added))
                {
                    Type type = entry.Entity.GetType();
                    PropertyInfo[] columns = Columns(type);
                    object[] values = columns.Select(p => p.GetValue(entry.Entity, null)).ToArray();
                    SQLiteCommand command = _connection.CreateCommand();
                    if (entry.Deleted)
                        command.CommandText = "DELETE FROM " + type.Name + " WHERE rowid = @rowid";
                    else if (entry.RowId == 0)
                        command.CommandText = "INSERT INTO " + type.Name + "(" + string.Join(", ", Written(columns).Select(p => p.Name))
                            + ") VALUES(" + string.Join(", ", Written(columns).Select(p => "@" + p.Name)) + ")";
                    else if (!values.SequenceEqual(entry.Values))
                        command.CommandText = "UPDATE " + type.Name + " SET " + string.Join(", ", Written(columns).Select(p => p.Name + " = @" + p.Name))
                            + " WHERE rowid = @rowid";
                    else
                        continue;
                    command.Parameters.AddWithValue("@rowid", entry.RowId);
                    for (int i = 0; i < columns.Length; i++)
                        command.Parameters.AddWithValue("@" + columns[i].Name, values[i] ?? DBNull.Value);
                    command.ExecuteNonQuery();
                    command.Dispose();
                    written.Add(Tuple.Create(entry, entry.RowId == 0 ? _connection.LastInsertRowId : entry.RowId));
                }
                transaction.Commit();
            }
            // Only after the commit does the context take on the written state, so a failed save
            // leaves every mark in place.
            foreach (Tuple<Entry, long> w in written)
            {
                Entry entry = w.Item1;
                _added.Remove(entry);
                entry.RowId = w.Item2;
                var key = Tuple.Create(entry.Entity.GetType(), entry.RowId);
                if (entry.Deleted)
                {
                    _tracked.Remove(key);
                    continue;
                }
                PropertyInfo id = entry.Entity.GetType().GetProperty("id");
                if (id != null)
                    id.SetValue(entry.Entity, (int)entry.RowId, null);
                entry.Values = Columns(entry.Entity.GetType()).Select(p => p.GetValue(entry.Entity, null)).ToArray();
                _tracked[key] = entry;
            }
            return written.Count;
        }

        public void Dispose()
        {
            _connection.Dispose();
        }

        private static PropertyInfo[] Columns(Type type)
        {
            return type.GetProperties();
        }

        /// <summary>
        /// The id column is the table's autoincrement key, which SQLite assigns.
        /// </summary>
        private static IEnumerable<PropertyInfo> Written(PropertyInfo[] columns)
        {
            return columns.Where(p => p.Name != "id");
        }

        private IEnumerable<T> Rows<T>()
        {
            foreach (object row in Read(typeof(T)))
                yield return (T)row;
        }

        /// <summary>
        /// Reads the whole table before the caller sees a row, so the caller may mark rows for
        /// deletion while it enumerates.
        /// </summary>
        private List<object> Read(Type type)
        {
            PropertyInfo[] columns = Columns(type);
            var rows = new List<object>();
            using (SQLiteCommand command = _connection.CreateCommand())
            {
                command.CommandText = "SELECT rowid, " + string.Join(", ", columns.Select(p => p.Name)) + " FROM " + type.Name;
                using (SQLiteDataReader reader = command.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        var key = Tuple.Create(type, reader.GetInt64(0));
                        Entry entry;
                        if (!_tracked.TryGetValue(key, out entry))
                        {
                            entry = new Entry { Entity = Activator.CreateInstance(type), RowId = key.Item2, Values = new object[columns.Length] };
                            for (int i = 0; i < columns.Length; i++)
                            {
                                entry.Values[i] = ToPropertyType(reader.GetValue(i + 1), columns[i].PropertyType);
                                columns[i].SetValue(entry.Entity, entry.Values[i], null);
                            }
                            _tracked.Add(key, entry);
                        }
                        rows.Add(entry.Entity);
                    }
                }
            }
            return rows;
        }

        private static object ToPropertyType(object value, Type type)
        {
            Type underlying = Nullable.GetUnderlyingType(type);
            if (value == DBNull.Value)
                return underlying != null || !type.IsValueType ? null : Activator.CreateInstance(type);
            return Convert.ChangeType(value, underlying ?? type, CultureInfo.InvariantCulture);
        }
    }
}
