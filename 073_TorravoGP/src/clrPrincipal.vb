' Runs a set of one-off maintenance routines over the payroll and personnel database from a form
' of checkboxes. Executa checks the month range and describes the current employee selection.
' After the user confirms, it locks the form and runs each checked routine in a fixed order. The
' selection lives in dadosSelecaoFuncionario, which frmSeleciona fills through cmdSeleciona_Click,
' and most routines add funSQLSelecao's filter for it to their queries. The routines share the
' glbSQL text and the snpWork, snpWork1 and sncFuncionario recordsets, so each routine overwrites
' them before use. txtNMArquivoIntegracao_Leave is a separate path that decrypts a .scp file and
' runs the SQL commands it holds.
Option Strict Off
#Region "Imports"

Imports GPForms
Imports System
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
#End Region

Public Class clrPrincipal
    Inherits SULibrary.SUControlador


#Region "Definição de Variáveis"
    ''' <summary>
    ''' Employee selection criteria. frmSeleciona fills it, funSQLSelecao turns it into SQL, and
    ''' several routines read its dates and filter mode directly. One instance lasts as long as the
    ''' controller, so choices carry over from one Executa to the next.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Counter for Executa's retry loop over the verb reorganisation. txtNMArquivoIntegracao_Leave
    ''' declares a local with the same name, which hides this field there.
    ''' </summary>
    Private locContador As Short
	Dim locNomeArquivo As String = ""
	''' <summary>
	''' Directory part of the typed .scp path, up to and including the last backslash.
	''' txtNMArquivoIntegracao_Leave fills it and then checks that the directory exists.
	''' </summary>
	Dim locNmDiretorio As String = ""
	''' <summary>
	''' File-name part of the typed .scp path after the last backslash. When the path has no
	''' backslash it holds the whole text.
	''' </summary>
	Dim locNmArquivo As String = ""
	''' <summary>
	''' True from the moment Executa starts its routines until it finishes them. Form_QueryUnload
	''' reads it to refuse closing, and sbbButtonBar_Limpa and Form_Load reset it to False.
	''' </summary>
	Dim glfExecucao As Boolean
    Friend WithEvents panStatus As SUControls.SUSSPanel
    Friend WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask
    Public WithEvents Frame1 As SUControls.ISUFrame
    Public WithEvents Frame2 As SUControls.ISUFrame
    Public WithEvents Frame3 As SUControls.ISUFrame
    Public WithEvents Frame4 As SUControls.ISUFrame
    Public WithEvents Frame5 As SUControls.ISUFrame
    Public WithEvents chkNulo As SUControls.ISUCheckBox
    Public WithEvents cboTabelas As SUControls.ISUComboBox
    Public WithEvents chkEnter As SUControls.ISUCheckBox
    Public WithEvents chkHistoricoSalarial As SUControls.ISUCheckBox
    Public WithEvents chkPeriodosFeriasDuplo As SUControls.ISUCheckBox
    Public WithEvents chkPeriodosFerias As SUControls.ISUCheckBox
    Public WithEvents chkDiasAdquiridos As SUControls.ISUCheckBox
    Public WithEvents chkPeriodo13 As SUControls.ISUCheckBox
    Public WithEvents chk14Sal As SUControls.ISUCheckBox
    Public WithEvents chkReorganiza As SUControls.ISUCheckBox
    Public WithEvents chkHistoricoVinculo As SUControls.ISUCheckBox
    Public WithEvents chkFundoPrevidencia As SUControls.ISUCheckBox
    Public WithEvents chkVerba1198 As SUControls.ISUCheckBox
    Public WithEvents optHorasEscala As SUControls.ISUOptionButton
    Public WithEvents optValorLancado As SUControls.ISUOptionButton
    Public WithEvents chkVlRHoraFicha As SUControls.ISUCheckBox
    Public WithEvents chkAtualizaqtHorasIntegral As SUControls.ISUCheckBox
    Public WithEvents chkMovtoFalta As SUControls.ISUCheckBox
    Public WithEvents chkDirf As SUControls.ISUCheckBox
    Public WithEvents chkVerbaLoop As SUControls.ISUCheckBox
    Public WithEvents chkClone As SUControls.ISUCheckBox
    Public WithEvents optExcluiClone As SUControls.ISUOptionButton
    Public WithEvents optRetornaClone As SUControls.ISUOptionButton
    Public WithEvents optListaClone As SUControls.ISUOptionButton
    Public WithEvents chkAtualizaChaveClone As SUControls.ISUCheckBox
    Public WithEvents chkProgressaoFuncional As SUControls.ISUCheckBox
    Public WithEvents chkPeriodoFeriasExcedentes As SUControls.ISUCheckBox
    Public WithEvents chkDtCalculoRescisao As SUControls.ISUCheckBox
    Public WithEvents chkAbreviaNome As SUControls.ISUCheckBox
    Public WithEvents chkPerFeriasDuplos As SUControls.ISUCheckBox
    Public WithEvents chkExcluiMvtoVariavel As SUControls.ISUCheckBox
    Public WithEvents chkLiquido As SUControls.ISUCheckBox
    Public WithEvents chkRCdatainiciovalidade As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents checkDependentes As SUControls.ISUCheckBox
    Friend WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
#End Region

