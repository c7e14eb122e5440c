' Upgrades a company database to version 5190112 inside one transaction: reads the reference date,
' adds inDesconsideraAfastAnt to MotivoAfastamento and MotivoAfastamento_Historico, replaces null
' eSocial worker categories in VinculoEmpregaticio with 0, then records the version through both
' version calls before committing. Any exception, including a False return from either version
' call, rolls back and rethrows.
Option Strict Off
Option Explicit On

Imports SULibrary

Module MotivoAfastamentoUpgrade

    Public Sub AtualizaVersao5190112()

        Try

            glbDtRef = LeDataReferencia()

            supBeginTrans()
            AtualizaMotivoAfastamento()
            VI_Atualiza_CategoriaeSocial_VinculoEmpregaticio()


            If Not supAtualizaVersao(5190112, 5190112) Then
                Throw New Exception("Erro ao executar o método de atualização 'supAtualizaVersao(5190112, 5190112)'.")
            End If

            If Not AtualizaVersaoEmpresa(5190112, 5190112) Then
                Throw New Exception("Erro ao executar o método de atualização 'AtualizaVersaoEmpresa(5190112, 5190112)'.")
            End If

            supCommitTrans()

        Catch ex As Exception
            supRollback()
            Throw ex
        End Try

    End Sub

    Public Sub AtualizaMotivoAfastamento()

        ' The ALTER runs only when this audit call returns False, so a rerun skips a column it
        ' reports present.
        If Not AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento", "inDesconsideraAfastAnt", " ", 0) Then

            ' NOT NULL needs the DEFAULT 0 so that rows already in the table get a value.
            glbSQL = " ALTER TABLE MotivoAfastamento ADD inDesconsideraAfastAnt SMALLINT NOT NULL DEFAULT 0 "

            funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "MotivoAfastamento_Historico", "inDesconsideraAfastAnt", " ", 0) Then

            glbSQL = " ALTER TABLE MotivoAfastamento_Historico ADD inDesconsideraAfastAnt SMALLINT NOT NULL DEFAULT 0 "

            funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        End If

    End Sub
    Private Sub VI_Atualiza_CategoriaeSocial_VinculoEmpregaticio()

        glbSQL = "Update VinculoEmpregaticio"
        glbSQL = glbSQL & " Set cdCategoriaTrabalhador_eSocial = 0 "
        glbSQL = glbSQL & " Where cdCategoriaTrabalhador_eSocial Is Null "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
