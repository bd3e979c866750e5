// Stand-in for Ganss.Excel (ExcelMapper) (not served by NuGet here): only the members OBDAREN calls.
// The modellers mark their properties with these attributes; they are metadata only.
using System;

namespace Ganss.Excel
{
    /// <summary>The Excel column header a property is written under.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public sealed class ColumnAttribute : Attribute
    {
        public ColumnAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    /// <summary>A property that is not written to Excel.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public sealed class IgnoreAttribute : Attribute
    {
    }
}
