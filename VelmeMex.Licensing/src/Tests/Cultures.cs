/*
 * Checks that lowercasing "I" depends on culture: Turkish gives a letter other than "i", while the
 * invariant culture gives plain "i". Culture-neutral casing is needed wherever such text is
 * compared.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System.Globalization;

namespace VelmeMex.Licensing.Tests;

[TestClass]
public class Cultures
{
    // https://stackoverflow.com/questions/179546/turkish-i-and-the-culture-specific-ascii-lowercase

    [TestMethod]
    public void Turkish_I_ToLower()
    {
        var t = CultureInfo.GetCultureInfo( "tr-Tr" );
        var n = CultureInfo.InvariantCulture;
        string u = "I";
        string i = "i";

        Assert.AreNotEqual( i, "I".ToLower( t ) ); // Turkish uses “lowercase dotless i”
        Assert.AreEqual( i, "I".ToLower( n ) ); // Invariant uses regular lowercase i
    }
}