#Region "AcertaPeriodosFeriasDuplos"
    ''' <summary>
    ''' Finds acquisition periods that share matrícula, contract and start date under different
    ''' nrPeriodo, keeps one per group, deletes the rest and lists each group on report 179.
    ''' ResultadoProcesso -1 means delete and report; 0 means report only.
    ''' </summary>
    Public Sub AcertaPeriodosFeriasDuplos()
        Dim locTotalRegistros As Double
        Dim locProgresso As Double
        Dim locLinha As String
        Dim ResultadoProcesso As Short
        Const conCodigoRelatorio As Short = 179

        locLinha = ""
        ' Starts in delete mode. It drops to 0 only when the user refuses deletion but accepts the
        ' report-only run.
        ResultadoProcesso = -1

        ' The EXISTS sub-query with alias F1 keeps a row only if another row has the same
        ' matrícula, contract and start date but a different nrPeriodo. DISTINCT then gives one
        ' row per group: periods 3 and 4 both starting on the same day yield a single row.
        glbSQL = "select distinct PeriodoAquisicao.cdMatricula, PeriodoAquisicao.sqContrato,dtInicioPeriodo"
        glbSQL = glbSQL & " from PeriodoAquisicao,Funcionario"
        glbSQL = glbSQL & " where exists(Select * from PeriodoAquisicao as F1"
        glbSQL = glbSQL & " Where f1.CdMatricula = PeriodoAquisicao.CdMatricula"
        glbSQL = glbSQL & " and f1.sqContrato = PeriodoAquisicao.sqContrato"
        glbSQL = glbSQL & " and f1.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo"
        glbSQL = glbSQL & " and f1.nrPeriodo <> PeriodoAquisicao.nrPeriodo)"
        glbSQL = glbSQL & " and Funcionario.cdMatricula = PeriodoAquisicao.cdMatricula"
        glbSQL = glbSQL & " and Funcionario.sqContrato = PeriodoAquisicao.sqContrato"
        ' The selection filter is written against Funcionario, which is why the query joins
        ' Funcionario to PeriodoAquisicao on matrícula and contract.
        glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork) Then
			Exit Sub
		End If


		' Style 36 gives a yes/no question, as the vbNo/vbYes tests show. Answering No here offers
		' a report-only run; answering No to both closes snpWork and leaves with nothing changed.
		If supFMsgBox("Confirma Exclusão dos Períodos de Férias Duplos <<<Selecionados " & snpWork.RecordCount & " Registros>>>", 36, 0) = vbNo Then
			If supFMsgBox("Emite somente relatório", 36, 0) = vbYes Then
				ResultadoProcesso = 0
			Else
				snpWork.Close()
				Exit Sub
			End If
		End If

		' The header is a list of <@...@> fields: company name, title, reference month as mm/yyyy,
		' and the column caption. Nothing is processed unless the report starts.
		If supInicializaRelatorio(conCodigoRelatorio, "<@" & glbNomeEmpresa & "@><@" & "Períodos de Férias Duplos" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "Matríc/seq/Período/Data Início/Data Fim  @>", Nothing) Then
            ' The print line starts as 132 blanks so supMontaLinha can place text at fixed
            ' columns.
            locLinha = Space(132)

			If Not snpWork.EOF Then
				If supAmbienteDesktop Then
					panStatus.Visible = True
				End If
				' MoveLast then MoveFirst makes the DAO snapshot's RecordCount exact. The step is
				' the percentage each group adds to the bar: 40 groups give 2.5 per group.
				snpWork.MoveLast(0)
				snpWork.MoveFirst()
				locTotalRegistros = 100 / snpWork.RecordCount
			End If

			If supAmbienteDesktop Then
				panStatus.FloodPercent = 0
			End If
            locProgresso = 0
            If supAmbienteDesktop Then
                pnlAviso.Caption = "Excluindo Períodos de Férias"
            End If

            Do While Not snpWork.EOF

				locProgresso = locProgresso + locTotalRegistros

				If supAmbienteDesktop Then
					panStatus.FloodPercent = locProgresso
				End If
				' A cancel from the report stops the loop. Groups already handled keep their
				' deletions.
				If glbRelatorioCancelado Then Exit Do

                ' First looks in the group for a period that has a matching PeriodoConcessao row.
                ' Such a period is the one worth keeping.
                glbSQL = "Select * from PeriodoAquisicao"
                glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and exists(Select * from PeriodoConcessao"
                glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo) "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork1) Then Exit Sub
                If Not snpWork1.EOF Then
                    ' Deletion runs only in delete mode. The report line below is printed in both
                    ' modes.
                    If ResultadoProcesso = -1 Then
                        '*-- Exclui os períodos duplicados sem concessão
                        glbSQL = "Delete * from PeriodoAquisicao"
                        glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                        glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                        glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and nrPeriodo <> " & snpWork1!NrPeriodo.Value
                        glbSQL = glbSQL & " and not exists(Select * from PeriodoConcessao"
                        glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                        glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                        glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo) "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma, snpWork1) Then Exit Sub
                    End If

                    ' The "@@@@@@-@" mask puts a dash before the last character of the matrícula.
                    ' The line then shows contract, start date and end date, left-aligned in 80
                    ' columns.
                    supMontaLinha(locLinha, Format6(snpWork!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpWork!Sqcontrato.Value & "  " & snpWork1!dtInicioPeriodo.Value & "-" & snpWork1!dtFimPeriodo.Value, 80, "E", 1)
                    supImprimeLinha(locLinha, "")
                Else
                    ' No period in the group has a concession. The group is reopened without that
                    ' condition, and the first row returned decides which nrPeriodo survives.
                    snpWork1.Close()

                    glbSQL = "Select * from PeriodoAquisicao"
                    glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                    glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                    glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork1) Then Exit Sub
                    If Not snpWork1.EOF Then
                        If ResultadoProcesso = -1 Then
                            ' Removes every period in the group whose nrPeriodo differs from that
                            ' first row's.
                            glbSQL = "Delete * from PeriodoAquisicao"
                            glbSQL = glbSQL & " where cdMatricula =" & snpWork!cdMatricula.Value
                            glbSQL = glbSQL & " and sqContrato =" & snpWork!Sqcontrato.Value
                            glbSQL = glbSQL & " and dtInicioPeriodo =#" & Format6(snpWork!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " and nrPeriodo <> " & snpWork1!NrPeriodo.Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma, snpWork1) Then Exit Sub
                        End If
                        supMontaLinha(locLinha, Format6(snpWork!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & snpWork!Sqcontrato.Value & "  " & snpWork1!dtInicioPeriodo.Value & "-" & snpWork1!dtFimPeriodo.Value, 80, "E", 1)
                        supImprimeLinha(locLinha, "")
                    End If

                End If

                ' snpWork1 is closed on each pass before it is reopened for the next group.
                snpWork1.Close()
                snpWork.MoveNext()
            Loop


            snpWork.Close()
            ' Ends the report opened above. The routine never calls supFinalizaRelatorio when
            ' supInicializaRelatorio fails.
            supFinalizaRelatorio(Nothing)
        End If
    End Sub
#End Region

#Region "AtualizaNome"
    ''' <summary>
    ''' Rewrites Pessoa.nmFuncionario as an abbreviation of nmPessoa of at most 30 characters. It
    ''' works on the whole Pessoa table; the employee selection does not apply here.
    ''' </summary>
    Private Sub AtualizaNome()
        Dim snpTabela As DAORecordset
        Dim locNome As String

        locNome = ""

        glbSQL = "Select cdPessoa, nmPessoa, nmFuncionario from Pessoa order by nmPessoa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpTabela) Then Exit Sub

        Do While Not snpTabela.EOF
            ' Lets the window repaint while the full table is read, because this loop has no
            ' progress bar.
            DoEvents6()
            ' A row is updated only when the abbreviation differs from the stored name and is no
            ' longer than 30 characters. An abbreviation that is still too long leaves the row
            ' unchanged.
            locNome = AbreviaNomes(snpTabela!NmPessoa.Value, 30)
            If locNome <> snpTabela!nmFuncionario.Value Then
                If Len6(locNome) <= 30 Then
                    If supAmbienteDesktop Then
                        pnlAviso.Caption = locNome
                    End If
                    glbSQL = "Update Pessoa"
                    ' The value is quoted with double quotes, so supDuplicaAspas doubles any quote
                    ' inside the name.
                    glbSQL = glbSQL & " set nmFuncionario = """ & supDuplicaAspas(locNome) & """"
                    glbSQL = glbSQL & " where cdPessoa = " & snpTabela!cdPessoa.Value
                    ' The result is ignored, so a failed update does not stop the remaining
                    ' people.
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma)
                End If
            End If

            snpTabela.MoveNext()
        Loop

        snpTabela.Close()
    End Sub
#End Region

#Region "AtualizaPeriodosFerias"
    ''' <summary>
    ''' Interactive flow over three questions. Yes to the first deletes all acquisition and
    ''' concession periods of the selected employees, then offers to regenerate them. No to the
    ''' first offers a balance update, which ends the routine when chosen. If that is also declined,
    ''' only the regeneration question is asked.
    ''' </summary>
    Private Sub AtualizaPeriodosFerias()

        Dim locTotalRegistros As Double
        Dim locProgresso As Double

        ' Reloads the global reference date before any step runs.
        glbDtRef = LeDataReferencia()

        If supFMsgBox("Exclusão dos Períodos de Férias", 36, 0) = vbYes Then
            ' "cdMatricula > 0" gives the query a WHERE clause for the appended selection filter
            ' to extend.
            glbSQL = "Select cdMatricula,sqContrato from Funcionario Where cdMatricula > 0 "
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork) Then Exit Sub
            If Not snpWork.EOF Then
                If supAmbienteDesktop Then
                    panStatus.Visible = True
                End If
                snpWork.MoveLast(0)
                snpWork.MoveFirst()
                ' Percentage step per employee: 200 employees give 0.5 each.
                locTotalRegistros = 100 / snpWork.RecordCount
            End If

            If supAmbienteDesktop Then
                panStatus.FloodPercent = 0
            End If
            locProgresso = 0

            If supAmbienteDesktop Then
                pnlAviso.Caption = "Excluindo Periodos de Férias"
            End If
            Do While Not snpWork.EOF

                locProgresso = locProgresso + locTotalRegistros


                If supAmbienteDesktop Then
                    panStatus.FloodPercent = locProgresso
                End If

                ' Both period tables are cleared per employee. A failed delete ends the whole
                ' routine, and employees handled before it stay cleared.
                glbSQL = "Delete from PeriodoAquisicao"
                glbSQL = glbSQL & " WHERE PeriodoAquisicao.cdMatricula =" & snpWork!cdMatricula.Value
                glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato =" & snpWork!Sqcontrato.Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then Exit Sub

                glbSQL = "Delete from PeriodoConcessao"
                glbSQL = glbSQL & " WHERE PeriodoConcessao.cdMatricula =" & snpWork!cdMatricula.Value
                glbSQL = glbSQL & " AND PeriodoConcessao.sqContrato =" & snpWork!Sqcontrato.Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then Exit Sub

                snpWork.MoveNext()
            Loop

            snpWork.Close()
        Else
            If supFMsgBox("Atualização dos Saldos de Férias", 36, 0) = vbYes Then
                ' The balance update takes the same selection object, and the routine returns
                ' right after it without offering regeneration.
                AtualizaSaldosFerias(dadosSelecaoFuncionario)

                Exit Sub
            End If
        End If

        '*-- gera períodos de férias para funcionários sem período
        If supFMsgBox("Geração dos Períodos de Férias para Funcionários sem nenhum Período", 36, 0) = vbYes Then
            ' Picks employees who have no acquisition period for their contract, have InFerias 'S'
            ' and cdTipoFerias above zero, and have no termination date. After the delete branch
            ' this covers every selected active employee who meets those flags.
            glbSQL = "SELECT * from Funcionario "
            glbSQL = glbSQL & " Where cdMatricula not in (select cdMatricula from PeriodoAquisicao "
            glbSQL = glbSQL & " where PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula "
            glbSQL = glbSQL & " and PeriodoAquisicao.sqContrato = Funcionario.SqContrato)"
            glbSQL = glbSQL & " AND InFerias = 'S'"
            glbSQL = glbSQL & " AND cdTipoFerias > 0"
            glbSQL = glbSQL & " AND dtRescisao is null "
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

            If supAmbienteDesktop Then
                pnlAviso.Caption = "Atualizando Períodos de Férias"
                DoEvents6()
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, sncFuncionario) Then Exit Sub

            If Not sncFuncionario.EOF Then
                If supAmbienteDesktop Then
                    panStatus.Visible = True
                End If
                sncFuncionario.MoveLast(0)
                sncFuncionario.MoveFirst()
                locTotalRegistros = 100 / sncFuncionario.RecordCount
            End If

            If supAmbienteDesktop Then
                panStatus.FloodPercent = 0
            End If
            locProgresso = 0
            Do While Not sncFuncionario.EOF
                ' Called once per row, with no arguments, while sncFuncionario is positioned on
                ' that employee.
                GravaFerias_GPATU()

                locProgresso = locProgresso + locTotalRegistros

                If supAmbienteDesktop Then
                    panStatus.FloodPercent = locProgresso
                    DoEvents6()
                End If

                sncFuncionario.MoveNext()
            Loop

            sncFuncionario.Close()

        End If

    End Sub
#End Region

#Region "ExcluiMvtoVariavel"
    ''' <summary>
    ''' Deletes MovimentoVariavel rows with sqHabilitacao -1 whose competence falls in the
    ''' selection's date range. It runs only when the selection filters by matrícula ("M"); other
    ''' modes stop with a warning.
    ''' </summary>
    Public Sub ExcluiMvtoVariavel()
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
            supSMsgBox("Selecione opção <Matrícula> no Seleciona.", 48)
            Exit Sub
        End If

        '*-- Atualiza a tabela MovimentoVariavel
        If supFMsgBox("Confirma, exclusão do Movimento de Retificação", 36, 0) = vbYes Then
            glbSQL = "Select cdMatricula,sqContrato from Funcionario Where cdMatricula > 0 "
            glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, snpWork) Then Exit Sub

            Do While Not snpWork.EOF
                glbSQL = "Delete * from MovimentoVariavel"
                glbSQL = glbSQL & " where cdMatricula = " & snpWork!cdMatricula.Value
                glbSQL = glbSQL & "   and sqContrato =" & snpWork!Sqcontrato.Value
                ' BETWEEN is inclusive, so rows dated exactly dtDe or dtAte are deleted too. Dates
                ' go as mm/dd/yyyy between # marks.
                glbSQL = glbSQL & "   and dtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and sqHabilitacao = -1"
                ' A failed delete ends the loop at that employee; earlier employees stay deleted.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then Exit Sub

                snpWork.MoveNext()
            Loop

            snpWork.Close()
        End If
    End Sub
