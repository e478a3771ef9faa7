/*
 * Tests the dbAccess data layer against a throwaway SQLite file. One fixture-wide instance builds
 * the schema once and does every write. A fresh second instance per test reads the results back on
 * its own connection, so assertions check what reached the file. All tests share the one database,
 * so each test deletes the rows it adds; that keeps checks such as Single() valid in any test
 * order. Scalar runs raw SQL on the writer's connection for checks that bypass the data layer.
 */
using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using NUnit.Framework;

namespace DbData.Tests
{
    [TestFixture]
    public class DbAccessTests
    {
        /// <summary>
        /// Temp file path unique to this fixture run; the file is deleted in DeleteDatabase.
        /// </summary>
        private string _path;
        private dbInfo _info;
        /// <summary>
        /// Writer instance, created once for the fixture; its ProviderConnection also serves
        /// Scalar.
        /// </summary>
        private dbAccess _db;

        [OneTimeSetUp]
        public void CreateDatabase()
        {
            // The "N" format gives 32 hex digits with no hyphens, so two runs never collide on one
            // file name.
            _path = Path.Combine(Path.GetTempPath(), "dbdata" + Guid.NewGuid().ToString("N") + ".db3");
            // DataSource points at the temp file; both instances are opened from this same info
            // object.
            _info = new dbSqliteInfo { DatabaseName = "modelTraderPlugin.db3", DataSource = _path };
            _db = dbAccess.GetInstance(_info);
            // Schema must exist before any test runs. The test assembly is passed so the Program
            // type can be used to locate the alter script.
            _info.AlterTables(typeof(Program).Assembly, _db.ProviderConnection);
        }

        [OneTimeTearDown]
        public void DeleteDatabase()
        {
            // Closing first releases the connection's hold on the file before it is deleted.
            _db.CloseDbContext();
            File.Delete(_path);
        }

        /// <summary>
        /// A second instance on a connection of its own, so what it reads is what the file holds.
        /// </summary>
        private dbAccess _file;

        [SetUp]
        public void OpenFile()
        {
            // Opened anew for each test so nothing read or cached in one test carries into the
            // next.
            _file = dbAccess.GetNewInstance(_info);
        }

        [TearDown]
        public void CloseFile()
        {
            // Pairs with OpenFile so each test's reader connection is released.
            _file.CloseDbContext();
        }

        /// <summary>
        /// ExecuteScalar returns count(*) from SQLite as a boxed Int64, so it is unboxed to long;
        /// unboxing to int would throw.
        /// </summary>
        private long Scalar(string sql)
        {
            // Requires the provider connection to be an SQLiteConnection; the cast throws
            // otherwise.
            using (var command = new SQLiteCommand(sql, (SQLiteConnection)_db.ProviderConnection))
                return (long)command.ExecuteScalar();
        }

        [Test]
        public void AlterTablesCreatesTheSchemaAndRunsEachStatementOnce()
        {
            // In LIKE an underscore matches any single character, so the escape makes it literal
            // and only names starting with DB_ are counted; 13 tables are expected.
            Assert.That(Scalar("select count(*) from sqlite_master where type = 'table' and name like 'DB\\_%' escape '\\'"), Is.EqualTo(13));
            // The 12 recorded statements must be the same before and after the second AlterTables
            // call, showing a rerun adds no entries.
            Assert.That(Scalar("select count(*) from DB_executedStatements"), Is.EqualTo(12));

            _info.AlterTables(typeof(Program).Assembly, _db.ProviderConnection);

            Assert.That(Scalar("select count(*) from DB_executedStatements"), Is.EqualTo(12));
        }

        [Test]
        public void SettingsAreAddedOverwrittenAndDeleted()
        {
            _db.AddSettingsToDB("Language", "en");
            // The second add for the same name must overwrite, leaving one row, so Single() finds
            // "de".
            _db.AddSettingsToDB("Language", "de");
            Assert.That(_file.GetSetting("Language").Single().value, Is.EqualTo("de"));
            // A name with no row yields the supplied default.
            Assert.That(dbAccess.GetSettingFromDB("Missing", "default"), Is.EqualTo("default"));

            _db.AddOverriddenSettingToDB("Language", "fr");
            // Overridden settings are kept apart from plain settings, and again the later value
            // replaces the earlier one.
            _db.AddOverriddenSettingToDB("Language", "it");
            Assert.That(_file.GetSettingsFromOverriden().Select(s => s.name + "=" + s.value), Is.EqualTo(new[] { "Language=it" }));

            // Each delete returns a row count of 1, confirming the overwrites left one row in each
            // table.
            Assert.That(_db.DeleteSettingsFromDB(), Is.EqualTo(1));
            Assert.That(_db.DeleteAllOverriddenSettingsFromDB(), Is.EqualTo(1));
            Assert.That(dbAccess.SettingExistsInDB("Language"), Is.False);
            // The reader returns null, not an empty sequence, when nothing matches; the later
            // asserts rely on the same rule.
            Assert.That(_file.GetSettingsFromOverriden(), Is.Null);
        }

