' Creates esocial_empresa_agrupamento in the GPG database through glbDataBaseODBC, pairing a
' grouping company with the companies it groups. Only AtualizarGPG does any work.
Imports VBLibrary
Imports GP.Comum
Imports SULibrary.modSUSQL

Imports SUControls

Public Class EsocialEmpresaAgrupamentoUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()
        CriaTabelaAcessoriaAgrupamentoEmpresaEsocial()
    End Sub


    Public Overrides Sub AtualizarBaseEmpresa()
    End Sub

    Private Sub CriaTabelaAcessoriaAgrupamentoEmpresaEsocial()
        ' Creation is skipped when the audit returns -1. The UNIQUE on cdEmpresa_agrupada alone
        ' lets a grouped company appear under one grouping company only.
        If AuditaBaseDados_AuditaDB("GPG", "esocial_empresa_agrupamento", " ", " ", 0) <> -1 Then
            funExecutaSQLEx("  CREATE TABLE esocial_empresa_agrupamento(
cdEmpresa_agrupadora SMALLINT NOT NULL,
cdEmpresa_agrupada SMALLINT NOT NULL UNIQUE,
CONSTRAINT uk_esocial_empresa_agrupamento UNIQUE (cdEmpresa_agrupadora, cdEmpresa_agrupada)
);", 512, glbDataBaseODBC)
        End If
    End Sub

End Class
