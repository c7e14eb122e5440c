/*
 * Defines a property attribute, allowed once per property, that holds column metadata: a field
 * name, a size, identity, primary-key and nullable flags, and an index-part string.
 */
using System;

namespace Torravo.AdmDados.Common.Annotation
{
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false)]
    public sealed class Field : Attribute
    {
        public Field()
        {
        }

        public Field(string fieldName)
        {
            this.FieldName = fieldName;
        }

        public string FieldName { get; set; }
        public int Size { get; set; }
        public bool Identity { get; set; }
        public bool PrimaryKey { get; set; }
        public bool Nullable { get; set; }
        public string IndexPart { get; set; }
    }
}