        [Test]
        public void LayoutRoundTripsWithCurrenciesChartsAndAlignment()
        {
            DB_Layouts layout = _db.AddLayoutByNameToDB("Trading");
            DB_currencies currency = _db.AddCurrencyToDB("EUR/USD");
            _db.AddLayout2CurrenciesToDB(currency.id, layout.id);
            var chart = new DB_charts { name = "EUR/USD", layoutid = layout.id, interval = 5, type = 1, zoomLevel = 2,
                                        templateid = _db.AddTemplateToDB("", "template text").id };
            _db.DbContext.AddToDB_charts(chart);
            // SaveChanges runs before chart.id is passed on, so the id holds the stored key that
            // the reader compares against.
            _db.DbContext.SaveChanges();
            // Stores the active chart and currency on the layout; they are read back as
            // activeChartId and activeCurr.
            _db.SaveLayoutToDB(layout.id, "Trading", chart.id, "EUR/USD");
            _db.AddLayout2ChartAlignmentToDB(3, layout.id);

            DB_Layouts loaded = _file.GetLayoutsByNameFromDB("Trading").Single();
            Assert.That(new object[] { loaded.id, loaded.activeChartId, loaded.activeCurr }, Is.EqualTo(new object[] { layout.id, chart.id, "EUR/USD" }));
            int currid = _file.GetLayout2CurrenciesFromDB(layout.id).Single().currid;
            Assert.That(_file.GetCurrencyByIdFromDB(currid).Single().name, Is.EqualTo("EUR/USD"));
            DB_charts loadedChart = _file.GetChartsByLayoutIdFromDB(layout.id).Single();
            // arrowtype is never set on the chart, so it must come back as null.
            Assert.That(new object[] { loadedChart.name, loadedChart.interval, loadedChart.type, loadedChart.zoomLevel, loadedChart.arrowtype },
                        Is.EqualTo(new object[] { "EUR/USD", 5, 1, 2, null }));
            Assert.That(_file.GetTemplatesByIdFromDB(loadedChart.templateid.Value).Single().description, Is.EqualTo("template text"));
            Assert.That(_file.GetLayout2ChartAlignFromDB(layout.id).Single().chartAlignment, Is.EqualTo(3));

            // A sum of 4 means each of the four deletes removed exactly one row; the link rows are
            // removed before the layout itself.
            Assert.That(_db.DeleteLayout2CurrenciesFromDB(layout.id) + _db.DeleteChartsByLayoutIdFromDB(layout.id)
                        + _db.DeleteLayout2ChartAlignmentFromDB(layout.id) + _db.DeleteLayoutFromDB(layout.id), Is.EqualTo(4));
            Assert.That(_file.GetLayoutsByIdFromDB(layout.id), Is.Null);
            Assert.That(_file.GetChartsByLayoutIdFromDB(layout.id), Is.Null);
        }

        [Test]
        public void ChartIntervalsKeepNoDuplicate()
        {
            // A new interval returns 1.
            Assert.That(_db.AddChartInterval(15, (int)TimeInterval.Minute, false), Is.EqualTo(1));
            // The same interval and time type return -1 even with a different isdefault flag. The
            // next assert confirms that the first row, with isdefault false, is the only one kept.
            Assert.That(_db.AddChartInterval(15, (int)TimeInterval.Minute, true), Is.EqualTo(-1));
            Assert.That(_file.GetChartIntervals().Count(i => i.interval == 15 && i.timetype == 1 && !i.isdefault), Is.EqualTo(1));
            Assert.That(_db.DeleteChartInterval(15, (int)TimeInterval.Minute), Is.EqualTo(1));
        }

        [Test]
        public void TemplatesAndAlertsAreAddedListedAndDeleted()
        {
            _db.AddTemplateToDB("Scalping", "studies");
            _db.AddAlertToDB("alert1", ">", 1.2345, "Buy", "EUR/USD", 1, 0);
            // Reads straight through the reader's context rather than through a dbAccess getter.
            Assert.That(_file.DbContext.DB_templates.Single(t => t.name == "Scalping").description, Is.EqualTo("studies"));
            // Single() holds only because every other test leaves the alerts table empty.
            DB_alerts alert = _file.DbContext.DB_alerts.Single();
            Assert.That(new object[] { alert.alertname, alert.op, alert.value, alert.buysell, alert.currency, alert.soundenabled, alert.enabled },
                        Is.EqualTo(new object[] { "alert1", ">", 1.2345, "Buy", "EUR/USD", 1, 0 }));

            Assert.That(_db.DeleteTemplatesByNameFromDB("Scalping"), Is.EqualTo(1));
            Assert.That(_db.DeleteAllAlertsFromDB(), Is.EqualTo(1));
            Assert.That(_file.DbContext.DB_templates.Any(t => t.name == "Scalping"), Is.False);
            Assert.That(_file.GetAllAlertsFromDB(), Is.Null);
        }

        [Test]
        public void RecentlyUsedStudiesKeepTheirOrderByTime()
        {
            // Fixed start time; the three studies are stamped at offsets of 0, 1 and 2 seconds.
            DateTime start = new DateTime(2024, 5, 6, 7, 8, 9);
            _db.AddRecentlyUsedTAToDB("RSI", start);
            _db.AddRecentlyUsedTAToDB("MACD", start.AddSeconds(1));
            _db.AddRecentlyUsedTAToDB("Bollinger", start.AddSeconds(2));
            // Each expected string pairs a name with its seconds after start, so both the stored
            // times and the row order are checked.
            Assert.That(_file.DbContext.DB_recentlyUsedTA.Select(r => r.drawingname + " " + (r.lastused - start).TotalSeconds),
                        Is.EqualTo(new[] { "RSI 0", "MACD 1", "Bollinger 2" }));
            // All three rows are removed, leaving the table empty for other tests.
            Assert.That(_db.DeleteAllRecentlyUsedTAFromDB(), Is.EqualTo(3));
        }
    }
}
