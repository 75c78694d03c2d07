/*
 * Checks two sequence helpers by result count only: pairing the items of one array, and combining
 * values across several arrays.
 */
namespace VelmeMex.TSystem.Tests
{
  using Microsoft.VisualStudio.TestTools.UnitTesting;
  using System.Linq;
  using VelmeMex.TSystem.Collections;

  [TestClass]
  public class CollectionTests
  {
    [TestMethod]
    public void Couples1()
    {
      var input = new string[] { "a","b" };
      var result = input.ToDistinctCouples();
      Assert.AreEqual(1, result.Count());
    }

    [TestMethod]
    public void Couples2()
    {
      var input = new string[] { "a", "b", "c" };
      var result = input.ToDistinctCouples();
      Assert.AreEqual(3, result.Count());
    }

    [TestMethod]
    public void Couples3()
    {
      var input = new string[] { "a", "b", "c", "d" };
      var result = input.ToDistinctCouples();
      // The expected counts follow n(n-1)/2: 2 items give 1, 3 give 3 and 4 give 4·3/2 = 6. That
      // is one entry per unordered pair of different items.
      Assert.AreEqual(6, result.Count());
    }

    [TestMethod]
    public void GetAllCombinations()
    {
      var l1 = new string[] { "a", "b", "c", "d", };
      var l2 = new object[] { 1, 2, 3, };
      var l3 = new object[] { false, true, };
      var l4 = new object[] { "red", "green", "blue", };
      var results = Utils.GetAllCombinations(new object[][] { l1, l2, l3, l4 });
      // 72 = 4 × 3 × 2 × 3, one result for each way of picking one value from every array.
      Assert.AreEqual(72, results.Count());
    }
  }
}
