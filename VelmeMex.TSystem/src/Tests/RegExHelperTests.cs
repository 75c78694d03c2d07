/*
 * Pins down how Regex.Matches counts and orders its hits. It then checks that
 * RegExHelper.ExtractIntegersFrom returns the same digit runs as strings.
 */
namespace VelmeMex.TSystem.Tests
{
  using Microsoft.VisualStudio.TestTools.UnitTesting;
  using System;
  using System.Text.RegularExpressions;
  using VelmeMex.TSystem.Text;

  [TestClass]
  public class RegExHelperTests
  {
    [TestMethod]
    public void SingleCharacter()
    {
      var text = "abcd";
      var matches = Regex.Matches(text, "a");
      Assert.AreEqual(1, matches.Count);
    }

    [TestMethod]
    public void MultipleCharacters()
    {
      var text = "abcda";
      // Matches returns every non-overlapping hit, so both a characters in abcda count.
      var matches = Regex.Matches(text, "a");
      Assert.AreEqual(2, matches.Count);
    }

    [TestMethod]
    public void SingleDigit()
    {
      var text = "ab1da";
      // A character class matches exactly one character, and Value holds the matched text.
      var matches = Regex.Matches(text, "[0-9]");
      Assert.AreEqual(1, matches.Count);
      Assert.AreEqual("1", matches[0].Value);
    }

    [TestMethod]
    public void TwoSingleDigits()
    {
      var text = "ab1da2rt";
      var matches = Regex.Matches(text, "[0-9]");
      Assert.AreEqual(2, matches.Count);
      Assert.AreEqual("1", matches[0].Value);
      Assert.AreEqual("2", matches[1].Value);
    }

    [TestMethod]
    public void ATwoDigitsInteger()
    {
      var text = "ab15da2rt";
      // \d+ is greedy, so 15 comes back as one match rather than 1 and 5. Matches keep
      // left-to-right order.
      var matches = Regex.Matches(text, @"\d+");
      Assert.AreEqual(2, matches.Count);
      Assert.AreEqual("15", matches[0].Value);
      Assert.AreEqual("2", matches[1].Value);

      // ExtractIntegersFrom uses the same \d+ pattern and returns the matched text unparsed, so
      // the expected values are "15" and "2".
      var extracted = RegExHelper.ExtractIntegersFrom(text);
      Assert.AreEqual(2, extracted.Length);
      Assert.AreEqual("15", extracted[0]);
      Assert.AreEqual("2", extracted[1]);
    }

    [TestMethod]
    public void NotXyz()
    {
      // Same text and expectations as the previous test.
      var text = "ab15da2rt";
      var matches = Regex.Matches(text, @"\d+");
      Assert.AreEqual(2, matches.Count);
      Assert.AreEqual("15", matches[0].Value);
      Assert.AreEqual("2", matches[1].Value);

      var extracted = RegExHelper.ExtractIntegersFrom(text);
      Assert.AreEqual(2, extracted.Length);
      Assert.AreEqual("15", extracted[0]);
      Assert.AreEqual("2", extracted[1]);
    }
  }
}
