' Changes both databases. AtualizarGPG creates esocial_empresa_agrupamento on glbDataBaseODBC.
' AtualizarBaseEmpresa adds CnaePreponderante and NmCnaePreponderante to EMPRESA on the company
' connection and then copies the economic-activity code and name into them. The copy has to come
' after the columns are added, because its UPDATE names both of them.
Imports SULibrary

Public Class CnaeAndEmpresaGroupingUpgrade
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub AtualizarGPG()

        CriaTabelaAcessoriaAgrupamentoEmpresaEsocial()

    End Sub

    Public Overrides Sub AtualizarBaseEmpresa()


        AdicionaColunaCnaePreponderante()
        AtualizaCnaePreponderante()

    End Sub

    Private Sub CriaTabelaAcessoriaAgrupamentoEmpresaEsocial()

        ' The table is created only when the audit reports it missing. cdEmpresa_agrupada is
        ' UNIQUE on its own, so any company can appear under at most one grouping company.
        If Not AuditaBaseDados_AuditaDB("GPG", "esocial_empresa_agrupamento", " ", " ", 0) Then
            funExecutaSQLEx("  CREATE TABLE esocial_empresa_agrupamento(
cdEmpresa_agrupadora SMALLINT NOT NULL,
cdEmpresa_agrupada SMALLINT NOT NULL UNIQUE,
CONSTRAINT uk_esocial_empresa_agrupamento UNIQUE (cdEmpresa_agrupadora, cdEmpresa_agrupada)
);", 512, glbDataBaseODBC)
        End If

    End Sub

    Private Sub AdicionaColunaCnaePreponderante()

        If Not AuditaBaseDados_AuditaDB("GP", "EMPRESA", "CnaePreponderante", " ", 0) Then
            funExecutaSQLEx("ALTER TABLE EMPRESA ADD CnaePreponderante INTEGER;", 512, glbDatabaseEmpresaODBC)
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "EMPRESA", "NmCnaePreponderante", " ", 0) Then
            funExecutaSQLEx("ALTER TABLE EMPRESA ADD NmCnaePreponderante VARCHAR(50);", 512, glbDatabaseEmpresaODBC)
        End If

    End Sub

    Private Sub AtualizaCnaePreponderante()

        ' There is no WHERE clause, so every EMPRESA row is overwritten with its current
        ' CdAtividadeEconomica and NmAtividadeEconomica each time this runs.
        funExecutaSQLEx("UPDATE EMPRESA SET CnaePreponderante = CdAtividadeEconomica, NmCnaePreponderante = NmAtividadeEconomica;", 512, glbDatabaseEmpresaODBC)

    End Sub

End Class
