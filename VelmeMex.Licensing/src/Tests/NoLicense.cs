using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace VelmeMex.Licensing.Tests;

[TestClass]
public class NoLicense
{
    /// <summary>
    /// Without a licence file New, Open, Save and Print are refused with a prompt each; after an
    /// activation through the mocked server all four are allowed without a prompt.
    /// </summary>
    [TestMethod]
    public async Task RefusedUntilActivated()
    {
        var boxes = new MessageBoxes( DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK );
        Util.DeleteLicenseFiles( "TestAppDesign" );
        var responseValues = new Dictionary<string, object>
        {
            ["Result"] = ActivationResult.Success,
            ["AllowedActivations"] = 999999,
            ["Edition"] = "Pro",
            ["Type"] = "Local"
        };
        var httpClientMock = MockHttpClient.FromResponses(
            Testing.GetMockedResponse( Testing.MockedResponseType.ActivationResponse, responseValues ) );
        License.Initialize( "greek", "TestAppDesign", 123, boxes.UserPrompt, l => { }, (HttpClient)httpClientMock );

        Assert.AreEqual( Status.NotFound, License.Instance.Status );
        Assert.IsFalse( License.CanCreateNewProject( true ) );
        Assert.IsFalse( License.CanOpenProject( true ) );
        Assert.IsFalse( License.CanSave( true ) );
        Assert.IsFalse( License.CanPrint( true ) );
        boxes.AssertCount( 4 );
        boxes.AssertIs( 0, "Δε βρέθηκε άδεια χρήσης. Η δημιουργία νέου έργου δεν είναι δυνατή.", "TestAppDesign Αδειοδότηση",
            MessageBoxIcon.Exclamation, MessageBoxButtons.OK );

        await Testing.ActivateLicense( "123456789" );

        Assert.AreEqual( Status.Ok, License.Instance.Status );
        Assert.IsTrue( License.CanCreateNewProject( true ) );
        Assert.IsTrue( License.CanOpenProject( true ) );
        Assert.IsTrue( License.CanSave( true ) );
        Assert.IsTrue( License.CanPrint( true ) );
        // Only the activation result was added to the four refusals.
        boxes.AssertCount( 5 );
        Util.DeleteLicenseFiles( "TestAppDesign" );
    }
}
