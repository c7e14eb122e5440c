' Upgrades the evaluation tables and a few related tables by sending SQL text, one statement at a
' time through the shared glbSQL variable, to supCreateRecordset. Each upgrade method follows the
' same order: it asks AuditaBaseDados about one table and column and returns at once when that
' gives True. Otherwise it adds the column, refreshes TableDefs when glbPlataforma is 1, and
' back-fills rows where the new column is null. nvErro holds the negated result of each call but
' only decides whether the first refresh runs, so later statements run whatever it holds. Each
' method targets either the company pair (glbDataBaseEmpresa, glbDatabaseEmpresaODBC) or the
' glbDatabase pair, chosen per table.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Calls the AV insert routines in a fixed order: the evaluation, the factor, questions 1 and
    ''' 2, then alternatives 1 through 16. No result is checked between calls, so only an exception
    ''' raised by one of them keeps the later ones from running.
    ''' </summary>
    Sub ChamaInsereAV()
        AV_Avaliacao1()
        AV_Fator1()
        AV_Questao1()
        AV_Questao2()
        AV_Alternativa1()
        AV_Alternativa2()
        AV_Alternativa3()
        AV_Alternativa4()
        AV_Alternativa5()
        AV_Alternativa6()
        AV_Alternativa7()
        AV_Alternativa8()
        AV_Alternativa9()
        AV_Alternativa10()
        AV_Alternativa11()
        AV_Alternativa12()
        AV_Alternativa13()
        AV_Alternativa14()
        AV_Alternativa15()
        AV_Alternativa16()

    End Sub

    ''' <summary>
    ''' Seeds AV_FatorCargo with factor weights for evaluation 3. Cargo 392 gets only factors 6 and
    ''' 7, while cargos 393, 394 and 395 each get factors 1 through 7, which makes 23 separate
    ''' INSERTs. Each INSERT overwrites nvErro without checking it, so a failed row does not stop
    ''' the rest. The weights add up differently per cargo: 393 totals 4+3+3+3+1+3+3 = 20, while 394
    ''' and 395 each total 17.
    ''' </summary>
    Private Sub AV_FatorCargo11()
        Dim nvErro As Boolean
        'insert do fatorcargo

        'Cargo Administrativo
        '392.00
        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (392.00,3.00,6.00,2.00)"
        ' The column list names no cdFuncao, so on a table that already has that column these rows
        ' get whatever the database supplies for it.
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (392.00,3.00,7.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        'Gerente Administrativo
        '393.00
        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,1.00,4.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,2.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,3.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,4.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,5.00,1.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,6.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (393.00,3.00,7.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        'Diretor Administrativo
        '394.00
        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,1.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,2.00,4.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,3.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,4.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,5.00,1.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,6.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (394.00,3.00,7.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        'Presidente
        '395.00
        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,1.00,4.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,2.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,3.00,3.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,4.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,5.00,1.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,6.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "INSERT INTO AV_FatorCargo" & _
                 "(cdCargo,cdAvaliacao,cdFator,nrPesoFator)" & _
                 " VALUES (395.00,3.00,7.00,2.00)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)


    End Sub

    ''' <summary>
    ''' Adds cdFuncao to AV_FatorCargo and, when allowed, builds a primary index that includes it.
    ''' The order matters: the column must exist and hold no nulls before the index statement runs.
    ''' </summary>
    Sub AtualizaTabela_AV_FatorCargo()
        Dim nvErro As Boolean

        ' When the audit returns True for cdFuncao, the whole method, including the index step, is
        ' skipped, so a repeated call stops here.
        If AuditaBaseDados("GP", "AV_FatorCargo", "cdFuncao", " ", False) = True Then
            Exit Sub
        End If

        'cria campo cdFuncao
        glbSQL = "ALTER TABLE AV_FatorCargo ADD COLUMN cdFuncao TEXT (6)"
        ' nvErro is True when supCreateRecordset reports failure. Here it only decides whether
        ' this first refresh happens.
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This refresh runs on platform 1 whether or not the ALTER succeeded, so the TableDefs
        ' collection is reread before the UPDATE below.
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Existing rows get a single space instead of staying null, because the primary index
        ' built below covers cdFuncao and a Jet primary index rejects null key values. For
        ' example, row (392, 3, 6) becomes key (392, ' ', 3, 6).
        glbSQL = "UPDATE AV_FatorCargo set cdFuncao = ' '"
        glbSQL = glbSQL & " Where cdFuncao is null"

        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' CREATE INDEX is issued only when supTrataDependenciaTabela returns True for
        ' AV_FatorCargo with mode 2. Otherwise the new column and its back-fill stay, but no index
        ' statement is sent.
        If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "AV_FatorCargo", "", 2) = True Then

            glbSQL = "CREATE INDEX PK_AV_FatorCargo ON AV_FatorCargo"
            ' WITH PRIMARY is Jet SQL syntax. With the key order cdCargo, cdFuncao, cdAvaliacao,
            ' cdFator, two rows may share cargo, evaluation and factor only when their cdFuncao
            ' differs.
            glbSQL = glbSQL & "(cdCargo,cdFuncao,cdAvaliacao,cdFator) WITH PRIMARY"
            nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            If nvErro = False Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds nrDivisorPontos as a DOUBLE to AV_Avaliacao. Evaluations with a null value get 100, and
    ''' rows that already hold a value are not touched by the null filter.
    ''' </summary>
    Sub AtualizaTabela_AV_Avaliacao()
        Dim nvErro As Boolean

        ' A True audit result for nrDivisorPontos leaves the table exactly as it is, with no ALTER
        ' and no back-fill.
        If AuditaBaseDados("GP", "AV_Avaliacao", "nrDivisorPontos", " ", False) = True Then
            Exit Sub
        End If

        'cria campo novo em AV_Avaliacao
        glbSQL = "ALTER TABLE AV_Avaliacao ADD COLUMN nrDivisorPontos DOUBLE"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        glbSQL = "UPDATE AV_Avaliacao set nrDivisorPontos = 100"
        glbSQL = glbSQL & " Where nrDivisorPontos is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds the one-character flag inAvaliacao to Ausencia in the company database, so that
    ''' existing absences hold 'N' rather than null.
    ''' </summary>
    Sub Atualiza_TabelaAusencia()
        Dim nvErro As Boolean

        If AuditaBaseDados("GP", "Ausencia", "inAvaliacao", " ", False) = True Then
            Exit Sub
        End If

        glbSQL = "ALTER TABLE Ausencia ADD COLUMN inAvaliacao TEXT (1)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If


        ' Only null rows are set, so rerunning the UPDATE alone never overwrites a flag that was
        ' already changed to another value.
        glbSQL = "UPDATE Ausencia set inAvaliacao = 'N'"
        glbSQL = glbSQL & " where inAvaliacao is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Same pattern for MotivoAfastamentoIntervalo, but the ALTER and UPDATE use the glbDatabase
    ''' pair instead of the company pair, while the audit is still asked with the "GP" code.
    ''' </summary>
    Sub Atualiza_TabelaMotivoAfastamentoIntervalo()
        Dim nvErro As Boolean

        If AuditaBaseDados("GP", "MotivoAfastamentoIntervalo", "inAvaliacao", " ", False) = True Then
            Exit Sub
        End If

        glbSQL = "ALTER TABLE MotivoAfastamentoIntervalo ADD COLUMN inAvaliacao TEXT (1)"
        ' The first refresh is made on glbDatabase because that is the database this ALTER was
        ' sent to.
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If


        glbSQL = "UPDATE MotivoAfastamentoIntervalo set inAvaliacao = 'N'"
        glbSQL = glbSQL & " where inAvaliacao is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Audits with the "GPG" code and writes through the glbDatabase pair. Existing motives start
    ''' with inAvaliacao set to 'N'.
    ''' </summary>
    Sub Atualiza_TabelaMotivoAfastamento()
        Dim nvErro As Boolean

        If AuditaBaseDados("GPG", "MotivoAfastamento", "inAvaliacao", " ", False) = True Then
            Exit Sub
        End If

        glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inAvaliacao TEXT (1)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        glbSQL = "UPDATE MotivoAfastamento set inAvaliacao = 'N'"
        glbSQL = glbSQL & " where inAvaliacao is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds inAvaliacao to MovimentoFuncao in the company database and sets 'N' on every row where
    ''' it is null, using the same audit, refresh and back-fill order as the other methods.
    ''' </summary>
    Sub Atualiza_TabelaMovimentoFuncao()
        Dim nvErro As Boolean

        If AuditaBaseDados("GP", "MovimentoFuncao", "inAvaliacao", " ", False) = True Then
            Exit Sub
        End If

        glbSQL = "ALTER TABLE MovimentoFuncao ADD COLUMN inAvaliacao TEXT (1)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        glbSQL = "UPDATE MovimentoFuncao set inAvaliacao = 'N'"
        glbSQL = glbSQL & " where inAvaliacao is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds inAvaliacao to MotivoEvolucao through the glbDatabase pair. Here both refreshes target
    ''' glbDatabase, the same object the ALTER went to.
    ''' </summary>
    Sub Atualiza_TabelaMotivoEvolucao()
        Dim nvErro As Boolean

        If AuditaBaseDados("GPG", "MotivoEvolucao", "inAvaliacao", " ", False) = True Then
            Exit Sub
        End If

        'cria campo novo em MotivoEvolucao
        glbSQL = "ALTER TABLE MotivoEvolucao ADD COLUMN inAvaliacao TEXT (1)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If

        glbSQL = "UPDATE MotivoEvolucao set inAvaliacao = 'N'"
        glbSQL = glbSQL & " where inAvaliacao is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Handles inEnquadramento on MotivoEvolucao with its own audit, so this column is added or
    ''' skipped independently of inAvaliacao on the same table.
    ''' </summary>
    Sub Atualiza_TabelaMotivoEvolucaoENQ()
        Dim nvErro As Boolean

        If AuditaBaseDados("GPG", "MotivoEvolucao", "inEnquadramento", " ", False) = True Then
            Exit Sub
        End If

        'cria campo novo em MotivoEvolucao
        glbSQL = "ALTER TABLE MotivoEvolucao ADD COLUMN inEnquadramento TEXT (1)"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDatabase.TableDefs.Refresh()
        End If

        ' New enquadramento flags start as 'N' only where the column is still null after the
        ' ALTER.
        glbSQL = "UPDATE MotivoEvolucao set inEnquadramento = 'N'"
        glbSQL = glbSQL & " where inEnquadramento is null"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds dtAvaliacaoSYS to AV_Funcionario and seeds it from the existing evaluation date.
    ''' </summary>
    Sub Atualiza_TabelaAV_Funcionario()
        Dim nvErro As Boolean

        If AuditaBaseDados("GP", "AV_Funcionario", "dtAvaliacaoSYS", " ", False) = True Then
            Exit Sub
        End If

        glbSQL = "ALTER TABLE AV_Funcionario ADD COLUMN dtAvaliacaoSYS DATE"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        'Passa a data da Avaliacao do funcionario para nova data criada
        glbSQL = "UPDATE AV_Funcionario set dtAvaliacaoSYS = dtAvaliacao"
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Adds nrSequencia to AV_Funcionario, sets it to 0 where null, and then hands over to
    ''' AtualizaNrSequencia_AVD.
    ''' </summary>
    Sub AtualizaTabelaAV_Funcionario5060200()
        Dim nvErro As Boolean

        ' A True audit result for nrSequencia returns before AtualizaNrSequencia_AVD as well, so
        ' that routine runs only on the path where the column is being added.
        If AuditaBaseDados("GP", "AV_Funcionario", "nrSequencia", " ", False) = True Then
            Exit Sub
        End If

        ' The statement text depends on glbPlataforma. Platform 1 gets ADD COLUMN with INTEGER,
        ' and any other value gets ADD without COLUMN and with SMALLINT.
        If glbPlataforma = 1 Then
            glbSQL = "ALTER TABLE AV_Funcionario ADD COLUMN nrSequencia INTEGER "
        Else
            glbSQL = "ALTER TABLE AV_Funcionario ADD nrSequencia SMALLINT "
        End If
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        If nvErro = False Then
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' Every row that is still null gets 0, so no null sequence numbers remain when
        ' AtualizaNrSequencia_AVD runs.
        glbSQL = "UPDATE AV_Funcionario set nrSequencia = 0 WHERE nrSequencia is Null "

        ' The result of this UPDATE is not checked before the call that follows, so
        ' AtualizaNrSequencia_AVD runs even if the back-fill failed.
        nvErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        'atualiza nrSequencia de AVD
        AtualizaNrSequencia_AVD()

    End Sub


End Module
