namespace VelmeMex.TSystem.Physics
{
    /// <summary>
    /// Codes of physical quantities for the unit-aware values (TDoubleU) of the libraries.
    /// </summary>
    public static class Enums
    {
        /// <summary>
        /// Units of the quantities, by the unit codes of VelmeMex.Units, which lies above this
        /// assembly and so cannot be named here.
        /// </summary>
        public enum u
        {
            /// <summary>Heat transfer coefficient (U-value) in W/m²K: Units.ThermalTransmittance.watt_per_m2_K.</summary>
            HeatTransferCoeff = 1301
        }
    }
}
