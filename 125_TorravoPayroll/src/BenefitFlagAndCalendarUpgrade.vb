' Makes two independent changes to the company database. It adds inGerouBeneficio to
' historicoafastamento, and it inserts the INSTALACAOCALENDARIO row whose stCalendario is 10, but
' only when a lookup for that key finds no row. The AtualizarGPG override is empty.
Imports SULibrary
Imports VBLibrary

Public Class BenefitFlagAndCalendarUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()


    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()
        CriarCampoHistoricoAfastamento()
        CriarRegistroInstalacaoCalendario()
    End Sub

    Private Sub CriarCampoHistoricoAfastamento()
        ' The column is added only when AuditaBaseDados returns 0. Because the column is NOT NULL
        ' with a DEFAULT of 0, rows that already exist are filled with 0 as the column is created.
        If AuditaBaseDados("GP", "historicoafastamento", "inGerouBeneficio", "", 0) = 0 Then
            funExecutaSQLEx("ALTER TABLE historicoafastamento ADD inGerouBeneficio SMALLINT NOT NULL CONSTRAINT inGerouBeneficio DEFAULT 0", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub
    Private Sub CriarRegistroInstalacaoCalendario()

        Dim rsVerificacao As DAORecordset
        supConsultaSQL("Select stCalendario from INSTALACAOCALENDARIO where stCalendario = 10", 512, glbDatabaseEmpresaODBC, rsVerificacao)

        ' EOF straight after the query means no row with key 10 exists, so the insert runs only
        ' when the key is absent. The recordset is closed whichever branch is taken.
        If rsVerificacao.EOF Then
            funExecutaSQLEx("insert into INSTALACAOCALENDARIO (stCalendario, cdSituacao, tpDia, cdVerbaHorasDia, cdVerbaHorasExced, 
            cdVerbaHorasNot, cdVerbaHorasNotExced, inContaAte31, inContaFevAte30) values (10, 0, 1, 1485, 0, 0, 0, 0, 0)", 512, glbDatabaseEmpresaODBC)
        End If
        rsVerificacao.Close()
    End Sub
End Class
