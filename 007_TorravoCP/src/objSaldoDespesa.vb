' Reads and writes expense-balance figures for one expense code and management unit. For a read,
' callers set cdUnidadeGestora, cdDespesa, dtPeriodoIni and dtPeriodoFim and then call
' funLe_SaldoDespesa_Periodo. That method builds one aggregate query over DATAVIEW_SALDO_DESPESA
' with montaSelectQuerySaldoDespesa, zeroes the Periodo and Acumulado fields, and fills them from
' the single result row for the read-only properties. funAtualizaRegistro_SaldoDespesa sends the
' settable values to SaldoDespesaServico and clears them once the update succeeds.
' funCalculaSaldoDespesaFuturo checks whether a new movement would make the available balance
' negative on its date or on any later date, using the shared recordset field snpClasse and the
' global glbSQL.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUMULTUS
Imports VBLibrary
Imports VisualBasic6_Support
'-----------------------------------------------------------------------------------------------------------------------------
' Classe de acesso ao BD: SaldoDespesa (View DataView_Saldo_Despesa)
'-----------------------------------------------------------------------------------------------------------------------------

Public Class objSaldoDespesa

    '-----------------------------------------------------------------------------------------------------------------------
    ' Declaração de variáveis Locais
    '-----------------------------------------------------------------------------------------------------------------------
    Private snpClasse           As DAORecordset
    ''' <summary>
    ''' Holds the error number captured on the first line of the error handler in
    ''' funLe_SaldoDespesa_Periodo. The value is kept here because the On Error statement that
    ''' follows resets Err, and supRetornaErroTraduzido still needs the original number to build the
    ''' translated text of the message box.
    ''' </summary>
    Private c_var_Erro          As Object

    Private log_clsSaldoDespesa As objSaldoDespesa
    Private locAlterou          As Boolean
    ''' <summary>
    ''' Text of the balance query. montaSelectQuerySaldoDespesa rebuilds it on every read, because
    ''' its first statement assigns rather than appends, and funLe_SaldoDespesa_Periodo then hands
    ''' it to supCreateRecordset. The string must therefore be built after the keys and dates are
    ''' set and before the recordset is opened, or the query runs with stale criteria.
    ''' </summary>
    Private locSQL              As String = ""

    ''' <summary>
    ''' Backing field of ExisteRegistro. funLe_SaldoDespesa_Periodo and
    ''' funAtualizaRegistro_SaldoDespesa set it through the property rather than directly, so both
    ''' paths go through the same setter.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    ''' <summary>
    ''' Key fields. cdUnidadeGestora and cdDespesa choose the rows read by
    ''' funLe_SaldoDespesa_Periodo and are also passed to the view model on update. dtMesMovimento
    ''' goes only into the view model and into the error message; the balance query never filters on
    ''' it.
    ''' </summary>
    Private c_int_cdUnidadeGestora As Short
    Private c_lng_cdDespesa As Integer
    Private c_int_dtMesMovimento As Short
    ''' <summary>
    ''' Period bounds used only by the read. Both ends are inclusive in the BETWEEN tests. The year
    ''' of dtPeriodoIni also fixes the first of January from which the accumulated totals start, so
    ''' moving the start date into another year changes the accumulated figures as well as the
    ''' period ones.
    ''' </summary>
    Private c_dat_dtPeriodoIni As Date
    Private c_dat_dtPeriodoFim As Date
    ''' <summary>
    ''' Values the caller sets before funAtualizaRegistro_SaldoDespesa. They are copied into the
    ''' SaldoDespesaViewModel and reset to zero after a successful update, so every further update
    ''' needs them set again. They play no part in the read, which fills only the Periodo and
    ''' Acumulado fields.
    ''' </summary>
    Private c_cur_vlOrcado As Decimal
    Private c_cur_vlSuplementado As Decimal
    Private c_cur_vlReducao As Decimal
    Private c_cur_vlReserva As Decimal
    Private c_cur_vlEmpenhado As Decimal
    Private c_cur_vlAnulado As Decimal
    Private c_cur_vlLiquidado As Decimal
    Private c_cur_vlPago As Decimal
    Private c_cur_vlCreditoEspecial As Decimal
    Private c_cur_vlCreditoExtraord As Decimal
    Private c_cur_vlBloqueado As Decimal
    Private c_cur_vlTotalDeCreditos As Decimal
    Private c_cur_vlAPagarProcessado As Decimal
    Private c_cur_vlAPagarNaoProcessado As Decimal
    Private c_cur_vlTotalAPagar As Decimal
    Private c_cur_vlSaldoDotacao As Decimal
    Private c_cur_vlSaldoDisponivel As Decimal
    ''' <summary>
    ''' One field per Periodo alias of the query. Each receives the sum of its column only over rows
    ''' whose dtMovimento lies between dtPeriodoIni and dtPeriodoFim; rows outside that window add
    ''' zero through the IIF in the query. Each field is zeroed before a read and stays zero when
    ''' its sum comes back NULL.
    ''' </summary>
    Private c_cur_vlEmpenhadoBrutoPeriodo As Decimal
    Private c_cur_vlEmpenhadoLiquidoPeriodo As Decimal
    Private c_cur_vlAnuladoPeriodo As Decimal
    Private c_cur_vlEstornoAnuladoPeriodo As Decimal
    Private c_cur_vlAnuladoMenosEstornoPeriodo As Decimal
    Private c_cur_vlOrcadoPeriodo As Decimal
    Private c_cur_vlEstornoOrcadoPeriodo As Decimal
    Private c_cur_vlOrcadoMenosEstornoPeriodo As Decimal
    Private c_cur_vlCreditoSuplementarPeriodo As Decimal
    Private c_cur_vlEstornoCreditoSuplementarPeriodo As Decimal
    Private c_cur_vlCreditoSuplementarMenosEstornoPeriodo As Decimal
    Private c_cur_vlCreditoEspecialPeriodo As Decimal
    Private c_cur_vlEstornoCreditoEspecialPeriodo As Decimal
    Private c_cur_vlCreditoEspecialMenosEstornoPeriodo As Decimal
    Private c_cur_vlCreditoExtraordinarioPeriodo As Decimal
    Private c_cur_vlEstornoCreditoExtraordinarioPeriodo As Decimal
    Private c_cur_vlCreditoExtraordinarioMenosEstornoPeriodo As Decimal
    Private c_cur_vlBloqueadoPeriodo As Decimal
    Private c_cur_vlEstornoBloqueadoPeriodo As Decimal
    Private c_cur_vlBloqueadoMenosEstornoPeriodo As Decimal
    Private c_cur_vlLimitadoPeriodo As Decimal
    Private c_cur_vlEstornoLimitadoPeriodo As Decimal
    Private c_cur_vlLimitadoMenosEstornoPeriodo As Decimal
    Private c_cur_vlRecompostoPeriodo As Decimal
    Private c_cur_vlEstornoRecompostoPeriodo As Decimal
    Private c_cur_vlRecompostoMenosEstornoPeriodo As Decimal
    Private c_cur_vlReservaDeDotacaoPeriodo As Decimal
    Private c_cur_vlEstornoReservaDeDotacaoPeriodo As Decimal
    Private c_cur_vlReservaDeDotacaoMenosEstornoPeriodo As Decimal
    Private c_cur_vlLiquidadoPeriodo As Decimal
    Private c_cur_vlEstornoLiquidadoPeriodo As Decimal
    Private c_cur_vlLiquidadoMenosEstornoPeriodo As Decimal
    Private c_cur_vlPagoPeriodo As Decimal
    Private c_cur_vlEstornoPagoPeriodo As Decimal
    Private c_cur_vlPagoMenosEstornoPeriodo As Decimal
    Private c_cur_vlReducaoOrcamentariaPeriodo As Decimal
    Private c_cur_vlEstornoReducaoOrcamentariaPeriodo As Decimal
    Private c_cur_vlReducaoOrcamentariaMenosEstornoPeriodo As Decimal
    Private c_cur_vlFixacaoDoCronogramaPeriodo As Decimal
    Private c_cur_vlEstornoFixacaoDoCronogramaPeriodo As Decimal
    Private c_cur_vlFixacaoDoCronogramaMenosEstornoPeriodo As Decimal
    Private c_cur_vlTotalDeCreditosPeriodo As Decimal
    Private c_cur_vlEstornoTotalDeCreditosPeriodo As Decimal
    Private c_cur_vlTotalDeCreditosMenosEstornoPeriodo As Decimal
    Private c_cur_vlAPagarProcessadoPeriodo As Decimal
    Private c_cur_vlAPagarNaoProcessadoPeriodo As Decimal
    Private c_cur_vlTotalAPagarPeriodo As Decimal
    Private c_cur_vlSaldoDotacaoPeriodo As Decimal
    Private c_cur_vlSaldoDisponivelPeriodo As Decimal
    Private c_cur_vlEmLiquidacaoMenosEstornoPeriodo As Decimal

    ''' <summary>
    ''' Accumulated counterparts of the period fields. These are plain sums over every row the WHERE
    ''' clause keeps, which runs from the first of January of dtPeriodoIni's year to dtPeriodoFim.
    ''' With a period covering only one month mid-year, the Periodo fields hold that month alone and
    ''' these hold everything from the start of that year up to the month's last day.
    ''' </summary>
    Private c_cur_vlEmpenhadoBrutoAcumulado As Decimal
    Private c_cur_vlEmpenhadoLiquidoAcumulado As Decimal
    Private c_cur_vlAnuladoAcumulado As Decimal
    Private c_cur_vlOrcadoAcumulado As Decimal
    Private c_cur_vlEstornoOrcadoAcumulado As Decimal
    Private c_cur_vlOrcadoMenosEstornoAcumulado As Decimal
    Private c_cur_vlCreditoSuplementarAcumulado As Decimal
    Private c_cur_vlEstornoCreditoSuplementarAcumulado As Decimal
    Private c_cur_vlCreditoSuplementarMenosEstornoAcumulado As Decimal
    Private c_cur_vlCreditoEspecialAcumulado As Decimal
    Private c_cur_vlEstornoCreditoEspecialAcumulado As Decimal
    Private c_cur_vlCreditoEspecialMenosEstornoAcumulado As Decimal
    Private c_cur_vlCreditoExtraordinarioAcumulado As Decimal
    Private c_cur_vlEstornoCreditoExtraordinarioAcumulado As Decimal
    Private c_cur_vlCreditoExtraordinarioMenosEstornoAcumulado As Decimal
    Private c_cur_vlBloqueadoAcumulado As Decimal
    Private c_cur_vlEstornoBloqueadoAcumulado As Decimal
    Private c_cur_vlBloqueadoMenosEstornoAcumulado As Decimal
    Private c_cur_vlLimitadoAcumulado As Decimal
    Private c_cur_vlEstornoLimitadoAcumulado As Decimal
    Private c_cur_vlLimitadoMenosEstornoAcumulado As Decimal
    Private c_cur_vlRecompostoAcumulado As Decimal
    Private c_cur_vlEstornoRecompostoAcumulado As Decimal
    Private c_cur_vlRecompostoMenosEstornoAcumulado As Decimal
    Private c_cur_vlReservaDeDotacaoAcumulado As Decimal
    Private c_cur_vlEstornoReservaDeDotacaoAcumulado As Decimal
    Private c_cur_vlReservaDeDotacaoMenosEstornoAcumulado As Decimal
    Private c_cur_vlLiquidadoAcumulado As Decimal
    Private c_cur_vlEstornoLiquidadoAcumulado As Decimal
    Private c_cur_vlLiquidadoMenosEstornoAcumulado As Decimal
    Private c_cur_vlPagoAcumulado As Decimal
    Private c_cur_vlEstornoPagoAcumulado As Decimal
    Private c_cur_vlPagoMenosEstornoAcumulado As Decimal
    Private c_cur_vlReducaoOrcamentariaAcumulado As Decimal
    Private c_cur_vlEstornoReducaoOrcamentariaAcumulado As Decimal
    Private c_cur_vlReducaoOrcamentariaMenosEstornoAcumulado As Decimal
    Private c_cur_vlFixacaoDoCronogramaAcumulado As Decimal
    Private c_cur_vlEstornoFixacaoDoCronogramaAcumulado As Decimal
    Private c_cur_vlFixacaoDoCronogramaMenosEstornoAcumulado As Decimal
    Private c_cur_vlTotalDeCreditosAcumulado As Decimal
    Private c_cur_vlEstornoTotalDeCreditosAcumulado As Decimal
    Private c_cur_vlTotalDeCreditosMenosEstornoAcumulado As Decimal
    Private c_cur_vlAPagarProcessadoAcumulado As Decimal
    Private c_cur_vlAPagarNaoProcessadoAcumulado As Decimal
    Private c_cur_vlTotalAPagarAcumulado As Decimal
    Private c_cur_vlSaldoDotacaoAcumulado As Decimal
    Private c_cur_vlSaldoDisponivelAcumulado As Decimal
    Private c_cur_vlEmLiquidacaoMenosEstornoAcumulado As Decimal

    ''' <summary>
    ''' Set True by funLe_SaldoDespesa_Periodo when its query returns a row, and False when it
    ''' returns none or after a successful update. The setter is public, so a caller can also reset
    ''' the flag; nothing else in the class reads it back.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Set(parExisteRegistro As Boolean)
            c_bol_ExisteRegistro = parExisteRegistro
        End Set
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
    End Property

    ''' <summary>
    ''' Besides an ordinary unit code, two values change the query. With 9998 the query joins
    ''' UnidadeGestora and keeps only the institution types listed in montaSelectQuerySaldoDespesa.
    ''' With 9999 the unit filter is dropped and the figures of every unit are summed together. Any
    ''' other value is matched by exact equality against SD.cdUnidadeGestora.
    ''' </summary>
    Public Property cdUnidadeGestora() As Short
        Set(parcdUnidadeGestora As Short)
            c_int_cdUnidadeGestora = parcdUnidadeGestora
        End Set
        Get
            cdUnidadeGestora = c_int_cdUnidadeGestora
        End Get
    End Property

    ''' <summary>
    ''' Must be non-zero for funLe_SaldoDespesa_Periodo to run. The same number is matched against
    ''' the principal expense column when it exists in the Despesa table, and against the secondary
    ''' expense column otherwise; funMontaRestricaoDespesa decides which.
    ''' </summary>
    Public Property cdDespesa() As Integer
        Set(parcdDespesa As Integer)
            c_lng_cdDespesa = parcdDespesa
        End Set
        Get
            cdDespesa = c_lng_cdDespesa
        End Get
    End Property

    Public Property dtMesMovimento() As Short
        Set(pardtMesMovimento As Short)
            c_int_dtMesMovimento = pardtMesMovimento
        End Set
        Get
            dtMesMovimento = c_int_dtMesMovimento
        End Get
    End Property

    ''' <summary>
    ''' A value at or before #12/30/1899#, which includes a Date never assigned, makes
    ''' funLe_SaldoDespesa_Periodo refuse to build the query and show an error message instead.
    ''' </summary>
    Public Property dtPeriodoIni() As Date
        Set(pardtPeriodoIni As Date)
            c_dat_dtPeriodoIni = pardtPeriodoIni
        End Set
        Get
            dtPeriodoIni = c_dat_dtPeriodoIni
        End Get
    End Property

    Public Property dtPeriodoFim() As Date
        Set(pardtPeriodoFim As Date)
            c_dat_dtPeriodoFim = pardtPeriodoFim
        End Set
        Get
            dtPeriodoFim = c_dat_dtPeriodoFim
        End Get
    End Property

    ''' <summary>
    ''' vlOrcado through vlBloqueado are the only value properties with setters. They feed the
    ''' update alone and are unrelated to the Periodo and Acumulado figures that the read fills, so
    ''' setting them changes nothing a later read returns.
    ''' </summary>
    Public Property vlOrcado() As Decimal
        Set(parvlOrcado As Decimal)
            c_cur_vlOrcado = parvlOrcado
        End Set
        Get
            vlOrcado = c_cur_vlOrcado
        End Get
    End Property

    Public Property vlSuplementado() As Decimal
        Set(parvlSuplementado As Decimal)
            c_cur_vlSuplementado = parvlSuplementado
        End Set
        Get
            vlSuplementado = c_cur_vlSuplementado
        End Get
    End Property

    Public Property vlReducao() As Decimal
        Set(parvlReducao As Decimal)
            c_cur_vlReducao = parvlReducao
        End Set
        Get
            vlReducao = c_cur_vlReducao
        End Get
    End Property

    Public Property vlReserva() As Decimal
        Set(parvlReserva As Decimal)
            c_cur_vlReserva = parvlReserva
        End Set
        Get
            vlReserva = c_cur_vlReserva
        End Get
    End Property

    Public Property vlEmpenhado() As Decimal
        Set(parvlEmpenhado As Decimal)
            c_cur_vlEmpenhado = parvlEmpenhado
        End Set
        Get
            vlEmpenhado = c_cur_vlEmpenhado
        End Get
    End Property

    Public Property vlAnulado() As Decimal
        Set(parvlAnulado As Decimal)
            c_cur_vlAnulado = parvlAnulado
        End Set
        Get
            vlAnulado = c_cur_vlAnulado
        End Get
    End Property

    Public Property vlLiquidado() As Decimal
        Set(parvlLiquidado As Decimal)
            c_cur_vlLiquidado = parvlLiquidado
        End Set
        Get
            vlLiquidado = c_cur_vlLiquidado
        End Get
    End Property

    Public Property vlPago() As Decimal
        Set(parvlPago As Decimal)
            c_cur_vlPago = parvlPago
        End Set
        Get
            vlPago = c_cur_vlPago
        End Get
    End Property

    Public Property vlCreditoEspecial() As Decimal
        Set(parvlCreditoEspecial As Decimal)
            c_cur_vlCreditoEspecial = parvlCreditoEspecial
        End Set
        Get
            vlCreditoEspecial = c_cur_vlCreditoEspecial
        End Get
    End Property

    Public Property vlCreditoExtraord() As Decimal
        Set(parvlCreditoExtraord As Decimal)
            c_cur_vlCreditoExtraord = parvlCreditoExtraord
        End Set
        Get
            vlCreditoExtraord = c_cur_vlCreditoExtraord
        End Get
    End Property

    Public Property vlBloqueado() As Decimal
        Set(parvlBloqueado As Decimal)
            c_cur_vlBloqueado = parvlBloqueado
        End Set
        Get
            vlBloqueado = c_cur_vlBloqueado
        End Get
    End Property

    Public ReadOnly Property vlTotalDeCreditos() As Decimal
        Get
            vlTotalDeCreditos = c_cur_vlTotalDeCreditos
        End Get
    End Property

    Public ReadOnly Property vlAPagarProcessado() As Decimal
        Get
            vlAPagarProcessado = c_cur_vlAPagarProcessado
        End Get
    End Property

    Public ReadOnly Property vlAPagarNaoProcessado() As Decimal
        Get
            vlAPagarNaoProcessado = c_cur_vlAPagarNaoProcessado
        End Get
    End Property

    Public ReadOnly Property vlTotalAPagar() As Decimal
        Get
            vlTotalAPagar = c_cur_vlTotalAPagar
        End Get
    End Property

    Public ReadOnly Property vlSaldoDotacao() As Decimal
        Get
            vlSaldoDotacao = c_cur_vlSaldoDotacao
        End Get
    End Property

    Public ReadOnly Property vlSaldoDisponivel() As Decimal
        Get
            vlSaldoDisponivel = c_cur_vlSaldoDisponivel
        End Get
    End Property

    ''' <summary>
    ''' Period getters return what the last successful read stored. Before any read, or when the
    ''' view had nothing to add inside the window, they return zero, because the fields start at
    ''' zero and NULL sums are not copied.
    ''' </summary>
    Public ReadOnly Property vlEmpenhadoBrutoPeriodo() As Decimal
        Get
            vlEmpenhadoBrutoPeriodo = c_cur_vlEmpenhadoBrutoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEmpenhadoLiquidoPeriodo() As Decimal
        Get
            vlEmpenhadoLiquidoPeriodo = c_cur_vlEmpenhadoLiquidoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlAnuladoPeriodo() As Decimal
        Get
            vlAnuladoPeriodo = c_cur_vlAnuladoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoAnuladoPeriodo() As Decimal
        Get
            vlEstornoAnuladoPeriodo = c_cur_vlEstornoAnuladoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlAnuladoMenosEstornoPeriodo() As Decimal
        Get
            vlAnuladoMenosEstornoPeriodo = c_cur_vlAnuladoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlOrcadoPeriodo() As Decimal
        Get
            vlOrcadoPeriodo = c_cur_vlOrcadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoOrcadoPeriodo() As Decimal
        Get
            vlEstornoOrcadoPeriodo = c_cur_vlEstornoOrcadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlOrcadoMenosEstornoPeriodo() As Decimal
        Get
            vlOrcadoMenosEstornoPeriodo = c_cur_vlOrcadoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoSuplementarPeriodo() As Decimal
        Get
            vlCreditoSuplementarPeriodo = c_cur_vlCreditoSuplementarPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoSuplementarPeriodo() As Decimal
        Get
            vlEstornoCreditoSuplementarPeriodo = c_cur_vlEstornoCreditoSuplementarPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoSuplementarMenosEstornoPeriodo() As Decimal
        Get
            vlCreditoSuplementarMenosEstornoPeriodo = c_cur_vlCreditoSuplementarMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoEspecialPeriodo() As Decimal
        Get
            vlCreditoEspecialPeriodo = c_cur_vlCreditoEspecialPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoEspecialPeriodo() As Decimal
        Get
            vlEstornoCreditoEspecialPeriodo = c_cur_vlEstornoCreditoEspecialPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoEspecialMenosEstornoPeriodo() As Decimal
        Get
            vlCreditoEspecialMenosEstornoPeriodo = c_cur_vlCreditoEspecialMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoExtraordinarioPeriodo() As Decimal
        Get
            vlCreditoExtraordinarioPeriodo = c_cur_vlCreditoExtraordinarioPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoExtraordinarioPeriodo() As Decimal
        Get
            vlEstornoCreditoExtraordinarioPeriodo = c_cur_vlEstornoCreditoExtraordinarioPeriodo
        End Get
    End Property

    Public ReadOnly Property vlCreditoExtraordinarioMenosEstornoPeriodo() As Decimal
        Get
            vlCreditoExtraordinarioMenosEstornoPeriodo = c_cur_vlCreditoExtraordinarioMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlBloqueadoPeriodo() As Decimal
        Get
            vlBloqueadoPeriodo = c_cur_vlBloqueadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoBloqueadoPeriodo() As Decimal
        Get
            vlEstornoBloqueadoPeriodo = c_cur_vlEstornoBloqueadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlBloqueadoMenosEstornoPeriodo() As Decimal
        Get
            vlBloqueadoMenosEstornoPeriodo = c_cur_vlBloqueadoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlLimitadoPeriodo() As Decimal
        Get
            vlLimitadoPeriodo = c_cur_vlLimitadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoLimitadoPeriodo() As Decimal
        Get
            vlEstornoLimitadoPeriodo = c_cur_vlEstornoLimitadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlLimitadoMenosEstornoPeriodo() As Decimal
        Get
            vlLimitadoMenosEstornoPeriodo = c_cur_vlLimitadoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlRecompostoPeriodo() As Decimal
        Get
            vlRecompostoPeriodo = c_cur_vlRecompostoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoRecompostoPeriodo() As Decimal
        Get
            vlEstornoRecompostoPeriodo = c_cur_vlEstornoRecompostoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlRecompostoMenosEstornoPeriodo() As Decimal
        Get
            vlRecompostoMenosEstornoPeriodo = c_cur_vlRecompostoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlReservaDeDotacaoPeriodo() As Decimal
        Get
            vlReservaDeDotacaoPeriodo = c_cur_vlReservaDeDotacaoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoReservaDeDotacaoPeriodo() As Decimal
        Get
            vlEstornoReservaDeDotacaoPeriodo = c_cur_vlEstornoReservaDeDotacaoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlReservaDeDotacaoMenosEstornoPeriodo() As Decimal
        Get
            vlReservaDeDotacaoMenosEstornoPeriodo = c_cur_vlReservaDeDotacaoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlLiquidadoPeriodo() As Decimal
        Get
            vlLiquidadoPeriodo = c_cur_vlLiquidadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoLiquidadoPeriodo() As Decimal
        Get
            vlEstornoLiquidadoPeriodo = c_cur_vlEstornoLiquidadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlLiquidadoMenosEstornoPeriodo() As Decimal
        Get
            vlLiquidadoMenosEstornoPeriodo = c_cur_vlLiquidadoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlPagoPeriodo() As Decimal
        Get
            vlPagoPeriodo = c_cur_vlPagoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoPagoPeriodo() As Decimal
        Get
            vlEstornoPagoPeriodo = c_cur_vlEstornoPagoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlPagoMenosEstornoPeriodo() As Decimal
        Get
            vlPagoMenosEstornoPeriodo = c_cur_vlPagoMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlReducaoOrcamentariaPeriodo() As Decimal
        Get
            vlReducaoOrcamentariaPeriodo = c_cur_vlReducaoOrcamentariaPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoReducaoOrcamentariaPeriodo() As Decimal
        Get
            vlEstornoReducaoOrcamentariaPeriodo = c_cur_vlEstornoReducaoOrcamentariaPeriodo
        End Get
    End Property

    Public ReadOnly Property vlReducaoOrcamentariaMenosEstornoPeriodo() As Decimal
        Get
            vlReducaoOrcamentariaMenosEstornoPeriodo = c_cur_vlReducaoOrcamentariaMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlFixacaoDoCronogramaPeriodo() As Decimal
        Get
            vlFixacaoDoCronogramaPeriodo = c_cur_vlFixacaoDoCronogramaPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoFixacaoDoCronogramaPeriodo() As Decimal
        Get
            vlEstornoFixacaoDoCronogramaPeriodo = c_cur_vlEstornoFixacaoDoCronogramaPeriodo
        End Get
    End Property

    Public ReadOnly Property vlFixacaoDoCronogramaMenosEstornoPeriodo() As Decimal
        Get
            vlFixacaoDoCronogramaMenosEstornoPeriodo = c_cur_vlFixacaoDoCronogramaMenosEstornoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlTotalDeCreditosPeriodo() As Decimal
        Get
            vlTotalDeCreditosPeriodo = c_cur_vlTotalDeCreditosPeriodo
        End Get
    End Property

    Public ReadOnly Property vlEstornoTotalDeCreditosPeriodo() As Decimal
        Get
            vlEstornoTotalDeCreditosPeriodo = c_cur_vlEstornoTotalDeCreditosPeriodo
        End Get
    End Property

    Public ReadOnly Property vlTotalDeCreditosMenosEstornoPeriodo() As Decimal
        Get
            vlTotalDeCreditosMenosEstornoPeriodo = c_cur_vlTotalDeCreditosMenosEstornoPeriodo
        End Get
    End Property
    Public ReadOnly Property vlAPagarProcessadoPeriodo() As Decimal
        Get
            vlAPagarProcessadoPeriodo = c_cur_vlAPagarProcessadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlAPagarNaoProcessadoPeriodo() As Decimal
        Get
            vlAPagarNaoProcessadoPeriodo = c_cur_vlAPagarNaoProcessadoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlTotalAPagarPeriodo() As Decimal
        Get
            vlTotalAPagarPeriodo = c_cur_vlTotalAPagarPeriodo
        End Get
    End Property

    Public ReadOnly Property vlSaldoDotacaoPeriodo() As Decimal
        Get
            vlSaldoDotacaoPeriodo = c_cur_vlSaldoDotacaoPeriodo
        End Get
    End Property

    Public ReadOnly Property vlSaldoDisponivelPeriodo() As Decimal
        Get
            vlSaldoDisponivelPeriodo = c_cur_vlSaldoDisponivelPeriodo
        End Get
    End Property

    ''' <summary>
    ''' Accumulated getters follow the same rules as the period ones. vlAnuladoAcumulado is filled
    ''' from a column that the query sums as VlAnulado minus vlEstornoAnulado. vlAnuladoPeriodo, by
    ''' contrast, sums VlAnulado alone, and its net period figure is vlAnuladoMenosEstornoPeriodo.
    ''' </summary>
    Public ReadOnly Property vlEmpenhadoBrutoAcumulado() As Decimal
        Get
            vlEmpenhadoBrutoAcumulado = c_cur_vlEmpenhadoBrutoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEmpenhadoLiquidoAcumulado() As Decimal
        Get
            vlEmpenhadoLiquidoAcumulado = c_cur_vlEmpenhadoLiquidoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlAnuladoAcumulado() As Decimal
        Get
            vlAnuladoAcumulado = c_cur_vlAnuladoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlOrcadoAcumulado() As Decimal
        Get
            vlOrcadoAcumulado = c_cur_vlOrcadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoOrcadoAcumulado() As Decimal
        Get
            vlEstornoOrcadoAcumulado = c_cur_vlEstornoOrcadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlOrcadoMenosEstornoAcumulado() As Decimal
        Get
            vlOrcadoMenosEstornoAcumulado = c_cur_vlOrcadoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoSuplementarAcumulado() As Decimal
        Get
            vlCreditoSuplementarAcumulado = c_cur_vlCreditoSuplementarAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoSuplementarAcumulado() As Decimal
        Get
            vlEstornoCreditoSuplementarAcumulado = c_cur_vlEstornoCreditoSuplementarAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoSuplementarMenosEstornoAcumulado() As Decimal
        Get
            vlCreditoSuplementarMenosEstornoAcumulado = c_cur_vlCreditoSuplementarMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoEspecialAcumulado() As Decimal
        Get
            vlCreditoEspecialAcumulado = c_cur_vlCreditoEspecialAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoEspecialAcumulado() As Decimal
        Get
            vlEstornoCreditoEspecialAcumulado = c_cur_vlEstornoCreditoEspecialAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoEspecialMenosEstornoAcumulado() As Decimal
        Get
            vlCreditoEspecialMenosEstornoAcumulado = c_cur_vlCreditoEspecialMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoExtraordinarioAcumulado() As Decimal
        Get
            vlCreditoExtraordinarioAcumulado = c_cur_vlCreditoExtraordinarioAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoCreditoExtraordinarioAcumulado() As Decimal
        Get
            vlEstornoCreditoExtraordinarioAcumulado = c_cur_vlEstornoCreditoExtraordinarioAcumulado
        End Get
    End Property

    Public ReadOnly Property vlCreditoExtraordinarioMenosEstornoAcumulado() As Decimal
        Get
            vlCreditoExtraordinarioMenosEstornoAcumulado = c_cur_vlCreditoExtraordinarioMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlBloqueadoAcumulado() As Decimal
        Get
            vlBloqueadoAcumulado = c_cur_vlBloqueadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoBloqueadoAcumulado() As Decimal
        Get
            vlEstornoBloqueadoAcumulado = c_cur_vlEstornoBloqueadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlBloqueadoMenosEstornoAcumulado() As Decimal
        Get
            vlBloqueadoMenosEstornoAcumulado = c_cur_vlBloqueadoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlLimitadoAcumulado() As Decimal
        Get
            vlLimitadoAcumulado = c_cur_vlLimitadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoLimitadoAcumulado() As Decimal
        Get
            vlEstornoLimitadoAcumulado = c_cur_vlEstornoLimitadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlLimitadoMenosEstornoAcumulado() As Decimal
        Get
            vlLimitadoMenosEstornoAcumulado = c_cur_vlLimitadoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlRecompostoAcumulado() As Decimal
        Get
            vlRecompostoAcumulado = c_cur_vlRecompostoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoRecompostoAcumulado() As Decimal
        Get
            vlEstornoRecompostoAcumulado = c_cur_vlEstornoRecompostoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlRecompostoMenosEstornoAcumulado() As Decimal
        Get
            vlRecompostoMenosEstornoAcumulado = c_cur_vlRecompostoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlReservaDeDotacaoAcumulado() As Decimal
        Get
            vlReservaDeDotacaoAcumulado = c_cur_vlReservaDeDotacaoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoReservaDeDotacaoAcumulado() As Decimal
        Get
            vlEstornoReservaDeDotacaoAcumulado = c_cur_vlEstornoReservaDeDotacaoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlReservaDeDotacaoMenosEstornoAcumulado() As Decimal
        Get
            vlReservaDeDotacaoMenosEstornoAcumulado = c_cur_vlReservaDeDotacaoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlLiquidadoAcumulado() As Decimal
        Get
            vlLiquidadoAcumulado = c_cur_vlLiquidadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoLiquidadoAcumulado() As Decimal
        Get
            vlEstornoLiquidadoAcumulado = c_cur_vlEstornoLiquidadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlLiquidadoMenosEstornoAcumulado() As Decimal
        Get
            vlLiquidadoMenosEstornoAcumulado = c_cur_vlLiquidadoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlPagoAcumulado() As Decimal
        Get
            vlPagoAcumulado = c_cur_vlPagoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoPagoAcumulado() As Decimal
        Get
            vlEstornoPagoAcumulado = c_cur_vlEstornoPagoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlPagoMenosEstornoAcumulado() As Decimal
        Get
            vlPagoMenosEstornoAcumulado = c_cur_vlPagoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlReducaoOrcamentariaAcumulado() As Decimal
        Get
            vlReducaoOrcamentariaAcumulado = c_cur_vlReducaoOrcamentariaAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoReducaoOrcamentariaAcumulado() As Decimal
        Get
            vlEstornoReducaoOrcamentariaAcumulado = c_cur_vlEstornoReducaoOrcamentariaAcumulado
        End Get
    End Property

    Public ReadOnly Property vlReducaoOrcamentariaMenosEstornoAcumulado() As Decimal
        Get
            vlReducaoOrcamentariaMenosEstornoAcumulado = c_cur_vlReducaoOrcamentariaMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlFixacaoDoCronogramaAcumulado() As Decimal
        Get
            vlFixacaoDoCronogramaAcumulado = c_cur_vlFixacaoDoCronogramaAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoFixacaoDoCronogramaAcumulado() As Decimal
        Get
            vlEstornoFixacaoDoCronogramaAcumulado = c_cur_vlEstornoFixacaoDoCronogramaAcumulado
        End Get
    End Property

    Public ReadOnly Property vlFixacaoDoCronogramaMenosEstornoAcumulado() As Decimal
        Get
            vlFixacaoDoCronogramaMenosEstornoAcumulado = c_cur_vlFixacaoDoCronogramaMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlTotalDeCreditosAcumulado() As Decimal
        Get
            vlTotalDeCreditosAcumulado = c_cur_vlTotalDeCreditosAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEstornoTotalDeCreditosAcumulado() As Decimal
        Get
            vlEstornoTotalDeCreditosAcumulado = c_cur_vlEstornoTotalDeCreditosAcumulado
        End Get
    End Property

    Public ReadOnly Property vlTotalDeCreditosMenosEstornoAcumulado() As Decimal
        Get
            vlTotalDeCreditosMenosEstornoAcumulado = c_cur_vlTotalDeCreditosMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlAPagarProcessadoAcumulado() As Decimal
        Get
            vlAPagarProcessadoAcumulado = c_cur_vlAPagarProcessadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlAPagarNaoProcessadoAcumulado() As Decimal
        Get
            vlAPagarNaoProcessadoAcumulado = c_cur_vlAPagarNaoProcessadoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlTotalAPagarAcumulado() As Decimal
        Get
            vlTotalAPagarAcumulado = c_cur_vlTotalAPagarAcumulado
        End Get
    End Property

    Public ReadOnly Property vlSaldoDotacaoAcumulado() As Decimal
        Get
            vlSaldoDotacaoAcumulado = c_cur_vlSaldoDotacaoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlSaldoDisponivelAcumulado() As Decimal
        Get
            vlSaldoDisponivelAcumulado = c_cur_vlSaldoDisponivelAcumulado
        End Get
    End Property

    ''' <summary>
    ''' The EmLiquidacao pair is declared last but behaves like the other pairs. It is filled from
    ''' the final alias of each block in the query.
    ''' </summary>
    Public ReadOnly Property vlEmLiquidacaoMenosEstornoAcumulado() As Decimal
        Get
            vlEmLiquidacaoMenosEstornoAcumulado = c_cur_vlEmLiquidacaoMenosEstornoAcumulado
        End Get
    End Property

    Public ReadOnly Property vlEmLiquidacaoMenosEstornoPeriodo() As Decimal
        Get
            vlEmLiquidacaoMenosEstornoPeriodo = c_cur_vlEmLiquidacaoMenosEstornoPeriodo
        End Get
    End Property

    ''' <summary>
    ''' Persists the settable values through SaldoDespesaServico and reports success as a Boolean.
    ''' parNmFuncionalidadeLOG travels in the view model together with glbCdUsuario and the movement
    ''' date, and the connection handed to the service is glbDatabaseMvtoODBC. Any exception raised
    ''' while building or calling the service goes to TratamentoExcecoes.sugRepassaMensagemExcecao,
    ''' and the result is then False.
    ''' </summary>
    Public Function funAtualizaRegistro_SaldoDespesa(parNmFuncionalidadeLOG As String, Optional pardtMovimento As Date = #12/30/1899#) As Boolean

        Try

            ' #12/30/1899# is the default of the optional parameter, so a caller that omits the
            ' date gets the global movement date glbDtMovimento. Passing that exact date
            ' explicitly has the same effect and cannot be told apart from omitting it.
            If pardtMovimento = #12/30/1899# Then
                pardtMovimento = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
            End If

            Dim servicoSaldoDespesa As SaldoDespesaServico
            servicoSaldoDespesa = New SaldoDespesaServico(False)

            ' The constructor takes arguments by position: unit, expense and month, then the
            ' eleven values from vlOrcado to vlBloqueado, then user, date and log name. Swapping
            ' two Decimal arguments would still compile and would store figures in the wrong
            ' columns, so keep this order in step with the view model's constructor.
            Dim viewModelSaldoDespesa As New SaldoDespesaViewModel(c_int_cdUnidadeGestora, c_lng_cdDespesa, c_int_dtMesMovimento, c_cur_vlOrcado, c_cur_vlSuplementado, c_cur_vlReducao, c_cur_vlReserva, c_cur_vlEmpenhado, c_cur_vlAnulado, c_cur_vlLiquidado, c_cur_vlPago, c_cur_vlCreditoEspecial, c_cur_vlCreditoExtraord, c_cur_vlBloqueado, glbCdUsuario, pardtMovimento, parNmFuncionalidadeLOG)

            ' When the service reports failure the function returns before the reset below. Every
            ' key and value is left in place, so the caller can inspect them or call again without
            ' setting them anew.
            If Not servicoSaldoDespesa.Atualiza(viewModelSaldoDespesa, glbDatabaseMvtoODBC) Then
                Return False
            End If

            ' Only after a successful update are the keys and input values reset and
            ' ExisteRegistro cleared. Nothing assigned to a value type gives its default, zero
            ' here. This keeps one object reusable for another record without carrying earlier
            ' figures into the next update. The period dates and the figures filled by the read
            ' are left as they were.
            c_int_cdUnidadeGestora = Nothing
            c_lng_cdDespesa = Nothing
            c_int_dtMesMovimento = Nothing
            c_cur_vlOrcado = Nothing
            c_cur_vlSuplementado = Nothing
            c_cur_vlReducao = Nothing
            c_cur_vlReserva = Nothing
            c_cur_vlEmpenhado = Nothing
            c_cur_vlAnulado = Nothing
            c_cur_vlLiquidado = Nothing
            c_cur_vlPago = Nothing
            c_cur_vlCreditoEspecial = Nothing
            c_cur_vlCreditoExtraord = Nothing
            c_cur_vlBloqueado = Nothing
            ExisteRegistro = False

            Return True

        Catch e As Exception
            ' The exception is passed on for reporting rather than rethrown, so callers see only
            ' the False result.
            TratamentoExcecoes.sugRepassaMensagemExcecao(e)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Resets every period field to zero. funLe_SaldoDespesa_Periodo calls it before copying the
    ''' new row because salvaVariaveisPeriodo skips NULL columns. Without this reset, a NULL sum
    ''' would leave in place the figure from an earlier read with different keys or dates.
    ''' </summary>
    Private Sub zeraVariaveisPeriodo()

        c_cur_vlEmpenhadoBrutoPeriodo = Nothing
        c_cur_vlEmpenhadoLiquidoPeriodo = Nothing
        c_cur_vlAnuladoPeriodo = Nothing
        c_cur_vlEstornoAnuladoPeriodo = Nothing
        c_cur_vlAnuladoMenosEstornoPeriodo = Nothing
        c_cur_vlOrcadoPeriodo = Nothing
        c_cur_vlEstornoOrcadoPeriodo = Nothing
        c_cur_vlOrcadoMenosEstornoPeriodo = Nothing
        c_cur_vlCreditoSuplementarPeriodo = Nothing
        c_cur_vlEstornoCreditoSuplementarPeriodo = Nothing
        c_cur_vlCreditoSuplementarMenosEstornoPeriodo = Nothing
        c_cur_vlCreditoEspecialPeriodo = Nothing
        c_cur_vlEstornoCreditoEspecialPeriodo = Nothing
        c_cur_vlCreditoEspecialMenosEstornoPeriodo = Nothing
        c_cur_vlCreditoExtraordinarioPeriodo = Nothing
        c_cur_vlEstornoCreditoExtraordinarioPeriodo = Nothing
        c_cur_vlCreditoExtraordinarioMenosEstornoPeriodo = Nothing
        c_cur_vlBloqueadoPeriodo = Nothing
        c_cur_vlEstornoBloqueadoPeriodo = Nothing
        c_cur_vlBloqueadoMenosEstornoPeriodo = Nothing
        c_cur_vlLimitadoPeriodo = Nothing
        c_cur_vlEstornoLimitadoPeriodo = Nothing
        c_cur_vlLimitadoMenosEstornoPeriodo = Nothing
        c_cur_vlRecompostoPeriodo = Nothing
        c_cur_vlEstornoRecompostoPeriodo = Nothing
        c_cur_vlRecompostoMenosEstornoPeriodo = Nothing
        c_cur_vlReservaDeDotacaoPeriodo = Nothing
        c_cur_vlEstornoReservaDeDotacaoPeriodo = Nothing
        c_cur_vlReservaDeDotacaoMenosEstornoPeriodo = Nothing
        c_cur_vlLiquidadoPeriodo = Nothing
        c_cur_vlEstornoLiquidadoPeriodo = Nothing
        c_cur_vlLiquidadoMenosEstornoPeriodo = Nothing
        c_cur_vlPagoPeriodo = Nothing
        c_cur_vlEstornoPagoPeriodo = Nothing
        c_cur_vlPagoMenosEstornoPeriodo = Nothing
        c_cur_vlReducaoOrcamentariaPeriodo = Nothing
        c_cur_vlEstornoReducaoOrcamentariaPeriodo = Nothing
        c_cur_vlReducaoOrcamentariaMenosEstornoPeriodo = Nothing
        c_cur_vlFixacaoDoCronogramaPeriodo = Nothing
        c_cur_vlEstornoFixacaoDoCronogramaPeriodo = Nothing
        c_cur_vlFixacaoDoCronogramaMenosEstornoPeriodo = Nothing
        c_cur_vlTotalDeCreditosPeriodo = Nothing
        c_cur_vlEstornoTotalDeCreditosPeriodo = Nothing
        c_cur_vlTotalDeCreditosMenosEstornoPeriodo = Nothing
        c_cur_vlAPagarProcessadoPeriodo = Nothing
        c_cur_vlAPagarNaoProcessadoPeriodo = Nothing
        c_cur_vlTotalAPagarPeriodo = Nothing
        c_cur_vlSaldoDotacaoPeriodo = Nothing
        c_cur_vlSaldoDisponivelPeriodo = Nothing
        c_cur_vlEmLiquidacaoMenosEstornoPeriodo = Nothing

    End Sub

    ''' <summary>
    ''' Same reset for the accumulated fields, needed for the same reason before
    ''' salvaVariaveisAcumulado runs.
    ''' </summary>
    Private Sub zeraVariaveisAcumulado()

        c_cur_vlEmpenhadoBrutoAcumulado = Nothing
        c_cur_vlEmpenhadoLiquidoAcumulado = Nothing
        c_cur_vlAnuladoAcumulado = Nothing
        c_cur_vlOrcadoAcumulado = Nothing
        c_cur_vlEstornoOrcadoAcumulado = Nothing
        c_cur_vlOrcadoMenosEstornoAcumulado = Nothing
        c_cur_vlCreditoSuplementarAcumulado = Nothing
        c_cur_vlEstornoCreditoSuplementarAcumulado = Nothing
        c_cur_vlCreditoSuplementarMenosEstornoAcumulado = Nothing
        c_cur_vlCreditoEspecialAcumulado = Nothing
        c_cur_vlEstornoCreditoEspecialAcumulado = Nothing
        c_cur_vlCreditoEspecialMenosEstornoAcumulado = Nothing
        c_cur_vlCreditoExtraordinarioAcumulado = Nothing
        c_cur_vlEstornoCreditoExtraordinarioAcumulado = Nothing
        c_cur_vlCreditoExtraordinarioMenosEstornoAcumulado = Nothing
        c_cur_vlBloqueadoAcumulado = Nothing
        c_cur_vlEstornoBloqueadoAcumulado = Nothing
        c_cur_vlBloqueadoMenosEstornoAcumulado = Nothing
        c_cur_vlLimitadoAcumulado = Nothing
        c_cur_vlEstornoLimitadoAcumulado = Nothing
        c_cur_vlLimitadoMenosEstornoAcumulado = Nothing
        c_cur_vlRecompostoAcumulado = Nothing
        c_cur_vlEstornoRecompostoAcumulado = Nothing
        c_cur_vlRecompostoMenosEstornoAcumulado = Nothing
        c_cur_vlReservaDeDotacaoAcumulado = Nothing
        c_cur_vlEstornoReservaDeDotacaoAcumulado = Nothing
        c_cur_vlReservaDeDotacaoMenosEstornoAcumulado = Nothing
        c_cur_vlLiquidadoAcumulado = Nothing
        c_cur_vlEstornoLiquidadoAcumulado = Nothing
        c_cur_vlLiquidadoMenosEstornoAcumulado = Nothing
        c_cur_vlPagoAcumulado = Nothing
        c_cur_vlEstornoPagoAcumulado = Nothing
        c_cur_vlPagoMenosEstornoAcumulado = Nothing
        c_cur_vlReducaoOrcamentariaAcumulado = Nothing
        c_cur_vlEstornoReducaoOrcamentariaAcumulado = Nothing
        c_cur_vlReducaoOrcamentariaMenosEstornoAcumulado = Nothing
        c_cur_vlFixacaoDoCronogramaAcumulado = Nothing
        c_cur_vlEstornoFixacaoDoCronogramaAcumulado = Nothing
        c_cur_vlFixacaoDoCronogramaMenosEstornoAcumulado = Nothing
        c_cur_vlTotalDeCreditosAcumulado = Nothing
        c_cur_vlEstornoTotalDeCreditosAcumulado = Nothing
        c_cur_vlTotalDeCreditosMenosEstornoAcumulado = Nothing
        c_cur_vlAPagarProcessadoAcumulado = Nothing
        c_cur_vlAPagarNaoProcessadoAcumulado = Nothing
        c_cur_vlTotalAPagarAcumulado = Nothing
        c_cur_vlSaldoDotacaoAcumulado = Nothing
        c_cur_vlSaldoDisponivelAcumulado = Nothing
        c_cur_vlEmLiquidacaoMenosEstornoAcumulado = Nothing

    End Sub

    ''' <summary>
    ''' Chooses which column of the view the expense code is compared with. It looks the code up in
    ''' the Despesa table on glbDatabase. When a row exists the restriction is on SD.cdDespesa;
    ''' otherwise the code is treated as a secondary expense and compared with
    ''' SD.cdDespesaSecundaria. The fragment starts with a space and goes right after WHERE. Each
    ''' call costs one extra query.
    ''' </summary>
    Private Function funMontaRestricaoDespesa() As String
        Dim sp As DAORecordset
        ' Verifica se existe cdDespesa para dtMovimento informada.
        If supCreateRecordset("SELECT cdDespesa FROM Despesa WHERE cdDespesa = " & cdDespesa, 0, glbDatabase, glbDatabaseMvtoODBC, 2, glbPlataforma, sp) = 0 Then
            ' Any row at all is enough; only EOF is tested and the returned value is not read.
            If Not sp.EOF Then
                funMontaRestricaoDespesa = " SD.cdDespesa = " & cdDespesa
            Else
                ' A code absent from Despesa is assumed to be secondary without further checks. If
                ' it matches nothing there either, the main aggregate returns NULL sums, which the
                ' read turns into zeros.
                funMontaRestricaoDespesa = " SD.cdDespesaSecundaria = " & cdDespesa
            End If
            ' Closed in both branches before control returns to montaSelectQuerySaldoDespesa, so
            ' the lookup recordset is released before the main query is opened.
            sp.Close()
        End If
        Return funMontaRestricaoDespesa

    End Function

    ''' <summary>
    ''' Builds in locSQL one aggregate SELECT with no GROUP BY, so the result is a single row
    ''' summing every matching row of DATAVIEW_SALDO_DESPESA, aliased SD. The period block comes
    ''' first, then the accumulated block, the FROM, the expense restriction, the optional unit
    ''' filter and the date window. The aliases must match the names read by salvaVariaveisPeriodo
    ''' and salvaVariaveisAcumulado. Every select column except the last needs its trailing comma.
    ''' </summary>
    Private Sub montaSelectQuerySaldoDespesa()
        locSQL = "SELECT "
        ' Each period column has the form SUM(IIF(date inside the window, value, 0)). A row dated
        ' outside dtPeriodoIni..dtPeriodoFim contributes zero, so one pass over the rows yields
        ' both the period and the accumulated totals. The bounds are formatted month/day/year
        ' between # delimiters and repeated verbatim in every column, so any change to the window
        ' must be made in all of them.
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEmpenhadoBruto, 0)) as vlEmpenhadoBrutoPeriodo ,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEmpenhadoLiquido, 0)) as vlEmpenhadoLiquidoPeriodo ,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlAnulado, 0)) as VlAnuladoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoAnulado, 0)) as VlEstornoAnuladoPeriodo,"
        ' Unlike its neighbours, this net column is computed in the query as VlAnulado minus
        ' VlEstornoAnulado for each row. It is not read from a ready-made MenosEstorno column of
        ' the view.
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlAnulado-SD.VlEstornoAnulado, 0)) as VlAnuladoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlOrcado, 0)) as vlOrcadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoOrcado, 0)) as vlEstornoOrcadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlOrcadoMenosEstorno, 0)) as vlOrcadoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoSuplementar, 0)) as vlCreditoSuplementarPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoCreditoSuplementar, 0)) as vlEstornoCreditoSuplementarPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoSuplementarMenosEstorno, 0)) as vlCreditoSuplementarMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoEspecial, 0)) as vlCreditoEspecialPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoCreditoEspecial, 0)) as vlEstornoCreditoEspecialPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoEspecialMenosEstorno, 0)) as vlCreditoEspecialMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoExtraordinario, 0)) as vlCreditoExtraordinarioPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoCreditoExtraordinario, 0)) as vlEstornoCreditoExtraordinarioPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlCreditoExtraordinarioMenosEstorno, 0)) as vlCreditoExtraordinarioMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlBloqueado, 0)) as vlBloqueadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoBloqueado, 0)) as vlEstornoBloqueadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlBloqueadoMenosEstorno, 0)) as vlBloqueadoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlLimitado, 0)) as vlLimitadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoLimitado, 0)) as vlEstornoLimitadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlLimitadoMenosEstorno, 0)) as vlLimitadoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlRecomposto, 0)) as VlRecompostoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoRecomposto, 0)) as VlEstornoRecompostoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlRecompostoMenosEstorno, 0)) as VlRecompostoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlReservaDeDotacao, 0)) as VlReservaDeDotacaoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoReservaDeDotacao, 0)) as VlEstornoReservaDeDotacaoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlReservaDeDotacaoMenosEstorno, 0)) as VlReservaDeDotacaoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlLiquidado, 0)) as VlLiquidadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoLiquidado, 0)) as VlEstornoLiquidadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlLiquidadoMenosEstorno, 0)) as VlLiquidadoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlPago, 0)) as VlPagoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoPago, 0)) as VlEstornoPagoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlPagoMenosEstorno, 0)) as VlPagoMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlReducaoOrcamentaria, 0)) as vlReducaoOrcamentariaPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoReducaoOrcamentaria, 0)) as vlEstornoReducaoOrcamentariaPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlReducaoOrcamentariaMenosEstorno, 0)) as vlReducaoOrcamentariaMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlFixacaoDoCronograma, 0)) as VlFixacaoDoCronogramaPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlEstornoFixacaoDoCronograma, 0)) as VlEstornoFixacaoDoCronogramaPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.VlFixacaoDoCronogramaMenosEstorno, 0)) as VlFixacaoDoCronogramaMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlTotalDeCreditos, 0)) as vlTotalDeCreditosPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEstornoTotalDeCreditos, 0)) as vlEstornoTotalDeCreditosPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlTotalDeCreditosMenosEstorno, 0)) as vlTotalDeCreditosMenosEstornoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlAPagarProcessado, 0)) as vlAPagarProcessadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlAPagarNaoProcessado, 0)) as vlAPagarNaoProcessadoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlTotalAPagar, 0)) as vlTotalAPagarPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlSaldoDotacao, 0)) as vlSaldoDotacaoPeriodo,"
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlSaldoDisponivel, 0)) as vlSaldoDisponivelPeriodo,"
        ' The last period column still ends with a comma because the accumulated block follows
        ' directly in the same select list.
        locSQL += " SUM(IIF(SD.dtMovimento BETWEEN #" & VB6Methods.Format6(dtPeriodoIni, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#, SD.vlEmLiquidacaoMenosEstorno, 0)) as vlEmLiquidacaoMenosEstornoPeriodo,"

        ' Accumulated columns are plain SUMs with no IIF. Their date limit comes only from the
        ' WHERE clause at the end, from the first of January of dtPeriodoIni's year through
        ' dtPeriodoFim. A one-week period in mid-year gives period sums for that week and
        ' accumulated sums from the start of the year up to the week's last day.
        locSQL += " SUM(SD.VlEmpenhadoBruto) as VlEmpenhadoBrutoAcumulado,"
        locSQL += " SUM(SD.VlEmpenhadoLiquido) as VlEmpenhadoLiquidoAcumulado,"
        ' Net of estornos here, while the period block keeps separate gross, estorno and net
        ' columns for annulled values. The alias name alone does not show the difference.
        locSQL += " SUM(SD.VlAnulado - SD.vlEstornoAnulado) as VlAnuladoAcumulado,"
        locSQL += " SUM(SD.vlOrcado) as vlOrcadoAcumulado,"
        locSQL += " SUM(SD.vlEstornoOrcado) as vlEstornoOrcadoAcumulado,"
        locSQL += " SUM(SD.vlOrcadoMenosEstorno) as vlOrcadoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlCreditoSuplementar) as vlCreditoSuplementarAcumulado,"
        locSQL += " SUM(SD.vlEstornoCreditoSuplementar) as vlEstornoCreditoSuplementarAcumulado,"
        locSQL += " SUM(SD.vlCreditoSuplementarMenosEstorno) as vlCreditoSuplementarMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlCreditoEspecial) as vlCreditoEspecialAcumulado,"
        locSQL += " SUM(SD.vlEstornoCreditoEspecial) as vlEstornoCreditoEspecialAcumulado,"
        locSQL += " SUM(SD.vlCreditoEspecialMenosEstorno) as vlCreditoEspecialMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlCreditoExtraordinario) as vlCreditoExtraordinarioAcumulado,"
        locSQL += " SUM(SD.vlEstornoCreditoExtraordinario) as vlEstornoCreditoExtraordinarioAcumulado,"
        locSQL += " SUM(SD.vlCreditoExtraordinarioMenosEstorno) as vlCreditoExtraordinarioMenosEstornoAcumulado,"
        locSQL += " SUM(SD.VlBloqueado) as VlBloqueadoAcumulado,"
        locSQL += " SUM(SD.VlEstornoBloqueado) as VlEstornoBloqueadoAcumulado,"
        locSQL += " SUM(SD.VlBloqueadoMenosEstorno) as VlBloqueadoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlLimitado) as vlLimitadoAcumulado,"
        locSQL += " SUM(SD.vlEstornoLimitado) as vlEstornoLimitadoAcumulado,"
        locSQL += " SUM(SD.vlLimitadoMenosEstorno) as vlLimitadoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlRecomposto) as vlRecompostoAcumulado,"
        locSQL += " SUM(SD.vlEstornoRecomposto) as vlEstornoRecompostoAcumulado,"
        locSQL += " SUM(SD.vlRecompostoMenosEstorno) as vlRecompostoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlReservaDeDotacao) as vlReservaDeDotacaoAcumulado,"
        locSQL += " SUM(SD.vlEstornoReservaDeDotacao) as vlEstornoReservaDeDotacaoAcumulado,"
        locSQL += " SUM(SD.vlReservaDeDotacaoMenosEstorno) as vlReservaDeDotacaoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.VlLiquidado) as VlLiquidadoAcumulado,"
        locSQL += " SUM(SD.VlEstornoLiquidado) as VlEstornoLiquidadoAcumulado,"
        locSQL += " SUM(SD.VlLiquidadoMenosEstorno) as VlLiquidadoMenosEstornoAcumulado ,"
        locSQL += " SUM(SD.VlPago) as VlPagoAcumulado,"
        locSQL += " SUM(SD.VlEstornoPago) as VlEstornoPagoAcumulado,"
        locSQL += " SUM(SD.VlPagoMenosEstorno) as VlPagoMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlReducaoOrcamentaria) as vlReducaoOrcamentariaAcumulado,"
        locSQL += " SUM(SD.vlEstornoReducaoOrcamentaria) as vlEstornoReducaoOrcamentariaAcumulado,"
        locSQL += " SUM(SD.vlReducaoOrcamentariaMenosEstorno) as vlReducaoOrcamentariaMenosEstornoAcumulado,"
        locSQL += " SUM(SD.VlFixacaoDoCronograma) as VlFixacaoDoCronogramaAcumulado,"
        locSQL += " SUM(SD.VlEstornoFixacaoDoCronograma) as VlEstornoFixacaoDoCronogramaAcumulado,"
        locSQL += " SUM(SD.VlFixacaoDoCronogramaMenosEstorno) as VlFixacaoDoCronogramaMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlTotalDeCreditos) as vlTotalDeCreditosAcumulado,"
        locSQL += " SUM(SD.vlEstornoTotalDeCreditos) as vlEstornoTotalDeCreditosAcumulado,"
        locSQL += " SUM(SD.vlTotalDeCreditosMenosEstorno) as vlTotalDeCreditosMenosEstornoAcumulado,"
        locSQL += " SUM(SD.vlAPagarProcessado) as vlAPagarProcessadoAcumulado,"
        locSQL += " SUM(SD.vlAPagarNaoProcessado) as vlAPagarNaoProcessadoAcumulado,"
        locSQL += " SUM(SD.vlTotalAPagar) as vlTotalAPagarAcumulado,"
        locSQL += " SUM(SD.vlSaldoDotacao) as vlSaldoDotacaoAcumulado,"
        locSQL += " SUM(SD.vlSaldoDisponivel) as vlSaldoDisponivelAcumulado, "
        ' No trailing comma: this is the last select column before FROM.
        locSQL += " SUM(SD.vlEmLiquidacaoMenosEstorno) as vlEmLiquidacaoMenosEstornoAcumulado"
        locSQL += " FROM DATAVIEW_SALDO_DESPESA SD"

        ' For 9998, UnidadeGestora becomes a second table in FROM. Its join condition is added
        ' after the expense restriction, which makes it an inner join, so view rows without a
        ' matching unit drop out of every sum.
        If cdUnidadeGestora = 9998 Then
            locSQL += ", UnidadeGestora UG "
        End If

        ' The expense restriction always comes first after WHERE, so the unit and date conditions
        ' that follow can each begin with AND.
        locSQL += " WHERE " & funMontaRestricaoDespesa()

        If cdUnidadeGestora = 9998 Then
            ' For 9998 each view row is tied to its unit, and only units whose idTipoInstituicao
            ' is in the listed set contribute to the sums.
            locSQL += " AND SD.cdUnidadeGestora = UG.cdUnidadeGestora" 'Hospitais
            locSQL += " AND UG.idTipoInstituicao IN (1,2,7)"
        ElseIf cdUnidadeGestora <> 9999 Then
            locSQL += " AND SD.cdUnidadeGestora = " & cdUnidadeGestora 'Unidades Gestoras
        End If
        ' The window starts on the first of January of dtPeriodoIni's year, not at dtPeriodoIni,
        ' so the accumulated sums are year-to-date and the period IIFs pick a sub-window inside
        ' them. If the start lies after the end in the same year, the period sums come out zero
        ' while the accumulated ones still run up to the end date. If the two dates are in
        ' different years, the accumulated sums span from the earlier year's first of January.
        locSQL += " AND SD.dtMovimento BETWEEN #01/01/" & Year(dtPeriodoIni) & "# AND #" & VB6Methods.Format6(dtPeriodoFim, "mm/dd/yyyy", 0, 0) & "#"
    End Sub

    ''' <summary>
    ''' Copies each period column of the current snpClasse row into its field, skipping NULLs. A SUM
    ''' over no matching rows is NULL, and skipping it leaves the zero set by zeraVariaveisPeriodo.
    ''' The conversion from column value to Decimal is late-bound, which Option Strict Off permits.
    ''' A name missing from the query raises a runtime error that lands in the handler of
    ''' funLe_SaldoDespesa_Periodo.
    ''' </summary>
    Private Sub salvaVariaveisPeriodo()
        If Not IsNull(snpClasse("vlEmpenhadoBrutoPeriodo").Value) Then
            c_cur_vlEmpenhadoBrutoPeriodo = snpClasse("vlEmpenhadoBrutoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEmpenhadoLiquidoPeriodo").Value) Then
            c_cur_vlEmpenhadoLiquidoPeriodo = snpClasse("vlEmpenhadoLiquidoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlAnuladoPeriodo").Value) Then
            c_cur_vlAnuladoPeriodo = snpClasse("vlAnuladoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoAnuladoPeriodo").Value) Then
            c_cur_vlEstornoAnuladoPeriodo = snpClasse("vlEstornoAnuladoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlAnuladoMenosEstornoPeriodo").Value) Then
            c_cur_vlAnuladoMenosEstornoPeriodo = snpClasse("vlAnuladoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlOrcadoPeriodo").Value) Then
            c_cur_vlOrcadoPeriodo = snpClasse("vlOrcadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoOrcadoPeriodo").Value) Then
            c_cur_vlEstornoOrcadoPeriodo = snpClasse("vlEstornoOrcadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlOrcadoMenosEstornoPeriodo").Value) Then
            c_cur_vlOrcadoMenosEstornoPeriodo = snpClasse("vlOrcadoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoSuplementarPeriodo").Value) Then
            c_cur_vlCreditoSuplementarPeriodo = snpClasse("vlCreditoSuplementarPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoSuplementarPeriodo").Value) Then
            c_cur_vlEstornoCreditoSuplementarPeriodo = snpClasse("vlEstornoCreditoSuplementarPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoSuplementarMenosEstornoPeriodo").Value) Then
            c_cur_vlCreditoSuplementarMenosEstornoPeriodo = snpClasse("vlCreditoSuplementarMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoEspecialPeriodo").Value) Then
            c_cur_vlCreditoEspecialPeriodo = snpClasse("vlCreditoEspecialPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoEspecialPeriodo").Value) Then
            c_cur_vlEstornoCreditoEspecialPeriodo = snpClasse("vlEstornoCreditoEspecialPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoEspecialMenosEstornoPeriodo").Value) Then
            c_cur_vlCreditoEspecialMenosEstornoPeriodo = snpClasse("vlCreditoEspecialMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoExtraordinarioPeriodo").Value) Then
            c_cur_vlCreditoExtraordinarioPeriodo = snpClasse("vlCreditoExtraordinarioPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoExtraordinarioPeriodo").Value) Then
            c_cur_vlEstornoCreditoExtraordinarioPeriodo = snpClasse("vlEstornoCreditoExtraordinarioPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlCreditoExtraordinarioMenosEstornoPeriodo").Value) Then
            c_cur_vlCreditoExtraordinarioMenosEstornoPeriodo = snpClasse("vlCreditoExtraordinarioMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlBloqueadoPeriodo").Value) Then
            c_cur_vlBloqueadoPeriodo = snpClasse("vlBloqueadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoBloqueadoPeriodo").Value) Then
            c_cur_vlEstornoBloqueadoPeriodo = snpClasse("vlEstornoBloqueadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlBloqueadoMenosEstornoPeriodo").Value) Then
            c_cur_vlBloqueadoMenosEstornoPeriodo = snpClasse("vlBloqueadoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlLimitadoPeriodo").Value) Then
            c_cur_vlLimitadoPeriodo = snpClasse("vlLimitadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoLimitadoPeriodo").Value) Then
            c_cur_vlEstornoLimitadoPeriodo = snpClasse("vlEstornoLimitadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlLimitadoMenosEstornoPeriodo").Value) Then
            c_cur_vlLimitadoMenosEstornoPeriodo = snpClasse("vlLimitadoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlRecompostoPeriodo").Value) Then
            c_cur_vlRecompostoPeriodo = snpClasse("vlRecompostoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoRecompostoPeriodo").Value) Then
            c_cur_vlEstornoRecompostoPeriodo = snpClasse("vlEstornoRecompostoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlRecompostoMenosEstornoPeriodo").Value) Then
            c_cur_vlRecompostoMenosEstornoPeriodo = snpClasse("vlRecompostoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlReservaDeDotacaoPeriodo").Value) Then
            c_cur_vlReservaDeDotacaoPeriodo = snpClasse("vlReservaDeDotacaoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoReservaDeDotacaoPeriodo").Value) Then
            c_cur_vlEstornoReservaDeDotacaoPeriodo = snpClasse("vlEstornoReservaDeDotacaoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlReservaDeDotacaoMenosEstornoPeriodo").Value) Then
            c_cur_vlReservaDeDotacaoMenosEstornoPeriodo = snpClasse("vlReservaDeDotacaoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlLiquidadoPeriodo").Value) Then
            c_cur_vlLiquidadoPeriodo = snpClasse("vlLiquidadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoLiquidadoPeriodo").Value) Then
            c_cur_vlEstornoLiquidadoPeriodo = snpClasse("vlEstornoLiquidadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlLiquidadoMenosEstornoPeriodo").Value) Then
            c_cur_vlLiquidadoMenosEstornoPeriodo = snpClasse("vlLiquidadoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlPagoPeriodo").Value) Then
            c_cur_vlPagoPeriodo = snpClasse("vlPagoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoPagoPeriodo").Value) Then
            c_cur_vlEstornoPagoPeriodo = snpClasse("vlEstornoPagoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlPagoMenosEstornoPeriodo").Value) Then
            c_cur_vlPagoMenosEstornoPeriodo = snpClasse("vlPagoMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlReducaoOrcamentariaPeriodo").Value) Then
            c_cur_vlReducaoOrcamentariaPeriodo = snpClasse("vlReducaoOrcamentariaPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoReducaoOrcamentariaPeriodo").Value) Then
            c_cur_vlEstornoReducaoOrcamentariaPeriodo = snpClasse("vlEstornoReducaoOrcamentariaPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlReducaoOrcamentariaMenosEstornoPeriodo").Value) Then
            c_cur_vlReducaoOrcamentariaMenosEstornoPeriodo = snpClasse("vlReducaoOrcamentariaMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlFixacaoDoCronogramaPeriodo").Value) Then
            c_cur_vlFixacaoDoCronogramaPeriodo = snpClasse("vlFixacaoDoCronogramaPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoFixacaoDoCronogramaPeriodo").Value) Then
            c_cur_vlEstornoFixacaoDoCronogramaPeriodo = snpClasse("vlEstornoFixacaoDoCronogramaPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlFixacaoDoCronogramaMenosEstornoPeriodo").Value) Then
            c_cur_vlFixacaoDoCronogramaMenosEstornoPeriodo = snpClasse("vlFixacaoDoCronogramaMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlTotalDeCreditosPeriodo").Value) Then
            c_cur_vlTotalDeCreditosPeriodo = snpClasse("vlTotalDeCreditosPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEstornoTotalDeCreditosPeriodo").Value) Then
            c_cur_vlEstornoTotalDeCreditosPeriodo = snpClasse("vlEstornoTotalDeCreditosPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlTotalDeCreditosMenosEstornoPeriodo").Value) Then
            c_cur_vlTotalDeCreditosMenosEstornoPeriodo = snpClasse("vlTotalDeCreditosMenosEstornoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlAPagarProcessadoPeriodo").Value) Then
            c_cur_vlAPagarProcessadoPeriodo = snpClasse("vlAPagarProcessadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlAPagarNaoProcessadoPeriodo").Value) Then
            c_cur_vlAPagarNaoProcessadoPeriodo = snpClasse("vlAPagarNaoProcessadoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlTotalAPagarPeriodo").Value) Then
            c_cur_vlTotalAPagarPeriodo = snpClasse("vlTotalAPagarPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlSaldoDotacaoPeriodo").Value) Then
            c_cur_vlSaldoDotacaoPeriodo = snpClasse("vlSaldoDotacaoPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlSaldoDisponivelPeriodo").Value) Then
            c_cur_vlSaldoDisponivelPeriodo = snpClasse("vlSaldoDisponivelPeriodo").Value
        End If
        If Not IsNull(snpClasse("vlEmLiquidacaoMenosEstornoPeriodo").Value) Then
            c_cur_vlEmLiquidacaoMenosEstornoPeriodo = snpClasse("vlEmLiquidacaoMenosEstornoPeriodo").Value
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the accumulated aliases. It assumes snpClasse sits on the result row, which
    ''' funLe_SaldoDespesa_Periodo ensures by testing EOF before calling it.
    ''' </summary>
    Private Sub salvaVariaveisAcumulado()
        If Not IsNull(snpClasse("vlEmpenhadoBrutoAcumulado").Value) Then
            c_cur_vlEmpenhadoBrutoAcumulado = snpClasse("vlEmpenhadoBrutoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEmpenhadoLiquidoAcumulado").Value) Then
            c_cur_vlEmpenhadoLiquidoAcumulado = snpClasse("vlEmpenhadoLiquidoAcumulado").Value
        End If
        ' This field receives the net annulled value, because the query's alias of this name
        ' already subtracts vlEstornoAnulado.
        If Not IsNull(snpClasse("vlAnuladoAcumulado").Value) Then
            c_cur_vlAnuladoAcumulado = snpClasse("vlAnuladoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlOrcadoAcumulado").Value) Then
            c_cur_vlOrcadoAcumulado = snpClasse("vlOrcadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoOrcadoAcumulado").Value) Then
            c_cur_vlEstornoOrcadoAcumulado = snpClasse("vlEstornoOrcadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlOrcadoMenosEstornoAcumulado").Value) Then
            c_cur_vlOrcadoMenosEstornoAcumulado = snpClasse("vlOrcadoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoSuplementarAcumulado").Value) Then
            c_cur_vlCreditoSuplementarAcumulado = snpClasse("vlCreditoSuplementarAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoSuplementarAcumulado").Value) Then
            c_cur_vlEstornoCreditoSuplementarAcumulado = snpClasse("vlEstornoCreditoSuplementarAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoSuplementarMenosEstornoAcumulado").Value) Then
            c_cur_vlCreditoSuplementarMenosEstornoAcumulado = snpClasse("vlCreditoSuplementarMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoEspecialAcumulado").Value) Then
            c_cur_vlCreditoEspecialAcumulado = snpClasse("vlCreditoEspecialAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoEspecialAcumulado").Value) Then
            c_cur_vlEstornoCreditoEspecialAcumulado = snpClasse("vlEstornoCreditoEspecialAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoEspecialMenosEstornoAcumulado").Value) Then
            c_cur_vlCreditoEspecialMenosEstornoAcumulado = snpClasse("vlCreditoEspecialMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoExtraordinarioAcumulado").Value) Then
            c_cur_vlCreditoExtraordinarioAcumulado = snpClasse("vlCreditoExtraordinarioAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoCreditoExtraordinarioAcumulado").Value) Then
            c_cur_vlEstornoCreditoExtraordinarioAcumulado = snpClasse("vlEstornoCreditoExtraordinarioAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlCreditoExtraordinarioMenosEstornoAcumulado").Value) Then
            c_cur_vlCreditoExtraordinarioMenosEstornoAcumulado = snpClasse("vlCreditoExtraordinarioMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlBloqueadoAcumulado").Value) Then
            c_cur_vlBloqueadoAcumulado = snpClasse("vlBloqueadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoBloqueadoAcumulado").Value) Then
            c_cur_vlEstornoBloqueadoAcumulado = snpClasse("vlEstornoBloqueadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlBloqueadoMenosEstornoAcumulado").Value) Then
            c_cur_vlBloqueadoMenosEstornoAcumulado = snpClasse("vlBloqueadoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlLimitadoAcumulado").Value) Then
            c_cur_vlLimitadoAcumulado = snpClasse("vlLimitadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoLimitadoAcumulado").Value) Then
            c_cur_vlEstornoLimitadoAcumulado = snpClasse("vlEstornoLimitadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlLimitadoMenosEstornoAcumulado").Value) Then
            c_cur_vlLimitadoMenosEstornoAcumulado = snpClasse("vlLimitadoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlRecompostoAcumulado").Value) Then
            c_cur_vlRecompostoAcumulado = snpClasse("vlRecompostoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoRecompostoAcumulado").Value) Then
            c_cur_vlEstornoRecompostoAcumulado = snpClasse("vlEstornoRecompostoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlRecompostoMenosEstornoAcumulado").Value) Then
            c_cur_vlRecompostoMenosEstornoAcumulado = snpClasse("vlRecompostoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlReservaDeDotacaoAcumulado").Value) Then
            c_cur_vlReservaDeDotacaoAcumulado = snpClasse("vlReservaDeDotacaoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoReservaDeDotacaoAcumulado").Value) Then
            c_cur_vlEstornoReservaDeDotacaoAcumulado = snpClasse("vlEstornoReservaDeDotacaoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlReservaDeDotacaoMenosEstornoAcumulado").Value) Then
            c_cur_vlReservaDeDotacaoMenosEstornoAcumulado = snpClasse("vlReservaDeDotacaoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlLiquidadoAcumulado").Value) Then
            c_cur_vlLiquidadoAcumulado = snpClasse("vlLiquidadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoLiquidadoAcumulado").Value) Then
            c_cur_vlEstornoLiquidadoAcumulado = snpClasse("vlEstornoLiquidadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlLiquidadoMenosEstornoAcumulado").Value) Then
            c_cur_vlLiquidadoMenosEstornoAcumulado = snpClasse("vlLiquidadoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlPagoAcumulado").Value) Then
            c_cur_vlPagoAcumulado = snpClasse("vlPagoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoPagoAcumulado").Value) Then
            c_cur_vlEstornoPagoAcumulado = snpClasse("vlEstornoPagoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlPagoMenosEstornoAcumulado").Value) Then
            c_cur_vlPagoMenosEstornoAcumulado = snpClasse("vlPagoMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlReducaoOrcamentariaAcumulado").Value) Then
            c_cur_vlReducaoOrcamentariaAcumulado = snpClasse("vlReducaoOrcamentariaAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoReducaoOrcamentariaAcumulado").Value) Then
            c_cur_vlEstornoReducaoOrcamentariaAcumulado = snpClasse("vlEstornoReducaoOrcamentariaAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlReducaoOrcamentariaMenosEstornoAcumulado").Value) Then
            c_cur_vlReducaoOrcamentariaMenosEstornoAcumulado = snpClasse("vlReducaoOrcamentariaMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlFixacaoDoCronogramaAcumulado").Value) Then
            c_cur_vlFixacaoDoCronogramaAcumulado = snpClasse("vlFixacaoDoCronogramaAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoFixacaoDoCronogramaAcumulado").Value) Then
            c_cur_vlEstornoFixacaoDoCronogramaAcumulado = snpClasse("vlEstornoFixacaoDoCronogramaAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlFixacaoDoCronogramaMenosEstornoAcumulado").Value) Then
            c_cur_vlFixacaoDoCronogramaMenosEstornoAcumulado = snpClasse("vlFixacaoDoCronogramaMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlTotalDeCreditosAcumulado").Value) Then
            c_cur_vlTotalDeCreditosAcumulado = snpClasse("vlTotalDeCreditosAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEstornoTotalDeCreditosAcumulado").Value) Then
            c_cur_vlEstornoTotalDeCreditosAcumulado = snpClasse("vlEstornoTotalDeCreditosAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlTotalDeCreditosMenosEstornoAcumulado").Value) Then
            c_cur_vlTotalDeCreditosMenosEstornoAcumulado = snpClasse("vlTotalDeCreditosMenosEstornoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlAPagarProcessadoAcumulado").Value) Then
            c_cur_vlAPagarProcessadoAcumulado = snpClasse("vlAPagarProcessadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlAPagarNaoProcessadoAcumulado").Value) Then
            c_cur_vlAPagarNaoProcessadoAcumulado = snpClasse("vlAPagarNaoProcessadoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlTotalAPagarAcumulado").Value) Then
            c_cur_vlTotalAPagarAcumulado = snpClasse("vlTotalAPagarAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlSaldoDotacaoAcumulado").Value) Then
            c_cur_vlSaldoDotacaoAcumulado = snpClasse("vlSaldoDotacaoAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlSaldoDisponivelAcumulado").Value) Then
            c_cur_vlSaldoDisponivelAcumulado = snpClasse("vlSaldoDisponivelAcumulado").Value
        End If
        If Not IsNull(snpClasse("vlEmLiquidacaoMenosEstornoAcumulado").Value) Then
            c_cur_vlEmLiquidacaoMenosEstornoAcumulado = snpClasse("vlEmLiquidacaoMenosEstornoAcumulado").Value
        End If
    End Sub

    ''' <summary>
    ''' Reads the period and year-to-date figures for the current keys and dates. It returns True
    ''' only after the query ran, the fields were filled and the recordset was closed; every other
    ''' exit leaves the default False. Validation failures and runtime errors roll back and call
    ''' supSubLiberaGravacao only when glbInTransacao is set. A failed query call runs
    ''' supSubLiberaGravacao without a rollback. parMensagem only decides whether a missing row is
    ''' reported and treated as failure.
    ''' </summary>
    Public Function funLe_SaldoDespesa_Periodo(Optional parMensagem As Boolean = False) As Boolean

        ' From here on any runtime error jumps to errorHandler, including one raised while the
        ' columns are copied into the fields.
        On Error GoTo errorHandler

        ' Comparing an Integer with Nothing tests for zero, so an unset or zero expense code stops
        ' the read before any SQL is built. The mouse pointer is put back to the default before
        ' the message box, and an open transaction is rolled back first.
        If c_lng_cdDespesa = Nothing Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo cdDespesa é obrigatório (funLe_SaldoDespesa_Periodo)!", vbCritical)
            Exit Function
        End If

        ' A Date never assigned holds the minimum date value, which is earlier than #12/30/1899#,
        ' so both unset and zero-dated starts are rejected here.
        If c_dat_dtPeriodoIni <= #12/30/1899# Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtPeriodoIni é obrigatório (funLe_SaldoDespesa_Periodo)!", vbCritical)
            Exit Function
        End If

        ' Same rule for the end date. The two dates are not compared with each other; the effect
        ' of an end before the start is described where the date window is built.
        If c_dat_dtPeriodoFim <= #12/30/1899# Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If
            supSMsgBox("O campo dtPeriodoFim é obrigatório (funLe_SaldoDespesa_Periodo)!", vbCritical)
            Exit Function
        End If

        Dim retorno As Integer
        ' The SQL is built only after validation, because building it calls
        ' funMontaRestricaoDespesa, which queries the Despesa table with the expense code.
        montaSelectQuerySaldoDespesa()

        ' Inside a transaction the recordset is opened with dbFailOnError, otherwise with no
        ' options. Any non-zero return from supCreateRecordset counts as failure.
        retorno = supCreateRecordset(locSQL, IIf(glbInTransacao, dbFailOnError, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpClasse)

        ' On this failure there is no rollback: the pointer is reset, supSubLiberaGravacao runs
        ' and the function returns False.
        If retorno Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSubLiberaGravacao()
            Exit Function
        End If

        'inicializando as variaveis
        zeraVariaveisPeriodo()
        ' Both groups are zeroed before the copy and also when no row comes back, so once the
        ' query has opened, the getters no longer show the previous read's figures.
        zeraVariaveisAcumulado()

        'colocando os valores nas variaveis correspondentes
        If Not snpClasse.EOF Then
            'preenchendo campos periodo
            salvaVariaveisPeriodo()

            'preenchendo campos acumulado
            salvaVariaveisAcumulado()
            ' Because the query aggregates without GROUP BY, it returns one row even when nothing
            ' matches, with NULL sums. In that case ExisteRegistro is still True and every figure
            ' reads zero.
            ExisteRegistro = True
        Else
            ExisteRegistro = False
            ' With parMensagem set, a missing row is reported as an information message and the
            ' function returns False, rolling back first if a transaction is open. Without it the
            ' function goes on to close the recordset and returns True with every figure at zero.
            If parMensagem Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                If glbInTransacao Then
                    sugRollback()
                    supSubLiberaGravacao()
                End If
                supSMsgBox("Registro não cadastrado !", vbInformation)
                Exit Function
            End If
        End If

        'Libera recordset.
        snpClasse.Close()

        funLe_SaldoDespesa_Periodo = True
        Exit Function

errorHandler:
        ' The error number is saved before the next On Error statement, which resets Err, so the
        ' translated text in the message describes the original failure.
        c_var_Erro = Err.Number
        ' Errors are ignored from here on, so a failing rollback or close cannot re-enter the
        ' handler and loop.
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If
        ' The message lists cdUnidadeGestora, cdDespesa and dtMesMovimento as the parameters, not
        ' the period dates that shaped the query.
        supSMsgBox("O seguinte erro aconteceu na Function: " & "funLeRegistro_SaldoDespesa" & vbCrLf & vbCrLf & _
        "Parâmetro(s) da Function:" & vbCrLf & _
        "cdUnidadeGestora = " & c_int_cdUnidadeGestora & vbCrLf & _
        "cdDespesa = " & c_lng_cdDespesa & vbCrLf & _
        "dtMesMovimento = " & c_int_dtMesMovimento & vbCrLf & _
        vbCrLf & supRetornaErroTraduzido(c_var_Erro, True), vbCritical)

        On Error Resume Next

        ' Closing may fail if the recordset was never opened or is already closed; the Resume Next
        ' swallows that. The function value is never set on this path, so the caller gets False.
        snpClasse.Close()

    End Function

    ''' <summary>
    ''' Decides whether a movement of parvlMovimento on pardtMovimento fits within the available
    ''' balance of one expense in unit parCdUG, with parVlReservado counted as extra room. Two
    ''' queries on QuerySaldoDespesa give the cumulative balance up to the date and then the running
    ''' balance on each later movement date. It returns True only when both queries ran and neither
    ''' check fails. On a check failure parMensagemRetorno holds the text, which is also shown when
    ''' parMostrarMensagem is set.
    ''' </summary>
    Public Function funCalculaSaldoDespesaFuturo(ByVal parCdUG As Integer, parCdDespesaPrincipal As Integer, parCdDespesaSecundaria As Integer, pardtMovimento As Date, parvlMovimento As Decimal, parVlReservado As Decimal, parMostrarMensagem As Boolean, Optional ByRef parMensagemRetorno As String = "") As Boolean

        Dim locCampoSaldoDisponivel As String : locCampoSaldoDisponivel = ""
        Dim locVlSaldoAte As Decimal : locVlSaldoAte = 0
        Dim locWhereAdicional As String : locWhereAdicional = ""

        funCalculaSaldoDespesaFuturo = False

        ' A positive principal code wins; otherwise the secondary code is the filter. The same
        ' fragment, written without a table alias, is reused in all three SQL pieces below,
        ' including the correlated subquery.
        If parCdDespesaPrincipal > 0 Then
            locWhereAdicional = " and cdDespesa = " & parCdDespesaPrincipal
        Else
            locWhereAdicional = " and cdDespesaSecundaria = " & parCdDespesaSecundaria
        End If

        ' First query: the sum of vlSaldoDisponivel over every row of this unit and expense up to
        ' and including pardtMovimento. It overwrites the global glbSQL, so code reading glbSQL
        ' after this call sees this text or the later one.
        glbSQL = "Select Sum(vlSaldoDisponivel) as vlSaldoAte "
        glbSQL = glbSQL & " from QuerySaldoDespesa "
        glbSQL = glbSQL & " where cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & locWhereAdicional
        glbSQL = glbSQL & "   and dtMovimento <= #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"

        ' A non-zero return skips both checks and leaves the result False with no message. A NULL
        ' sum, meaning no rows, is taken as a zero balance in the next statement.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snpClasse) = 0 Then

            'Somando Valor Reservado ao Saldo de Dotação.
            locVlSaldoAte = IIf(Not IsNull(snpClasse("vlSaldoAte").Value), snpClasse("vlSaldoAte").Value, 0)
            snpClasse.Close()

            'Verifica se excederá saldo da data informada.
            If parvlMovimento > locVlSaldoAte + parVlReservado Then

                ' The shortfall shown is (balance + reserved - movement) times -1. Example:
                ' balance 1000, reserved 200, movement 1500. Then 1500 exceeds 1200 and the
                ' message reports 300. A movement exactly equal to balance plus reserved is
                ' accepted. The code named is the secondary one whenever it is positive, even if
                ' the filter used the principal code.
                If parCdDespesaSecundaria > 0 Then
                    parMensagemRetorno = _
                    "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaSecundaria & ") no dia " & _
                    pardtMovimento & ", deixando-a negativa em R$ " & VB6Methods.Format6(((locVlSaldoAte + parVlReservado - parvlMovimento) * -1), "#####,###,##0.00", 0, 0) & "."
                Else
                    parMensagemRetorno = _
                    "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaPrincipal & ") no dia " & _
                    pardtMovimento & ", deixando-a negativa em R$ " & VB6Methods.Format6(((locVlSaldoAte + parVlReservado - parvlMovimento) * -1), "#####,###,##0.00", 0, 0) & "."
                End If

                ' Showing the message is optional. The text is returned through parMensagemRetorno
                ' either way, and the function exits with False.
                If parMostrarMensagem Then
                    supSMsgBox(parMensagemRetorno, vbInformation)
                End If
                Exit Function
            End If

            'Verifica se será negativo para as datas seguintes.
            locCampoSaldoDisponivel = "coalesce((Select sum(SA.vlSaldoDisponivel) "
            ' Builds the running-balance expression for one later date SF.dtMovimento. The
            ' correlated subquery sums every earlier day, strictly before that date, and coalesces
            ' to zero when there is none. The outer sum adds that day's own rows, then the
            ' reserved value is added and the movement subtracted once. The whole result is cast
            ' to money.
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & "from QuerySaldoDespesa SA "
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & "Where SA.cdUnidadeGestora = " & parCdUG
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & locWhereAdicional
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & "  and SA.dtMovimento < SF.dtMovimento), 0)"
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & " + cast(sum(SF.vlSaldoDisponivel)"
            ' Both amounts are written into the SQL text as literals through
            ' supConverteNumeroFormatoAmericano rather than passed as parameters.
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & " + " & supConverteNumeroFormatoAmericano(parVlReservado)
            locCampoSaldoDisponivel = locCampoSaldoDisponivel & " - " & supConverteNumeroFormatoAmericano(parvlMovimento) & " as money)"

            ' Second query: one group per movement date strictly after pardtMovimento, keeping
            ' only dates whose running balance is negative, earliest first. Example: earlier days
            ' total 500, that date's rows add -100, reserved is 0 and the movement is 450. Then
            ' 500 - 100 + 0 - 450 = -50, and that date is reported with a shortfall of 50.
            glbSQL = "Select SF.dtMovimento, " & locCampoSaldoDisponivel & " as vlSaldoFuturo"
            glbSQL = glbSQL & " from QuerySaldoDespesa SF "
            glbSQL = glbSQL & " where SF.cdUnidadeGestora = " & parCdUG
            glbSQL = glbSQL & locWhereAdicional
            glbSQL = glbSQL & "   and SF.dtMovimento > #" & VB6Methods.Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " group by SF.dtMovimento"
            ' The whole expression is repeated in HAVING because the select alias vlSaldoFuturo
            ' cannot be referenced there, so any change to the expression applies to both places
            ' through locCampoSaldoDisponivel.
            glbSQL = glbSQL & " having " & Replace(locCampoSaldoDisponivel, "and SA.", "and SA.") & " < 0"
            glbSQL = glbSQL & " order by dtMovimento"

            ' Opened as a dynaset. If the call fails, the function exits with False and no
            ' message, even though the first check passed.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenDynaset, glbPlataforma, snpClasse) = 0 Then
                If Not snpClasse.EOF Then
                    ' Only the first row is examined, which is the earliest later date whose
                    ' running balance is negative.
                    If snpClasse("vlSaldoFuturo").Value < 0 Then

                        If parCdDespesaSecundaria > 0 Then
                            parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaSecundaria & ") no dia " & _
                                                 snpClasse("dtMovimento").Value & ", deixando-a negativa em R$ " & VB6Methods.Format6((snpClasse("vlSaldoFuturo").Value * -1), "#####,###,##0.00", 0, 0) & "!"
                        Else
                            parMensagemRetorno = "Valor do movimento excederá o Saldo da Despesa (" & parCdDespesaPrincipal & ") no dia " & _
                                                 snpClasse("dtMovimento").Value & ", deixando-a negativa em R$ " & VB6Methods.Format6((snpClasse("vlSaldoFuturo").Value * -1), "#####,###,##0.00", 0, 0) & "!"
                        End If

                        If parMostrarMensagem Then
                            supSMsgBox(parMensagemRetorno, vbInformation)
                        End If

                        ' Closed before exiting so the shared recordset is free for the next query
                        ' that reuses snpClasse.
                        snpClasse.Close()
                        Exit Function
                    Else
                        snpClasse.Close()
                    End If    'Verifica se o saldo será negativo.
                Else
                    ' No later date goes negative: the recordset is closed and the check passes.
                    snpClasse.Close()
                End If    'Verifica se foi retornado algum valor na pesquisa.
            Else
                Exit Function
            End If    'Pesquisa SQL para obtenção do Saldo conforme datas seguintes.
            ' True is set only here, after both checks have passed. This also covers the case with
            ' no movement dates after pardtMovimento at all.
            funCalculaSaldoDespesaFuturo = True

        End If    'Pesquisa SQL para obtenção do Saldo conforme data informada.

    End Function

End Class
