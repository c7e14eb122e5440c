' Records a budget reservation for an expense requested by the procurement side, or reverses one,
' through the accounting integrator, and mirrors the result in the two integration movement
' tables. The single function first reads the integration and accounting parameters and rejects
' setups or versions that do not fit. It then resolves the expense, primary or secondary, with its
' unit, fund source and application code, and checks the available or reserved balance. Next it
' fills the module-wide glfDicionario container, runs funChamaIntegrador and reads the generated
' reservation number back from glfDicionarioRetorno. Last, it inserts or accumulates rows in
' MovimentoIntegracaoLC and MovimentoIntegracaoLCCP. Much state is shared through module and
' global variables (loc*, glb*, glbSnapShot, ecvReservaCP), which this routine resets and refills
' in a fixed order.
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VBConst
Imports VBLibrary.VB6.enuDriveType
Imports VBLibrary.VB6.enuFileAttribute
Imports VBLibrary.VB6.enuVarType
Imports VBLibrary.VB6.WshShell
Imports System.Convert

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.dialogInterop
Imports VBLibrary.DAORecordset

Imports [AS].Comum.modXLIB
Imports System.Text
Imports SULibrary.clsAudespCadastroGenerico
Imports SULibrary
Imports [AS].Comum

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Returns -1 once the reservation or reversal has been sent to the integrator and written to
    ''' both movement tables, and 0 when a check, query or the integrator call stops it. Three
    ''' configuration mismatches near the start also end with -1 without writing anything. ByRef
    ''' outputs: parVlMovimento comes back rounded, parcdDespesa may become the principal expense
    ''' code, parnrReservaSaldoCP receives the number generated for a new reservation, and
    ''' pIdMovimentoIntegracaoLCCP gets the last identity after the final write. For a reversal,
    ''' parnrReservaSaldoCP must hold the reservation being reversed.
    ''' </summary>
    Private Function funIntLicitacaoReserva_PCASP(pardtMovimento As Object, paridmovimento As Short, parAnoProcesso As Short, parTipoProcesso As Short, parNrProcesso As Integer, parTipoModalidade As Short, ByRef parcdDespesa As Integer, ByRef parVlMovimento As Decimal, pardsHistorico As String, parfonterecurso As Integer, parPedidoEmpenho As Integer, parComplementar As Short, parcdAplicacao As Integer, Optional ByRef parnrReservaSaldoCP As Integer = 0, Optional parDtAnoProcessoAdministrativo As Short = 0, Optional parNrProcessoAdministrativo As Integer = 0, Optional ByRef pIdMovimentoIntegracaoLCCP As Integer = 0) As Short

        Dim snpMovimentoLCCP As DAORecordset
        Dim rsMovimentoLC As DAORecordset
        Dim intNrHistorico As Integer

        ' nrReservaSaldoCP stays 0 until the integrator returns a number for a new reservation, so
        ' every lookup made before that call filters new reservations on nrReservaSaldoCP = 0.
        ' nrReservaSaldoCPEstorno holds the caller's number when reversing.
        Dim nrReservaSaldoCP As Integer
        Dim nrReservaSaldoCPEstorno As Integer

        Dim rsAplica As DAORecordset
        Dim rsParametros As DAORecordset
        Dim rsUG As DAORecordset
        Dim cdUG As Short
        Dim cdUGUsuario As Short
        Dim rsContaTabela As DAORecordset

        Dim rsDespesaSecundaria As DAORecordset
        Dim CdNaturezaDespesa As Decimal
        Dim idUtilizaItemOrcamentario As Short
        Dim idPlanoContasAudesp As Short

        Dim sbSQL As String = ""

        Dim rsReserva As DAORecordset
        Dim rsParametrosIntegracao As DAORecordset

        Dim idIntegracao As Short
        Dim idLancaPedidoEmpenho As Short

        Dim atuidAtualizacao As Short

        Dim ecvSaldoDespesa As DAORecordset
        Dim vlSaldoDespesa As Decimal
        Dim vlSaldoDespesaAno As Decimal
        Dim vlDespesaCredor As Decimal

        ' seq is a Byte, so it can number at most 255 schedule months in the container fields
        ' dtMesCronogramaN and VlCronogramaN. cronograma sums those values for the final
        ' comparison with the movement value.
        Dim seq As Byte
        Dim cronograma As Decimal
        Dim tabela As DAORecordset
        Dim registroPreco As Boolean

        ' The value is normalised to two decimals before any balance or schedule comparison, for
        ' example 12.3 becomes 12.30. Because the parameter is ByRef, the caller's variable
        ' changes too.
        parVlMovimento = Format6(parVlMovimento, "0.00", 0, 0)

        ' Until the handler is switched, any runtime error jumps to Log_Erro, which shows the
        ' translated error and leaves through Sair with the result still 0.
        On Error GoTo Log_Erro

        funIntLicitacaoReserva_PCASP = 0

        VisualBasic6_Support.Screen6.MousePointer = vbHourglass

        ' Module-level state read by other routines is cleared first, so values from a previous
        ' call cannot leak into this one. Several of these variables are filled again further
        ' down.
        locusacronograma = 0
        locVERSAOATUAL = ""

        locCdGrupoDespesa = 0
        loccdFonteRecurso = 0
        loccdAplicacao = 0
        loccdAplicacaoDespesa = 0

        locvldisponivel = 0
        locdtMovimento = 0
        loccdug = 0
        locidmovimento = 0
        locNrnotaReserva = 0
        locnrComplHistorico = 0
        locnrsequenciaSistema = 0
        locnrSequencia = 0
        loccdCCdisponivel = 0
        loccdCCreserva = 0

        ' For the literal 2 the caller's reservation number is copied into the reversal variable.
        ' The same copy is made again under the enuEstorno test after the balance checks.
        If paridmovimento = 2 Then
            nrReservaSaldoCPEstorno = parnrReservaSaldoCP
        End If

        registroPreco = False

        Dim sbDia As String

        ' The price-registration flag of the process only affects the schedule read for new
        ' reservations of processes other than type 99, where it limits the rows to those not yet
        ' tied to a reservation. A process with no row leaves registroPreco False.
        sbDia = "SELECT inRegistroPreco from PROCESSOLICITATORIO"
        sbDia = sbDia & " WHERE dtAnoProcesso = " & parAnoProcesso
        sbDia = sbDia & " AND nrProcesso = " & parNrProcesso

        ' When a query fails, the function returns the initial 0, which tells the caller that
        ' nothing was recorded.
        If Not supCreateRecordset(sbDia, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma, tabela) Then
            Return funIntLicitacaoReserva_PCASP
        End If

        If Not tabela.EOF Then
            registroPreco = tabela.Fields("inRegistroPreco").Value
        End If

        sbSQL = "SELECT idIntegracao, idLancaReserva FROM ParametrosIntegracaoLCCP"
        ' Integration parameters are kept per exercise year of the movement date. With no row for
        ' that year, the function returns -1 and does nothing else.
        sbSQL = sbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not modSUSQL.supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma, rsParametrosIntegracao) Then
            Return funIntLicitacaoReserva_PCASP
        End If

        If Not rsParametrosIntegracao.EOF Then
            idIntegracao = rsParametrosIntegracao.Fields("idIntegracao").Value
            idLancaPedidoEmpenho = rsParametrosIntegracao.Fields("idLancaReserva").Value
        Else
            funIntLicitacaoReserva_PCASP = -1
            rsParametrosIntegracao.Close()
            Exit Function
        End If

        rsParametrosIntegracao.Close()

        ' Only integration type enuSiafi with reservations launched from procurement continues.
        ' Any other setup returns -1 without calling the integrator or touching the tables.
        If idIntegracao <> clsEnumeradores.enuidIntegracao.enuSiafi Then 'Apenas para SiafiLC
            funIntLicitacaoReserva_PCASP = -1
            Exit Function
        End If

        If idLancaPedidoEmpenho <> clsEnumeradores.enuidLancaReserva.enuLancaEmpenhoLicitacao Then 'Licitacao
            funIntLicitacaoReserva_PCASP = -1
            Exit Function
        End If

        ' Table that receives the procurement-to-accounting movement row at the end, and that is
        ' searched for the original movement when reversing.
        Const strTabelaLCCP As String = "MovimentoIntegracaoLCCP"

        sbSQL = "SELECT cdUnidadeGestora FROM ParametrosIntegracaoLCCP"
        ' These probes only confirm that the columns are present. Calls to supCreateRecordset
        ' without an output recordset leave their result in glbSnapShot, which is why each probe
        ' is followed by glbSnapShot.Close(). A failure means the database was not prepared, and
        ' the function stops with 0 after warning the user.
        sbSQL = sbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        End If
        glbSnapShot.Close()

        sbSQL = "SELECT cdUnidadeGestora FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        End If
        glbSnapShot.Close()

        sbSQL = "SELECT nrReservaSaldoCP FROM MovimentoIntegracaoPedidoLCCP"
        If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma) Then
            supSMsgBox("Inicialização da Base de Dados com UG não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        End If
        glbSnapShot.Close()

        ' After supTrataDependenciaTabela is run for nrReservaSaldoCP on the movement table, an
        ' empty glbSnapShot is taken to mean the column is not yet part of the key. In that case
        ' nothing is written.
        supTrataDependenciaTabela(glbDatabase, glbDataBaseODBC, glbPlataforma, "MovimentoIntegracaoLCCP", "nrReservaSaldoCP", 1)

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            supSMsgBox("Inicialização da Base de Dados p/ inclusão do 'nrReservaSaldoCP' na chave não realizada. Favor realizar esta operação nos Parâmetros da Contabilidade.", vbExclamation + vbOKOnly)
            Exit Function
        End If
        glbSnapShot.Close()

        'J785739 - Alterar Codigo para atualziar do PAASP para PCASP
        sbSQL = "SELECT * FROM ParametrosIntegracaoLCCP"
        ' Rereads the whole parameter row for the year to get the export path and the user's unit.
        sbSQL = sbSQL & " WHERE dtAnoExercicio = " & Year(pardtMovimento)

        If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma, rsParametrosIntegracao) Then
            Exit Function
        End If

        If Not rsParametrosIntegracao.EOF Then
            ' A null path becomes a single space. A backslash is appended unless the first
            ' character already is one, so C:\Dados becomes C:\Dados\ and a null path becomes a
            ' space followed by a backslash.
            locCaminho = If(IsNull(rsParametrosIntegracao.Fields("dsCaminho").Value), " ", rsParametrosIntegracao.Fields("dsCaminho").Value)
            locCaminho = locCaminho & If(Left(locCaminho, 1) = "\", "", "\")
            cdUGUsuario = rsParametrosIntegracao.Fields("cdUnidadeGestora").Value
        End If
        rsParametrosIntegracao.Close()


        ' From here to the unit lookup, runtime errors are ignored and execution continues with
        ' the next statement. A failed field read therefore keeps the variable's previous value,
        ' but supCreateRecordset failures still leave through their return value.
        On Error Resume Next

        sbSQL = "Select dtMovimento From ParametrosMovimento"
        ' glbdtMovimento comes from the accounting movement parameters. Its year later drives the
        ' PR fund rule, the schedule's exercise filter and the glbExercicio sent to the
        ' integrator.
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            glbdtMovimento = glbSnapShot.Fields("dtMovimento").Value
        End If
        glbSnapShot.Close()

        sbSQL = "SELECT idTipoInstituicao, sgUFPrefeitura, nrVersao, nrVersaoRelease FROM Parametros"
        ' Without an accounting parameter row the function stops with 0. The nrVersao value read
        ' here is what decides further down whether the movement flags are loaded.
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, rdOpenForwardOnly, locPlataformaCP, rsParametros) Then
            Exit Function
        End If

        If rsParametros.EOF Then
            rsParametros.Close()
            Exit Function
        End If

        locVERSAOATUAL = rsParametros.Fields("nrVersao").Value

        ' The threshold is built by appending the three-digit release to 5200100, which gives
        ' 5200100310, and it is compared numerically with nrVersaoRelease. An older accounting
        ' release blocks the write, and the message varies with reversal versus new entry and with
        ' whether a commitment request number was passed.
        If rsParametros.Fields("nrVersaoRelease").Value < CDec(CStr(5200100) & Format6(CShort(310), "000", 0, 0)) Then
            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
                If parPedidoEmpenho > 0 Then
                    supSMsgBox("Atenção. Gravação não permitida." & vbCr &
                                String.Format("A versão do {0} ", "GARMETIX LC") & Global.[AS].Comum.clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr &
                                String.Format("Atualize a versão do {0} para que seja possível realizar o Estorno do Pedido de Empenho.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                Else
                    supSMsgBox("Atenção. Gravação não permitida." & vbCr &
                                String.Format("A versão do {0} ", "GARMETIX LC") & Global.[AS].Comum.clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr &
                                String.Format("Atualize a versão do {0} para que seja possível realizar o Estorno da Reserva de Recurso.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                End If
            Else
                If parPedidoEmpenho > 0 Then
                    supSMsgBox("Atenção. Gravação não permitida." & vbCr &
                                String.Format("A versão do {0} ", "GARMETIX LC") & Global.[AS].Comum.clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr &
                                String.Format("Atualize a versão do {0} para que seja possível realizar a emissão do Pedido de Empenho.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                Else
                    supSMsgBox("Atenção. Gravação não permitida." & vbCr &
                                String.Format("A versão do {0} ", "GARMETIX LC") & Global.[AS].Comum.clsVersaoSistema.SistemaFormatada & String.Format(" não está compatível com a versão do {0} ", "GARMETIX CP") & supEditaMascara(CStr(5200100), "###.##.##") & "." & vbCr &
                                String.Format("Atualize a versão do {0} para que seja possível realizar a Solicitação de Reserva de Recurso.", "GARMETIX CP"), vbExclamation + vbOKOnly)
                End If
            End If

            rsParametros.Close()
            ' ecvReservaCP is zeroed, so code reading it after a blocked call does not see a stale
            ' reservation number.
            ecvReservaCP = 0
            Exit Function
        End If
        ' Both globals are read later: the state code enables the PR fund checks and the RPPS
        ' flag, and the institution type selects the decentralised-unit rule.
        glbUFPrefeitura = rsParametros.Fields("sgUFPrefeitura").Value
        glbTipoInstituicao = rsParametros.Fields("idTipoInstituicao").Value

        rsParametros.Close()

        locusacronograma = 0
        locBloqueiaCronograma = 0
        idPlanoContasAudesp = 0

        ' When the current version string reaches VERSAO_AUDESP, the movement flags are loaded,
        ' each as -1 for true. idPlanoContasAudesp turned on here is what enables the PCASP
        ' application and schedule-location handling further down.
        If locVERSAOATUAL >= VERSAO_AUDESP Then

            sbSQL = "Select idPlanoContasAudesp, idCronograma, IdBloqueiaCronograma, idUtilizaItemOrcamentario From ParametrosMovimento"

            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                If glbSnapShot.Fields("idcronograma").Value > EnumGP.enuSimNao.enuNao Then
                    locusacronograma = -1
                End If

                If glbSnapShot.Fields("idPlanoContasAudesp").Value = EnumGP.enuPlanoContasAudesp.PCASP Then
                    idPlanoContasAudesp = -1
                End If

                If glbSnapShot.Fields("IdBloqueiaCronograma").Value = EnumGP.enuSimNao.enuSim Then
                    locBloqueiaCronograma = -1
                End If

                If glbSnapShot.Fields("idUtilizaItemOrcamentario").Value = EnumGP.enuSimNao.enuSim Then
                    idUtilizaItemOrcamentario = -1
                End If
            End If
            glbSnapShot.Close()

        End If

        '============== Busca TipoModalidade

        sbSQL = "SELECT TOP 1 * FROM UnidadeGestora ORDER BY idTipoInstituicao, cdUnidadeGestora"

        ' The first management unit, by institution type and then code, gives a default cdUG,
        ' which is replaced once the expense is found. glbBaseRPPS becomes -1 only for a unit
        ' flagged S in a PR municipality, and the ignored-error mode keeps it 0 when the column is
        ' absent.
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsUG) Then
            Exit Function
        End If

        glbBaseRPPS = 0

        If Not rsUG.EOF Then
            cdUG = rsUG.Fields("cdUnidadeGestora").Value

            On Error Resume Next

            If rsUG.Fields("idRPPS").Value = "S" And glbUFPrefeitura = "PR" Then
                glbBaseRPPS = -1
            End If

            ' Restores the normal handler, which had been replaced by the ignore mode since the
            ' parameter reads.
            On Error GoTo Log_Erro

        End If
        rsUG.Close()

        ' Only new reservations require the fund source passed by the caller to exist in the
        ' accounting register. Reversals skip this check.
        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
            sbSQL = "SELECT * FROM FonteRecurso WHERE cdFonteRecurso = " & CStr(parfonterecurso)
            If Not supCreateRecordset(sbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, rdOpenForwardOnly, locPlataformaCP) Then
                Exit Function
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Fonte de Recurso número " & CStr(parfonterecurso) & String.Format(" não cadastrada no {0}.", "GARMETIX CP"), vbExclamation)
                Exit Function
            End If
        End If

        ' verifica se despesa é de UG descentralizada
        Call subCarregaUGCriacao()

        ' Rejects expenses of decentralised or autonomous units. For institution type 1, any unit
        ' whose idFormaContabilizacao differs from 1 is refused. Otherwise, any unit other than
        ' glbcdUGCriacao, loaded by subCarregaUGCriacao just before, is refused. A returned row
        ' means the expense is refused.
        sbSQL = "Select Despesa.cdUnidadeGestora FROM Despesa, UnidadeGestora "
        sbSQL = sbSQL & "WHERE Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        sbSQL = sbSQL & "  AND Despesa.cdDespesa = " & CStr(parcdDespesa)
        If glbTipoInstituicao = 1 Then
            sbSQL = sbSQL & " AND UnidadeGestora.idFormaContabilizacao <> 1"
        Else
            sbSQL = sbSQL & " AND Despesa.cdUnidadeGestora <> " & CStr(Val(glbcdUGCriacao))
        End If
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsReserva) Then
            Exit Function
        End If
        If rsReserva.EOF = False Then
            supSMsgBox("Despesa não poderá ser utilizada pois é de UG ( " & Format6(rsReserva.Fields("cdUnidadeGestora").Value, "0000", 0, 0) & ") descentralizada / autônoma.", vbExclamation)
            rsReserva.Close()
            Exit Function
        End If

        ' The same unit rule is applied to the expense's secondary breakdown rows. A secondary
        ' code belonging to a refused unit is blocked even when the principal would pass.
        sbSQL = "Select DespesaSecundaria.cdUnidadeGestora FROM DespesaSecundaria, UnidadeGestora "
        sbSQL = sbSQL & "WHERE DespesaSecundaria.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        sbSQL = sbSQL & "  AND DespesaSecundaria.cdDespesa = " & CStr(parcdDespesa)
        If glbTipoInstituicao = 1 Then
            sbSQL = sbSQL & " AND UnidadeGestora.idFormaContabilizacao <> 1"
        Else
            sbSQL = sbSQL & " AND DespesaSecundaria.cdUnidadeGestora <> " & CStr(Val(glbcdUGCriacao))
        End If
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsReserva) Then
            Exit Function
        End If
        If rsReserva.EOF = False Then
            supSMsgBox("Despesa não poderá ser utilizada pois é de UG ( " & Format6(rsReserva.Fields("cdUnidadeGestora").Value, "0000", 0, 0) & ") descentralizada / autônoma.", vbExclamation)
            rsReserva.Close()
            Exit Function
        End If
        'Fim verificação

        loccdOrgaoCronograma = 0
        ' The schedule location (department, unit, organ) and the secondary expense code are
        ' reset, so only what this expense supplies is sent to the integrator.
        loccdUnidadeCronograma = 0
        loccdDepartamentoCronograma = 0
        LocCdDespesaSecundaria = 0

        Dim auxcdDespesa As Integer

        ' auxcdDespesa keeps the code the caller sent, even after parcdDespesa is replaced by the
        ' principal code. The procurement-side tables and the schedule lookup are keyed by the
        ' caller's code.
        auxcdDespesa = parcdDespesa
        loccdFonteRecurso = parfonterecurso

        ' The expense is looked up first as a primary expense. When none is found, it is looked up
        ' in the secondary view, where the selected code is aliased as cdDespesaSecundaria.
        sbSQL = "SELECT TOP 1 * FROM DATAVIEW_DESPESA WHERE cdDespesa = " & CStr(parcdDespesa)
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsContaTabela) Then
            Exit Function
        End If

        If rsContaTabela.EOF Then
            rsContaTabela.Close()
            sbSQL = "SELECT TOP 1 cdDespesa as cdDespesaSecundaria, * FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & CStr(parcdDespesa)
            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsContaTabela) Then
                Exit Function
            End If

            If rsContaTabela.EOF Then
                rsContaTabela.Close()
                supSMsgBox(String.Format("Despesa não cadastrada no {0}.", "GARMETIX CP"), vbExclamation)
                Exit Function
            End If

            ' For a secondary expense the ByRef parcdDespesa becomes its principal code, which is
            ' what the balance query and the container use. For example, a secondary code 1234
            ' leaves LocCdDespesaSecundaria = 1234 and auxcdDespesa = 1234, while parcdDespesa
            ' holds the principal.
            parcdDespesa = rsContaTabela.Fields("cdDespesaPrincipal").Value
            LocCdDespesaSecundaria = rsContaTabela.Fields("cdDespesaSecundaria").Value
            cdUG = rsContaTabela.Fields("cdUnidadeGestora").Value

            loccdug = rsContaTabela.Fields("cdUnidadeGestora").Value

            ' In this branch the dots are stripped from the nature code before it is stored as a
            ' number. The group level is derived from the dotted form.
            CdNaturezaDespesa = Replace(rsContaTabela.Fields("cdNaturezaDespesa").Value, ".", "")
            locCdGrupoDespesa = funRetornaNivel(rsContaTabela.Fields("cdNaturezaDespesa").Value, enuNivel.enuGrupoDespesa)

            ' For processes up to 2013, the application code comes from the original entry
            ' (idTipoLancamento = 1) in MovimentoIntegracaoLC, whose stored id is translated
            ' through CodigoAplicacao. When no usable value is found, the expense's cdAplicacaoTC
            ' is used. Later processes always use cdAplicacaoTC.
            If parAnoProcesso <= 2013 Then

                locTipoProcesso = parTipoProcesso

                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
                    ' A reversal asks funBuscaTipoProcessoOrigemReserva for the process type used
                    ' when the reservation was made. A 0 result falls back to the caller's type.
                    locTipoProcesso = funBuscaTipoProcessoOrigemReserva(parAnoProcesso, parNrProcesso, parcdDespesa, parnrReservaSaldoCP)
                    If locTipoProcesso = 0 Then locTipoProcesso = parTipoProcesso
                End If

                sbSQL = "select cdAplicacao from MovimentoIntegracaoLC"
                sbSQL = sbSQL & " where dtAnoProcesso = " & parAnoProcesso
                ' Type 99 is matched exactly, while every other type matches any row whose type is
                ' not 99. All non-99 process types are therefore treated as one group here and in
                ' every later movement-table filter.
                If locTipoProcesso = 99 Then
                    sbSQL = sbSQL & "   and cdTipoProcesso = " & locTipoProcesso
                Else
                    sbSQL = sbSQL & "   and cdTipoProcesso <> 99 "
                End If
                sbSQL = sbSQL & "   and nrProcesso = " & parNrProcesso
                sbSQL = sbSQL & "   and cdDespesa = " & auxcdDespesa
                sbSQL = sbSQL & "   and idTipoLancamento = 1"
                sbSQL = sbSQL & "   and cdUnidadeGestora = " & cdUG

                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                    ' For a new reservation this filters on 0, since no number exists yet. A
                    ' reversal filters on the number being reversed.
                    sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
                Else
                    sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
                End If

                If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP) Then
                    Exit Function
                Else
                    If glbSnapShot.EOF = False Then
                        If IsNull(glbSnapShot.Fields("cdAplicacao").Value) = False Then

                            ' The movement row stores an application id, not the code. This second
                            ' lookup converts it, and a null code there falls back to
                            ' cdAplicacaoTC.
                            sbSQL = "select top 1 cdAplicacao from CodigoAplicacao where idCodigoAplicacao = " & glbSnapShot.Fields("cdAplicacao").Value

                            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsAplica) Then
                                Exit Function
                            Else
                                If rsAplica.EOF = False Then
                                    If IsNull(rsAplica.Fields("cdAplicacao").Value) = False Then
                                        loccdAplicacao = rsAplica.Fields("cdAplicacao").Value
                                        loccdAplicacaoDespesa = rsAplica.Fields("cdAplicacao").Value
                                    Else
                                        loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                                        loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                                    End If
                                End If
                                rsAplica.Close()
                            End If
                        Else
                            loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                            loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                        End If
                    Else
                        loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                        loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                    End If
                End If


                ' Closes the movement-table lookup for every outcome of the nested checks above.
                glbSnapShot.Close()
            Else
                loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
            End If

            ' With PCASP enabled, the depth of the schedule location follows
            ' glbidUtilizaCronograma: organ only, then organ and unit, then organ, unit and
            ' department. Any other setting leaves all three at 0.
            If idPlanoContasAudesp Then
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                    loccdUnidadeCronograma = rsContaTabela.Fields("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                    loccdUnidadeCronograma = rsContaTabela.Fields("cdunidade").Value
                    loccdDepartamentoCronograma = rsContaTabela.Fields("cddepartamento").Value
                End If
            End If

            ' In PR after 2004, an expense with fund 0 is refused for movements before 2013, and
            ' the expense's fund must equal the one sent by the caller. Either failure stops with
            ' 0.
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If rsContaTabela.Fields("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                    rsContaTabela.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Exit Function
                End If
                If rsContaTabela.Fields("cdFonteRecurso").Value <> parfonterecurso Then
                    rsContaTabela.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbExclamation)
                    Exit Function
                End If
            End If

        Else

            ' The same PR fund rule is checked for primary expenses before the breakdown test.
            If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
                If rsContaTabela.Fields("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                    rsContaTabela.Close()
                    supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                    Exit Function
                End If
                If rsContaTabela.Fields("cdFonteRecurso").Value <> parfonterecurso Then
                    rsContaTabela.Close()
                    supSMsgBox(String.Format("Fonte de Recursos diferente da que consta no cadastro da despesa no {0}.", "GARMETIX CP"), vbExclamation)
                    Exit Function
                End If
            End If

            ' Verificando se há desdobramento de despesa
            sbSQL = "SELECT TOP 1 * FROM DespesaSecundaria WHERE cdDespesa = " & CStr(parcdDespesa)
            ' A primary expense that already has secondary breakdown rows is refused. In that case
            ' the procurement side must import the expenses again, so only expenses without
            ' breakdown continue through this branch.
            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsReserva) Then
                rsContaTabela.Close()
                Exit Function
            End If

            If rsReserva.EOF = False Then
                rsContaTabela.Close()
                rsReserva.Close()
                supSMsgBox("Despesa desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", vbExclamation)
                Exit Function
            End If

            rsReserva.Close()
            'Verificação desdobramento

            cdUG = rsContaTabela.Fields("cdUnidadeGestora").Value
            ' Unit and nature are taken from the expense. Here the nature code is stored as read,
            ' without removing separators.
            loccdug = rsContaTabela.Fields("cdUnidadeGestora").Value
            CdNaturezaDespesa = rsContaTabela.Fields("cdNaturezaDespesa").Value
            locCdGrupoDespesa = funRetornaNivel(rsContaTabela.Fields("cdNaturezaDespesa").Value, enuNivel.enuGrupoDespesa)
            If parAnoProcesso <= 2013 Then


                locTipoProcesso = parTipoProcesso

                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
                    locTipoProcesso = funBuscaTipoProcessoOrigemReserva(parAnoProcesso, parNrProcesso, parcdDespesa, parnrReservaSaldoCP)
                    If locTipoProcesso = 0 Then locTipoProcesso = parTipoProcesso
                End If

                sbSQL = "select cdAplicacao from MovimentoIntegracaoLC"
                sbSQL = sbSQL & " where dtAnoProcesso = " & parAnoProcesso
                If locTipoProcesso = 99 Then
                    sbSQL = sbSQL & "   and cdTipoProcesso = " & locTipoProcesso
                Else
                    sbSQL = sbSQL & "   and cdTipoProcesso <> 99 "
                End If
                sbSQL = sbSQL & "   and nrProcesso = " & parNrProcesso
                sbSQL = sbSQL & "   and cdDespesa = " & auxcdDespesa
                sbSQL = sbSQL & "   and idTipoLancamento = 1"
                sbSQL = sbSQL & "   and cdUnidadeGestora = " & cdUG

                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                    sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
                Else
                    sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
                End If
                If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP) Then
                    Exit Function
                Else
                    If glbSnapShot.EOF = False Then
                        If IsNull(glbSnapShot.Fields("cdAplicacao").Value) = False Then

                            sbSQL = "select top 1 cdAplicacao from CodigoAplicacao where idCodigoAplicacao = " & glbSnapShot.Fields("cdAplicacao").Value

                            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsAplica) Then
                                Exit Function
                            Else
                                If rsAplica.EOF = False Then
                                    If IsNull(rsAplica.Fields("cdAplicacao").Value) = False Then
                                        loccdAplicacao = rsAplica.Fields("cdAplicacao").Value
                                        loccdAplicacaoDespesa = rsAplica.Fields("cdAplicacao").Value
                                    Else
                                        loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                                        loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                                    End If
                                End If
                                rsAplica.Close()
                            End If

                        Else
                            loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                            loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                        End If
                    Else
                        loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                        loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
                    End If
                End If
                glbSnapShot.Close()
            Else
                loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value
                loccdAplicacaoDespesa = rsContaTabela.Fields("cdAplicacaoTC").Value
            End If

            If idPlanoContasAudesp Then

                ' For primary expenses under PCASP, the fund sent to the integrator is the
                ' expense's own fund, replacing the caller's parfonterecurso. Secondary expenses
                ' keep the caller's fund.
                loccdFonteRecurso = rsContaTabela.Fields("cdFonteRecurso").Value

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                    loccdUnidadeCronograma = rsContaTabela.Fields("cdunidade").Value
                ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    loccdOrgaoCronograma = rsContaTabela.Fields("cdOrgao").Value
                    loccdUnidadeCronograma = rsContaTabela.Fields("cdunidade").Value
                    loccdDepartamentoCronograma = rsContaTabela.Fields("cddepartamento").Value
                End If

            End If
        End If

        If idPlanoContasAudesp Then

            ' Under PCASP the caller must supply an application code. A zero code stops the
            ' function with 0.
            If parcdAplicacao = 0 Then
                supSMsgBox("Código da aplicação deve ser passado como parâmetro!", vbExclamation)
                Exit Function
            Else
                If loccdAplicacao = rsContaTabela.Fields("cdAplicacaoTC").Value > 0 Then 'L29265
                    If (Not (parcdAplicacao = loccdAplicacao)) = rsContaTabela.Fields("cdAplicacaoTC").Value Then
                        supSMsgBox("Código da aplicação da despesa deve ser igual ao passado via parâmetro!", vbExclamation)
                        Exit Function
                    End If
                End If
            End If
            ' From here on, the caller's application code is the one sent in the container and
            ' used in the schedule filter and the movement rows, whatever was derived above.
            loccdAplicacao = parcdAplicacao

        End If

        ' The PR fund rule is checked once more after both branches, just before the expense
        ' record is closed.
        If glbUFPrefeitura = "PR" And Year(glbdtMovimento) > 2004 Then
            If rsContaTabela.Fields("cdFonteRecurso").Value = 0 And Year(pardtMovimento) < 2013 Then
                supSMsgBox("Fonte de Recursos da despesa igual a 0(zero), deverá efetuar a manutenção no cadastro da despesa!", vbExclamation)
                rsContaTabela.Close()
                Exit Function
            End If
            If rsContaTabela.Fields("cdFonteRecurso").Value <> parfonterecurso Then
                supSMsgBox("Fonte de Recursos difere da fonte de recursos do cadastro da Despesa!", vbExclamation)
                rsContaTabela.Close()
                Exit Function
            End If
        End If

        ' Everything needed from the expense record has been copied to locals and module variables
        ' by now.
        rsContaTabela.Close()

        'Busca cdDespesaSecundaria
        If LocCdDespesaSecundaria = 0 Then
            ' When the expense was found as a primary, the first breakdown row, if any, supplies
            ' the secondary code. Otherwise it stays 0.
            sbSQL = "SELECT cdDespesaSecundaria FROM DespesaSecundaria WHERE cdDespesa = " & CStr(parcdDespesa)
            If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsDespesaSecundaria) Then
                Exit Function
            End If

            If Not rsDespesaSecundaria.EOF Then
                LocCdDespesaSecundaria = rsDespesaSecundaria.Fields("cdDespesaSecundaria").Value
            End If

            rsDespesaSecundaria.Close()
        End If

        ' From here, errors go to Log_Erro2, which can retry the failing statement depending on
        ' supVerificaErro.
        On Error GoTo Log_Erro2

        'Busca no licitacao o tipo de reserva sequencial
        locTipoProcesso = parTipoProcesso

        ' The process type is resolved again as for the application lookup, since the primary
        ' branch skips that step for processes after 2013.
        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
            locTipoProcesso = funBuscaTipoProcessoOrigemReserva(parAnoProcesso, parNrProcesso, parcdDespesa, parnrReservaSaldoCP)
            If locTipoProcesso = 0 Then locTipoProcesso = parTipoProcesso
        End If

        '********************************************************
        '*  atualiza a tabela de movimentação de reserva orcamentaria
        '********************************************************

        If locusacronograma = -1 Then
            ' The movement data is copied into module state only when the schedule flag was set.
            ' intNrHistorico is still 0 at this point, and locNrnotaReserva gets 0 for a new
            ' reservation.
            locdtMovimento = pardtMovimento
            locvlMovimento = parVlMovimento
            locidmovimento = paridmovimento
            locNrnotaReserva = nrReservaSaldoCP
            locnrComplHistorico = intNrHistorico
        End If

        'J785739 - Alterar Codigo para atualziar do PAASP para PCASP
        'Busca Saldo Despesa
        sbSQL = "SELECT SUM(iif(dtMesMovimento <= " & Month(pardtMovimento) & ",vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado,0)) AS vlSaldo, "
        sbSQL = sbSQL & "SUM(vlOrcado + vlSuplementado + vlCreditoEspecial + vlCreditoExtraord + vlAnulado - vlReducao - vlEmpenhado - vlReserva - vlBloqueado) AS vlSaldoAno, "
        sbSQL = sbSQL & "SUM(vlReserva) AS vlReservado "
        sbSQL = sbSQL & "FROM SaldoDespesa WHERE cdDespesa = " & CStr(parcdDespesa)
        sbSQL = sbSQL & " AND cdUnidadeGestora = " & CStr(cdUG)
        If Not supCreateRecordset(sbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, ecvSaldoDespesa) Then
            Exit Function
        End If

        If Not ecvSaldoDespesa.EOF Then

            If Not IsNull(ecvSaldoDespesa.Fields("vlSaldo").Value) Then
                vlSaldoDespesa = ecvSaldoDespesa.Fields("vlSaldo").Value
                vlSaldoDespesaAno = ecvSaldoDespesa.Fields("vlSaldoAno").Value
                ' A new reservation must fit both the balance up to the month and the annual
                ' balance. The message reports the annual balance when that is the one exceeded,
                ' and otherwise the monthly one.
                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento And ((parVlMovimento > ecvSaldoDespesa.Fields("vlSaldo").Value) Or (parVlMovimento > ecvSaldoDespesa.Fields("vlSaldoAno").Value)) Then
                    ecvSaldoDespesa.Close()
                    If parVlMovimento > vlSaldoDespesaAno Then
                        supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                                   " da unidade gestora " & CStr(cdUG) & _
                                   " sem saldo no exercício (R$ " & _
                                   Format6(vlSaldoDespesaAno, "###,###,###,##0.00", 0, 0) & ") para a Reserva de Saldo!", vbExclamation)
                    Else
                        supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                                   " da unidade gestora " & CStr(cdUG) & _
                                   " sem saldo (R$ " & _
                                   Format6(vlSaldoDespesa, "###,###,###,##0.00", 0, 0) & ") para a Reserva de Saldo!", vbExclamation)
                    End If
                    Exit Function
                End If
            Else
                ' A null sum means no balance rows were aggregated, so a new reservation is
                ' refused with a zero balance. A reversal passes this part.
                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                    ecvSaldoDespesa.Close()
                    supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                               " sem saldo (R$ " & _
                               Format6(0, "###,###,###,##0.00", 0, 0) & ") para a Reserva de Saldo!", vbExclamation)
                    Exit Function
                End If
            End If

            If Not IsNull(ecvSaldoDespesa.Fields("vlReservado").Value) Then

                ' A reversal cannot exceed the total reserved on the expense. For example, 300
                ' reserved and a 400 reversal is refused showing 300, and a null total is treated
                ' as zero.
                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno And parVlMovimento > ecvSaldoDespesa.Fields("vlReservado").Value Then
                    vlDespesaCredor = ecvSaldoDespesa.Fields("vlReservado").Value
                    ecvSaldoDespesa.Close()
                    supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                            " sem saldo (R$ " & _
                            Format6(vlDespesaCredor, "###,###,###,##0.00", 0, 0) & ") para a Estorno de Reserva de Saldo!", vbExclamation)
                    Exit Function
                End If
            Else 'Se não achou nada, então não tem saldo
                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
                    ecvSaldoDespesa.Close()
                    supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                            " sem saldo (R$ " & _
                                Format6(0, "###,###,###,##0.00", 0, 0) & ") para a Estorno de Reserva de Saldo!", vbExclamation)
                    Exit Function
                End If
            End If
        Else
            ' No aggregate row at all stops both kinds of movement.
            ecvSaldoDespesa.Close()
            supSMsgBox("Despesa " & If(LocCdDespesaSecundaria > 0, LocCdDespesaSecundaria, parcdDespesa) & _
                             " não encontrada na Tabela de Saldo de Despesa!", vbExclamation)
            Exit Function
        End If
        ecvSaldoDespesa.Close()

        'Reservas de Saldo - Integrador (Novas funcionalidades)
        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
            ' Repeats the earlier copy, so the reversal number is set before the container is
            ' filled.
            nrReservaSaldoCPEstorno = parnrReservaSaldoCP
        End If

        ' The integrator's containers are prepared before any field is written. All values below
        ' travel through glfDicionario to funChamaIntegrador.
        subInicializaContainersIntegrador()

        glfDicionario.FieldByName("Comando").AsString = "ReservaSaldo"

        glfDicionario.FieldByName("idSistema").AsInteger = clsEnumeradores.enuSistema.LC
        ' idEstorno is 0 for a new reservation and -1 for anything else, and the log description
        ' follows the same test.
        glfDicionario.FieldByName("idEstorno").AsInteger = If(paridmovimento = enuidTipoLancamento.enuMovimento, 0, -1)

        glfDicionario.FieldByName("DescricaoLog").AsString = If(paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento, "Reserva Saldo", "Est. Reserva Saldo") & " - LC integração"

        glfDicionario.FieldByName("cdUnidadeGestora").AsInteger = cdUG

        ' A new reservation sends number 0 so the integrator generates one. A reversal sends the
        ' number being reversed.
        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
            glfDicionario.FieldByName("nrNotaReservaSaldo").AsInteger = 0
        Else
            glfDicionario.FieldByName("nrNotaReservaSaldo").AsInteger = parnrReservaSaldoCP
        End If

        glfDicionario.FieldByName("nrProcessoCompra").AsInteger = parNrProcesso
        ' cdDespesa carries the principal code while the secondary code goes in its own field. The
        ' integrator therefore gets both levels even when the caller passed a secondary expense.
        glfDicionario.FieldByName("cdDespesa").AsInteger = parcdDespesa

        glfDicionario.FieldByName("cdCentroCusto").AsInteger = 0

        glfDicionario.FieldByName("dtReservaSaldo").AsDate = pardtMovimento
        glfDicionario.FieldByName("vlReservaSaldo").AsCurrency = parVlMovimento
        glfDicionario.FieldByName("cdFonteRecurso").AsInteger = loccdFonteRecurso
        glfDicionario.FieldByName("cdAplicacao").AsInteger = loccdAplicacao
        glfDicionario.FieldByName("dtAnoProcessoCompra").AsInteger = parAnoProcesso
        glfDicionario.FieldByName("dsComplHistorico").AsString = pardsHistorico
        glfDicionario.FieldByName("cdDespesaSecundaria").AsInteger = LocCdDespesaSecundaria
        ' The history code is chosen by movement type: reservation for new entries and reversal of
        ' reservation otherwise.
        glfDicionario.FieldByName("cdHistoricoPadrao").AsInteger = If(paridmovimento = enuidTipoLancamento.enuMovimento, enuTipoHistorico.enuReservaSaldoPAASP, enuTipoHistorico.enuEstReservaSaldoPAASP)
        glfDicionario.FieldByName("cdUsuario").AsInteger = glbCdUsuario
        glfDicionario.FieldByName("glbExercicio").AsInteger = Year(glbdtMovimento)
        glfDicionario.FieldByName("cdTipoProcesso").AsInteger = locTipoProcesso
        glfDicionario.FieldByName("nrPedidoEmpenho").AsInteger = parPedidoEmpenho

        glfDicionario.FieldByName("dtMovimento").AsDate = pardtMovimento
        glfDicionario.FieldByName("dtAnoProcessoAdministrativo").AsInteger = parDtAnoProcessoAdministrativo
        glfDicionario.FieldByName("nrProcessoAdministrativo").AsInteger = parNrProcessoAdministrativo

        ' When the global schedule option is on, the monthly disbursement values are added to the
        ' container, and their total must equal the movement value.
        If glbUsaCronograma Then

            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then

                ' For a new reservation, the positive monthly estimates of this process, expense,
                ' fund and exercise year are read, ordered by month. Under PCASP they are also
                ' filtered by application code.
                sbSQL = "SELECT vlrEstimadoMes as vlCronograma, mes FROM CronogramaDesembolso"
                sbSQL = sbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso
                If locTipoProcesso = 99 Then
                    sbSQL = sbSQL & " AND cdTipoProcesso = " & locTipoProcesso
                Else
                    sbSQL = sbSQL & " AND cdTipoProcesso <> 99 "
                End If
                sbSQL = sbSQL & " AND nrProcesso = " & parNrProcesso
                sbSQL = sbSQL & " AND cdDespesa = " & auxcdDespesa
                sbSQL = sbSQL & " AND cdFonteRecurso = " & loccdFonteRecurso
                If idPlanoContasAudesp Then sbSQL = sbSQL & " AND cdAplicacao = " & CStr(loccdAplicacao)
                sbSQL = sbSQL & " AND vlrEstimadoMes > 0"
                sbSQL = sbSQL & " AND dtAnoExercicio = " & Year(glbdtMovimento)
                ' With a commitment request number, only schedule rows of that request from
                ' original entries are used. Without one, only rows with request 0 are used.
                If parPedidoEmpenho > 0 Then
                    sbSQL = sbSQL & " AND nrEmpenho = " & CStr(parPedidoEmpenho)
                    sbSQL = sbSQL & " AND idTipoLancamento = 1 "
                Else
                    sbSQL = sbSQL & " AND nrEmpenho = 0"
                End If

                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno And registroPreco = True And Not locTipoProcesso = 99 Then
                    sbSQL = sbSQL & " AND NRRESERVASALDOCP = " & parnrReservaSaldoCP
                End If

                ' Price-registration processes other than type 99 only take schedule rows not yet
                ' linked to a reservation.
                If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento And registroPreco = True And Not locTipoProcesso = 99 Then
                    sbSQL = sbSQL & " AND NRRESERVASALDOCP = 0"
                End If

                sbSQL = sbSQL & " ORDER BY mes"

                If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDataBaseODBC, rdOpenForwardOnly, glbPlataforma, snpTabela) Then
                    Exit Function
                End If

            Else

                ' For a reversal, each month's net value for the reservation counts type 411
                ' entries as positive and type 412 as negative. For example, 300 under 411 and 100
                ' under 412 in the same month give 200.
                sbSQL = "SELECT dtMesCronograma as Mes, "
                sbSQL = sbSQL & "SUM(CASE WHEN CDTIPOMOVIMENTOCRONOGRAMA = 411 THEN VLMOVIMENTOCRONOGRAMA "
                sbSQL = sbSQL & "         ELSE VLMOVIMENTOCRONOGRAMA*-1 "
                sbSQL = sbSQL & "         END) AS VLCRONOGRAMA"
                sbSQL = sbSQL & " FROM MOVIMENTOCRONOGRAMA"
                sbSQL = sbSQL & " WHERE cdUnidadeGestora = " & cdUG
                sbSQL = sbSQL & "   AND NRRESERVA = " & parnrReservaSaldoCP
                sbSQL = sbSQL & "   AND CDTIPOMOVIMENTOCRONOGRAMA IN (411,412)"
                sbSQL = sbSQL & " GROUP BY dtMesCronograma"
                sbSQL = sbSQL & " ORDER BY dtMesCronograma"

                If Not supCreateRecordset(sbSQL, 512, glbDatabase, glbDatabaseMvtoODBC, rdOpenForwardOnly, glbPlataforma, snpTabela) Then
                    Exit Function
                End If

            End If

            seq = 0
            cronograma = 0

            ' Each month becomes a numbered pair of container fields starting at 1, in the query's
            ' month order, and its value is added to the running total.
            Do While Not snpTabela.EOF

                seq = seq + 1
                glfDicionario.FieldByName("dtMesCronograma" & CStr(seq)).AsInteger = snpTabela.Fields("Mes").Value
                glfDicionario.FieldByName("VlCronograma" & CStr(seq)).AsCurrency = snpTabela.Fields("vlCronograma").Value

                cronograma = cronograma + snpTabela.Fields("vlCronograma").Value

                snpTabela.MoveNext()

            Loop

            snpTabela.Close()

            ' The schedule total must match the movement exactly, otherwise the transaction is
            ' rolled back and nothing is sent. For example, three months of 100, 100 and 99.99
            ' against 300.00 diverge by 0.01.
            If cronograma <> parVlMovimento Then
                supRollback()
                supSMsgBox("Divergência entre o valor da reserva de saldo e a soma dos valores do cronograma de desembolso, operação cancelada.", vbExclamation)
                Exit Function
            End If
        End If

        '**************************************************
        ' Chama rotina Dicionário de Dados
        '**************************************************
        ''''''''''''''''''''''''''''''''''''''''''''
        If Not funChamaIntegrador(Year(pardtMovimento)) Then GoTo Sair
        ''''''''''''''''''''''''''''''''''''''''''''

        glfDicionario = Nothing

        'Retorna o valor:
        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
            ' funChamaIntegrador, called just above for the movement year, jumps to Sair with
            ' result 0 when it fails. Only new reservations read back the generated number, which
            ' goes to the local variable, the caller's ByRef parameter and ecvReservaCP. A
            ' reversal keeps the number it was given.
            nrReservaSaldoCP = CInt(Val(glfDicionarioRetorno.FieldByName("ReservaSaldoGerada").AsInteger))
            parnrReservaSaldoCP = nrReservaSaldoCP
            ecvReservaCP = nrReservaSaldoCP
        End If

        glfDicionarioRetorno = Nothing

        '**************************************************
        ' Atualiza Parametros de Integracao
        '**************************************************
        atuidAtualizacao = 1
        ' Runs only after a successful integrator call. It updates the integration version data
        ' for the movement year.
        AtualizaVersaoIntegracao(RetornaDadosIntegracao(Year(pardtMovimento)))

        '''''''''''''''''''''''''''''''''''
        ' Inclui Movimento
        '''''''''''''''''''''''''''''''''''

        sbSQL = "SELECT * FROM MovimentoIntegracaoLC WHERE idAtualizacao = " & atuidAtualizacao
        ' The procurement movement row is keyed by update id 1, date, the caller's expense code,
        ' process and its type group, movement type, unit, translated application id and
        ' reservation number. The application id comes from funRetornaidCdAplicacao.
        sbSQL = sbSQL & " AND dtMovimento = " & fugAjustaCampoSQL(pardtMovimento, enuContainerDataType.DateType, True)
        sbSQL = sbSQL & " AND cdDespesa = " & auxcdDespesa
        sbSQL = sbSQL & " AND dtAnoProcesso = " & parAnoProcesso
        If locTipoProcesso = 99 Then
            sbSQL = sbSQL & " AND cdTipoProcesso = " & locTipoProcesso
        Else
            sbSQL = sbSQL & " AND cdTipoProcesso <> 99 "
        End If
        sbSQL = sbSQL & " AND nrProcesso = " & parNrProcesso
        sbSQL = sbSQL & " AND idTipoLancamento = " & paridmovimento
        sbSQL = sbSQL & " AND cdUnidadeGestora = " & cdUG
        sbSQL = sbSQL & " AND cdAplicacao = " & funRetornaidCdAplicacao(loccdAplicacao)

        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
            sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
        Else
            sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
        End If
        If Not supCreateRecordset(sbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenForwardOnly, locPlataformaCP, rsMovimentoLC) Then
            Exit Function
        End If


        ' Without a matching row, a new one is inserted with the caller's expense code, the
        ' resolved fund and application id, and the reservation number for the movement type.
        If rsMovimentoLC.EOF Then
            sbSQL = "INSERT INTO MovimentoIntegracaoLC (cdUnidadeGestora, idAtualizacao, dtAnoProcesso, "
            sbSQL = sbSQL & "cdTipoProcesso, nrProcesso, cdDespesa, IdTipoLancamento, "
            sbSQL = sbSQL & "cdAplicacao, "
            sbSQL = sbSQL & "cdFonteRecurso, "
            sbSQL = sbSQL & "DtMovimento, vlMovimento, nrReservaSaldoCP, "
            sbSQL = sbSQL & "dtAnoProcessoAdministrativo, nrProcessoAdministrativo) "
            sbSQL = sbSQL & "VALUES ("
            sbSQL = sbSQL & CStr(cdUG)
            sbSQL = sbSQL & ", " & atuidAtualizacao
            sbSQL = sbSQL & ", " & parAnoProcesso
            sbSQL = sbSQL & ", " & locTipoProcesso
            sbSQL = sbSQL & ", " & parNrProcesso
            sbSQL = sbSQL & ", " & auxcdDespesa
            sbSQL = sbSQL & ", " & paridmovimento
            sbSQL = sbSQL & ", " & funRetornaidCdAplicacao(loccdAplicacao)
            sbSQL = sbSQL & ", " & loccdFonteRecurso
            ' The date goes in as a month/day/year literal between # signs, and the value uses
            ' supConverteNumeroFormatoAmericano. The amount is therefore written with a dot as the
            ' decimal separator, for example 1234.50.
            sbSQL = sbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            sbSQL = sbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                sbSQL = sbSQL & ", " & CStr(nrReservaSaldoCP)
            Else
                sbSQL = sbSQL & ", " & CStr(nrReservaSaldoCPEstorno)
            End If
            sbSQL = sbSQL & ", " & CStr(parDtAnoProcessoAdministrativo)
            sbSQL = sbSQL & ", " & CStr(parNrProcessoAdministrativo)
            sbSQL = sbSQL & ")"
        Else
            ' When the stored type equals the movement type the value accumulates, for example 100
            ' stored plus 50 gives 150. When the stored value is larger than the incoming one it
            ' is reduced. Otherwise the row takes the difference and switches to the new type, so
            ' 50 stored against 80 becomes 30.
            sbSQL = "UPDATE MovimentoIntegracaoLC SET "
            If rsMovimentoLC.Fields("idTipoLancamento").Value = paridmovimento Then
                sbSQL = sbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            ElseIf rsMovimentoLC.Fields("vlMovimento").Value > parVlMovimento Then
                sbSQL = sbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parVlMovimento)
            Else
                sbSQL = sbSQL & "vlMovimento = " & supConverteNumeroFormatoAmericano(parVlMovimento - rsMovimentoLC.Fields("vlMovimento").Value)
                sbSQL = sbSQL & ", idTipoLancamento = " & paridmovimento
            End If
            sbSQL = sbSQL & ",dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            sbSQL = sbSQL & ",nrProcessoAdministrativo = " & parNrProcessoAdministrativo
            sbSQL = sbSQL & " WHERE idAtualizacao = " & atuidAtualizacao
            sbSQL = sbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "# "
            sbSQL = sbSQL & " AND cdDespesa = " & auxcdDespesa
            sbSQL = sbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            If locTipoProcesso = 99 Then
                sbSQL = sbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            Else
                sbSQL = sbSQL & " AND cdTipoProcesso <> 99 "
            End If
            sbSQL = sbSQL & " AND nrProcesso = " & parNrProcesso
            sbSQL = sbSQL & " AND idTipoLancamento = " & paridmovimento
            sbSQL = sbSQL & " AND cdUnidadeGestora = " & cdUG
            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
            Else
                sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
            End If

        End If
        rsMovimentoLC.Close()

        ' Action statements go through supCreateRecordset with a dynamic cursor. A failure here
        ' stops with 0 after the integrator has already run.
        If Not supCreateRecordset(sbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, rdOpenDynamic, locPlataformaCP) Then
            Exit Function
        End If

        '''''''''''''''''''''''''''''''''''
        ' Inclui Movimento Contrato
        '''''''''''''''''''''''''''''''''''

        sbSQL = "SELECT idTipoLancamento, vlMovimento FROM " & strTabelaLCCP & " "
        ' The second row goes to the procurement-to-accounting table in the main database. It uses
        ' the same key as above, except that the application filter uses the caller's code instead
        ' of the translated id.
        sbSQL = sbSQL & " WHERE idAtualizacao = " & atuidAtualizacao
        sbSQL = sbSQL & "   AND dtMovimento = " & fugAjustaCampoSQL(pardtMovimento, enuContainerDataType.DateType, True)
        sbSQL = sbSQL & "   AND cdDespesa = " & auxcdDespesa
        sbSQL = sbSQL & "   AND dtAnoProcesso = " & parAnoProcesso
        If locTipoProcesso = 99 Then
            sbSQL = sbSQL & "   AND cdTipoProcesso = " & locTipoProcesso
        Else
            sbSQL = sbSQL & "   AND cdTipoProcesso <> 99 "
        End If
        sbSQL = sbSQL & "   AND nrProcesso = " & parNrProcesso
        sbSQL = sbSQL & "   AND idTipoLancamento = " & paridmovimento
        sbSQL = sbSQL & "   AND cdUnidadeGestora = " & cdUG

        sbSQL = sbSQL & " AND cdAplicacao = " & parcdAplicacao

        If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
            sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
        Else
            sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
        End If

        If Not supCreateRecordset(sbSQL, 512, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, rdOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, snpMovimentoLCCP) Then
            Exit Function
        End If

        If snpMovimentoLCCP.EOF Then
            sbSQL = "INSERT INTO " & strTabelaLCCP & " (cdUnidadeGestora, idAtualizacao, dtAnoProcesso, "
            sbSQL = sbSQL & "cdTipoProcesso, nrProcesso, cdDespesa, IdTipoLancamento, "
            sbSQL = sbSQL & "cdAplicacao, "
            sbSQL = sbSQL & "cdFonteRecurso, "
            sbSQL = sbSQL & "DtMovimento, vlMovimento, nrReservaSaldoCP, "
            sbSQL = sbSQL & "dtAnoProcessoAdministrativo, nrProcessoAdministrativo"

            ' A reversal row also records ID_MOVIMENTO_ORIGEM, the id of the table's row for the
            ' same unit, movement year and reservation number.
            If paridmovimento = enuidTipoLancamento.enuEstorno Then
                sbSQL = sbSQL & ", ID_MOVIMENTO_ORIGEM "
            End If

            sbSQL = sbSQL & ") VALUES ("
            sbSQL = sbSQL & CStr(cdUG)
            sbSQL = sbSQL & ", " & atuidAtualizacao
            sbSQL = sbSQL & ", " & parAnoProcesso
            sbSQL = sbSQL & ", " & locTipoProcesso
            sbSQL = sbSQL & ", " & parNrProcesso
            sbSQL = sbSQL & ", " & auxcdDespesa
            sbSQL = sbSQL & ", " & paridmovimento
            sbSQL = sbSQL & ", " & CStr(parcdAplicacao)
            sbSQL = sbSQL & ", " & loccdFonteRecurso
            sbSQL = sbSQL & ", #" & Format6(pardtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            sbSQL = sbSQL & ", " & supConverteNumeroFormatoAmericano(parVlMovimento)
            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                sbSQL = sbSQL & ", " & CStr(nrReservaSaldoCP)
            Else
                sbSQL = sbSQL & ", " & CStr(nrReservaSaldoCPEstorno)
            End If
            sbSQL = sbSQL & ", " & CStr(parDtAnoProcessoAdministrativo)
            sbSQL = sbSQL & ", " & CStr(parNrProcessoAdministrativo)

            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuEstorno Then
                ' clsSQL.RetornaValorSqlInteiro runs this lookup and returns its ID column, which
                ' becomes the last inserted value.
                Dim sbLccp As New StringBuilder("SELECT ID FROM " & strTabelaLCCP)
                sbLccp.AppendLine($" WHERE cdUnidadeGestora = {cdUG}")
                sbLccp.AppendLine($"   AND YEAR(dtMovimento) = {Year(pardtMovimento)}")
                sbLccp.AppendLine($"   AND nrReservaSaldoCP = {nrReservaSaldoCPEstorno}")

                sbSQL = String.Concat(sbSQL, ", ", CStr(clsSQL.RetornaValorSqlInteiro(sbLccp.ToString, "ID")))
            End If

            sbSQL = sbSQL & ")"

        Else
            ' The same accumulation rule as for the first table applies here.
            sbSQL = "UPDATE " & strTabelaLCCP & " SET "

            If snpMovimentoLCCP.Fields("idTipoLancamento").Value = paridmovimento Then
                sbSQL = sbSQL & "vlMovimento = vlMovimento + " & supConverteNumeroFormatoAmericano(parVlMovimento)
            ElseIf snpMovimentoLCCP.Fields("vlMovimento").Value > parVlMovimento Then
                sbSQL = sbSQL & "vlMovimento = vlMovimento - " & supConverteNumeroFormatoAmericano(parVlMovimento)
            Else
                sbSQL = sbSQL & "vlMovimento = " & supConverteNumeroFormatoAmericano(parVlMovimento - snpMovimentoLCCP.Fields("vlMovimento").Value)
                sbSQL = sbSQL & ", idTipoLancamento = " & paridmovimento
            End If

            sbSQL = sbSQL & " WHERE idAtualizacao = " & atuidAtualizacao
            sbSQL = sbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "MM/DD/YYYY", 0, 0) & "#"
            sbSQL = sbSQL & " AND cdDespesa = " & auxcdDespesa
            sbSQL = sbSQL & " AND dtAnoProcesso = " & parAnoProcesso
            If locTipoProcesso = 99 Then
                sbSQL = sbSQL & " AND cdTipoProcesso = " & locTipoProcesso
            Else
                sbSQL = sbSQL & " AND cdTipoProcesso <> 99 "
            End If
            sbSQL = sbSQL & " AND nrProcesso = " & parNrProcesso
            sbSQL = sbSQL & " AND idTipoLancamento = " & CStr(paridmovimento)
            sbSQL = sbSQL & " AND cdUnidadeGestora = " & cdUG

            sbSQL = sbSQL & " AND cdAplicacao = " & CStr(parcdAplicacao)

            If paridmovimento = clsEnumeradores.enuidTipoLancamento.enuMovimento Then
                sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCP
            Else
                sbSQL = sbSQL & " AND nrReservaSaldoCP = " & nrReservaSaldoCPEstorno
            End If

            ' Unlike the insert, the update only matches rows whose administrative process year
            ' and number equal the caller's values, so a row with different values is not changed.
            sbSQL = sbSQL & " AND dtAnoProcessoAdministrativo = " & parDtAnoProcessoAdministrativo
            sbSQL = sbSQL & " AND nrProcessoAdministrativo = " & parNrProcessoAdministrativo
        End If

        snpMovimentoLCCP.Close()

        If Not modSUSQL.supCreateRecordset(sbSQL, 0, glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, rdOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Function
        End If

        ' The last identity value is read right after the final statement and returned to the
        ' caller.
        pIdMovimentoIntegracaoLCCP = clsSQL.GetLastIdentity

        ' Success is reported only after both movement tables have been written.
        funIntLicitacaoReserva_PCASP = -1

' Common exit: both integrator containers are released so no data from this call reaches the next
' one.
Sair:

        glfDicionarioRetorno = Nothing
        glfDicionario = Nothing

        Exit Function

' Shows the translated error to the user and leaves through Sair, keeping the result 0.
Log_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        GoTo Sair

Log_Erro2:

        ' Restores the normal mouse pointer before deciding how to continue.
        VisualBasic6_Support.Screen6.MousePointer = vbDefault

        ' supVerificaErro chooses the path: 1 retries the failing statement, 2 falls through to
        ' the end of the function with the current result, and any other value leaves through
        ' Sair.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                GoTo Sair
        End Select

    End Function

End Module
