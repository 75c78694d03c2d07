/*
 * Wraps an Infragistics UltraGrid for tests so it can be read as text and its row count and row
 * contents can be asserted. It also defines two exceptions that report a ToolStripItem as disabled
 * or not found by name. The grid is reached through the base tester's Control cast to UltraGrid,
 * so each helper reads the grid's state at the moment it is called.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinToolbars;
using VelmeMex.TSystem.Text;
using VelmeMex.WindowsForms.Infragistics;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace VelmeMex.Tests {
    public class ToolStripItemDisabledException : Exception {
        public ToolStripItemDisabledException(string name)
            : base("The ToolStripItem " + name + " is disabled") { }
    }

    public class ToolStripItemNotFoundException : Exception {
        public ToolStripItemNotFoundException(string name) : base("ToolStripItem with name " + name + " not found") { }
    }

    public class UltraGridTester : ControlTester {
        public UltraGridTester(UltraGrid grid) : base(grid) {
        }

        public string GetTextualRepresentation(bool includeHeaders = true, string columnDelimeter = " | ",
            string rowDelimeter = "\r\n") {
            return GridControl.GetTextualRepresentation(includeHeaders, columnDelimeter, rowDelimeter);
        }

        public string[] GetRowsAsTextLines(bool includeHeaders = true, string columnDelimeter = " | ") {
            return GridControl.GetRowsAsTextLines(includeHeaders, columnDelimeter);
        }

        public void AssertRowCount(int expectedRowCount) {
            Assert.AreEqual(expectedRowCount, GridControl.Rows.Count);
        }

        /// <summary>
        /// A call with no arguments binds to this overload, not to the one with defaults, because
        /// C# prefers the candidate that needs no default arguments.
        /// </summary>
        public string GetTextualRepresentation() {
            return GridControl.Stringify();
        }
        
        /// <summary>
        /// Uses the default headers and " | " delimiter, so the expected strings must include
        /// whatever header line GetRowsAsTextLines produces. Counts are compared first so a length
        /// mismatch fails before indexing.
        /// </summary>
        public void AssertContents(params string[] expectedContents) {
            var rows = GetRowsAsTextLines();
            Assert.AreEqual( expectedContents.Length, rows.Length);
            for(int i=0;i<rows.Length;i++)
                Assert.AreEqual(expectedContents[i], rows[i]);
        }

        public UltraGrid GridControl {
            // The as cast gives null when the wrapped control is not an UltraGrid.
            get { return (Control as UltraGrid); }
        }
    }
}
