/*
 * Pins down how Math.Round treats decimal midpoints with and without an explicit mode.
 */
namespace VelmeMex.TSystem.Tests
{
  using Microsoft.VisualStudio.TestTools.UnitTesting;
  using System;

  [TestClass]
  public class SystemMathTests
  {
    private static readonly decimal twoPointFive = 2.5M;

    [TestMethod]
    public void DefaultRoundingMode()
    {
      // Without a mode, Math.Round uses MidpointRounding.ToEven, so 2.5 goes to the even 2.
      var x = Math.Round(twoPointFive, 0);

      Assert.IsTrue(Math.Abs((2M - x)) < 0.0000001M);
    }

    [TestMethod]
    public void ExplicitRoundingMode()
    {
      var x = Math.Round(twoPointFive, 0, MidpointRounding.AwayFromZero);

      Assert.IsTrue(Math.Abs((3M - x)) < 0.0000001M);
    }

    [TestMethod]
    public void Koufo()
    { 
      // decimal holds 9.495 exactly, so it is a true midpoint at two places and AwayFromZero gives
      // 9.50.
      var input = 9.495M;
      var result = Math.Round(input, 2, MidpointRounding.AwayFromZero);

      Assert.IsTrue(Math.Abs(9.5M - result) < 0.0000001M);
    }
  }
}
