' Handles the employee-termination screen: picking dismissed employees for a complementary
' termination, listing their complementary termination months, switching tabs, checking dates,
' rebuilding vacation-period balances, and working out notice-period dates and months of service.
' Nearly all state is shared through glb* globals and loc* form fields rather than parameters. The
' employee lookup fills the glb* lookup settings, runs supConsultaTabela, then reads the chosen
' keys back with supRetiraRetorno. AvisoPrevio sets locdtFinalServico and locMesesIndenizado.
' calculaMesesServico reads locdtFinalServico and stops with a message when it is empty.
Imports Torravo.CALCULO
Imports Torravo.GPLib
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    'DECLARAÇÕES

    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    ''' <summary>
    ''' Receives focus once the employee lookup closes.
    ''' </summary>
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    ''' <summary>
    ''' Shows the notice range as "start a end"; it is blanked for the no-notice type (ListIndex 3).
    ''' </summary>
    Public WithEvents lblDtAvisoPrevio As SUControls.ISULabel
    ''' <summary>
    ''' Its date is the end of service and the anchor from which notice is counted backward when the
    ''' notice type is neither 0 nor 1.
    ''' </summary>
    Public WithEvents mskdtSaldoSalario As SUControls.ISUMask
    Public WithEvents lblMesesIndenizado As SUControls.ISULabel
    Public WithEvents lblPeriodoServico As SUControls.ISULabel
    Public WithEvents lblMeses As SUControls.ISULabel


    ''' <summary>
    ''' Lists employees with a termination date, at least one HistoricoRescisao row and a
    ''' FichaFinanceira row with tpCalculo 1 and sqHabilitacao above 0, limited to the main
    ''' organogram and the user's permissions. The chosen employee is then loaded into
    ''' SelecaoFuncionario.
    ''' </summary>
    Private Sub subConsultaDemitidosRescComplementar()
        'funcao especifica para rescisao 

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo Erro_subConsultaDemitidosRescComplementar

        ' Previous selection is cleared, so glbCdMatricula stays empty when the lookup ends with
        ' nothing chosen.
        glbCdMatricula = ""
        glbSqContrato = Nothing

        GlbDarExitSub = ""

        glbTituloConsulta = "Funcionário"
        ' This first Pessoa query, with a trailing * wildcard inside double quotes, only serves to
        ' set glbCdPessoa; glbSQL is overwritten afterwards.
        glbSQL = "Select cdPessoa, NmPessoa from Pessoa"
        glbSQL = glbSQL & " WHERE (Pessoa.NmPessoa LIKE """ & _
         supDuplicaAspas(txtNmFuncionario.Text) & _
         "*"")"

        ' The routine exits without a message when the recordset cannot be opened.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' glbCdPessoa is taken only on exactly one match; with zero or several matches it keeps
        ' its earlier value.
        If snpWork.RecordCount = 1 Then
            glbCdPessoa = snpWork("cdPessoa").Value
        End If

        glbNomeTabela = "Funcionario"
        ' Ten bracketed fields pair in order with the ten headings and ten widths below. CStr(60)
        ' + " 12 ..." yields "60 12 12 10 8 30 12 08 30 18". glbRetorno names the three fields
        ' read back after selection, in that order.
        glbCampo = "@[nmPessoa][DtAdmissao][DtRescisao][cdMatricula][sqContrato]" & _
                   "[dsCargo][cdLotacao][cdVinculoEmp][dsVinculoEmpregaticio][cdPessoa]"
        glbNomeColunas = "[Nome] [Admissão] [Rescisão] [Matrícula] [Contrato] [Cargo] [Lotação] [Código] [Vínculo] [Código da Pessoa]"
        glbTamanhoColunas = CStr(60) + " 12 12 10 8 30 12 08 30 18"
        glbRetorno = "cdMatricula sqContrato cdPessoa"

        glbSQL = ""

        glbParametro = ""

        If Not txtNmFuncionario.Text = "" Then
            ' When glbPessoaDuplicada equals 989898.989898 the name must match exactly; otherwise
            ' every name alphabetically at or after the typed text is listed.
            If glbPessoaDuplicada = 989898.989898 Then
                glbParametro = " and (Pessoa.NmPessoa = """ & supDuplicaAspas(Me.txtNmFuncionario.Text) & """)"
            Else
                glbParametro = " and (Pessoa.NmPessoa >= """ & supDuplicaAspas(Me.txtNmFuncionario.Text) & """)"
            End If
        End If

        '6.40 - 04/02/10
        'a contição já contém DtRescisao IS NOT NULL
        '7.24 - 07/06/11 - Inclusão da ficha financeira 
        glbSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.cdPessoa as cdPessoa, nmPessoa, dsCargo, dsApelido, cdLotacao, DtAdmissao, DtRescisao, Funcionario.cdVinculoEmpregaticio as cdVinculoEmp, dsVinculoEmpregaticio"

        '16/11/2012 - Se o Usuário tem Permissão por Matricula, Acrescentar no SQL a Tablea de Permissão

        glbSQL = glbSQL & " FROM Pessoa, VinculoEmpregaticio, Cargo, Lotacao, Funcionario"

        ' The permission fragment from LIB_FuncionarioPermissao is appended right after the FROM
        ' list, before WHERE begins.
        glbSQL = glbSQL & LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")

        glbSQL = glbSQL & " WHERE Funcionario.cdPessoa = Pessoa.cdPessoa" & _
                          " AND   Cargo.cdCargo = Funcionario.cdCargo" & _
                          " AND   VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio " & _
                          " and Lotacao.cdLocal = Funcionario.CdLocal"

        '25/06/07
        'Mostrar somente funcionários da empresa principal
        glbSQL = glbSQL & " and Lotacao.CdOrganograma = " & glbcdOrganogramaPrincipal

        'SQL somente com parâmetro usuário, pois este Form foi feito para ser chamado antes desta
        'seleção (uma espécie de teste para poder continuar)...
        glbSQL = glbSQL & " AND Funcionario.DtRescisao IS NOT NULL " & _
                          " AND EXISTS (SELECT TOP 1 dtRescisao FROM HistoricoRescisao " & _
                          "             WHERE HistoricoRescisao.CdMatricula=Funcionario.cdMatricula " & _
                          "             and HistoricoRescisao.SqContrato=Funcionario.sqContrato" & _
                          "            )" & _
                          " AND EXISTS (SELECT TOP 1 vlMensal FROM FichaFinanceira " & _
                          "             WHERE FichaFinanceira.cdMatricula=Funcionario.cdMatricula " & _
                          "             AND FichaFinanceira.sqContrato=Funcionario.sqContrato " & _
                          "             AND FichaFinanceira.tpCalculo = 1 " & _
                          "             AND FichaFinanceira.sqHabilitacao > 0) " & _
                          glbParametro & _
                          " ORDER BY NmPessoa, Funcionario.cdMatricula, Funcionario.sqContrato"

        ' All lookup globals, including the company ODBC connect string, are set before
        ' supConsultaTabela is called.
        glbNomeDatabase = ""


        glbConnect = glbDatabaseEmpresaODBC.Connect

        Call supConsultaTabela("", Nothing)

        Call supVoltaCampo(Me.txtCdMatricula)

        ' An empty glbItemSelect means nothing was chosen. Otherwise three supRetiraRetorno calls
        ' yield matricula, contract and person, matching the glbRetorno order.
        If Not CBool(glbItemSelect = "") Then

            glbCdMatricula = supRetiraRetorno()
            glbSqContrato = supRetiraRetorno()
            glbCdPessoa = supRetiraRetorno()
            Me.SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_subConsultaDemitidosRescComplementar:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

    End Sub

    ''' <summary>
    ''' Builds an "MM/YYYY, " list from the glfRescisaoComplementar rows and warns the user with it.
    ''' SaveIndex and LoadIndex bracket the loop so the dataset's position is restored afterwards.
    ''' For example, months 3 and 4 of one year become "03/yyyy, 04/yyyy".
    ''' </summary>
    Private Sub subExibeCompetenciasRescComp()
        Dim locCompetencias As String = ""

        On Error GoTo Erro_subExibeCompetenciasRescComp

        glfRescisaoComplementar.Data.SaveIndex()
        glfRescisaoComplementar.Data.MoveFirst()
        locCompetencias = ""
        While Not glfRescisaoComplementar.Data.EOF()
            locCompetencias = locCompetencias & Format6(glfRescisaoComplementar.Data.FieldByName("NR_MES_COMPETENCIA").AsString, "00", 0, 0) & "/" & Format6(glfRescisaoComplementar.Data.FieldByName("NR_ANO_COMPETENCIA").AsString, "0000", 0, 0) & ", "
            glfRescisaoComplementar.Data.MoveNext()
        End While
        glfRescisaoComplementar.Data.LoadIndex()
        ' Cuts the trailing ", " left by the loop.
        locCompetencias = Left(locCompetencias, Len6(locCompetencias) - 2)
        supSMsgBox("Funcionário com Ficha de Rescisão Complementar. " & vbCrLf & "Competências: " & _
                       "" & locCompetencias, vbExclamation + vbOKOnly)
        Exit Sub
Erro_subExibeCompetenciasRescComp:

        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Resume

    End Sub

    ''' <summary>
    ''' Changes tab only when the tab control is enabled, the target tab is enabled and the target
    ''' is not already current.
    ''' </summary>
    Private Sub subPosicionaGuia(parGuia As enuGuiaRescisao)
        If Me.tabRescisao.Enabled AndAlso Me.tabRescisao.TabEnabled(parGuia) AndAlso Me.tabRescisao.Tab <> parGuia Then
            TrocaTab(Me.tabRescisao, parGuia)
        End If
    End Sub

    ''' <summary>
    ''' Returns a Short: the assigned False and True convert to 0 and -1. A valid date passes only
    ''' when its four-digit year text sorts at or after "1753"; for example, a year of "1700" gives
    ''' False.
    ''' </summary>
    Public Function ValidaDataTabs(parData) As Short
        ValidaDataTabs = False
        If IsDate6(parData) = True Then
            If Format6(parData, "yyyy", 0, 0) >= "1753" Then
                ValidaDataTabs = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Reads the PeriodoAquisicao row matching the current snpPeriodoConcessao record, recomputes
    ''' entitled vacation and abono days and the remaining balances, and writes them back inside a
    ''' transaction. snpPeriodoConcessao must be open and positioned on a record before the call.
    ''' </summary>
    Private Sub AtualizaPeriodoAquisicao()
        Dim snpFerias As VBLibrary.DAORecordset
        Dim locNrDiasFeriasDireito As Double
        Dim locPercAbonoDireito, locPercTotalRei As Double
        Dim locTotalDiasDireito As Double
        Dim locTotalFeriasDireito As Double
        Dim locTotDiasConcedidos, locTotDiasAbonoDireito, locRet, locRetAbono As Double
        Dim locCdTipoFerias As Short

        glbSQL = "Select * From PeriodoAquisicao"
        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " and SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
        glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
        ' On failure this rolls back and closes snpPeriodoConcessao, so the caller cannot keep
        ' using it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFerias) Then
            supRollback()
            snpPeriodoConcessao.Close()
            Exit Sub
        End If

        If Not snpFerias.EOF Then
            locCdTipoFerias = Val(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdTipoFerias"))
            'O abono será calculado somente sobre o total gozado de férias no ano anterior
            'ao qual deu direito
            '02/12/2003
            'Calcular os dias de ferias e abono de direito
            'para mostrar quantos dias de ferias seriam, e abono 

            locNrDiasFeriasDireito = VerificaDiasFeriasDireito(locCdTipoFerias, 0, 0, 0)
            ' Abono share of the full entitlement; for example, 10 abono days over 30 entitled
            ' days gives 33.33 percent.
            locPercAbonoDireito = (glbQtDiasAbono * 100) / locNrDiasFeriasDireito
            locTotalDiasDireito = locNrDiasFeriasDireito
            locPercTotalRei = locPercAbonoDireito


            'Se já teve faltas injustificadas para perder férias
            'precisa reprocessar


            If CBool(snpFerias("NrDiasAusencia").Value > 0) Then
                ' Unjustified absences shrink the entitlement, so the abono percentage is
                ' recomputed against the reduced day count.
                locTotalDiasDireito = VerificaDiasFeriasDireito(locCdTipoFerias, snpFerias("NrDiasAusencia").Value, 0, 0)
                locPercTotalRei = (glbQtDiasAbono * 100) / locTotalDiasDireito
            End If

            If CBool(snpFerias("NrDiasAfastamento").Value > 0) Then
                ' Days lost to leave are subtracted after any absence reduction.
                locTotalDiasDireito = locTotalDiasDireito - VerificaDiasPerdeAfastamento(locCdTipoFerias, CInt(snpFerias("NrDiasAfastamento").Value), 0, True)
            End If

            ' Abono days granted for absence and for leave are added back into the total used for
            ' the balances.
            locTotDiasAbonoDireito = locTotalDiasDireito + snpFerias("NrDiasAbonoAusencia").Value + snpFerias("NrDiasAbonoAfastamento").Value

            If locTotDiasAbonoDireito = locNrDiasFeriasDireito Then
                ' With no reductions the base percentage applies. Adding 0.009 lifts results such
                ' as 30 × 33.333 / 100 = 9.9999 to 10.0089.
                locTotalFeriasDireito = (CDbl(locNrDiasFeriasDireito) * locPercAbonoDireito) / 100 + 0.009
            Else
                locTotalFeriasDireito = (CDbl(locTotDiasAbonoDireito) * locPercTotalRei) / 100 + 0.009
            End If

            ' Fills the glc* totals of programmed and calculated vacation and abono days for this
            ' period.
            Call BuscaTotalDiasConcedidos(LoccdMatricula, mskSqContrato.Text, snpFerias("dtInicioPeriodo").Value)

            locTotDiasConcedidos = glcTotalDiasFeriasProg + glcTotalDiasAbonoProg + glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc

            ' Vacation balance is entitlement minus everything granted, floored at zero; for
            ' example, 30 minus 20 granted gives 10.
            locRet = locTotDiasAbonoDireito - locTotDiasConcedidos
            If locRet < 0 Then locRet = 0

            'Dias de Abono

            locTotDiasConcedidos = glcTotalDiasAbonoProg + glcTotalDiasAbonoCalc

            locRetAbono = locTotalFeriasDireito - locTotDiasConcedidos
            If locRetAbono < 0 Then locRetAbono = 0

            ' Numbers go through supConverteNumeroFormatoAmericano, and the date key is written as
            ' mm/dd/yyyy between # signs.
            Call supBeginTrans()

            glbSQL = "UPDATE PeriodoAquisicao SET "
            glbSQL = glbSQL & "  nrDiasFeriasDireito = " & supConverteNumeroFormatoAmericano(locNrDiasFeriasDireito)
            glbSQL = glbSQL & ", nrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(locTotalFeriasDireito)
            glbSQL = glbSQL & ", nrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)
            glbSQL = glbSQL & ", nrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)
            glbSQL = glbSQL & ", nrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)
            glbSQL = glbSQL & ", nrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)
            glbSQL = glbSQL & ", nrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(locRet)
            glbSQL = glbSQL & ", nrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(locRetAbono)

            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " cdMatricula = " & snpFerias("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpFerias("sqContrato").Value
            glbSQL = glbSQL & " and nrPeriodo = " & snpFerias("NrPeriodo").Value
            glbSQL = glbSQL & " and dtInicioPeriodo = #" & Format6(snpFerias("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

            ' The UPDATE runs through supCreateRecordset without a target recordset; a failure
            ' rolls back and closes both recordsets.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                snpFerias.Close()
                snpPeriodoConcessao.Close()
                Exit Sub
            End If

            supCommitTrans()
            snpFerias.Close()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when locTemAvisoPrevio is not 1. It sets the notice days, the start and end of
    ''' notice, the final service date and the indemnified months, then refreshes the double-payment
    ''' periods.
    ''' </summary>
    Private Sub AvisoPrevio()
        'calcular e mostrar datas de avisoprevio
        Dim locDiasAviso As Double

        If CBool(locTemAvisoPrevio <> 1) Then

            '_____________________________________________
            'identifica se é um boleterio - se for o aviso prévio € 0(Zero)
            If CBool(cmbTipoAvisoPrevio.ListIndex = 3) Then
                locnrDiasAvisoPrevio = 0
                mskNrDiasAvisoPrevio.Text = "0"
                OcxNrDiasAdicTrabalhados.Text = "0"
                LocDtAvisoPrevio = ""
                locdtFinalServico = mskDtDesligamento.FormattedText
                locMesesIndenizado = 0
                Me.lblDtAvisoPrevio.Caption = ""
                Me.mskNrDiasAvisoPrevio.Enabled = False
                Me.OcxNrDiasAdicTrabalhados.Enabled = False

            Else
                ' Only normal terminations unlock the notice and additional-day fields.
                If CBool(glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal) Then
                    '****
                    'SDS 1027
                    'libera dias trabalhados e determina os dias de aviso
                    'pela matricula e o contrato
                    Me.mskNrDiasAvisoPrevio.Enabled = True
                    Me.OcxNrDiasAdicTrabalhados.Enabled = True

                End If

                ' Days typed on screen take precedence; otherwise the default comes from
                ' TipoDesligamento in glbDatabase for the dismissal code.
                If Val(Me.mskNrDiasAvisoPrevio.Text) > 0 Then
                    locnrDiasAvisoPrevio = Me.mskNrDiasAvisoPrevio.Text
                    If Trim(OcxNrDiasAdicTrabalhados.Text) <> "" Then
                        'chamado 24517
                        LocDiasAdTrabalhados = OcxNrDiasAdicTrabalhados.Text
                    End If
                Else

                    glbSQL = "Select * from TipoDesligamento where CdDesligamento = " & Val(mskCdDesligamento.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoDesligamento) Then
                        Exit Sub
                    End If

                    If Not snpTipoDesligamento.EOF Then
                        locnrDiasAvisoPrevio = snpTipoDesligamento("NrDiasAvisoPrevio").Value
                        mskNrDiasAvisoPrevio.Text = locnrDiasAvisoPrevio
                    End If
                    snpTipoDesligamento.Close()

                End If
                ' A zero result warns the user and returns focus, but the routine carries on.
                If Val(Me.mskNrDiasAvisoPrevio.Text) = 0 Then
                    supSMsgBox("Tabela Instalação do Tipo de Desligamento com dias de Aviso Prévio zerado.", vbExclamation + vbOKOnly)
                    supVoltaCampo(Me.mskNrDiasAvisoPrevio)
                End If
                If Not (cmbTipoAvisoPrevio.ListIndex = 3) Then
                    ' Additional days are refilled only while the field still equals
                    ' GlfDiasAdicionais.
                    If GlfDiasAdicionais = Me.OcxNrDiasAdicTrabalhados.Text Then
                        Call subPreencheDiasAdicTrab()
                    End If
                End If

                ' Types 0 and 1 start notice on the dismissal date, which is also the end of
                ' service.
                If cmbTipoAvisoPrevio.ListIndex = 0 Or cmbTipoAvisoPrevio.ListIndex = 1 Then

                    LocDtAvisoPrevio = mskDtDesligamento.FormattedText
                    locdtFinalServico = LocDtAvisoPrevio

                    locMesesIndenizado = 0

                    'Calcular os meses proporcionais para receber no Aviso Prévio Indenizado

                    locDiasAviso = DateDiff6("d", LocDtAvisoPrevio, (DateAdd6("d", locnrDiasAvisoPrevio + LocDiasAdTrabalhados, LocDtAvisoPrevio)), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                    locMesesIndenizado = (locDiasAviso) / 30
                Else
                    If locnrDiasAvisoPrevio > 0 Then
                        ' Other types count notice backward so that the salary-balance date is its
                        ' last day; 30 days start 29 days earlier.
                        LocDtAvisoPrevio = DateAdd6("d", (locnrDiasAvisoPrevio - 1) * (-1), mskdtSaldoSalario.FormattedText)
                    End If
                    locdtFinalServico = mskdtSaldoSalario.FormattedText
                    locMesesIndenizado = 0

                End If
                If locnrDiasAvisoPrevio > 0 Then
                    ' The end shown is start + days − 1 + additional days; 30 days with none added
                    ' ends 29 days after the start.
                    Me.lblDtAvisoPrevio.Caption = LocDtAvisoPrevio & " a " & DateAdd6("d", locnrDiasAvisoPrevio - 1 + LocDiasAdTrabalhados, LocDtAvisoPrevio)
                End If
            End If

            ' Writes the final day count and months back to the screen before the double-payment
            ' check.
            Me.mskNrDiasAvisoPrevio.Text = locnrDiasAvisoPrevio
            Me.lblMesesIndenizado.Caption = locMesesIndenizado

            Call subIdentificaPeriodosPagtoemDobro()
        End If
    End Sub
    ''' <summary>
    ''' Computes months of service from admission to locdtFinalServico, then shows the period, the
    ''' months and the whole years.
    ''' </summary>
    Private Sub calculaMesesServico()
        'calcular o tempo de servico

        'SDS 3488 - Liberar o calculo de meses iguais possiveis erros em faltas injustificadas
        '02/12/2010
        locMesesIndenizado = 0
        glbSQL = ""

        locdtAux1 = LocDtAdmissao


        ' An empty final date stops the routine with a message, and focus moves to the dismissal
        ' field.
        If IsNull(locdtFinalServico) Or locdtFinalServico = "" Then
            supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
            supVoltaCampo(Me.mskDtDesligamento)
            Exit Sub
        End If

        locdtInicioServico = LocDtAdmissao

        'Implementação para verificação de mais meses completos de trabalho, por igualdade de dia, que o nrDiasTrabalhados apresenta
        'para maior flexibilidade dos dados (se o número de meses é sempre Int(valorDias/30) não se identifica a data final que
        'dá direito ao período trabalhado...
        'STS 1173 Montagem da data passando por mm/yyyy e colocado 01/ para buscar a data retroativa.
        'Com isso, caso o dia não exista, ele busca o dia menor retroativo Ex. 31/fev, 30/fev, 29/fev, 28/fev

        locMeses = CalculaMesesTrab(DateAdd6("d", -1, DateAdd6("m", 1, Format6("01" & "/" & Format6(locdtFinalServico, "mm/yyyy", 0, 0), Nothing, 0, 0))), locdtInicioServico, locdtFinalServico)

        lblPeriodoServico.Caption = LocDtAdmissao & " a " & locdtFinalServico
        lblMeses.Caption = locMeses
        ' Integer division gives whole years; for example, 150 months gives 12. Mid then keeps the
        ' first two digits when the value is above 9, otherwise one.
        LocNrAnosTrabalhados = locMeses \ 12
        If LocNrAnosTrabalhados > 9 Then
            LblAnosTrabalhados.Caption = Mid(LocNrAnosTrabalhados, 1, 2)
        Else
            LblAnosTrabalhados.Caption = Mid(LocNrAnosTrabalhados, 1, 1)
        End If

    End Sub

End Class
