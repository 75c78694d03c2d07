using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Linq;
using VelmeMex.TSystem.Collections;
using System;
using VelmeMex.Applications.WindowsForms.Utilities;
using Microsoft.Win32;
using VelmeMex.Applications;

namespace VelmeMex.Tests {
    [TestClass]
    public class WhatsNewTests {
        [ClassInitialize]
        public static void Initialize(TestContext tc) {
            TestBed.Initialize(tc);
        }

        /// <summary>
        /// Has no assertions. It builds allText, a numbered list of update and what's-new scenarios
        /// for manual testing, to be read in the debugger.
        /// </summary>
        [TestMethod]
        public void GetAllCombinations() {
            //		Κατά το άνοιγμα του προγράμματος,Κλικ μέσα από τη φόρμα ελέγχου για νεότερη έκδοση
            //	Η εγκατεστημένη έκδοση είναι η ίδια με το προηγούμενο τρέξιμο,Η εγκατεστημένη έκδοση είναι μικρότερη από το προηγούμενο τρέξιμο,Η εγκατεστημένη έκδοση είναι μεγαλύτερη από το προηγούμενο τρέξιμο
            //	Υπάρχει νεότερη έκδοση από την εγκατεστημένη,Δεν υπάρχει νεότερη έκδοση από την εγκατεστημένη	

            var all1 = "Κατά το άνοιγμα του προγράμματος,Κλικ μέσα από τη φόρμα ελέγχου για νεότερη έκδοση".Split(',');
            // Each scenario list is split on commas, so an entry must never contain a comma.
            var all2 = "Η εγκατεστημένη έκδοση είναι η ίδια με το προηγούμενο τρέξιμο,Η εγκατεστημένη έκδοση είναι μικρότερη από το προηγούμενο τρέξιμο,Η εγκατεστημένη έκδοση είναι μεγαλύτερη από το προηγούμενο τρέξιμο"
                .Split(',');
            var all3 = "Υπάρχει νεότερη έκδοση από την εγκατεστημένη,Δεν υπάρχει νεότερη έκδοση από την εγκατεστημένη"
                .Split(',');

            // One entry per way of picking a single value from each list, joined with ", ". For
            // example, 2 × 3 × 2 gives 12 lines.
            var all = Utils.GetAllCombinations(all1, all2, all3).Select(i => string.Join(", ", i)).ToList();
            // Numbering starts at 1, as in "1. …".
            all = all.Select((s, i) => string.Format("{0}. {1}", i + 1, s)).ToList();
            string allText = string.Join(Environment.NewLine, all);
        }

        private void SetLastInstalledVersion() {
        }
    }
}
