/*
 * Checks that the application survives corrupt settings files. Every registered settings file is
 * overwritten with invalid text and its load action is run. Then all the files are corrupted again
 * and the test bed is rebuilt so start-up reads them.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.Applications;
using VelmeMex.Applications.MainForms;
using VelmeMex.Serialization;
using VelmeMex.SourceCode;
using VelmeMex.TSystem;
using VelmeMex.TSystem.IO;
using System.IO;
using File = System.IO.File;
using System.Linq;

namespace VelmeMex.Tests {
    [TestClass]
    public class SettingsFilesTests {

        [ClassInitialize]
        public static void Initialize(TestContext tc) {
            TestBed.Initialize(tc);
        }

        /// <summary>
        /// test that the app starts even if the settings files are corrupt
        /// </summary>
        [TestMethod]
        public void ApplicationShouldStartEvenIfAllSettingsFilesAreCorrupt() {
            var x = FormsApplication.Current.GetAllSettingsFilesAndLoadActions().ToList();

            x.ForEach(s => {
                // The directory is created first so WriteAllText does not throw on a fresh
                // machine.
                var path = Path.GetDirectoryName(s.Filename);
                if (!Directory.Exists(path))
                    Directory.CreateDirectory(path);

                File.WriteAllText(s.Filename, "garbage");

                s.LoadAction();
            });

            // This runs after every load action has finished, so any file a load action rewrote is
            // corrupt again when the restart reads it.
            x.ForEach(s => File.WriteAllText(s.Filename, "garbage"));

            // Current is cleared before Initialize so start-up runs again against the corrupted
            // files.
            TestBed.Current = null;

            TestBed.Initialize(TestBed.GetTestContext(), false);
        }

    }
}
