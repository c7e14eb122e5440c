' Finds active employment contracts for people who hold another active contract with the same
' admission date and location and no salary history before a fixed cutoff, and lets the user tick
' rows in a grid and terminate the ticked contracts. The search fills the ContratosDuplicados
' list, which the virtual grid reads through its Fetch event and which the checkbox toggles change
' in place. The cmdGerar button and the button bar's "Atualizar" action both ask for confirmation
' and then call ProcessaSelecionados. That method writes an update and a rescission history row
' for each ticked contract inside one transaction and clears the form on success.
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Methods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary

Public Class frmContratoDup
    ''' <summary>
    ''' Backing list for the grid and the ticks. It stays Nothing until the first search runs.
    ''' </summary>
    Private _ContratosDuplicados As List(Of contratosDuplicados)

    Private Property ContratosDuplicados As List(Of contratosDuplicados)
        Get
            Return _ContratosDuplicados
        End Get
        Set(ByVal value As List(Of contratosDuplicados))
            _ContratosDuplicados = value
        End Set
    End Property

    Private Sub cmdBusca_Click() Handles cmdBuscar.Click
        Dim Sql As String

        ' The DUP subquery keeps people with an active contract that has a sibling contract (same
        ' person, admission date and location, different matricula, also active, no salary history
        ' before the cutoff). The outer join then lists those people's active contracts that also
        ' lack such history. FichaMes02 and FichaMes03 show 'X' when the contract has a financial
        ' record for that verba in the given month.
        Sql = "
SELECT  
DUP.CdPessoa,
PES.nmPessoa,
FUN.cdMatricula,
FUN.SqContrato,
CASE WHEN EXISTS(SELECT TOP 1 1 FROM FICHAFINANCEIRA FIC WHERE FUN.cdMatricula = FIC.cdMatricula 
														   AND FUN.SqContrato = FIC.sqContrato 
														   AND FIC.cdVerba = 1013
														   AND YEAR(FIC.DTCOMPETENCIA) = 2022
														   AND MONTH(FIC.DTCOMPETENCIA) = 02) THEN
	'X'
ELSE 
	''
END AS FichaMes02,

CASE WHEN EXISTS(SELECT TOP 1 1 FROM FICHAFINANCEIRA FIC WHERE FUN.cdMatricula = FIC.cdMatricula 
														   AND FUN.SqContrato = FIC.sqContrato 
														   AND FIC.cdVerba = 1013
														   AND YEAR(FIC.DTCOMPETENCIA) = 2022
														   AND MONTH(FIC.DTCOMPETENCIA) = 03) THEN
	'X'
ELSE 
	''
END AS FichaMes03

FROM (
SELECT FUN.CdPessoa

FROM FUNCIONARIO FUN
WHERE FUN.dtRescisao IS NULL
  AND EXISTS (SELECT TOP 1 1 FROM FUNCIONARIO FU1 WHERE FU1.CdPessoa = FUN.CdPessoa
													AND FU1.DtAdmissao = FUN.DtAdmissao
													AND FU1.CdLocal = FUN.CdLocal
													AND FU1.cdMatricula <> FUN.cdMatricula
													and FU1.dtRescisao IS NULL
													AND NOT EXISTS(SELECT TOP 1 1 FROM HISTORICOSALARIAL HIS 
														WHERE HIS.CdMatricula = FU1.cdMatricula
														      AND HIS.SqContrato = FU1.SqContrato
														      AND HIS.DtHistorico < '2022-02-01') 
															)
 ) DUP
INNER JOIN FUNCIONARIO FUN ON FUN.CdPessoa = DUP.CdPessoa
INNER JOIN PESSOA      PES ON PES.CdPessoa = DUP.CdPessoa
WHERE FUN.dtRescisao IS NULL
  AND NOT EXISTS(SELECT TOP 1 1 FROM HISTORICOSALARIAL HIS 
								WHERE HIS.CdMatricula = FUN.cdMatricula
								  AND HIS.SqContrato = FUN.SqContrato
								  AND HIS.DtHistorico < '2022-02-01')

ORDER BY DUP.CdPessoa, fun.cdMatricula
"

        ' The rows are mapped to contratosDuplicados objects. Replacing the whole list drops any
        ' ticks from an earlier search.
        ContratosDuplicados = glbDatabaseEmpresaODBC.
            ConsultarSql(Sql).
            AsEnumerable(Of contratosDuplicados).
            ToList

        ' Passing True moves the grid cursor to the first row after a new search, whatever row was
        ' selected before.
        CarregaGrid(setarRowIndexPara1:=True)

    End Sub

    ''' <summary>
    ''' Empties the list in place and redraws, so the grid drops to zero rows. Before any search the
    ''' list is Nothing, and the Try hands that error to supTrataErro.
    ''' </summary>
    Private Sub LimpaForm()

        Try
            ContratosDuplicados.Clear()
            CarregaGrid()
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' The grid is virtual: setting Rows to the list count makes it pull each cell through
    ''' gridEventos_Fetch. Grid row 1 maps to list index 0.
    ''' </summary>
    Private Sub CarregaGrid(Optional setarRowIndexPara1 As Boolean = False)

        Dim rowIndex As Integer
        Dim totalCountGridBeforeClear As Integer

        rowIndex = gridEventos.RowIndex
        totalCountGridBeforeClear = gridEventos.Rows

        gridEventos.Rows = ContratosDuplicados.Count()

        If setarRowIndexPara1 = True Then
            rowIndex = 1
        Else
            ' A RowIndex of 0 means no row is selected. For example, a first search returning 5
            ' rows into an empty grid sets the cursor to row 1.
            If rowIndex = 0 And gridEventos.Rows > 0 Then
                rowIndex = 1
            End If
        End If
        gridEventos.RowIndex = rowIndex

    End Sub

    Public Sub gridEventos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridEventos.Fetch

        ' Requests for rows past the list leave Value unchanged, so stale grid rows render blank
        ' instead of indexing out of range.
        If ContratosDuplicados.Count = 0 OrElse Row > ContratosDuplicados.Count Then Exit Sub

        With ContratosDuplicados(Row - 1)
            Select Case Col
                Case 1
                    ' The Boolean becomes its string form, which the VList setup on column 1
                    ' matches against the False and True entries to choose a picture.
                    Value = .Checked
                Case 2
                    Value = .CdPessoa
                Case 3
                    Value = .NmPessoa
                Case 4
                    Value = .CdMatricula
                Case 5
                    Value = .SqContrato
                Case 6
                    Value = .FichaMes02
                Case 7
                    Value = .FichaMes03
            End Select
        End With

    End Sub

    ''' <summary>
    ''' Turns column 1 into a picture list in which entry 1 (False) shows the empty box and entry 2
    ''' (True) the ticked box. Editing is disabled, so ticks change only through ClickOnPoint.
    ''' </summary>
    Private Sub GerarCampoGridComCheckBox()

        gridEventos.VListColumn = 1
        gridEventos.VListStyle = 16
        gridEventos.VListDefault = 1
        gridEventos.VListData(1) = False
        gridEventos.VListData(2) = True
        gridEventos.VListPicture(1) = My.Resources.checkbox_0
        gridEventos.VListPicture(2) = My.Resources.checkbox_1
        gridEventos.Column(1).DataType = SUGridColumnDataType.sugcChar
        gridEventos.Column(1).Editable = False

    End Sub

    Private Sub frmContratoDup_Load() Handles Me.Load

        Try

            ' The hourglass is reset in Finally, so the cursor is restored even if a setup step
            ' throws.
            VB6Methods.Screen6.MousePointer = vbHourglass

            ajustaPropriedadesPadrao(Me)

            MaximizaForm(Me)

            GerarCampoGridComCheckBox()

        Finally

            VB6Methods.Screen6.MousePointer = vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Toggles the given contract or, when none is passed, the one under the grid cursor (RowIndex
    ''' minus 1). It does nothing when there is neither an argument nor a selected row. Refresh
    ''' redraws the grid so the checkbox picture follows the new Checked value.
    ''' </summary>
    Public Sub MarcarDesmarcarEvento(Optional contrato As contratosDuplicados = Nothing)
        If contrato Is Nothing AndAlso gridEventos.RowIndex <= 0 Then
            Exit Sub
        Else
            If contrato Is Nothing Then
                contrato = ContratosDuplicados(gridEventos.RowIndex - 1)
            End If
        End If

        contrato.Checked = Not contrato.Checked
        gridEventos.Refresh(0)
    End Sub

    Private Sub gridEventos_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles gridEventos.ClickOnPoint
        Try
            ' Row 0 is the header and has no list item.
            If Row = 0 Then Exit Sub

            'Se a coluna for 1, vou marcar ou desmarar o ponto.
            If Col = 1 Then
                ' The clicked row is passed explicitly, so the toggle does not depend on where the
                ' grid cursor is.
                MarcarDesmarcarEvento(ContratosDuplicados(Row - 1))
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        LimpaForm()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        ' Runs the same confirm, process and clear flow as cmdGerar_Click.
        If name = "Atualizar" Then

            'nao deve ser apresentada para o usuario a mensagem da tela de debug, apenas um sim/nao
            If supFMsgBox("Confirma o desligamento das matrículas selecionadas?", vbQuestion + vbYesNo) <> vbYes Then
                Exit Sub
            End If

            If ProcessaSelecionados() Then
                supMsgBox("Matrículas desligadas.", vbInformation)
                LimpaForm()
            Else
                supMsgBox("Houve erro nas gravações.", vbExclamation)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True when nothing is ticked, without opening a transaction. Otherwise it returns
    ''' True only if every ticked contract was written and committed.
    ''' </summary>
    Private Function ProcessaSelecionados() As Boolean

        Dim processadoComSucessoFlag As Boolean

        processadoComSucessoFlag = True

        Dim comecouTransacao As Boolean
        comecouTransacao = glbInTransacao

        Try

            VB6Methods.Screen6.MousePointer = vbHourglass

            Dim contratosSelecionados = ContratosDuplicados.
                Where(Function(c)
                          Return c.Checked
                      End Function).
                ToList

            If contratosSelecionados.Count > 0 Then

                supBeginTrans()

                For Each contrato As contratosDuplicados In contratosSelecionados
                    processadoComSucessoFlag = GravaDesligamento(contrato)
                    ' Stops at the first failed contract. The rollback below then undoes the
                    ' contracts already written, so the batch is all or nothing.
                    If processadoComSucessoFlag = False Then Exit For
                Next

                If processadoComSucessoFlag = True Then
                    supCommitTrans()
                Else
                    supRollback()
                End If
            End If

            Return processadoComSucessoFlag
        Catch ex As Exception
            ' An exception can occur before or after supBeginTrans, so the rollback runs only
            ' while a transaction is open.
            If glbInTransacao Then
                supRollback()
            End If

            supTrataErro(Err)
            Return False

        Finally

            VB6Methods.Screen6.MousePointer = vbDefault

        End Try

    End Function

    ''' <summary>
    ''' Sets the contract's rescission date and termination code, then inserts its rescission
    ''' history row. It returns False at the first statement that fails and leaves the rollback to
    ''' ProcessaSelecionados.
    ''' </summary>
    Private Function GravaDesligamento(contrato As contratosDuplicados)

        'gravar a data de rescisao e o codigo de desligamento do contrato a desligar
        If Not supCreateRecordset(String.Format("
			UPDATE FUNCIONARIO SET
				DTRESCISAO = '2022-02-28',
				CDDESLIGAMENTO = 1
			WHERE CDMATRICULA = {0}
			  AND SQCONTRATO = {1}
", contrato.CdMatricula,
   contrato.SqContrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If

        'gravar a DTRESCISAO no HistoricoRescisao
        If Not supCreateRecordset(String.Format("
		INSERT INTO HistoricoRescisao (
		CdMatricula, 
		sqContrato, 
		cdDesligamento, 
		dtRescisao, 
		dtTermoRescisao, 
		dtSaldoSalario, 
		dtEmissaoTermo, 
		TpAvisoPrevio, 
		dtAvisoPrevio, 
		NrDiasAvisoPrevio, 
		dtInicioServico, 
		dtFinalServico, 
		NrMesesServico, 
		NrMesesIndenizado, 
		InPagtoJuntoFolha, 
		InPagaDiaDesligamento, 
		inRecolheGRFP, 
		inFGTSAntGRFP, 
		DtPagtoRescisao, 
		InSaldoSalario, 
		InSaldoSalarioAnalitico, 
		inFeriasVencidas, 
		InFeriasProporcionais, 
		In13Salario, 
		cdTipoMediaAvisoPrevio, 
		pcFGTSMulta, 
		inColetivo, 
		In14Sal, 
		CdTipoContrato, 
		PerPensaoAlimenticiaTRCT, 
		PerPensaoAlimenticiaFGTS, 
		inSemPagtoFer13s,
		NrDiasAdicionaisAvisoPrevio,
		NR_DIASFERVENCSEMREMUNERACAO,
		NR_DIASFERPROPSEMREMUNERACAO,
		nrideRecPgto,
		nrProcTrab,
		dsObservacao,
		InPagarFeriasDobro,
		nrPeriodosVencidos,
		inRecolheuINSSEmpresa13) 
		VALUES (
		{0}, 
		{1}, 
		1,
		'2022-02-28',
		'2022-02-01',
		'2022-02-28',
		'2022-02-28',
		'S',
		Null,
		0,
		'2022-02-01',
		'2022-02-28',
		1,
		0,
		'N',
		'N',
		'N',
		'N',
		'2022-02-28',
		'S',
		'S',
		'N',
		'S',
		'N',
		0,
		0,
		'N',
		'N',
		0,
		0,
		0,
		0,
		0,
		0,
		0,
		0,
		'',
		'20220325 - Desligamento por duplicidade do registro de contrato',
		0,
		0,
		0
		)",
   contrato.CdMatricula,
   contrato.SqContrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Asks for a yes or no answer before writing. On failure the list and the ticks are kept, so
    ''' the user can retry.
    ''' </summary>
    Private Sub cmdGerar_Click() Handles cmdGerar.Click

        'nao deve ser apresentada para o usuario a mensagem da tela de debug, apenas um sim/nao
        If supFMsgBox("Confirma o desligamento das matrículas selecionadas?", vbQuestion + vbYesNo) <> vbYes Then
            Exit Sub
        End If

        If ProcessaSelecionados() Then
            supMsgBox("Matrículas desligadas.", vbInformation)
            LimpaForm()
        Else
            supMsgBox("Houve erro nas gravações.", vbExclamation)
        End If

    End Sub

End Class
