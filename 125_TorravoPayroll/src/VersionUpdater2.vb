' Upgrades company data for version 5150504 by copying each qualifying employee's person NrPis
' into FUNCIONARIO.cdCI, then records the version through AtualizaVersaoEmpresa when
' supAtualizaVersao returns True. A failed update is logged with its SQL to locFile, and any other
' error jumps to the end label, ending the upgrade silently.
Imports SULibrary
Imports VBLibrary

Module VersionUpdater2
    Public Sub AtualizaVersao5150504()
        On Error GoTo Erro_Versao

        subConverteContribuinteIndividualFuncionario()

        If supAtualizaVersao(5150504, 5150504) Then
            Call AtualizaVersaoEmpresa(5150504, 5150504)
        End If

Erro_Versao:
    End Sub

    Public Sub subConverteContribuinteIndividualFuncionario()
        glbSQL = "Update FUNCIONARIO"
        glbSQL = glbSQL & " SET cdCI = (SELECT Pessoa.NrPis FROM PESSOA"
        glbSQL = glbSQL & " WHERE Pessoa.CdPessoa = FUNCIONARIO.CdPessoa)"
        glbSQL = glbSQL & " WHERE EXISTS(SELECT cdcategoriaTrabalhador FROM VINCULOEMPREGATICIO"
        glbSQL = glbSQL & " Where VinculoEmpregaticio.CdVinculoEmpregaticio = FUNCIONARIO.CdVinculoEmpregaticio"
        glbSQL = glbSQL & " AND cdCategoriaTrabalhador = 13)"
        ' Only rows whose cdCI is still 0 change, so a rerun keeps values already set.
        glbSQL = glbSQL & " AND cdCI = 0"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taTabela, glbPlataforma) Then
            subTrataErro()
        End If
    End Sub

    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
    End Sub

End Module
