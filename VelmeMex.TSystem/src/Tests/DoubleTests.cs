namespace VelmeMex.TSystem.Tests
{
  using Microsoft.VisualStudio.TestTools.UnitTesting;
  [TestClass]
  public class DoubleTests
  {
    [TestMethod]
    public void Equality()
    {
      double q = 0;
      for (int i = 0; i < 10; i++)
        q += 0.1;
      // Ten additions of 0.1 accumulate binary rounding error, so the sum is not exactly 1.0.
      Assert.IsFalse(q == 1.0);
    }

    [TestMethod]
    public void NumberFormatProviderKeepsDoublePrecision()
    {
      // A double with more digits than a float holds is printed with all of them.
      var provider = new NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None);
      Assert.AreEqual(1234567.891.ToString("0.000"), provider.Format("0.000", 1234567.891));
    }
  }
}
