/*
 * Small generic holders for two, three or four values. Quaduple is set only through its
 * constructor, while Tuple and Triple have public setters. Inside this namespace, Tuple<T1,T2>
 * resolves to this class rather than to System.Tuple.
 */
using System;

namespace VelmeMex.TSystem
{
  public class Quaduple<T1, T2, T3, T4>
  {
    public T1 A { get; private set; }
    public T2 B { get; private set; }
    public T3 C { get; private set; }
    public T4 D { get; private set; }

    public Quaduple(T1 a, T2 b, T3 c, T4 d)
    {
      this.A = a;
      this.B = b;
      this.C = c;
      this.D = d;
    }
  }

  public class Tuple<T1, T2>
  {
    public T1 A { get; set; }
    public T2 B { get; set; }
    public Tuple(T1 a, T2 b)
    {
      this.A = a;
      this.B = b;
    }
  }

  public class Triple<T1, T2, T3>
  {
    public T1 A { get; set; }
    public T2 B { get; set; }
    public T3 C { get; set; }
    public Triple(T1 a, T2 b, T3 c)
    {
      this.A = a;
      this.B = b;
      this.C = c;
    }
  }
}
