' Brings a company database up to this schema level through glbDatabaseEmpresaODBC. AtualizarGPG
' does nothing, and AtualizarBaseEmpresa runs two steps. The first adds a flag column to
' historicoafastamento, and the second seeds calendar 10 in INSTALACAOCALENDARIO. Each step checks
' the database first and skips its change when that check fails.
Imports VBLibrary
Imports GP.Comum
Imports GP.DAO
Imports GP.Global
Imports SULibrary.modSUSQL


Public Class AfastamentoHistoryCalendarUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
    End Sub


    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCampoHistoricoAfastamento()

        CriarRegistroInstalacaoCalendario()
    End Sub

    Private Sub CriarCampoHistoricoAfastamento()
        ' The ALTER runs only when the audit call returns 0. Because the column is NOT NULL with a
        ' named default of 0, existing rows receive 0.
        If AuditaBaseDados("GP", "historicoafastamento", "inGerouBeneficio", "", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE historicoafastamento ADD inGerouBeneficio SMALLINT NOT NULL CONSTRAINT inGerouBeneficio DEFAULT 0", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    Private Sub CriarRegistroInstalacaoCalendario()
        Dim rsInstalcaoCalendario As DAORecordset
        ' An empty result (EOF) means calendar 10 has no row, so the insert below runs at most
        ' once per database.
        supConsultaSQL("Select stCalendario from INSTALACAOCALENDARIO where stCalendario = 10", 512, glbDatabaseEmpresaODBC, rsInstalcaoCalendario)
        If rsInstalcaoCalendario.EOF Then
            ' The new row has tpDia 1 and cdVerbaHorasDia 1485, and every other code and flag is
            ' 0.
            funExecutaSQLEx("insert into INSTALACAOCALENDARIO (stCalendario, cdSituacao, tpDia, cdVerbaHorasDia, cdVerbaHorasExced, 
            cdVerbaHorasNot, cdVerbaHorasNotExced, inContaAte31, inContaFevAte30) values (10, 0, 1, 1485, 0, 0, 0, 0, 0)", 512, glbDatabaseEmpresaODBC)
        End If
        ' Closed whether or not the insert ran.
        rsInstalcaoCalendario.Close()
    End Sub

End Class
