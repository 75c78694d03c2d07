/*
 * Checks IntegerRange. Spread turns comma-separated numbers and hyphenated spans into integers in
 * order, and yields nothing for empty or null text. GetFromIntermediateSteps builds ranges from
 * lower bounds that can be searched by value.
 */
namespace VelmeMex.TSystem.Tests
{
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using Microsoft.VisualStudio.TestTools.UnitTesting;

  [TestClass]
  public class IntegerRangeTests
  {
    [TestMethod]
    public void Count()
    {
      // Both ends of a span are included: 1-3 gives three values, 35 and 40 give one each and
      // 100-101 gives two, so 3+1+1+2 = 7. Spaces after commas are accepted.
      var set = new List<int>(IntegerRange.Spread("1-3, 35, 40, 100-101"));
      Assert.AreEqual(7, set.Count);
      Assert.AreEqual(1, set[0]);
      Assert.AreEqual(2, set[1]);
      Assert.AreEqual(3, set[2]);
      Assert.AreEqual(35, set[3]);
      Assert.AreEqual(40, set[4]);
      Assert.AreEqual(100, set[5]);
      Assert.AreEqual(101, set[6]);
    }

    [TestMethod]
    public void EmptyString()
    {
      var set = new List<int>(IntegerRange.Spread(""));
      Assert.AreEqual(0, set.Count);
    }

    [TestMethod]
    public void NullString()
    {
      var set = new List<int>(IntegerRange.Spread(null));
      Assert.AreEqual(0, set.Count);
    }

    [TestMethod]
    public void FindRange()
    {
      var lowers = new[] { 1, 2, 3, 5, 8, 13, 21, 34 };
      var ranges = IntegerRange.GetFromIntermediateSteps(lowers);
      // Eight bounds give seven ranges, one per neighbouring pair.
      Assert.AreEqual(7, ranges.Count());
      // 5.1 lies between the bounds 5 and 8, so Find takes a non-integer value and returns the
      // range starting at 5.
      var rangeContaining = ranges.Find(5.1);
      Assert.AreEqual(5, rangeContaining.LowerBound);
    }
  }
}
