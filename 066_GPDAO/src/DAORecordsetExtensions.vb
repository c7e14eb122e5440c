' Closes a recordset, skipping Nothing and swallowing any error Close raises, so cleanup never
' throws.
Imports VBLibrary

Public Module DAORecordsetExtensions

    <Runtime.CompilerServices.Extension>
    Public Sub FecharRecordSet(parRecordSet As DAORecordset)
        If parRecordSet Is Nothing Then Exit Sub

        Try
            parRecordSet.Close()
        Catch
        End Try
    End Sub

End Module
