using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.Licensing;

namespace VelmeMex.Applications.WindowsForms.Utilities.Tests
{
    /// <summary>
    /// The program these tests run under: only what the update check reads (name, version,
    /// language, folders).
    /// </summary>
    internal class UpdatesCheckerTestApplication : Application
    {
        public UpdatesCheckerTestApplication() : base(0, "UpdatesCheckerTests", "UpdatesCheckerTests") { }
        public override string ProductUrl => "";
        public override string MyDocumentsProjectsSubfolder => "UpdatesCheckerTests";
        public override Version ProjectSchemaVersion => new Version(1, 0);
        public override string ProjectTemplateFile => "";
        public override string Icon => "";
        public override List<string> FileExtensions => new List<string> { ".test" };
        public override Version Version => new Version(1, 2, 3, 4);
        public override Dictionary<string, string> GetAppSpecificTypeNameReplacements() => null;
    }

    [TestClass]
    public class UpdatesCheckerTests
    {
        [ClassInitialize]
        public static void Initialize(TestContext tc)
        {
            var app = new UpdatesCheckerTestApplication();
            Application.SetInstance(app);
            app.Initialize();
            License.InitMock("English", app.Name, "Pro");
        }

        /// <summary>
        /// L5: the update server cannot be reached from here. The check ends without a response and
        /// without a dialog, and still stamps today's date, so the next scheduled check is two weeks
        /// away.
        /// </summary>
        [TestMethod, Timeout(120000)]
        public void CheckForUpdates_ServerUnreachable_NoResponseAndCheckPostponed()
        {
            string folder = LocalDisk.AppDataApplicationFolder(Application.Current.Name);
            Directory.CreateDirectory(folder);
            string stamp = Path.Combine(folder, "lastcheckforupdates");
            File.WriteAllText(stamp, "2000-1-1");
            var checker = new UpdatesChecker();
            Assert.IsTrue(checker.ScheduledCheckPending());

            CheckForNewVersionResponse response = checker.CheckForUpdates(false);

            Assert.IsNull(response);
            Assert.AreEqual(DateTime.Now.ToString("yyyy-MM-dd"), File.ReadAllText(stamp));
            Assert.IsFalse(checker.ScheduledCheckPending());
        }
    }
}
