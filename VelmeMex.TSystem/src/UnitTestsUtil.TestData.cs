using System.IO;
using System.Reflection;

namespace VelmeMex.TSystem
{
  public partial class UnitTestsUtil
  {
    /// <summary>
    /// The full path of a data file that a test project ships in its TestData folder, which the
    /// build copies beside the test assembly: TestDataFile("BASEMAT.csv") gives
    /// &lt;test output folder&gt;/TestData/BASEMAT.csv.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string TestDataFile(string fileName)
    {
      string folder = Path.GetDirectoryName(Assembly.GetCallingAssembly().Location);
      return Path.Combine(folder, "TestData", fileName);
    }
  }
}
