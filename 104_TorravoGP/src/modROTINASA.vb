' Deletes web income-statement rows for one company and base year from the company ODBC database,
' optionally for one person, stopping at the first statement that fails.
#Region "Imports"
Imports SULibrary
#End Region

Module modROTINASA
    Public Sub DeletaComprovanteWEB(ByVal PnrAnoBase As Int16, ByVal pCdEmpresa As Int16, Optional ByVal PcdPessoa As Double = 0)
        Dim pSQL As String = ""

        ' Nothing is deleted unless supLeLicencaModulos(5, False) returns True.
        If supLeLicencaModulos(5, False) = False Then Exit Sub
        '
        pSQL = "DELETE * FROM WEB_COMPROVANTE_RENDIMENTOS "
        pSQL = pSQL & " WHERE cdEmpresa = " & CInt(pCdEmpresa)
        pSQL = pSQL & " AND nrAnoBase = " & CInt(PnrAnoBase)
        ' A PcdPessoa of zero or below drops the person filter, so every person's rows for that
        ' company and year are removed.
        If PcdPessoa > 0 Then
            pSQL = pSQL & " AND cdPessoa = " & PcdPessoa
        End If
        If supExecutaSQL(pSQL, 0, modComum.glbDatabaseEmpresaODBC) = False Then Exit Sub
        '
        pSQL = "DELETE * FROM WEB_COMPROVANTE_RENDIMENTOS_XML "
        pSQL = pSQL & " WHERE cdEmpresa = " & CInt(pCdEmpresa)
        pSQL = pSQL & " AND nrAnoBase = " & CInt(PnrAnoBase)
        If PcdPessoa > 0 Then
            pSQL = pSQL & " AND cdPessoa = " & PcdPessoa
        End If
        If supExecutaSQL(pSQL, 0, modComum.glbDatabaseEmpresaODBC) = False Then Exit Sub
        '
        If PcdPessoa = 0 Then
            pSQL = "DELETE * FROM WEB_COMPROVANTE_INTERNETLIBERA"
            pSQL = pSQL & " WHERE nrAnoBase = " & CInt(PnrAnoBase)
            If supExecutaSQL(pSQL, 0, modComum.glbDatabaseEmpresaODBC) = False Then Exit Sub
        End If
    End Sub
End Module
