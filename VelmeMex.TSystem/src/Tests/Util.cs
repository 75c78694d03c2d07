/*
 * Tests the string helpers, Util.Swap and the Table constructor with fixed inputs and exact
 * expected outputs. DiffWith is expected to report whether two strings match and, when they don't,
 * where the first difference lies and a printable description of it. ExtractIntegers and SplitBy
 * are checked on short codes of the kind found in product names and CSV rows. GuineaPig supplies
 * the sample objects for the Swap and Table tests.
 */
using VelmeMex.TSystem.Text;
using System.Linq;
using VelmeMex.TSystem;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Assert = Microsoft.VisualStudio.TestTools.UnitTesting.Assert;
using System.Collections.Generic;

namespace VelmeMex.TSystem.Tests
{
    [TestClass]
    public class Util
    {
        [TestMethod]
        public void StringDifferencesEqual()
        {
            string a = "This is a nice string";
            string b = "This is a nice string";


            var diff = a.DiffWith(b);

            Assert.IsTrue(diff.AreEqual);
            // When the strings are equal, every difference field is null rather than zero or
            // empty.
            Assert.IsNull(diff.Description);
            Assert.IsNull(diff.ColumnIndexDiff);
            Assert.IsNull(diff.LineIndexDiff);

        }

        [TestMethod]
        public void StringDifferences()
        {
            string a = "This is a nice string";
            string b = "This is not a nice string";


            var diff = a.DiffWith(b);

            Assert.IsFalse(diff.AreEqual);
            var expectedMessage = @"Difference found at line 1, column 8
This is a nice string
This is not a nice string
        ^";
            Assert.AreEqual(expectedMessage, diff.Description);
            Assert.AreEqual(0, diff.LineIndexDiff);
            Assert.AreEqual(8, diff.ColumnIndexDiff);



        }

        [TestMethod]
        public void StringDifferencesMultiLine()
        {
            string a =
@"Jonathan Michael Batiste (born November 11, 1986)[2] is an American musician, 
bandleader, and television personality.[3] He has recorded and performed with artists in various genres of music 
(Stevie Wonder, Prince, Willie Nelson, Lenny Kravitz, Ed Sheeran, Roy Hargrove, and Mavis Staples), 
released his own recordings, and performed in more than 40 countries. ";


            string b =
@"Jonathan Michael Batiste (born November 11, 1986)[2] is an American musician, 
bandleader, and television personality.[3] He has recorded and performed with artists in various genres of music 
(Stevie Wonder, Prince, Willie Nelson, Lenny Kravitz, Ed Sheeran, Roy Hargrove, and Mavis Staples), 
released his own recordings, and performed in more than 39 countries. ";

            var diff = a.DiffWith(b);

            Assert.IsFalse(diff.AreEqual);
            Assert.AreEqual(3, diff.LineIndexDiff);
            Assert.AreEqual(56, diff.ColumnIndexDiff);
            var expectedMessage = @"Difference found at line 4, column 56
released his own recordings, and performed in more than 40 countries. 
released his own recordings, and performed in more than 39 countries. 
                                                        ^";
            Assert.AreEqual(expectedMessage, diff.Description);


        }

        [TestMethod]
        public void StringDifferencesExtraLine()
        {
            // The first line matches completely; the extra line alone is enough to make the
            // strings differ, at line index 1.
            var diff = "first line".DiffWith("first line" + System.Environment.NewLine + "second line");

            Assert.IsFalse(diff.AreEqual);
            Assert.AreEqual(1, diff.LineIndexDiff);
        }

        [TestMethod]
        public void SplitByKeepsQuotedFieldWithoutSeparator()
        {
            // A quoted field holding no separator is a whole field, so the fields after it keep
            // their places.
            Assert.IsTrue("1,\"TROX AH\",AH-0".SplitBy(',').SequenceEqual(new[] { "1", "\"TROX AH\"", "AH-0" }));
        }

        [TestMethod]
        public void StringIntegerExtraction()
        {
            // Only runs of digits count: leading zeros are dropped ("001" gives 1), a hyphen is
            // not a minus sign ("TLT-1" gives 1), and a comma or dot ends one number and starts
            // the next ("004,5" gives 4 and 5).
            Assert.IsTrue("BF-001 φωτιστικό 1200x300".ExtractIntegers().SequenceEqual(new int[]{1, 1200, 300}));
            Assert.IsTrue("TLT-1".ExtractIntegers().SequenceEqual(new int[]{1}));
            Assert.IsTrue("TLT-004".ExtractIntegers().SequenceEqual(new int[]{4}));
            Assert.IsTrue("004,5 kai 5.6".ExtractIntegers().SequenceEqual(new[] { 4, 5, 5, 6 }));
        }

        [TestMethod]
        public void SwapTests()
        {
            GuineaPig a = new GuineaPig() {Name = "Bob" , Color = "Pink"};
            GuineaPig b = new GuineaPig() {Name = "James", Color = "Blue"};


            // Swap exchanges the references, so after the call each variable points to the object
            // the other one held.
            VelmeMex.TSystem.Util.Swap(ref a, ref b);

            Assert.AreEqual("Bob", b.Name);
            Assert.AreEqual("Pink", b.Color);

            Assert.AreEqual("James", a.Name);
            Assert.AreEqual("Blue", a.Color);

        }

        [TestMethod]
        public void TableTest()
        {
            var a = new GuineaPig() {Name = "Bob" , Color = "Pink", Height = 1.2};
            var b = new GuineaPig() {Name = "James", Color = "Blue", Height = 12D};
            var c = new GuineaPig() {Name = "Nick", Color = "Green", Height = 5.432D};

            var guinea_pigs = new List<GuineaPig>() {a, b, c};

            // Nothing is asserted, so the test passes as long as building the table over these
            // three objects and the named columns does not throw.
            var table = new Table<GuineaPig>(guinea_pigs, "Name","Color","Height");
        }
    }

    class GuineaPig
    {
        public string Name { get; set; }
        public string Color { get; set; }
        public double Height { get; set; }
    }
}
