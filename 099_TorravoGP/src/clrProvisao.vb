' Rebuilds the monthly 13th-salary provision rows for a filtered set of employees, and
' recalculates holiday periods for employees who have no acquisition period covering the last day
' of the selected month. Both routines build a selection query from dadosSelecaoFuncionario. When
' the selection needs it, they first copy the employees into a timestamp-named work table, point
' the query at it, and drop it at the end. AtualizaProvisao13s loads formula codes, calculation
' constants and 13th-salary settings into class fields before its per-month loop, so those values
' are in place whenever GravaProvisao13s runs. Progress and cancellation go through pnlExecucao
' and glbRelatorioCancelado, and results pass between routines through shared globals such as
' glbSQL, glbSnapShot and sncFuncionario.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Statements
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUERROS
Imports SULibrary.modSUFILES
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUMENSAGENS
Imports SULibrary.modSUMODULO
Imports SULibrary.SUButton
Imports SULibrary.SUCheckBox
Imports SULibrary.SUCommand
Imports SULibrary.SUFrame
Imports SULibrary.SULabel
Imports SULibrary.SUMask
Imports SULibrary.SUPanel
Imports SULibrary.SURadio
Imports SULibrary.SUTextBox
Imports SULibrary.MSFlexGrid
Imports SULibrary.SUCombo
Imports VBLibrary.VB6Form
Imports SULibrary.SUProgressBar
Imports SULibrary.SUShape

