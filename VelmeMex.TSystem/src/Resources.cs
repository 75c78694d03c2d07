/*
 * Reads the embedded manifest resources of a given assembly, either as a list of names, as text
 * through a StreamReader, or as raw bytes.
 */
using System;
using System.IO;
using System.Reflection;

namespace VelmeMex.TSystem
{
  public class Resources
  {
    public static string[] GetEmbeddedResourceNames(Assembly assembly)
    {
      return assembly.GetManifestResourceNames();
    }

    public static string GetEmbeddedTextFile(Assembly assembly, string resourceName)
    {
      try
      {
        using (var stream = assembly.GetManifestResourceStream(resourceName))
        {
          using (var reader = new StreamReader(stream))
          {
            return reader.ReadToEnd();
          }
        }
      }
      catch (Exception)
      {
        // Any failure, including a missing resource whose null stream makes StreamReader throw, is
        // reported as a plain Exception naming the resource and the assembly.
        throw new Exception(resourceName + " not found in " + assembly.FullName);
      }
    }

    public static byte[] GetEmbeddedResource(Assembly assembly, string filename)
    {
      using (var stream = assembly.GetManifestResourceStream(filename))
      {
        // Unlike the text reader, a missing resource yields null here rather than an exception.
        if (stream == null)
          return null;
        var buffer = new byte[stream.Length];
        stream.Read(buffer, 0, buffer.Length);
        return buffer;
      }
    }
  }
}
