' Copies registry records from one vigência into the date passed as parNovaVigencia. Three kinds
' of routine do the work. Single-record routines load a row through clsObjBancoDados, clear its
' key, re-date it and save it with Grava. Set-based routines walk every row of parSelecionados and
' run INSERT ... SELECT statements on the PPA database, but only when the target vigência is still
' empty. Relationship routines link Sistema codes to SICONFI/MSC codes through services cached in
' the class fields. The validation-rule routine also calls three private helpers that re-copy
' annex rows for a fixed cdFonte range from the latest earlier vigência. Routines with an On Error
' handler show failures through supSMsgBox; the rest let errors reach the caller.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports Torravo.CP.clsContainerDB
Imports Torravo.CP.RecordSetFinanceira
Imports CP.Cripto.Criptografia
''' <summary>
''' Implementação deste contrato deverá atender ao seguinte escopo :
''' - Criar um registro de vigência para o item que foi informado via parâmetro
''' - Para todos os tipos que não possuem relacionamentos, copiar todos
'''   painenis das telas para os novos registros da nova vigência.
'''   Isso engloba todos os SAFs atuais, e pode englobar também as
'''   tabelas de outros programas que existam para aquela tabela que esta
'''   sendo duplicada.
''' - Para o caso dos cadastros de despesas/receitas ou outros que possuem
'''  relacionamento com SAFs (Metas,ações acompanhametos financeiros) os
'''  SAFs devem permanecer inclusos no novo registro da vigência criado
'''  ao duplicar.
'''  Na tela de duplificação deverá exibir detalhe da quantidade de registros
'''  de relacionamentos que existirão no novo ano. Uma vez que foge do controle
'''  incluir relacionamentos especificos para todos os programas que possam
'''  vir a usar relacionamento na estrutura.
'''  Caso esteja duplicando um cadastro no qual o usuário deseja somente um
'''   ano específico. A tela deverá permitir efetuar a opção para seleção
'''  da opção do ano que deseja manter os relacionamentos.
''' </summary>
''' <remarks></remarks>
''' <summary>
''' Holds one duplication routine per registry type. Each copies records of a source vigência into
''' parNovaVigencia. The relationship routines also keep services and lookup dictionaries in the
''' fields below, built on first use and reused by every later call on the same instance.
''' </summary>
Public Class contrDuplicadorCadastro
#Region "Contratos"
    ''' <summary>
    ''' Plano de contas pair: the Sistema service with its dictionary, and the SICONFI service with
    ''' its dictionary. The dictionaries are keyed by the integer ids read from ID_REGISTRO_TORRAVO
    ''' and ID_REGISTRO_MSC. Both services are initialized with the parNovaVigencia of the first
    ''' fugDuplicaPlanoContaRelacionamento call on this instance, so later calls with another date
    ''' still use the accounts loaded for that first date.
    ''' </summary>
    Private glfPlanoContaSistemaSRV As IPlanoContaNegocioServico
    Private glfPlanoContaSICONFISRV As IPlanoContaNegocioServico
    Private glfListaPlanoContaSistema As Dictionary(Of Integer, IPlanoContaNegocio)
    Private glfListaPlanoContaSiconfi As Dictionary(Of Integer, IPlanoContaNegocio)
    ''' <summary>
    ''' Natureza de despesa pair, filled together by fugDuplicaNaturezaDespesaRelacionamento on its
    ''' first call. The same rule holds: the date of that first call fixes the data used by every
    ''' later call on the instance.
    ''' </summary>
    Private glfNaturezaDespesaSistemaSRV As INaturezaNegocioServico
    Private glfNaturezaDespesaSICONFISRV As INaturezaNegocioServico
    Private glfListaNaturezaDespesaSistema As Dictionary(Of Integer, INaturezaNegocio)
    Private glfListaNaturezaDespesaSiconfi As Dictionary(Of Integer, INaturezaNegocio)
    ''' <summary>
    ''' Natureza de receita pair, filled together by fugDuplicaNaturezaReceitaRelacionamento on its
    ''' first call, keyed the same way as the despesa dictionaries.
    ''' </summary>
    Private glfNaturezaReceitaSistemaSRV As INaturezaNegocioServico
    Private glfNaturezaReceitaSICONFISRV As INaturezaNegocioServico
    Private glfListaNaturezaReceitaSistema As Dictionary(Of Integer, INaturezaNegocio)
    Private glfListaNaturezaReceitaSiconfi As Dictionary(Of Integer, INaturezaNegocio)
    ''' <summary>
    ''' Fonte services and dictionaries, filled by fugDuplicaFonteDestinacaoRelacionamento. Only
    ''' glfFonteRecursoSRV is tested there, so the other five fields are expected to be set whenever
    ''' it is.
    ''' </summary>
    Private glfFonteRecursoSRV As FonteRecursoServico
    Private glfDetalhamentoFonteSRV As DetalhamentoFonteSRV
    Private glfFonteDestinacaoSRV As FonteDestinacaoServico
    Private glfListaFonteRecurso As Dictionary(Of Integer, FonteRecursoDTO)
    Private glfListaDetalhamentoFonte As Dictionary(Of Integer, DetalhamentoFonteDTO)
    Private glfListaFonteDestinacao As Dictionary(Of Integer, FonteDestinacao)
#End Region
#Region "B - Duplicação de cadastro com nova vigência"
    ''' <summary>
    ''' Copies one plano de contas occurrence into the new vigência. It reads cdRegistro and
    ''' dtVigencia from the current row of parSelecionados only, without moving the cursor, and
    ''' loads the matching row by cdcontacontabil and dtalteracao. It then clears
    ''' idPlanoContaOcorrencia, replaces dtalteracao and maps cdAplicacao to the application id that
    ''' CacheCadastros gives for Year(parNovaVigencia) before saving. Example: a 2023-01-01
    ''' occurrence duplicated to 2024-01-01 keeps its account data but carries the application id
    ''' for exercise 2024.
    ''' </summary>
    Public Sub fugDuplicaCadastroPlanoConta(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsPlanoContaOcorrencia
        Dim lstrMsg As String = ""
        ' From here any runtime error jumps to ERRO, which shows the translated error and falls
        ' into FINALLY. The early Exit Sub after a failed load leaves before FINALLY.
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        Call CacheCadastros.InicializaCache() ' Caso seja necessário buscar algo nos caches nessa operação.  As consultas das vigências serão feitas no banco e estarão sujeitas à duplicação indevida de registros.
        ' The cache is initialized first because the cdAplicacao remap further down asks
        ' CacheCadastros for the target year's application id.
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsPlanoContaOcorrencia
        ' Binds the database helper to the occurrence business object on the PPA database. The
        ' loaded row is then reached through lObjBD.DadosDB, and Grava saves from there.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)

        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("cdcontacontabil = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, True) Then
            ' Load failed: the routine warns and stops before any field is changed or saved.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If

        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idPlanoContaOcorrencia").AsInteger = 0

        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia

        'Seta o ID da aplicação correta para a vigência informada
        lObjBD.DadosDB.Fields("cdAplicacao").AsInteger = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(lObjBD.DadosDB.Fields("cdAplicacao").AsInteger, Year(parNovaVigencia))


        'Grava o plano de contas mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(False, lstrMsg)

        ' Grava reports problems through lstrMsg, not through a return value tested here, so an
        ' empty string is treated as success. This routine passes False to Grava, while the group
        ' routines pass True after preparing their child rows.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If

        ' Normal path: jumps over ERRO so the critical box appears only when On Error has
        ' redirected control.
        GoTo [FINALLY]
ERRO:
        ' supRetornaErroTraduzido turns the current Err into user text. Execution then continues
        ' into FINALLY.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        ' Releases the local references on both paths that reach FINALLY.
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub

    ''' <summary>
    ''' Copies a plano de contas group and its account list to the new vigência. The group is found
    ''' by idGrupoAssunto and the source dtalteracao from the current row of parSelecionados. Its
    ''' accounts are then loaded into lObjNeg.GrupoContasBD using the group's own
    ''' idplanocontagrupos. Both the header key and every account key are cleared before Grava(True,
    ''' ...), so the header and the accounts are written as new rows dated parNovaVigencia. Unlike
    ''' the single plano de contas routine, this one does not initialize the cache or remap
    ''' cdAplicacao.
    ''' </summary>
    Public Sub fugDuplicaGrupoPlanoConta(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsPlanoContaGrupo
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsPlanoContaGrupo
        ' The business object exposes the child set GrupoContasBD used below. The header row goes
        ' through lObjBD.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)

        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("idGrupoAssunto = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' Either load failing ends the routine with the same message. Grava has not run yet,
            ' so nothing of the group is written.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If

        ' This load must come before idplanocontagrupos is zeroed, because its filter is built
        ' from that id. Run afterwards, it would ask for group 0.
        If Not lObjNeg.GrupoContasBD.CarregaRegistro("idPlanoContaGrupos = " & lObjBD.DadosDB.Fields("idplanocontagrupos").AsInteger, False, False) Then
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If

        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idplanocontagrupos").AsInteger = 0

        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia

        'Tem que limpar a chave das contas para que sejam inseridos no banco
        Do While Not lObjNeg.GrupoContasBD.Dados.EOF
            ' Walks the loaded account rows from the current cursor position to EOF and clears
            ' each key, so Grava treats them as rows to insert under the re-keyed header.
            lObjNeg.GrupoContasBD.Dados.FieldByName("idplanocontagruposcontas").AsInteger = 0
            lObjNeg.GrupoContasBD.Dados.MoveNext()
        Loop

        'Grava o plano de contas mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(True, lstrMsg)

        ' Same convention as the other routines: only a non-empty lstrMsg from Grava is shown, as
        ' a warning.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If

        ' Skips the error handler on the normal path.
        GoTo [FINALLY]
ERRO:
        ' Reached only through On Error. The message is shown and cleanup follows.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        ' Cleanup shared by the success and error paths.
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub


    ''' <summary>
    ''' Same flow as the plano de contas group routine, applied to natureza de receita groups. The
    ''' header is found by idGrupoAssunto and dtalteracao, and its members are loaded into NatRecBD
    ''' by idnaturezareceitagrupos. The header id and each member's idnaturezareceitagruposrec are
    ''' then cleared, and Grava(True, ...) writes them under parNovaVigencia.
    ''' </summary>
    Public Sub fugDuplicaGrupoNaturezaReceita(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsNaturezaReceitaGrupo
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsNaturezaReceitaGrupo
        ' NatRecBD, the member set, hangs off the business object bound here.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)

        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("idGrupoAssunto = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' A missing header ends the routine before the member load is tried.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If


        ' Member load depends on the header's idnaturezareceitagrupos, so it runs while that id
        ' still holds the source value.
        If Not lObjNeg.NatRecBD.CarregaRegistro("idnaturezareceitagrupos = " & lObjBD.DadosDB.Fields("idnaturezareceitagrupos").AsInteger, False, False) Then
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If

        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idnaturezareceitagrupos").AsInteger = 0


        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia


        'Tem que limpar a chave das contas para que sejam inseridos no banco
        Do While Not lObjNeg.NatRecBD.Dados.EOF
            ' Clears each member key from the current position to EOF. Without this, the members
            ' would keep their source keys instead of being inserted under the new header.
            lObjNeg.NatRecBD.Dados.FieldByName("idnaturezareceitagruposrec").AsInteger = 0
            lObjNeg.NatRecBD.Dados.MoveNext()
        Loop

        'Grava o plano de contas mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(True, lstrMsg)

        ' Non-empty lstrMsg from Grava is the only failure signal checked here.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If

        ' Leaves through FINALLY without showing the error box.
        GoTo [FINALLY]
ERRO:
        ' Shown only when a runtime error redirected control to ERRO.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub

    ''' <summary>
    ''' Natureza de despesa group version of the same flow. The header is loaded by idGrupoAssunto
    ''' and the source dtalteracao, and its members go into NatDespBD by idnaturezadespesagrupos.
    ''' Keys are cleared on the header and on each member through idnaturezadespesagruposdesp, and
    ''' Grava(True, ...) writes the copy dated parNovaVigencia.
    ''' </summary>
    Public Sub fugDuplicaGrupoNaturezaDespesa(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsNaturezaDespesaGrupo
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsNaturezaDespesaGrupo
        ' The member set NatDespBD is reached through this business object.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)

        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("idGrupoAssunto = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' Header not found: warning and exit, nothing saved.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If
        ' Must precede the header-key reset below; the member filter reads idnaturezadespesagrupos
        ' from the loaded header.
        If Not lObjNeg.NatDespBD.CarregaRegistro("idnaturezadespesagrupos = " & lObjBD.DadosDB.Fields("idnaturezadespesagrupos").AsInteger, False, False) Then
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If
        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idnaturezadespesagrupos").AsInteger = 0
        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia
        'Tem que limpar a chave das contas para que sejam inseridos no banco
        Do While Not lObjNeg.NatDespBD.Dados.EOF
            ' Each member key goes to 0, from the current position to EOF, so the members are
            ' saved as new rows.
            lObjNeg.NatDespBD.Dados.FieldByName("idnaturezadespesagruposdesp").AsInteger = 0
            lObjNeg.NatDespBD.Dados.MoveNext()
        Loop
        'Grava o plano de contas mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(True, lstrMsg)
        ' Grava's message text decides whether a warning is shown.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If
        ' Normal exit skips ERRO.
        GoTo [FINALLY]
ERRO:
        ' Error path: translated message, then cleanup.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub

    ''' <summary>
    ''' Copies a TCE conta corrente with its elementos, contas contábeis and regras. The three child
    ''' sets are tied to lObjBD through MasterObjeto and the master fields cdContaCorrenteTCE and
    ''' dtAlteracao. No id is cleared here: the copy differs from the source only by dtalteracao,
    ''' which is one of those two linking fields. Grava(True, ...) then writes it under
    ''' parNovaVigencia.
    ''' </summary>
    Public Sub fugDuplicaContaCorrente(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsObjNegCCTCE
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsObjNegCCTCE
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)
        ' Each of the three child sets names lObjBD as master and is linked by the pair
        ' cdContaCorrenteTCE, dtAlteracao. The date change further down is made on one of these
        ' linking fields.
        lObjNeg.ElementosBD.MasterObjeto = lObjBD
        lObjNeg.ElementosBD.MasterCampos = "cdContaCorrenteTCE,dtAlteracao"
        ' Second child set, linked the same way as the first.
        lObjNeg.ContaContabilBD.MasterObjeto = lObjBD
        lObjNeg.ContaContabilBD.MasterCampos = "cdContaCorrenteTCE,dtAlteracao"
        ' Third child set, linked the same way.
        lObjNeg.RegrasBD.MasterObjeto = lObjBD
        lObjNeg.RegrasBD.MasterCampos = "cdContaCorrenteTCE,dtAlteracao"
        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("cdContaCorrenteTCE = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' Master row not found for the code and source date: warning and exit before anything
            ' is re-dated.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If

        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia

        'Grava o plano de contas mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(True, lstrMsg)

        ' Grava's lstrMsg is the only result checked.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If

        ' Normal exit skips ERRO.
        GoTo [FINALLY]
ERRO:
        ' Runtime errors from the setup, load or save land here.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub
    ''' <summary>
    ''' Copies one natureza de receita occurrence. It is loaded by idNaturezaReceita and the source
    ''' dtalteracao, and its idNaturezaReceitaOcorrencia is cleared so Grava(False, ...) adds a new
    ''' row dated parNovaVigencia. Only the row's own fields are prepared; no child set is loaded or
    ''' re-keyed here.
    ''' </summary>
    Public Sub fugDuplicaCadastroNaturezaReceita(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsNaturezaRecOcor
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsNaturezaRecOcor
        ' PPA database binding for the occurrence object.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)
        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("idNaturezaReceita = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' Load failure ends the routine with a warning.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If
        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idNaturezaReceitaOcorrencia").AsInteger = 0
        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia
        'Grava mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(False, lstrMsg)
        ' Any text Grava put in lstrMsg is shown; an empty string means no remark.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        End If
        ' Skips ERRO on the normal path.
        GoTo [FINALLY]
ERRO:
        ' Error path: translated message, then cleanup.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub

    ''' <summary>
    ''' Natureza de despesa counterpart of the receita occurrence routine. It loads by
    ''' idNaturezaDespesa and the source dtalteracao, clears idNaturezaDespesaOcorrencia, sets
    ''' dtalteracao to parNovaVigencia and saves with Grava(False, ...).
    ''' </summary>
    Public Sub fugDuplicaCadastroNaturezaDespesa(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim lObjBD As clsObjBancoDados
        Dim lObjNeg As clsNaturezaDespOcor
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Inicializa os objetos de banco e de negócio
        lObjBD = New clsObjBancoDados
        lObjNeg = New clsNaturezaDespOcor
        ' PPA database binding for the occurrence object.
        lObjBD.Inicializar(lObjNeg, enuBancoFinanceira.PPA)
        'Somente cadastro com situacao Aprovado só pode ser duplificado
        If Not lObjBD.CarregaRegistro("idNaturezaDespesa = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " AND dtalteracao = " & funSQLAjustaData(parSelecionados.FieldByName("dtVigencia").AsDate), False, False) Then
            ' Load failure ends the routine with a warning.
            supSMsgBox("Erro ao carregar registro", vbExclamation)
            Exit Sub
        End If
        'Seta ID para Zero para que seja criado uma nova vigência
        lObjBD.DadosDB.Fields("idNaturezaDespesaOcorrencia").AsInteger = 0
        'Seta Data de Vigência para a Informada via parâmetro
        lObjBD.DadosDB.Fields("dtalteracao").AsDate = parNovaVigencia
        'Grava mantendo os mesmos dados dos relacionamentos Natureza -Plano de Contas
        'que ficaram inativos nas vigências anteriores.
        'Na vigência nova, deverá ser utilizado a nova ordem das contas despesas - Receita - inativas
        lObjBD.Grava(False, lstrMsg)
        ' Grava's lstrMsg decides whether a warning is shown.
        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        End If
        ' Skips ERRO on the normal path.
        GoTo [FINALLY]
ERRO:
        ' Error path: translated message, then cleanup.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:
        If Not lObjBD Is Nothing Then lObjBD = Nothing
        If Not lObjNeg Is Nothing Then lObjNeg = Nothing
    End Sub

    ''' <summary>
    ''' Copies standardized accounting entries and their configuration rows to parNovaVigencia with
    ''' set-based SQL, one idLancamento per row of parSelecionados. For each id, the header is
    ''' copied only when the new vigência has no row yet. The configuration rows are copied only
    ''' right after that header insert, and only when the new vigência has none. There is no On
    ''' Error handler, so a database error raised by these calls reaches the caller.
    ''' </summary>
    Public Sub funDuplicaLancamentosContabeisPadronizados(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)
        ' oDB runs the INSERT statements. The existence checks go through supCreateRecordset
        ' instead.
        Dim oDB As New RecordSetFinanceira
        ' Despite its name, lstrMsg holds SQL text in this routine.
        Dim lstrMsg As String = ""
        Dim lrstTotalCC As VBLibrary.DAORecordset


        ' MoveFirst makes the loop cover the whole selection, wherever the caller left the cursor.
        parSelecionados.MoveFirst()
        Do While Not parSelecionados.EOF
            'verifica se já possui registro naquela vigência
            glbSQL = " SELECT TOP 1 1 from PPALancamentoPadronizado "
            ' The id enters the SQL as an integer from AsInteger, and the date through
            ' funSQLAjustaData.
            glbSQL = glbSQL & " WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
            glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
            ' This check passes no recordset variable, so its result is read from the shared
            ' glbSnapShot. A failed query leaves the loop and skips the remaining selected rows.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma) Then GoTo [FINALLY]
            ' EOF means no header exists yet at parNovaVigencia. If one exists, both the header
            ' and its configurations are left untouched for this id.
            If glbSnapShot.EOF Then

                lstrMsg = "  INSERT INTO PPALancamentoPadronizado "
                lstrMsg = lstrMsg & " (idLancamento,dtVigencia,cdProtocoloIdentificacao,dsLancamento,idTipoCredito,cdContaCredito,"
                lstrMsg = lstrMsg & " idTipoDebito , cdContaDebito, idSituacao, idLCP, cdUsuario, dtAlteracao, inFixa ) "
                lstrMsg = lstrMsg & " SELECT "
                lstrMsg = lstrMsg & " idLancamento, "
                ' The new vigência goes in as a literal. Every other column comes from the source
                ' row, except dtAlteracao, which GETDATE() sets on the server.
                lstrMsg = lstrMsg & " " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                ' cdProtocoloIdentificacao is taken from the earliest vigência of the same
                ' idLancamento (TOP 1 with ascending ORDER BY). Every copy therefore keeps the
                ' protocol of the first version, not of the row being copied.
                lstrMsg = lstrMsg & " (SELECT TOP 1 X.cdProtocoloIdentificacao"
                lstrMsg = lstrMsg & "    FROM PPALancamentoPadronizado X"
                lstrMsg = lstrMsg & "   WHERE X.idLancamento = PPALancamentoPadronizado.idLancamento"
                lstrMsg = lstrMsg & "   ORDER BY X.dtVigencia), "
                lstrMsg = lstrMsg & " dsLancamento, "
                lstrMsg = lstrMsg & " idTipoCredito, "
                lstrMsg = lstrMsg & " cdContaCredito, "
                lstrMsg = lstrMsg & " idTipoDebito, "
                lstrMsg = lstrMsg & " cdContaDebito, "
                lstrMsg = lstrMsg & " idSituacao, idLCP, cdUsuario, GETDATE(), inFixa "
                lstrMsg = lstrMsg & "  FROM PPALancamentoPadronizado "
                ' The source row is the latest dtVigencia of this idLancamento, with no upper
                ' bound. Example: versions at 2022-01-01 and 2023-01-01 with target 2024-01-01
                ' copy the 2023 row, carrying the 2022 protocol.
                lstrMsg = lstrMsg & " WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT max(dtVigencia) FROM PPALancamentoPadronizado WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger & ") "
                oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                oDB.Exec()
                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPALancamentoPadronizadoConfiguracoes "

                ' The configuration check uses its own recordset, lrstTotalCC, not glbSnapShot.
                glbSQL = glbSQL & " WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCC) Then
                    ' A failed check abandons the rest of the selection, although the header
                    ' insert above has already run.
                    GoTo [FINALLY]
                Else
                    ' Configurations are inserted only when none exist at the new vigência for
                    ' this id.
                    If lrstTotalCC.EOF Then
                        lstrMsg = "  INSERT INTO PPALancamentoPadronizadoConfiguracoes ( "
                        lstrMsg = lstrMsg & " idLancamento, "
                        lstrMsg = lstrMsg & " dtVigencia, "
                        lstrMsg = lstrMsg & " idOpcao, "
                        lstrMsg = lstrMsg & " idTipo ) "
                        lstrMsg = lstrMsg & " SELECT idLancamento, "
                        lstrMsg = lstrMsg & "        " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "        idOpcao, "
                        lstrMsg = lstrMsg & "        idTipo "
                        lstrMsg = lstrMsg & "   FROM PPALancamentoPadronizadoConfiguracoes "
                        ' Configurations come from their own latest vigência, which can differ
                        ' from the header's. If the header's latest is 2023 but configurations
                        ' stop at 2022, the 2022 set is copied under the new date.
                        lstrMsg = lstrMsg & "  WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        lstrMsg = lstrMsg & "    AND dtVigencia = (SELECT max(dtvigencia) FROM PPALancamentoPadronizadoConfiguracoes WHERE idLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If

            End If
            ' Advanced in every case, so ids that already had a row at parNovaVigencia are skipped
            ' without a message.
            parSelecionados.MoveNext()
        Loop
        ' Reached only when the loop finishes. An early GoTo [FINALLY] bypasses this release.
        oDB = Nothing
[FINALLY]:
    End Sub

    ''' <summary>
    ''' Same pattern for sets of standardized entries. The header is copied from the latest vigência
    ''' of each selected idConjuntoLancamento, with the earliest version's protocol. The member list
    ''' in PPAItensConjuntoLancamentoPadronizado is then copied from its own latest
    ''' dtVigenciaConjunto, only when the new vigência has no members yet. No On Error handler is
    ''' present.
    ''' </summary>
    Public Sub funDuplicaConjuntoLancamentoPadronizado(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)
        Dim oDB As New RecordSetFinanceira
        Dim lstrMsg As String = ""
        Dim lrstTotalCC As VBLibrary.DAORecordset

        ' Starts from the first selected row.
        parSelecionados.MoveFirst()
        Do While Not parSelecionados.EOF
            'verifica se já possui registro naquela vigência
            glbSQL = " SELECT TOP 1 1 from PPAConjuntoLancamentoPadronizado "
            glbSQL = glbSQL & " WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
            glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
            ' Result is read from glbSnapShot. A query failure ends the whole routine.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma) Then GoTo [FINALLY]
            ' Existing header at the target date: nothing is copied for this id.
            If glbSnapShot.EOF Then
                lstrMsg = "  INSERT INTO PPAConjuntoLancamentoPadronizado "
                lstrMsg = lstrMsg & " (idConjuntoLancamento,dtVigencia,cdProtocoloIdentificacao,dsConjuntoLancamento, idSituacao, idCLP, cdUsuario, dtAlteracao, inFixa ) "
                lstrMsg = lstrMsg & " SELECT "
                lstrMsg = lstrMsg & " idConjuntoLancamento, "
                ' The target date replaces the source dtVigencia. dtAlteracao becomes GETDATE().
                lstrMsg = lstrMsg & " " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                ' The protocol comes from the earliest version of the set, as in the single-entry
                ' routine.
                lstrMsg = lstrMsg & " (SELECT TOP 1 X.cdProtocoloIdentificacao  "
                lstrMsg = lstrMsg & "    FROM PPAConjuntoLancamentoPadronizado X  "
                lstrMsg = lstrMsg & "   WHERE X.idConjuntoLancamento = PPAConjuntoLancamentoPadronizado.idConjuntoLancamento  "
                lstrMsg = lstrMsg & "   ORDER BY X.dtVigencia), "
                lstrMsg = lstrMsg & " dsConjuntoLancamento, "
                lstrMsg = lstrMsg & " idSituacao, idCLP, cdUsuario, GETDATE(), inFixa "
                lstrMsg = lstrMsg & "  FROM PPAConjuntoLancamentoPadronizado "
                lstrMsg = lstrMsg & " WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                ' Copies only the latest vigência of the set, whatever its date relative to
                ' parNovaVigencia.
                lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT max(dtVigencia) FROM PPAConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger & ") "
                oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                oDB.Exec()

                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAItensConjuntoLancamentoPadronizado "
                glbSQL = glbSQL & " WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                ' The member table names its date column dtVigenciaConjunto, so the check and the
                ' MAX subquery use that column.
                glbSQL = glbSQL & "   AND dtVigenciaConjunto = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCC) Then
                    ' A failed check leaves the routine with the header already inserted.
                    GoTo [FINALLY]
                Else
                    ' Members are inserted only into an empty target vigência.
                    If lrstTotalCC.EOF Then

                        lstrMsg = "  INSERT INTO PPAItensConjuntoLancamentoPadronizado ( "
                        lstrMsg = lstrMsg & " idConjuntoLancamento, "
                        lstrMsg = lstrMsg & " dtVigenciaConjunto, "
                        lstrMsg = lstrMsg & " idLancamento, "
                        lstrMsg = lstrMsg & " cdUsuario, "
                        lstrMsg = lstrMsg & " dtAlteracao) "
                        lstrMsg = lstrMsg & " SELECT idConjuntoLancamento, "
                        ' The alias dtVigencia is ignored by INSERT ... SELECT. Values land by
                        ' position, so this literal fills dtVigenciaConjunto as named in the
                        ' column list.
                        lstrMsg = lstrMsg & "        " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "        idLancamento, "
                        lstrMsg = lstrMsg & "        cdUsuario, "
                        lstrMsg = lstrMsg & "        GETDATE() "
                        lstrMsg = lstrMsg & "   FROM PPAItensConjuntoLancamentoPadronizado "
                        lstrMsg = lstrMsg & "  WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Members are copied from their own latest dtVigenciaConjunto, each
                        ' keeping its idLancamento, with dtAlteracao set by GETDATE().
                        lstrMsg = lstrMsg & "    AND dtVigenciaConjunto = (SELECT max(dtVigenciaConjunto) FROM PPAItensConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If

            End If
            ' Moves on whether or not anything was copied for this id.
            parSelecionados.MoveNext()
        Loop
        oDB = Nothing
[FINALLY]:
    End Sub

    ''' <summary>
    ''' Copies contabilização referências: the header plus three child tables (Contas, Elemento,
    ''' Itens). The header is copied only when the target vigência has no row for the id. Each child
    ''' table is then checked and copied on its own, from that table's own latest vigência. A failed
    ''' check at any table ends the routine. No On Error handler is present.
    ''' </summary>
    Public Sub funDuplicaContabilizacaoReferencia(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)
        Dim oDB As New RecordSetFinanceira
        Dim lstrMsg As String = ""
        Dim lrstTotalCon As VBLibrary.DAORecordset

        ' Starts from the first selected row.
        parSelecionados.MoveFirst()
        Do While Not parSelecionados.EOF
            'verifica se já possui registro naquela vigência
            glbSQL = " SELECT TOP 1 1 from PPAContabilizacaoReferencia "
            glbSQL = glbSQL & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
            glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
            ' Reads the result from glbSnapShot. A query failure ends the routine for every
            ' remaining id.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma) Then GoTo [FINALLY]
            ' Header already present at parNovaVigencia: all three child tables are skipped for
            ' this id too.
            If glbSnapShot.EOF Then
                lstrMsg = "  INSERT INTO PPAContabilizacaoReferencia ( "
                lstrMsg = lstrMsg & " idContabilizacaoReferencia, "
                lstrMsg = lstrMsg & " dtVigencia, "
                lstrMsg = lstrMsg & " idSituacao, "
                lstrMsg = lstrMsg & " cdProtocoloIdentificacao, "
                lstrMsg = lstrMsg & " dsReferencia, "
                lstrMsg = lstrMsg & " cdUsuario, "
                lstrMsg = lstrMsg & " dtAlteracao, "
                lstrMsg = lstrMsg & " inFixa ) "
                lstrMsg = lstrMsg & " SELECT idContabilizacaoReferencia, "
                ' The target date is inserted as a literal. dtAlteracao is set by GETDATE()
                ' further down.
                lstrMsg = lstrMsg & "        " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                lstrMsg = lstrMsg & "        idSituacao, "

                ' The protocol comes from the earliest version of the same referência.
                lstrMsg = lstrMsg & "        (SELECT TOP 1 X.cdProtocoloIdentificacao  "
                lstrMsg = lstrMsg & "           FROM PPAContabilizacaoReferencia X  "
                lstrMsg = lstrMsg & "          WHERE X.idContabilizacaoReferencia = PPAContabilizacaoReferencia.idContabilizacaoReferencia  "
                lstrMsg = lstrMsg & "          ORDER BY X.dtVigencia), "

                lstrMsg = lstrMsg & "        dsReferencia, "
                lstrMsg = lstrMsg & "        cdUsuario, "
                lstrMsg = lstrMsg & "        GETDATE() dtAlteracao, "
                lstrMsg = lstrMsg & "        inFixa "
                lstrMsg = lstrMsg & "   FROM PPAContabilizacaoReferencia "
                lstrMsg = lstrMsg & "  WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                ' The source is the latest header version, with no upper date bound.
                lstrMsg = lstrMsg & "    AND dtVigencia = (SELECT max(dtvigencia) FROM PPAContabilizacaoReferencia WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                oDB.Exec()

                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAContabilizacaoReferenciaContas "
                ' First child table, Contas: checked for existing rows at the target date.
                glbSQL = glbSQL & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCon) Then
                    GoTo [FINALLY]
                Else
                    ' Copies account rows (idRegistro, cdContaContabil, cdContaContabilEntidade)
                    ' only into an empty target.
                    If lrstTotalCon.EOF Then
                        lstrMsg = " INSERT INTO PPAContabilizacaoReferenciaContas (idContabilizacaoReferencia, dtVigencia, idRegistro, cdContaContabil, cdContaContabilEntidade) "
                        lstrMsg = lstrMsg & "SELECT idContabilizacaoReferencia,"
                        lstrMsg = lstrMsg & "       " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "       idRegistro, "
                        lstrMsg = lstrMsg & "       cdContaContabil, "
                        lstrMsg = lstrMsg & "       cdContaContabilEntidade "
                        lstrMsg = lstrMsg & "  FROM PPAContabilizacaoReferenciaContas "
                        lstrMsg = lstrMsg & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Source is the latest vigência found in PPAContabilizacaoReferenciaContas
                        ' itself, not the header's.
                        lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT Max(dtvigencia) FROM PPAContabilizacaoReferenciaContas WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If
                ' Closed before the same variable is reused for the next table's check.
                lrstTotalCon.Close()
                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAContabilizacaoReferenciaElemento "
                ' Second child table, Elemento, checked the same way.
                glbSQL = glbSQL & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCon) Then
                    GoTo [FINALLY]
                Else
                    ' Copies idElementoComum rows only when the target has none.
                    If lrstTotalCon.EOF Then
                        lstrMsg = " INSERT INTO PPAContabilizacaoReferenciaElemento (idContabilizacaoReferencia, dtVigencia, idElementoComum) "
                        lstrMsg = lstrMsg & "SELECT idContabilizacaoReferencia,"
                        lstrMsg = lstrMsg & "       " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "       idElementoComum "
                        lstrMsg = lstrMsg & "  FROM PPAContabilizacaoReferenciaElemento "
                        lstrMsg = lstrMsg & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Latest vigência of the Elemento table is the source.
                        lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT Max(dtvigencia) FROM PPAContabilizacaoReferenciaElemento WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If
                ' Closed before reuse for the Itens check.
                lrstTotalCon.Close()
                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAContabilizacaoReferenciaItens "
                ' Third child table, Itens.
                glbSQL = glbSQL & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCon) Then
                    GoTo [FINALLY]
                Else
                    ' Copies idRegistro, idElementoComum and dsValor rows into an empty target.
                    If lrstTotalCon.EOF Then
                        lstrMsg = " INSERT INTO PPAContabilizacaoReferenciaItens (idContabilizacaoReferencia, dtVigencia, idRegistro, idElementoComum, dsValor) "
                        lstrMsg = lstrMsg & "SELECT idContabilizacaoReferencia,"
                        lstrMsg = lstrMsg & "       " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "       idRegistro, "
                        lstrMsg = lstrMsg & "       idElementoComum, "
                        lstrMsg = lstrMsg & "       dsValor "
                        lstrMsg = lstrMsg & "  FROM PPAContabilizacaoReferenciaItens "
                        lstrMsg = lstrMsg & " WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Latest vigência of the Itens table is the source.
                        lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT Max(dtvigencia) FROM PPAContabilizacaoReferenciaItens WHERE idContabilizacaoReferencia = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If
                ' Closed after the last child check for this id.
                lrstTotalCon.Close()
            End If
            ' Moves on regardless of outcome.
            parSelecionados.MoveNext()
        Loop
        oDB = Nothing
[FINALLY]:
    End Sub


    ''' <summary>
    ''' Copies VPD registrations and their accounts. It has the same check-then-insert shape as the
    ''' other set-based routines, plus parSituacaoRegistro, which can override the copied
    ''' idSituacao. Its default of -99 keeps the source value. Account rows in PPAVPD_Contas are
    ''' copied only when the target vigência has none. No On Error handler is present.
    ''' </summary>
    Public Sub fugDuplicaCadastroVPD(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim oDB As New RecordSetFinanceira
        Dim lstrMsg As String = ""
        Dim lrstTotalCon As VBLibrary.DAORecordset

        ' Starts from the first selected row.
        parSelecionados.MoveFirst()
        Do While Not parSelecionados.EOF
            'verifica se já possui registro naquela vigência
            glbSQL = " SELECT TOP 1 1 FROM PPAVPD "
            glbSQL = glbSQL & " WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger
            glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
            ' The existence result lands in glbSnapShot. A query failure ends the routine.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma) Then GoTo [FINALLY]
            ' An existing VPD at the target date is left as it is, accounts included.
            If glbSnapShot.EOF Then
                lstrMsg = "  INSERT INTO PPAVPD ( "
                lstrMsg = lstrMsg & " idVPD, "
                lstrMsg = lstrMsg & " dtVigencia, "
                lstrMsg = lstrMsg & " dsVPD, "
                lstrMsg = lstrMsg & " idSituacao, "
                lstrMsg = lstrMsg & " idNaturezaDespesa, "
                lstrMsg = lstrMsg & " inFixa, "
                lstrMsg = lstrMsg & " cdProtocoloIdentificacao, "
                lstrMsg = lstrMsg & " cdUsuario, "
                lstrMsg = lstrMsg & " dtAlteracao, "
                lstrMsg = lstrMsg & " dsIntegridade "
                lstrMsg = lstrMsg & " ) "
                lstrMsg = lstrMsg & " SELECT idVPD, "
                lstrMsg = lstrMsg & "        " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                lstrMsg = lstrMsg & "        dsVPD, "
                ' With -99 the SELECT keeps the source idSituacao; any other value is written into
                ' the SQL as a literal. Example: 1 puts "1, " where idSituacao would be, so the
                ' copied row gets situation 1.
                lstrMsg = lstrMsg & (If(parSituacaoRegistro = -99, "idSituacao", parSituacaoRegistro) & ", ")
                lstrMsg = lstrMsg & "        idNaturezaDespesa, "
                lstrMsg = lstrMsg & "        inFixa, "

                lstrMsg = lstrMsg & "        (SELECT TOP 1 X.cdProtocoloIdentificacao"
                lstrMsg = lstrMsg & "           FROM PPAVPD X"
                ' The protocol is taken from the earliest VPD version with the same idVPD.
                lstrMsg = lstrMsg & "          WHERE X.idVPD = PPAVPD.idVPD "
                lstrMsg = lstrMsg & "          ORDER BY X.dtVigencia), "

                lstrMsg = lstrMsg & "        cdUsuario, "
                lstrMsg = lstrMsg & "        GETDATE() dtAlteracao, "
                lstrMsg = lstrMsg & "        dsIntegridade "
                lstrMsg = lstrMsg & "   FROM PPAVPD WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                ' The source is the latest VPD version, with no upper date bound.
                lstrMsg = lstrMsg & "    AND dtVigencia = (SELECT max(dtvigencia) FROM PPAVPD WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "

                oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                oDB.Exec()

                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAVPD_Contas "
                ' Account check at the target date, using lrstTotalCon.
                glbSQL = glbSQL & " WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCon) Then
                    GoTo [FINALLY]
                Else
                    ' Accounts are inserted only into an empty target.
                    If lrstTotalCon.EOF Then
                        lstrMsg = "  INSERT INTO PPAVPD_Contas (idVPD, dtVigencia, cdContaContabil, idRegistro) "
                        lstrMsg = lstrMsg & "SELECT idVPD, "
                        lstrMsg = lstrMsg & "       " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "       cdContaContabil, idRegistro "
                        lstrMsg = lstrMsg & "  FROM PPAVPD_Contas"
                        lstrMsg = lstrMsg & " WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Accounts are copied from PPAVPD_Contas' own latest vigência for the id.
                        lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT Max(dtvigencia) FROM PPAVPD_Contas WHERE idVPD = " & parSelecionados.FieldByName("cdRegistro").AsInteger & ")"

                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If
            End If
            ' Moves on regardless of outcome.
            parSelecionados.MoveNext()
        Loop
        oDB = Nothing
[FINALLY]:
    End Sub


    ''' <summary>
    ''' VPA counterpart of the VPD routine. The header row in PPAVPA carries idNaturezaReceita. The
    ''' optional situation override works the same way, with -99 keeping the source value. Accounts
    ''' come from PPAVPA_Contas, including idDeducaoReceita. No On Error handler is present.
    ''' </summary>
    Public Sub fugDuplicaCadastroVPA(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date, Optional ByVal parSituacaoRegistro As Int16 = -99)
        Dim oDB As New RecordSetFinanceira
        Dim lstrMsg As String = ""
        Dim lrstTotalCon As VBLibrary.DAORecordset

        ' Starts from the first selected row.
        parSelecionados.MoveFirst()
        Do While Not parSelecionados.EOF
            'verifica se já possui registro naquela vigência
            glbSQL = " SELECT TOP 1 1 FROM PPAVPA "
            glbSQL = glbSQL & " WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger
            glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
            ' The existence result lands in glbSnapShot. A query failure ends the routine.
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma) Then GoTo [FINALLY]
            ' VPA already present at the target date: nothing is copied for this id.
            If glbSnapShot.EOF Then
                lstrMsg = "  INSERT INTO PPAVPA ( "
                lstrMsg = lstrMsg & " idVPA, "
                lstrMsg = lstrMsg & " dtVigencia, "
                lstrMsg = lstrMsg & " dsVPA, "
                lstrMsg = lstrMsg & " idSituacao, "
                lstrMsg = lstrMsg & " idNaturezaReceita, "
                lstrMsg = lstrMsg & " inFixa, "
                lstrMsg = lstrMsg & " cdProtocoloIdentificacao, "
                lstrMsg = lstrMsg & " cdUsuario, "
                lstrMsg = lstrMsg & " dtAlteracao, "
                lstrMsg = lstrMsg & " dsIntegridade "
                lstrMsg = lstrMsg & " ) "
                lstrMsg = lstrMsg & " SELECT idVPA, "
                lstrMsg = lstrMsg & "        " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                lstrMsg = lstrMsg & "        dsVPA, "
                ' -99 keeps the source idSituacao; any other value becomes a literal situation for
                ' the copied row.
                lstrMsg = lstrMsg & (If(parSituacaoRegistro = -99, "idSituacao", parSituacaoRegistro) & ", ")
                lstrMsg = lstrMsg & "        idNaturezaReceita, "
                lstrMsg = lstrMsg & "        inFixa, "

                lstrMsg = lstrMsg & "        (SELECT TOP 1 X.cdProtocoloIdentificacao  "
                lstrMsg = lstrMsg & "           FROM PPAVPA X  "
                ' The protocol is taken from the earliest VPA version of the same idVPA.
                lstrMsg = lstrMsg & "          WHERE X.idVPA = PPAVPA.idVPA  "
                lstrMsg = lstrMsg & "          ORDER BY X.dtVigencia), "

                lstrMsg = lstrMsg & "        cdUsuario, "
                lstrMsg = lstrMsg & "        GETDATE() dtAlteracao, "
                lstrMsg = lstrMsg & "        dsIntegridade "
                lstrMsg = lstrMsg & "   FROM PPAVPA WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                ' Copies the latest VPA version, with no upper date bound.
                lstrMsg = lstrMsg & "    AND dtVigencia = (SELECT max(dtvigencia) FROM PPAVPA WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger & " ) "

                oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                oDB.Exec()

                'Montar SQL somente se não existir nada na table de relacionamento
                glbSQL = "SELECT TOP 1 1 FROM PPAVPA_Contas "
                ' Account check at the target date.
                glbSQL = glbSQL & " WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                glbSQL = glbSQL & "   AND dtVigencia = " & funSQLAjustaData(parNovaVigencia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, _
                            glbPlataforma, lrstTotalCon) Then
                    GoTo [FINALLY]
                Else
                    ' Accounts are inserted only when the target has none.
                    If lrstTotalCon.EOF Then
                        lstrMsg = "  INSERT INTO PPAVPA_Contas (idVPA, dtVigencia, idDeducaoReceita, cdContaContabil) "
                        lstrMsg = lstrMsg & "SELECT idVPA, "
                        lstrMsg = lstrMsg & "       " & funSQLAjustaData(parNovaVigencia) & " dtVigencia, "
                        lstrMsg = lstrMsg & "       idDeducaoReceita, "
                        lstrMsg = lstrMsg & "       cdContaContabil "
                        lstrMsg = lstrMsg & "  FROM PPAVPA_Contas"
                        lstrMsg = lstrMsg & " WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger
                        ' Accounts are copied from PPAVPA_Contas' own latest vigência for the id.
                        lstrMsg = lstrMsg & "   AND dtVigencia = (SELECT Max(dtvigencia) FROM PPAVPA_Contas WHERE idVPA = " & parSelecionados.FieldByName("cdRegistro").AsInteger & ")"
                        oDB.setSQL(lstrMsg, enuBancoFinanceira.PPA)
                        oDB.Exec()
                    End If
                End If
            End If
            ' Moves on regardless of outcome.
            parSelecionados.MoveNext()
        Loop
        oDB = Nothing
