/*
 * Runs License.Initialize against test license files on disk, then checks the status, title bar
 * text, fields, restrictions and commands exposed through the static License.Instance and
 * License.AvailableCommands. Each test first deletes any files for the test app name. Most then
 * write a license with Testing.CreateTestLicense, some tamper with that file, and all initialize
 * with a fixed prompt answer. Because the state read afterwards is static, every assertion depends
 * on the Initialize call just before it.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Windows.Forms;

namespace VelmeMex.Licensing.Tests;

[TestClass]
public class UseLocal
{
    [TestMethod]
    public void Good()
    {
        // Deleting first stops a license left by another test from deciding this one's outcome,
        // since all tests share the TestAppDesign name.
        Util.DeleteLicenseFiles( "TestAppDesign" );
        Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Pro", 123, 999, 0, "shaft", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "" );
        // The date passed is one day after the later of the two dates given to CreateTestLicense.
        // The prompt callback ignores its arguments and always answers OK.
        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -9 ) );
        Assert.AreEqual( Status.Ok, License.Instance.Status );
        Assert.AreEqual( "Pro", License.Instance.TitleBarText );
        Assert.AreEqual( "shaft", License.Instance.Modules );
        Assert.AreEqual( 2, License.AvailableCommands.Count );
        Assert.AreEqual( "WebProfile", License.AvailableCommands[ 0 ] );
        Assert.AreEqual( "DeactivateLicense", License.AvailableCommands[ 1 ] );
    }

    [TestMethod]
    public void NoLicenseFound()
    {
        Util.DeleteLicenseFiles( "TestAppDesign" );
        // No license is created, so Initialize finds none. Here the prompt answers Cancel, and no
        // date is passed, unlike the other tests.
        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.Cancel, l => { } );
        // Every license field keeps its default: zero for the customer id and null for the text
        // and date fields.
        Assert.AreEqual( 0, License.Instance.CustomerId );
        Assert.AreEqual( null, License.Instance.CustomerName );
        Assert.AreEqual( null, License.Instance.Edition );
        Assert.AreEqual( null, License.Instance.ExpireDate );
        Assert.AreEqual( null, License.Instance.Id );
        Assert.AreEqual( null, License.Instance.Modules );
        Assert.AreEqual( Status.NotFound, License.Instance.Status );
        Assert.AreEqual( "(Δε βρέθηκε άδεια χρήσης)", License.Instance.TitleBarText );
        Assert.AreEqual( string.Empty, License.Instance.WatermarkText1 );
        Assert.AreEqual( "", License.Instance.WatermarkText2 );
        // Without a license, every restriction flag denies printing, saving, opening and creating
        // projects.
        Assert.IsFalse( License.Instance.Restrictions.CanPrint );
        Assert.IsFalse( License.Instance.Restrictions.CanSave );
        Assert.IsFalse( License.Instance.Restrictions.CanOpenProject );
        Assert.IsFalse( License.Instance.Restrictions.CanCreateNewProject );
        // Only the activation command is offered, checked as the joined list, by count and by
        // position.
        Assert.AreEqual( "ActivateLicense", string.Join( ",", License.AvailableCommands ) );
        Assert.AreEqual( 1, License.AvailableCommands.Count );
        Assert.AreEqual( "ActivateLicense", License.AvailableCommands[ 0 ] );
    }

    [TestMethod]
    public void RemainingActivationsDecrement_WhenDateChanges()
    {
        Util.DeleteLicenseFiles( "TestAppDesign" );
        // The trial license is written once. Each following Initialize passes a date one day later
        // without recreating the file.
        Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "" );

        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -9 ) );
        // Traced: at -9 days the title reports 4 days left, each later call removes one, and at -5
        // none remain.
        Assert.AreEqual( "Trial (Απομένουν άλλες 4 ημέρες χρήσης)", License.Instance.TitleBarText );

        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -8 ) );
        Assert.AreEqual( "Trial (Απομένουν άλλες 3 ημέρες χρήσης)", License.Instance.TitleBarText );

        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -7 ) );
        Assert.AreEqual( "Trial (Απομένουν άλλες 2 ημέρες χρήσης)", License.Instance.TitleBarText );

        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -6 ) );
        Assert.AreEqual( "Trial (Απομένουν άλλες 1 ημέρες χρήσης)", License.Instance.TitleBarText );

        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -5 ) );
        Assert.AreEqual( "Trial (Δεν απομένουν άλλες ημέρες χρήσης)", License.Instance.TitleBarText );

        // At -4 days, the sixth call, the title switches to the expiry message naming license
        // number 1234567809.
        License.Initialize( "greek", "TestAppDesign", 123, ( a, b, c, d ) => DialogResult.OK, l => { }, null, null, DateTime.Now.AddDays( -4 ) );
        string s = "H περίοδος χρήσης για την άδεια χρήσης με αριθμό 1234567809 έχει λήξει.";
        Assert.AreEqual( s, License.Instance.TitleBarText );
    }

    [TestMethod]
    public void CopiedLicense()
    {
        var mb = new MessageBoxes( DialogResult.Yes );
        Util.DeleteLicenseFiles( "TestAppDesign" );
        // Apart from the final argument "XXX" in place of "", this matches the trial license of
        // the previous test, and that difference makes it invalid.
        Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "XXX" );
        // A MessageBoxes built to answer Yes replaces the inline callback, so that AssertCount can
        // check its count afterwards.
        License.Initialize( "greek", "TestAppDesign", 123, mb.UserPrompt, l => { }, null, null, DateTime.Now.AddDays( -9 ) );
        string s = "Η άδεια χρήσης δεν είναι έγκυρη.";
        Assert.AreEqual( s, License.Instance.TitleBarText );
        // Expects a count of 1 here, against 0 in the renewal case.
        mb.AssertCount( 1 );
    }

    [TestMethod]
    public void RequiresRenewal()
    {
        var mb = new MessageBoxes( DialogResult.Yes );
        Util.DeleteLicenseFiles( "TestAppDesign" );
        Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "" );
        // The license was created with 123 but is initialized with 1234, which yields
        // DifferentPackageId. A client from MockHttpClient.NoResponse is supplied instead of null.
        License.Initialize( "greek", "TestAppDesign", 1234, mb.UserPrompt, l => { }, MockHttpClient.NoResponse(), null, DateTime.Now.AddDays( -9 ) );
        string s = "Η άδεια χρήσης χρειάζεται ανανέωση.";
        Assert.AreEqual( s, License.Instance.TitleBarText );
        Assert.AreEqual( Status.DifferentPackageId, License.Instance.Status );
        // Unlike an invalid license, this case expects no prompt and offers renewal in place of
        // deactivation.
        mb.AssertCount( 0 );
        Assert.AreEqual( 2, License.AvailableCommands.Count );
        Assert.AreEqual( "WebProfile", License.AvailableCommands[ 0 ] );
        Assert.AreEqual( "RenewLicense", License.AvailableCommands[ 1 ] );
    }

    [TestMethod]
    public void LicenseFile_TamperOneCharacterOnly()
    {
        var mb = new MessageBoxes( DialogResult.Yes );
        Util.DeleteLicenseFiles( "TestAppDesign" );
        string file = Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "" );
        if (System.IO.File.Exists( file )) System.IO.File.SetAttributes( file, System.IO.FileAttributes.Normal ); // Find the license file, allow modification
        string content = System.IO.File.ReadAllText( file );
        // The midpoint is changed as well as the first character; for a 200-character file, index
        // is 100.
        int index = content.Length / 2;
        var chars = content.ToCharArray();
        chars[ index ] = 'q'; // Change a character in the file
        chars[ 0 ] = 'q'; // Change a character in the file
        string replace = new string( chars );
        System.IO.File.WriteAllText( file, replace );
        System.IO.File.SetAttributes( file, System.IO.File.GetAttributes( file ) | System.IO.FileAttributes.Hidden ); // Hide the license file again
        // Both edits leave the file length unchanged, yet the license is still rejected as invalid
        // with one prompt.
        License.Initialize( "greek", "TestAppDesign", 123, mb.UserPrompt, l => { }, null, null, DateTime.Now.AddDays( -9 ) );
        string s = "Η άδεια χρήσης δεν είναι έγκυρη.";
        Assert.AreEqual( s, License.Instance.TitleBarText );
        mb.AssertCount( 1 );
    }

    [TestMethod]
    public void LicenseFile_TamperAllTheContent()
    {
        var mb = new MessageBoxes( DialogResult.Yes );
        Util.DeleteLicenseFiles( "TestAppDesign" );
        string file = Testing.CreateTestLicense( Testing.LicenseType.Local, "1234567809", "TestAppDesign", "Trial", 123, 5, 0, "", 1, "", DateTime.Now.AddDays( -500 ), DateTime.Now.AddDays( -10 ), "" );
        if (System.IO.File.Exists( file )) System.IO.File.SetAttributes( file, System.IO.FileAttributes.Normal ); // Find the license file, allow modification
        // Replacing everything with a short unrelated string gives the same invalid result as the
        // single-character edits.
        System.IO.File.WriteAllText( file, "kot" ); // Replace the whole content of the file
        System.IO.File.SetAttributes( file, System.IO.File.GetAttributes( file ) | System.IO.FileAttributes.Hidden ); // Hide the license file again
        License.Initialize( "greek", "TestAppDesign", 123, mb.UserPrompt, l => { }, null, null, DateTime.Now.AddDays( -9 ) );
        string s = "Η άδεια χρήσης δεν είναι έγκυρη.";
        Assert.AreEqual( s, License.Instance.TitleBarText );
        mb.AssertCount( 1 );
    }
}
