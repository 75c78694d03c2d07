/*
 * Reads and writes registry string values by full key path, returning the supplied default when
 * nothing is found and reporting write success as a bool instead of throwing on access denial.
 */
using System;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;

namespace VelmeMex.Win32
{
    public class Registry
    {
        public static string GetRegistryValue(string keyName, string valueName, string defaultValue = "")
        {
            string result = defaultValue;
            // GetValue gives null when the key is absent, so result keeps defaultValue; a missing
            // value under an existing key yields defaultValue directly.
            object obj2 = RuntimeHelpers.GetObjectValue(Microsoft.Win32.Registry.GetValue(keyName, valueName, defaultValue));
            if (obj2 != null)
                result = obj2.ToString();
            return result;
        }

        public static bool SetRegistryValue(string keyName, string valueName, string value)
        {
            try
            {
                // Stores the value as a REG_SZ string; only UnauthorizedAccessException becomes
                // false, so any other failure still propagates to the caller.
                Microsoft.Win32.Registry.SetValue(keyName, valueName, value, Microsoft.Win32.RegistryValueKind.String);
            }
            catch (UnauthorizedAccessException exception)
            {
                ProjectData.SetProjectError(exception);
                bool flag = false;
                ProjectData.ClearProjectError();
                return flag;
            }
            return true;
        }
    }
}
