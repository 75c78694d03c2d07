/*
 * Detects a unit test run by looking for a loaded assembly whose full name contains "testplatform"
 * in any case; the check runs again on every call.
 */
using System;
using System.Linq;

namespace VelmeMex.TSystem
{
  public partial class UnitTestsUtil
  {
    public static bool DebugDrawingWhenInUnitTests;
    public static Func<object> mockedValueGetter;

    public static bool InUnitTests
    {
      get { return AppDomain.CurrentDomain.GetAssemblies().Any(a => a.FullName.ToLowerInvariant().Contains("testplatform")); }
    }

    public static void EnsureInUnitTests()
    {
      // Throws when no such assembly is loaded.
      if (!AppDomain.CurrentDomain.GetAssemblies().Any(a => a.FullName.ToLowerInvariant().Contains("testplatform")))
        throw new Exception("Not in unit tests");

    }

  }
}
