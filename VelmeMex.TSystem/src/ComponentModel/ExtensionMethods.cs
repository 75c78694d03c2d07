/*
 * Wraps a List<T> in an ExtendedList<T> through that type's constructor, callable as an extension
 * method.
 */
using System.Collections.Generic;
using VelmeMex.TSystem.ComponentModel;


namespace VelmeMex.TSystem.ComponentModel
{
    public static class ExtensionMethods
    {
        public static ExtendedList<T> ToExtendedList<T>(this List<T> list)
        {
            return new ExtendedList<T>(list);
        }

    }

}