[FINALLY]:
    End Sub

    ''' <summary>
    ''' Duplicates a validation rule from the current row of parSelecionados. The rule row is saved
    ''' first under parNovaVigencia, then its monthly periods, then its filter expression, if one
    ''' exists. After that, three helpers re-copy annex rows for the new date. Each step that
    ''' returns False ends the routine through Exit Sub, which skips ERRO, so these stops show no
    ''' message.
    ''' </summary>
    Public Sub fugDuplicaRegraValidacaoConferencia(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        Dim lDao As New RegrasValidacoesDAO
        Dim lObjRegraDAO As RegrasValidacoesDAO
        Dim lObjRegra As New SULibrary.clsContainer()
        Dim lObjPeriodosRegra As New SULibrary.clsContainer()
        Dim lObjPeriodo As SULibrary.clsContainer
        Dim lObjFiltros As clsValidacoesConfFiltros

        Dim idRegra As Integer
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        'Cria uma entrada da regra na nova vigência, copiando todas as propriedades da regra anterior
        idRegra = lDao.ObterIDCodigo(parSelecionados.FieldByName("cdRegistro").AsString, parSelecionados.FieldByName("dtVigencia").AsDate)
        If Not lDao.ObterValoresRegra(idRegra, lObjRegra) Then Exit Sub
        ' ID is cleared and the date replaced before GravaRegra, so the values saved are the
        ' source rule's, with no id and dated parNovaVigencia.
        lObjRegra.FieldByName("ID").AsInteger = 0
        lObjRegra.FieldByName("dtVigencia").AsDate = parNovaVigencia
        ' GravaRegra must succeed before the periods are copied. Each period then looks up
        ' ObterIDRegra at the new date, and that rule row has to exist by then.
        If Not lDao.GravaRegra(lObjRegra) Then Exit Sub
        'Carrega os períodos da regra e os insere na nova vigência
        lObjPeriodo = New SULibrary.clsContainer
        lObjRegraDAO = New RegrasValidacoesDAO
        ' The outer loop runs once per row of lObjRegra. Each pass reloads the same source periods
        ' and the same filter, so a single rule row means a single pass.
        lObjRegra.MoveFirst()
        While Not lObjRegra.EOF
            ' Periods are always read from the source code and source date, never from the new
            ' rule.
            If Not lDao.ObterValoresRegraPeriodos(parSelecionados.FieldByName("cdRegistro").AsString, parSelecionados.FieldByName("dtVigencia").AsDate, lObjPeriodosRegra) Then Exit Sub
            lObjPeriodosRegra.MoveFirst()
            While Not lObjPeriodosRegra.EOF
                ' Clears the period id and re-dates it before the row is moved into the single-row
                ' container.
                lObjPeriodosRegra.FieldByName("ID").AsInteger = 0
                lObjPeriodosRegra.FieldByName("dtVigencia").AsDate = parNovaVigencia
                ' lObjPeriodo is emptied and given one new row per period, so GravaRegraPeriodos
                ' receives one period at a time.
                lObjPeriodo.DeleteAll()
                lObjPeriodo.Insert()
                lObjPeriodo.LoadRecordFromContainer(lObjPeriodosRegra)
                ' Links the copied period to the rule id found for idRegra at the new date, which
                ' after GravaRegra above is the new vigência's rule.
                lObjPeriodo.FieldByName("ID_PPAREGRASVALIDACOES").AsInteger = lObjRegraDAO.ObterIDRegra(lObjPeriodo.FieldByName("idRegra").AsString, lObjPeriodo.FieldByName("dtVigencia").AsDate)
                ' ID becomes whatever ObterIDRegraPeriodos returns for rule, new date and idMes,
                ' replacing the 0 set earlier.
                lObjPeriodo.FieldByName("ID").AsInteger = lObjRegraDAO.ObterIDRegraPeriodos(lObjPeriodo.FieldByName("idRegra").AsString, lObjPeriodo.FieldByName("dtVigencia").AsDate, lObjPeriodo.FieldByName("idMes").AsInteger)
                ' A failing period save stops the routine. Periods already saved stay in the
                ' database.
                If Not lObjRegraDAO.GravaRegraPeriodos(lObjPeriodo) Then Exit Sub
                lObjPeriodosRegra.MoveNext()
            End While
            'Duplica as condições para aplicação da regra se elas existirem.
            lObjPeriodo = New SULibrary.clsContainer
            lObjFiltros = New clsValidacoesConfFiltros
            lObjPeriodo.LoadFromContainer(lObjFiltros.GetByCodigoEVigencia(parSelecionados.FieldByName("cdRegistro").AsString, parSelecionados.FieldByName("dtVigencia").AsDate), "", False)
            ' Runs only when a filter exists at the source vigência. Fields are read from the
            ' container's current row, so one expression is saved with its cdCodigo and
            ' dsExpressao under parNovaVigencia.
            If lObjPeriodo.Count > 0 Then
                lObjFiltros.SetCodigo = lObjPeriodo.FieldByName("cdCodigo").AsInteger
                lObjFiltros.SetVigencia = parNovaVigencia
                lObjFiltros.SetExpressao = lObjPeriodo.FieldByName("dsExpressao").AsString
                If Not lObjFiltros.Salvar Then Exit Sub
            End If
            lObjRegra.MoveNext()

        End While

        'As regras a seguir devem ser duplicadas do mesmo modo para vigências anteriores
        If Not funIncluiRegras(parNovaVigencia) Then Exit Sub
        ' The three helpers do not read parSelecionados. They re-copy annex rows with cdFonte from
        ' 500001000 to 500009999 into parNovaVigencia. A False from funIncluiRegras, or from
        ' either helper here, stops the chain with no message.
        If Not funIncluiRegrasAnexoGastosEducacaoESaude(parNovaVigencia) Then Exit Sub
        If Not funIncluiRegrasAnexoFonteNivel(parNovaVigencia) Then Exit Sub

        If lstrMsg <> "" Then
            Call supSMsgBox(lstrMsg, vbExclamation)
        Else
            'Termino sem erro
        End If
        ' Normal exit skips ERRO.
        GoTo [FINALLY]
ERRO:
        ' Runtime errors anywhere above are reported here.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
[FINALLY]:

        ' Releases the DAO and the rule container. The other locals go out of scope with the
        ' method.
        lDao = Nothing

        lObjRegra = Nothing
    End Sub

    ''' <summary>
    ''' Obtém as regras de validações da vigência anterior para duplicar Regras específicas utilizadas em Demonstrações Contábeis ao duplicar a vigência.
    ''' </summary>
    ''' <param name="parDtVigencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funIncluiRegras(ByVal parDtVigencia As DateTime) As Boolean
        ' The result starts False and becomes True in two cases. Either there is nothing to copy
        ' (no PPAAnexoFonte row in the cdFonte range with idSituacao 0 dated on or before
        ' parDtVigencia), or both the PPAAnexoFonte and the PPAAnexoFonteItem copies execute. Any
        ' failed query, delete or insert leaves it False.
        funIncluiRegras = False


        ' MAX over no rows still returns one row holding NULL, so the IsNull branch is what
        ' normally signals an empty source. The EOF test covers a recordset with no row at all.
        Dim lstrSQL As String = "SELECT Max(dtVigencia) as dtVigencia FROM PPAAnexoFonte"
        lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
        ' Only versions up to the target count. Example: rows at 2022-01-01 and 2023-01-01 with
        ' target 2024-01-01 give 2023-01-01, and rows dated after the target are ignored.
        lstrSQL = lstrSQL & " AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        lstrSQL = lstrSQL & " AND idSituacao = " & 0
        Dim lrsObjAnexoFonte As VBLibrary.DAORecordset
        ' A failing MAX query skips the whole copy and returns False.
        If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma, lrsObjAnexoFonte) Then
            If lrsObjAnexoFonte.EOF() Then
                lrsObjAnexoFonte.Close()
                funIncluiRegras = True
            ElseIf IsNull(lrsObjAnexoFonte.Fields("dtVigencia").Value) Then
                lrsObjAnexoFonte.Close()
                funIncluiRegras = True
            Else
                ' The found date is kept before the recordset is closed, and serves as the source
                ' date for both the header and the item copies.
                Dim ldtVigencia As Date = lrsObjAnexoFonte.Fields("dtVigencia").Value
                lrsObjAnexoFonte.Close()

                ' Rows in the range at the target date are deleted before the insert. The DELETE
                ' runs through supCreateRecordset in optimistic mode, and a False result leaves
                ' the function False.
                lstrSQL = "DELETE FROM PPAAnexoFonte"
                lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                    lstrSQL = "SELECT "
                    lstrSQL = lstrSQL & "  cdFonte"
                    lstrSQL = lstrSQL & " ,dsFonte"
                    lstrSQL = lstrSQL & " ,idClassificacao"
                    lstrSQL = lstrSQL & " ,dsDocumentacao"
                    lstrSQL = lstrSQL & " ,cdFonteOriginal"
                    ' dtAlteracao is stamped with the client's Now via funSQLAjustaData, and
                    ' dtVigencia with the target date. Both are aliased to the table's column
                    ' names.
                    lstrSQL = lstrSQL & " , " & funSQLAjustaData(Now) & " as dtAlteracao"
                    lstrSQL = lstrSQL & " ,lgRegistroExcluido"
                    lstrSQL = lstrSQL & " ,idOrigem"
                    lstrSQL = lstrSQL & " ,idGrupo"
                    lstrSQL = lstrSQL & " ,idTipoNivel"
                    lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                    lstrSQL = lstrSQL & " ,idSituacao"
                    lstrSQL = lstrSQL & " FROM PPAAnexoFonte"
                    lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                    lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                    lstrSQL = lstrSQL & " AND idSituacao = " & 0
                    ' This container is set up to insert into PPAAnexoFonte. Its data is cleared
                    ' and filled from the SELECT through the ODBC connection, and Executar runs
                    ' the insert and returns whether it succeeded.
                    Dim lobjContainer As New Torravo.CP.clsContainerDB
                    Call lobjContainer.Inicializar("PPAAnexoFonte", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                    lobjContainer.Servico = enumContainerDBServico.enuInsert
                    lobjContainer.Data.DeleteAll()
                    lobjContainer.Data.Insert()
                    lobjContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                    If lobjContainer.Executar() Then
                        ' Items are copied only after the header copy succeeded. They come from
                        ' the same source date ldtVigencia found for PPAAnexoFonte, not from the
                        ' item table's own latest date.
                        lstrSQL = "DELETE FROM PPAAnexoFonteItem"
                        lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                        lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                        If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                            lstrSQL = "SELECT "
                            lstrSQL = lstrSQL & "   cdFonte"
                            lstrSQL = lstrSQL & " , cdItem"
                            lstrSQL = lstrSQL & " , idItem"
                            lstrSQL = lstrSQL & " , dsItem"
                            lstrSQL = lstrSQL & " , cdUF"
                            lstrSQL = lstrSQL & " , idOperacao"
                            lstrSQL = lstrSQL & " , idFiltroAno"
                            lstrSQL = lstrSQL & " , idConsiderarValor"
                            lstrSQL = lstrSQL & " , idTipoReceita"
                            lstrSQL = lstrSQL & " , idValorReceita"
                            lstrSQL = lstrSQL & " , cdDeducao"
                            lstrSQL = lstrSQL & " , cdCategoriaReceita"
                            lstrSQL = lstrSQL & " , cdFonteRecursoReceita"
                            lstrSQL = lstrSQL & " , cdAplicacaoReceita"
                            lstrSQL = lstrSQL & " , idTipoDespesa"
                            lstrSQL = lstrSQL & " , idValorDespesa"
                            lstrSQL = lstrSQL & " , cdFuncao"
                            lstrSQL = lstrSQL & " , cdSubFuncao"
                            lstrSQL = lstrSQL & " , cdCategoriaDespesa"
                            lstrSQL = lstrSQL & " , cdFonteRecursoDespesa"
                            lstrSQL = lstrSQL & " , cdAplicacaoDespesa"
                            lstrSQL = lstrSQL & " , idTipoContabil"
                            lstrSQL = lstrSQL & " , idValorContabil"
                            lstrSQL = lstrSQL & " , idNatureza"
                            lstrSQL = lstrSQL & " , idSistemaConta"
                            lstrSQL = lstrSQL & " , cdNivelContabil"
                            lstrSQL = lstrSQL & " , cdGrupoContabil"
                            lstrSQL = lstrSQL & " , idSistemaContaContraPartida"
                            lstrSQL = lstrSQL & " , cdNivelContabilContraPartida"
                            lstrSQL = lstrSQL & " , cdGrupoContabilContraPartida"
                            ' The item rows get the same two substitutions as the header rows: Now
                            ' for dtAlteracao and the target date for dtVigencia.
                            lstrSQL = lstrSQL & " , " & funSQLAjustaData(Now) & " as dtAlteracao"
                            lstrSQL = lstrSQL & " , lgRegistroExcluido"
                            lstrSQL = lstrSQL & " , idValorSemprePositivo"
                            lstrSQL = lstrSQL & " , cdGrupoFonteRecursoReceita"
                            lstrSQL = lstrSQL & " , cdGrupoAplicacaoReceita"
                            lstrSQL = lstrSQL & " , cdGrupoFonteRecursoDespesa"
                            lstrSQL = lstrSQL & " , cdGrupoAplicacaoDespesa"
                            lstrSQL = lstrSQL & " , idPrecatorioDespesa"
                            lstrSQL = lstrSQL & " , idTipoRestosAPagar"
                            lstrSQL = lstrSQL & " , cdCategoriaRestos"
                            lstrSQL = lstrSQL & " , cdGrupoFonteRecursoRestos"
                            lstrSQL = lstrSQL & " , cdFonteRecursoRestos"
                            lstrSQL = lstrSQL & " , cdGrupoAplicacaoRestos"
                            lstrSQL = lstrSQL & " , cdAplicacaoRestos"
                            lstrSQL = lstrSQL & " , cdOrgaoRestos"
                            lstrSQL = lstrSQL & " , idPrecatorioRestos"
                            lstrSQL = lstrSQL & " , dtExercicioInicial"
                            lstrSQL = lstrSQL & " , dtExercicioFinal"
                            lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                            lstrSQL = lstrSQL & " , idSituacao"
                            lstrSQL = lstrSQL & " , lgUsaNiveisInferioresReceita"
                            lstrSQL = lstrSQL & " , lgUsaNiveisInferioresDespesa"
                            lstrSQL = lstrSQL & " , lgUsaNiveisInferioresRestos"
                            lstrSQL = lstrSQL & " , dsSQL"
                            lstrSQL = lstrSQL & " , inSQLRetornaTotalRegistros"
                            lstrSQL = lstrSQL & " , inSQLRetornaValor"
                            lstrSQL = lstrSQL & " FROM PPAAnexoFonteItem"
                            lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                            lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                            ' Only items with idSituacao 0 at the source date are copied.
                            lstrSQL = lstrSQL & " AND idSituacao = 0"
                            Dim lobjItemContainer As New Torravo.CP.clsContainerDB
                            ' A separate container is used for the item table, with the same
                            ' insert setup.
                            Call lobjItemContainer.Inicializar("PPAAnexoFonteItem", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                            lobjItemContainer.Servico = enumContainerDBServico.enuInsert
                            lobjItemContainer.Data.DeleteAll()
                            lobjItemContainer.Data.Insert()
                            lobjItemContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                            ' This Executar result decides the function's True result.
                            If lobjItemContainer.Executar() Then
                                funIncluiRegras = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Returns True or False as set above.
        Return funIncluiRegras
    End Function

    ''' <summary>
    ''' Obtém as regras de validações da vigência anterior para duplicar Regras específicas utilizadas em Demonstrações Contábeis ao duplicar a vigência.
    ''' </summary>
    ''' <param name="parDtVigencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funIncluiRegrasAnexoGastosEducacaoESaude(ByVal parDtVigencia As DateTime) As Boolean
        ' Handles two tables on their own, each from its own latest vigência:
        ' PPAAnexoFonteItem_RelGastosEducacao first, then PPAAnexoFonteItem_RelLRFGastosSaude. A
        ' missing source for one table only skips that table. True requires both MAX queries to
        ' run and every delete and insert that is tried to succeed. The first failure exits with
        ' False.
        funIncluiRegrasAnexoGastosEducacaoESaude = False

        Dim lObjDB As VBLibrary.DAORecordset
        Dim lstrSQL As String = "SELECT Max(dtVigencia) as dtVigencia FROM PPAAnexoFonteItem_RelGastosEducacao"
        Dim lrsExiste As Boolean = True
        ' Created once here. It is set to Nothing after the education copy, so the saúde part
        ' builds a new one.
        Dim lobjItemContainer As New Torravo.CP.clsContainerDB
        lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
        ' Latest education vigência on or before the target date, within the cdFonte range and
        ' with idSituacao 0.
        lstrSQL = lstrSQL & " AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        lstrSQL = lstrSQL & " AND idSituacao = " & 0
        Dim ldtVigencia As Date
        ' A failing first query skips both tables and returns False.
        If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma, lObjDB) Then
            If lObjDB.EOF() Then
                lrsExiste = False
            ElseIf IsNull(lObjDB.Fields("dtVigencia").Value) Then
                lrsExiste = False
            Else
                ldtVigencia = lObjDB.Fields("dtVigencia").Value
            End If
            lObjDB.Close()
            ' lrsExiste is True only when MAX returned a date, and ldtVigencia then holds that
            ' date for the copy query.
            If lrsExiste Then
                lstrSQL = "DELETE FROM PPAAnexoFonteItem_RelGastosEducacao"
                lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                ' Rows at the target date are cleared before the copy. A failed delete exits with
                ' False.
                If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                    Exit Function
                End If
                lstrSQL = "SELECT "
                lstrSQL = lstrSQL & "  cdFonte"
                lstrSQL = lstrSQL & " ,cdItem"
                lstrSQL = lstrSQL & " ,idTipo"
                lstrSQL = lstrSQL & " ,idNivel"
                lstrSQL = lstrSQL & " ,idTipoEnsino"
                lstrSQL = lstrSQL & " ,cdNivel"
                ' Only dtVigencia is replaced. This table's SELECT has no dtAlteracao column.
                lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                lstrSQL = lstrSQL & " ,idSituacao"
                lstrSQL = lstrSQL & " FROM PPAAnexoFonteItem_RelGastosEducacao"
                lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                lstrSQL = lstrSQL & " AND idSituacao = " & 0
                Call lobjItemContainer.Inicializar("PPAAnexoFonteItem_RelGastosEducacao", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                lobjItemContainer.Servico = enumContainerDBServico.enuInsert
                lobjItemContainer.Data.DeleteAll()
                lobjItemContainer.Data.Insert()
                lobjItemContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                ' Insert failure exits with False, and the saúde table is not processed.
                If Not lobjItemContainer.Executar() Then
                    Exit Function
                End If
                lobjItemContainer = Nothing
            End If


            ' Reset because the education check may have left it False.
            lrsExiste = True
            lstrSQL = "SELECT Max(dtVigencia) as dtVigencia FROM PPAAnexoFonteItem_RelLRFGastosSaude"
            lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
            ' Latest saúde vigência on or before the target, found independently of the education
            ' date.
            lstrSQL = lstrSQL & " AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
            lstrSQL = lstrSQL & " AND idSituacao = " & 0
            ' If this query fails, the function ends with False even when the education copy
            ' already ran.
            If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma, lObjDB) Then
                If lObjDB.EOF() Then
                    lObjDB.Close()
                    lrsExiste = False
                ElseIf IsNull(lObjDB.Fields("dtVigencia").Value) Then
                    lObjDB.Close()
                    lrsExiste = False
                Else
                    ldtVigencia = lObjDB.Fields("dtVigencia").Value
                End If
                lObjDB.Close()
                If lrsExiste Then
                    ' Clears saúde rows at the target date before copying.
                    lstrSQL = "DELETE FROM PPAAnexoFonteItem_RelLRFGastosSaude"
                    lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                    lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                    If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                        Exit Function
                    End If
                    lstrSQL = "SELECT "
                    lstrSQL = lstrSQL & "   cdFonte"
                    lstrSQL = lstrSQL & " , cdItem"
                    lstrSQL = lstrSQL & " , idTipo"
                    lstrSQL = lstrSQL & " , idNivel"
                    lstrSQL = lstrSQL & " , idTipoSaudeSUS"
                    lstrSQL = lstrSQL & " , cdNivel"
                    ' Only dtVigencia is substituted in the saúde copy.
                    lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                    lstrSQL = lstrSQL & " , idSituacao"
                    lstrSQL = lstrSQL & " FROM PPAAnexoFonteItem_RelLRFGastosSaude"
                    lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                    lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                    lstrSQL = lstrSQL & " AND idSituacao = " & 0
                    ' A new container is needed: the one declared at the top was released after
                    ' the education copy, or left unused if that copy was skipped.
                    lobjItemContainer = New Torravo.CP.clsContainerDB
                    Call lobjItemContainer.Inicializar("PPAAnexoFonteItem_RelLRFGastosSaude", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                    lobjItemContainer.Servico = enumContainerDBServico.enuInsert
                    lobjItemContainer.Data.DeleteAll()
                    lobjItemContainer.Data.Insert()
                    lobjItemContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                    ' Insert failure exits with False.
                    If Not lobjItemContainer.Executar() Then
                        Exit Function
                    End If
                    lobjItemContainer = Nothing
                End If
                ' Reached after the saúde part, whether it copied rows or found nothing to copy.
                funIncluiRegrasAnexoGastosEducacaoESaude = True
            End If
        End If


    End Function

    ''' <summary>
    ''' Obtém as regras de validações da vigência anterior para duplicar Regras específicas utilizadas em Demonstrações Contábeis ao duplicar a vigência.
    ''' </summary>
    ''' <param name="parDtVigencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funIncluiRegrasAnexoFonteNivel(ByVal parDtVigencia As DateTime) As Boolean
        ' Same two-table pattern for PPAAnexoFonteNivel and PPAAnexoFonteNivelCampo. Each table is
        ' copied from its own latest vigência on or before the target, for the cdFonte range and
        ' idSituacao 0, after clearing the target date. The result is True only when both MAX
        ' queries run and every delete and insert that is tried succeeds.
        funIncluiRegrasAnexoFonteNivel = False

        Dim lObjDB As VBLibrary.DAORecordset
        Dim ldtVigencia As Date
        Dim lstrSQL As String = "SELECT Max(dtVigencia) as dtVigencia FROM PPAAnexoFonteNivel"
        Dim lrsExiste As Boolean = True
        ' One container is declared here, released after the nivel copy, and recreated for the
        ' campo copy.
        Dim lobjContainer As New Torravo.CP.clsContainerDB
        lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
        lstrSQL = lstrSQL & " AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        lstrSQL = lstrSQL & " AND idSituacao = " & 0
        ' A failing first query returns False without touching either table.
        If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma, lObjDB) Then
            If lObjDB.EOF() Then
                lrsExiste = False
            ElseIf IsNull(lObjDB.Fields("dtVigencia").Value) Then
                lrsExiste = False
            Else
                ldtVigencia = lObjDB.Fields("dtVigencia").Value
            End If
            lObjDB.Close()
            ' Nivel rows are copied only when a source date was found.
            If lrsExiste Then
                lstrSQL = "DELETE FROM PPAAnexoFonteNivel"
                lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                ' A failed delete of the target-date rows exits with False.
                If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                    Exit Function
                End If
                lstrSQL = "SELECT "
                lstrSQL = lstrSQL & "  cdFonte"
                lstrSQL = lstrSQL & " ,cdNivel"
                lstrSQL = lstrSQL & " ,dsNivel"
                ' dtAlteracao gets the client's Now, and dtVigencia the target date.
                lstrSQL = lstrSQL & " , " & funSQLAjustaData(Now) & " as dtAlteracao"
                lstrSQL = lstrSQL & " ,igRegistroExcluido"
                lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                lstrSQL = lstrSQL & " ,idSituacao"
                lstrSQL = lstrSQL & " FROM PPAAnexoFonteNivel"
                lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                lstrSQL = lstrSQL & " AND idSituacao = 0"
                Call lobjContainer.Inicializar("PPAAnexoFonteNivel", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                lobjContainer.Servico = enumContainerDBServico.enuInsert
                lobjContainer.Data.DeleteAll()
                lobjContainer.Data.Insert()
                lobjContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                ' Insert failure exits with False, and the campo table is skipped.
                If Not lobjContainer.Executar() Then
                    Exit Function
                End If
                lobjContainer = Nothing
            End If
            ' Reset because the nivel check may have set it False.
            lrsExiste = True
            lstrSQL = "SELECT Max(dtVigencia) as dtVigencia FROM PPAAnexoFonteNivelCampo"
            lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
            lstrSQL = lstrSQL & " AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
            lstrSQL = lstrSQL & " AND idSituacao = " & 0
            ' The campo table's own latest vigência is looked up, independent of the nivel date.
            If supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetStaticRO, glbPlataforma, lObjDB) Then
                If lObjDB.EOF() Then
                    lrsExiste = False
                ElseIf IsNull(lObjDB.Fields("dtVigencia").Value) Then
                    lrsExiste = False
                Else
                    ldtVigencia = lObjDB.Fields("dtVigencia").Value
                End If
                lObjDB.Close()
                If lrsExiste Then
                    lstrSQL = "DELETE FROM PPAAnexoFonteNivelCampo"
                    lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                    lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
                    ' A failed delete exits with False.
                    If Not supCreateRecordset(lstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, RecordsetOptimistic, glbPlataforma) Then
                        Exit Function
                    End If
                    lstrSQL = "SELECT "
                    lstrSQL = lstrSQL & "   cdFonte"
                    lstrSQL = lstrSQL & " , cdCampoOrigem"
                    lstrSQL = lstrSQL & " , nrColuna"
                    lstrSQL = lstrSQL & " , " & funSQLAjustaData(Now) & " as dtAlteracao"
                    lstrSQL = lstrSQL & " , igRegistroExcluido"
                    lstrSQL = lstrSQL & " , " & funSQLAjustaData(parDtVigencia) & " as dtVigencia"
                    lstrSQL = lstrSQL & " , idSituacao"
                    lstrSQL = lstrSQL & " FROM PPAAnexoFonteNivelCampo"
                    lstrSQL = lstrSQL & " WHERE cdFonte BETWEEN 500001000 AND 500009999"
                    lstrSQL = lstrSQL & " AND dtVigencia = " & funSQLAjustaData(ldtVigencia)
                    lstrSQL = lstrSQL & " AND idSituacao = 0"
                    ' A new container replaces the one released after the nivel copy.
                    lobjContainer = New Torravo.CP.clsContainerDB
                    Call lobjContainer.Inicializar("PPAAnexoFonteNivelCampo", enuBancoFinanceira.PPA, SULibrary.TipoParametro.enuTipoParametro_SQLIR)
                    lobjContainer.Servico = enumContainerDBServico.enuInsert
                    lobjContainer.Data.DeleteAll()
                    lobjContainer.Data.Insert()
                    lobjContainer.Data.LoadFromSQL(lstrSQL, glbDataBasePAODBC, 0, False)
                    ' Insert failure exits with False.
                    If Not lobjContainer.Executar() Then
                        Exit Function
                    End If
                    lobjContainer = Nothing
                End If
                ' Set after the campo part, whether it copied rows or found nothing to copy.
                funIncluiRegrasAnexoFonteNivel = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Duplicates the natureza de receita versus conta contábil configuration of the current
    ''' selected row. It first makes sure the new year has configuration vigência rows, cloning the
    ''' source year's rows when there are none. It then copies the registro's configurations and
    ''' moves their ID_CONFIGURACAO_VIGENCIA from the source S/N vigência ids to the new year's.
    ''' Runtime errors go to ERRO. A False from a DAO call ends the routine with no message.
    ''' </summary>
    Public Sub fugDuplicaConfiguracaoNatReceitaXContaContabil(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        Dim lDao As New ConfigReceitaContaDAO
        Dim lObjConfiguracoesVigencia As New SULibrary.clsContainer()
        Dim lObjConfiguracoesContas As New SULibrary.clsContainer()
        Dim lIdVigenciaSim As Integer
        Dim lIDVigenciaNao As Integer
        Dim lIdVigenciaSimNovo As Integer
        Dim lIDVigenciaNaoNovo As Integer
        Dim lstrMsg As String = ""
        On Error GoTo ERRO
        ' The first query asks for configuration vigências of Year(parNovaVigencia). EOF right
        ' after the load means the new year has none yet.
        If Not lDao.ObterValoresConfiguracaoNatReceitaXConta_Vigencia(Year(parNovaVigencia), lObjConfiguracoesVigencia) Then Exit Sub
        If lObjConfiguracoesVigencia.EOF Then
            ' A new container replaces the empty one before the source year is loaded.
            lObjConfiguracoesVigencia = New SULibrary.clsContainer()
            If Not lDao.ObterValoresConfiguracaoNatReceitaXConta_Vigencia(Year(parSelecionados.FieldByName("dtVigencia").AsDate), lObjConfiguracoesVigencia) Then Exit Sub
            Do While Not lObjConfiguracoesVigencia.EOF
                lObjConfiguracoesVigencia.FieldByName("ID").AsInteger = 0
                ' Example: a parNovaVigencia of 2025-06-30 gives the strings 01/01/2025 and
                ' 31/12/2025, which CDate6 converts into the bounds of the cloned rows. ID 0 marks
                ' each row as new.
                lObjConfiguracoesVigencia.FieldByName("DATA_INICIO_VIGENCIA").AsDate = VBLibrary.VB6Methods.CDate6(String.Concat("01/01/", Year(parNovaVigencia)))
                lObjConfiguracoesVigencia.FieldByName("DATA_FINAL_VIGENCIA").AsDate = VBLibrary.VB6Methods.CDate6(String.Concat("31/12/", Year(parNovaVigencia)))
                lObjConfiguracoesVigencia.MoveNext()
            Loop
            ' Saves the cloned vigência rows. Their ids are looked up again below by date.
            If Not lDao.GravarConfiguracaoReceitaConta_Vigencia(lObjConfiguracoesVigencia) Then Exit Sub
        End If
        ' S and N vigência ids of the source date, used to recognize which vigência each copied
        ' configuration belongs to.
        lIdVigenciaSim = lDao.ObterIDVigencia("S", parSelecionados.FieldByName("dtVigencia").AsDate)
        lIDVigenciaNao = lDao.ObterIDVigencia("N", parSelecionados.FieldByName("dtVigencia").AsDate)

        ' The new ids are looked up at 31/12 of the new year, a date inside the range written
        ' above.
        lIdVigenciaSimNovo = lDao.ObterIDVigencia("S", VBLibrary.VB6Methods.CDate6(String.Concat("31/12/", Year(parNovaVigencia))))
        lIDVigenciaNaoNovo = lDao.ObterIDVigencia("N", VBLibrary.VB6Methods.CDate6(String.Concat("31/12/", Year(parNovaVigencia))))

        ' The configurations of cdRegistro for the two source vigências and the source year are
        ' loaded into the same container variable, replacing what it held.
        If Not lDao.ObterValoresConfiguracaoNatReceitaXConta(parSelecionados.FieldByName("cdRegistro").AsInteger, lIdVigenciaSim, lIDVigenciaNao, Year(parSelecionados.FieldByName("dtVigencia").AsDate), lObjConfiguracoesVigencia) Then Exit Sub
        Do While Not lObjConfiguracoesVigencia.EOF
            lObjConfiguracoesVigencia.FieldByName("ID").AsInteger = 0
            ' Remaps the vigência reference. Rows on the source S id move to the new S id, and
            ' rows on the source N id to the new N id; any other id is kept.
            If lObjConfiguracoesVigencia.FieldByName("ID_CONFIGURACAO_VIGENCIA").AsInteger = lIdVigenciaSim Then lObjConfiguracoesVigencia.FieldByName("ID_CONFIGURACAO_VIGENCIA").AsInteger = lIdVigenciaSimNovo
            If lObjConfiguracoesVigencia.FieldByName("ID_CONFIGURACAO_VIGENCIA").AsInteger = lIDVigenciaNao Then lObjConfiguracoesVigencia.FieldByName("ID_CONFIGURACAO_VIGENCIA").AsInteger = lIDVigenciaNaoNovo

            lObjConfiguracoesVigencia.MoveNext()
        Loop
        ' Saves all remapped configurations in one call.
        If lDao.GravarConfiguracaoReceitaConta(lObjConfiguracoesVigencia) Then
            If lstrMsg <> "" Then
                Call supSMsgBox(lstrMsg, vbExclamation)
            Else
                'Termino sem erro
            End If
        End If

        ' Exit before ERRO keeps the error box off the success path. This routine has no FINALLY
        ' block.
        Exit Sub
ERRO:
        ' Shown for any runtime error raised after On Error was set.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Writes a SICONFI plano de contas link for the current row of parSelecionados, against one
    ''' Sistema account or against that account and its descendants. The cursor is not moved, so
    ''' only one selected row is handled per call. There is no error handler, so a missing key or a
    ''' failing write reaches the caller.
    ''' </summary>
    Public Sub fugDuplicaPlanoContaRelacionamento(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        Dim lNatSistema As PlanoContaSistema
        Dim lNatSiconfi As PlanoContaSiconfi

        ' Only the Sistema service is tested. All four plano de contas fields are set together in
        ' this block, using the parNovaVigencia of the first call.
        If IsNothing(glfPlanoContaSistemaSRV) Then
            glfPlanoContaSistemaSRV = New PlanoContaSistemaServico
            glfPlanoContaSistemaSRV.Inicializar(parNovaVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Sistema, enuMSC_Base_Origem.Base_Origem)
            glfListaPlanoContaSistema = New Dictionary(Of Integer, IPlanoContaNegocio)
            ' Fills the Sistema dictionary with every account the service holds, keyed by integer
            ' id.
            glfPlanoContaSistemaSRV.ObterDicionarioTodosPlanoConta(glfListaPlanoContaSistema)
            glfPlanoContaSICONFISRV = New PlanoContaSiconfiServico
            glfPlanoContaSICONFISRV.Inicializar(parNovaVigencia, enuOrigemPlanoConta.enuOrigemPlanoConta_Sistema, enuMSC_Base_Origem.Base_Origem)
            glfListaPlanoContaSiconfi = New Dictionary(Of Integer, IPlanoContaNegocio)
            ' Fills the SICONFI dictionary the same way.
            glfPlanoContaSICONFISRV.ObterDicionarioTodosPlanoConta(glfListaPlanoContaSiconfi)
        End If
        'Obtém o objeto Sistema & Siconfi do relacionamento que deverá ser duplicado para a nova Vigência.
        lNatSistema = glfListaPlanoContaSistema.Item(parSelecionados.Fields("ID_REGISTRO_TORRAVO").AsInteger)
        ' Both lookups use Dictionary.Item, which throws KeyNotFoundException when an id from
        ' ID_REGISTRO_TORRAVO or ID_REGISTRO_MSC is not in the dictionary.
        lNatSiconfi = glfListaPlanoContaSiconfi.Item(parSelecionados.Fields("ID_REGISTRO_MSC").AsInteger)
        ' IND_REPLICA "S" links the SICONFI account to the selected Sistema account and its
        ' descendants; any other value links only the selected pair.
        If parSelecionados.Fields("IND_REPLICA").AsString = "S" Then
            'Se deve replicar o relacionamento para todas os níveis, obtém todos os planos de contas sistema filhos do que foi selecionado.
            For Each cadastro As KeyValuePair(Of Integer, IPlanoContaNegocio) In (From i In glfListaPlanoContaSistema Where i.Value.planoConta.CodigoPlanoContaSemZerosNaDireita Like lNatSistema.planoConta.CodigoPlanoContaSemZerosNaDireita & "*")
                ' Like with the selected code plus "*" matches codes that begin with it, the
                ' selected one included. Example: code 3311 (trailing zeros removed) matches 3311
                ' and 33110102 but not 3312. Each match is linked to the same SICONFI account.
                glfPlanoContaSICONFISRV.GravarRelacionamentoComPlanoContaSistema(lNatSiconfi, cadastro.Value)
            Next
        Else
            'Salva somente o relacionamento com nível "Sintético superior da conta" de ambos os códigos sejam duplicados.
            glfPlanoContaSICONFISRV.GravarRelacionamentoComPlanoContaSistema(lNatSiconfi, lNatSistema)
        End If

    End Sub

    ''' <summary>
    ''' Natureza de despesa version of the relationship copy. It uses the current selected row only:
    ''' ID_REGISTRO_TORRAVO picks the Sistema natureza and ID_REGISTRO_MSC the SICONFI one, and
    ''' IND_REPLICA "S" extends the link to descendant naturezas. No error handler is present.
    ''' </summary>
    Public Sub fugDuplicaNaturezaDespesaRelacionamento(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        Dim lNatSistema As NaturezaDespesaSistema
        Dim lNatSiconfi As NaturezaDespesaSiconfi

        ' The first call creates both despesa services with parNovaVigencia and loads every
        ' natureza into the two dictionaries. Later calls reuse them.
        If IsNothing(glfNaturezaDespesaSistemaSRV) Then
            glfNaturezaDespesaSistemaSRV = New NaturezaDespesaSistemaSRV
            glfNaturezaDespesaSistemaSRV.Inicializar(parNovaVigencia, enuOrigemNatureza.Sistema, enuTipoRelacionamento.BaseOrigem, False)
            glfListaNaturezaDespesaSistema = New Dictionary(Of Integer, INaturezaNegocio)
            glfNaturezaDespesaSistemaSRV.ObterDicionarioTodasNaturezas(glfListaNaturezaDespesaSistema)
            glfNaturezaDespesaSICONFISRV = New NaturezaDespesaSiconfiSRV
            glfNaturezaDespesaSICONFISRV.Inicializar(parNovaVigencia, enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)
            glfListaNaturezaDespesaSiconfi = New Dictionary(Of Integer, INaturezaNegocio)
            glfNaturezaDespesaSICONFISRV.ObterDicionarioTodasNaturezas(glfListaNaturezaDespesaSiconfi)
        End If
        'Obtém o objeto Sistema & Siconfi do relacionamento que deverá ser duplicado para a nova Vigência.
        lNatSistema = glfListaNaturezaDespesaSistema.Item(parSelecionados.Fields("ID_REGISTRO_TORRAVO").AsInteger)
        ' Missing ids raise KeyNotFoundException from Item and reach the caller.
        lNatSiconfi = glfListaNaturezaDespesaSiconfi.Item(parSelecionados.Fields("ID_REGISTRO_MSC").AsInteger)
        If parSelecionados.Fields("IND_REPLICA").AsString = "S" Then
            'Se deve replicar o relacionamento para todas os níveis, obtém todos os planos de contas sistema filhos do que foi selecionado.
            For Each cadastro As KeyValuePair(Of Integer, INaturezaNegocio) In (From i In glfListaNaturezaDespesaSistema Where i.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like lNatSistema.Natureza.CodigoNaturezaSemZerosNaDireita & "*")
                ' Each matching Sistema natureza gets the same SICONFI natureza.
                glfNaturezaDespesaSICONFISRV.GravarRelacionamentoComNaturezaSistema(lNatSiconfi, cadastro.Value)
            Next
        Else
            'Salva somente o relacionamento com nível "Sintético superior da conta" de ambos os códigos sejam duplicados.
            glfNaturezaDespesaSICONFISRV.GravarRelacionamentoComNaturezaSistema(lNatSiconfi, lNatSistema)
        End If

    End Sub

    ''' <summary>
    '''  Duplica o Relacionamento Natureza de Receita Sistema - Natureza de Receita Siconfi na vigência em questão.
    ''' </summary>
    ''' <param name="parSelecionados">Objeto contendo os dados da natureza de receita sendo duplicada.</param>
    ''' <param name="parNovaVigencia">Data base da vigência a qual terá o relacionamento incluído.</param>
    ''' <remarks></remarks>
    Public Sub fugDuplicaNaturezaReceitaRelacionamento(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        Dim lNatSistema As NaturezaReceitaSistema
        Dim lNatSiconfi As NaturezaReceitaSiconfi
        ' The first call builds both receita services and dictionaries with parNovaVigencia. Later
        ' calls reuse them whatever date they pass.
        If IsNothing(glfNaturezaReceitaSistemaSRV) Then
            glfNaturezaReceitaSistemaSRV = New NaturezaReceitaSistemaSrv
            glfNaturezaReceitaSistemaSRV.Inicializar(parNovaVigencia, enuOrigemNatureza.Sistema, enuTipoRelacionamento.BaseOrigem, False)
            glfListaNaturezaReceitaSistema = New Dictionary(Of Integer, INaturezaNegocio)
            glfNaturezaReceitaSistemaSRV.ObterDicionarioTodasNaturezas(glfListaNaturezaReceitaSistema)
            glfNaturezaReceitaSICONFISRV = New NaturezaReceitaSiconfiSRV
            glfNaturezaReceitaSICONFISRV.Inicializar(parNovaVigencia, enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)
            glfListaNaturezaReceitaSiconfi = New Dictionary(Of Integer, INaturezaNegocio)
            glfNaturezaReceitaSICONFISRV.ObterDicionarioTodasNaturezas(glfListaNaturezaReceitaSiconfi)
        End If
        ' Keys come from the current selected row. Absent keys throw KeyNotFoundException.
        lNatSistema = glfListaNaturezaReceitaSistema.Item(parSelecionados.Fields("ID_REGISTRO_TORRAVO").AsInteger)
        lNatSiconfi = glfListaNaturezaReceitaSiconfi.Item(parSelecionados.Fields("ID_REGISTRO_MSC").AsInteger)

        ' "S" links every Sistema receita whose code starts with the selected one; anything else
        ' links only the selected pair.
        If parSelecionados.Fields("IND_REPLICA").AsString = "S" Then
            ' Example: a selected code of 1112 also matches 11125001, so both are linked to the
            ' same SICONFI natureza.
            For Each cadastro As KeyValuePair(Of Integer, INaturezaNegocio) In (From i In glfListaNaturezaReceitaSistema Where i.Value.Natureza.CodigoNaturezaSemZerosNaDireita Like lNatSistema.Natureza.CodigoNaturezaSemZerosNaDireita & "*")
                glfNaturezaReceitaSICONFISRV.GravarRelacionamentoComNaturezaSistema(lNatSiconfi, cadastro.Value)
            Next
        Else
            ' Single link between the selected Sistema and SICONFI naturezas.
            glfNaturezaReceitaSICONFISRV.GravarRelacionamentoComNaturezaSistema(lNatSiconfi, lNatSistema)
        End If
    End Sub

    ''' <summary>
    ''' Writes one fonte de recurso to fonte de destinação link for the current selected row, with
    ''' an optional detalhamento. The three services and dictionaries are built on the first call
    ''' for parNovaVigencia and reused afterwards. There is no error handler, so lookup or write
    ''' errors reach the caller.
    ''' </summary>
    Public Sub fugDuplicaFonteDestinacaoRelacionamento(ByVal parSelecionados As SULibrary.clsContainer, ByVal parNovaVigencia As Date)

        ' Only glfFonteRecursoSRV is tested. The detalhamento and destinação fields are filled in
        ' the same block.
        If IsNothing(glfFonteRecursoSRV) Then

            glfFonteRecursoSRV = New FonteRecursoServico
            glfListaFonteRecurso = New Dictionary(Of Integer, FonteRecursoDTO)
            glfFonteRecursoSRV.Inicializar()
            ' Loads the fontes de recurso of parNovaVigencia into the dictionary passed in.
            glfFonteRecursoSRV.ObterDicionarioFontesdeRecursos(parNovaVigencia, glfListaFonteRecurso)


            glfDetalhamentoFonteSRV = New DetalhamentoFonteSRV
            glfListaDetalhamentoFonte = New Dictionary(Of Integer, DetalhamentoFonteDTO)
            glfDetalhamentoFonteSRV.Inicializar()
            ' Loads the detalhamentos for parNovaVigencia the same way.
            glfDetalhamentoFonteSRV.ObterDicionarioFontesdeRecursos(parNovaVigencia, glfListaDetalhamentoFonte)

            glfFonteDestinacaoSRV = New FonteDestinacaoServico
            glfListaFonteDestinacao = New Dictionary(Of Integer, FonteDestinacao)
            glfFonteDestinacaoSRV.Inicializar(parNovaVigencia, enuOrigemFonteDestinacao.Siconfi)
            ' The dictionary returned by the service replaces the empty one created just above.
            glfListaFonteDestinacao = glfFonteDestinacaoSRV.ObterDicionarioFontesdeRecursos()
        End If

        ' A new business object is built per call and carries the parts of the link to be saved.
        Dim lFonteDestinacao As New FonteDestinacaoNegocio()

        ' The fonte de recurso comes from ID_REGISTRO_TORRAVO. An unknown id throws
        ' KeyNotFoundException.
        lFonteDestinacao.FonteRecurso = glfListaFonteRecurso.Item(parSelecionados.Fields("ID_REGISTRO_TORRAVO").AsInteger)
        ' When glbidUtilizaAplicacao is 0, no detail is set and ID_REGISTRO_TORRAVO_DETALHE is
        ' never read.
        If glbidUtilizaAplicacao <> 0 Then
            lFonteDestinacao.DetalhamentoFonteRecurso = glfListaDetalhamentoFonte.Item(parSelecionados.Fields("ID_REGISTRO_TORRAVO_DETALHE").AsInteger)
        End If
        ' The destinação comes from ID_REGISTRO_MSC.
        lFonteDestinacao.FonteDestinacao = glfListaFonteDestinacao.Item(parSelecionados.Fields("ID_REGISTRO_MSC").AsInteger)
        ' Saves the assembled link. The detalhamento is included only when glbidUtilizaAplicacao
        ' is not 0.
        glfFonteDestinacaoSRV.GravarRelacionamentoComFonteRecursoAplicacao(lFonteDestinacao)

    End Sub
#End Region

End Class
