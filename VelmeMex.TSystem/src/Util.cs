namespace VelmeMex.TSystem
{
  public class Util
  {
    /// <summary>
    /// Exchanges the two values (for classes, the two references).
    /// </summary>
    public static void Swap<T>(ref T a, ref T b)
    {
      T temp = a;
      a = b;
      b = temp;
    }
  }
}
