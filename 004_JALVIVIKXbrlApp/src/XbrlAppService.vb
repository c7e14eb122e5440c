' Builds a monthly accounting balance matrix file for an entity, imports and validates such a
' file, and computes per-class balances for conference. Callers first open the PPA, CPE and MSC
' contexts with InicializarConexaoBd, which also fixes the fiscal year, and then set the run
' parameters with InicializarXbrl or InicializarValidacao. GerarXbrl starts a BackgroundWorker
' whose DoWork reads movements per complementary-information set and per movement type, turns them
' into records through GerarPeriodo, sorts them by account and writes them with EscritorXbrl.
' Worker progress is routed to two events by an id, and completion is raised as
' ProcessoFinalizado. ImportarArquivoMSC and ObterSaldosValidacaoMSC run synchronously on the
' calling thread and reuse the same contexts and GerarPeriodo.
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Imports JALVIVIK.Xbrl
Imports JALVIVIK.Xbrl.Data
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.Writer
Imports GARMETIX.Financeira.Utils
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

''' <summary>
''' Holds the database contexts and the generation parameters as instance state shared by every
''' method, so one instance serves one entity and year at a time.
''' </summary>
Public Class XbrlAppService
    ''' <summary>
    ''' Raised from the worker's completion handler once GerarXbrlAsync returns, whether it finished
    ''' or caught an error.
    ''' </summary>
    Public Event ProcessoFinalizado As EventHandler(Of RunWorkerCompletedEventArgs)
    ''' <summary>
    ''' Overall progress (id 1): the count of read steps over the whole generation, or the import
    ''' stage out of five.
    ''' </summary>
    Public Event Progresso1 As EventHandler(Of ProgressoEventArgs)
    ''' <summary>
    ''' Partial progress (id 2): per-record progress inside one step, such as reading, sorting or
    ''' writing records.
    ''' </summary>
    Public Event Progresso2 As EventHandler(Of ProgressoEventArgs)
    ''' <summary>
    ''' Set by InicializarConexaoBd; every other method dereferences these contexts, so that call
    ''' must come first.
    ''' </summary>
    Private _PPAContext As IPPAContext
    Private _CPEContext As ICPEContext
    Private _MSCContext As IMSCContext
    ''' <summary>
    ''' Fiscal year taken from the CPE database name; the entity code is written into the file
    ''' header and CSV first line.
    ''' </summary>
    Private _Exercicio As Integer, _CodigoDaEntidadeNoSiconfi As String
    Private _NomeCompletoDoArquivo As String
    ''' <summary>
    ''' Passed through to the movement repository queries to limit rows to accounts that have
    ''' movement.
    ''' </summary>
    Private _SomenteContaComMovimento As Boolean
    ''' <summary>
    ''' Unit list passed to every movement query to restrict which units' data are read.
    ''' </summary>
    Private _UGsComPermissaoImportacao As List(Of Short)
    ''' <summary>
    ''' 9999 for file generation, the chosen unit code for validation; forwarded to the repository
    ''' queries.
    ''' </summary>
    Private _EntidadeUG As Short
    ''' <summary>
    ''' Month requested by the caller; values above 12 are clamped only for date building, not for
    ''' the queries or the report id.
    ''' </summary>
    Private _PeriodoGeracao As Integer, _ExecutandoValidacao As Boolean
    ''' <summary>
    ''' Single worker per instance; calling GerarXbrl again while it is busy makes RunWorkerAsync
    ''' throw InvalidOperationException.
    ''' </summary>
    Private _Worker As New BackgroundWorker
    Public Sub New()
        ' Required for ReportProgress; without it every ReportProgress call in GerarXbrlAsync and
        ' GerarPeriodo throws.
        _Worker.WorkerReportsProgress = True
        AddHandler _Worker.DoWork, AddressOf worker_DoWork
        AddHandler _Worker.ProgressChanged, AddressOf worker_ProgressChanged
        AddHandler _Worker.RunWorkerCompleted, AddressOf worker_RunWorkerCompleted
    End Sub

    ''' Evento executado no término do Background Worker 
    Private Sub worker_RunWorkerCompleted(ByVal parSender As Object, ByVal parEvent As RunWorkerCompletedEventArgs)
        ' Yields the rest of the time slice before raising the completion event.
        Thread.Sleep(0)
        ' Runs on the thread that started the worker, so subscribers may touch UI controls here.
        OnProcessoFinalizado(parEvent)
    End Sub

    ''' Evento executado durante a execução de do Background Worker 
    Private Sub worker_DoWork(ByVal parSender As Object, ByVal parEvent As DoWorkEventArgs)
        ' Runs GerarXbrlAsync on a thread-pool thread; all its exceptions are caught inside, so it
        ' returns normally to the worker.
        Thread.Sleep(0)
        GerarXbrlAsync()
    End Sub

    ''' Evento executado durante a execução de do Background Worker 
    Private Sub worker_ProgressChanged(ByVal parSender As Object, ByVal parEvent As ProgressChangedEventArgs)
        ' Only ProgressoEventArgs payloads are routed; any other UserState is ignored.
        Dim progressoEventArgs = TryCast(parEvent.UserState, ProgressoEventArgs)
        If progressoEventArgs IsNot Nothing Then
            ' Id 1 is the overall counter and id 2 the partial one; any other id raises nothing.
            If progressoEventArgs.IdentificadorDeProgressoParcial = 1 Then
                OnProgresso1(progressoEventArgs)
            ElseIf progressoEventArgs.IdentificadorDeProgressoParcial = 2 Then
                OnProgresso2(progressoEventArgs)
            End If
        End If
    End Sub
    Protected Overridable Sub OnProcessoFinalizado(parEvent As RunWorkerCompletedEventArgs)
        RaiseEvent ProcessoFinalizado(Me, parEvent)
    End Sub
    Protected Overridable Sub OnProgresso1(parEvent As ProgressoEventArgs)
        RaiseEvent Progresso1(Me, parEvent)
    End Sub
    Protected Overridable Sub OnProgresso2(parEvent As ProgressoEventArgs)
        RaiseEvent Progresso2(Me, parEvent)
    End Sub
    ''' <summary>
    ''' Must run before any generation, import or validation, because it creates the three contexts
    ''' and derives _Exercicio.
    ''' </summary>
    Public Sub InicializarConexaoBd(ByVal parDnsCpe As String, ByVal parDnsPpa As String)
        ' The PPA connection string also feeds the MSC context below, so both read the same
        ' database.
        Dim dbPPAConn As String = New PPAConexaoBd(parDnsPpa).GetConnectionString()
        Dim dbCPEConn As String = New CPEConexaoBd(parDnsCpe).GetConnectionString()
        _PPAContext = PPAContextDb.Inicializar(dbPPAConn)
        ' The CPE context is given the PPA context, so PPA must be created first.
        _CPEContext = CPEContextDb.Inicializar(dbCPEConn, _PPAContext)
        _MSCContext = MSCContextDb.Inicializar(dbPPAConn)
        ' Takes the last four characters of the CPE database name as the year, e.g. a name ending
        ' in 2021 gives 2021; a name shorter than four characters or ending in non-digits throws
        ' here.
        _Exercicio = Integer.Parse(_CPEContext.NomeBancoDados.Substring(_CPEContext.NomeBancoDados.Length - 4))
    End Sub
    ''' <summary>
    ''' Returns at once; the file is written in the background and callers learn the result through
    ''' ProcessoFinalizado.
    ''' </summary>
    Public Sub GerarXbrl()
        '' COMMENT: Exemplo da Execução assíncrona em:
        '' https://msdn.microsoft.com/en-us/library/ms227434(v=vs.110).aspx

        '' COMMENT:  Importante é possível atualizar os Controles da UI, então
        ''           é importante utilizar de alguma forma o comando Delegate
        ''           Ver exemplo em:
        ''           http://stackoverflow.com/questions/2588847/delegate-and-backgroundworker
        ''
        _Worker.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Reads four movement types for each complementary-information set, converts them with
    ''' GerarPeriodo, sorts all records by account, and writes the XBRL and CSV output; any
    ''' exception is passed to TratamentoExcecoes instead of propagating.
    ''' </summary>
    Private Sub GerarXbrlAsync()
        Try
            ''
            '' COMMENT: Objetos para coletar informações
            ''

            Dim invmaxm As Integer = 12
            ' Clamps the month to 12, e.g. a period of 13 builds dates for December; a period
            ' below 1 makes the Date constructor throw, which lands in the Catch.
            Dim aMonth As Integer = If(_PeriodoGeracao > invmaxm, invmaxm, _PeriodoGeracao)
            Dim aDia As Integer = 1

            Dim dtFirstMonth As Date = New Date(_Exercicio, aMonth, aDia)
            Dim dtNextMonth As Date = dtFirstMonth.AddMonths(1)
            ' Last day of the month from first-of-next-month minus one day, e.g. February 2020
            ' gives 2020-02-29.
            Dim dtLastDayOfMonth As Date = dtNextMonth.AddDays(-1)

            '' COMMENT: Objeto utilizado para vincular o Código da UG à Entidade da PREFEITURA NO TCE
            Dim parNATUREZADict = _PPAContext.NATUREZA.GetAll().ToDictionary(Function(k) k.ID)
            Dim parPODERDict = _MSCContext.Poderes.GetAll().ToDictionary(Function(k) k.Id)
            Dim parFonteDestinacaoDict = _PPAContext.FONTEDESTINACAO.GetAll().ToDictionary(Function(k) k.ID)
            Dim parComplementoFonteDict = _PPAContext.COMPLEMENTOFONTE.GetAll().ToDictionary(Function(k) k.ID)

            Dim parPLANO_CONTADict = _PPAContext.PLANO_CONTA.GetAll().ToDictionary(Function(k) k.ID)
            ' Current-account rows valid on the month's last day, keyed by their TCE code for the
            ' lookup inside the loop.
            Dim ppaccDict = _PPAContext.PPACC_TCE.GetAllByDataReferencia(dtLastDayOfMonth).ToDictionary(Function(k) k.CdContaCorrenteTCE)

            ' Uses the year from the database name, not the requested period, to pick the sets.
            Dim listConjInfCompl As List(Of ConjuntoDeInfComplementares) = New RepositoryConjuntoDeInfComplementares(_MSCContext).ObterTodosPorExercicio(_Exercicio).ToList()

            ' Total step count for progress id 1: four reads per set plus three extra steps, e.g.
            ' 5 sets give 5*4+2+1 = 23.
            Dim ContadorDeTrabalhoAGerar As Integer = listConjInfCompl.Count
            ContadorDeTrabalhoAGerar *= 4 '' COMMENT: 3 periodos de movimentação mais o saldo final
            ContadorDeTrabalhoAGerar += 2 '' COMMENT: Atividades adicionais.
            ContadorDeTrabalhoAGerar += 1 '' COMMENT: Gerando os registros

            Dim ContadorDeTrabalhoGerado As Integer = 0

            Dim listDeMovimentos As New List(Of RegistroMovimentoDTO)

            '' COMMENT: Fazendo o Write de todos os itens do Info Complementar
            For Each ic In listConjInfCompl
                ' Looks up the current account by the set code plus 100; a missing key throws
                ' KeyNotFoundException and ends the whole generation through the Catch.
                Dim ppacc As PPACC_TCE = ppaccDict(ic.Codigo + 100)

                '' COMMENT: ==============================================================
                '' COMMENT: Movimento de Saldo Inicial
                Dim oRepoMovimentoCC_TCE As New RepositoryMovimentoCC_TCE(_CPEContext)
                ' Each of the four reads differs only in the movement type; all use the raw
                ' period, unit list and entity unit.
                Dim listaMovimentoCenarioAberturaSaldo As List(Of MovimentoCC_TCE) = oRepoMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento(_Exercicio, _PeriodoGeracao, enuTipoMovimento.SaldoInicial, _SomenteContaComMovimento, ppacc.CdContaCorrenteTCE, _UGsComPermissaoImportacao, _EntidadeUG).ToList()

                Dim progressoEventArgs = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, String.Format("Lendo Saldo Inicial da {0}", ic.Descricao))
                ' The percentage is computed before the counter is incremented, so the first
                ' report for the first set shows 0 done.
                _Worker.ReportProgress(progressoEventArgs.TrabalhoConcluidoEmPercentagem, progressoEventArgs)

                ContadorDeTrabalhoGerado += 1
                ' Records are appended in read order: initial balance, periodic, transfer, final
                ' balance for each set in turn.
                listDeMovimentos.AddRange(GerarPeriodo(parPLANO_CONTADict, ic, listaMovimentoCenarioAberturaSaldo, parNATUREZADict, parPODERDict, parFonteDestinacaoDict, parComplementoFonteDict))

                '' COMMENT: ==============================================================
                '' COMMENT: Movimento Periódico
                listaMovimentoCenarioAberturaSaldo = Nothing
                listaMovimentoCenarioAberturaSaldo = oRepoMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento(_Exercicio, _PeriodoGeracao, enuTipoMovimento.MovimentoPeriodico, _SomenteContaComMovimento, ppacc.CdContaCorrenteTCE, _UGsComPermissaoImportacao, _EntidadeUG).ToList()

                progressoEventArgs = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, String.Format("Lendo Movimento da {0}", ic.Descricao))
                _Worker.ReportProgress(progressoEventArgs.TrabalhoConcluidoEmPercentagem, progressoEventArgs)

                ContadorDeTrabalhoGerado += 1
                listDeMovimentos.AddRange(GerarPeriodo(parPLANO_CONTADict, ic, listaMovimentoCenarioAberturaSaldo, parNATUREZADict, parPODERDict, parFonteDestinacaoDict, parComplementoFonteDict))

                '' COMMENT: ==============================================================
                '' COMMENT: Movimento de Transferência
                listaMovimentoCenarioAberturaSaldo = Nothing
                listaMovimentoCenarioAberturaSaldo = oRepoMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento(_Exercicio, _PeriodoGeracao, enuTipoMovimento.MovimentoDeTransferencia, _SomenteContaComMovimento, ppacc.CdContaCorrenteTCE, _UGsComPermissaoImportacao, _EntidadeUG).ToList()

                progressoEventArgs = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, String.Format("Lendo Movimento da {0}", ic.Descricao))
                _Worker.ReportProgress(progressoEventArgs.TrabalhoConcluidoEmPercentagem, progressoEventArgs)

                ContadorDeTrabalhoGerado += 1
                listDeMovimentos.AddRange(GerarPeriodo(parPLANO_CONTADict, ic, listaMovimentoCenarioAberturaSaldo, parNATUREZADict, parPODERDict, parFonteDestinacaoDict, parComplementoFonteDict))

                '' COMMENT: ==============================================================
                '' COMMENT: Saldo Final
                listaMovimentoCenarioAberturaSaldo = Nothing
                listaMovimentoCenarioAberturaSaldo = oRepoMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento(_Exercicio, _PeriodoGeracao, enuTipoMovimento.SaldoFinal, _SomenteContaComMovimento, ppacc.CdContaCorrenteTCE, _UGsComPermissaoImportacao, _EntidadeUG).ToList()

                progressoEventArgs = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, String.Format("Lendo Saldo Final da {0}", ic.Descricao))
                _Worker.ReportProgress(progressoEventArgs.TrabalhoConcluidoEmPercentagem, progressoEventArgs)

                ContadorDeTrabalhoGerado += 1
                listDeMovimentos.AddRange(GerarPeriodo(parPLANO_CONTADict, ic, listaMovimentoCenarioAberturaSaldo, parNATUREZADict, parPODERDict, parFonteDestinacaoDict, parComplementoFonteDict))
            Next

            ContadorDeTrabalhoGerado += 1
            ' This overall-step object is replaced on the next line before any report is made.
            Dim eventArgs = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, "Ordenando os registros")

            eventArgs = New ProgressoEventArgs(2, 1, 2, String.Format("Qtde de Registros para ordenar {0}", listDeMovimentos.Count))
            _Worker.ReportProgress(eventArgs.TrabalhoConcluidoEmPercentagem, eventArgs)

            ' OrderBy is stable, so records of the same account keep their set and movement-type
            ' order from the loop above.
            listDeMovimentos = listDeMovimentos.OrderBy(Function(o) o.NivelContabil).ToList()

            eventArgs = New ProgressoEventArgs(2, 2, 2, "Registros ordenados")
            _Worker.ReportProgress(eventArgs.TrabalhoConcluidoEmPercentagem, eventArgs)

            ContadorDeTrabalhoGerado += 1
            ' The last overall step covers the writing phase that follows.
            Dim progressoEventArgs1 = New ProgressoEventArgs(1, ContadorDeTrabalhoGerado, ContadorDeTrabalhoAGerar, "Gerando os registros ")
            _Worker.ReportProgress(progressoEventArgs1.TrabalhoConcluidoEmPercentagem, progressoEventArgs1)

            '' Gerando Xml
            Dim escritorXbrl1 = New EscritorXbrl()

            ' Starts at 1 and is incremented before each write.
            Dim iContadorDeRegistrosGerados As Integer = 1
            Dim iTotalDeRegistros As Integer = listDeMovimentos.Count
            Dim colunas As String = String.Empty

            ' Encoding name handed to the writer for the output file.
            Dim encoding As String = "ISO-8859-1"
            Dim identificadorDaEntidadeInformante = "C1" '' COMMENT: Prefeitura

            Dim identificadorDaEntidadeNoSimec As String = _CodigoDaEntidadeNoSiconfi


            '' https://www.tesouro.fazenda.gov.br/documents/10180/296345/FAQ-Macrofuncoes_de_parametro/3dc68f1a-a445-4d7b-9b83-0de32fa4c243?version=1.1
            ''
            Dim dataBase = String.Format("{0}", dtFirstMonth.ToString("yyyy-MM-dd"))
            ' Report id is year and two-digit period, e.g. 2020 and 3 give 2020-03; uses the
            ' unclamped period.
            Dim identificadorDeRelatorio = String.Format("{0}-{1}", _Exercicio.ToString(), _PeriodoGeracao.ToString("00"))
            Dim dataInicio = String.Format("{0}", dataBase)
            Dim dataFinal = String.Format("{0}", dtLastDayOfMonth.ToString("yyyy-MM-dd"))
            ' Must precede any EscreverEntryDetail or EscritorCsv use, since it opens the output
            ' with the header data.
            escritorXbrl1.IniciarEscrita(_NomeCompletoDoArquivo, encoding, identificadorDaEntidadeInformante, identificadorDaEntidadeNoSimec, identificadorDeRelatorio, dataInicio, dataBase, dataFinal)
            '' Arquivo csv
            escritorXbrl1.EscritorCsv.WriteLine(String.Format("{0};{1}", identificadorDaEntidadeNoSimec, identificadorDeRelatorio))
            ' Only for years 2020 and 2021 the CSV header gets a seventh IC/TIPO pair before
            ' Valor.
            If (_Exercicio = 2021 OrElse _Exercicio = 2020) Then
                colunas = "IC7;TIPO7;"
            End If
            ' E.g. for 2020 the header reads
            ' CONTA;IC1;TIPO1;...;IC6;TIPO6;IC7;TIPO7;Valor;Tipo_valor;Natureza_valor.
            escritorXbrl1.EscritorCsv.WriteLine(String.Format("CONTA;IC1;TIPO1;IC2;TIPO2;IC3;TIPO3;IC4;TIPO4;IC5;TIPO5;IC6;TIPO6;{0}Valor;Tipo_valor;Natureza_valor", colunas))

            For Each movimento In listDeMovimentos
                ' Yields between records so other threads keep running during long writes.
                Thread.Sleep(0)
                iContadorDeRegistrosGerados += 1
                ' Writes one entry per record: account, its complementary-information map,
                ' absolute value, debit/credit code and movement type.
                escritorXbrl1.EscreverEntryDetail(movimento.NivelContabil, movimento.ElementosCoumns, movimento.ValorMovimento, movimento.NaturezaMovimento, movimento.TipoMovimentoContabil)
                eventArgs = New ProgressoEventArgs(2, iContadorDeRegistrosGerados, iTotalDeRegistros, String.Format("Registro {0} de {1} gerado.", iContadorDeRegistrosGerados.ToString("0000000"), iTotalDeRegistros.ToString("0000000")))
                _Worker.ReportProgress(eventArgs.TrabalhoConcluidoEmPercentagem, eventArgs)
            Next
            Thread.Sleep(0)
            ' The file is saved only after every record is written; an exception earlier leaves it
            ' unsaved.
            escritorXbrl1.SalvarArquivo()
        Catch ex As Exception
            ' Errors are not rethrown, so the worker completes normally and ProcessoFinalizado
            ' still fires.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the parameters for file generation and fixes the entity unit to 9999; it leaves
    ''' _ExecutandoValidacao as it was.
    ''' </summary>
    Public Sub InicializarXbrl(ByVal parCodigoDaEntidadeNoSiconfi As String, ByVal parMesGeracao As Integer, ByVal parNomeCompletoDoArquivo As String, ByVal parSomenteContaComMovimento As Boolean, ByVal parListaUGsComPermissaoImportacao As List(Of Short))
        _CodigoDaEntidadeNoSiconfi = parCodigoDaEntidadeNoSiconfi
        _PeriodoGeracao = parMesGeracao
        _NomeCompletoDoArquivo = parNomeCompletoDoArquivo
        _SomenteContaComMovimento = parSomenteContaComMovimento
        _UGsComPermissaoImportacao = parListaUGsComPermissaoImportacao
        _EntidadeUG = 9999
    End Sub
    ''' <summary>
    ''' Sets the parameters for validation with no output file or entity code, and sets
    ''' _ExecutandoValidacao so GerarPeriodo skips yields and worker progress.
    ''' </summary>
    Public Sub InicializarValidacao(ByVal parMesGeracao As Integer, ByVal parSomenteContaComMovimento As Boolean, ByVal parListaUGsComPermissaoImportacao As List(Of Short), ByVal parCodigoUG As Short)
        _CodigoDaEntidadeNoSiconfi = String.Empty
        _PeriodoGeracao = parMesGeracao
        _NomeCompletoDoArquivo = String.Empty
        _SomenteContaComMovimento = parSomenteContaComMovimento
        _UGsComPermissaoImportacao = parListaUGsComPermissaoImportacao
        ' Needed before ObterSaldosValidacaoMSC, which runs on the caller's thread where worker
        ' progress reports are skipped.
        _ExecutandoValidacao = True
        _EntidadeUG = parCodigoUG
    End Sub
    ''' <summary>
    ''' Converts repository movements into records of account, complementary-information elements,
    ''' absolute value, debit/credit code and movement type, dropping zero values; with a Nothing
    ''' set the element map stays empty.
    ''' </summary>
    Private Function GerarPeriodo(ByVal parPLANO_CONTADict As Dictionary(Of Integer, PLANO_CONTA), parInConjInfCompl As ConjuntoDeInfComplementares, ByVal parMovtce As IEnumerable(Of MovimentoCC_TCE), ByVal parNaturezaDict As Dictionary(Of Integer, Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities.NATUREZA), ByVal parPoderDict As Dictionary(Of Integer, Poder), parFonteDestinacaoDict As Dictionary(Of Integer, FONTEDESTINACAO), parComplementoFonteDict As Dictionary(Of Integer, COMPLEMENTOFONTE)) As List(Of RegistroMovimentoDTO)
        ' Count enumerates the sequence once before the loop enumerates it again.
        Dim iTotalDeRegistros As Integer = parMovtce.Count
        ' Reported before incrementing, so progress reads 1 of N through N of N.
        Dim iContadorDeRegistrosGerados As Integer = 1
        Dim listDeMovimentos As New List(Of RegistroMovimentoDTO)
        Dim plano As String
        Dim valor As Decimal
        Dim tipo As Integer
        Dim tipoMovimento As Integer
        Dim elementos As Dictionary(Of String, String)

        For Each movimento In parMovtce
            ' Yielding and progress reports happen only during generation; validation runs on the
            ' caller's thread without the worker.
            If _ExecutandoValidacao = False Then Thread.Sleep(0)

            ' Reports an unmapped account to TratamentoExcecoes; the .Value read below needs
            ' ID_PLANO_CONTA to be set.
            If Not movimento.ID_PLANO_CONTA.HasValue Then TratamentoExcecoes.sugRepassaMensagemExcecao("Existe Conta Contábil sem relacionamento com o Plano de Contas da MSC. Executar a Validação e Conferência 0046 para listar as contas contábeis sem relacionamento e posteriormente relacioná-las através do botão 'Relacionamento do Plano de Contas MSC'.")

            ' Account code with dots removed, e.g. 1.1.1.1.1 becomes 11111; the first digit is
            ' later used as the class by ObterSaldosValidacaoMSC.
            plano = parPLANO_CONTADict(movimento.ID_PLANO_CONTA.Value).CODIGO.Replace(".", "")
            ' The sign is kept only in the debit/credit code below, never in the value.
            valor = Math.Abs(movimento.VlMovimento.Value)
            tipo = 0
            ' Explicit D gives 1 and C gives 2; otherwise the sign decides, e.g. -150 with no type
            ' gives value 150 and code 2, and 0 gives 1 but is dropped later.
            If movimento.IdTipoValor = "D" Then
                tipo = 1
            ElseIf movimento.IdTipoValor = "C" Then
                tipo = 2
            ElseIf movimento.VlMovimento.Value < 0 Then
                tipo = 2
            Else
                tipo = 1
            End If
            tipoMovimento = movimento.TipoMovimento.Value

            ' A fresh map per movement, so records never share element maps.
            elementos = New Dictionary(Of String, String)()

            If Not parInConjInfCompl Is Nothing Then

                For Each ic In parInConjInfCompl.InformacoesComplementares.Values

                    Dim Codigo As String = ""
                    Select Case ic.Codigo
                        Case "FS" '' COMMENT: Função e subfunção
                            ' Function padded to two digits and subfunction to three, e.g. 4 and
                            ' 122 give 04122.
                            Codigo = String.Format("{0}{1}", movimento.CdFuncao.Value.ToString("00"), movimento.CdSubfuncao.Value.ToString("000"))
                        Case "FP" '' COMMENT: Identificador de Superávit Financeiro/ Identificador de Resultado Previdenciário
                            If movimento.IdSuperavitFinanceiro = "F" Then
                                Codigo = "1"
                            ElseIf movimento.IdSuperavitFinanceiro = "P" Then
                                Codigo = "2"
                            Else
                                ' Any value other than F or P writes this literal text as the
                                ' code.
                                Codigo = "atributoSuperavit"
                            End If
                        Case "PO" '' COMMENT: Código do Poder e Órgão
                            Codigo = String.Format("{0}", parPoderDict(movimento.PODER_ORGAO.Value).Codigo.Replace(".", ""))
                        Case "DC" '' COMMENT: Dívida Consolidada
                            ' Up to 2018 S gives 0, N gives 1 and anything else the literal text;
                            ' from 2019 only N gives 1 and other values leave the code empty,
                            ' which omits the element.
                            If (_Exercicio <= 2018) Then
                                If movimento.DIVIDA_CONSOLIDADA.Value = "S"c Then
                                    Codigo = "0"
                                ElseIf movimento.DIVIDA_CONSOLIDADA.Value = "N"c Then
                                    Codigo = "1"
                                Else
                                    Codigo = "DIVIDA_CONSOLIDADA"
                                End If
                            Else
                                Codigo = String.Empty
                                If movimento.DIVIDA_CONSOLIDADA.Value = "N"c Then
                                    Codigo = "1"
                                End If
                            End If
                        Case "NR" '' COMMENT: Natureza da Receita
                            Codigo = String.Format("{0}", parNaturezaDict(movimento.ID_NATUREZA_RECEITA.Value).CODIGO.Replace(".", ""))
                        Case "ND" '' COMMENT: Natureza da Despesa
                            Codigo = String.Format("{0}", parNaturezaDict(movimento.ID_NATUREZA_DESPESA.Value).CODIGO.Replace(".", ""))
                        Case "FR" '' COMMENT: Fonte de Recursos
                            ' A zero source id leaves the code empty, so the element is omitted
                            ' below.
                            If movimento.ID_FONTEDESTINACAO.Value <> 0 Then
                                Codigo = String.Format("{0}", parFonteDestinacaoDict(movimento.ID_FONTEDESTINACAO.Value).CODIGO.Replace(".", ""))
                            End If
                        ' Superior and inferior source codes both come from the same complement
                        ' id; zero or missing leaves the code empty.
                        Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteSuperior), CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteInferior) ''Código de Fonte Superior / Inferior
                            If movimento.ID_COMPLEMENTO_FONTE.HasValue Then
                                If movimento.ID_COMPLEMENTO_FONTE.Value <> 0 Then
                                    Codigo = String.Format("{0}", parComplementoFonteDict(movimento.ID_COMPLEMENTO_FONTE.Value).CODIGO)
                                End If
                            End If
                        Case "AI" 'Código Ano de Inscrição
                            Codigo = String.Format("{0}", movimento.ANO_INSCRICAO.Value)
                        Case "ES" '' COMMENT: Despesas com MDE/ASPS
                            ' Only values 1 and 2 are emitted; anything else is empty and the
                            ' element is omitted.
                            Select Case movimento.CD_DESPESA_MDE_ASPS.Value
                                Case 1, 2
                                    Codigo = String.Format("{0}", movimento.CD_DESPESA_MDE_ASPS.Value)
                                Case Else
                                    Codigo = String.Empty
                            End Select
                        Case Else
                            Codigo = ""
                    End Select

                    ''COMMENT: Para não sobrescrever o PrCteDictionary
                    If ic.Codigo = "ES" OrElse
                       ic.Codigo = "DC" OrElse
                       ic.Codigo = "FR" OrElse
                       ic.Codigo = CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteSuperior) OrElse
                       ic.Codigo = CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteInferior) Then
                        ' For ES, DC, FR and the two source codes an empty value means the element
                        ' is absent; every other code is added even when empty.
                        If Not String.IsNullOrEmpty(Codigo) Then
                            elementos.Add(ic.Codigo, Codigo)
                        End If
                    Else
                        elementos.Add(ic.Codigo, Codigo)
                    End If
                Next
            End If
            ' Zero values produce no record, though the progress counter still advances.
            If valor <> 0D Then
                listDeMovimentos.Add(New RegistroMovimentoDTO() With {
                .NivelContabil = plano,
                .ElementosCoumns = elementos,
                .ValorMovimento = valor,
                .NaturezaMovimento = tipo,
                .TipoMovimentoContabil = tipoMovimento
            })
            End If
            If _ExecutandoValidacao = False Then
                Dim progressoEventArgs = New ProgressoEventArgs(2, iContadorDeRegistrosGerados, iTotalDeRegistros, String.Format("Lendo registro {0} de {1}.", iContadorDeRegistrosGerados.ToString("0000000"), iTotalDeRegistros.ToString("0000000")))
                _Worker.ReportProgress(progressoEventArgs.TrabalhoConcluidoEmPercentagem, progressoEventArgs)
            End If
            iContadorDeRegistrosGerados += 1
        Next
        Return listDeMovimentos
    End Function

    ''' <summary>
    ''' Loads code-keyed reference tables valid for the year, then reads, validates, converts and
    ''' balance-checks an MSC file in order, returning False at the first failing stage; validation
    ''' messages accumulate in parResultadoValidacoes.
    ''' </summary>
    Public Function ImportarArquivoMSC(parExercicio As Short, parEntidadeImportadora As String, parNomeArquivoCompleto As String, parListaMovimentosCCMSCDTO As ListaMovimentosCCMSCDTO, ByRef parResultadoValidacoes As StringBuilder) As Boolean
        Dim importadorService As New ImportadorService()
        Try
            Dim NATUREZADict = New Dictionary(Of String, NATUREZA)()
            For Each oNatureza In _PPAContext.NATUREZA.getByVigencia(parExercicio)
                ' Keys drop dots so file codes without dots match; on a repeated code the first
                ' row read is kept.
                If Not NATUREZADict.ContainsKey(oNatureza.CODIGO.Replace(".", "")) Then
                    NATUREZADict.Add(oNatureza.CODIGO.Replace(".", ""), oNatureza)
                End If
            Next

            Dim FONTEDESTINACAODict = New Dictionary(Of String, FONTEDESTINACAO)()
            For Each oFonteDestinacao In _PPAContext.FONTEDESTINACAO.getByVigencia(parExercicio)
                If Not FONTEDESTINACAODict.ContainsKey(oFonteDestinacao.CODIGO.Replace(".", "")) Then
                    FONTEDESTINACAODict.Add(oFonteDestinacao.CODIGO.Replace(".", ""), oFonteDestinacao)
                End If
            Next

            Dim PLANO_CONTADict = New Dictionary(Of String, PLANO_CONTA)()
            For Each oPlanoConta In _PPAContext.PLANO_CONTA.getByVigencia(parExercicio)
                If Not PLANO_CONTADict.ContainsKey(oPlanoConta.CODIGO.Replace(".", "")) Then
                    PLANO_CONTADict.Add(oPlanoConta.CODIGO.Replace(".", ""), oPlanoConta)
                End If
            Next

            Dim FUNCAO_DESPESADict = New Dictionary(Of Integer, FUNCAO_DESPESA)()
            For Each oFuncaoDespesa In _PPAContext.FUNCAO_DESPESA.GetAll()
                ' Keeps functions whose validity range includes the year, bounds inclusive; two
                ' valid rows with the same code make Add throw, and the Catch returns False.
                If parExercicio >= oFuncaoDespesa.ANO_INICIO_VIGENCIA And parExercicio <= oFuncaoDespesa.ANO_FIM_VIGENCIA Then
                    FUNCAO_DESPESADict.Add(oFuncaoDespesa.CD_FUNCAO, oFuncaoDespesa)
                End If
            Next

            Dim SUBFUNCAO_DESPESADict = New Dictionary(Of Integer, SUBFUNCAO_DESPESA)()
            For Each oSubfuncaoDespesa In _PPAContext.SUBFUNCAO_DESPESA.GetAll()
                If parExercicio >= oSubfuncaoDespesa.ANO_INICIO_VIGENCIA And parExercicio <= oSubfuncaoDespesa.ANO_FIM_VIGENCIA Then
                    SUBFUNCAO_DESPESADict.Add(oSubfuncaoDespesa.CD_SUBFUNCAO, oSubfuncaoDespesa)
                End If
            Next

            Dim COMPLEMENTOFONTEDict = New Dictionary(Of String, COMPLEMENTOFONTE)()
            For Each oComplementoFonte In _PPAContext.COMPLEMENTOFONTE.GetAll()
                ' Keyed by the code as stored, with dots kept, unlike the tables above.
                If Not COMPLEMENTOFONTEDict.ContainsKey(oComplementoFonte.CODIGO) Then
                    COMPLEMENTOFONTEDict.Add(oComplementoFonte.CODIGO, oComplementoFonte)
                End If
            Next

            ' Uses the year from the database name, while the tables above use parExercicio.
            Dim listConjInfCompl As List(Of ConjuntoDeInfComplementares) = New RepositoryConjuntoDeInfComplementares(_MSCContext).ObterTodosPorExercicio(_Exercicio).ToList()

            ' Keyed by code without dots; ToDictionary throws if two powers share such a code.
            Dim parPODERDict = _MSCContext.Poderes.GetAll.ToDictionary(Function(k) k.Codigo.Replace(".", ""))

            MostraProgresso("Lendo Arquivo", 1)

            importadorService.Inicializar(parListaMovimentosCCMSCDTO)
            ' Each stage is reached only if the previous returned True, so the progress shown
            ' tells how far the import got.
            If Not importadorService.LerArquivoMSC(parNomeArquivoCompleto, parResultadoValidacoes) Then Return False

            MostraProgresso("Validando Arquivo", 2)

            If Not importadorService.ValidarDados(parExercicio, parEntidadeImportadora, NATUREZADict, FONTEDESTINACAODict, PLANO_CONTADict, FUNCAO_DESPESADict, SUBFUNCAO_DESPESADict, listConjInfCompl, parPODERDict, COMPLEMENTOFONTEDict, parResultadoValidacoes) Then Return False

            MostraProgresso("Convertendo movimentação", 3)

            If Not importadorService.ConverterParaMovimentosMSC(NATUREZADict, FONTEDESTINACAODict, PLANO_CONTADict, listConjInfCompl, parPODERDict, COMPLEMENTOFONTEDict) Then Return False

            MostraProgresso("Validando Saldos", 4)
            If Not importadorService.ValidarSaldos(parResultadoValidacoes) Then Return False

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    '' COMMENT: Método utilizado para informara o PROGRESSO de cada etapa do processo
    Private Sub MostraProgresso(parMensagem As String, parEtapa As Short)
        ' Raises Progresso1 directly on the caller's thread, as step parEtapa of 5; the pause
        ' gives the subscriber time to show it.
        Dim xx = New ProgressoEventArgs(1, parEtapa, 5, parMensagem)
        OnProgresso1(xx)
        Thread.Sleep(60)
    End Sub

    ''' <summary>
    ''' Reads final balances for the validation parameters, converts them with no complementary
    ''' information, and sums them per account class into parSaldos, which is assigned only on
    ''' success.
    ''' </summary>
    Public Function ObterSaldosValidacaoMSC(ByRef parSaldos As Dictionary(Of Short, Decimal)) As Boolean
        Dim listDeMovimentos As New List(Of RegistroMovimentoDTO)
        Dim dictConta As Dictionary(Of Short, Decimal) = New Dictionary(Of Short, Decimal)()
        Try
            Dim parNATUREZADict = _PPAContext.NATUREZA.GetAll().ToDictionary(Function(k) k.ID)
            Dim parPODERDict = _MSCContext.Poderes.GetAll().ToDictionary(Function(k) k.Id)
            Dim parFonteDestinacaoDict = _PPAContext.FONTEDESTINACAO.GetAll().ToDictionary(Function(k) k.ID)
            Dim parComplementoFonteDict = _PPAContext.COMPLEMENTOFONTE.GetAll().ToDictionary(Function(k) k.ID)

            Dim parPLANO_CONTADict = _PPAContext.PLANO_CONTA.GetAll().ToDictionary(Function(k) k.ID)
            Dim oRepoMovimentoCC_TCE As New RepositoryMovimentoCC_TCE(_CPEContext)
            ' Uses the validation query with final-balance type and no current-account filter,
            ' unlike the per-set reads in GerarXbrlAsync.
            Dim listaMovimentoCenarioAberturaSaldo As List(Of MovimentoCC_TCE) = oRepoMovimentoCC_TCE.GetAllByDtMesMovimentoValidacao(_Exercicio, _PeriodoGeracao, enuTipoMovimento.SaldoFinal, _SomenteContaComMovimento, _UGsComPermissaoImportacao, _EntidadeUG).ToList()
            listDeMovimentos.AddRange(GerarPeriodo(parPLANO_CONTADict, Nothing, listaMovimentoCenarioAberturaSaldo, parNATUREZADict, parPODERDict, parFonteDestinacaoDict, parComplementoFonteDict))

            Dim nivelPrincipalConta As Short
            For Each mov In listDeMovimentos
                ' The class is the first digit of the dotless account code; a non-digit first
                ' character makes CShort throw, and the Catch returns False.
                nivelPrincipalConta = CShort(mov.NivelContabil.Substring(0, 1))
                If Not dictConta.ContainsKey(nivelPrincipalConta) Then
                    dictConta.Add(nivelPrincipalConta, 0)
                End If
                ' Debits add and credits subtract, e.g. class 1 with a debit of 500 and a credit
                ' of 200 ends at 300.
                If mov.NaturezaMovimento = 1 Then
                    dictConta(nivelPrincipalConta) += mov.ValorMovimento
                ElseIf mov.NaturezaMovimento = 2 Then
                    dictConta(nivelPrincipalConta) -= mov.ValorMovimento
                End If
            Next
            parSaldos = dictConta
            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function
End Class
