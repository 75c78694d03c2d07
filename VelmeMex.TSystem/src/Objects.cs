/*
 * Compares two objects by Equals, treating any null as unequal.
 */
namespace VelmeMex.TSystem
{
  public class Objects
  {
    public static bool NotNullAndEqual(object a, object b)
    {
      if (a == null || b == null)
        return false;

      return a.Equals(b);
    }
  }
}
