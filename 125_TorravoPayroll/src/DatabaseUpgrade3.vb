' Upgrades the database to version 5190213. AtualizaVersao5190213 stores LeDataReferencia's result
' in glbDtRef and opens a transaction. It then runs a fixed sequence of data fixes, records the
' version through supAtualizaVersao and modAbertura.AtualizaVersaoEmpresa, and commits; any
' exception before the commit rolls back and is rethrown. Most steps pass one SQL statement to
' funCreateRecordsetEx or funExecutaSQLEx, and several share the module-level glbSQL buffer. The
' permission and option remaps rely on inserting copies before deleting the rows they copy from.
' Index creation on the ICCategoriaEconomica, ICEVENTO and ICLOTACAO tables runs after the commit
' and swallows its own errors, while VI_Atualiza_MotivoAfastamentoIntervalo is a separate public
' routine guarded by a marker column.
Imports SULibrary
Imports VBLibrary

Module DatabaseUpgrade3
    ''' <summary>
    ''' Runs every data step of this version inside one transaction opened by supBeginTrans. The
    ''' steps return nothing, so they signal failure only by throwing, which jumps to the Catch,
    ''' calls supRollback and rethrows to the caller. The two version stamps come after all data
    ''' steps, so a version is recorded only when every step has finished without an exception.
    ''' </summary>
    Public Sub AtualizaVersao5190213()

        Try

            'Esta parte da atualização deve ser SEMPRE cópia para o próximo
            glbDtRef = LeDataReferencia()
            ' Every statement from here up to supCommitTrans is undone by supRollback if anything
            ' throws; the glbDtRef assignment above is made before the transaction opens and is
            ' not undone.
            supBeginTrans()

            ' Runs through funExecutaSQLEx on glbDatabaseEmpresaODBC, unlike most later steps,
            ' which go through funCreateRecordsetEx.
            VI_Ajusta_Periodo_Cedencia_Demitidos()

            ' This step catches and discards its own errors, so a failure inside it cannot abort
            ' the upgrade or trigger the rollback.
            AjustaAtoLegal_CampoinTabelaMovimento()

            AtualizaUnificacaoDoModuloPessoa()

            AtualizaPermissoesPessoasEContratos()

            ' Both permission steps rewrite PERMISSAONEGADA, but the option keys they read and
            ' delete do not overlap, so running one before the other does not change the final
            ' rows.
            AtualizaPermissoesMovimentos()

            ' Moves the PARAMETRO_DEMONSTRATIVO_OPCAO rows of section OPCOES into four new
            ' sections; running it twice copies nothing the second time because the source rows
            ' are deleted on the first run.
            AtualizaOpcoesDemonstrativoDaFolha()

            ' Adds a default INSTALACAOCAMPOSCADASTROPESSOA row only when that table is empty, so
            ' it is harmless on databases that already have one.
            AjustaInstalacaoCamposCadastroPessoa()

            'Aqui todas as atualizações da versão foram executadas
            If Not supAtualizaVersao(5190213, 5190213) Then
                ' A False result is turned into an exception so the Catch rolls back the data
                ' changes instead of committing them without a version record.
                Throw New Exception("Erro ao executar o método de atualização 'supAtualizaVersao(5190213, 5190213)'.")
            End If

            ' The company-level version record must also succeed before the commit; a False here
            ' discards both the data changes and the record written by supAtualizaVersao.
            If Not modAbertura.AtualizaVersaoEmpresa(5190213, 5190213) Then
                Throw New Exception("Erro ao executar o método de atualização 'AtualizaVersaoEmpresa(5190213, 5190213)'.")
            End If

            ' From this point the version is committed, and nothing that follows can undo it.
            supCommitTrans()

            ' Runs after the commit, outside the transaction; its own Try discards errors, so a
            ' failed or already existing index never undoes the committed upgrade.
            CriaIndices_Performance_IntegracaoContabilNovo()

        Catch ex As Exception

            ' Reached for any exception raised before supCommitTrans, including the two
            ' version-stamp checks; after the rollback the exception propagates to the caller of
            ' AtualizaVersao5190213.
            supRollback()
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Splits the single OPCOES section of PARAMETRO_DEMONSTRATIVO_OPCAO into four sections by
    ''' copying each row with the same idParametroDemonstrativo, chave and valor. For example, a row
    ''' with idParametroDemonstrativo 7 in OPCOES becomes four rows for id 7 in OPCOES_GPRE,
    ''' OPCOES_GPFP, OPCOES_GPFE and OPCOES_GP13, and the original row is then removed.
    ''' </summary>
    Private Sub AtualizaOpcoesDemonstrativoDaFolha()

        ' Each INSERT selects from the OPCOES rows as they stand, so all four copies must be made
        ' before the DELETE below removes their source.
        funCreateRecordsetEx(
            "INSERT INTO PARAMETRO_DEMONSTRATIVO_OPCAO(idParametroDemonstrativo, chave, valor, secao)
                   SELECT idParametroDemonstrativo, chave, valor, 'OPCOES_GPRE' FROM PARAMETRO_DEMONSTRATIVO_OPCAO
                   where secao = 'OPCOES'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PARAMETRO_DEMONSTRATIVO_OPCAO(idParametroDemonstrativo, chave, valor, secao)
                   SELECT idParametroDemonstrativo, chave, valor, 'OPCOES_GPFP' FROM PARAMETRO_DEMONSTRATIVO_OPCAO
                   where secao = 'OPCOES'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PARAMETRO_DEMONSTRATIVO_OPCAO(idParametroDemonstrativo, chave, valor, secao)
                   SELECT idParametroDemonstrativo, chave, valor, 'OPCOES_GPFE' FROM PARAMETRO_DEMONSTRATIVO_OPCAO
                   where secao = 'OPCOES'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PARAMETRO_DEMONSTRATIVO_OPCAO(idParametroDemonstrativo, chave, valor, secao)
                   SELECT idParametroDemonstrativo, chave, valor, 'OPCOES_GP13' FROM PARAMETRO_DEMONSTRATIVO_OPCAO
                   where secao = 'OPCOES'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Must stay last: once the OPCOES rows are gone, the four inserts above find nothing to
        ' copy.
        funCreateRecordsetEx(
            "DELETE FROM PARAMETRO_DEMONSTRATIVO_OPCAO
                   where secao = 'OPCOES'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

    End Sub

    ''' <summary>
    ''' Remaps denied-permission rows (CdUsuario, ChOpcao, tpPermissao) from old movement menu keys
    ''' to new ones. Each INSERT copies the rows of an old key under a new key for the same user and
    ''' permission type, and its NOT EXISTS clause skips a pair that already has the new key, so
    ''' reruns add nothing. The old keys are deleted only after every copy has been made.
    ''' </summary>
    Private Sub AtualizaPermissoesMovimentos()

        ' Copies menuMovimentosImp denials to menuMovimentoImp; the unaliased PERMISSAONEGADA
        ' inside the subquery refers to the row being selected, and X is the row looked up for the
        ' duplicate check.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuMovimentoImp', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimentosImp'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuMovimentoImp'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' This and the next three statements copy each menuMovimento denial to
        ' menuParametrizacaoM, menuMovimentos, menuFrequencia and menuRelatorio in turn, each with
        ' its own duplicate check.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuParametrizacaoM', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimento'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuParametrizacaoM'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuMovimentos', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimento'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuMovimentos'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuFrequencia', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimento'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuFrequencia'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuRelatorio', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimento'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatorio'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Keeps a menuMovimento denial only when the same user and permission type also has a
        ' menuMovimentosImp denial. For example, user 3 with type 1 on both keys keeps
        ' menuMovimento, while user 4 with only menuMovimento loses it. This must run before the
        ' next statement, which deletes the menuMovimentosImp rows this test reads.
        funCreateRecordsetEx(
            "DELETE FROM PERMISSAONEGADA
                   WHERE ChOpcao = 'menuMovimento'
                     AND not exists (select 1 from PERMISSAONEGADA x
                                     where x.ChOpcao = 'menuMovimentosImp'
 			                           and x.CdUsuario = PERMISSAONEGADA.CdUsuario
				                       and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Removes the old key entirely; its denials were already copied to menuMovimentoImp by the
        ' first INSERT.
        funCreateRecordsetEx(
            "DELETE FROM PERMISSAONEGADA WHERE ChOpcao = 'menuMovimentosImp'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

    End Sub

    ''' <summary>
    ''' Remaps denied-permission rows for the person, contract and report menus. New keys are copied
    ''' from menuContratos, MenuPessoa and menuContratosRelat for the same CdUsuario and
    ''' tpPermissao, with a NOT EXISTS check against duplicates. The old keys are then removed, and
    ''' the delete order matters because the conditional delete of menuContratos reads the
    ''' MenuPessoa and menuContratosRelat rows that are removed last.
    ''' </summary>
    Private Sub AtualizaPermissoesPessoasEContratos()

        ' Copies menuContratos denials to menuContratosMod; the menuContratos rows themselves are
        ' removed later only for users who also have MenuPessoa or menuContratosRelat denials.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuContratosMod', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuContratos'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuContratosMod'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Copies MenuPessoa denials to menuPessoas before the MenuPessoa rows are deleted at the
        ' end of this method.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuPessoas', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'MenuPessoa'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuPessoas'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Copies menuContratosRelat denials to menuRelatoriosLeg.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   select CdUsuario, 'menuRelatoriosLeg', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'menuContratosRelat'
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosLeg'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Drops every menuRelatoriosCad denial unconditionally; nothing is copied from this key.
        funCreateRecordsetEx(
            "Delete from PERMISSAONEGADA WHERE ChOpcao = 'menuRelatoriosCad'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' The EXISTS clause is satisfied by the selected row itself, so the filter is just ChOpcao
        ' = 'menuContratosRelat' plus the duplicate check. DISTINCT collapses repeated (CdUsuario,
        ' tpPermissao) pairs into one new row. The same shape is repeated for menuRelatoriosCadD,
        ' CadE, CadP, CadM, menuRelatoriosCCDupl and menuRelatorioMolGrav.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCadC', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosCadC'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCadD', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosCadD'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCadE', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosCadE'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCadP', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosCadP'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCadM', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatoriosCadM'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatoriosCCDupl', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                         WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                           and X.ChOpcao = 'menuRelatoriosCCDupl'
				                           and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select distinct CdUsuario, 'menuRelatorioMolGrav', tpPermissao from PERMISSAONEGADA
                   WHERE not exists(SELECT 1 FROM PERMISSAONEGADA X
                                         WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                           and X.ChOpcao = 'menuRelatorioMolGrav'
				                           and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and (ChOpcao = 'menuContratosRelat' 
                          and exists (SELECT 1 FROM PERMISSAONEGADA X
                                  WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                    and X.ChOpcao = 'menuContratosRelat'
                                    and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' This and the next three statements copy MenuPessoa denials to MenuRelatorioE,
        ' menuRelatorioD, menuRelatorioA and MenuRelatorioF. As above, the EXISTS test matches the
        ' selected row itself, and only the NOT EXISTS check filters anything out.
        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select CdUsuario, 'MenuRelatorioE', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'MenuPessoa'
                     and exists (SELECT 1 FROM PERMISSAONEGADA X 
                                 WHERE X.ChOpcao = 'MenuPessoa'
			                       and X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                   and X.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'MenuRelatorioE'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select CdUsuario, 'menuRelatorioD', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'MenuPessoa'
                     and exists (SELECT 1 FROM PERMISSAONEGADA X 
                                 WHERE X.ChOpcao = 'MenuPessoa'
			                       and X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                   and X.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatorioD'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select CdUsuario, 'menuRelatorioA', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'MenuPessoa'
                     and exists (SELECT 1 FROM PERMISSAONEGADA X 
                                 WHERE X.ChOpcao = 'MenuPessoa'
		                           and X.CdUsuario = PERMISSAONEGADA.CdUsuario
			                       and X.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'menuRelatorioA'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        funCreateRecordsetEx(
            "INSERT INTO PERMISSAONEGADA(CdUsuario, ChOpcao, tpPermissao)
                   Select CdUsuario, 'MenuRelatorioF', tpPermissao from PERMISSAONEGADA
                   WHERE ChOpcao = 'MenuPessoa'
                     and exists (SELECT 1 FROM PERMISSAONEGADA X 
                                 WHERE X.ChOpcao = 'MenuPessoa'
		                           and X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                   and X.tpPermissao = PERMISSAONEGADA.tpPermissao)
                     and not exists(SELECT 1 FROM PERMISSAONEGADA X
                                    WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
				                      and X.ChOpcao = 'MenuRelatorioF'
				                      and x.tpPermissao = PERMISSAONEGADA.tpPermissao)",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Removes a menuContratos denial when the same user and permission type also has a
        ' MenuPessoa or menuContratosRelat denial. For example, user 5 with type 2 on
        ' menuContratos and MenuPessoa loses menuContratos, while user 6 with only menuContratos
        ' keeps it. It must run before the two deletes that follow, because they remove the rows
        ' this test looks for.
        funCreateRecordsetEx(
            "DELETE FROM PERMISSAONEGADA
                   WHERE ChOpcao = 'menuContratos'
                     AND (exists (select 1 from PERMISSAONEGADA x
                                  where x.ChOpcao = 'MenuPessoa'
			                        and x.CdUsuario = PERMISSAONEGADA.CdUsuario
					                and x.tpPermissao = PERMISSAONEGADA.tpPermissao)
                          OR exists (SELECT 1 FROM PERMISSAONEGADA X
                                     WHERE X.CdUsuario = PERMISSAONEGADA.CdUsuario
                                       and X.ChOpcao = 'menuContratosRelat'
                                       and X.tpPermissao = PERMISSAONEGADA.tpPermissao))",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Every copy from MenuPessoa has been made above, so its rows can now go.
        funCreateRecordsetEx(
            "DELETE FROM PERMISSAONEGADA WHERE ChOpcao = 'MenuPessoa'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

        ' Runs last because the menuRelatoriosLeg and report-key copies and the menuContratos
        ' delete all read menuContratosRelat rows.
        funCreateRecordsetEx(
            "DELETE FROM PERMISSAONEGADA WHERE ChOpcao = 'menuContratosRelat'",
            640,
            glbDatabase,
            glbDataBaseODBC,
            tpForwardOnly,
            glbPlataforma
        )

    End Sub

    ''' <summary>
    ''' Merges the BOTAO rows of the Pessoa and Contratos modules under one module name and
    ''' executable. Rows with any other NM_MODULO are untouched, and a rerun matches nothing because
    ''' the old names no longer exist. The statement is kept in the shared glbSQL buffer, which
    ''' later steps overwrite.
    ''' </summary>
    Private Sub AtualizaUnificacaoDoModuloPessoa()

        glbSQL =
            "UPDATE BOTAO SET
                      NM_MODULO = 'Pessoas/Contratos',
                      NM_EXE = 'gpct.exe'
                   WHERE NM_MODULO = 'Pessoa' Or NM_MODULO = 'Contratos'"
        funCreateRecordsetEx(glbSQL, 640, glbDatabase, glbDataBaseODBC, tpForwardOnly, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Rebuilds the absence and interval history once per company database, using the marker column
    ''' inControleVersaoInterm in InstalacaoGeral. A value of 6 means the rebuild already finished,
    ''' and the routine returns immediately. Otherwise it zeroes inContaAte31 on every
    ''' MotivoAfastamentoIntervalo row, rebuilds the history for each affected contract, and only
    ''' then writes 6. This routine opens no transaction of its own, so a failure midway leaves the
    ''' marker unset and the next run repeats the whole sequence.
    ''' </summary>
    Public Sub VI_Atualiza_MotivoAfastamentoIntervalo(parFrmWait As clsJanelaProgresso)

        glbSQL = "Select inControleVersaoInterm from InstalacaoGeral"

        Dim objRec As DAORecordset

        Call funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, objRec)

        ' Reads only the first InstalacaoGeral row; the recordset is closed on both paths before
        ' continuing.
        If objRec![inControleVersaoInterm].Value = 6 Then

            objRec.Close()
            Exit Sub

        End If

        objRec.Close()

        ' Has no WHERE clause, so every MotivoAfastamentoIntervalo row gets inContaAte31 = 0
        ' before any history is rebuilt.
        glbSQL = "Update MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " set inContaAte31 = 0 "

        Call funExecutaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' DISTINCT yields one row per (cdMatricula, sqContrato) pair, so each contract is rebuilt
        ' once even if it has many HistoricoAfastamento rows recorded on or after the cutoff.
        glbSQL = "Select distinct cdMatricula, sqContrato from HistoricoAfastamento "
        glbSQL = glbSQL & " where dtGravacao >= '07/17/2019'"

        Call funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, objRec)

        While objRec.EOF = False

            ' AbsolutePosition and RecordCount from the open recordset give the "n of total"
            ' progress shown in the wait window passed in by the caller.
            parFrmWait.SetSubProcessMessage(String.Format("Atualizando Histórico de Afastamento e Intervalos... {0} de {1}", objRec.AbsolutePosition, objRec.RecordCount))

            ' A False result stops the loop with an exception before the marker is written;
            ' contracts rebuilt earlier in the loop keep their changes.
            If RefazHistoricoAfastamentoIntervalo(objRec!cdMatricula.Value, objRec!sqContrato.Value, 0) = False Then
                Throw New Exception("Erro ao refazer o histórico de afastamentos.")

            End If

            objRec.MoveNext()

        End While

        objRec.Close()

        ' Written only after every contract was rebuilt without error, so the check at the top
        ' skips the work on later calls.
        glbSQL = "Update InstalacaoGeral set inControleVersaoInterm = 6"

        Call funExecutaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Creates five nonclustered indexes on ICCategoriaEconomica, ICEVENTO and ICLOTACAO in the
    ''' company database, keyed by nrAnoExercicio and nrMesExercicio plus other columns. All five
    ''' statements share one Try. A failure on any of them, for instance because an index of that
    ''' name already exists, ends the block, skips the remaining statements and is discarded. The
    ''' returned counts in numRecs are never read.
    ''' </summary>
    Private Sub CriaIndices_Performance_IntegracaoContabilNovo()

        Dim numRecs As Integer

        Try

            ' The INCLUDE column is stored in the index leaf pages, so a query filtering on year
            ' and month that reads dsCategoriaEconomica can be answered from the index alone.
            numRecs = supCreateRecordset(
                " CREATE NONCLUSTERED INDEX [IDX_ICCategoriaEconomica_Perf0001] ON [dbo].[ICCategoriaEconomica]" & _
                " (" & _
                "  [nrAnoExercicio] ASC," & _
                "  [nrMesExercicio] ASC" & _
                " )" & _
                " INCLUDE (    [dsCategoriaEconomica]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]",
                640,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                tpForwardOnly,
                glbPlataforma
            )

            numRecs = supCreateRecordset(
                " CREATE NONCLUSTERED INDEX [IDX_ICEVENTO_Perf0001] ON [dbo].[ICEVENTO]" & _
                " (" & _
                "  [nrAnoExercicio] ASC," & _
                "  [nrMesExercicio] ASC" & _
                " )" & _
                " INCLUDE (    [dsEvento]," & _
                "  [cdTipoDespesa]," & _
                "  [cdCategoriaEconomica]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]",
                640,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                tpForwardOnly,
                glbPlataforma
            )

            ' Inserts cdCategoriaEconomica between year and month so lookups by year and category
            ' are covered as well as those by year and month.
            numRecs = supCreateRecordset(
                " CREATE NONCLUSTERED INDEX [IDX_ICCategoriaEconomica_Perf0002] ON [dbo].[ICCategoriaEconomica]" & _
                " (" & _
                "  [nrAnoExercicio] ASC," & _
                "  [cdCategoriaEconomica] ASC," & _
                "  [nrMesExercicio] ASC" & _
                " )" & _
                " INCLUDE (    [dsCategoriaEconomica]) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]",
                640,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                tpForwardOnly,
                glbPlataforma
            )

            ' This index and IDX_ICLOTACAO_Perf0002 have no INCLUDE list, so they serve as keys
            ' for filtering and ordering only.
            numRecs = supCreateRecordset(
                " CREATE NONCLUSTERED INDEX [IDX_ICLOTACAO_Perf0001] ON [dbo].[ICLOTACAO]" & _
                " (" & _
                "  [nrAnoExercicio] ASC," & _
                "  [nrMesExercicio] ASC," & _
                "  [cdNivelEstruturaLancamento] ASC" & _
                " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]",
                640,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                tpForwardOnly,
                glbPlataforma
            )

            numRecs = supCreateRecordset(
                " CREATE NONCLUSTERED INDEX [IDX_ICLOTACAO_Perf0002] ON [dbo].[ICLOTACAO]" & _
                " (" & _
                "  [nrAnoExercicio] ASC," & _
                "  [nrMesExercicio] ASC," & _
                "  [cdReferencia] ASC," & _
                "  [cdverba] ASC" & _
                " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]",
                640,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                tpForwardOnly,
                glbPlataforma
            )

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets inTabelaMovimento to 1 on AtoTipoMovimento rows where it is NULL, and where it is 0
    ''' with CdTipoMovimentoAto above 500. For example, code 501 with 0 becomes 1, code 500 with 0
    ''' stays 0, and NULL becomes 1 for any code. Both statements share one Try, so an error in the
    ''' first skips the second, and neither error reaches the upgrade's rollback.
    ''' </summary>
    Private Sub AjustaAtoLegal_CampoinTabelaMovimento()

        Try
            funCreateRecordsetEx("UPDATE AtoTipoMovimento SET inTabelaMovimento = 1 WHERE inTabelaMovimento " & _
                                    " IS NULL", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    tpForwardOnly, glbPlataforma)
            ' The test is strictly greater than 500, so code 500 itself is left unchanged.
            funCreateRecordsetEx("UPDATE AtoTipoMovimento SET inTabelaMovimento = 1 WHERE inTabelaMovimento = 0 " & _
                                    "and CdTipoMovimentoAto > 500", 640, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, tpForwardOnly, glbPlataforma)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shortens assignment periods in HISTORICOCEDENCIA that end after the contract's termination
    ''' date, setting dtFim to the day before dtRescisao. For example, a termination on day 10 of a
    ''' month with an end on day 20 gives an end on day 9. Rows ending on or before the termination
    ''' day, and rows with a NULL dtFim or dtRescisao, fail the comparison and are left as they are.
    ''' </summary>
    Private Sub VI_Ajusta_Periodo_Cedencia_Demitidos()


        ' UPDATE ... FROM with a join and DATEADD is SQL Server syntax; each fragment appended
        ' below begins with spaces, so the concatenated pieces stay separated.
        glbSQL =
            "UPDATE HisCed set HisCed.dtFim = DATEADD(day, -1 ,fun.dtRescisao) from "
        glbSQL = glbSQL & _
        " HISTORICOCEDENCIA As HisCed"
        glbSQL = glbSQL & _
        "            inner join funcionario as fun"
        glbSQL = glbSQL & _
        "            on fun.cdMatricula = HisCed.cdMatricula"
        glbSQL = glbSQL & _
        "           and fun.SqContrato = HisCed.sqContrato"
        glbSQL = glbSQL & _
        "           and HisCed.dtFim > fun.dtRescisao"

        ' The join matches on both cdMatricula and SqContrato, so only the period belonging to the
        ' same contract as the termination is changed.
        Call funExecutaSQLEx(glbSQL, 640, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Seeds INSTALACAOCAMPOSCADASTROPESSOA with inPermiteInformacoesParciaisPessoa = 0 when that
    ''' table has no rows.
    ''' </summary>
    Private Sub AjustaInstalacaoCamposCadastroPessoa()

        ' The SELECT produces one row per row of empresa, so an empresa table with one row adds
        ' one settings row and an empty empresa table adds none; once the target table has any
        ' row, NOT EXISTS makes the statement insert nothing.
        funCreateRecordsetEx(
            "INSERT INTO INSTALACAOCAMPOSCADASTROPESSOA (inPermiteInformacoesParciaisPessoa) " &
            " select 0 from empresa " &
            " where not exists (select top 1 * from INSTALACAOCAMPOSCADASTROPESSOA)",
            640,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            tpForwardOnly,
            glbPlataforma
        )

    End Sub

End Module
