// Stand-in for the Infragistics description framework that the project's own description
// classes (VelmeMex.InfragisticsWinDescription) build on: the Description base with its record of
// assigned settings, the attributes the classes carry, the type-description context with which
// modules register, and the description/metadata types those classes name.
using System;
using System.Collections.Generic;

namespace Infragistics.Portable.Runtime
{
    /// <summary>Keeps a type visible to the description tools.</summary>
    [AttributeUsage(AttributeTargets.All, Inherited = false)]
    public sealed class DontHideAttribute : Attribute { }

    /// <summary>Keeps a type's names as written.</summary>
    [AttributeUsage(AttributeTargets.All, Inherited = false)]
    public sealed class DontObfuscateAttribute : Attribute { }

    /// <summary>The name a property has on the client side.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Class, Inherited = true)]
    public sealed class ClientNameAttribute : Attribute
    {
        public ClientNameAttribute(string name) { Name = name; }
        public string Name { get; }
    }

    /// <summary>Marks a property that maps straight to the control's own property.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, Inherited = true)]
    public sealed class NativePropertyAttribute : Attribute { }
}

namespace Infragistics.Win.Description
{
    /// <summary>Base of description objects: records which settings were assigned (MarkDirty).</summary>
    public abstract class Description
    {
        readonly List<string> _dirty = new List<string>();
        /// <summary>Records that the named setting was assigned.</summary>
        protected void MarkDirty(string propertyName)
        {
            if (!_dirty.Contains(propertyName)) _dirty.Add(propertyName);
        }
        /// <summary>True when the named setting was assigned.</summary>
        public bool IsDirty(string propertyName) { return _dirty.Contains(propertyName); }
        /// <summary>The assigned settings, in the order first assigned.</summary>
        public IReadOnlyList<string> DirtyProperties { get { return _dirty; } }
        public void ClearDirty() { _dirty.Clear(); }
    }

    public class ColumnDescription : Description { }
    public class SectionHeaderDescription : Description { }
    public class SummaryRowRootDescription : Description { }
    public class SummaryRowSectionDescription : Description { }
    public class RowSeparatorDescription : Description { }
    public class HeaderSeparatorDescription : Description { }
    public class ColumnResizingSeparatorDescription : Description { }
    public class ColumnMovingSeparatorDescription : Description { }
    public class PinnedAreaSeparatorDescription : Description { }
    public class GridAnimationSettingsDescription : Description { }
    public class GridCellPositionDescription : Description { }

    /// <summary>Where description modules register the types they describe.</summary>
    public class TypeDescriptionContext
    {
        readonly List<string> _registered = new List<string>();
        public void Register(string typeName) { if (!_registered.Contains(typeName)) _registered.Add(typeName); }
        public bool IsRegistered(string typeName) { return _registered.Contains(typeName); }
        public IReadOnlyList<string> RegisteredTypes { get { return _registered; } }
    }

    /// <summary>Registers one described type with a context.</summary>
    public abstract class DescriptionMetadataBase
    {
        protected static void RegisterType(TypeDescriptionContext context, string typeName) { context?.Register(typeName); }
    }
    public class LiveGridDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "LiveGrid"); } }
    public class NumericColumnDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "NumericColumn"); } }
    public class TextColumnDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "TextColumn"); } }
    public class ImageColumnDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "ImageColumn"); } }
    public class DateTimeColumnDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "DateTimeColumn"); } }
    public class TemplateColumnDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "TemplateColumn"); } }
    public class SectionHeaderDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "SectionHeader"); } }
    public class TextHeaderDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "TextHeader"); } }
    public class TemplateHeaderDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "TemplateHeader"); } }
    public class RowSeparatorDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "RowSeparator"); } }
    public class SparklineDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "Sparkline"); } }
    public class FinancialChartDescriptionMetadata : DescriptionMetadataBase { public static void Register(TypeDescriptionContext context) { RegisterType(context, "FinancialChart"); } }
}
