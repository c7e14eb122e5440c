' Two batch updates run over the employees picked by a selection filter.
' AtualizaProgressaoFuncional loads settings from InstalacaoGeral into module fields and opens
' Progres.txt on file channel 1. It then walks the employees with a salary band sequence and calls
' TrataProgressaoFaixaCargo for each one that has no fixed-movement row for a set pay item on
' glbDtRef, and shows the file afterwards if it is not empty. AtualizaSaldosFerias walks every
' concession period, works out net holiday days, and writes the totals and balances back to
' PeriodoAquisicao and PeriodoConcessao. It lists periods with no net days, and can delete them.
' Both build their SQL in the shared glbSQL.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VB6File = VBLibrary.VB6FileMethods
Imports VBRUN = VBLibrary.VBRUN
Imports VBCONT = VBLibrary.ConstantesControl
Imports DAO = VBLibrary.DAORecordset
Imports ADO = VBLibrary.ADORecordset
Imports DAODef = VBLibrary.DAODefs
Imports VBControl = VBLibrary.VB6Control
Imports SUConst = SULibrary.SUConstantes
Imports GP.Comum
Imports SULibrary

Partial Module modGPATU

	''' <summary>
	''' Employee recordset walked by AtualizaProgressaoFuncional, kept at module level rather than
	''' as a local.
	''' </summary>
	Dim snpFuncionario As DAO
	
	''' <summary>
	''' Motive code read from InstalacaoGeral; 0 when the column is null or the table has no rows.
	''' </summary>
	Dim locMotivoEvolucaoFaixa As Short
	Dim locMotivoEvolucaoCargo As Short
	
	''' <summary>
	''' Read from the first InstalacaoGeral row; 0 when that table is empty.
	''' </summary>
	Dim LocnrNivelQuadroLotacao As Short

    ''' <summary>
    ''' Settings are loaded before the employee loop, so they hold the installation values while
    ''' TrataProgressaoFaixaCargo runs for each employee.
    ''' </summary>
    Public Sub AtualizaProgressaoFuncional(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim auxParam As Object

        ' Nothing runs unless the user answers Yes; the prompt warns that the rebuilt history can
        ' only be undone from a backup.
        If supFMsgBox("Para Retornar Situação dos Históricos somente com Backup, " & vbCr & "A Progressão de Faixas, será refeita à partir do Primeiro Histórico Salarial do Cargo, Confirma Atualização?", vbYesNo + vbQuestion, 0) = vbYes Then
            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Output mode truncates any Progres.txt left from an earlier run, so the report shows
            ' only this pass; channel 1 stays open until FileClose6 after the loop.
            VB6File.FileOpen6(1, RetornaDiretorioEmpresa() & "\Progres.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            glbSQL = "Select * from InstalacaoGeral"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                GoTo fim
            End If

            ' Only the first InstalacaoGeral row is used; with no rows, all three settings fall
            ' back to 0.
            If snpWork.EOF Then
                locMotivoEvolucaoFaixa = 0
                locMotivoEvolucaoCargo = 0
                LocnrNivelQuadroLotacao = 0
            Else
                locMotivoEvolucaoFaixa = If(IsNull(snpWork("cdMotivoEvolucaoFaixa").Value), 0, snpWork("cdMotivoEvolucaoFaixa").Value)
                locMotivoEvolucaoCargo = If(IsNull(snpWork("cdMotivoEvolucaoCargo").Value), 0, snpWork("cdMotivoEvolucaoCargo").Value)
                LocnrNivelQuadroLotacao = snpWork("nrNivelQuadroLotacao").Value
            End If

            snpWork.Close()

            ' Only employees with nrSequenciaFaixa above 0 are taken; funSQLSelecao appends the
            ' user's filter, and ordering by cdMatricula fixes the processing order.
            glbSQL = "SELECT * FROM Funcionario where nrSequenciaFaixa > 0"
            glbSQL += funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            glbSQL += " order by cdMatricula"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpFuncionario) Then
                Exit Sub
            End If

            Do While Not snpFuncionario.EOF

                ' The progress window is created again for each employee, with that employee's
                ' cdMatricula in its caption.
                Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Progressão Funcional " & snpFuncionario("cdMatricula").Value, "", "", "", False)

                ' Looks for a fixed-movement row for the pay item from funVerbaPersonalizada("P",
                ' 3, "V") whose validity covers glbDtRef; dates go in mm/dd/yyyy between # signs
                ' as Jet date literals.
                glbSQL = "SELECT * FROM  MovimentoFixo"
                glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & " and cdVerba = " & funVerbaPersonalizada("P", 3, "V")
                glbSQL = glbSQL & " AND (MovimentoFixo.dtInicioValidade <= #" & VB6.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " AND (MovimentoFixo.DtFinalValidade >= #" & VB6.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                    ' When the query cannot be created, the employee is skipped and the loop moves
                    ' on.
                    GoTo ProximoFuncionario
                End If
                ' Only employees with no such active row get their band and position progression
                ' processed.
                If snpWork.EOF Then
                    ' glbParametro passes through the Object local auxParam and is copied back
                    ' after the call; a true value afterwards ends the loop, leaving the later
                    ' employees untouched.
                    auxParam = glbParametro
                    TrataProgressaoFaixaCargo(auxParam)
                    glbParametro = auxParam
                    If glbParametro Then
                        Exit Do
                    End If
                End If
                snpWork.Close()

ProximoFuncionario:
                snpFuncionario.MoveNext()
            Loop

            ' Teardown runs after the loop: the progress window goes first, then the report
            ' channel is closed, then the cursor is restored.
            Call InstanciaProgressoDestroi()

            VB6File.FileClose6(1)
            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glbNomeArquivoDisco = RetornaDiretorioEmpresa() & "\Progres.txt"
            ' The report is shown only when something was written to Progres.txt.
            If FileLen(glbNomeArquivoDisco) > 0 Then
                Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
            End If
        End If
fim:
    End Sub

    ''' <summary>
    ''' Per-period results depend on the glcTotalDias* totals read just after the
    ''' BuscaTotalDiasConcedidos call for that period, so that call must come first in each pass.
    ''' </summary>
    Public Sub AtualizaSaldosFerias(ByVal dadosSelecaoFuncionario As Seleciona)

        Dim i As Double
        Dim novoDireito As Short
        Dim tempDias As Short
        Dim TotalDiasLiquidos As Double
        Dim LocTipoFerias As Short
        Dim snpTipoFerias As DAO
        Dim snpPeriodoAquisicao As DAO
        Dim snpPeriodoConcessao As DAO
        ' Flags use VB's -1/0 for True/False. locFlAviso is -1 until the first period with no net
        ' days shows the prompt; locDeleta keeps the answer for all later periods.
        Dim locDeleta As Short
        Dim locFlAviso As Short
        locDeleta = 0
        locFlAviso = -1

        glbSQL = "Select PeriodoConcessao.*,Funcionario.cdTipoFerias from PeriodoConcessao,Funcionario"
        glbSQL = glbSQL & " WHERE PeriodoConcessao.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpPeriodoConcessao) Then
            GoTo fim
        End If

        ' Per-row progress step: for example, 40 concession rows give 2.5 per row, so the bar
        ' reaches 100 on the last row.
        If snpPeriodoConcessao.RecordCount > 0 Then
            locTotal = 100 / snpPeriodoConcessao.RecordCount
        End If
        ConverteForms.frmPrincipal.panStatus.FloodPercent = 0
        LocSeq = 0
        ConverteForms.frmPrincipal.panStatus.Refresh()
        ConverteForms.frmPrincipal.panStatus.Visible = True

        Do While Not snpPeriodoConcessao.EOF

            LocSeq = LocSeq + locTotal
            ConverteForms.frmPrincipal.panStatus.FloodPercent = LocSeq
            Call BuscaTotalDiasConcedidos(snpPeriodoConcessao("cdMatricula").Value, snpPeriodoConcessao("Sqcontrato").Value, snpPeriodoConcessao("dtInicioPeriodo").Value)

            ' The acquisition period is matched on cdMatricula, sqContrato, NrPeriodo and
            ' dtInicioPeriodo taken from the concession row.
            glbSQL = "Select * From PeriodoAquisicao"
            glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
            glbSQL = glbSQL & "        and sqContrato = " & snpPeriodoConcessao("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "   and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
            glbSQL = glbSQL & "   and dtInicioPeriodo = #" & VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpPeriodoAquisicao) Then
                Call snpPeriodoConcessao.Close()
                Call supRollback()
                Exit Sub
            End If

            ' The holiday type on the acquisition period wins; when it is null or zero, the
            ' employee's cdTipoFerias from the join is used.
            If IsNullOrZero(snpPeriodoAquisicao("CdTipoFerias").Value) Then
                LocTipoFerias = snpPeriodoConcessao("CdTipoFerias").Value
            Else
                LocTipoFerias = snpPeriodoAquisicao("CdTipoFerias").Value
            End If

            glbSQL = "Select * from InstalacaoFerias "
            glbSQL = glbSQL & " where cdTipoFerias =" & LocTipoFerias

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpTipoFerias) Then
                GoTo fim
            End If

            glbSQL = "UPDATE PeriodoAquisicao SET "
            glbSQL = glbSQL & "NrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)
            glbSQL = glbSQL & ", NrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)
            glbSQL = glbSQL & ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)
            glbSQL = glbSQL & ", NrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)

            ' Net days = entitlement minus (absence loss minus absence allowance) minus (leave
            ' loss minus leave allowance). For example, 30 - (6 - 2) - (0 - 0) = 26.
            TotalDiasLiquidos = snpPeriodoAquisicao("NrDiasFeriasDireito").Value - (snpPeriodoAquisicao("nrDiasPerdeAusencia").Value - snpPeriodoAquisicao("NrDiasAbonoAusencia").Value) - (snpPeriodoAquisicao("nrDiasPerdeAfastamento").Value - snpPeriodoAquisicao("NrDiasAbonoAfastamento").Value)

            'Atualiza novoDireito Abono
            novoDireito = TotalDiasLiquidos * (snpTipoFerias("VlPercTercoFerias").Value / 100)
            ' novoDireito is a Short, so the product is rounded. For example, 26 days at 33.33
            ' percent gives 8.6658, which is stored as 9.
            glbSQL = glbSQL & ", NrDiasAbonoDireito = " & supConverteNumeroFormatoAmericano(novoDireito)

            'Atualiza Saldo Férias
            i = TotalDiasLiquidos - (glcTotalDiasFeriasProg + glcTotalDiasAbonoProg + glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
            ' Balance = net days minus all scheduled and calculated holiday and allowance days,
            ' floored at 0. For example, 26 - (10 + 0 + 5 + 0) = 11.
            If i < 0 Then
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(0)
            Else
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(i)
            End If

            ' The allowance balance uses the same percentage share, minus the scheduled and
            ' calculated allowance days, floored at 0; assigning it to the Short tempDias rounds
            ' it.
            tempDias = (TotalDiasLiquidos * (snpTipoFerias("VlPercTercoFerias").Value / 100)) - (glcTotalDiasAbonoProg + glcTotalDiasAbonoCalc)
            If tempDias < 0 Then
                glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(0)
            Else
                glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano(tempDias)
            End If

            ' The UPDATE is keyed on the acquisition row's own columns, which equal the values it
            ' was selected by.
            glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoAquisicao("cdMatricula").Value
            glbSQL = glbSQL & "        and SqContrato = " & snpPeriodoAquisicao("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "   and NrPeriodo = " & snpPeriodoAquisicao("NrPeriodo").Value
            glbSQL = glbSQL & "   and DtInicioPeriodo = #" & VB6.Format6(snpPeriodoAquisicao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

            ' On failure both recordsets are closed and supRollback is called before leaving.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                Call snpPeriodoAquisicao.Close()
                Call snpPeriodoConcessao.Close()
                Call supRollback()
                Exit Sub
            End If

            ' Periods with positive net days get their concession totals updated; all others are
            ' reported and may be deleted.
            If TotalDiasLiquidos > 0 Then

                glbSQL = "UPDATE PeriodoConcessao SET "
                ' Days granted in the period are the calculated holiday days plus the calculated
                ' allowance days.
                glbSQL = glbSQL & " NrDiasConcedidasPeriodo = " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)
                glbSQL = glbSQL & ", NrDiasFeriasConcedidas = " & supConverteNumeroFormatoAmericano(TotalDiasLiquidos)
                glbSQL = glbSQL & ", NrDiasAbonoConcedidas = " & supConverteNumeroFormatoAmericano(CShort(TotalDiasLiquidos * (snpTipoFerias("VlPercTercoFerias").Value / 100)))
                glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
                glbSQL = glbSQL & "        and sqContrato = " & snpPeriodoConcessao("Sqcontrato").Value & ")"
                glbSQL = glbSQL & "   and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                glbSQL = glbSQL & "   and DtInicioPeriodo = #" & VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and DtInicioConcessao = #" & VB6.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    Call snpPeriodoAquisicao.Close()
                    Call snpPeriodoConcessao.Close()
                    Call supRollback()
                    Exit Sub
                End If

            Else

                ' Only the first period with no net days shows the delete question and starts
                ' report 179 with its header. Clearing locFlAviso keeps both from happening again.
                If locFlAviso Then
                    If supFMsgBox("Exclui Períodos sem Direito? ", vbYesNo + vbQuestion, 0) = vbYes Then
                        locDeleta = -1
                    End If

                    If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Períodos de Férias Programados sem Direito@><@" & VB6.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matríc/seq/Data Início Período/Início Concessão/Dias Faltas/Dias Afastamento @>", Nothing) Then
                        GoTo fim
                    End If

                    locFlAviso = 0
                End If

                If locDeleta Then
                    ' The delete also matches DtInicioConcessao, so it removes only this
                    ' concession row of the acquisition period.
                    glbSQL = "Delete * from PeriodoConcessao "
                    glbSQL = glbSQL & " Where (cdMatricula = " & snpPeriodoConcessao("cdMatricula").Value
                    glbSQL = glbSQL & "        and sqContrato = " & snpPeriodoConcessao("Sqcontrato").Value & ")"
                    glbSQL = glbSQL & "   and NrPeriodo = " & snpPeriodoConcessao("NrPeriodo").Value
                    glbSQL = glbSQL & "   and DtInicioPeriodo = #" & VB6.Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and DtInicioConcessao = #" & VB6.Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                        Call snpPeriodoAquisicao.Close()
                        Call snpPeriodoConcessao.Close()
                        Call supRollback()
                        Exit Sub
                    End If
                End If

                ' The report line is printed for every period with no net days, whether or not it
                ' was deleted.
                Call supImprimeLinha(snpPeriodoConcessao("cdMatricula").Value & "/" & snpPeriodoConcessao("Sqcontrato").Value & " " & snpPeriodoConcessao("dtInicioPeriodo").Value & " " & snpPeriodoConcessao("dtInicioConcessao").Value & " " & snpPeriodoConcessao("nrDiasPerdeAusencia").Value & " " & snpPeriodoConcessao("NrDiasAfastamento").Value, "")

            End If

            ' The acquisition recordset is opened anew for each concession row, so it is closed
            ' here before moving on.
            snpPeriodoAquisicao.Close()
            snpPeriodoConcessao.MoveNext()

        Loop

        snpPeriodoConcessao.Close()
        ' The report is finalised once, after the loop has finished.
        Call supFinalizaRelatorio(Nothing)

fim:

    End Sub
End Module