#End Region

#Region "Executa"
    ''' <summary>
    ''' Validates the month fields, describes the selection and asks for confirmation. It then locks
    ''' the form and runs each checked routine in the order written below, so routines later in the
    ''' list see the changes of earlier ones.
    ''' </summary>
    Private Sub Executa()

        '*-- Consiste data início
        If mskDtDe.Text <> "" Then
            ' The MM/YYYY text becomes the first of that month, formatted as yyyymm and compared
            ' with 175301, the lowest date SQL Server's datetime accepts. "12/1752" gives 175212
            ' and is rejected.
            If Format6("01/" & Format6(mskDtDe.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data De não pode ser menor que 01/1753 (" & Format6(mskDtDe.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            ' Second check on the year alone. Mid from position 4 skips "MM/", so "12/1752" gives
            ' "1752".
            If Mid(Format6(mskDtDe.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Data De não pode ser menor que 01/1753 (" & Format6(mskDtDe.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            If mskDtAte.Text <> "" Then
                ' Both dates are turned into fixed-width yyyy/mm/dd text, so comparing the strings
                ' orders them by date.
                If Format6("01/" & mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                    supSMsgBox("Data Até menor que Data De.", 48)
                    supVoltaCampo(mskDtAte)
                    Exit Sub
                End If
            End If
        End If

		'*-- Consiste data até
		If mskDtAte.Text <> "" Then
			' Até is checked on its own as well, so an Até typed without a De still goes through
			' the 1753 rule.
			If Format6("01/" & Format6(mskDtAte.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
				supSMsgBox("Data até não pode ser menor que 01/1753 (" & Format6(mskDtAte.Text, "00/0000", 0, 0) & ").", 48)
				supVoltaCampo(mskDtAte)
                Exit Sub
            End If
			If Mid(Format6(mskDtAte.Text, "00/0000", 0, 0), 4) < 1753 Then
				supSMsgBox("Data até não pode ser menor que 01/1753 (" & Format6(mskDtAte.Text, "00/0000", 0, 0) & ").", 48)
				supVoltaCampo(mskDtAte)
                Exit Sub
            End If
			If Format6("01/" & mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
				supSMsgBox("Data até menor que Data De.", 48)
				supVoltaCampo(mskDtAte)
				Exit Sub
			End If
		End If

        ' Builds the text shown in the confirmation: the filter mode name, then " + Vínculo", " +
        ' Cargo" or " + Grupo Cargo" for each selection list with entries. Mode "O" with a cargo
        ' chosen reads "Lotação + Cargo".
        glbParametro = ""

        Select Case dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            Case "T"
                glbParametro = "Todos"
            Case "O"
                glbParametro = "Lotação"
            Case "I"
                glbParametro = "Indicador Funcional"
            Case "M"
                glbParametro = "Matrícula"
        End Select

		glbParametro1 = ""

		If UBound6(dadosSelecaoFuncionario.SelecaoVinculo, 1) > 0 Then
			glbParametro1 = glbParametro1 & " + Vínculo"
		End If

		If UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
			glbParametro1 = glbParametro1 & " + Cargo"
		End If

		If UBound6(dadosSelecaoFuncionario.SelecaoCargoGrupo, 1) > 0 Then
			glbParametro1 = glbParametro1 & " + Grupo Cargo"
		End If

		' With no known mode, Mid from 4 drops the leading " + ". " + Vínculo + Cargo" becomes
		' "Vínculo + Cargo".
		If glbParametro = "" Then
			glbParametro1 = Mid(glbParametro1, 4)
		End If

		glbParametro = glbParametro & glbParametro1

		If supFMsgBox("Selecionado (" & glbParametro & ") Confirma? ", 36, 0) = vbYes Then
			DoEvents6()

			' Cursor, glfExecucao and the disabled frames are set before any routine runs. This
			' keeps the options fixed and the form open for the whole run.
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glfExecucao = True
			Frame1.Enabled = False
			Frame2.Enabled = False
			Frame3.Enabled = False
			Frame4.Enabled = False
			Frame5.Enabled = False

			If supAmbienteDesktop Then
				pnlAviso.Visible = True
				panStatus.Caption = "Atualizando Históricos"
                pnlAviso.Caption = "Aguarde... Atualização"
			End If

            If chkNulo.Value <> 0 Then
                ' cboTabelas holds the table chosen after chkNulo_Click filled the list.
                VerificaNulo(cboTabelas.Text)
            End If

			If supAmbienteDesktop Then
				pnlAviso.Caption = "Aguarde... Atualização"
			End If

            If chkEnter.Value <> 0 Then
                VerificaEnter()
            End If

			If chkPeriodosFeriasDuplo.Value <> 0 Then
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Atualização"
				End If
				AcertaPeriodosIguais(dadosSelecaoFuncionario)
			End If

			If chkPeriodosFerias.Value <> 0 Then
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Atualização"
				End If
				AtualizaPeriodosFerias()
			End If

			If chkDiasAdquiridos.Value <> 0 Then
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Atualização"
				End If
				AtualizaDiasAdquiridos(dadosSelecaoFuncionario)
			End If

            If chkPeriodo13.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                AtualizaPeriodos13Slr(dadosSelecaoFuncionario)
            End If

			If chk14Sal.Value <> 0 Then
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Atualização"
				End If
				AtualizaPeriodos14Slr(dadosSelecaoFuncionario)
			End If

			If chkReorganiza.Value <> 0 Then
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Atualização"
				End If
				' Opens the verb reorganisation form, then calls VERBAEMLOOP(True) up to ten times
				' and reopens the form after each False. The loop stops at the first True, so the
				' form opens at most eleven times.
				clrReorganizaVerba.AbreFormModal()
				For locContador = 1 To 10
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    If VERBAEMLOOP(True) Then Exit For
					clrReorganizaVerba.AbreFormModal()
				Next
			End If


			If chkVerba1198.Value <> 0 Then
				' Verb 1198 mode: 1 for scale hours, 2 for launched value, and 3 when neither
				' option is selected.
				If optHorasEscala.Value Then
					GeraVerba1198(1, dadosSelecaoFuncionario)
				ElseIf optValorLancado.Value Then
					GeraVerba1198(2, dadosSelecaoFuncionario)
				Else
					GeraVerba1198(3, dadosSelecaoFuncionario)
				End If
			End If

			If chkVlRHoraFicha.Value <> 0 Then
				AtualizaSlrHoraFichaFinanceira(dadosSelecaoFuncionario)
			End If

            If chkAtualizaqtHorasIntegral.Value <> 0 Then
                AtualizaQtHorasIntegralMedia(dadosSelecaoFuncionario)
            End If

            If chkMovtoFalta.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                GeraMovimentoFalta(dadosSelecaoFuncionario)
            End If

            If chkDirf.Value <> 0 Then
                subGeralDirf2000()
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If chkVerbaLoop.Value <> 0 Then
                ' The result of VERBAEMLOOP(False) does not change anything here.
                If VERBAEMLOOP(False) Then

                End If
            End If

            If chkClone.Value <> 0 Then
                ' Exclude runs SelecionaPessoa, return runs ImportaDuplicada, and anything else
                ' lists the duplicates. The three options are cleared afterwards while chkClone
                ' stays checked.
                If optExcluiClone.Value Then
                    SelecionaPessoa()
                ElseIf optRetornaClone.Value Then
                    ImportaDuplicada()
                Else
                    MostraPessoasDuplicadas(Form, dadosSelecaoFuncionario)
                End If

                optListaClone.Value = False
                optExcluiClone.Value = False
                optRetornaClone.Value = False
            End If

            If chkAtualizaChaveClone.Value <> 0 Then
                AtualizaChaveClone()
            End If

            If chkProgressaoFuncional.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                AtualizaProgressaoFuncional(dadosSelecaoFuncionario)
            End If

            If chkPeriodoFeriasExcedentes.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                ExcluiPeriodosFeriasExcedentes(dadosSelecaoFuncionario)
            End If

            If chkDtCalculoRescisao.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                AtualizaDataCalculoRescisao(dadosSelecaoFuncionario)
            End If

            If chkAbreviaNome.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde... Atualização"
                End If
                AtualizaNome()
            End If

            If chkPerFeriasDuplos.Value <> 0 Then
                AcertaPeriodosFeriasDuplos()
            End If


            If chkExcluiMvtoVariavel.Value <> 0 Then
                ExcluiMvtoVariavel()
            End If

            ' Unlike most options, this box and chkRCdatainiciovalidade are unchecked after their
            ' routine runs, so a repeated Executa does not run them again.
            If Me.chkLiquido.Value <> 0 Then
                GravaLiquido()
                Me.chkLiquido.Value = 0
            End If

            If chkRCdatainiciovalidade.Value <> 0 Then
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Aguarde..."
                End If
                ' The form is made visible before the contract-history update starts.
                Me.Form.Visible = True
                AtualizaDataInicioHistoricoRegContrato(dadosSelecaoFuncionario)
                chkRCdatainiciovalidade.Value = 0
                If supAmbienteDesktop Then
                    pnlAviso.Caption = "Término da atualização."
                    pnlAviso.Visible = False
                    DoEvents6()
                End If
            End If

			' Undoes the locking done before the routines: hides the panels, clears glfExecucao,
			' enables the frames and restores the cursor after the final message.
			If supAmbienteDesktop Then
				pnlAviso.Caption = "Fim da atualização."
				pnlAviso.Visible = False
				panStatus.Visible = False
			End If
			glfExecucao = False
			Frame1.Enabled = True
			Frame2.Enabled = True
			Frame3.Enabled = True
			Frame4.Enabled = True
			Frame5.Enabled = True
			supSMsgBox("Fim da atualização.", 64)
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End If

	End Sub
#End Region

#Region "AtualizaChaveClone"
	''' <summary>
	''' Recomputes Pessoa.cdClone for every person from birth date, trimmed and converted name, and
	''' mother's name. Only rows whose stored key differs are written; the first failed write stops
	''' the run with a message.
	''' </summary>
	Public Sub AtualizaChaveClone()
		Dim sntPessoa As DAORecordset
		Dim locChave As String

		locChave = ""

		If supFMsgBox("Atualizar chave da pessoa ? ", 36, 0) = vbNo Then
			Exit Sub
		End If

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		If supAmbienteDesktop Then
			pnlAviso.Caption = "Aguarde... Processando "
			pnlAviso.Refresh()
		End If

		glbSQL = "Select * from Pessoa"
		glbSQL = glbSQL & " order by nmPessoa"
		' Covers the whole Pessoa table, ordered by name, and ignores the employee selection.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, sntPessoa) Then Exit Sub

		Do While Not sntPessoa.EOF
			If supAmbienteDesktop Then
				pnlAviso.Caption = sntPessoa!NmPessoa.Value
				pnlAviso.Refresh()
			End If

			locChave = MontaChavePessoa(sntPessoa!dtNascimento.Value, Converte_Texto(Trim(sntPessoa!NmPessoa.Value)), Converte_Texto(Trim(sntPessoa!nmMae.Value)))

			' Comparing before updating limits writes to people whose key actually changed.
			If sntPessoa!cdClone.Value <> locChave Then
				glbSQL = "Update Pessoa set cdClone = """ & supDuplicaAspas(locChave) & """"
				glbSQL = glbSQL & "Where cdPessoa = " & sntPessoa!cdPessoa.Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then
                    supSMsgBox("Ocorreu um erro na atualização da chave única da pessoa " & sntPessoa!cdPessoa.Value & ". O processo de atualização será interrompido.", 64)
                    sntPessoa.Close()
                    Exit Sub
                End If
			End If

			sntPessoa.MoveNext()
		Loop

		sntPessoa.Close()

		If supAmbienteDesktop Then
			pnlAviso.Refresh()
		End If

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		DoEvents6()
	End Sub
#End Region

#Region "chkClone_Click"
	''' <summary>
	''' Keeps the clone option group consistent with its checkbox. Checking it selects the list
	''' option unless exclude or return is already chosen, and unchecking clears all three.
	''' </summary>
	Public Sub chkClone_Click()
		Try

            '-------------------------------------------------------------------------------------------
			If chkClone.Value <> 0 Then
				If optExcluiClone.Value = False And optRetornaClone.Value = False Then
					optListaClone.Value = True
				End If

			Else
				optListaClone.Value = False
				optExcluiClone.Value = False
				optRetornaClone.Value = False
			End If
			'-------------------------------------------------------------------------------------------

		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub
#End Region

#Region "chkNulo_Click"
    ''' <summary>
    ''' Shows the table combo only while null checking is on, and fills it through GeraListaTabelas
    ''' each time the box is checked.
    ''' </summary>
    Public Sub chkNulo_Click()
        Try

            '-------------------------------------------------------------------------------------------
            If chkNulo.Value <> 0 Then
                cboTabelas.Visible = True
                GeraListaTabelas(cboTabelas)
            Else
                cboTabelas.Visible = False
            End If
            '-------------------------------------------------------------------------------------------

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Form_QueryUnload"
    ''' <summary>
    ''' Setting Cancel to -1 refuses the unload while glfExecucao is True, so the form cannot close
    ''' in the middle of Executa.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            If glfExecucao Then
                Cancel = -1
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "sbbButtonBar_OutrosEventos"
    ''' <summary>
    ''' Routes toolbar button names to their handlers. Errors here are shown as a translated message
    ''' box rather than through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try


            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Executa"
                    Executa()
            End Select

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
#End Region

#Region "sbbButtonBar_Limpa"
    ''' <summary>
    ''' Unchecks the routine options and clears both month fields. It also re-enables the frames and
    ''' clears glfExecucao, the same state Executa restores at its end.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            chkHistoricoSalarial.Value = 0
            chkPeriodosFerias.Value = 0
            chkDiasAdquiridos.Value = 0
            chkPeriodo13.Value = 0
            chkReorganiza.Value = 0
            chkPeriodosFeriasDuplo.Value = 0
            chkProgressaoFuncional.Value = 0
            chkPeriodoFeriasExcedentes.Value = 0
            chkEnter.Value = 0
            chkDtCalculoRescisao.Value = 0
            chkVerba1198.Value = 0
            chkVlRHoraFicha.Value = 0
            chkMovtoFalta.Value = 0
            mskDtDe.Clear()
            mskDtAte.Clear()
            chkDirf.Value = 0
            chkVerbaLoop.Value = 0
            chkNulo.Value = 0
            chkHistoricoVinculo.Value = 0
            chkFundoPrevidencia.Value = 0
            chkClone.Value = 0
            checkDependentes.Value = 0
            checkDependentes.Value = 0
            chkAbreviaNome.Value = 0
            chkPerFeriasDuplos.Value = 0
            chkExcluiMvtoVariavel.Value = 0
            chkRCdatainiciovalidade.Value = 0
            glfExecucao = False
            Frame1.Enabled = True
            Frame2.Enabled = True
            Frame3.Enabled = True
            Frame4.Enabled = True
            Frame5.Enabled = True

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "cmdSeleciona_Click"
    Private Sub cmdSeleciona_Click()
        Try
            ' Sets the S/N display flags on the shared selection object before frmSeleciona opens
            ' with it. The choices made there then drive every routine's filter.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            frmSeleciona.Show(dadosSelecaoFuncionario)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Form_Load"
    Public Sub Form_Load()

        Try

            '*----------------------------------------------
            '* Rotina Obrigatória de inicialização do form
            '*----------------------------------------------
            ajustaPropriedadesPadrao(Form)
            '*----------------------------------------------

            checkDependentes.Value = 1
            ' Starts with no run in progress and checkDependentes checked. It then builds the
            ' calendar scale for the current reference date.
            glfExecucao = False
            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)
		Catch excecao As Exception
			supTrataErro(Err, Nothing)
		End Try

    End Sub
#End Region

#Region "GravaLiquido"
    ''' <summary>
    ''' Asks for a payroll month and adds missing Liquido rows (tpPensao 0) from FichaFinanceira
    ''' verb 1013 rows of that month. It then adds beneficiary rows for calculation types 9, 3 and
    ''' 5–7.
    ''' </summary>
    Public Sub GravaLiquido()

        Dim sntFicha As DAORecordset
        Dim LOC_CONTADOR As Integer

        Dim LOC_DATA As String
        LOC_DATA = Format6(glbDtRef, "mm/yyyy", 0, 0)

        ' Repeats the prompt until the text plus a leading "01/" forms a valid date. An empty
        ' answer or Cancel ends the routine, and an invalid entry reappears as the default.
        Do While True
            LOC_DATA = InputBox6("Informe o Mês/Ano de Referência da Folha " & Chr(13) & "no formato MM/AAAA", "Instalação", LOC_DATA, -1, -1)
            If LOC_DATA = "" Then
                Exit Sub
            Else
                If Not IsDate6("01/" & LOC_DATA) Then
                Else
                    Exit Do
                End If
            End If
        Loop

        DoEvents6()

        '*-- Pesquisa na tabela Ficha financeira apenas pelo 1013 (Salario) ser já foi gerado
        glbSQL = "select * from FichaFinanceira"
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6(LOC_DATA, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and cdVerba = 1013"
        ' The NOT EXISTS part skips any sheet row that already has a Liquido row with the same
        ' matrícula, contract, month, calculation type, habilitation and payment date with
        ' tpPensao 0 and inLiquido 0. Running the routine twice therefore adds nothing the second
        ' time.
        glbSQL = glbSQL & " and not exists(Select cdmatricula from liquido"
        glbSQL = glbSQL & " where liquido.cdmatricula = FichaFinanceira.cdmatricula"
        glbSQL = glbSQL & " and Liquido.sqContrato =FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpPensao = 0"
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(LOC_DATA, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Liquido.tpCalculo = FichaFinanceira.tpCalculo"
        glbSQL = glbSQL & " and Liquido.sqHabilitacao = FichaFinanceira.sqHabilitacao"
        glbSQL = glbSQL & " and Liquido.dtPagamento = FichaFinanceira.dtPagamento"
        glbSQL = glbSQL & " and inLiquido = 0)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, sntFicha) Then Exit Sub

        ' All inserts of this pass share one transaction. One failure rolls them all back and ends
        ' the routine before the beneficiary passes.
        supBeginTrans()

        Do While Not sntFicha.EOF

            LOC_CONTADOR = LOC_CONTADOR + 1

            ' Progress shows "n de total" using the snapshot's RecordCount.
            InstanciaProgressoCria("Aguarde Execução...", 0, False, LOC_CONTADOR & " de " & sntFicha.RecordCount, "", "", "", False)
            DoEvents6()

            glbSQL = " INSERT INTO Liquido"
            glbSQL = glbSQL & " (cdMatricula, "
            glbSQL = glbSQL & " sqContrato, "
            glbSQL = glbSQL & " tpPensao, "
            glbSQL = glbSQL & " cdBeneficiario, "
            glbSQL = glbSQL & " dtCompetencia, "
            glbSQL = glbSQL & " tpCalculo, "
            glbSQL = glbSQL & " sqHabilitacao, "
            glbSQL = glbSQL & " dtPagamento, "
            glbSQL = glbSQL & " inLiquido, "
            glbSQL = glbSQL & " cdCriterio, "
            glbSQL = glbSQL & " vlParcela, "
            glbSQL = glbSQL & " inPago)"
            glbSQL = glbSQL & " VALUES (" & sntFicha!cdMatricula.Value
            glbSQL = glbSQL & ", " & sntFicha!Sqcontrato.Value
            ' Fixed values for a holder's own net pay: tpPensao 0, beneficiary 0, inLiquido 0,
            ' criterion 0. inPago "N" closes the list.
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", #" & Format6(sntFicha!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & sntFicha!tpCalculo.Value
            glbSQL = glbSQL & ", " & sntFicha!sqHabilitacao.Value
            glbSQL = glbSQL & ", #" & Format6(sntFicha!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            ' The parcel is the sheet's VlMensal, passed through supConverteNumeroFormatoAmericano
            ' before it goes into the SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sntFicha!VlMensal.Value)
            glbSQL = glbSQL & ", ""N"")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then
                supRollback()
                sntFicha.Close()
                Exit Sub
            End If

            sntFicha.MoveNext()
        Loop

        supCommitTrans()

        sntFicha.Close()

        ' Each beneficiary pass runs in its own transaction after the main one is committed. The
        ' order 9, 3, 6 only affects which rows appear first.
        GravaLiquidobeneficiarios(9, LOC_DATA)
        GravaLiquidobeneficiarios(3, LOC_DATA)
        GravaLiquidobeneficiarios(6, LOC_DATA)

        InstanciaProgressoDestroi()

    End Sub
#End Region

#Region " GravaLiquidobeneficiarios"

    ''' <summary>
    ''' Inserts Liquido rows with tpPensao 1 for beneficiaries of the given month. POpcao 9 pairs
    ''' tpCalculo 9 with Beneficiario.cdVerba, 3 pairs it with cdVerbaFerias, and 6 pairs tpCalculo
    ''' 5, 6 or 7 with cdVerba13Slr.
    ''' </summary>
    Public Sub GravaLiquidobeneficiarios(ByVal POpcao As Object, ByVal PData As Object)

        Dim sntFicha As DAORecordset
        Dim snpLabel As Short

        glbSQL = " SELECT FichaFinanceira.*, cdBeneficiario FROM FichaFinanceira, Beneficiario"
        glbSQL = glbSQL & " Where Beneficiario.CdMatricula = FichaFinanceira.CdMatricula"
        glbSQL = glbSQL & " And  Beneficiario.sqContrato = FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " And dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        ' Any other POpcao adds neither a calculation type nor a verb match, so every sheet row of
        ' the month joins with every beneficiary of the same contract.
        If POpcao = 9 Then
            glbSQL = glbSQL & " And tpCalculo = 9"
            glbSQL = glbSQL & " And FichaFinanceira.cdVerba = Beneficiario.cdVerba"
        ElseIf POpcao = 3 Then
            glbSQL = glbSQL & " And tpCalculo = 3"
            glbSQL = glbSQL & " And FichaFinanceira.cdVerba = Beneficiario.cdVerbaFerias"
        ElseIf POpcao = 6 Then
            glbSQL = glbSQL & " And tpCalculo in(5,6,7)"
            glbSQL = glbSQL & " And FichaFinanceira.cdVerba = Beneficiario.cdVerba13Slr"
        End If

        ' Duplicate check as in GravaLiquido, but also on cdBeneficiario. A person with two
        ' beneficiaries gets one row each.
        glbSQL = glbSQL & " and not exists(Select cdmatricula from liquido"
        glbSQL = glbSQL & " where liquido.cdmatricula = FichaFinanceira.cdmatricula"
        glbSQL = glbSQL & " and Liquido.sqContrato =FichaFinanceira.sqContrato"
        glbSQL = glbSQL & " and tpPensao = 1"
        glbSQL = glbSQL & " and Liquido.cdBeneficiario = beneficiario.cdbeneficiario"
        glbSQL = glbSQL & " and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Liquido.tpCalculo = FichaFinanceira.tpCalculo"
        glbSQL = glbSQL & " and Liquido.sqHabilitacao = FichaFinanceira.sqHabilitacao"
        glbSQL = glbSQL & " and Liquido.dtPagamento = FichaFinanceira.dtPagamento"
        glbSQL = glbSQL & " and inLiquido = 0)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoSnapshot, glbPlataforma, sntFicha) Then Exit Sub

        ' One transaction per call. A failed insert rolls back this call's rows only, because
        ' earlier calls have already committed.
        supBeginTrans()

        Do While Not sntFicha.EOF

            ' snpLabel only counts rows for the progress text.
            snpLabel += 1

            InstanciaProgressoCria("Aguarde Execução...", 0, False, snpLabel & " de " & sntFicha.RecordCount, "", "", "", False)
            DoEvents6()

            glbSQL = " INSERT INTO Liquido"
            glbSQL = glbSQL & " (cdMatricula, "
            glbSQL = glbSQL & " sqContrato, "
            glbSQL = glbSQL & " tpPensao, "
            glbSQL = glbSQL & " cdBeneficiario, "
            glbSQL = glbSQL & " dtCompetencia, "
            glbSQL = glbSQL & " tpCalculo, "
            glbSQL = glbSQL & " sqHabilitacao, "
            glbSQL = glbSQL & " dtPagamento, "
            glbSQL = glbSQL & " inLiquido, "
            glbSQL = glbSQL & " cdCriterio, "
            glbSQL = glbSQL & " vlParcela, "
            glbSQL = glbSQL & " inPago)"
            glbSQL = glbSQL & " VALUES (" & sntFicha!cdMatricula.Value
            glbSQL = glbSQL & ", " & sntFicha!Sqcontrato.Value
            glbSQL = glbSQL & ", 1"
            glbSQL = glbSQL & ", " & sntFicha!cdBeneficiario.Value
            glbSQL = glbSQL & ", #" & Format6(sntFicha!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & sntFicha!tpCalculo.Value
            glbSQL = glbSQL & ", " & sntFicha!sqHabilitacao.Value
            glbSQL = glbSQL & ", #" & Format6(sntFicha!DtPagamento.Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(sntFicha!VlMensal.Value)
            glbSQL = glbSQL & ", ""N"")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then
                supRollback()
                sntFicha.Close()
                Exit Sub
            End If

            sntFicha.MoveNext()
        Loop

        supCommitTrans()

        sntFicha.Close()

    End Sub
#End Region

#Region "MskDtAte_Leave"
    ''' <summary>
    ''' Runs on leaving the Até field and applies the same 1753 and order checks as Executa. An
    ''' empty field is accepted, and a failed check sends focus back to Até.
    ''' </summary>
    Public Sub MskDtAte_Leave()
        Try

            If Not supValidaCampo(mskDtAte) Then Exit Sub

            If mskDtAte.Text = "" Then Exit Sub

            If Format6("01/" & Format6(mskDtAte.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data até não pode ser menor que 01/1753 (" & Format6(mskDtAte.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If
            If Mid(Format6(mskDtAte.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Data até não pode ser menor que 01/1753 (" & Format6(mskDtAte.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtAte)
                Exit Sub
            End If
            If Format6("01/" & mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data Até menor que Data De.", 48)
                supVoltaCampo(mskDtAte)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "mskDtDe_Leave"
    ''' <summary>
    ''' Mirror of MskDtAte_Leave for De. The order check needs both fields filled, and when it fails
    ''' focus goes to Até rather than De.
    ''' </summary>
    Public Sub mskDtDe_Leave()
        Try

            If Not supValidaCampo(mskDtDe) Then Exit Sub

            If mskDtDe.Text = "" Then Exit Sub

            '*-- Consiste data início
            If Format6("01/" & Format6(mskDtDe.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175301 Then
                supSMsgBox("Data De não pode ser menor que 01/1753 (" & Format6(mskDtDe.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            If Mid(Format6(mskDtDe.Text, "00/0000", 0, 0), 4) < 1753 Then
                supSMsgBox("Data De não pode ser menor que 01/1753 (" & Format6(mskDtDe.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If
            If mskDtAte.Text = "" Then Exit Sub

            If Format6("01/" & mskDtAte.FormattedText, "yyyy/mm/dd", 0, 0) < Format6("01/" & mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data Até menor que Data De.", 48)
                supVoltaCampo(mskDtAte)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Seleciona_Arquivo"
    ''' <summary>
    ''' Shows the file dialog and returns -1 on success. It returns 0 on cancel, dialog error, empty
    ''' name, or a missing file for actions other than 2.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short

        Seleciona_Arquivo = -1

        Do While True
            ' With CancelError True, cancelling raises an error. Resume Next turns that into the
            ' Err.Number test below.
            On Error Resume Next
            cmd.CancelError = True
            cmd.Flags = pFlags

            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction

            If Err.Number <> 0 Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If
            ' The loop repeats until the chosen path contains "scp" anywhere, compared as text, so
            ' upper or lower case both pass.
            If InStr(1, cmd.FileName, "scp", CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de .scp", vbOKOnly + vbInformation)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        ' Action 2 skips the existence check; other actions need Dir6 to find the file.
        If pAction <> 2 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
            End If
        End If

    End Function
#End Region

#Region "txtNMArquivoIntegracao_ButtonClick"
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        If supAmbienteDesktop() Then
            Dim locFlags As Integer
            Dim locTitle As String
            Dim locFilterIndex As Short
            Dim locFilter As String

            Try

                DoEvents6()

                locFlags = 2048
                locTitle = "Nome do Arquivo"
                locFilterIndex = 1
                locFilter = "Arquivo (*.scp) "

                ' The function returns -1 or 0 as Short, and Not flips the bits: Not -1 is 0
                ' (False) and Not 0 is -1 (True). Success therefore lands in the Else branch.
                If Not Seleciona_Arquivo(locFlags, "scp", "*.scp", locTitle, locFilterIndex, locFilter, CShort(2)) Then
                    txtNMArquivoIntegracao.Clear()
                Else
                    txtNMArquivoIntegracao.Text = cmd.FileName
                    ' After filling the path, a Tab keystroke moves focus on from the field.
                    modRotinas.SendKeys("{TAB}", False)
                End If
                supVoltaCampo(txtNMArquivoIntegracao)

            Catch excecao As Exception
                supTrataErro(Err, Nothing)
            End Try
        End If
    End Sub
#End Region

#Region "txtNMArquivoIntegracao_KeyPress"
    ''' <summary>
    ''' Allows Back (8), Tab (9), digits, ':' (58), upper-case letters, '\' (92) and lower-case
    ''' letters, and drops everything else. Keys.Delete is 46, the code of '.', which is how the dot
    ''' passes; spaces, hyphens and underscores are rejected.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short)
        Try

            Select Case KeyAscii
                Case System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Delete
                Case System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9, 58
                Case System.Windows.Forms.Keys.A To System.Windows.Forms.Keys.Z, 92
                Case 97 To 122

                Case Else
                    KeyAscii = 0
            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "txtNMArquivoIntegracao_Leave"
    ''' <summary>
    ''' On leaving the field, checks the .scp path, asks for confirmation, decrypts the file's two
    ''' lines and runs each SQL command they hold.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()

        Dim locTamanho As Short
        Dim locComandos() As String
        Dim locContador As Short
        Dim locConverte As String

        locConverte = ""

        If Trim(txtNMArquivoIntegracao.Text) = "" Then
            Exit Sub
        End If

        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub

        ' Needs ".scp" somewhere in the text, compared as text, not just at the end.
        If InStr(1, txtNMArquivoIntegracao.Text, ".scp", CompareMethod.Text) <= 0 Then
            supSMsgBox("Extensão do arquivo difere de .scp.", 48)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        '*-- Separa o diretório do nome do arquivo
        locNmDiretorio = ""
        locNmArquivo = ""
        ' Scans from the end. InStr from position n finds the first backslash at or after n, so
        ' the first hit is the last backslash. For "C:\dados\x.scp" it hits at 9, giving directory
        ' "C:\dados\" and file "x.scp".
        For locTamanho = Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(locTamanho, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(locTamanho, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, Len6(locNmDiretorio) + 1, Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next locTamanho
        If locNmArquivo = "" Then
            locNmArquivo = txtNMArquivoIntegracao.Text
        End If
        ' Rejects names that begin with a dot.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbInformation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        '*-- Verifica se o diretório existe
        On Error Resume Next
        ' Resume Next stays on through the directory check, so an error from Dir6 does not reach
        ' the handler below.
        If Dir6(locNmDiretorio, FileAttribute.Normal) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbExclamation)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        If txtNMArquivoIntegracao.Text <> "" Then
            If supFMsgBox("Confirma Execução do Script de SQL?", 36, 0) = vbYes Then
                On Error GoTo Controle_Erro

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The file must have at least two lines. The first, decrypted, picks the database,
                ' and the second, decrypted, holds the commands.
                FileOpen6(1, txtNMArquivoIntegracao.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                glbSQL = FileLineInput6(1)
                locConverte = supDescriptografaXOR(glbSQL, "XOR_KEY_PLACEHOLDER")

                glbSQL = FileLineInput6(1)

                FileClose6(1)

                glbSQL = supDescriptografaXOR(glbSQL, "XOR_KEY_PLACEHOLDER")

                '*-- Executa os comandos de SQL
                locComandos = Split6(glbSQL, "@", -1, CompareMethod.Binary)
                For locContador = 0 To UBound6(locComandos, 1)
                    ' A flag of "0" runs the commands against the company database; any other
                    ' value uses glbDatabase. A failed command is skipped and the rest still run.
                    If locConverte = "0" Then
                        If Not supCreateRecordset(locComandos(locContador), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoInconsistente, glbPlataforma) Then
                        End If
                    Else
                        If Not supCreateRecordset(locComandos(locContador), 0, glbDatabase, glbDataBaseODBC, TipoInconsistente, glbPlataforma) Then
                        End If

                    End If
                Next

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub

' supVerificaErro decides what happens. 1 retries the failing statement with Resume, 2 returns
' focus to the field, and anything else leaves.
Controle_Erro:
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                    Case Else
                        Exit Sub
                End Select
                supVoltaCampo(txtNMArquivoIntegracao)
            End If
        End If

    End Sub
#End Region

#Region "New"
    ''' <summary>
    ''' Hands the form to SUControlador, the base class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
#End Region


    ''' <summary>
    ''' "Verifica Campo Digitado com Enter": in the company database's user tables, a text column
    ''' (char, varchar, nchar, nvarchar) whose value holds an Enter typed into it (carriage return or
    ''' line feed) gets each of them replaced by a space, as VerificaNulo goes over the same tables
    ''' for NULLs. A column whose update fails is left as it was.
    ''' </summary>
    Private Sub VerificaEnter()
        Dim snpTabelas As DAORecordset = Nothing
        Dim snpCampos As DAORecordset = Nothing
        Dim locTabela As String
        Dim locCampo As String

        VB6Methods.DoEvents6()
        ' Lists user tables (type 'U') by name, leaving out dtproperties.
        glbSQL = "Select name from sysObjects where type = 'U' AND name <> 'dtproperties' order by name"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpTabelas) Then Exit Sub
        Do While Not snpTabelas.EOF
            locTabela = snpTabelas("name").Value
            If supAmbienteDesktop Then panStatus.Caption = locTabela
            ' The table name goes in as a ? parameter. The xtype list keeps only the text column
            ' types. A table whose column query fails is skipped.
            If supConsultaSQLParametros("select syscolumns.name from syscolumns, sysobjects where sysobjects.type = 'U' and sysobjects.name = ?" &
                                        " and sysobjects.id = syscolumns.id and syscolumns.xtype in (167, 175, 231, 239) order by syscolumns.colid",
                                        glbDatabaseEmpresaODBC, snpCampos, locTabela) Then
                Do While Not snpCampos.EOF
                    ' Names are wrapped in brackets with any "]" doubled, so names with spaces or
                    ' brackets still form valid SQL.
                    locCampo = "[" & Replace(snpCampos("name").Value, "]", "]]") & "]"
                    glbSQL = "Update [" & Replace(locTabela, "]", "]]") & "]"
                    glbSQL = glbSQL & " set " & locCampo & " = Replace(Replace(" & locCampo & ", Char(13), ' '), Char(10), ' ')"
                    ' The WHERE clause limits the update to rows that hold CR or LF. Each of them
                    ' becomes a space, so "A" CR LF "B" becomes "A  B" with two spaces.
                    glbSQL = glbSQL & " where " & locCampo & " like '%' + Char(13) + '%' or " & locCampo & " like '%' + Char(10) + '%'"
                    ' Runs as an action query. A failure just moves on to the next column.
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ActionQuery, glbPlataforma) Then
                    End If
                    snpCampos.MoveNext()
                Loop
                snpCampos.Close()
            End If
            snpTabelas.MoveNext()
        Loop
        snpTabelas.Close()
    End Sub

End Class
