/*
 * Normalizes version numbers to exactly three parts.
 */
using System;
using System.Linq;

namespace VelmeMex.TSystem
{
  public class Version
  {
    public static System.Version GetVersion3Parts(string version)
    {
      // Missing parts become 0 and parts past the third are dropped, e.g. "4" gives 4.0.0;
      // non-numeric parts make int.Parse throw.
      var parts = version.Split('.').Select(int.Parse).ToArray();

      if (parts.Length == 1)
        return new System.Version(parts[0], 0, 0);
      else if (parts.Length == 2)
        return new System.Version(parts[0], parts[1], 0);
      else
        return new System.Version(parts[0], parts[1], parts[2]);
    }

    public static System.Version GetVersion3Parts(System.Version version)
    {
      // An unset Build is -1 and is clamped to 0, and Revision is dropped.
      return new System.Version(version.Major, version.Minor, Math.Max(version.Build, 0));
    }
  }
}
