' Imports exported SIGFIS and SICONFI tables from a zip archive into the database, and rewrites
' the foreign keys of each table so they point at the rows just stored. Each chain runs in a fixed
' order: vigência, then nível, then the main table, then ocorrência, hierarchy and relationship
' rows. Each table is loaded into a clsContainerDB, its IDs are recorded before Executar and read
' again after it, and dictionaries built from those two readings translate source IDs for the next
' table. After each write, CriptoGlobal regenerates the integrity backup. A separate path loads
' fonte/destinação relationship rows and filters them against the relationships already defined
' locally.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports FluentValidation.Validators
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Enumeracoes
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Partial Module modExportaDados

    ''' <summary>
    ''' Stores the SIGFIS vigência, nível and natureza tables in that order and fills
    ''' parnaturezaDictDEPARA with source natureza ID → stored natureza ID. Each level uses the same
    ''' pattern. Before Executar, it records a textual key → source ID. After Executar, it reads the
    ''' rows again and pairs that source ID with the ID now in the row. This pairing is what lets
    ''' the next table's foreign keys be rewritten. Returns True with the dictionary untouched when
    ''' the natureza file has no rows.
    ''' </summary>
    Private Function funImportaSIGFISNaturezas(ByVal parArquivoZip As SULibrary.clsZIP, ByVal parListaTabelas As SULibrary.clsContainer, ByVal parArquivoOrigem As String, ByVal parAtualizaInformacoes As clsAtualizaInformacoes, ByRef parnaturezaDictDEPARA As VBLibrary.VB6Dictionary, ByRef parFinalizaExecucao As Boolean) As Boolean

        ' Set to True only when the final natureza write fails. Every other exit leaves it False.
        parFinalizaExecucao = False

        If parAtualizaInformacoes IsNot Nothing Then
            ' Initial placeholder range of 5 for the partial bar. It is replaced by each table's
            ' row count once that table is known to have rows.
            Call parAtualizaInformacoes.subSetMaxProgressBarParcial(5, "Atualizando SIGFIS (Naturezas)")
        End If

        Dim lcdictVigenciaDEPARA As VBLibrary.VB6Dictionary
        Dim lcContainerNaturezasVigencia As clsContainerDB
        Dim lcContainerNaturezasSIGFIS As clsContainerDB

        Dim lcContainerNaturezasNivel As clsContainerDB
        Dim lcdictNaturezaVigenciaDE As VBLibrary.VB6Dictionary
        Dim lcdictNaturezaNivelDE As VBLibrary.VB6Dictionary

        Dim lcCriptoNatureza As CriptoGlobal


        ' Both containers come from the zip before any write, so the nível rows still carry source
        ' vigência IDs until they are translated below.
        lcContainerNaturezasVigencia = funImportaConfiguraCarregaNaturezaSIGFISVigencia(parArquivoZip, parListaTabelas, parArquivoOrigem)
        lcContainerNaturezasNivel = funImportaConfiguraCarregaNaturezaSIGFISNivel(parArquivoZip, parListaTabelas, parArquivoOrigem)

        If lcContainerNaturezasVigencia.Data.Count > 0 Then
            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(lcContainerNaturezasVigencia.Data.Count, "Atualizando SIGFIS (Vigência Natureza)")
            End If

            ' Maps DESCRICAO → source vigência ID. DESCRICAO is the only value assumed stable
            ' across Executar, so it serves as the join key between the before and after readings.
            lcdictVigenciaDEPARA = New VBLibrary.VB6Dictionary

            lcContainerNaturezasVigencia.Data.MoveFirst()
            While Not lcContainerNaturezasVigencia.Data.EOF
                lcdictVigenciaDEPARA.Add(lcContainerNaturezasVigencia.Data.FieldByName("DESCRICAO").AsString, lcContainerNaturezasVigencia.Data.FieldByName("ID").AsInteger)
                lcContainerNaturezasVigencia.Data.MoveNext()
            End While

            ' Writes the vigência rows. Any ID the write assigns is what the second pass reads
            ' back from the ID field.
            If Not lcContainerNaturezasVigencia.Executar() Then
                Return False
            End If

            lcdictNaturezaVigenciaDE = New VBLibrary.VB6Dictionary

            lcContainerNaturezasVigencia.Data.MoveFirst()
            While Not lcContainerNaturezasVigencia.Data.EOF
                ' Builds source vigência ID → stored vigência ID. For example, a row read as
                ' DESCRICAO "2024" with ID 3 and read back with ID 17 gives entry 3 → 17.
                lcdictNaturezaVigenciaDE.Add(lcdictVigenciaDEPARA.Item(lcContainerNaturezasVigencia.Data.FieldByName("DESCRICAO").AsString), lcContainerNaturezasVigencia.Data.FieldByName("ID").AsInteger)
                lcContainerNaturezasVigencia.Data.MoveNext()
            End While
        End If

        ' This block reads lcdictNaturezaVigenciaDE, which is only created when the vigência
        ' container had rows.
        If lcContainerNaturezasNivel.Data.Count > 0 Then
            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(lcContainerNaturezasNivel.Data.Count, "Atualizando SIGFIS (Nível Natureza)")
            End If

            ' Keyed by DESCRICAO plus the already translated vigência ID, because the same nível
            ' description can repeat under different vigências.
            Dim lcNaturezaVigenciaSIGFISTextoDEPARAID As New VBLibrary.VB6Dictionary

            lcContainerNaturezasNivel.Data.MoveFirst()
            While Not lcContainerNaturezasNivel.Data.EOF
                ' Replaces the source vigência ID with the stored one before the row is written.
                ' The text key built on the next line therefore uses the stored ID.
                lcContainerNaturezasNivel.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger = lcdictNaturezaVigenciaDE.Item(lcContainerNaturezasNivel.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger)
                ' Example key: DESCRICAO "Categoria" under stored vigência 17 gives "Categoria-17"
                ' → source nível ID.
                lcNaturezaVigenciaSIGFISTextoDEPARAID.Add(lcContainerNaturezasNivel.Data.FieldByName("DESCRICAO").AsString & "-" & lcContainerNaturezasNivel.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger, lcContainerNaturezasNivel.Data.FieldByName("ID").AsInteger)
                lcContainerNaturezasNivel.Data.MoveNext()
            End While

            ' A failed nível write returns False without setting parFinalizaExecucao.
            If Not lcContainerNaturezasNivel.Executar() Then
                Return False
            End If

            lcdictNaturezaNivelDE = New VBLibrary.VB6Dictionary

            lcContainerNaturezasNivel.Data.MoveFirst()
            While Not lcContainerNaturezasNivel.Data.EOF
                ' Builds source nível ID → stored nível ID by rebuilding the same
                ' "DESCRICAO-vigência" key from the written row.
                lcdictNaturezaNivelDE.Add(lcNaturezaVigenciaSIGFISTextoDEPARAID.Item(lcContainerNaturezasNivel.Data.FieldByName("DESCRICAO").AsString & "-" & lcContainerNaturezasNivel.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger), lcContainerNaturezasNivel.Data.FieldByName("ID").AsInteger)
                lcContainerNaturezasNivel.Data.MoveNext()
            End While

        End If
        'Tratamento de integridade

        lcCriptoNatureza = New CriptoGlobal
        ' Prepares integrity handling for the natureza table. It is used only after the natureza
        ' write succeeds.
        lcCriptoNatureza.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.SF_NATUREZA)

        'Carregamento do Conteiner original
        lcContainerNaturezasSIGFIS = funImportaSIGFISConfiguraCarregaNatureza(parArquivoZip, parListaTabelas, parArquivoOrigem)
        ' No natureza rows means nothing further to remap. parnaturezaDictDEPARA keeps whatever
        ' the caller passed in.
        If lcContainerNaturezasSIGFIS.Data.Count = 0 Then
            Return True
        ElseIf lcContainerNaturezasSIGFIS.Data.Count > 0 Then

            lcContainerNaturezasSIGFIS.Data.MoveFirst()
            'Melhora de performance
            Dim lcNaturezaSIGFISEExcluir As New VBLibrary.VB6Dictionary

            ' Rebuilt from scratch on every run that reaches this point, so stale entries from the
            ' caller are discarded.
            parnaturezaDictDEPARA = New VBLibrary.VB6Dictionary
            While Not lcContainerNaturezasSIGFIS.Data.EOF

                ' Despite its name, this dictionary only maps CODIGO → source natureza ID. That is
                ' the pre-write half of the DEPARA pairing.
                lcNaturezaSIGFISEExcluir.Add(lcContainerNaturezasSIGFIS.Data.FieldByName("CODIGO").AsString, lcContainerNaturezasSIGFIS.Data.FieldByName("ID").AsInteger)

                ' Points each natureza at its stored nível row. Every ID_NATUREZA_NIVEL must exist
                ' in lcdictNaturezaNivelDE.
                lcContainerNaturezasSIGFIS.Data.FieldByName("ID_NATUREZA_NIVEL").AsInteger = lcdictNaturezaNivelDE.Item(lcContainerNaturezasSIGFIS.Data.FieldByName("ID_NATUREZA_NIVEL").AsInteger)

                lcContainerNaturezasSIGFIS.Data.MoveNext()
            End While


            ' The only failure that sets parFinalizaExecucao before returning False.
            If Not lcContainerNaturezasSIGFIS.Executar() Then
                parFinalizaExecucao = True
                Return False
            End If

            ' Regenerates the integrity structure from the rows just written. A failure is raised
            ' as an exception, not returned as False.
            If Not lcCriptoNatureza.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcContainerNaturezasSIGFIS) Then
                Throw New Exception("Falha indeterminada durante a atualização da integridade")
            End If

            lcContainerNaturezasSIGFIS.Data.MoveFirst()
            While Not lcContainerNaturezasSIGFIS.Data.EOF

                ' Source natureza ID → stored natureza ID, joined on CODIGO. The ocorrência and
                ' hierarchy imports use this dictionary to translate their references.
                parnaturezaDictDEPARA.Add(lcNaturezaSIGFISEExcluir.Item(lcContainerNaturezasSIGFIS.Data.FieldByName("CODIGO").AsString), lcContainerNaturezasSIGFIS.Data.FieldByName("ID").AsInteger)

                lcContainerNaturezasSIGFIS.Data.MoveNext()
            End While
        End If

        If parAtualizaInformacoes IsNot Nothing Then
            ' The bar advances once for the whole natureza step, and only on the success path.
            Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True
    End Function


    ''' <summary>
    ''' Runs the Matriz de Saldos Contábeis natureza chain in dependency order. Naturezas come first
    ''' and produce the ID dictionary. Ocorrência and hierarchy consume that dictionary. The revenue
    ''' and expense relationships come last and also report problems into parTabMsgErro. Any step
    ''' returning False stops the chain. Exceptions are wrapped with a SICONFI-specific message.
    ''' </summary>
    Private Function funImportaSICONFINatureza(ByVal parArquivoZip As SULibrary.clsZIP, ByVal parListaTabelas As SULibrary.clsContainer, ByVal parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        Try

            Dim lcdictNatureza As VBLibrary.VB6Dictionary
            Dim lcFinalizaExecucao As Boolean
            Dim laRelacionamentos As Boolean

            ' False is passed to the hierarchy and relationship steps. Those steps receive it
            ' ByRef, so they may change it before the next one reads it.
            laRelacionamentos = False

            ' lcdictNatureza starts as Nothing and is filled ByRef here. Every later step depends
            ' on it.
            If funImportaMatrizSaldosContabeisNaturezas(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, lcFinalizaExecucao) = False Then
                Return False
            End If

            ' A True flag skips the dependent steps but still reports success to the caller.
            If lcFinalizaExecucao = True Then
                Return True
            End If

            If funImportaMatrizSaldosContabeisNaturezaOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza) = False Then
                Return False
            End If

            If funImportaMatrizSaldosContabeisHierarquiaNatureza(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, laRelacionamentos) = False Then
                Return False
            End If

            ' Receitas are processed before despesas. Both share the same natureza dictionary and
            ' relationship flag.
            If funImportaMatrizSaldosContabeisRelacionamentoReceitas(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, laRelacionamentos, parTabMsgErro) = False Then
                Return False
            End If

            If funImportaMatrizSaldosContabeisRelacionamentoDespesas(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, laRelacionamentos, parTabMsgErro) = False Then
                Return False
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                ' Resets the partial bar to a single empty step once the chain has finished.
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "")
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Falha indeterminada durante a atualização das naturezas SICONFI", ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same chain as the SICONFI version, restricted to SIGFIS naturezas, ocorrências and
    ''' hierarchy, with no relationship steps.
    ''' </summary>
    Private Function funImportaSIGFISNatureza(ByVal parArquivoZip As SULibrary.clsZIP, ByVal parListaTabelas As SULibrary.clsContainer, ByVal parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean

        Try

            Dim lcdictNatureza As VBLibrary.VB6Dictionary
            ' Not assigned before use, so it is passed with the Boolean default of False.
            Dim laRelacionamentos As Boolean
            Dim lcFinalizaExecucao As Boolean

            ' Fills lcdictNatureza with source → stored natureza IDs, which the next two calls
            ' require.
            If funImportaSIGFISNaturezas(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, lcFinalizaExecucao) = False Then
                Return False
            End If

            If lcFinalizaExecucao = True Then
                Return True
            End If

            If funImportaSIGFISNaturezaOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza) = False Then
                Return False
            End If

            If funImportaSIGFISHierarquiaNatureza(parArquivoZip, parListaTabelas, parArquivoOrigem, parAtualizaInformacoes, lcdictNatureza, laRelacionamentos) = False Then
                Return False
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(1, "")
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Falha indeterminada durante a atualização das naturezas Do SIGFIS", ex)
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Imports the SICONFI plano de contas. The order is vigência, nível, accounts, ocorrências,
    ''' the PCASP hierarchy rebuild, and finally the relationships to destination accounts. The
    ''' relationships step replaces all existing relationships after a backup. Exit Try paths fall
    ''' through to the final Return False. Exceptions are rethrown with a plano de contas message.
    ''' </summary>
    Private Function funImportaSICONFIPlanoConta(ByVal parArquivoZip As SULibrary.clsZIP, ByVal parListaTabelas As SULibrary.clsContainer, ByVal parArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        Dim lcrstPPAConta As VBLibrary.DAORecordset

        Try

            Dim laRelacionamentos As Boolean
            Dim lcContainerPlanoConta As clsContainerDB
            Dim lcContainerPlanoContaOcorrencia As clsContainerDB

            ' Always True here, so the relationship replacement below runs whenever there are
            ' relationship rows.
            laRelacionamentos = True

            lcContainerPlanoConta = New clsContainerDB
            lcContainerPlanoContaOcorrencia = New clsContainerDB

            Dim lcContainerPlanoContaVigencia As clsContainerDB
            Dim lcContainerPlanoContaNivel As clsContainerDB
            Dim lcContainerPlanoContaRelacionamento As clsContainerDB

            lcContainerPlanoContaVigencia = New clsContainerDB
            lcContainerPlanoContaNivel = New clsContainerDB
            lcContainerPlanoContaRelacionamento = New clsContainerDB

            Dim ltCriptoPlanoConta As CriptoGlobal
            Dim ltCriptoPlanoContaOcorrencia As CriptoGlobal
            Dim lcCriptoRelacionamentoPlanoConta As CriptoGlobal

            ' Four stages advance the bar: accounts, ocorrências, hierarchy and relationships.
            Const lcMaxProgressBar = 4

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetMaxProgressBarParcial(lcMaxProgressBar, "Atualizando Matriz de Saldos Contábeis (Plano Conta)")
            End If

            ltCriptoPlanoConta = New CriptoGlobal
            ltCriptoPlanoContaOcorrencia = New CriptoGlobal
            lcCriptoRelacionamentoPlanoConta = New CriptoGlobal

            ' One integrity handler per table written below. Each is used only after that table's
            ' Executar succeeds.
            ltCriptoPlanoConta.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.SF_PLANO_CONTAS)
            ltCriptoPlanoContaOcorrencia.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.SF_PLANO_CONTAS_OCORRENCIA)
            lcCriptoRelacionamentoPlanoConta.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.SF_PLANO_CONTAS_RELACIONAMENTO)

            '...Carrega as vigência que não existem na base de destino e retorna um container com estas informações
            lcContainerPlanoContaVigencia = funImportaSICONFIConfiguraCarregaPlanoContaVigencia(parArquivoZip, parListaTabelas, parArquivoOrigem)

            '...Carrega os niveis que não existem na base de destino e retorna um container com estas informações
            lcContainerPlanoContaNivel = funImportaSICONFIConfiguraCarregaPlanoContaNivel(parArquivoZip, parListaTabelas, parArquivoOrigem)

            Dim lcdictVigenciaDEPARA As VBLibrary.VB6Dictionary
            Dim lcdictPlanoContaVigenciaDE As VBLibrary.VB6Dictionary
            Dim lcdictPlanoContaNivelDE As VBLibrary.VB6Dictionary

            ' Same DESCRICAO-based source → stored pairing as the natureza import.
            If lcContainerPlanoContaVigencia.Data.Count > 0 Then
                If parAtualizaInformacoes IsNot Nothing Then
                    Call parAtualizaInformacoes.subSetMaxProgressBarParcial(lcContainerPlanoContaVigencia.Data.Count, "Atualizando Matriz de Saldos Contábeis (Vigência Plano Conta)")
                End If
                lcdictVigenciaDEPARA = New VBLibrary.VB6Dictionary
                lcContainerPlanoContaVigencia.Data.MoveFirst()
                While Not lcContainerPlanoContaVigencia.Data.EOF
                    lcdictVigenciaDEPARA.Add(lcContainerPlanoContaVigencia.Data.FieldByName("DESCRICAO").AsString, lcContainerPlanoContaVigencia.Data.FieldByName("ID").AsInteger)
                    lcContainerPlanoContaVigencia.Data.MoveNext()
                End While

                ' Exit Try leaves the Try block and reaches Return False, with no exception.
                If Not lcContainerPlanoContaVigencia.Executar() Then
                    Exit Try
                End If
                lcdictPlanoContaVigenciaDE = New VBLibrary.VB6Dictionary
                lcContainerPlanoContaVigencia.Data.MoveFirst()
                While Not lcContainerPlanoContaVigencia.Data.EOF
                    lcdictPlanoContaVigenciaDE.Add(lcdictVigenciaDEPARA.Item(lcContainerPlanoContaVigencia.Data.FieldByName("DESCRICAO").AsString), lcContainerPlanoContaVigencia.Data.FieldByName("ID").AsInteger)
                    lcContainerPlanoContaVigencia.Data.MoveNext()
                End While
            End If

            If lcContainerPlanoContaNivel.Data.Count > 0 Then
                If parAtualizaInformacoes IsNot Nothing Then
                    Call parAtualizaInformacoes.subSetMaxProgressBarParcial(lcContainerPlanoContaNivel.Data.Count, "Atualizando Matriz de Saldos Contábeis (Nível Plano Conta)")
                End If
                Dim lcPlanoContaVigenciaRegiaoTextoDEPARAID As VBLibrary.VB6Dictionary
                lcPlanoContaVigenciaRegiaoTextoDEPARAID = New VBLibrary.VB6Dictionary


                lcContainerPlanoContaNivel.Data.MoveFirst()
                While Not lcContainerPlanoContaNivel.Data.EOF
                    ' Translates the nível's vigência to the stored ID. This needs
                    ' lcdictPlanoContaVigenciaDE, which only exists if vigência rows were present.
                    lcContainerPlanoContaNivel.Data.FieldByName("ID_PLANO_CONTA_VIGENCIA").AsInteger = lcdictPlanoContaVigenciaDE.Item(lcContainerPlanoContaNivel.Data.FieldByName("ID_PLANO_CONTA_VIGENCIA").AsInteger)
                    ' Key is DESCRICAO plus the stored vigência ID, so equal descriptions under
                    ' different vigências stay distinct.
                    lcPlanoContaVigenciaRegiaoTextoDEPARAID.Add(lcContainerPlanoContaNivel.Data.FieldByName("DESCRICAO").AsString & "-" & lcContainerPlanoContaNivel.Data.FieldByName("ID_PLANO_CONTA_VIGENCIA").AsInteger, lcContainerPlanoContaNivel.Data.FieldByName("ID").AsInteger)
                    lcContainerPlanoContaNivel.Data.MoveNext()
                End While

                If Not lcContainerPlanoContaNivel.Executar() Then
                    Exit Try
                End If
                lcdictPlanoContaNivelDE = New VBLibrary.VB6Dictionary

                lcContainerPlanoContaNivel.Data.MoveFirst()
                While Not lcContainerPlanoContaNivel.Data.EOF
                    ' Builds source nível ID → stored nível ID for the account rows.
                    lcdictPlanoContaNivelDE.Add(lcPlanoContaVigenciaRegiaoTextoDEPARAID.Item(lcContainerPlanoContaNivel.Data.FieldByName("DESCRICAO").AsString & "-" & lcContainerPlanoContaNivel.Data.FieldByName("ID_PLANO_CONTA_VIGENCIA").AsInteger), lcContainerPlanoContaNivel.Data.FieldByName("ID").AsInteger)
                    lcContainerPlanoContaNivel.Data.MoveNext()
                End While

            End If

            ' With no account rows, ocorrências and relationships are not loaded, and the method
            ' reports success.
            lcContainerPlanoConta = funImportaSICONFIConfiguraCarregaPlanoConta(parArquivoZip, parListaTabelas, parArquivoOrigem)
            If lcContainerPlanoConta.Data.Count = 0 Then
                Return True
            End If

            lcContainerPlanoContaOcorrencia = funImportaSICONFIConfiguraCarregaPlanoContaOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem)
            lcContainerPlanoContaRelacionamento = funImportaSICONFIConfiguraCarregaPlanoContaRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem)

            ' The first dictionary holds CODIGO → source account ID. The second holds source
            ' account ID → stored account ID. Together they form the DEPARA used by ocorrências
            ' and relationships.
            Dim ldictPlanoContaChaveOrigemParaDestino As New Dictionary(Of String, Integer)
            Dim ldictPlanoContaChaveDestinoParaOrigem As New Dictionary(Of Integer, Integer)

            Dim lnChaveOrigem As Integer
            Dim lsChaveOrigem As String

            With lcContainerPlanoConta

                .Data.MoveFirst()
                While Not .Data.EOF
                    ' Read before Executar, so this is the ID as exported in the zip.
                    lnChaveOrigem = lcContainerPlanoConta("ID").AsInteger
                    lsChaveOrigem = .Data.FieldByName("CODIGO").AsString

                    ldictPlanoContaChaveOrigemParaDestino.Add(lsChaveOrigem, lnChaveOrigem)

                    ' The nível translation is applied only when the container's service is
                    ' enuUpdateInsert. For other services the nível ID is written as loaded.
                    Select Case lcContainerPlanoConta.Servico
                        Case enumContainerDBServico.enuUpdateInsert

                            .Data.FieldByName("ID_PLANO_CONTA_NIVEL").AsInteger = lcdictPlanoContaNivelDE.Item(.Data.FieldByName("ID_PLANO_CONTA_NIVEL").AsInteger)

                    End Select

                    .Data.MoveNext()
                End While

                ' The write and the integrity backup only happen when rows exist. A failed write
                ' returns False.
                If .Data.Count > 0 Then
                    If Not .Executar() Then
                        Return False
                    End If

                    If (Not ltCriptoPlanoConta.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcContainerPlanoConta)) Then
                        Throw New Exception("Falha indeterminada durante a atualização da integridade")
                    End If
                End If

                .Data.MoveFirst()

                While Not .Data.EOF
                    ' Looks up the pre-write ID by CODIGO and pairs it with the post-write ID.
                    ' Example: CODIGO "111" read with ID 5 and read back as 40 gives 5 → 40.
                    lnChaveOrigem = ldictPlanoContaChaveOrigemParaDestino(lcContainerPlanoConta("CODIGO").AsString)
                    ldictPlanoContaChaveDestinoParaOrigem.Add(lnChaveOrigem, lcContainerPlanoConta("ID").AsInteger)
                    .Data.MoveNext()
                End While

                ' Frees the account rows once the mapping is built. With evaluates its expression
                ' once, so clearing the variable inside the block does not affect the remaining
                ' lines.
                .Data.DeleteAll()
                .Clear()
                lcContainerPlanoConta = Nothing
                ltCriptoPlanoConta = Nothing
            End With

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If


            With lcContainerPlanoContaOcorrencia

                If parAtualizaInformacoes IsNot Nothing Then
                    Call parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Ocorrência Plano Conta)")
                End If


                ' Every ID_PLANO_CONTA in the ocorrências must be a key of the DEPARA dictionary.
                ' A missing key raises and is rethrown by the Catch.
                If .Data.Count > 0 Then
                    .Data.MoveFirst()
                    While Not .Data.EOF
                        lnChaveOrigem = lcContainerPlanoContaOcorrencia("ID_PLANO_CONTA").AsInteger
                        lcContainerPlanoContaOcorrencia("ID_PLANO_CONTA").AsInteger = ldictPlanoContaChaveDestinoParaOrigem(lnChaveOrigem)
                        .Data.MoveNext()
                    End While


                    If Not .Executar() Then
                        Return False
                    End If

                    ' Integrity backup for ocorrências runs only after a successful write.
                    If (Not ltCriptoPlanoContaOcorrencia.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcContainerPlanoContaOcorrencia)) Then
                        Throw New Exception("Falha indeterminada durante a atualização da integridade")
                    End If

                    ' The ocorrência rows are discarded after being stored. Only the relationship
                    ' container is still needed.
                    .Data.DeleteAll()
                End If
            End With

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Hierarquia Plano Conta)")
            End If


            Dim lcPlanoContaServico As New PlanoContaServico
            ' Both calls use 1 January of glbExercicio as the reference date. Initializing with
            ' the SICONFI origin and production base scopes the hierarchy rebuild.
            lcPlanoContaServico.Inicializar(New Date(glbExercicio, 1, 1), enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, enuMSC_Base_Origem.Base_Producao)
            lcPlanoContaServico.RecriaHierarquiaPCASP(New Date(glbExercicio, 1, 1))


            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Relacionamento Plano Conta)")
            End If


            With lcContainerPlanoContaRelacionamento

                ' Positions on the first relationship row so its DATA_INICIO_VIGENCIA can choose
                ' the destination vigência in the query below.
                .Data.MoveFirst()

                Dim lclstPlanoContaDestinoDEPARA As New Dictionary(Of String, Integer)
                Dim lclstPlanoContaOrigemDEPARA As New Dictionary(Of Integer, String)
                Dim lclnCodigo As Integer
                Dim lcsCodigo As String

                ' Captured once, so every relationship row gets the same DATA_ALTERACAO.
                Dim ldtData As Date = Date.Now
                ' The query picks the latest PPAPlanoContaVigencia whose dtreferencia is on or
                ' before the first row's start date, and loads every account of that vigência.
                Dim lcPlanoConta As New PlanoConta

                '... Carrega todos os codigos do Destino
                If supConsultaSQL("  Select cdContaContabil , cdNivelContabil                            " &
                                    "    FROM PPAPlanoConta                                                " &
                                    "   WHERE                                                              " &
                                    "         idplanocontavigencia = (                                      " &
                                    "                                 SELECT TOP 1 idplanocontavigencia    " &
                                    "                                   FROM PPAPlanoContaVigencia         " &
                                    "                                  WHERE dtreferencia <= " & funSQLAjustaData(.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate) & " " &
                                    "                               ORDER BY dtreferencia DESC             " &
                                    "                               )                                      " &
                                    "                                                                      " &
                                    "                                                                      ",
                                    0, glbDataBasePAODBC, lcrstPPAConta) = False Then
                    ' A failed query returns False before any relationship is changed.
                    Return False
                End If

                While Not lcrstPPAConta.EOF
                    lcPlanoConta.CodigoPlanoConta = lcrstPPAConta.Fields("cdNivelContabil").Value
                    lclnCodigo = lcrstPPAConta.Fields("cdContaContabil").Value
                    ' Both sides are compared using CodigoPlanoContaSemZerosNaDireita of
                    ' PlanoConta, so source and destination codes match in that normalized form.
                    lcsCodigo = lcPlanoConta.CodigoPlanoContaSemZerosNaDireita

                    ' Normalized code → destination cdContaContabil. The reverse dictionary is
                    ' filled alongside it.
                    lclstPlanoContaDestinoDEPARA.Add(lcsCodigo, lclnCodigo)
                    lclstPlanoContaOrigemDEPARA.Add(lclnCodigo, lcsCodigo)

                    lcrstPPAConta.MoveNext()
                End While

                lcrstPPAConta.Close()


                ' Drops relationship rows whose account is absent from the destination. Each drop
                ' is recorded as an error so the import continues with the rest.
                .Data.MoveFirst()
                While Not .Data.EOF
                    Dim lcidPlanoContaTorravoOrigem As Integer
                    lcidPlanoContaTorravoOrigem = .Data.FieldByName("ID_PLANO_CONTA_TORRAVO").AsInteger

                    lcPlanoConta.CodigoPlanoConta = .Data.FieldByName("Nivel").AsString
                    lcsCodigo = lcPlanoConta.CodigoPlanoContaSemZerosNaDireita

                    If lclstPlanoContaDestinoDEPARA.ContainsKey(lcsCodigo) Then
                        '...Encontrou a conta contábil que foi cadastrada manualmente no banco de dados.
                        lclnCodigo = lclstPlanoContaDestinoDEPARA.Item(lcsCodigo)
                        ' The cursor advances only when a row is kept. After Delete, the loop
                        ' reads the current position again.
                        .Data.MoveNext()
                    Else
                        ''...Não encontrou a conta contábil que foi cadastrada manualmente no banco de dados
                        glfMsg = "Conta Contábil não encontrada: " & .Data.FieldByName("Nivel").AsString & " "
                        ' Appended to parTabMsgErro with level 2 under the SICONFI functionality.
                        Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunSICONFI, parTabMsgErro, 2)
                        .Data.Delete()
                    End If

                End While

                .Data.MoveFirst()
                While Not .Data.EOF

                    ' Redirects the relationship to the stored account, using the same DEPARA as
                    ' the ocorrências.
                    lnChaveOrigem = lcContainerPlanoContaRelacionamento("ID_PLANO_CONTA").AsInteger
                    lcContainerPlanoContaRelacionamento("ID_PLANO_CONTA").AsInteger = ldictPlanoContaChaveDestinoParaOrigem(lnChaveOrigem)

                    Dim lcidPlanoContaTorravoOrigem As Integer
                    lcidPlanoContaTorravoOrigem = .Data.FieldByName("ID_PLANO_CONTA_TORRAVO").AsInteger

                    lcPlanoConta.CodigoPlanoConta = .Data.FieldByName("Nivel").AsString
                    lcsCodigo = lcPlanoConta.CodigoPlanoContaSemZerosNaDireita
                    ' Cannot miss, because the previous loop deleted every row whose normalized
                    ' code was not in the dictionary.
                    lclnCodigo = lclstPlanoContaDestinoDEPARA.Item(lcsCodigo)

                    .Data.FieldByName("ID_PLANO_CONTA_TORRAVO").AsInteger = lclnCodigo
                    ' ID 0 lets the container assign a new ID, since the existing relationships
                    ' are removed before this insert.
                    .Data.FieldByName("ID").AsInteger = 0
                    .Data.FieldByName("DATA_ALTERACAO").AsDate = ldtData
                    ' Fills IN_BASE_ORIGEM and CD_USUARIO only when empty, keeping any exported
                    ' values.
                    If String.IsNullOrEmpty(.Data.FieldByName("IN_BASE_ORIGEM").AsString) Then
                        .Data.FieldByName("IN_BASE_ORIGEM").AsString = "S"
                    End If
                    If String.IsNullOrEmpty(.Data.FieldByName("CD_USUARIO").AsString) Then
                        ' Zero-padded to seven digits; for example, user 42 becomes "0000042".
                        .Data.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
                    End If

                    .Data.MoveNext()
                End While
                ' Nivel was only needed for matching. It is removed before the container is
                ' written.
                .Data.DeleteField("Nivel")

            End With

            ' And evaluates both operands. Because laRelacionamentos is always True, this
            ' effectively checks only for rows.
            If lcContainerPlanoContaRelacionamento.Data.Count > 0 And laRelacionamentos = True Then

                Dim lcGerenciadorNegocio As IPlanoContaNegocioServico
                lcGerenciadorNegocio = New PlanoContaSiconfiServico
                ' First service is bound to the origin base. It is used to remove the current
                ' relationships.
                lcGerenciadorNegocio.Inicializar(ObterPrimeiroMesBimestre(ObterBimestreMes(1)), enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, enuMSC_Base_Origem.Base_Origem)

                ' The relationship table is backed up before anything is removed. A failed backup
                ' returns False and leaves the table intact.
                If Not funRealizarBackupRelacionamentoPlanoConta() Then
                    Return False
                End If

                ' A removal failure exits the Try and returns False without inserting new rows.
                If Not lcGerenciadorNegocio.RemoverTodosRelacionamentos(True) Then
                    Exit Try
                End If


                ' A new service bound to the production base handles the automatic suggestions
                ' after the insert.
                lcGerenciadorNegocio = New PlanoContaSiconfiServico
                lcGerenciadorNegocio.Inicializar(ObterPrimeiroMesBimestre(ObterBimestreMes(1)), enuOrigemPlanoConta.enuOrigemPlanoConta_Siconfi, enuMSC_Base_Origem.Base_Producao)

                ' Inserts the filtered, remapped relationship rows into the now-empty relationship
                ' set.
                If Not lcContainerPlanoContaRelacionamento.Executar() Then
                    Return False
                End If

                If Not lcCriptoRelacionamentoPlanoConta.GeraEstruturaBackupPeloContainerDBOriginalGravado(lcContainerPlanoContaRelacionamento) Then
                    Throw New Exception("Falha indeterminada durante a atualização da integridade")
                End If


                ' Runs after the insert so that automatic suggestions see the newly written
                ' relationships.
                If Not lcGerenciadorNegocio.RelacionarAutomaticamenteSugeridos() Then
                    Return False
                End If

            End If

            If parAtualizaInformacoes IsNot Nothing Then
                Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Falha indeterminada durante a atualização do plano de contas SICONFI", ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Saves the PLANO_CONTA_RELACIONAMENTO table through RelacionamentosBackupSRV and returns its
    ''' success flag.
    ''' </summary>
    Private Function funRealizarBackupRelacionamentoPlanoConta() As Boolean
        Dim lcServico As New RelacionamentosBackupSRV

        Return lcServico.GravarBackupRelacionamentosTabela("PLANO_CONTA_RELACIONAMENTO")
    End Function


    ''' <summary>
    ''' Builds an UpdateInsert container for one fonte/destinação relationship table from its
    ''' .expdad file in the zip. It then hands the container to funAtualizarDados, which reconciles
    ''' it with the local relationships.
    ''' </summary>
    Private Function funImportaConfiguraCarregaFonteDestinacaoRelacionamento(ByVal parArquivoZip As SULibrary.clsZIP,
                                                                             ByVal parListaTabelas As SULibrary.clsContainer,
                                                                             ByVal parArquivoOrigem As String,
                                                                             ByVal parOrigemFonte As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao,
                                                                             ByVal parNmArquivoZip As String) As clsContainerDB

        Dim lcContainer As New clsContainerDB

        ' Moves parListaTabelas to the row for this zip entry. The nmTabela, idDataBase and
        ' nmTabelaZip reads below all come from that row.
        Call parListaTabelas.Locate("nmTabelaZip", parNmArquivoZip)

        '...Configuração do container
        With lcContainer

            .Servico = enumContainerDBServico.enuUpdateInsert
            .CampoID = "ID"
            .GeraId = True
            ' Rows are matched as existing by these five fields together, not by ID. A new ID is
            ' generated for inserts.
            .CamposChave = "cdFonteRecurso,cdAplicacao,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA,BASE_ORIGEM"
            .UsaBarraProgresso = .Data.Count > 5000
            .Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, parListaTabelas.FieldByName("idDataBase").AsInteger, enuDBExportaLog)

            .Data.AddField("ID", enuContainerDataType.enuContainerInteger)
            .Data.AddField("ID_FONTEDESTINACAO", enuContainerDataType.enuContainerInteger)
            .Data.AddField("cdFonteRecurso", enuContainerDataType.enuContainerInteger)
            .Data.AddField("cdAplicacao", enuContainerDataType.enuContainerString)
            .Data.AddField("DATA_INICIO_VIGENCIA", enuContainerDataType.enuContainerInteger)
            .Data.AddField("DATA_FINAL_VIGENCIA", enuContainerDataType.enuContainerInteger)
            .Data.AddField("BASE_ORIGEM", enuContainerDataType.enuContainerInteger)
            .Data.AddField("CD_USUARIO", enuContainerDataType.enuContainerInteger)
            .Data.AddField("DATA_ALTERACAO", enuContainerDataType.enuContainerInteger)
            .Data.AddField("DSHASH", enuContainerDataType.enuContainerInteger)

            ' Clears any rows so that only the file's contents are loaded.
            .Data.DeleteAll()

            ' Extracts "<nmTabelaZip>.expdad" into the parArquivoOrigem folder, then loads that
            ' extracted file as XML.
            parArquivoZip.Extrai(parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad")
            .Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", False)

            .Data.MoveFirst()


        End With

        ' The returned container is the reconciled one, not the raw load.
        Return funAtualizarDados(lcContainer, parOrigemFonte)

    End Function

    ''' <summary>
    ''' Reconciles imported relationship rows with the relationship defaults of the
    ''' FonteDestinacaoServico for the current exercise. Each row goes through
    ''' funProcessarDEPARAEAtualizarDados, which may add to a secondary container and to a list of
    ''' IDs to exclude. Excluded IDs are then filtered out, and the secondary rows are appended to
    ''' the original container.
    ''' </summary>
    Private Function funAtualizarDados(ByVal parFonteDestinacaoRelacionamento As clsContainerDB, ByVal parOrigemFonte As GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao) As clsContainerDB
        Dim lcFonteDestinacaoServico As FonteDestinacaoServico = New FonteDestinacaoServico
        Dim lgListaRelacionamentosPadraoDEPARA As VBLibrary.VB6Dictionary = New VBLibrary.VB6Dictionary
        Dim lgRelacionamentosDestinoNaoExistentesNaOrigem As Collection = New Collection
        Dim lstExcluirIDs As ArrayList = New ArrayList


        ' Obter Relacionamentos DEPARA
        lcFonteDestinacaoServico.Inicializar("01/01/" & glbExercicio, parOrigemFonte)
        ' Fills the collection with the default relationships. The DEPARA dictionary is then built
        ' from it.
        lcFonteDestinacaoServico.ObterRelacionamentosPadrao(lgRelacionamentosDestinoNaoExistentesNaOrigem, True)
        funCarregarDicionarioDEPARA(lgListaRelacionamentosPadraoDEPARA, lgRelacionamentosDestinoNaoExistentesNaOrigem)

        Dim lcContainerUpdateInsert As SULibrary.clsContainer

        With parFonteDestinacaoRelacionamento
            .Data.MoveFirst()
            ' The secondary container copies only the field layout, so rows loaded into it later
            ' match the original container's columns.
            lcContainerUpdateInsert = New SULibrary.clsContainer

            'Copiar os Campos
            lcContainerUpdateInsert.LoadFieldsFromContainer(.Data)

            While Not .Data.EOF
                ' Called once per row, with the shared dictionary, secondary container and
                ' exclusion list accumulating across all rows.
                funProcessarDEPARAEAtualizarDados(parFonteDestinacaoRelacionamento, lcContainerUpdateInsert, lgListaRelacionamentosPadraoDEPARA, lstExcluirIDs)
                .Data.MoveNext()
            End While

            ' Filtering happens before the secondary rows are appended, so the appended rows are
            ' not subject to the ID filter.
            parFonteDestinacaoRelacionamento = funRetirarRegistrosInexistentesNoCliente(parFonteDestinacaoRelacionamento, lstExcluirIDs)


            If lcContainerUpdateInsert.Count > 0 Then
                ' Appended only when the per-row processing produced rows.
                .Data.LoadFromContainer(lcContainerUpdateInsert, "", True)
            End If

        End With

        Return parFonteDestinacaoRelacionamento

    End Function

    ''' <summary>
    ''' Hides rows whose ID is in parExcluirIDs by applying a NOT IN filter on ID. An empty list
    ''' leaves the container unfiltered. The same container object is both modified and returned.
    ''' </summary>
    Private Function funRetirarRegistrosInexistentesNoCliente(ByRef parFonteDestinacaoRelacionamento As clsContainerDB, ByVal parExcluirIDs As ArrayList) As clsContainerDB
        ' Retirar da tabela de RELACIONAMENTOS IDs que não serão válidos para a base de dados LOCAL
        If parExcluirIDs.Count > 0 Then
            parFonteDestinacaoRelacionamento.Data.FilterFields = "ID"
            parFonteDestinacaoRelacionamento.Data.FilterComparisonOperator("ID") = enuContainerComparisonOperator.enuContainerNotIn
            ' The IDs are joined with commas into one filter value; for example, IDs 3 and 7 give
            ' "3,7".
            parFonteDestinacaoRelacionamento.Data.Filter.FieldByName("ID").AsString = String.Join(",", parExcluirIDs.ToArray)
            parFonteDestinacaoRelacionamento.Data.FilterApply()
        End If
        Return parFonteDestinacaoRelacionamento
    End Function


End Module