Partial Public Class clrProvisao
    Inherits SULibrary.SUControlador

    'Variaveis
    Private snpFuncionario As DAORecordset 'Snapshot com cadastro de Funcionarios.

    Private locvl13sPago As Double
    Private locvl13sPagoMedia As Double

    Private LocVlFeriasPago As Double
    Private LocVlFeriasPagoMedia As Double

    Private LocnrDiasFeriasConcedidas As Double

    'Constantes
    Private LocConst1010 As Double
    ''' <summary>
    ''' Filled from ConstanteCalculo code 1011 in AtualizaProvisao13s. If that row is missing, the
    ''' field keeps whatever value it already held, which is 0 on a new instance; the same applies
    ''' to LocConst1010.
    ''' </summary>
    Private LocConst1011 As Double


    'Formulas
    Private LocFormula3019 As Short
    Private LocFormula1991 As Short
    Private LocFormula1992 As Short

    Private LocvlPercTercoFerias() As Double
    Private LocvlPercTercoMedia() As Double
    Private LocinPgtoMediaFerias() As String

    Private LoccdTipoMediaFerAber() As Short
    Private LoccdTipoMediaFerFech() As Short

    Private LocqtMesesAquisicao() As Double
    Private LocNR_DIASMESESTATUTARIO() As Short
    Private LocNR_DIASMESCELETISTA() As Short

    Private LocNrDiasFeriasDireitoInst() As Double

    ''' <summary>
    ''' Receives the CdFormula of Verba 3132 on every AtualizaProvisao13s run. As with
    ''' LocFormula1993, a missing Verba row leaves the earlier value in place.
    ''' </summary>
    Private LocFormula3132 As Short
    Private LocFormula1993 As Short

    'VARIÁVEIS PARA CALCULO DA MEDIA DE FERIAS----------------
    Private LocvlPagoINSS As Double '(Contribuição do INSS calculado em cima da media)
    Private locvlPagoFGTS As Double
    Private locInssEmpresaMesPago As Double
    '---------------------------------------------------------
    Private LocVl3159 As Double '(Cota de Parcela Impostos da Empresa)

    Private locINSSEmpresaProv As Double

    'PARA GRAVACAO DA PROVISAO 13S
    Private LoccdTipoMedia13s As Short
    ''' <summary>
    ''' While this is 0, AtualizaProvisao13s only selects employees whose bond type has In13Sal =
    ''' 'S'. Any other value selects employees whatever that flag says.
    ''' </summary>
    Private locExcluiProvisão As Short

    Dim locInssEmpresa As Double
    Dim locSatEmpresa As Double

    Dim locInssEmpCConvenio As Double
    Dim locInssEmpSConvenio As Double

    Dim locInssEmpresaSat As Double
    Dim locInssComConvenio As Double
    Dim locInssSemConvenio As Double

    Dim loccdInstalacaoFPASAux As Short
    Dim loccdInstalacaoFPAS As Short

    Dim LocCalculando As Boolean

    Dim locInConsMesFerias As Short

    Dim locSelecionaTodos As Short

    Dim glfinFL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA As Boolean
    Dim glfvlBaseFerias As Double

    ''' <summary>
    ''' Captions on this panel are only set when supAmbienteDesktop() is true, but
    ''' AtualizaPeriodosFerias refreshes it on every pass regardless.
    ''' </summary>
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
    Public WithEvents mskdtAte As SUControls.ISUMask
    ''' <summary>
    ''' Both masks are read as month/year text: the routines prefix "01/" to turn them into the
    ''' first day of a month.
    ''' </summary>
    Public WithEvents mskDtDe As SUControls.ISUMask

    ''' <summary>
    ''' Reloads setup and per-company parameters, selects employees, then calls GravaProvisao13s
    ''' once per month from mskDtDe to mskdtAte for each employee. Any setup query that fails ends
    ''' the routine early. Errors are caught and shown to the user rather than thrown.
    ''' </summary>
    Private Sub AtualizaProvisao13s()
        Dim locContador As Integer
        Dim loctbFuncionario As String
        Dim locdtCalculo As String
        Try
            ' Reset here so that a cancel left over from an earlier run does not stop this one at
            ' the first DoEvents6 check.
            glbRelatorioCancelado = False

            'obtem Instalação , pois pode haver alteração de fórmula (virada de ano)
            glbSQL = "SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao"
            ' Cross join of five setup tables into one row, so EOF means at least one of them is
            ' empty.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, snpInstalacaoGeral) Then

                If snpInstalacaoGeral.EOF Then
                    ' The message is printed to file number 1, and nothing is deleted or
                    ' recalculated.
                    VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object() {"Falta Instalação Geral (Empresa, Folha ou 13º Salário)"})
                    Exit Sub
                End If

                '*** MONTA WORK
                loctbFuncionario = "Funcionario"

                ' A work table is only needed when the selection ends in a month other than
                ' glbDtRef's month, or filters by secondment or function. Otherwise the live
                ' Funcionario table is queried directly.
                If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    ' The name comes from seconds since midnight as six digits; for example,
                    ' Timer6() = 3723.2 gives "Work003723".
                    loctbFuncionario = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
                    Call subTabWorkFuncionarioCriacao(loctbFuncionario, dadosSelecaoFuncionario, False, False, False)
                End If

                'SELECIONA FUNCIONARIO, DE ACORDO COM PARAMETROS
                glbSQL = "Select cdMatricula, sqContrato, dtAdmissao, dtRescisao, dtTransfDestino, inServicoDestino, dtTransfOrigem, inServicoOrigem, Funcionario.cdVinculoEmpregaticio, tpPagamento, tpFGTS, TpInss, pcSat, cdFilial, cdEscalaTrabalho,"
                glbSQL &= " (Select max(dtFim) from HistoricoCedencia"
                glbSQL &= " Where HistoricoCedencia.CdMatricula = Funcionario.CdMatricula"
                glbSQL &= " and HistoricoCedencia.sqContrato = Funcionario.sqContrato"
                glbSQL &= " and ((HistoricoCedencia.DtInicio Between  #" & VBLibrary.VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL &= "   or (HistoricoCedencia.DtFim Between  #" & VBLibrary.VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL &= "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <=  #" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL &= "   or (HistoricoCedencia.DtFim >=  #" & VBLibrary.VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#))) as dtFimCedencia "
                glbSQL &= " from Funcionario, VinculoEmpregaticio "
                glbSQL &= "   where VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
                If locExcluiProvisão = 0 Then glbSQL &= "   and In13Sal = 'S'"
                ' The shared selection filters are appended to the query written against
                ' Funcionario. When a work table is in use, subTabWorkFuncionarioSubstituicao
                ' rewrites the table references in the finished SQL.
                glbSQL &= modSELECAO.funSQLSelecao(loctbFuncionario, dadosSelecaoFuncionario)
                If loctbFuncionario <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(loctbFuncionario, glbSQL)
                End If

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, sncFuncionario) Then

                    If supAmbienteDesktop() Then pnlExecucao.Caption = " Excluindo... "

                    ' Each lookup below runs through glbSnapShot and closes it straight away,
                    ' because the next lookup reuses the same global recordset.
                    glbSQL = "Select * from Verba where cdVerba = 3132"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            LocFormula3132 = glbSnapShot.Fields("CdFormula").Value
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Sub
                    End If

                    glbSQL = "Select * from Verba where cdVerba = 1993"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            LocFormula1993 = glbSnapShot.Fields("CdFormula").Value
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Sub
                    End If

                    'Constantes de calculo
                    glbSQL = "Select * from ConstanteCalculo where CdConstante = 1010"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            LocConst1010 = glbSnapShot.Fields("VlConstante").Value
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Sub
                    End If

                    glbSQL = "Select * from ConstanteCalculo where CdConstante = 1011"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            LocConst1011 = glbSnapShot.Fields("VlConstante").Value
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Sub
                    End If

                    ' Reads the company's annual-average payment flag and 13th-salary average
                    ' type. If the table is empty, both keep their previous values.
                    glbSQL = "Select * from Instalacao13Salario"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma) Then
                        If Not glbSnapShot.EOF Then
                            LocInPagaMedia13s = glbSnapShot.Fields("InPagaMediaAnual").Value
                            LoccdTipoMedia13s = glbSnapShot.Fields("CdTipoMedia").Value
                        End If
                        glbSnapShot.Close()
                    Else
                        Exit Sub
                    End If

                    ' There is one pass per selected employee. All setup values are loaded before
                    ' this point and do not change inside the loop.
                    While Not sncFuncionario.EOF
                        locdtCalculo = ""

                        'exclui a provisao ja gravada quando o inicio da provisao e o mes inicial
                        If VBLibrary.VB6Methods.Format6(LocdtInicioProvisao, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6("01/" & mskDtDe.FormattedText, "mm/yyyy", 0, 0) Then
                            glbSQL = "Delete * from Periodo13SAquisicaoProvisao"
                            glbSQL &= " where cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
                            glbSQL &= "   and sqContrato = " & sncFuncionario.Fields("sqContrato").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimaryDynaset, glbPlataforma) Then Exit Sub
                        End If

                        locContador = locContador + 1
                        ' Yields to the UI so that a cancel action can set glbRelatorioCancelado.
                        ' Exiting the loop still closes the recordsets and drops the work table
                        ' below.
                        VBLibrary.VB6Methods.DoEvents6()
                        If glbRelatorioCancelado Then Exit While

                        If supAmbienteDesktop() Then pnlExecucao.Caption = " Processando... Matr. = " & sncFuncionario.Fields("cdMatricula").Value & "/" & sncFuncionario.Fields("sqContrato").Value & " Seq. " & locContador & " de " & sncFuncionario.RecordCount

                        'grava a provisao de cada mes do periodo
                        locdtCalculo = VBLibrary.VB6Methods.Format6("01/" & mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0)
                        ' The YYYYMM strings sort in date order, so a range from 11 of one year to
                        ' 02 of the next gives four calls. Each call gets the same date as both of
                        ' its date arguments.
                        While VBLibrary.VB6Methods.Format6(locdtCalculo, "YYYYMM", 0, 0) <= VBLibrary.VB6Methods.Format6("01/" & mskdtAte.FormattedText, "YYYYMM", 0, 0)
                            GravaProvisao13s(sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("sqContrato").Value, locdtCalculo, locdtCalculo, False)
                            ' DateAdd6 returns a date that is stored back into a String. Option
                            ' Strict Off allows this implicit conversion, and the next Format6
                            ' call parses it again.
                            locdtCalculo = VBLibrary.VB6VariantMethods.DateAdd6("M", 1, locdtCalculo)
                        End While

                        sncFuncionario.MoveNext()
                    End While

                    'FIM DO PROGRAMA
                    modComum.sncFuncionario.Close()
                    modComum.snpInstalacaoGeral.Close()

                    'neste ponto, se existir work, deve ser apagada
                    If loctbFuncionario <> "Funcionario" Then
                        ' The temporary employee table is dropped using option 128. The result is
                        ' ignored, so a failed drop does not stop the routine.
                        glbSQL = "Drop Table " & loctbFuncionario
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimaryDynaset, glbPlataforma) Then
                        End If
                    End If
                End If 'FIM DA VERIFICAÇÃO DA TABELA FUNCIONÁRIO
            End If '  FIM DO SELECT DE VERIFICAÇÃO DA TABELA DE INSTALAÇÃO GERAL
        Catch e As System.Exception
            ' The error text is translated before display, and 16 is the critical-icon message box
            ' style.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Finds employees with InFerias = 'S' who have no acquisition period covering the last day of
    ''' the dtAte month. It recalculates their periods with AtualizaPeriodoFerias, unless they
    ''' already have a fully used period whose concession ended before that month.
    ''' </summary>
    Public Sub AtualizaPeriodosFerias()

        ' RECALCULA PERIODOS DE FERIAS POR TER DATA FIM MENOR QUE A DATA REFERENCIA

        Dim snpVerificaCdPeriodoAquisicao As DAORecordset
        Dim locContador As Short
        Dim loctbFuncionario As String
        Dim locdtCalculo As String

        '** MONTAGEM DA WORK DE FUNCIONÁRIOS
        loctbFuncionario = "Funcionario"

        ' First day of the selection's final month; it is used to build the month-end date and as
        ' the cut-off date in the per-employee check.
        locdtCalculo = "01/" & VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) _
           Or dadosSelecaoFuncionario.inCedencia _
           Or dadosSelecaoFuncionario.inFuncao Then

            loctbFuncionario = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(loctbFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If


        'SELECIONA FUNCIONARIO, DE ACORDO COM PARAMETROS
        glbSQL = "SELECT Funcionario.*, dtNascimento FROM Funcionario, Pessoa "
        glbSQL &= "  where InFerias = 'S'"
        glbSQL &= "  AND Pessoa.cdPessoa = Funcionario.cdPessoa"

        glbSQL &= "  AND not exists(SELECT PeriodoAquisicao.cdMatricula from PeriodoAquisicao"
        glbSQL &= "                 WHERE PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula"
        glbSQL &= "                   AND PeriodoAquisicao.sqContrato = Funcionario.sqContrato"
        ' Adding one month and subtracting one day gives the last day of the month; for a 30-day
        ' month this lands on day 30.
        glbSQL &= "                   AND  #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, locdtCalculo)), "mm/dd/yyyy", 0, 0) & "# between PeriodoAquisicao.dtInicioPeriodo and PeriodoAquisicao.dtFimPeriodo)"

        glbSQL &= modSELECAO.funSQLSelecao(loctbFuncionario, dadosSelecaoFuncionario)
        If loctbFuncionario <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(loctbFuncionario, glbSQL)
        End If

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, sncFuncionario) Then

            ' These globals are set before any per-employee recalculation, so
            ' AtualizaPeriodoFerias runs as a monthly calculation (type 9) with no rescission or
            ' salary-balance dates.
            GlcTipoCalculo = 9 ' CÁLCULO MENSAL
            glcDtRescisao = ""
            glcDtSaldoSalario = ""
            glcRegistroResc = 0

            'obtem Instalação , pois pode haver alteração de fórmula (virada de ano)
            glbSQL = "SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, snpInstalacaoGeral) = False Then
                Exit Sub
            End If

            ' The 14th-salary setup is opened alongside the general setup. A failure of either
            ' ends the routine before any employee is processed.
            glbSQL = "SELECT * FROM Instalacao14Salario"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, snpInstalacao14s) = False Then
                Exit Sub
            End If


            While Not sncFuncionario.EOF

                locContador = locContador + 1

                If supAmbienteDesktop() Then pnlExecucao.Caption = " Atualizando Períodos de Férias (" & locContador & " de " & sncFuncionario.RecordCount & ")"
                Me.pnlExecucao.Refresh()
                VBLibrary.VB6Methods.DoEvents6()

                ' ANALISO SE EXISTE PERIODO DE AQUISIÇÃO PARA O PERIODO DE CONCESSAO
                glbSQL = "SELECT TOP 1 PeriodoAquisicao.* FROM PeriodoAquisicao, PeriodoConcessao"

                glbSQL &= " WHERE PeriodoAquisicao.cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
                glbSQL &= "   AND PeriodoAquisicao.sqContrato=" & sncFuncionario.Fields("sqContrato").Value
                glbSQL &= "   AND PeriodoConcessao.cdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
                glbSQL &= "   AND PeriodoConcessao.sqContrato=" & sncFuncionario.Fields("sqContrato").Value
                glbSQL &= "   AND PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
                glbSQL &= "   AND PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
                glbSQL &= "   AND PeriodoConcessao.dtFimConcessao < #" & VBLibrary.VB6Methods.Format6(locdtCalculo, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= "   AND dtFimPeriodo > #" & VBLibrary.VB6Methods.Format6(locdtCalculo, "mm/dd/yyyy", 0, 0) & "#"
                'despreza períodos iniciados com SALDO>0, onde há lançamento de tipo diferente de "A" se houver
                glbSQL &= "   AND nrDiasSaldoFeriasPeriodo = 0 and NrDiasFeriasDireito = (NrDiasFeriasCalculadas + NrDiasAbonoCalculadas)"

                ' A failed query skips straight to the next employee without the close below.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimarySnapshot, glbPlataforma, snpVerificaCdPeriodoAquisicao) Then GoTo Proximo
                If snpVerificaCdPeriodoAquisicao.EOF() Then
                    ' Recalculation runs only when no matching period was found. After it,
                    ' DeletaFiltroResultadoCod with code 40 clears the employee's stored filter
                    ' result.
                    Call AtualizaPeriodoFerias(sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("sqContrato").Value)
                    DeletaFiltroResultadoCod(sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("sqContrato").Value, 40)
                End If

                snpVerificaCdPeriodoAquisicao.Close()


Proximo:
                sncFuncionario.MoveNext()
            End While

            'neste ponto, se existir work, deve ser apagada
            If loctbFuncionario <> "Funcionario" Then
                glbSQL = "Drop Table " & loctbFuncionario
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbPrimaryDynaset, glbPlataforma) Then
                End If
            End If
            ' These closes happen only when the employee query succeeded, since the recordsets are
            ' opened inside that branch.
            sncFuncionario.Close()
            snpInstalacaoGeral.Close()
            snpInstalacao14s.Close()
        End If


    End Sub


End Class
