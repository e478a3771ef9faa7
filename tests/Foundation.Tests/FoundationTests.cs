/*
 * Tests Foundation pieces one at a time: argument parsing, stack definitions from the built-in
 * loader and from an encrypted file, the auto-protect save-string round trip, file manager result
 * codes, and logging to a redirected file. Each test creates its own temp file or directory and
 * removes it. The logger test points the static logger's file paths into a temp directory before
 * starting it.
 */
using System.IO;
using System.Linq;
using Foundation;
using Foundation.AutoProtectOrders;
using NUnit.Framework;

namespace Foundation.Tests
{
    public class FoundationTests
    {
        [Test]
        public void ArgumentsAreWithheldWithoutTheConfigurationPassword()
        {
            // The configurationPassword given does not unlock the other arguments, so every listed
            // option must read back as null.
            var arguments = new ArgumentDictionary(new[] { "updateServerUrl=http://127.0.0.1/", "debugMode=true", "demoMode=true", "port=12", "configurationPassword=guess" });

            Assert.IsNull(arguments.UpdateServerUrl);
            Assert.IsNull(arguments.DebugMode);
            Assert.IsNull(arguments.DemoMode);
            Assert.IsNull(arguments.GetIntArgument("port"));
        }

        [Test]
        public void StackListFiltersByNameAndLocationAndDefaultsToTheFirst()
        {
            var configuration = new StackConfiguration(new DefaultStackDefinitionLoader());

            // Each name or location filter is expected to match three definitions.
            Assert.AreEqual(3, configuration.GetAvailableStacksByName(DefaultStackDefinitionLoader.BETA).Count());
            Assert.AreEqual(3, configuration.GetAvailableStacksByLocation(DefaultStackDefinitionLoader.EUROPE).Count());
            Assert.AreEqual(DefaultStackDefinitionLoader.DEMO_FIX_URL_TOK, configuration.GetStackByNameAndLocation(DefaultStackDefinitionLoader.DEMO, DefaultStackDefinitionLoader.ASIA).FixAddress);
            // A name with no definition yields null rather than throwing.
            Assert.IsNull(configuration.GetStackByNameAndLocation("QA1", DefaultStackDefinitionLoader.ASIA));
            // The default server is expected to be the Live stack in Americas.
            Assert.AreEqual(DefaultStackDefinitionLoader.LIVE, configuration.GetDefaultServer().Name);
            Assert.AreEqual(DefaultStackDefinitionLoader.AMERICAS, configuration.GetDefaultServer().Location);
        }

        [Test]
        public void StackListIsReadFromTheEncryptedStackFile()
        {
            var path = Path.GetTempFileName();
            var xml = "<stacks><stack><name>Local</name><location>Europe</location><marginUrl>http://127.0.0.1:8080/webservice/request</marginUrl>" +
                      "<fixAddress>127.0.0.1</fixAddress><fixPort>9876</fixPort><fixSSL>false</fixSSL></stack></stacks>";
            // The file is encrypted with the logger's AES key and vector, which
            // StackConfiguration(path) must use to read it back.
            File.WriteAllText(path, new AESEncrypter(logger.AesKey, logger.AesVector).Encrypt(xml));

            var stack = new StackConfiguration(path).GetDefaultServer();

            // AreEqual compares a freshly built StackDefinition, so this passes only if
            // StackDefinition defines equality by its field values.
            Assert.AreEqual(new StackConfiguration.StackDefinition("Local", "Europe", "http://127.0.0.1:8080/webservice/request", "127.0.0.1", 9876, false), stack);
            File.Delete(path);
        }

        [Test]
        public void AutoProtectConfigSurvivesItsSaveString()
        {
            var manager = new AutoProtectionConfigManager(new System.Collections.Generic.Dictionary<string, AutoProtectionConfig>());
            // TP 25 and SL 15 pips, slippage 3; the last false shows up as IsMaxSlippageEnabled
            // being false.
            var config = new AutoProtectionConfig("EUR/USD", 25, 15, TriggerSide.BID, 3, manager.IsTakeProfitEnabledGetter, manager.IsStopLossEnabledGetter, false);

            var loaded = AutoProtectionConfig.CreateFromSaveString(config.GenerateSaveString(), manager.IsTakeProfitEnabledGetter, manager.IsStopLossEnabledGetter);
            // This is set after loading, yet loaded.IsStopLossEnabled reads true: the loaded
            // config reads the manager's getter on each access rather than keeping a value.
            manager.IsStopLossEnabled = true;

            Assert.AreEqual("EUR/USD", loaded.InstrumentId);
            Assert.AreEqual(25, loaded.TakeProfitPips);
            Assert.AreEqual(15, loaded.StopLossPips);
            Assert.AreEqual(TriggerSide.BID, loaded.TriggerSide);
            Assert.AreEqual(3, loaded.MaxSlippage);
            Assert.IsFalse(loaded.IsMaxSlippageEnabled);
            Assert.IsTrue(loaded.IsStopLossEnabled);
            Assert.IsFalse(loaded.IsTakeProfitEnabled);
        }

        [Test]
        public void FileManagerReportsMissingAndPresentFiles()
        {
            var fileManager = new WindowsFileManager();
            var path = Path.GetTempFileName();
            File.WriteAllText(path, "last");
            string text;

            Assert.AreEqual(FileOperationResult.Success, fileManager.ReadAllText(path, out text));
            Assert.AreEqual("last", text);
            File.Delete(path);
            // After deletion the result is NotFound and the out text is null.
            Assert.AreEqual(FileOperationResult.NotFound, fileManager.ReadAllText(path, out text));
            Assert.IsNull(text);
        }

        [Test]
        public void LoggerWritesALineToTheApplicationLog()
        {
            var directory = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Directory.CreateDirectory(directory);
            // The static log paths are redirected before Init so the test writes only into its own
            // temp directory.
            logger.applicationLogFile = Path.Combine(directory, "application.log");
            logger.activityLogFile = Path.Combine(directory, "applicationActivity.log");
            logger.auditLogFile = Path.Combine(directory, "audit.log");
            logger.Init("Application", "Web service", "Server", "User");
            logger.Startlogging();

            logger.AddLine(logger.MessageType.Info, "connected");

            // Reads up to 10000 bytes counted back from the end of the application log.
            var written = logger.GetApplicationData(0, 10000, SeekOrigin.End);
            logger.StopLogging();
            // The line ends with a delimiter, the message type, a delimiter, the message and the
            // line delimiter.
            StringAssert.EndsWith(logger.FieldDelimmiter + "Info" + logger.FieldDelimmiter + "connected" + logger.LineDelimmiter, written);
            // Equality with the whole file shows that the read returned the entire log.
            Assert.AreEqual(written, File.ReadAllText(logger.applicationLogFile));
            Directory.Delete(directory, true);
        }
    }
}
