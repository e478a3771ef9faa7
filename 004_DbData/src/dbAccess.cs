/*
 * Wraps one Entity Framework object context over a SQLite database and offers create, read, update
 * and delete helpers for the app's tables. The constructor builds an entity connection string from
 * the shared _dbInfo, creates the context and opens its connection straight away, so every helper
 * runs on an already open connection. GetInstance(dbInfo) keeps one static instance, which the
 * static setting helpers call through, while GetNewInstance builds extra instances that still
 * overwrite the shared static _dbInfo. Most helpers query _context, change tracked entities and
 * call SaveChanges at once; failures are caught, logged through Foundation.logger and turned into
 * null, false or a count. CloseDbContext and SwitchToNewDatabase reset the context, and only
 * DbContext or SwitchToNewDatabase build it again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.SQLite;
using System.Data;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.Objects;
using System.Diagnostics;
using System.Windows.Forms;
using System.Configuration;
using DbData;

namespace DbData
{
    /// <summary>
    /// Each instance owns its own _context and nothing here locks, so one instance should be used
    /// from one thread at a time, as an ObjectContext is not thread safe.
    /// </summary>
    public class dbAccess
    {
        /// <summary>
        /// Instance kept by GetInstance; GetSettingFromDB and SettingExistsInDB call through it, so
        /// it must be set before they run.
        /// </summary>
        protected static dbAccess _dbAccess = null;
        /// <summary>
        /// Static, so shared by every instance: each constructor call and each SwitchToNewDatabase
        /// change the object that all instances refer to.
        /// </summary>
        protected static dbInfo _dbInfo = null;
        /// <summary>
        /// Underlying SQLite store connection taken from the entity connection in OpenConnection;
        /// after CloseDbContext it still refers to the closed connection until the next open.
        /// </summary>
        protected DbConnection _providerConnection = null;
        /// <summary>
        /// Null after CloseDbContext; most helpers read this field directly, so a context must be
        /// built again before they are called.
        /// </summary>
        protected DbModelEntities _context = null;
        /// <summary>
        /// Entity connection string for the model name "DBModel"; InitDbContext reads it only when
        /// it creates a new context.
        /// </summary>
        protected string _connectionString = string.Empty;

        /// <summary>
        /// Order matters: _dbInfo must be set before the connection string is built from it, and
        /// the string must exist before InitDbContext creates and opens the context.
        /// </summary>
        private dbAccess(dbInfo dbInfoObj)
        {
            _dbInfo = dbInfoObj;
            _connectionString = _dbInfo.BuildEntityConnectionString("DBModel");
            InitDbContext();
        }

        /// <summary>
        /// Always builds a fresh instance with its own open context and leaves the static _dbAccess
        /// untouched, though it does replace the shared _dbInfo.
        /// </summary>
        public static dbAccess GetNewInstance(dbInfo dbInfoObj)
        {
           return new dbAccess(dbInfoObj);
        }

        /// <summary>
        /// Only the first call's dbInfoObj is used; later calls return the existing object and
        /// ignore their argument.
        /// </summary>
        public static dbAccess GetInstance(dbInfo dbInfoObj)
        {
            if (_dbAccess == null)
                _dbAccess = new dbAccess(dbInfoObj);

            return _dbAccess;
        }

        /// <summary>
        /// Returns null until GetInstance(dbInfo) has been called once.
        /// </summary>
        public static dbAccess GetInstance()
        {
            return _dbAccess;
        }
        /// <summary>
        /// Unlike the helper methods, this getter rebuilds and reopens the context if
        /// CloseDbContext cleared it, so callers get a live context here.
        /// </summary>
        public DbModelEntities DbContext
        {
            get 
            {
                InitDbContext();
                return _context;
            }

            
        }
        /// <summary>
        /// CloseDbContext must run first: InitDbContext only creates a context when _context is
        /// null, so otherwise the old database would stay in use. Changing DataSource on the shared
        /// _dbInfo also changes what any later constructor sees.
        /// </summary>
        public void SwitchToNewDatabase(string newDatabasePath)
        {
            CloseDbContext();
            _dbInfo.DataSource = newDatabasePath;
            _connectionString = _dbInfo.BuildEntityConnectionString("DBModel");
            InitDbContext();
        }

        /// <summary>
        /// Does nothing while a context exists. The new context's connection is opened at once, and
        /// Entity Framework then leaves it open across queries instead of opening and closing it
        /// around each one.
        /// </summary>
        protected void InitDbContext()
        {
             if (_context == null)
             {
                 _context = new DbModelEntities(_connectionString);
                 OpenConnection();
             }
        }

        /// <summary>
        /// Calling this again when _context is already null does nothing. The field is nulled so
        /// that InitDbContext builds a new context next time.
        /// </summary>
        public void CloseDbContext()
        {
            if (_context != null)
            {
                _context.Connection.Close();
                _context.Dispose();
                _context = null;
            }
        }

        /// <summary>
        /// Gives callers the same provider connection the context uses, for plain ADO.NET commands.
        /// </summary>
        public DbConnection ProviderConnection
        {
            get{return _providerConnection;}
        }
        /// <summary>
        /// Requires _context to be non-null. Connection is the context's own SQLite connection.
        /// </summary>
        public void OpenConnection()
        {
            _context.Connection.Open();
            _providerConnection = _context.Connection;
        }

        /// <summary>
        /// Closes only the connection and keeps the context; because _context is not nulled,
        /// InitDbContext will not reopen it, and Entity Framework then opens the connection itself
        /// for each later query.
        /// </summary>
        public void CloseConnection()
        {
            _context.Connection.Close();
        }

        /// <summary>
        /// Reads a named string from the application config file; ConfigurationManager returns null
        /// for an unknown name, so .ConnectionString then throws NullReferenceException. The
        /// context is not rebuilt here, so the new string only takes effect once the context is
        /// closed and created again.
        /// </summary>
        protected void SetConnectionString(string connectionStringName)
        {                       
            _connectionString = ConfigurationManager.ConnectionStrings[connectionStringName].ConnectionString;
        }

        /// <summary>
        /// Loads every chart row with no filter; unlike most readers it returns an empty list
        /// rather than null for an empty table, and it has no try/catch.
        /// </summary>
        public List<DB_charts> GetDbChartsList()
        {
            
            return _context.DB_charts.ToList<DB_charts>();
        }

        /// <summary>
        /// Pattern shared by most readers: Count() sends one query and ToList() a second, and null
        /// is returned instead of an empty list when nothing matches. For a layout with two charts
        /// Count() is 2 and the list holds both; for a layout with none, callers get null and must
        /// check for it.
        /// </summary>
        public List<DB_charts> GetChartsByLayoutIdFromDB(int l_id)
        {
            List<DB_charts> ret_charts = null;

            var chartsDB = (from c in _context.DB_charts where c.layoutid == l_id select c);
            if (chartsDB.Count() > 0)
            {
                ret_charts = chartsDB.ToList();
            }
            return ret_charts;
        }

        /// <summary>
        /// Matches name exactly as stored; null when no chart has it.
        /// </summary>
        public List<DB_charts> GetChartsByNameFromDB(string c_name)
        {
            List<DB_charts> ret_charts = null;

            var chartsDB = _context.DB_charts.Where(c => c.name == c_name);
            if (chartsDB.Count() > 0)
            {
                ret_charts = chartsDB.ToList();
            }
            return ret_charts;
        }

        /// <summary>
        /// The filter is on the chart's own id column, so the list holds the name of the chart
        /// whose id equals l_id; null when there is none.
        /// </summary>
        public List<string> GetChartNamesFromDB(int l_id)
        {
            List<string> ret_charts = null;

            var chartsDB = _context.DB_charts.Where(c => c.id == l_id).Select(c=>c.name);
            if (chartsDB.Count() > 0)
            {
                ret_charts = chartsDB.ToList();
            }
            return ret_charts;
        }

        /// <summary>
        /// Shared delete pattern: each matching row is marked with DeleteObject and counted, then
        /// one SaveChanges removes them all. count is the number marked, so it can be nonzero even
        /// when SaveChanges throws and nothing was removed; entities marked before a failure stay
        /// marked in the shared context.
        /// </summary>
        public int DeleteChartsByLayoutIdFromDB(int l_id)
        {
            int count = 0;
            try
            {
                var chartsDB = (from c in _context.DB_charts where c.layoutid == l_id select c);

                foreach (DB_charts chart in chartsDB)
                {
                    _context.DeleteObject(chart);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                // The "\\n\\r" literal writes backslash characters rather than a line break
                // between message and stack trace; every catch in this class logs at Info level in
                // this format.
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteChartsByLayoutIdFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// AddLayoutByNameToDB does not stop duplicate names, so this list can hold several
        /// layouts; null when none match.
        /// </summary>
        public List<DB_Layouts> GetLayoutsByNameFromDB(string name)
        {
            List<DB_Layouts> retLayouts = null;
            
            var layoutsDB = _context.DB_Layouts.Where(c => c.name == name);
            if (layoutsDB.Count() > 0)
            {
                retLayouts = layoutsDB.ToList();
            }
            return retLayouts;
        }

        /// <summary>
        /// Lookup by id; null when no row matches.
        /// </summary>
        public List<DB_Layouts> GetLayoutsByIdFromDB(int l_id)
        {
            List<DB_Layouts> retLayouts = null;

            var layoutsDB = (from c in _context.DB_Layouts where c.id == l_id select c);
            if (layoutsDB.Count() > 0)
            {
                retLayouts = layoutsDB.ToList();
            }
            return retLayouts;
        }

        /// <summary>
        /// No duplicate-name check, so two calls with the same name add two layouts. On a failed
        /// save null is returned and the new entity stays added in the shared context.
        /// </summary>
        public DB_Layouts AddLayoutByNameToDB(string l_name)
        {
            DB_Layouts layout = null;
            try
            {
                layout = new DB_Layouts();
                layout.name = l_name;
                _context.AddToDB_Layouts(layout);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddLayoutByNameToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return layout;
        }

        /// <summary>
        /// Updates the first layout with this id and returns it. When no row matches nothing is
        /// saved and null is returned, the same value as on an exception, so callers cannot tell
        /// the two cases apart.
        /// </summary>
        public DB_Layouts SaveLayoutToDB(int l_id, string l_name, int activeChartId, string activeCurr)
        {
            DB_Layouts layout = null;
            try
            {
                var layoutsDB =  (from c in _context.DB_Layouts where c.id == l_id select c);
                if (layoutsDB.Count() > 0)
                {
                    layout = layoutsDB.First<DB_Layouts>();
                    layout.name = l_name;
                    layout.activeChartId = activeChartId;
                    layout.activeCurr = activeCurr;
                    _context.SaveChanges();
                }
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/SaveLayoutToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return layout;
        }

        /// <summary>
        /// This method itself only deletes DB_Layouts rows; chart, currency and alignment rows for
        /// the layout have their own delete methods.
        /// </summary>
        public int DeleteLayoutFromDB(int l_id)
        {
            int count = 0;
            try
            {
                var layoutsDB =  (from c in _context.DB_Layouts where c.id == l_id select c);

                foreach (DB_Layouts layout in layoutsDB)
                {
                    _context.DeleteObject(layout);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteLayoutFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Template lookup by id; null when no row matches.
        /// </summary>
        public List<DB_templates> GetTemplatesByIdFromDB(int l_id)
        {
            List<DB_templates> retTemplates = null;

            var tempsDB = (from c in _context.DB_templates where c.id == l_id select c);
            if (tempsDB.Count() > 0)
            {
                retTemplates = tempsDB.ToList();
            }
            return retTemplates;
        }

        /// <summary>
        /// Inserts only if no row has the same interval and timetype pair. Returns SaveChanges'
        /// count of written entries, 1 on insert, and -1 both when the pair already exists and on
        /// an exception. Example: adding (5, 1) to an empty table returns 1; adding (5, 1) again
        /// returns -1 and keeps the first isdefault.
        /// </summary>
        public int AddChartInterval(int interval, int timetype, bool isdefault)
        {
            DB_ChartIntervals ci = null;
            int retVal = -1;
            try
            {
                var chartIntervalsDB =  _context.DB_ChartIntervals.Where(c => c.interval == interval && c.timetype == timetype);
                if (chartIntervalsDB.Count() == 0)
                {
                    ci = new DB_ChartIntervals();
                    ci.interval = interval;
                    ci.timetype = timetype;
                    ci.isdefault = isdefault;
                    _context.AddToDB_ChartIntervals(ci);
                    retVal = _context.SaveChanges();
                }
                return retVal;
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddChartInterval: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return retVal;
            }
        }

        /// <summary>
        /// All intervals, or null when the table is empty.
        /// </summary>
        public List<DB_ChartIntervals> GetChartIntervals()
        {
            var intervalsDB = (from c in _context.DB_ChartIntervals select c);
            if (intervalsDB.Count() > 0)
            {
                return intervalsDB.ToList();
            }
            return null;
        }

        /// <summary>
        /// No duplicate check on name; DeleteTemplatesByNameFromDB later removes every template
        /// sharing a name.
        /// </summary>
        public DB_templates AddTemplateToDB(string name, string desc)
        {
            DB_templates template = null;
            try
            {
                template = new DB_templates();
                template.description = desc;
                template.name = name;
                _context.AddToDB_templates(template);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddTemplateToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return template;
        }

        /// <summary>
        /// Deletes every row matching both interval and timetype, which is at most one when rows
        /// come only through AddChartInterval.
        /// </summary>
        public int DeleteChartInterval(int interval, int timetype)
        {
            int count = 0;
            try
            {
                var intervalsDB = _context.DB_ChartIntervals.Where(c => c.interval == interval && c.timetype == timetype);

                foreach (DB_ChartIntervals obj in intervalsDB)
                {
                    _context.DeleteObject(obj);
                    count++;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteChartInterval: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Same mark-then-save pattern as DeleteChartsByLayoutIdFromDB, keyed on template id.
        /// </summary>
        public int DeleteTemplatesByIdFromDB(int chart_templateid)
        {
            int count = 0;
            try
            {
                var templsDB = (from c in _context.DB_templates where c.id == chart_templateid select c);

                foreach (DB_templates templ in templsDB)
                {
                    _context.DeleteObject(templ);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteTemplatesByIdFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }
        /// <summary>
        /// Deletes every template with this exact name, however many there are.
        /// </summary>
        public int DeleteTemplatesByNameFromDB(string name)
        {
            int count = 0;
            try
            {
                var templsDB = _context.DB_templates.Where(c => c.name == name );

                foreach (DB_templates templ in templsDB)
                {
                    _context.DeleteObject(templ);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteTemplatesByNameFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Returns the entity set itself, not a list: nothing is read until the caller enumerates
        /// it, each enumeration queries again, and it needs _context to stay open.
        /// </summary>
        public IEnumerable<DB_mysettings> GetAllSettings()
        {
            return _context.DB_mysettings;
        }

        /// <summary>
        /// Turns a missing setting, a failed lookup or a stored null value into defaultvalue, since
        /// null is the only thing checked.
        /// </summary>
        public static string GetSettingFromDB(string setting, string defaultvalue)
        {
            string val = GetSettingFromDB(setting);
            if (val == null)
                return defaultvalue;
            return val;
            
        }
        /// <summary>
        /// Static, so it goes through _dbAccess; calling it before GetInstance(dbInfo) throws
        /// NullReferenceException. When several rows share the name, the first one returned wins.
        /// </summary>
        public static string GetSettingFromDB(string setting)
        {
            string val = null;

            var result = _dbAccess.GetSetting(setting);
            if (result != null && result.Count > 0)
            {
                DB_mysettings my = result.First<DB_mysettings>();
                val = my.value;
            }
            return val;
        }

        /// <summary>
        /// GetSetting returns null both when no row has this name and when the query throws, so
        /// false covers both; any non-null result has at least one row.
        /// </summary>
        public static bool SettingExistsInDB(string setting)
        {
            var result = _dbAccess.GetSetting(setting);
            if (result == null)
                return false;
            return true;
        }

        /// <summary>
        /// Returns null when the overridden-settings table is empty.
        /// </summary>
        public List<DB_overriddenSettings> GetSettingsFromOverriden()
        {
            var settings = (from s in _context.DB_overriddenSettings select s);
            if (settings.Count() > 0)
                return settings.ToList();
            return null;
        }

        /// <summary>
        /// Every exception is logged and turned into null, the same result as no match.
        /// </summary>
        public List<DB_mysettings> GetSetting(string name)
        {
            List<DB_mysettings> retSettings = null;
            try
            {
                var settDB = _context.DB_mysettings.Where(c => c.name == name);
                if (settDB.Count() > 0)
                {
                    retSettings = settDB.ToList();
                }
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddSettingsToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return retSettings;
        }

        /// <summary>
        /// Upsert by name: inserts a row when none exists, otherwise overwrites the value of the
        /// first match. Example: ("x", "1") then ("x", "2") leaves one row x = 2. Returns null on
        /// any exception.
        /// </summary>
        public DB_mysettings AddSettingsToDB(string name, string value)
        {
            DB_mysettings setting = null;
            try
            {
                var settDB = _context.DB_mysettings.Where(c => c.name == name);
                if (settDB.Count() == 0)
                {
                    setting = new DB_mysettings();
                    setting.name = name;
                    setting.value = value;
                    _context.AddToDB_mysettings(setting);
                }
                else
                {
                    setting = settDB.First<DB_mysettings>();
                    setting.value = value;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddSettingsToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return setting;
        }

        public int DeleteSettingsFromDB()
        {
            int count = 0;
            try
            {
                // The id > -1 condition selects every row with a non-negative id, so a row with a
                // negative id would be kept.
                var settDB = (from c in _context.DB_mysettings where c.id > -1 select c);

                foreach (DB_mysettings mysett in settDB)
                {
                    _context.DeleteObject(mysett);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteSettingsFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }


        /// <summary>
        /// Returns an empty list, not null, when the layout has no currency rows, and has no
        /// try/catch.
        /// </summary>
        public List<DB_layout2currencies> GetLayout2CurrenciesFromDB(int l_id)
        {
            var layCurrDB = _context.DB_layout2currencies.Where(c => c.layoutid == l_id);

            return layCurrDB.ToList();
        }

        /// <summary>
        /// Always inserts, even when the layout already has a currency row;
        /// AddorUpdateLayout2CurrenciesToDB reuses an existing row instead.
        /// </summary>
        public DB_layout2currencies AddLayout2CurrenciesToDB(int curr_id, int l_id)
        {
            DB_layout2currencies layout = null;
            try
            {
                layout = new DB_layout2currencies();
                layout.currid = curr_id;
                layout.layoutid = l_id;
                _context.AddToDB_layout2currencies(layout);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddLayout2CurrenciesToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return layout;
        }

        /// <summary>
        /// The first row for l_id gets the new currid, otherwise a new row is inserted, so a layout
        /// that has no row or one row keeps exactly one. Setting layoutid on update writes the
        /// value it already has.
        /// </summary>
        public DB_layout2currencies AddorUpdateLayout2CurrenciesToDB(int curr_id, int l_id)
        {
            DB_layout2currencies layout = null;
            try
            {
                var layoutsDB = _context.DB_layout2currencies.Where(c => c.layoutid == l_id);
                if (layoutsDB.Count() > 0)
                {
                    layout = layoutsDB.First<DB_layout2currencies>();
                    layout.currid = curr_id;
                    layout.layoutid = l_id;
                    _context.SaveChanges();
                }
                else
                {
                    layout = new DB_layout2currencies();
                    layout.currid = curr_id;
                    layout.layoutid = l_id;
                    _context.AddToDB_layout2currencies(layout);
                    _context.SaveChanges();
                }

            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddorUpdateLayout2CurrenciesToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return layout;
        }

        /// <summary>
        /// Returns true whenever no exception occurs, including when the layout has no row and
        /// nothing changed; false only on an exception.
        /// </summary>
        public bool UpdateLayout2CurrenciesToDB(int curr_id, int l_id)
        {
            DB_layout2currencies layout = null;
            try
            {
                var layoutsDB = _context.DB_layout2currencies.Where(c => c.layoutid == l_id);
                if (layoutsDB.Count() > 0)
                {
                    layout = layoutsDB.First<DB_layout2currencies>();
                    layout.currid = curr_id;
                    layout.layoutid = l_id;
                    _context.SaveChanges();
                }
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/UpdateLayout2CurrenciesToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Removes every currency link for the layout, however many AddLayout2CurrenciesToDB
        /// inserted.
        /// </summary>
        public int DeleteLayout2CurrenciesFromDB(int l_id)
        {
            int count = 0;
            try
            {
                var layoutsDB = _context.DB_layout2currencies.Where(c => c.layoutid == l_id);

                foreach (DB_layout2currencies layout in layoutsDB)
                {
                    _context.DeleteObject(layout);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteLayout2CurrenciesFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }

            return count;
        }

        /// <summary>
        /// All currencies, or null when there are none.
        /// </summary>
        public List<DB_currencies> GetCurrenciesFromDB()
        {
            var currs = (from c in _context.DB_currencies select c);
            if (currs.Count() > 0)
                return currs.ToList();
            return null;
        }

        /// <summary>
        /// Returns a list even for an id lookup; null when no currency has c_id.
        /// </summary>
        public List<DB_currencies> GetCurrencyByIdFromDB(int c_id)
        {
            var currs = _context.DB_currencies.Where(c => c.id == c_id);
            if (currs.Count() > 0)
                return currs.ToList();
            return null;
        }

        /// <summary>
        /// Returns the first currency with this name or null; AddCurrencyToDB does not prevent
        /// duplicates, so more than one may exist.
        /// </summary>
        public DB_currencies GetCurrencyByNameFromDB(string c_name)
        {
            var currs = _context.DB_currencies.Where(c => c.name == c_name);
            if (currs.Count() > 0)
                return currs.First<DB_currencies>();
            return null;
        }

        /// <summary>
        /// Inserts without checking for an existing name; GetCurrencyByNameFromDB can be used first
        /// to keep one row per name.
        /// </summary>
        public DB_currencies AddCurrencyToDB(string c_name)
        {
            DB_currencies currency = null;
            try
            {
                currency = new DB_currencies();
                currency.name = c_name;
                _context.AddToDB_currencies(currency);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddCurrencyToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return currency;
        }

        /// <summary>
        /// Alignment rows for a layout, or null when none.
        /// </summary>
        public List<DB_layout2ChartAlignment> GetLayout2ChartAlignFromDB(int l_id)
        {
            List<DB_layout2ChartAlignment> retLayout = null;
            var layoutsDB = _context.DB_layout2ChartAlignment.Where(c => c.layoutid == l_id);
            if (layoutsDB.Count() > 0)
            {
                retLayout = layoutsDB.ToList();
            }

            return retLayout;
        }

        /// <summary>
        /// Always inserts a new row; older alignment rows for the layout remain unless
        /// DeleteLayout2ChartAlignmentFromDB runs first.
        /// </summary>
        public DB_layout2ChartAlignment AddLayout2ChartAlignmentToDB(int alignment_id, int l_id)
        {
            DB_layout2ChartAlignment layout = null;
            try
            {
                layout = new DB_layout2ChartAlignment();
                layout.chartAlignment = alignment_id;
                layout.layoutid = l_id;
                _context.AddToDB_layout2ChartAlignment(layout);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddLayout2ChartAlignmentToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return layout;
        }

        /// <summary>
        /// Same mark-then-save pattern, keyed on layoutid.
        /// </summary>
        public int DeleteLayout2ChartAlignmentFromDB(int l_id)
        {
            int count = 0;
            try
            {
                var layoutsDB = _context.DB_layout2ChartAlignment.Where(c => c.layoutid == l_id);

                foreach (DB_layout2ChartAlignment layout in layoutsDB)
                {
                    _context.DeleteObject(layout);
                    count++;
                }

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteLayout2ChartAlignmentFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }

            return count;
        }

        /// <summary>
        /// All alerts, or null when the table is empty.
        /// </summary>
        public List<DB_alerts> GetAllAlertsFromDB()
        {
            List<DB_alerts> retAlerts = null;

            var alertsDB = (from c in _context.DB_alerts select c);
            if (alertsDB.Count() > 0)
            {
                retAlerts = alertsDB.ToList();
            }
            return retAlerts;
        }

        /// <summary>
        /// soundenabled and enabled are stored exactly as passed; nothing limits them to 0 or 1,
        /// and alertname is not checked for duplicates.
        /// </summary>
        public DB_alerts AddAlertToDB(string name, string op, double value, string buysell, string currency, int soundenabled, int enabled)
        {
            DB_alerts alert = null;
            try
            {
                alert = new DB_alerts();
                alert.alertname = name;
                alert.op = op;
                alert.value = value;
                alert.buysell = buysell;
                alert.currency = currency;
                alert.soundenabled = soundenabled;
                alert.enabled = enabled;
                _context.AddToDB_alerts(alert);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddAlertToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return alert;
        }

        /// <summary>
        /// Enumerates the whole entity set directly and marks each alert, then saves once.
        /// </summary>
        public int DeleteAllAlertsFromDB()
        {
            int count = 0;
            try
            {
                foreach (DB_alerts alert in _context.DB_alerts)
                {
                    _context.DeleteObject(alert);
                    count++;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteAllAlertsFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Rows come back in database order with no sorting by lastused; null when the table is
        /// empty.
        /// </summary>
        public List<DB_recentlyUsedTA> GetAllRecentlyUsedTAFromDB()
        {
            var rutas = (from c in _context.DB_recentlyUsedTA select c);
            if (rutas.Count() > 0)
                return rutas.ToList();
            return null;
        }

        /// <summary>
        /// Adds a row even if drawingname is already stored, so one drawing used twice gives two
        /// rows with different lastused values.
        /// </summary>
        public DB_recentlyUsedTA AddRecentlyUsedTAToDB(string drawingname, DateTime lastused)
        {
            DB_recentlyUsedTA ruta = null;
            try
            {
                ruta = new DB_recentlyUsedTA();
                ruta.drawingname = drawingname;
                ruta.lastused = lastused;
                _context.AddToDB_recentlyUsedTA(ruta);

                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddRecentlyUsedTAToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return ruta;
        }

        /// <summary>
        /// Clears the whole table with the same mark-then-save pattern.
        /// </summary>
        public int DeleteAllRecentlyUsedTAFromDB()
        {
            int count = 0;
            try
            {
                foreach (DB_recentlyUsedTA ruta in _context.DB_recentlyUsedTA)
                {
                    _context.DeleteObject(ruta);
                    count++;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteAllRecentlyUsedTAFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Matches on column name only, across all grids, and takes the first match; an unknown
        /// name gives false. isvisible is nullable and .Value is read, so a stored null throws
        /// InvalidOperationException.
        /// </summary>
        public bool isColumnVisible(string colName)
        {
            var col = _context.DB_columns.Where(c => c.columnname == colName);
            if (col.Count() > 0)
                return col.First<DB_columns>().isvisible.Value;
            return false;
        }

        /// <summary>
        /// Every column row of one grid in database order, or an empty list; columnorder is left
        /// for the caller to sort on.
        /// </summary>
        public List<DB_columns> GetDisplayIndices(string gridname)
        {
            var dis = _context.DB_columns.Where(c => c.gridname == gridname);
            return dis.ToList();
        }

        /// <summary>
        /// Upsert keyed on column name alone: an existing row gets the new order and visibility but
        /// keeps its gridname, even if gridName differs. Example: saving "Price" for grid A and
        /// then for grid B leaves one row still tagged A.
        /// </summary>
        public DB_columns AddColumnsRowToDB(string colName, bool isVisible, int colOrder, string gridName)
        {
            DB_columns col = null;
            try
            {
                var columnsDB = _context.DB_columns.Where(c => c.columnname == colName);
                if (columnsDB.Count() == 0)
                {
                    col = new DB_columns();
                    col.columnname = colName;
                    col.isvisible = isVisible;
                    col.columnorder = colOrder;
                    col.gridname = gridName;
                    _context.AddToDB_columns(col);
                }
                else
                {
                    col = columnsDB.First<DB_columns>();
                    col.columnorder = colOrder;
                    col.isvisible = isVisible;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddColumnsRowToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return col;
        }

        /// <summary>
        /// count here is SaveChanges' return value, the number of entries written, not a loop
        /// counter, so it stays 0 if the save throws.
        /// </summary>
        public int DeleteAllColumnsRowsFromDB()
        {
            int count = 0;
            try
            {
                foreach (DB_columns col in _context.DB_columns)
                {
                    _context.DeleteObject(col);
                }
                count = _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteAllColumnsRowsFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

        /// <summary>
        /// Upsert by name like AddSettingsToDB, but on the overridden-settings table; assigning
        /// name again on update writes the same value.
        /// </summary>
        public DB_overriddenSettings AddOverriddenSettingToDB(string name, string value)
        {
            DB_overriddenSettings set = null;
            try
            {
                var setDB = _context.DB_overriddenSettings.Where(c => c.name == name);
                if (setDB.Count() == 0)
                {
                    set = new DB_overriddenSettings();
                    set.name = name;
                    set.value = value;
                    _context.AddToDB_overriddenSettings(set);
                }
                else
                {
                    set = setDB.First<DB_overriddenSettings>();
                    set.name = name;
                    set.value = value;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/AddOverriddenSettingToDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return null;
            }

            return set;
        }

        /// <summary>
        /// Clears the overridden-settings table, after which GetSettingsFromOverriden returns null.
        /// </summary>
        public int DeleteAllOverriddenSettingsFromDB()
        {
            int count = 0;
            try
            {
                foreach (DB_overriddenSettings set in _context.DB_overriddenSettings)
                {
                    _context.DeleteObject(set);
                    count++;
                }
                _context.SaveChanges();
            }
            catch (Exception ex)
            {
                Foundation.logger.AddLine(Foundation.logger.MessageType.Info, "Exception in dbAccess/DeleteAllOverriddenSettingsFromDB: " + ex.Message + "\\n\\r" + ex.StackTrace);
                return count;
            }
            return count;
        }

    }
}
