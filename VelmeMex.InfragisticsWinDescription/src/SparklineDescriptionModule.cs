namespace Infragistics.Win.Description
{
    using Infragistics.Portable.Runtime;

    #region SparklineDescriptionModule Class
    
    /// <summary>
    /// Enables UltraSparkline controls to use external type descriptions.
    /// </summary>
    [DontObfuscate]
    public class SparklineDescriptionModule
    {
        /// <summary>
        /// Called by the infrastructure to register the extension.
        /// </summary>
        /// <param name="context">Context to describe the infrastructure.</param>
        public static void Register(TypeDescriptionContext context)
        {
            // Delegates the registration to the sparkline metadata. Since this class adds no
            // descriptions itself, all of the sparkline's type descriptions come from that one
            // call.
            SparklineDescriptionMetadata.Register(context);
        }
    }

    #endregion // SparklineDescriptionModule Class
}
