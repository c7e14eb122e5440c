/*
 * Defines a property attribute that can be applied several times to the same property, each time
 * giving an index name, a uniqueness flag and a Type.
 */
using System;

namespace Torravo.AdmDados.Common.Annotation
{
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public sealed class Index : Attribute
    {
        public Index()
        {
        }

        public Index(string indexName)
        {
            this.IndexName = indexName;
        }

        public String IndexName { get; set; }
        public Boolean Unique { get; set; }
        public Type Table { get; set; }
    }
}
