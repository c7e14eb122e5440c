// Stand-in for the Dapper.Contrib package, which is not served here: the mapping attributes.
using System;

namespace Dapper.Contrib.Extensions
{
    /// <summary>
    /// Names the table of an entity; without it the table is the type's name plus "s".
    /// </summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class TableAttribute : Attribute
    {
        public TableAttribute(string tableName)
        {
            Name = tableName;
        }

        public string Name { get; set; }
    }

    /// <summary>
    /// Key filled by the database (identity): left out of inserts, read back after them.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class KeyAttribute : Attribute
    {
    }

    /// <summary>
    /// Key given by the caller: written on insert like any other column.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class ExplicitKeyAttribute : Attribute
    {
    }

    /// <summary>
    /// Column computed by the database or by the entity: never written on insert or update.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class ComputedAttribute : Attribute
    {
    }
}
