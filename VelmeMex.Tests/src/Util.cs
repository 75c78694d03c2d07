/*
 * Static test helpers. They cover random Greek full names, process bitness, tolerance comparisons
 * of doubles and decimals, RGB colour comparison and a string equality check that logs a diff.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VelmeMex.TSystem;
using VelmeMex.TSystem.Collections;
using Infragistics.Win.UltraWinToolbars;
using VelmeMex.TSystem.Text;

namespace VelmeMex.Tests {
    public static class Util {

        static string[] FirstNamesGr = {"Νίκος", "Γιάννης", "Κώστας", "Σπύρος", "Αλέξανδρος",
										"Βασίλης", "Κωνσταντίνος", "Βαγγέλης", "Γρηγόρης", "Χρήστος",
										"Στέλιος", "Ιωσήφ", "Δανιήλ", "Ιεζεκιήλ" };

        static string[] LastNamesGr = {"Αντωνίου", "Γεωργίου", "Παπαδόπουλος", "Μεντούνης", "Σιώκος", 
										 "Τζίκας", "Ντόβας", "Καζάκος", "Μηλιαρέσης", "Μπακογιάννης",
										 "Τριανταφύλλου", "Αυγερινός", "Ζαβός", "Μελετίου" };


        /// <summary>
        /// Each name is "last first", picked independently from 14 last and 14 first names, so 196
        /// pairs exist and repeats are possible. A count of zero or less returns an empty list.
        /// </summary>
        public static List<string> GetRandomNames(int count) {
            List<string> names = new List<string>();

            Random r = new Random();

            for(int i =0; i<count; i++) {
                string firstName = FirstNamesGr[r.Next(FirstNamesGr.Length)];
                string lastName = LastNamesGr[r.Next(LastNamesGr.Length)];
                
                names.Add(lastName + " " + firstName);
            }

            return names;
        }

        /// <summary>
        /// IntPtr.Size of 4 gives 32 and 8 gives 64; any other size returns -1.
        /// </summary>
        public static int GetArchitectureBits() {
            if( IntPtr.Size == 4 )
                return 32;
            else if( IntPtr.Size == 8)
                return 64;

            return -1;
        }

		
		/// <summary>
		/// The comparison is strictly less-than. For example, with threshold 0.5, the values 1 and
		/// 1.5 differ by exactly 0.5, so they count as not equal.
		/// </summary>
		static public void AssertDoublesAreNotEqual(double a, double b, double threshold = 0.001) {
			Assert.IsFalse( System.Math.Abs(a - b) < threshold );
		}

		static public void AssertDoublesAreEqual(double expectedValue, double actualValue, double threshold = 0.001) {
			Assert.IsTrue( System.Math.Abs(expectedValue - actualValue) < threshold );
		}
		static public void AssertDecimalsAreEqual(decimal a, decimal b, decimal threshold = 0.001m) {
			Assert.IsTrue(System.Math.Abs(a - b) < threshold);
		}

		/// <summary>
		/// Alpha is skipped by default, so Color.FromArgb(0, 255, 0, 0) matches Color.Red.
		/// </summary>
		static public void AssertColorsAreEqual(Color a, Color b, bool checkAlpha = false) {
			Assert.AreEqual(a.R, b.R);
			Assert.AreEqual(a.G, b.G);
			Assert.AreEqual(a.B, b.B);
			if(checkAlpha)
				Assert.AreEqual(a.A, b.A); 
		}

	 	/// <summary>
	 	/// Throws a plain Exception, not an assertion failure. The diff description goes only to
	 	/// Debug output.
	 	/// </summary>
	 	static public void AssertStringsAreEqualWithLog(string a, string b)
		{
			if (a != b) {
				var stringDiff = a.DiffWith(b);
				Debug.WriteLine(stringDiff.Description);
				throw new Exception("Strings not equal");
			}
		}

	}
}
