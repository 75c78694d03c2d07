/*
 * Tests for the update checker. An ignored test backdates the stored last-check date and expects a
 * scheduled check to be pending. The other test builds every combination of three two-valued
 * scenario conditions as numbered text lines.
 */
using System;
using System.IO;
using System.Linq;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.Applications.WindowsForms.Utilities;
using Microsoft.Win32;
using VelmeMex.Applications;
using VelmeMex.TSystem.Collections;

namespace VelmeMex.Tests {
    [TestClass]
    public class UpdateChecker {

        [ClassInitialize]
        public static void Initialize(TestContext tc) {
            TestBed.Initialize(tc);
        }

        private void SetLastCheckForUpdates() {
            // The file sits in the application's app-data folder, and a date of 2000-1-1 puts the
            // last check far in the past.
            string path = Path.Combine(LocalDisk.AppDataApplicationFolder(Application.Current.Name), "lastcheckforupdates");
            File.WriteAllText(path, "2000-1-1");
        }

        [TestMethod]
        [Ignore]
        public void SupportExpired_NewerVersionAvailable_ScheduledCheck() {
            SetLastCheckForUpdates();

            var U = new UpdatesChecker();
            Assert.IsTrue(U.ScheduledCheckPending());
        }

        [TestMethod]
        public void GetAllCombinations() {
            var all1 = "Το συμβόλαιο έχει λήξει,Το συμβόλαιο δεν έχει λήξει".Split(',');
            var all2 = "Υπάρχει νεότερη έκδοση,Δεν υπάρχει νεότερη έκδοση".Split(',');
            var all3 = "Ο έλεγχος για νεότερη έκδοση γίνεται αυτόματα (πέρασαν δύο εβδομάδες),Ο έλεγχος για νεότερη έκδοση γίνεται χειροκινήτα".Split(',');

            // Two options in each of three lists give 2×2×2 = 8 combinations, and each one is
            // joined with ", ".
            var all = Utils.GetAllCombinations(all1, all2, all3).Select(i => string.Join(", ", i)).ToList();
            // Numbering starts at 1, so the first line reads "1. " followed by the joined
            // conditions.
            all = all.Select((s, i) => string.Format("{0}. {1}", i + 1, s)).ToList();
            string allText = string.Join(Environment.NewLine, all);
        }
    }
}
