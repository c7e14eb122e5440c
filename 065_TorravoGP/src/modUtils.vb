' Checks whether a recordset has a field with a given name, ignoring case.
Imports VBLibrary
Imports System.Drawing.Printing

Public Module modUtils

    Public Function ExisteColuna(recordSet As DAORecordset, coluna As String) As Boolean
        ' An empty Fields collection gives False.
        Return recordSet.Fields.Any(Function(f As VBLibrary.DAOField) String.Compare(f.Name, coluna, True) = 0)
    End Function


End Module
