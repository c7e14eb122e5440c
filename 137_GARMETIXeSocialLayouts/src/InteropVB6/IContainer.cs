/*
 * Declares a cursor-style container contract under a fixed COM Guid. AddField names each field
 * together with a type name. Values go through SetValue, the untyped GetValue or the typed
 * getters. Count, Index and the Move and EOF members step through the rows.
 */
using System;
using System.Runtime.InteropServices;

namespace GARMETIX.eSocial.Layouts.InteropVB6
{
    [Guid("1B4EF7ED-9C0B-41B2-94D5-DDC390000F0B")]
    public interface IContainer
    {
        void AddField(string name, string netType);
        void Insert();
        object GetValue(string field);
        void SetValue(string field, object value);
        int Count { get; }
        int Index { get; set; }
        string GetValueString(string field);
        int GetValueInteger(string field);
        DateTime GetValueDateTime(string field);
        bool GetValueBool(string field);
        void MoveFirst();
        bool EOF();
        void MoveNext();
        void MoveLast();
    }
}
