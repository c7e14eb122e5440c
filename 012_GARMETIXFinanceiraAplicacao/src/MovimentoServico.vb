' Exposes the movement operations of the financial system's service layer, turning DAO entities
' into view models with AutoMapper and turning view models back into entities on writes. The DAO
' comes from a shared factory keyed by a provider string, and that string also switches the class
' into a mock mode that skips validation and persistence. Reads mostly pass their arguments
' straight to the DAO and map what comes back. Insertion fills derived fields first (financial
' identifier, sequence, control number, origin system, processed-movement fields), then stamps
' dates, validates, persists, maps the result back and writes a system log. Updates stamp dates,
' persist and log.
Imports AutoMapper
Imports System.Configuration
Imports System.Reflection

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Imports VBLibrary
Imports SU_Library
''' <summary>
''' Implements IMovimentoServico by delegating to a single shared IMovimentoDao, and IDisposable so
''' callers can release that DAO.
''' </summary>
Public Class MovimentoServico
    Implements IMovimentoServico
    Implements IDisposable

    ''' <summary>
    ''' Backing field for GerarLogSistema; the constructor sets it to True, so logging is on unless
    ''' a caller turns it off after construction.
    ''' </summary>
    Private _GerarLogSistema As Boolean
    ''' <summary>
    ''' When False, FunGerarLogSistema returns True at once, so Adicionar and the update methods
    ''' succeed without writing any LogSistema entry.
    ''' </summary>
    Public Property GerarLogSistema() As Boolean
        Get
            Return _GerarLogSistema
        End Get
        Set(ByVal value As Boolean)
            _GerarLogSistema = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the DAO implementation. Adicionar, ObterProximaSequenciaMovimento and
    ''' funPreencherCamposAdicionais also compare it with the literal "mock" to switch behaviour.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Shared initializers run in textual order, so provider must stay declared above this line or
    ''' GetFactory would receive Nothing during type initialization.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Shared by every instance. Reassigning it in the constructor or disposing it affects all
    ''' MovimentoServico objects in the process, not just the current one.
    ''' </summary>
    Private Shared movimentoDao As IMovimentoDao = factory.MovimentoDAO

    ''' <summary>
    ''' Casts the shared DAO to IDisposable and disposes it without checking the disposing flag.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        CType(movimentoDao, IDisposable).Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Pass True to replace the shared provider, factory and DAO with the ones named in
    ''' configuration; the default False keeps the "ado.net" DAO built at type initialization.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        MyBase.New()

        If dataProviderMock Then

            ' Opens the configuration file belonging to this assembly's own file on disk, not the
            ' host application's file, and reads the DataProviderMock setting. If that key is
            ' missing, Settings returns Nothing and reading Value throws.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value

            ' Rebuilds factory and DAO from the configured name. Mock-only branches elsewhere fire
            ' only when that value is exactly "mock".
            factory = DaoFactories.GetFactory(provider)
            movimentoDao = factory.MovimentoDAO

        End If

        ' Runs on every construction so the Movimento and MovimentoViewModel maps exist before any
        ' Mapper.Map call in this class.
        AutoMapperConfig.InicializarAutoMapperMovimento()
        GerarLogSistema = True

    End Sub

    ''' <summary>
    ''' This and the following lookups (legal basis, issue sequence, first or last dates, movement
    ''' date, expense existence) add no logic; results, including any exception, come straight from
    ''' the DAO.
    ''' </summary>
    Public Function ExisteMovimentoParaFundamentoLegal(ByVal parIDFundamentoLegal As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.ExisteMovimentoParaFundamentoLegal
        Return movimentoDao.ExisteMovimentoFundamentoLegal(parIDFundamentoLegal, parDatabaseMovto)
    End Function

    Public Function ExisteMovimentoParaFundamentoLegalPorUG(ByVal parUnidadeGestora As Integer, ByVal parIDFundamentoLegal As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.ExisteMovimentoParaFundamentoLegalPorUG
        Return movimentoDao.ExisteMovimentoFundamentoLegalPorUG(parUnidadeGestora, parIDFundamentoLegal, parDatabaseMovto)
    End Function
    Public Function ObterNrSequenciaEmissao(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal nrSequenciaSubempenho As Short, ByVal parDataBaseMovto As DAODatabase) As Integer Implements IMovimentoServico.ObterNrSequenciaEmissao
        Return movimentoDao.ObterNrSequenciaEmissao(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, nrSequenciaSubempenho, parDataBaseMovto)
    End Function
    Public Function ObterMenorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As Date Implements IMovimentoServico.ObterMenorDataMovimentoFundamentoLegal
        Return movimentoDao.ObterMenorDataMovimentoFundamentoLegal(paridFundamentoLegal, parDataBaseMovto)
    End Function

    Public Function ObterMaiorDataMovimentoFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBaseMovto As DAODatabase) As Date Implements IMovimentoServico.ObterMaiorDataMovimentoFundamentoLegal
        Return movimentoDao.ObterMaiorDataMovimentoFundamentoLegal(paridFundamentoLegal, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Returns the movement date as a String, in whatever format the DAO produces, not as a Date.
    ''' </summary>
    Public Function ObterDataMovimento(ByVal cdUnidadeGestora As Integer, ByVal tipoMovimento As Short, ByVal cdDespesa As Integer, ByVal nrSequencia As Integer, ByVal db As DAODatabase) As String Implements IMovimentoServico.ObterDataMovimento
        Return movimentoDao.ObterDataMovimento(cdUnidadeGestora, tipoMovimento, cdDespesa, nrSequencia, db)
    End Function

    Public Function ObterUltimaDataMovimento(ByVal parListaUGsConsiderar As String, ByVal parDatabaseMovto As DAODatabase) As Date Implements IMovimentoServico.ObterUltimaDataMovimento
        Return movimentoDao.ObterUltimaDataMovimento(parListaUGsConsiderar, parDatabaseMovto)
    End Function

    Public Function ExisteDespesa(ByVal cdDespesa As Integer, ByVal db As DAODatabase) As Boolean Implements IMovimentoServico.ExisteDespesa
        Return movimentoDao.ExisteDespesa(cdDespesa, db)
    End Function

    Public Function ObterDadosMovimento(ByVal nrSequencia As Integer, ByVal codigoUnidadeGestora As Short, ByVal db As DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterDadosMovimento
        ' Looks up one movement by sequence and managing unit and maps the single entity returned
        ' to a view model.
        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterDadosMovimento(nrSequencia, codigoUnidadeGestora, db))
    End Function

    ''' <summary>
    ''' Obtem dados do Movimento Reserva Saldo
    ''' </summary>
    ''' <param name="parNrReservaSaldo">Nr Reserva Saldo</param>
    ''' <param name="parCdUnidadeGestora">Cd Unidade Gestora</param>
    ''' <param name="db">DAODatabase</param>
    Public Function ObterMovimentoReservaSaldo(ByVal parNrReservaSaldo As Integer, ByVal parCdUnidadeGestora As Short, ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterMovimentoReservaSaldo
        ' Builds a column-name to value filter that the dictionary overload of ObterDadosMovimento
        ' applies. All values are passed as strings, so numbers are converted with ToString.
        Dim lDictionaryMovto As New Dictionary(Of String, String)

        lDictionaryMovto.Add("nrNotaReservaSaldo", parNrReservaSaldo.ToString())
        lDictionaryMovto.Add("cdUnidadeGestora", parCdUnidadeGestora.ToString())
        ' Fixes the movement type at 411 for this query, so a note number and unit are matched
        ' only among movements of that type.
        lDictionaryMovto.Add("cdTipoMovimento", 411.ToString())


        ' Several rows may match the filter. Only the first one is mapped, and FirstOrDefault
        ' yields Nothing when none match.
        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterDadosMovimento(lDictionaryMovto, db).FirstOrDefault())
    End Function

    ''' <summary>
    ''' Obtem dados do movimento de Receita Arrecadação
    ''' </summary>
    ''' <param name="parNrSequenciaSistema">Nro Sequencia Sistema</param>
    ''' <param name="parCdUnidadeGestora">Cd Unidade Gestora</param>
    ''' <param name="db">Banco de Movimento</param>
    Public Function ObterMovimentoArrecadacaoRenuncia(ByVal parNrSequenciaSistema As Integer, ByVal parCdUnidadeGestora As Short, ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterMovimentoArrecadacaoRenuncia
        Dim lDictionaryMovto As New Dictionary(Of String, String)

        ' Keyed by system sequence rather than note number. Otherwise it follows the same
        ' filter-then-first-row pattern as ObterMovimentoReservaSaldo.
        lDictionaryMovto.Add("nrSequenciaSistema", parNrSequenciaSistema.ToString())
        lDictionaryMovto.Add("cdUnidadeGestora", parCdUnidadeGestora.ToString())
        ' Type 472 is the only difference from the other filtered lookups; change it here if the
        ' movement type for this operation changes.
        lDictionaryMovto.Add("cdTipoMovimento", 472.ToString())

        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterDadosMovimento(lDictionaryMovto, db).FirstOrDefault())
    End Function

    ''' <summary>
    ''' Obtem dados do Movimento de Estorno de Nota de Reserva Saldo
    ''' </summary>
    ''' <param name="parNrReservaSaldo">Nro Reserva Saldo</param>
    ''' <param name="parCdUnidadeGestora">Codigo da Unidade Gestora</param>
    ''' <param name="db">Banco de Dados do Movimento.</param>
    Public Function ObterMovimentoEstornoReservaSaldo(ByVal parNrReservaSaldo As Integer, ByVal parCdUnidadeGestora As Short, ByVal db As VBLibrary.DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterMovimentoEstornoReservaSaldo
        Dim lDictionaryMovto As New Dictionary(Of String, String)

        lDictionaryMovto.Add("nrNotaReservaSaldo", parNrReservaSaldo.ToString())
        lDictionaryMovto.Add("cdUnidadeGestora", parCdUnidadeGestora.ToString())
        ' Same filter as ObterMovimentoReservaSaldo with type 412 instead of 411, so the two
        ' methods return different rows for the same note and unit.
        lDictionaryMovto.Add("cdTipoMovimento", 412.ToString())

        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterDadosMovimento(lDictionaryMovto, db).FirstOrDefault())
    End Function

    ''' <summary>
    ''' Obtem se a Reserva foi utilizada (Empenhada)
    ''' </summary>
    ''' <param name="parNrReservaSaldo">Número da Reserva a ser estornada</param>
    ''' <param name="parCdUnidadeGestora">Código da Unidade Gestora</param>
    ''' <param name="db">Database de consulta ao Movimento</param>
    ''' <returns>boolean</returns>
    Public Function ObterReservaSaldoUtilizada(ByVal parNrReservaSaldo As Integer, ByVal parCdUnidadeGestora As Short, ByVal db As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.ObterReservaSaldoUtilizada
        ' No movement-type filter is added here, so every movement of this note number and unit is
        ' inspected.
        Dim lDictionaryMovto As New Dictionary(Of String, String)

        lDictionaryMovto.Add("nrNotaReservaSaldo", parNrReservaSaldo.ToString())
        lDictionaryMovto.Add("cdUnidadeGestora", parCdUnidadeGestora.ToString())

        ' Returns True as soon as any matching movement has a commitment number other than
        ' "000000". With no matching rows, Exists gives False.
        Return movimentoDao.ObterDadosMovimento(lDictionaryMovto, db).Exists(Function(a) a.NrEmpenho <> "000000")
    End Function
    ''' <summary>
    ''' Maps each entity of the DAO list in order and returns a new list. The DAO result is iterated
    ''' directly, without the Nothing check the other list methods make.
    ''' </summary>
    Public Function ObterDadosMovimentoPorEmpenho(ByVal parcdUnidadeGestora As Short, ByVal pardtAnoEmissaoEmpenho As Short, ByVal parnrEmpenho As String, ByVal parIdEmpenho As Short, ByVal parDataBaseMovto As DAODatabase) As List(Of MovimentoViewModel) Implements IMovimentoServico.ObterDadosMovimentoPorEmpenho
        Dim lListaMovimento As List(Of Movimento) = movimentoDao.ObterDadosMovimentoPorEmpenho(parcdUnidadeGestora, pardtAnoEmissaoEmpenho, parnrEmpenho, parIdEmpenho, parDataBaseMovto)
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        For Each tmpMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(tmpMovimento))
        Next
        Return lListaMovimentoViewModel
    End Function
    ''' <summary>
    ''' Maps the DAO's single entity for the amount still reversible on the given sequence and unit.
    ''' </summary>
    Public Function ObterValorEstornar(ByVal nrSequencia As Integer, ByVal codigoUnidadeGestora As Short, ByVal db As DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterValorEstornar
        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterValorEstornar(nrSequencia, codigoUnidadeGestora, db))
    End Function

    ''' <summary>
    ''' Returns the DAO's total as a mapped view model rather than a number, so callers read the
    ''' value from its fields.
    ''' </summary>
    Public Function ObterValorTotalMovimento(ByVal cdReceita As Integer, ByVal codigoUnidadeGestora As Short, ByVal dtMovimento As Date, ByVal cdHistoricoSistema As Integer, ByVal db As DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ObterValorTotalMovimento
        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ObterValorTotalMovimento(cdReceita, codigoUnidadeGestora, dtMovimento, cdHistoricoSistema, db))
    End Function

    ''' <summary>
    ''' Bounded by the maximum record count and the date range. Screen filters and the PPA prefix
    ''' pass through to the DAO as strings.
    ''' </summary>
    Public Function ConsultaMvtoContabilAlteracoesOrcamentarias(ByVal parnrMaximoRegistrosConsulta As Integer, ByVal pardtMovtoInicial As Date, ByVal pardtMovtoFinal As Date, ByVal parcdUnidadeGestora As Short, ByVal parFundamentoLegal As String, ByVal parFiltrosTela As String, ByVal parFormaContabilizacao As Integer, ByVal parPrefixoPPA As String, ByVal parDataBase As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel) Implements IMovimentoServico.ConsultaMvtoContabilAlteracoesOrcamentarias
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        Dim lListaMovimento As ICollection(Of Movimento)
        lListaMovimento = movimentoDao.ConsultaMvtoContabilAlteracoesOrcamentarias(parnrMaximoRegistrosConsulta, pardtMovtoInicial, pardtMovtoFinal, parcdUnidadeGestora, parFundamentoLegal, parFiltrosTela, parFormaContabilizacao, parPrefixoPPA, parDataBase)
        ' A Nothing result from the DAO is passed on as Nothing, while an empty collection becomes
        ' an empty list. Callers must handle both cases.
        If IsNothing(lListaMovimento) Then
            Return Nothing
        End If
        For Each lMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento))
        Next
        Return lListaMovimentoViewModel
    End Function


    ''' <summary>
    ''' Decides the sequence a new movement will be stored under.
    ''' </summary>
    Private Function ObterProximaSequenciaMovimento(ByVal parSequenciaAtual As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Integer
        Dim lSequencia As Integer

        ' A positive sequence supplied by the caller is kept unchanged. In mock mode the incoming
        ' value is kept even when it is 0, so mock insertions can carry sequence 0.
        If parSequenciaAtual > 0 OrElse provider = "mock" Then
            lSequencia = parSequenciaAtual
        Else
            ' The fiscal year is taken from the movement database's connection string, so
            ' numbering depends on which year's database is connected.
            Dim lExercicio As Short = StringConexao.fugObterExercicioStringdeConexao(parDataBaseMovto.Connect)
            Dim tmpProximaNumeracaoServico = New ProximaNumeracaoServico()
            ' Requests the next value of the movement sequence counter for that year from the PPA
            ' database, passing -1 as the third argument.
            lSequencia = tmpProximaNumeracaoServico.ObterProximaNumeracao(enumProximaNumeracao.seqMovimento, lExercicio, -1, parDataBasePPA)
        End If
        Return lSequencia
    End Function

    ''' <summary>
    ''' Keeps any non-empty control number. Otherwise it derives a ten-digit one from the movement
    ''' date and sequence.
    ''' </summary>
    Private Function ObterControleFatoContabil(ByVal pardtMovimento As Date, ByVal parnrSequencia As Integer, ByVal parnrControleFatoContabil As String) As String
        If parnrControleFatoContabil.Length = 0 Then
            ' The "mmdd" text is multiplied by 1,000,000 and the sequence is added. For example,
            ' "0315" with sequence 42 gives 315000042, padded to "0315000042". A sequence of
            ' 1,000,000 or more would carry into the date digits.
            parnrControleFatoContabil = Format6(Format6(pardtMovimento, "mmdd") * 1000000 + parnrSequencia, "0000000000")
        End If
        Return parnrControleFatoContabil
    End Function

    ''' <summary>
    ''' Fills the fields Adicionar needs before validation, mutating parMovimento through ByRef.
    ''' Returns False only when the DAO cannot fill the processed-movement fields.
    ''' </summary>
    Private Function funPreencherCamposAdicionais(ByVal parMovimentoViewModel As MovimentoViewModel, ByRef parMovimento As Movimento, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean

        ' Obter o Identificador Bce/Se/Tdv para o Lancto de Fatos Contabeis.
        If String.IsNullOrWhiteSpace(parMovimento.IdBcteFinanceiro) Then
            ' Built with the same mock flag as this class, so the nested service uses the mock
            ' data provider when this one does.
            Dim lMovimentoBloqueadoServico As IMovimentoBloqueadoServico
            lMovimentoBloqueadoServico = New MovimentoBloqueadoServico(provider = "mock")

            ' Runs only when no identifier was supplied; the value depends on the unit and
            ' movement date.
            parMovimento.IdBcteFinanceiro = lMovimentoBloqueadoServico.ObterIDBcteFinanceiro(parMovimento.CdUnidadeGestora, parMovimento.DtMovimento, parDataBaseMovto)
        End If
        ' Must run before the next line, because the control number is built from the sequence
        ' assigned here.
        parMovimento.NrSequencia = ObterProximaSequenciaMovimento(parMovimento.NrSequencia, parDataBaseMovto, parDataBasePPA)
        ' Uses the movement date, so DtMovimento must already be set. A Nothing control number
        ' would throw on Length in ObterControleFatoContabil.
        parMovimento.NrControleFatoContabil = ObterControleFatoContabil(parMovimento.DtMovimento, parMovimento.NrSequencia, parMovimento.NrControleFatoContabil)
        ' A zero origin system is treated as the entry system, so the check on the next line sees
        ' the replaced value.
        parMovimento.IdSistema = If(parMovimento.IdSistema = 0, enumSistemaOrigem.UsarSistemaEntrada, parMovimento.IdSistema)
        ' The user code is kept only for entry-system movements; movements from any other origin
        ' are stored with user 0.
        parMovimento.CdUsuario = If(parMovimento.IdSistema = enumSistemaOrigem.UsarSistemaEntrada, parMovimento.CdUsuario, 0)


        ' Copies the log description from the view model, which FunGerarLogSistema later passes
        ' into the LogSistema entry.
        parMovimento.dsDescricaoLog = parMovimentoViewModel.dsDescricaoLog

        ' Preencher Campos Movimento Processado 
        If Not movimentoDao.PreencherCamposMovimentoProcessado(parMovimento, parDataBaseMovto) Then
            ' Stops before the date stamping, validation and insert done in Adicionar.
            Return False
        End If

        ' For this fact the reconciliation fields are filled from the movement date; for example,
        ' a date of 15 March sets day 15 and month 3.
        If parMovimento.IdFatoContabil = 137 Then
            ' Verificar Lançto Exclusivamente p/ Posterior Conciliação Bancária
            parMovimento.IdMovConciliado = "X"

            parMovimento.dtDiaConciliacao = Day(parMovimento.DtMovimento)
            parMovimento.dtMesConciliacao = Month(parMovimento.DtMovimento)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes one LogSistema entry for an inserted or updated movement, and returns True without
    ''' writing when logging is off or the type is excluded.
    ''' </summary>
    Private Function FunGerarLogSistema(ByVal parMovimento As Movimento, ByVal parInclusao As Boolean, ByVal parDatabaseMovto As DAODatabase) As Boolean
        ' Checked first, so turning the property off also skips the date adjustment below.
        If Not GerarLogSistema Then
            Return True
        End If
        ' These three movement types return True before the description is built, so they never
        ' produce a log entry.
        If parMovimento.CdTipoMovimento = 461 OrElse
           parMovimento.CdTipoMovimento = 463 OrElse
           parMovimento.CdTipoMovimento = 465 Then

            ' Não Gera Log Sistema para Operação "Aplicação Multa/Juros por Coeficiente"
            Return True
        End If

        ' Ajuste Devido ao Log Sistema estar SEMPRE marcado. O Mesmo, gerado na operação de Fechamento Contábil, está gerando Dt.Inconsistente.
        If parMovimento.DtMovimento < #12/30/1899# Then
            ' Any date earlier than 12/30/1899, including an unassigned Date, is replaced with the
            ' global movement date. The change is made on the object that is then logged.
            parMovimento.DtMovimento = VariaveisGlobais.glbDtMovimento
        End If

        ' Builds a text such as "Operação: Inclusão Movimento - Lancto: (150) - Principal: (0) -
        ' UG: 1 - Valor: ...". The Receita part appears only for positive revenue codes.
        Dim lDsDescricao As String
        lDsDescricao = "Operação: "
        lDsDescricao = lDsDescricao + If(parInclusao, "Inclusão", "Alteração")
        lDsDescricao = lDsDescricao + " Movimento"
        lDsDescricao = lDsDescricao + " - Lancto: (" & parMovimento.NrSequencia & ")"
        lDsDescricao = lDsDescricao + " - Principal: (" & parMovimento.NrSequenciaSistema & ")"
        lDsDescricao = lDsDescricao + " - UG: " & parMovimento.CdUnidadeGestora
        If parMovimento.CdReceita > 0 Then
            lDsDescricao = lDsDescricao + " - Receita: " & parMovimento.CdReceita
        End If
        ' The amount is formatted with grouping and two decimals through Format6, so separators
        ' follow whatever that function applies.
        lDsDescricao = lDsDescricao + " - Valor: " & Format6(parMovimento.VlMovimento, "####,###,###,##0.00")

        ' Gera Log - Msg: Operação: Inclusão Movimento - Lancto: (...) - Principal: (...) - UG: ...
        '            - Receita: ... - Valor: 999.999.999.999,99
        Dim LogSis As LogSistemaViewModel = New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), parMovimento.CdUnidadeGestora, parMovimento.CdUsuario, parMovimento.DtMovimento,
                                                             parMovimento.dsDescricaoLog, lDsDescricao)

        ' The log goes to the same movement database used for the insert or update, so it runs
        ' inside whatever transaction that connection holds.
        Dim logSistemaService = New LogSistemaServico()

        ' The result is passed back to the caller, and a False here makes the calling write method
        ' return False after its DAO call has already run.
        Return logSistemaService.Adicionar(LogSis, parDatabaseMovto)
    End Function

    ''' <summary>
    ''' Sets the current date and the last-change date from the same call, so both carry the
    ''' identical value.
    ''' </summary>
    Private Sub SubPreencherCamposData(ByRef parMovimento As Movimento)

        parMovimento.DtAtual = FuncoesCalendario.fugObterDataCorrente()
        parMovimento.dtUltimaAlteracao = parMovimento.DtAtual
    End Sub


    ''' <summary>
    ''' Inserts a movement and, on success, replaces the caller's view model (ByRef) with one mapped
    ''' from the stored entity, carrying the assigned sequence and derived fields.
    ''' </summary>
    Public Function Adicionar(ByRef parMovimentoViewModel As MovimentoViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMovimentoServico.Adicionar

        ' Works on a mapped copy, so the caller's view model is untouched until the reassignment
        ' after a successful insert.
        Dim lMovimento As Movimento = Mapper.Map(Of MovimentoViewModel, Movimento)(parMovimentoViewModel)
        Dim lInclusao As Boolean
        ' Inclusion versus alteration is decided before a sequence is assigned: a zero incoming
        ' sequence means inclusion and is reported as "Inclusão" in the log.
        lInclusao = (lMovimento.NrSequencia = 0)

        ' Preencher Campos Adicionais
        If Not funPreencherCamposAdicionais(parMovimentoViewModel, lMovimento, parDataBaseMovto, parDataBasePPA) Then
            ' No dates stamped, nothing validated or written when the derived fields cannot be
            ' filled.
            Return False
        End If

        ' Stamped after the derived fields and before validation, so EhValido sees the dates.
        SubPreencherCamposData(lMovimento)

        ' Mock mode returns True here with fields filled but no validation, insert, view-model
        ' update or log.
        If provider = "mock" Then
            Return True
        Else
            If Not lMovimento.EhValido() Then
                ' Levanta Exceção c/ Erros das Regras do Objeto 
                TratamentoExcecoes.sugRepassaMensagemExcecao(lMovimento.Erros)
                ' Reached only if the exception helper returns instead of throwing; no insert is
                ' attempted.
                Return False
            End If

            ' The DAO receives the fully prepared entity. A False result leaves the caller's view
            ' model unchanged.
            If Not movimentoDao.Adicionar(lMovimento, parDataBaseMovto) Then
                Return False
            End If
            ' The reassignment is visible to the caller because the parameter is ByRef.
            parMovimentoViewModel = Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento)

            ' The log user comes from the freshly remapped view model's cdUsuarioLog, replacing
            ' the stored user code on the in-memory entity only.
            lMovimento.CdUsuario = parMovimentoViewModel.cdUsuarioLog

            ' By this point the insert has already been performed, so a False from logging does
            ' not mean nothing was written.
            If Not FunGerarLogSistema(lMovimento, lInclusao, parDataBaseMovto) Then
                Return False
            End If

            Return True
        End If


    End Function


    ''' <summary>
    ''' Returns reversal candidates for a unit, expense and date, restricted to the movement types
    ''' listed in a string. Nothing from the DAO is passed on as Nothing.
    ''' </summary>
    Public Function ObterListaMovimentosEstornar(ByVal parcdUnidadeGestora As Short, ByVal parcdDespesa As Integer, ByVal pardtMovimento As Date, ByVal parListaTipoMovimento As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel) Implements IMovimentoServico.ObterListaMovimentosEstornar
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        Dim lListaMovimento As ICollection(Of Movimento)
        lListaMovimento = movimentoDao.ObterListaMovimentosEstornar(parcdUnidadeGestora, parcdDespesa, pardtMovimento, parListaTipoMovimento, parDataBaseMovto)

        If IsNothing(lListaMovimento) Then
            Return Nothing
        End If

        For Each lMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento))
        Next

        Return lListaMovimentoViewModel
    End Function

    ''' <summary>
    ''' Same as ObterListaMovimentosEstornar but matched by legal-basis number, id and summary code
    ''' instead of expense.
    ''' </summary>
    Public Function ObterListaMovimentosEstornarFundamentoLegal(ByVal parcdUnidadeGestora As Short, ByVal pardtMovimento As Date, ByVal parListaTipoMovimento As String, ByVal parNrFundamentoLegal As String, ByVal paridFundamentoLegal As Integer, ByVal parCdEmenta As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel) Implements IMovimentoServico.ObterListaMovimentosEstornarFundamentoLegal
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        Dim lListaMovimento As ICollection(Of Movimento)
        lListaMovimento = movimentoDao.ObterListaMovimentosEstornarFundamentoLegal(parcdUnidadeGestora, pardtMovimento, parListaTipoMovimento, parNrFundamentoLegal, paridFundamentoLegal, parCdEmenta, parDataBaseMovto)

        If IsNothing(lListaMovimento) Then
            Return Nothing
        End If

        For Each lMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento))
        Next

        Return lListaMovimentoViewModel
    End Function

    ''' <summary>
    ''' Filters by three list strings that the DAO uses in its query. Nothing and empty results are
    ''' kept distinct, as in the other list methods.
    ''' </summary>
    Public Function ObterListaMovimentos(ByVal parListaUnidadesGestoras As String, ByVal parListaTipoMovimento As String, ByVal parListaHistoricoSistema As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel) Implements IMovimentoServico.ObterListaMovimentos
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        Dim lListaMovimento As ICollection(Of Movimento)
        lListaMovimento = movimentoDao.ObterListaMovimentos(parListaUnidadesGestoras, parListaTipoMovimento, parListaHistoricoSistema, parDataBaseMovto)

        If IsNothing(lListaMovimento) Then
            Return Nothing
        End If

        For Each lMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento))
        Next

        Return lListaMovimentoViewModel
    End Function

    ''' <summary>
    ''' The caller supplies the WHERE text itself, and the DAO applies it as given.
    ''' </summary>
    Public Function ObterListaMovimentos(ByVal parSQLWhere As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As ICollection(Of MovimentoViewModel) Implements IMovimentoServico.ObterListaMovimentos
        Dim lListaMovimentoViewModel As New List(Of MovimentoViewModel)
        Dim lListaMovimento As ICollection(Of Movimento)
        lListaMovimento = movimentoDao.ObterListaMovimentos(parSQLWhere, parDataBaseMvto)

        If IsNothing(lListaMovimento) Then
            Return Nothing
        End If

        For Each lMovimento As Movimento In lListaMovimento
            lListaMovimentoViewModel.Add(Mapper.Map(Of Movimento, MovimentoViewModel)(lMovimento))
        Next

        Return lListaMovimentoViewModel
    End Function

    ''' <summary>
    ''' Converts each view model into an entity and sends the whole list to the DAO, which returns
    ''' one movement.
    ''' </summary>
    Public Function ConsultaMovtoPorListaMovtoEstorno(ByVal parlistaMovimento As ICollection(Of MovimentoViewModel), ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ConsultaMovtoPorListaMovtoEstorno
        Dim lListaMovimento As ICollection(Of Movimento) = New List(Of Movimento)

        For Each item As MovimentoViewModel In parlistaMovimento
            ' Mapping keeps the caller's order, so any order-dependent logic in the DAO sees the
            ' list as passed.
            lListaMovimento.Add(Mapper.Map(Of MovimentoViewModel, Movimento)(item))
        Next

        ' Only the single entity returned by the DAO is mapped back.
        Return Mapper.Map(Of Movimento, MovimentoViewModel)(movimentoDao.ConsultaMovtoPorListaMovtoEstorno(lListaMovimento, parDataBaseMovto))
    End Function

    ''' <summary>
    ''' Updates the reconciliation data of an existing movement; no sequence, control number or
    ''' validation step runs here, unlike Adicionar.
    ''' </summary>
    Public Function AtualizarConciliacaoBancaria(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.AtualizarConciliacaoBancaria
        Dim lMovimento As Movimento = Mapper.Map(Of MovimentoViewModel, Movimento)(parMovimento)

        ' Stamped before the write, so the stored last-change date is the time of this update.
        SubPreencherCamposData(lMovimento)

        ' Gravação dos dados na Base de Dados
        If Not movimentoDao.AtualizarConciliacaoBancaria(lMovimento, parDataBaseMovto) Then
            Return False
        End If

        ' The log user comes from the incoming view model and is set after the DAO write, so it
        ' affects the log only.
        lMovimento.CdUsuario = parMovimento.cdUsuarioLog

        ' Logged as an alteration regardless of what changed.
        If Not FunGerarLogSistema(lMovimento, False, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same stamp, write and log sequence as AtualizarConciliacaoBancaria, applied to the movement
    ''' amount.
    ''' </summary>
    Public Function AtualizarValor(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.AtualizarValor
        Dim lMovimento As Movimento = Mapper.Map(Of MovimentoViewModel, Movimento)(parMovimento)

        SubPreencherCamposData(lMovimento)

        ' Gravação dos dados na Base de Dados
        If Not movimentoDao.AtualizarValor(lMovimento, parDataBaseMovto) Then
            Return False
        End If

        ' Set after persisting, so only the log entry carries cdUsuarioLog.
        lMovimento.CdUsuario = parMovimento.cdUsuarioLog

        If Not FunGerarLogSistema(lMovimento, False, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Stamps dates and writes through the DAO but writes no system log, unlike the other update
    ''' methods.
    ''' </summary>
    Public Function AtualizarCOVID19(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.AtualizarCOVID19
        Dim lMovimento As Movimento = Mapper.Map(Of MovimentoViewModel, Movimento)(parMovimento)

        ' The last-change date still moves even though no log entry records this update.
        SubPreencherCamposData(lMovimento)

        ' Gravação dos dados na Base de Dados
        If Not movimentoDao.AtualizarCOVID19(lMovimento, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Deletes by unit and sequence with no system log and no other checks; the result is the
    ''' DAO's.
    ''' </summary>
    Public Function Remover(ByVal parcdUnidadeGestora As Short, ByVal parnrSequencia As Integer, ByVal parDatabaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.Remover

        ' Gravação dos dados na Base de Dados
        If Not movimentoDao.Remover(parcdUnidadeGestora, parnrSequencia, parDatabaseMovto) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same stamp, write and log sequence as AtualizarValor, applied to the revenue forecast
    ''' amount.
    ''' </summary>
    Public Function AtualizarValorPrevisaoReceita(ByVal parMovimento As MovimentoViewModel, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoServico.AtualizarValorPrevisaoReceita
        Dim lMovimento As Movimento = Mapper.Map(Of MovimentoViewModel, Movimento)(parMovimento)

        SubPreencherCamposData(lMovimento)

        ' Gravação dos dados na Base de Dados
        If Not movimentoDao.AtualizarValorPrevisaoReceita(lMovimento, parDataBaseMovto) Then
            Return False
        End If

        ' Only the log entry uses this user code; it is set after the write.
        lMovimento.CdUsuario = parMovimento.cdUsuarioLog

        If Not FunGerarLogSistema(lMovimento, False, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns SQL text from the DAO for the given record-type option, using the supplied alias for
    ''' the movement table.
    ''' </summary>
    Public Function fugConsulta_SQL_Tipo_Registro(ByVal parOpcao As enuFiltroTipoRegistro, ByVal parAlias_Tabela_Movimento As String) As String
        Return movimentoDao.fugConsulta_SQL_Tipo_Registro(parOpcao, parAlias_Tabela_Movimento)
    End Function

    ''' <summary>
    ''' The DAO computes the liquidation balance, and the estorno sequence passed in is left out of
    ''' that calculation.
    ''' </summary>
    Public Function ObterSaldoLiquidacao(ByVal parCodigoUnidadeGestora As Short, ByVal parNrSequenciaLiquidacao As Integer, ByVal parNrSequenciaEstornoLiquidacaoDesconsiderar As Integer, ByVal parAnoEmissao As Short, ByVal parnrEmpenho As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As Decimal Implements IMovimentoServico.ObterSaldoLiquidacao
        Return movimentoDao.ObterSaldoLiquidacao(parCodigoUnidadeGestora, parNrSequenciaLiquidacao, parNrSequenciaEstornoLiquidacaoDesconsiderar, parAnoEmissao, parnrEmpenho, parDataBaseMovto)
    End Function


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Chama a tela de consulta de movimentos
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Function ConsultarMovimentos(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String,
                                        ByVal parSubEmpenho As Integer, ByVal parNrliquidacao As Integer, ByVal parNrEstorno As Integer,
                                        ByVal parUfPrefeitura As String, ByVal parDataBaseMovto As VBLibrary.DAODatabase, ByVal parTipoConsulta As Integer,
                                        Optional ByVal parParametroTipoMovto As String = "") As MovimentoViewModel Implements IMovimentoServico.ConsultarMovimentos

        ' Opens a search screen over movements and returns the chosen row mapped into this view
        ' model, or Nothing when the screen call returns False.
        Dim tmpMovimentoViewModel As New MovimentoViewModel
        Dim lNomeTela As String = "Movimentos"
        Dim lCamposPesquisa As String = ""
        Dim lDescicaoColunas As String = ""
        Dim lColunasSaida As String = ""
        Dim lTamanhosColunas As String = ""

        ' parTipoConsulta picks the screen title and columns. Values 4 and anything above 8 keep
        ' the defaults, with an empty column list and the title "Movimentos".
        If parTipoConsulta = 0 Then
            lNomeTela = "Sequências do Movimento - Subempenho"
            ' The four column strings are space-separated and line up by position: field names,
            ' headers, output fields and widths each hold four entries for this type.
            lCamposPesquisa = "NrSequenciaSubEmpenho NrSequencia DtMovimento VlMovimento"
            lDescicaoColunas = "[Subempenho] [Sequência] [Data] [Valor]"
            lTamanhosColunas = "15 15 15 15"
            lColunasSaida = "NrSequenciaSubEmpenho NrSequencia DtMovimento VlMovimento"
            ' Só exibe movimentos de inclusão de Subempenho (Lançto "Criação Subempenho") 
            If parParametroTipoMovto = "" Then
                ' The type filter is a SQL fragment starting with AND and is applied only when the
                ' caller passed none; a caller's fragment replaces it entirely.
                parParametroTipoMovto = " AND (cdTipoMovimento = 440) "
            End If
        ElseIf parTipoConsulta = 1 Then
            lNomeTela = "Sequências do Movimento - Anulação Subempenho"
            lCamposPesquisa = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lDescicaoColunas = "[Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
            lColunasSaida = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lTamanhosColunas = " 9 9 9 12 20"
            ' Só exibe movimentos de anulação de Subempenho (Lançto "Anulação Subempenho") 
            If parParametroTipoMovto = "" Then
                parParametroTipoMovto = " AND (cdTipoMovimento = 441) "
            End If

        ElseIf parTipoConsulta = 2 Then
            lNomeTela = "Sequências do Movimento - Subempenho de Restos"
            lCamposPesquisa = "NrSequenciaSubEmpenho NrSequencia DtMovimento VlMovimento"
            lDescicaoColunas = "[Subempenho] [Sequência] [Data] [Valor]"

            lTamanhosColunas = "9 9 12 20"
            lColunasSaida = "NrSequenciaSubEmpenho NrSequencia DtMovimento VlMovimento"
            ' Só exibe movimentos de inclusão de Subempenho (Lançto "Criação Subempenho") 
            If parParametroTipoMovto = "" Then
                ' Matches two type and history pairs, 443 with 534 or 440 with 540, so both kinds
                ' of restos subempenho creation are listed.
                parParametroTipoMovto = " AND ((cdTipoMovimento = 443" &
                    " AND cdHistoricoSistema = 534)" &
                    " OR (cdTipoMovimento = 440 AND cdHistoricoSistema = 540)) "
            End If
        ElseIf parTipoConsulta = 3 Then
            lNomeTela = "Sequências do Movimento - Anulação Subempenho de Restos"
            lCamposPesquisa = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lDescicaoColunas = "[Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
            lTamanhosColunas = " 9 9 9 12 20"
            lColunasSaida = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            ' Só exibe movimentos de anulação de Subempenho (Lançto "Anulação Subempenho") 
            If parParametroTipoMovto = "" Then
                parParametroTipoMovto = " AND ((cdTipoMovimento = 444" &
                    " AND cdHistoricoSistema = 535)" &
                    " OR (cdTipoMovimento = 441 AND cdHistoricoSistema = 541)) "
            End If

        ElseIf parTipoConsulta = 5 Then
            ' Types 5 to 8 set no default type filter, so only parParametroTipoMovto, if given,
            ' narrows the rows.
            lNomeTela = "Liquidações de Empenho de Restos "
            lCamposPesquisa = "NrSequencia DtMovimento VlMovimento"
            lColunasSaida = "NrSequencia DtMovimento VlMovimento"
            lDescicaoColunas = "[Sequência] [Data] [Valor]"
            lTamanhosColunas = "9 12 17"
        ElseIf parTipoConsulta = 6 Then
            lNomeTela = "Estorno Liquidações do Empenho de Restos"
            lCamposPesquisa = "NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lColunasSaida = "NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lDescicaoColunas = "[Sequência] [Seq. Sistema] [Data] [Valor]"
            lTamanhosColunas = "9 9 12 17"
        ElseIf parTipoConsulta = 7 Then
            lNomeTela = "Liquidações do Empenho "
            lCamposPesquisa = "NrSequencia DtMovimento VlMovimento"
            lColunasSaida = "NrSequencia DtMovimento VlMovimento"
            lDescicaoColunas = "[Sequência] [Data] [Valor]"
            lTamanhosColunas = "9 12 17"
        ElseIf parTipoConsulta = 8 Then
            lNomeTela = "Estorno Liquidações do Empenho"
            lCamposPesquisa = "NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lColunasSaida = "NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
            lDescicaoColunas = "[Sequência] [nrSequenciaSistema] [Data] [Valor]"
            lTamanhosColunas = "9 17 12 17"
        End If
        ' The SQL is built with parIdEmpenho fixed at 0 and run on the movement database's
        ' connection. The selected row fills tmpMovimentoViewModel.
        If Not PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBaseMovto.Connect, movimentoDao.ObterSQLMovimentos(parCdUg, parAnoEmissao, parNrEmpenho, parSubEmpenho, parNrliquidacao, parNrEstorno, parUfPrefeitura, parParametroTipoMovto, 0),
                                                               lNomeTela, "Movimento", lCamposPesquisa, lColunasSaida, lDescicaoColunas, lTamanhosColunas, 9000.0F), tmpMovimentoViewModel) Then
            Return Nothing
        End If
        Return tmpMovimentoViewModel
    End Function

    ''' <summary>
    ''' Returns the DAO's query text without running it; the optional arguments default to empty
    ''' strings and id 0.
    ''' </summary>
    Public Function ObterSQLMovimentos(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String,
                                        ByVal parSubEmpenho As Integer, ByVal parNrliquidacao As Integer, ByVal parNrEstorno As Integer,
                                       Optional ByVal parUfPrefeitura As String = "", Optional _
                                       ByVal parCriterioMovimento As String = "", Optional ByVal parIdEmpenho As Integer = 0) As String Implements IMovimentoServico.ObterSQLMovimentos

        Return movimentoDao.ObterSQLMovimentos(parCdUg, parAnoEmissao, parNrEmpenho, parSubEmpenho, parNrliquidacao, parNrEstorno, parUfPrefeitura, parCriterioMovimento, parIdEmpenho)

    End Function

    ''' <summary>
    ''' Returns the DAO's SQL text for annulment movements of a subempenho, built from the prefix,
    ''' year, unit, commitment and type.
    ''' </summary>
    Public Function ObterSQLMovimentoAnulacaoSubEmpenho(ByVal parPrefixo As String, ByVal parExercicio As String, ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer,
                                           ByVal parNrEmpenho As String, ByVal parNrSubempenho As Integer, ByVal parCDTipoMovimento As Integer) As String Implements IMovimentoServico.ObterSQLMovimentoAnulacaoSubEmpenho
        Return movimentoDao.ObterSQLMovimentoAnulacaoSubEmpenho(parPrefixo, parExercicio, parCdUg, parDtAnoEmissao, parNrEmpenho, parNrSubempenho, parCDTipoMovimento)
    End Function

    Public Function ConsultarMovimentoAnulacaoSubEmpenho(ByVal parPrefixo As String, ByVal parExercicio As String, ByVal parCdUg As Integer, ByVal parDtAnoEmissao As Integer,
                                        ByVal parNrEmpenho As String, ByVal parNrSubempenho As Integer, ByVal parCdTipoMovimento As Integer, ByVal parDataBaseMovto As VBLibrary.DAODatabase) As MovimentoViewModel Implements IMovimentoServico.ConsultarMovimentoAnulacaoSubEmpenho
        Dim tmpMovimentoViewModel As New MovimentoViewModel
        Dim lNomeTela As String = "Movimentos"
        Dim lCamposPesquisa As String = ""
        Dim lDescicaoColunas As String = ""
        Dim lColunasSaida As String = ""
        Dim lTamanhosColunas As String = ""

        ' Only type 441 gets the subempenho annulment title; any other type gets the
        ' liquidation-reversal title, although the columns stay the same.
        If parCdTipoMovimento = 441 Then
            lNomeTela = "Sequências do Movimento - Anulação Subempenho"
        Else
            lNomeTela = "Estorno Liquidações do Empenho"
        End If

        lCamposPesquisa = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento"
        lDescicaoColunas = "[Subempenho] [Sequência] [Seq. Sistema] [Data] [Valor]"
        lTamanhosColunas = " 9 9 9 12 20"
        ' The output list has a sixth field, inExisteDoctoAjuste, beyond the five search fields,
        ' headers and widths, so the returned model also receives that flag.
        lColunasSaida = "NrSequenciaSubEmpenho NrSequencia NrSequenciaSistema DtMovimento VlMovimento" & " inExisteDoctoAjuste"

        ' Runs the annulment SQL from the DAO with the same search-screen call as
        ' ConsultarMovimentos.
        If Not PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBaseMovto.Connect, movimentoDao.ObterSQLMovimentoAnulacaoSubEmpenho(parPrefixo, parExercicio, parCdUg, parDtAnoEmissao, parNrEmpenho, parNrSubempenho, parCdTipoMovimento),
                                                               lNomeTela, "Movimento", lCamposPesquisa, lColunasSaida, lDescicaoColunas, lTamanhosColunas, 9000.0F), tmpMovimentoViewModel) Then
            Return Nothing
        End If

        Return tmpMovimentoViewModel
    End Function

    ''' <summary>
    ''' Existence check with the same criteria as ObterSQLMovimentos; the answer comes entirely from
    ''' the DAO.
    ''' </summary>
    Public Function ExisteMovimento(ByVal parCdUg As Integer, ByVal parAnoEmissao As Integer, ByVal parNrEmpenho As String,
                                       ByVal parSubEmpenho As Integer, ByVal parNrliquidacao As Integer, ByVal parNrEstorno As Integer,
                                       ByVal parDatabaseMovto As VBLibrary.DAODatabase, Optional _
                                       ByVal parUfPrefeitura As String = "", Optional ByVal parCriterioMovimento As String = "", Optional ByVal parIdEmpenho As Integer = 0) As Boolean Implements IMovimentoServico.ExisteMovimento
        Return movimentoDao.ExisteMovimento(parCdUg, parAnoEmissao, parNrEmpenho, parSubEmpenho, parNrliquidacao, parNrEstorno, parDatabaseMovto, parUfPrefeitura, parCriterioMovimento, parIdEmpenho)
    End Function

    ''' <summary>
    ''' Returns the DAO's SQL text for one movement identified by unit and sequence.
    ''' </summary>
    Public Function ObterSQLMovimentoSequencia(ByVal parCdUg As Integer, ByVal parNrSequencia As Integer) As String Implements IMovimentoServico.ObterSQLMovimentoSequencia
        Return movimentoDao.ObterSQLMovimentoSequencia(parCdUg, parNrSequencia)
    End Function

End Class
