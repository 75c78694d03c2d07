namespace Infragistics.Win.Description
{
    using Infragistics.Portable.Runtime;

    #region LiveGridDescriptionModule Class

    /// <summary>
    /// Enables UltraLiveGrid controls to use external type descriptions.
    /// </summary>
    [DontObfuscate]
    public class LiveGridDescriptionModule
    {
        /// <summary>
        /// Called by the infrastructure to register the extension.
        /// </summary>
        /// <param name="context">Context to describe the infrastructure.</param>
        public static void Register(TypeDescriptionContext context)
        {
            // The core grid description is registered before the grid's parts, so the columns,
            // headers and separators are added into a context that already describes the grid.
            LiveGridCoreDescriptionModule.Register(context);

            // Each column, header and separator kind registers its own description. A kind left
            // off this list has no external description through this module.
            NumericColumnDescriptionMetadata.Register(context);
            TextColumnDescriptionMetadata.Register(context);
            ImageColumnDescriptionMetadata.Register(context);
            DateTimeColumnDescriptionMetadata.Register(context);
            TemplateColumnDescriptionMetadata.Register(context);
            SectionHeaderDescriptionMetadata.Register(context);
            TextHeaderDescriptionMetadata.Register(context);
            TemplateHeaderDescriptionMetadata.Register(context);
            RowSeparatorDescriptionMetadata.Register(context);
        }
    }
    #endregion // LiveGridDescriptionModule Class

    #region LiveGridCoreDescriptionModule Class

    /// <summary>
    /// Enables the core LiveGrid type to use external type descriptions.
    /// </summary>
    [DontObfuscate]
    public class LiveGridCoreDescriptionModule
    {
        /// <summary>
        /// Called by the infrastructure to register the extension.
        /// </summary>
        /// <param name="context">Context to describe the infrastructure.</param>
        public static void Register(TypeDescriptionContext context)
        {
            // Only the grid type itself is registered here. The column, header and separator
            // descriptions are added by LiveGridDescriptionModule.
            LiveGridDescriptionMetadata.Register(context);
        }
    }

    #endregion // LiveGridCoreDescriptionModule Class
}
