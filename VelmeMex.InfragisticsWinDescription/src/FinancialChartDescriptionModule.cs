namespace Infragistics.Win.Description
{
    using Infragistics.Portable.Runtime;

    #region FinancialChartDescriptionModule Class
    
    /// <summary>
    /// Enables UltraFinancialChart controls to use external type descriptions.
    /// </summary>
    [DontObfuscate]
    public class FinancialChartDescriptionModule
    {
        /// <summary>
        /// Called by the infrastructure to register the extension.
        /// </summary>
        /// <param name="context">Context to describe the infrastructure.</param>
        public static void Register(TypeDescriptionContext context)
        {
            // Delegates the registration to the financial chart metadata so the chart's type
            // descriptions become available from the given context. This module adds no
            // descriptions of its own.
            FinancialChartDescriptionMetadata.Register(context);
        }
    }

    #endregion // FinancialChartDescriptionModule Class
}
