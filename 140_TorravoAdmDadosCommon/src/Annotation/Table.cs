/*
 * Defines two class attributes, each allowed once per class. FileExport holds an optional file
 * name. Table holds a table name, which its only constructor requires.
 */
using System;

namespace Torravo.AdmDados.Common.Annotation
{
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public sealed class FileExport : Attribute
    {
        public FileExport()
        {
        }

        public FileExport(string fileName)
        {
            this.FileName = fileName;
        }

        public string FileName { get; set; }
    }

    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false)]
    public sealed class Table : Attribute
    {
        public Table(string tableName)
        {
            this.TableName = tableName;
        }

        public String TableName { get; set; }
    }
}
