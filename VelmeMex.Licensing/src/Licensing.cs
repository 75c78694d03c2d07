/*
 * Chooses a license file source and answers module queries against the shared License.Instance.
 * File.GetFor tries the network source before the local one. ModuleMock replaces
 * License.Instance.Modules inside a using block and puts the old value back on Dispose. Utils
 * checks module names against that same string.
 */
using System;

namespace VelmeMex.Licensing
{
    internal abstract class File
    {
        internal static File Instance;

        public string Path { get; protected set; }
        /// <summary>
        /// Returns the first source that is not null, network before local, or null when neither
        /// gives one.
        /// </summary>
        public static File GetFor(string application)
        {
            var netfile = Net.NetFile.GetFor(application);
            if (netfile != null)
                return netfile;

            var localfile = Local.LocalFile.GetFor(application);
            if (localfile != null)
                return localfile;

            return null;
        }
    }

    /// <summary>
    /// Borrows modules for the duration of the using segment.
    /// </summary>
    public class ModuleMock : IDisposable
    {
        private readonly string originalModules;

        public ModuleMock(string tempModules = "")
        {
            // Captured before it is overwritten so that Dispose can restore it; nested mocks must
            // be disposed in reverse order, or an outer mock's value is put back last.
            originalModules = License.Instance.Modules;

            License.Instance.Modules = tempModules;
        }

        public static ModuleMock WithNoModules() => new ModuleMock("");

        public void Dispose()
        {
            License.Instance.Modules = originalModules;
        }
    }

    public class Utils
    {
        private static bool HasModule(string moduleName)
        {
            // Any status other than Ok hides every module, whatever Modules holds.
            if (License.Instance.Status != Status.Ok)
                return false;

            // This is a case-insensitive substring test, so "DuctDesigner" anywhere inside Modules
            // counts, with no separator needed.
            return License.Instance.Modules.ToLowerInvariant().Contains(moduleName.ToLowerInvariant());
        }
        public static bool HasUFHDryTypeModule => HasModule("ufhdrytype");
        public static bool HasCoolingLoadsModule => HasModule("coolingloads");
        public static bool HasPsychrometricChartModule => HasModule("psychrometricchart");
        public static bool HasDuctedFanCoilUnitsModule => HasModule("ductedfancoilunits");
        public static bool HasDuctDesignerModule => HasModule("ductdesigner");
    }
}
