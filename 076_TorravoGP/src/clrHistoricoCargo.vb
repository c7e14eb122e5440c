' Keeps an employee's HistoricoCargo history on a form with two virtual grids that pull every cell
' through their Fetch handlers. Picking an employee, through the query button or the selector
' control, leads to LeFuncionario and then ReabreArquivo. ReabreArquivo merges system rows from
' HistoricoCargo with rows kept in HistoricoCargoInfMan into glfMovimento, then
' CarregaHistoricoCargoFuncaoLOG fills arrayCargoLOG for the log tab. Edits pass through
' CellValidate, which writes accepted values back into glfMovimento. The row status 'S', 'M' or
' 'I' decides which columns HabilitaColunas unlocks. Lookups work by filling shared glb* globals
' before each supConsultaTabela call, and delete removes only the HistoricoCargoInfMan rows.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports SULibrary

Public Class clrHistoricoCargo
    Inherits SUControlador
	''' <summary>
	''' Set to -1 in Form_Load so that Form_Paint runs its first-time setup once and then clears it.
	''' </summary>
	Private glfPrimeiraVez As Short

    ''' <summary>
    ''' Rows of the history grid. Index 0 is never shown, grid row N reads element N, and UBound
    ''' always equals the grid's Rows count. campo1 holds the date, campo2 the status, campo3/4
    ''' cargo and description, campo5/6 level, campo7/8 function, campo9/10 motive, campo11
    ''' validity, and campo12/13 the harmful agent.
    ''' </summary>
    Private glfMovimento() As typQualquer
    ''' <summary>
    ''' Resized alongside glfMovimento in ReabreArquivo to the same record count.
    ''' </summary>
    Private ArrayAnterior() As typQualquer
    ''' <summary>
    ''' Current cargo read from Funcionario by LeFuncionario. It is reset to 0 before each read, so
    ''' it stays 0 when no matching employee row exists.
    ''' </summary>
    Private glfCdCargo As Short
    Private glfnrNivelCargo As Short
    Private glfCdFuncaoCargo As String = ""
    Private glfMsg As String = ""
    ''' <summary>
    ''' Loop counter shared at class level by ReabreArquivo and excluilinha. CellValidate and
    ''' funValidaDatasGrid declare their own local with the same name, which hides this one.
    ''' </summary>
    Private glfContador As Short

    ''' <summary>
    ''' One log-grid row with every value kept as text. Columns 1 to 19 of trgMovimentoLOG read
    ''' these fields in the order listed in trgMovimentoLOG_Fetch, not in declaration order.
    ''' </summary>
    Friend Structure typCargoLOG
        Dim cdUsuario As String
        Dim nmCompletoUsuario As String
        Dim dtLog As String
        Dim inOrigemLog As String

        Dim dtAte As String
        Dim inStatus As String
        Dim cdCargo As String
        Dim dsCargo As String

        Dim nrNivelCargo As String
        Dim dsNivelCargo As String
        Dim cdFuncaoCargo As String
        Dim dsFuncaoCargo As String
        Dim CdMotivo As String

        Dim dsMotivo As String
        Dim dtValidade As String
        Dim cdAgenteNocivo As String
        Dim dsAgenteNocivo As String

        Dim DtHistorico As String
        Dim dtGravacao As String
    End Structure
    ''' <summary>
    ''' Log rows with index 0 left empty, the same layout as glfMovimento.
    ''' </summary>
    Private arrayCargoLOG() As typCargoLOG

    ''' <summary>
    ''' Set by CellWillChange when the user leaves the status column backwards on an 'M' row that
    ''' has no date. The next column-3 validation then blanks the cargo fields instead of looking
    ''' them up, and clears this flag.
    ''' </summary>
    Private glfVoltaCelulaSemPreencher As Boolean

    Private Declare Function GetSystemMetrics Lib "User" (ByVal nIndex As Short) As Short

#Region " UserControls "
#Region " UserControl: SelecaoFuncionario "
        ''' <summary>
        ''' Employee selector bound to the name, matricula and contrato boxes. Its
        ''' AposSelecaoCompleta event is the entry point that loads the grids.
        ''' </summary>
        Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
#End Region

#End Region

#Region " Eventos de Controles "

#Region " Botões "
''' <summary>
''' Opens a generic lookup that lists only employees who already have at least one HistoricoCargo
''' row. The EXISTS subquery matches on both matricula and contrato.
''' </summary>
Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            ' Disabled while the lookup runs and re-enabled afterwards, so the handler cannot be
            ' started again in the middle.
            CmdBotaoConsultaEspecifica.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Platform 1 passes the company database by name. Any other platform passes the ODBC
            ' connect string, and the unused member of each pair is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Historico Cargo"
            glbNomeTabela = "HistoricoCargo"
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            ' The order of names here fixes the order of supRetiraRetorno calls below: matricula
            ' comes off first, then contrato, and what stays in glbItemSelect is cdPessoa.
            glbRetorno = "cdmatricula sqContrato cdPessoa"
            glbSQL = "SELECT DISTINCT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, Pessoa.cdPessoa " & vbCrLf & _
                     "                        FROM Pessoa, Funcionario" & vbCrLf & _
                     "                       WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" & vbCrLf & _
                     "                         AND EXISTS (" & vbCrLf & _
                     "                                       SELECT HistoricoCargo.cdMatricula FROM HistoricoCargo " & vbCrLf & _
                     "                                        WHERE (" & vbCrLf & _
                     "                                                 Funcionario.cdMatricula    = HistoricoCargo.cdMatricula" & vbCrLf & _
                     "                                                 AND Funcionario.sqContrato = HistoricoCargo.sqContrato" & vbCrLf & _
                     "                                              )" & vbCrLf & _
                     "                                    )"

            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecifica.Enabled = True
            ' An empty glbItemSelect means the lookup was closed without a choice, so nothing is
            ' loaded.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = supRetiraRetorno()
                glbCdPessoa = CDbl(glbItemSelect)

                SelecaoFuncionario.CarregarFuncionario(CInt(glbCdPessoa), glbCdMatricula, glbSqContrato)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every HistoricoCargoInfMan row of the current matricula and contrato. Rows in
    ''' HistoricoCargo, which make up the 'S' lines, are left alone. The order is: ask for
    ''' confirmation, check the "Exclui" permission, run the delete, log, then commit.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        If supConfirmaExclusao() Then
            Try
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                ' The inner handler rolls back and rethrows, so any failure after supBeginTrans
                ' leaves no partial delete and still reaches the outer supTrataErro.
                Try
                    supBeginTrans()

                    ' Matricula goes through Val so it enters the SQL as a number. A failed delete
                    ' rolls back and exits without logging or clearing the form.
                    If Not supCreateRecordset(String.Format("DELETE * " & vbCrLf & _
                                                            "                             FROM HistoricoCargoInfMan " & vbCrLf & _
                                                            "                            WHERE CdMatricula = {0} " & vbCrLf & _
                                                            "                              AND SqContrato  = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ExecuteERS, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "EXCHistoricoCargoInfMan - Matrícula: " & SelecaoFuncionario.Matricula & "; Contrato: " & SelecaoFuncionario.Contrato)
                    supCommitTrans()
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try

                ' The form is cleared only after a successful commit, so the user must pick the
                ' employee again to see the remaining rows.
                supLimpaForm(Form)

            Catch ex As Exception
                supTrataErro(Err, Nothing)
            Finally
                ' Runs on every path, including after an error, so the pointer never stays as an
                ' hourglass.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Toolbar "Limpa" action. It resets the selection fields and empties both grids through
    ''' Limpa_form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Limpa_form()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region
#Region " Form "
    ''' <summary>
    ''' Builds the employee selector, widens the form on desktop, turns on help buttons for grid
    ''' columns 2, 4, 6 and 8, and starts with an empty grid.
    ''' </summary>
    Public Sub Form_Load()
        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' -1 is True in VB, which makes the first Form_Paint run Limpa_form and select the
            ' first tab.
            glfPrimeiraVez = -1

            If supAmbienteDesktop() Then
                Form.Width = mdiPrincipal.Width - 300
            End If
            ReDim glfMovimento(0)
            trgMovimento.Column(2).HelpButton = True
            trgMovimento.Column(4).HelpButton = True
            trgMovimento.Column(6).HelpButton = True
            trgMovimento.Column(8).HelpButton = True

			ajustaPropriedadesPadrao(Form)

            ' Leaves glfMovimento with one blank row, so the grid opens with a single editable
            ' line.
            Limpa_Grid()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbCdAtivo = 0

            glfVoltaCelulaSemPreencher = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resets both grids: the history grid gets one blank row through IncluiNovaLinha, and the log
    ''' grid gets zero rows.
    ''' </summary>
    Private Sub Limpa_Grid()
        Try

            ' Back to the empty placeholder at index 0. IncluiNovaLinha then grows it to UBound 1
            ' and sets Rows to 1.
            ReDim glfMovimento(0)
            trgMovimento.Rows = 0
            IncluiNovaLinha()

            ReDim arrayCargoLOG(0)
            trgMovimentoLOG.Rows = 0
            trgMovimentoLOG.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
''' <summary>
''' Runs its body only on the first paint, because glfPrimeiraVez is cleared before the work starts.
''' </summary>
Public Sub Form_Paint()
		Try
			If glfPrimeiraVez = -1 Then
				glfPrimeiraVez = False

				Limpa_form()

				TrocaTab(SSTab1, 0)
			End If

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Errors are ignored here so that closing the form is never blocked by a failing Finalize on
    ''' the selector.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        SelecaoFuncionario.Finalize()
    End Sub
#End Region


#Region " trgMovimento "
    ''' <summary>
    ''' Decides per cell whether the status column may be edited. It locks column 2 when the cell
    ''' shows "S" or is empty, or when the stored status of an in-range row is "S". Then it
    ''' reapplies HabilitaColunas for that row's stored status.
    ''' </summary>
    Public Sub trgMovimento_CellAttributes(ByVal Row As Integer, ByVal col As Short)
        Try
            If trgMovimento.RowIndex = 0 Then
                Exit Sub
            End If

            If col = 2 Then
                If trgMovimento.ColumnText(2) = "S" Or trgMovimento.ColumnText(2) = "" Then
                    trgMovimento.Column(2).Editable = False
                ElseIf VB6ArrayMethods.UBound6(glfMovimento, 1) > 0 And VB6ArrayMethods.UBound6(glfMovimento, 1) >= Row Then
                    If glfMovimento(Row).campo2 = "S" Then
                        trgMovimento.Column(2).Editable = False
                    Else
                        trgMovimento.Column(2).Editable = True
                    End If
                Else
                    trgMovimento.Column(2).Editable = True
                End If
            End If

            ' Rows past the array bound are skipped, so HabilitaColunas never reads outside
            ' glfMovimento.
            If Row <= VB6ArrayMethods.UBound6(glfMovimento, 1) Then
                HabilitaColunas(glfMovimento(Row).campo2)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the glfVoltaCelulaSemPreencher flag; it never cancels the move.
    ''' </summary>
    Public Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)
        Try
            If trgMovimento.RowIndex = 0 Then
                Exit Sub
            End If

            ' All four conditions must hold: leaving column 2, not moving forward, the row is 'M',
            ' and Val of the date text is 0 (blank gives 0). Because AndAlso is used,
            ' glfMovimento(lin) is read only after the first two tests pass.
            If col = 2 AndAlso Not Proxima AndAlso glfMovimento(lin).campo2 = "M" AndAlso Val(trgMovimento.ColumnText(1)) = 0 Then
                glfVoltaCelulaSemPreencher = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies each log-grid cell from arrayCargoLOG. Grid columns 1 to 19 map to fields in a
    ''' fixed order: log date, history date, status, cargo, level, function, motive, validity,
    ''' agent, then the recording date and user data.
    ''' </summary>
    Public Sub trgMovimentoLOG_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimentoLOG.Fetch
        Try
            ' Negative row indexes are ignored. Columns outside 1 to 19 fall through the Select
            ' and leave Value untouched.
            If Row < 0 Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    Value = arrayCargoLOG(Row).dtLog
                Case 2
                    Value = arrayCargoLOG(Row).dtAte
                Case 3
                    Value = arrayCargoLOG(Row).inStatus
                Case 4
                    Value = arrayCargoLOG(Row).cdCargo
                Case 5
                    Value = arrayCargoLOG(Row).dsCargo
                Case 6
                    Value = arrayCargoLOG(Row).nrNivelCargo
                Case 7
                    Value = arrayCargoLOG(Row).dsNivelCargo
                Case 8
                    Value = arrayCargoLOG(Row).cdFuncaoCargo
                Case 9
                    Value = arrayCargoLOG(Row).dsFuncaoCargo
                Case 10
                    Value = arrayCargoLOG(Row).CdMotivo
                Case 11
                    Value = arrayCargoLOG(Row).dsMotivo
                Case 12
                    Value = arrayCargoLOG(Row).dtValidade
                Case 13
                    Value = arrayCargoLOG(Row).cdAgenteNocivo
                Case 14
                    Value = arrayCargoLOG(Row).dsAgenteNocivo
                Case 15
                    Value = arrayCargoLOG(Row).DtHistorico
                Case 16
                    Value = arrayCargoLOG(Row).dtGravacao
                Case 17
                    Value = arrayCargoLOG(Row).cdUsuario
                Case 18
                    Value = arrayCargoLOG(Row).nmCompletoUsuario
                Case 19
                    Value = arrayCargoLOG(Row).inOrigemLog
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#End Region

#Region " Rotinas Chamadas pelos Eventos "
    ''' <summary>
    ''' Returns dsNivelCargo from CargoSalarioFaixa for a cargo/level pair. Both arguments go
    ''' through Val, so blank text becomes 0. When no row matches, or the query fails, the String
    ''' result is Nothing, and Trim of Nothing gives "" to the callers.
    ''' </summary>
    Private Function BuscaNivelCargo(ByVal pCargo As Object, ByVal PNivelCargo As Object) As String
        Dim rdo As DAORecordset

        ' The Not ... = 0 form makes the body run when supCreateRecordset reports success, the
        ' same success test used by every read in this class.
        If (Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                                 "                         FROM CargoSalarioFaixa" & vbCrLf & _
                                                 "                        WHERE cdCargo      = {0}" & vbCrLf & _
                                                 "                          AND nrNivelCargo = {1}", Val(pCargo), Val(PNivelCargo)), 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapshotERS, glbPlataforma, rdo)) = 0 Then
            If Not rdo.EOF Then
                BuscaNivelCargo = rdo("dsNivelCargo").Value
            End If

            rdo.Close()
        End If
    End Function

    ''' <summary>
    ''' Appends one blank row. The array grows by one, and Rows is set to the new UBound so row
    ''' numbering stays 1-based. For example, UBound 3 becomes 4 and the grid shows 4 rows, the last
    ''' one empty.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfMovimento(VB6ArrayMethods.UBound6(glfMovimento, 1) + 1)
        trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
        ' New rows start with the status column editable, so the user can choose 'M' or 'I'.
        trgMovimento.Column(2).Editable = True
        trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Reads the employee's current cargo, level and function into the glf fields. It then reloads
    ''' both grids through ReabreArquivo, but only when the Funcionario query itself succeeded.
    ''' </summary>
    Private Sub LeFuncionario()
        Dim rdo As DAORecordset

        glfCdCargo = 0

        If (Not supCreateRecordset(String.Format("SELECT CdCargo, nrNivelCargo, cdFuncaoCargo " & vbCrLf & _
                                                 "                         FROM Funcionario" & vbCrLf & _
                                                 "                        WHERE cdMatricula = {0}" & vbCrLf & _
                                                 "                          AND SqContrato  = {1}", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapshotERS, glbPlataforma, rdo)) = 0 Then
            If Not (rdo.EOF) Then
                glfCdCargo = rdo("cdCargo").Value
                glfnrNivelCargo = rdo("nrNivelCargo").Value
                glfCdFuncaoCargo = rdo("cdFuncaoCargo").Value
            End If

            rdo.Close()
            ReabreArquivo()
        End If
    End Sub

    ''' <summary>
    ''' Resets the selection area and both grids. If the name and matricula boxes are both enabled,
    ''' it clears all three boxes and focuses the name. Otherwise it re-enables them and focuses
    ''' matricula without clearing.
    ''' </summary>
    Private Sub Limpa_form()
		Try

			If (txtCdMatricula.Enabled And txtNmFuncionario.Enabled) = True Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()

				txtNmFuncionario.Enabled = True
                supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                supVoltaCampo(txtCdMatricula)
            End If


			' Save and delete stay off until an employee is loaded. ReabreArquivo turns them back
			' on according to permissions.
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False

			' The history grid is left with zero rows and no blank line here, unlike Limpa_Grid.
			ReDim glfMovimento(0)
			trgMovimento.Rows = 0

			trgMovimentoLOG.Rows = 0

			trgMovimento.Refresh(0)
			glbCdAtivo = 0

            CmdBotaoConsultaEspecifica.Enabled = True

        Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Enables save and delete according to the user's permissions, then rebuilds glfMovimento from
	''' a UNION of HistoricoCargo, forced to status 'S' with blank descriptions, and
	''' HistoricoCargoInfMan, which carries its own descriptions and inStatus. Rows come newest
	''' first, and a blank row is added at the end. Finally it loads the log tab.
	''' </summary>
	Private Sub ReabreArquivo()
		Dim rdo As DAORecordset

		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

		ReDim glfMovimento(0)
		ReDim ArrayAnterior(0)
        ' Both halves of the UNION must list the same columns in the same order. The
        ' HistoricoCargoInfMan side fills the legal-act and concurso columns with constants to
        ' line up with HistoricoCargo.
        If (Not supCreateRecordset(String.Format("SELECt CdMatricula,  SqContrato, DtHistorico, dtValidade, CdMotivo, '' AS dsMotivo, CdCargo, '' AS dsCargo, nrNivelCargo," & vbCrLf & _
                                                 "                              '' AS dsNivelCargo,  cdFuncaoCargo, '' AS dsFuncaoCargo, sqVaga, cdAgenteNocivo, '' AS dsAgenteNocivo," & vbCrLf & _
                                                 "                              cdAtoPessoal,  cdTipoDocumentoLegal,   DtAnoDocumentoLegal  ,nrConcurso ,nrInscricaoConcurso , nrDocumentoLegal," & vbCrLf & _
                                                 "                              'S' AS Status  " & vbCrLf & _
                                                 "                        FROM HistoricoCargo " & vbCrLf & _
                                                 "                       WHERE cdMatricula = {0} AND sqContrato = {1}" & vbCrLf & _
                                                 "                       UNION" & vbCrLf & _
                                                 "                      SELECT CdMatricula, SqContrato, DtHistorico, dtValidade, CdMotivo, dsMotivo, CdCargo, dsCargo, nrNivelCargo, dsNivelCargo, " & vbCrLf & _
                                                 "                             cdFuncaoCargo, dsFuncaoCargo, sqVaga, cdAgenteNocivo, dsAgenteNocivo," & vbCrLf & _
                                                 "                             0 AS cdAtoPessoal, 0 AS cdTipoDocumentoLegal , '' AS DtAnoDocumentoLegal, 0 asnrConcurso  ," & vbCrLf & _
                                                 "                             0 AS nrInscricaoConcurso   , 0 AS   nrDocumentoLegal, inStatus " & vbCrLf & _
                                                 "                        FROM HistoricoCargoInfMan " & vbCrLf & _
                                                 "                       WHERE cdMatricula = {2} AND sqContrato = {3}" & vbCrLf & _
                                                 "                    ORDER BY dtHistorico DESC ", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato, Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapshotERS, glbPlataforma, rdo)) = 0 Then
            If Not (rdo.EOF) Then

                ' With DAO, RecordCount is reliable only after moving to the last record. The code
                ' moves last and back first before sizing the arrays.
                rdo.MoveLast(0)
                rdo.MoveFirst()
                ReDim glfMovimento(rdo.RecordCount)
                ReDim ArrayAnterior(rdo.RecordCount)
                ' glbItemSelect is reused here to hold the employee's admission date, which is
                ' compared against the oldest row below.
                glbItemSelect = BuscaInformacaoFuncionario(rdo("cdMatricula").Value, rdo("Sqcontrato").Value, "dtAdmissao")

                For glfContador = 1 To rdo.RecordCount
                    ' The last record is the oldest, because of ORDER BY dtHistorico DESC. If its
                    ' month matches the admission month, the admission date is shown instead. For
                    ' example, admission 15/03/2010 with oldest history 01/03/2010 shows
                    ' 15/03/2010. Only Month is compared, not the year.
                    If glfContador = rdo.RecordCount Then
                        If Month(CType(glbItemSelect, Date)) = Month(CDate(rdo("DtHistorico").Value)) Then
                            glfMovimento(glfContador).campo1 = VB6Methods.Format6(glbItemSelect, "dd/mm/yyyy", 0, 0)
                        Else
                            glfMovimento(glfContador).campo1 = VB6Methods.Format6(rdo("DtHistorico").Value, "dd/mm/yyyy", 0, 0)
                        End If
                    Else
                        glfMovimento(glfContador).campo1 = VB6Methods.Format6(rdo("DtHistorico").Value, "dd/mm/yyyy", 0, 0)
                    End If

                    glfMovimento(glfContador).campo2 = rdo("Status").Value
                    glfMovimento(glfContador).campo3 = rdo("cdCargo").Value

                    ' Rows not marked 'I' get their descriptions from the Cargo,
                    ' CargoSalarioFaixa, CargoFuncao and MotivoEvolucao lookups. 'I' rows show the
                    ' descriptions stored with them. The same rule repeats for level, function,
                    ' motive and agent.
                    If rdo("Status").Value <> "I" Then
                        glfMovimento(glfContador).campo4 = BuscaDescricao("Cargo", rdo("cdCargo").Value, "cdcargo", "dsCargo", "")
                    Else
                        glfMovimento(glfContador).campo4 = rdo("dsCargo").Value
                    End If

                    glfMovimento(glfContador).campo5 = rdo("nrNivelCargo").Value
                    If rdo("Status").Value <> "I" Then
                        glfMovimento(glfContador).campo6 = BuscaNivelCargo(rdo("cdCargo").Value, rdo("nrNivelCargo").Value)
                    Else
                        glfMovimento(glfContador).campo6 = rdo("dsNivelCargo").Value
                    End If

                    glfMovimento(glfContador).campo7 = rdo("cdFuncaoCargo").Value
                    If rdo("Status").Value <> "I" Then
                        glfMovimento(glfContador).campo8 = BuscaFuncaoCargo(rdo("cdCargo").Value, rdo("cdFuncaoCargo").Value)
                    Else
                        glfMovimento(glfContador).campo8 = rdo("dsFuncaoCargo").Value
                    End If

                    glfMovimento(glfContador).campo9 = rdo("CdMotivo").Value
                    If rdo("Status").Value <> "I" Then
                        glfMovimento(glfContador).campo10 = BuscaDescricao("MotivoEvolucao", rdo("CdMotivo").Value, "CdMotivo", "dsMotivo", "")
                    Else
                        glfMovimento(glfContador).campo10 = rdo("dsMotivo").Value
                    End If

                    ' The validity date of the oldest row follows the same admission-month
                    ' substitution as its history date.
                    If glfContador = rdo.RecordCount Then
                        If Month(CType(glbItemSelect, Date)) = Month(CDate(rdo("dtValidade").Value)) Then
                            glfMovimento(glfContador).campo11 = VB6Methods.Format6(glbItemSelect, "dd/mm/yyyy", 0, 0)
                        Else
                            glfMovimento(glfContador).campo11 = VB6Methods.Format6(rdo("dtValidade").Value, "dd/mm/yyyy", 0, 0)
                        End If
                    Else
                        glfMovimento(glfContador).campo11 = VB6Methods.Format6(rdo("dtValidade").Value, "dd/mm/yyyy", 0, 0)
                    End If
                    ' A null agent code is passed through TrataNulo with "V" before lookup, and
                    ' Val of the stored text is what BuscaDescricao receives.
                    glfMovimento(glfContador).campo12 = TrataNulo(rdo("cdAgenteNocivo").Value, "V")
                    If rdo("Status").Value <> "I" Then
                        glfMovimento(glfContador).campo13 = BuscaDescricao("AgenteNocivo", Val(glfMovimento(glfContador).campo12), "cdAgenteNocivo", "dsAgenteNocivo", "")
                    Else
                        glfMovimento(glfContador).campo13 = rdo("dsAgenteNocivo").Value
                    End If

                    rdo.MoveNext()
                Next glfContador

                ' Rows is set to the number of loaded records, and IncluiNovaLinha then appends
                ' one blank line for new entries. Three records give UBound 4 and 4 grid rows.
                trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                IncluiNovaLinha()
                trgMovimento.Refresh(0)
            Else

                IncluiNovaLinha()
                trgMovimento.Refresh(0)
            End If

            rdo.Close()

			' The log tab is loaded only when the history query succeeded.
			CarregaHistoricoCargoFuncaoLOG()
		End If

	End Sub

    ''' <summary>
    ''' Fills arrayCargoLOG from HistoricoCargoLOG for the current employee, ordered by log time
    ''' and, within the same time, by newest history date. Each record grows the array by one and
    ''' fills the new last element.
    ''' </summary>
    Private Sub CarregaHistoricoCargoFuncaoLOG()
        Dim rdo As DAORecordset
        Dim AuxNomeUsuario As New VB6FixedString(10)

        ReDim arrayCargoLOG(0)

        If (Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                                 "                         FROM HistoricoCargoLOG" & vbCrLf & _
                                                 "                        WHERE CdMatricula = {0}" & vbCrLf & _
                                                 "                          AND SqContrato  = {1}" & vbCrLf & _
                                                 "                     ORDER BY dtLOG , dtHistorico DESC", Val(SelecaoFuncionario.Matricula), SelecaoFuncionario.Contrato), 0, _
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SnapshotERS, glbPlataforma, rdo)) = 0 Then
            If Not rdo.EOF Then
                Do While Not rdo.EOF
                    ReDim Preserve arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1) + 1)


                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dtAte = rdo("DtHistorico").Value
                    ' Origin 200 marks rows written as 'I'/'M' maintenance. They keep their own
                    ' inStatus, with null treated as "M". Every other origin is shown as "S".
                    If rdo("inOrigemLog").Value <> 200 Then
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inStatus = "S"
                    Else
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inStatus = If(IsNull(rdo("inStatus").Value), "M", rdo("inStatus").Value)
                    End If
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).cdCargo = rdo("cdCargo").Value
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).nrNivelCargo = rdo("nrNivelCargo").Value
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).cdFuncaoCargo = rdo("cdFuncaoCargo").Value

                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).CdMotivo = rdo("CdMotivo").Value
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).cdAgenteNocivo = rdo("cdAgenteNocivo").Value

                    ' Descriptions are looked up live for non-200 rows and for 200 rows marked
                    ' "M". A 200 row with any other status shows the descriptions saved in the log
                    ' row.
                    If rdo("inOrigemLog").Value <> 200 Or (rdo("inOrigemLog").Value = 200 And rdo("inStatus").Value = "M") Then
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsCargo = BuscaDescricao("Cargo", rdo("cdCargo").Value, "cdCargo", "dsCargo", "")
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsNivelCargo = BuscaDescricao("CargoSalarioFaixa", rdo("nrNivelCargo").Value, "nrNivelCargo", "dsNivelCargo", "")
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsFuncaoCargo = BuscaFuncaoCargo(rdo("cdCargo").Value, rdo("cdFuncaoCargo").Value)
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsMotivo = ProcuraMotivo(rdo("CdMotivo").Value, True)
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsAgenteNocivo = BuscaDescricao("AgenteNocivo", rdo("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", "")
                    Else
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsCargo = rdo("dsCargo").Value
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsNivelCargo = rdo("dsNivelCargo").Value
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsFuncaoCargo = rdo("dsFuncaoCargo").Value
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsMotivo = rdo("dsMotivo").Value
                        arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dsAgenteNocivo = rdo("dsAgenteNocivo").Value
                    End If

                    ' A null validity date becomes "", so the text field never receives Null.
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dtValidade = If(IsNull(rdo("dtValidade").Value), "", rdo("dtValidade").Value)
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).DtHistorico = rdo("DtHistorico").Value

                    ' dtGravacao keeps the raw dtLog value, while dtLog itself is rewritten below
                    ' as formatted date and time text.
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dtGravacao = rdo("dtLog").Value
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).cdUsuario = rdo("cdUsuario").Value
                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).nmCompletoUsuario = rdo("nmCompletoUsuario").Value

                    ' Turns the numeric origin into a label. Codes 2 and 3 share one label, and
                    ' codes not listed here leave inOrigemLog empty.
                    Select Case rdo("inOrigemLog").Value
                        Case 1
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Registro de Contrato"
                        Case 2
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Folha de Pagamento - Progressão de Faixa/Cargo"
                        Case 3
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Folha de Pagamento - Progressão de Faixa/Cargo"
                        Case 4
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Ato Legal - Cadastro de Ato Legal"
                        Case 5
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Especial 005"
                        Case 6
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Especial 006"
                        Case 7
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Movimentação de Pessoal - Movimento de Históricos"
                        Case 8
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Manutenção de Histórico de Cargo/Função (S)"
                        Case 200
                            arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).inOrigemLog = "Manutenção de Histórico de Cargo/Função (I/M)"
                    End Select

                    arrayCargoLOG(VB6ArrayMethods.UBound6(arrayCargoLOG, 1)).dtLog = VB6Methods.Format6(rdo("dtLog").Value, "dd/mm/yyyy HH:MM:SS", 0, 0)

                    rdo.MoveNext()
                Loop

            End If

            rdo.Close()

            ' Rows equals UBound, so with no log records the grid shows zero rows.
            trgMovimentoLOG.Rows = VB6ArrayMethods.UBound6(arrayCargoLOG, 1)
            trgMovimentoLOG.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Guards leaving the date column. A click on the status cell of an 'S' row sends the cursor
    ''' back to column 1. Moving to any column past 1 first checks the row's date: it must be valid,
    ''' not before 1900, not a duplicate of another row, and, for rows not marked 'S', earlier than
    ''' the oldest qualifying 'S' date.
    ''' </summary>
    Public Sub trgMovimento_Click()
        Try
            If glfMovimento(trgMovimento.RowIndex).campo2 = "S" And trgMovimento.ColumnIndex = 2 Then
                trgMovimento.ColumnIndex = 1
                supVoltaCampo(trgMovimento)
                trgMovimento.Refresh(trgMovimento.RowIndex)
                Exit Sub

            ElseIf trgMovimento.ColumnIndex > 1 Then

                ' Sempre verificar a data atual
                If Not VB6Methods.IsDate6(glfMovimento(trgMovimento.RowIndex).campo1) Then
                    ' Every rejection puts the cursor back on the date column and returns before
                    ' the per-column handling below.
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                ElseIf VB6Methods.CDate6(glfMovimento(trgMovimento.RowIndex).campo1) < VB6Methods.CDate6("01/01/1900") Then
                    supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If

                Dim mvglfContador As Short

                ' Carregar a menor data (status S) para compararmos com a nova data
                Dim dataAtual As Date = Now
                ' Finds the earliest 'S' date on another row that is both before now and in an
                ' earlier month than now. If no row qualifies, the bound stays Now. For example,
                ' with 'S' rows 10/05/2015 and 01/02/2018, the bound becomes 10/05/2015.
                For mvglfContador = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)
                    If VB6Methods.IsDate6(glfMovimento(mvglfContador).campo1) Then
                        ' A date counts as already entered only when its text and its year/month
                        ' both match another row's.
                        If glfMovimento(mvglfContador).campo1 = glfMovimento(trgMovimento.RowIndex).campo1 And VB6Methods.Format6(glfMovimento(mvglfContador).campo1, "yyyy/mm", 0, 0) = VB6Methods.Format6(glfMovimento(trgMovimento.RowIndex).campo1, "yyyy/mm", 0, 0) And mvglfContador <> trgMovimento.RowIndex Then
                            supSMsgBox("Data já cadastrada.", vbExclamation + vbOKOnly)
                            trgMovimento.ColumnIndex = 1
                            Exit Sub
                        ElseIf CDate(glfMovimento(mvglfContador).campo1) < dataAtual And VB6Methods.Format6(glfMovimento(mvglfContador).campo1, "yyyy/mm", 0, 0) < VB6Methods.Format6(dataAtual, "yyyy/mm", 0, 0) And mvglfContador <> trgMovimento.RowIndex And glfMovimento(mvglfContador).campo2 = "S" Then
                            dataAtual = CDate(glfMovimento(mvglfContador).campo1)
                        End If
                    End If
                Next mvglfContador

                ' Comparar a menor data (status S) com a nova data
                If CDate(glfMovimento(trgMovimento.RowIndex).campo1) >= dataAtual And VB6Methods.Format6(glfMovimento(trgMovimento.RowIndex).campo1, "yyyy/mm", 0, 0) >= VB6Methods.Format6(dataAtual, "yyyy/mm", 0, 0) And glfMovimento(trgMovimento.RowIndex).campo2 <> "S" Then
                    supSMsgBox("A data informada é maior ou igual à menor data de histórico com status 'S' (sistema).", vbExclamation + vbOKOnly)
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If
            End If

            ' On the status column the cell is locked when it already shows "S". The other cases
            ' just reassign the same column index.
            Select Case trgMovimento.ColumnIndex
                Case 2

                    If trgMovimento.Text = "S" Then
                        trgMovimento.Column(2).Editable = False
                    Else
                        trgMovimento.Column(2).Editable = True
                    End If
                Case 3
                    trgMovimento.ColumnIndex = 3
                Case 5
                    trgMovimento.ColumnIndex = 5
                Case 7
                    trgMovimento.ColumnIndex = 7
                Case 9
                    trgMovimento.ColumnIndex = 9
                Case 12
                    trgMovimento.ColumnIndex = 12
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the lookup button of the current cell. Cargo and harmful agent use ConsultaTabela.
    ''' Level, function and motive build their own query into the glb* globals before calling
    ''' supConsultaTabela. A chosen value is written into the cell and the cursor tabs on.
    ''' </summary>
    Public Sub trgMovimento_ButtonClick()
        Try
            glbItemSelect = ""

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Select Case trgMovimento.ColumnIndex
                Case 3
                    ' Column 3 is cargo. The cursor is returned to the cell after the lookup
                    ' closes.
                    ConsultaTabela("Cargo", "")
                    trgMovimento.ColumnIndex = 3
                    trgMovimento.Refresh(0)
                Case 5
                    glbTituloConsulta = "Nivel Cargo"
                    glbNomeTabela = "CargoSalarioFaixa"
                    glbCampo = "[nrNivelCargo][dsNivelCargo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "nrNivelCargo"
                    ' Levels are limited to the cargo already typed on this row, and level 0 is
                    ' left out. With no cargo, Val gives 0 and the list matches cargo 0.
                    glbSQL = String.Format("SELECT Distinct nrNivelCargo,dsNivelCargo " & vbCrLf & _
                                           "                                 FROM CargoSalarioFaixa" & vbCrLf & _
                                           "                                WHERE cdCargo      = {0}" & vbCrLf & _
                                           "                                  AND nrNivelCargo <> 0" & vbCrLf & _
                                           "                             ORDER BY dsNivelCargo ", Val(glfMovimento(trgMovimento.RowIndex).campo3))
                    supConsultaTabela("", Nothing)
                    ' glbSQL is cleared after use so a later lookup does not pick up this custom
                    ' query.
                    glbSQL = ""
                    trgMovimento.ColumnIndex = 5
                    trgMovimento.Refresh(0)
                Case 7
                    glbTituloConsulta = "Função Cargo"
                    glbNomeTabela = "CargoFuncao"
                    glbCampo = "[cdFuncao][dsFuncao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdFuncao"
                    ' Functions of the row's cargo that have no deactivation date or are
                    ' deactivated today or later. The date is formatted month-first inside #
                    ' delimiters for the SQL date literal.
                    glbSQL = String.Format("SELECT * " & vbCrLf & _
                                           "                                 FROM CargoFuncao" & vbCrLf & _
                                           "                                WHERE cdCargo = {0}" & vbCrLf & _
                                           "                                  AND (" & vbCrLf & _
                                           "                                        dtDesativacao IS NULL " & vbCrLf & _
                                           "                                        OR dtDesativacao >= #{1}# " & vbCrLf & _
                                           "                                      )" & vbCrLf & _
                                           "                             ORDER BY dsFuncao ", Val(glfMovimento(trgMovimento.RowIndex).campo3), VB6Methods.Format6(Today, "MM/DD/YYYY", 0, 0))
                    supConsultaTabela("", Nothing)
                    glbSQL = ""
                    trgMovimento.ColumnIndex = 7
                    trgMovimento.Refresh(0)
                Case 9
                    ' Motives are read from glbDatabase or glbDataBaseODBC, not the company
                    ' database, so the connection globals are switched again for this case.
                    If glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDatabase.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDataBaseODBC.Connect
                    End If

                    glbTituloConsulta = "Motivo Evolução Cargo"
                    glbNomeTabela = "MotivoEvolucao"
                    glbCampo = "[cdMotivo][dsMotivo]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdMotivo"
                    ' Motives flagged inSistema = 'S' are excluded. CellValidate column 9 applies
                    ' the same filter when the code is typed.
                    glbSQL = "SELECT * FROM MotivoEvolucao WHERE inSistema <> 'S'"
                    supConsultaTabela("", Nothing)

                Case 12
                    ConsultaTabela("AgenteNocivo", "")
            End Select

            ' glbItemSelect was blanked at the start, so a non-empty value here always comes from
            ' the lookup just shown. It is reset afterwards.
            If glbItemSelect <> "" Then

                supTGItemSelect(trgMovimento)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entering the status column, an 'S' row or an 'S' cell locks the column and hides its
    ''' lookup button. Otherwise the column becomes editable.
    ''' </summary>
    Public Sub trgMovimento_ColumnChange()
        Try
            Select Case trgMovimento.ColumnIndex
                Case supAmbienteDesktop()
                    trgMovimento.HelpContextID = 330930
                Case 2
                    If glfMovimento(trgMovimento.RowIndex).campo2 = "S" Or trgMovimento.Text = "S" Then
                        trgMovimento.Column(2).Editable = False
                        trgMovimento.Column(2).HelpButton = False
                    Else
                        trgMovimento.Column(2).Editable = True
                    End If
                Case supAmbienteDesktop()
                    trgMovimento.HelpContextID = 330940
                Case supAmbienteDesktop()
                    trgMovimento.HelpContextID = 330960
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Supplies each history-grid cell from glfMovimento by row index, trimming every value except
    ''' the date.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimento.Fetch
        Try

            Select Case col
                Case 1
                    Value = glfMovimento(Row).campo1
                Case 2
                    Value = Trim$(glfMovimento(Row).campo2)
                Case 3
                    Value = Trim(glfMovimento(Row).campo3)
                Case 4
                    Value = Trim(glfMovimento(Row).campo4)
                Case 5
                    Value = Trim(glfMovimento(Row).campo5)
                Case 6
                    Value = Trim(glfMovimento(Row).campo6)
                Case 7
                    Value = Trim(glfMovimento(Row).campo7)
                Case 8
                    Value = Trim$(glfMovimento(Row).campo8)
                Case 9
                    Value = Trim$(glfMovimento(Row).campo9)
                Case 10
                    Value = Trim(glfMovimento(Row).campo10)
                Case 11
                    Value = Trim(glfMovimento(Row).campo11)
                Case 12
                    Value = Trim(glfMovimento(Row).campo12)
                Case 13
                    Value = Trim(glfMovimento(Row).campo13)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gives focus handling for the history grid to the shared supTGGotFocus routine.
    ''' </summary>
    Public Sub trgMovimento_Enter()
		Try
			supTGGotFocus(trgMovimento)

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

    ''' <summary>
    ''' Always appends at the end through IncluiNovaLinha; the Row argument is not used.
    ''' </summary>
    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
        Try
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion is allowed only while the toolbar's "Exclui" button is enabled, which follows
    ''' the delete permission set in ReabreArquivo.
    ''' </summary>
    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
        Try
            If sbbButtonBar.Buttons("Exclui").Enabled = False Then
                Exit Sub
            End If

            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current row from glfMovimento unless it is an 'S' row. For example, with 4 rows
    ''' and row 2 deleted, rows 3 and 4 move up to 2 and 3 and UBound drops to 3. Deleting the last
    ''' remaining row leaves UBound 0, and a fresh blank row is added.
    ''' </summary>
    Private Sub excluilinha()

        If trgMovimento.RowIndex > 0 Then
            If glfMovimento(trgMovimento.RowIndex).campo2 <> "S" Then
                ' Deslocamento para cima
                For glfContador = (trgMovimento.RowIndex + 1) To trgMovimento.Rows
                    glfMovimento(glfContador - 1) = glfMovimento(glfContador)
                Next glfContador

                ReDim Preserve glfMovimento(VB6ArrayMethods.UBound6(glfMovimento, 1) - 1)

                ' Se a grid ficar vazio, então inclui uma nova linha
                If VB6ArrayMethods.UBound6(glfMovimento, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
                    trgMovimento.Refresh(0)
                End If

                ' After the shift, another row now sits under the cursor. If that row is 'S', the
                ' cursor is pushed on to the next one.
                subPermiteLinha()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the cursor off 'S' rows by moving it to column 1 of the next row. If the cursor is on
    ''' the last row, a blank row is added first. For example, with 3 rows and the cursor on 'S' row
    ''' 3, a 4th row is created and selected.
    ''' </summary>
    Private Sub subPermiteLinha()
        Dim linha As Short

        ' A linha só pode ser modificada caso não seja S

        If glfMovimento(trgMovimento.RowIndex).campo2 = "S" Then
            ' Para a próxima linha
            trgMovimento.ColumnIndex = 1
            linha = trgMovimento.RowIndex + 1

            ' A linha seguinte não pode ser maior que a quantidade de linhas da grid
            If linha > trgMovimento.Rows Then
                ' Marca uma nova linha
                IncluiNovaLinha()
            End If

            trgMovimento.RowIndex = linha
        End If
    End Sub

	''' <summary>
	''' Applies the 'S'-row skip each time the current row changes.
	''' </summary>
	Public Sub trgMovimento_rowChange() Handles trgMovimento.RowChange
		Try
            subPermiteLinha()

		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


    ''' <summary>
    ''' Validates one edited cell and copies accepted values into glfMovimento. Setting Cancel keeps
    ''' the user in the cell. Lookup columns (3, 5, 7, 9, 12) check codes and fill the description
    ''' beside them. Description columns (4, 6, 8, 10, 13) take typed text only on 'I' rows.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate

        Dim glfContador As Short
        Dim Msg As String = ""

        Try
            If supValidaCampo(trgMovimento) = False Then
                Exit Sub
            End If

            ' Upper bound for new dates. It starts at today and drops to the earliest qualifying
            ' 'S' date in the scan below.
            Dim dtMenor As Date = Today
            ' ignorar quando linha for maior que a linha da Grid que disparo o Cell Change
            If trgMovimento.RowIndex <= Row And col = 2 And Value = "S" Or col = 1 And Value = "" Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Not VB6Methods.IsDate6(Value) Then
                        supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    ElseIf VB6Methods.CDate6(Value) < VB6Methods.CDate6("01/01/1900") Then
                        supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    ElseIf glfMovimento(Row).campo1 = Value Then
                        Exit Sub
                    End If

                    ' Val reads the leading digits of the text, so "15/03/2020" gives 15 and
                    ' passes. A blank or non-numeric start gives 0 and clears the stored date.
                    If Trim$(Value) <> "" And Val(Value) > 0 Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                            Cancel = True
                            Exit Sub
                        ElseIf VB6Methods.CDate6(Value) < VB6Methods.CDate6("01/01/1900") Then
                            supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        For glfContador = 1 To VB6ArrayMethods.UBound6(glfMovimento, 1)

                            ' The duplicate scan compares other rows against the date already
                            ' stored on this row. A hit blanks this row's stored date before
                            ' rejecting the edit.
                            If glfMovimento(glfContador).campo1 = glfMovimento(Row).campo1 And VB6Methods.Format6(glfMovimento(glfContador).campo1, "yyyy/mm", 0, 0) = VB6Methods.Format6(glfMovimento(Row).campo1, "yyyy/mm", 0, 0) And glfContador <> Row Then
                                glfMovimento(Row).campo1 = ""
                                supSMsgBox("Data já cadastrada.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            ElseIf glfMovimento(glfContador).campo1 <> "" AndAlso (CDate(glfMovimento(glfContador).campo1) < dtMenor And VB6Methods.Format6(glfMovimento(glfContador).campo1, "yyyy/mm", 0, 0) < VB6Methods.Format6(dtMenor, "yyyy/mm", 0, 0) And glfContador <> Row And glfMovimento(glfContador).campo2 = "S") Then
                                dtMenor = CDate(glfMovimento(glfContador).campo1)
                            End If
                        Next

                        ' Same rule as in trgMovimento_Click, applied regardless of status. If the
                        ' earliest qualifying 'S' row is 10/05/2015, then 20/05/2015 is rejected.
                        ' With no qualifying 'S' rows, any date before today passes.
                        If CDate(Value) >= dtMenor And VB6Methods.Format6(Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(dtMenor, "yyyy/mm", 0, 0) Then
                            supSMsgBox("A data informada é maior ou igual à menor data de histórico com status 'S' (sistema).", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        glfMovimento(Row).campo1 = Value
                        ' A blank validity date defaults to the new history date.
                        If Trim(glfMovimento(Row).campo11) = "" Then
                            glfMovimento(Row).campo11 = glfMovimento(Row).campo1
                        End If
                    Else
                        glfMovimento(Row).campo1 = ""
                    End If

                Case 2
                    ' Status "S" locks the status column. Every value, "I" included, goes through
                    ' HabilitaColunas and is then stored.
                    If Value <> "I" Then
                        If Value = "S" Then
                            trgMovimento.Column(2).Editable = False
                        Else
                            trgMovimento.Column(2).Editable = True
                        End If

                        HabilitaColunas(Value)
                    Else
                        HabilitaColunas(Value)
                    End If
                    glfMovimento(Row).campo2 = Value

                Case 3
                    ' For non-'I' rows, the cargo code must exist in LeituraCargo. Changing the
                    ' cargo clears level and level description, because levels belong to a cargo.
                    ' 'I' rows and blank values store the code unchecked.
                    If Value <> "" And glfMovimento(Row).campo2 <> "I" Then
                        If Not glfVoltaCelulaSemPreencher Then
                            Msg = LeituraCargo(CShort(Value))
                            If Trim$(Msg) <> "" Then
                                glfMovimento(Row).campo3 = Value
                                glfMovimento(Row).campo4 = Msg
                                glfMovimento(Row).campo5 = ""
                                glfMovimento(Row).campo6 = ""
                            Else
                                supSMsgBox("Cargo não cadastrado.", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            glfMovimento(Row).campo3 = ""
                            glfMovimento(Row).campo4 = ""
                            glfMovimento(Row).campo5 = ""
                            glfMovimento(Row).campo6 = ""
                            glfVoltaCelulaSemPreencher = False
                        End If
                    Else
                        glfMovimento(Row).campo3 = Value
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 4
                    If glfMovimento(Row).campo2 = "I" Then
                        glfMovimento(Row).campo4 = Trim$(Value)
                    End If

                Case 5
                    If Trim$(Value) <> "" And glfMovimento(Row).campo2 <> "I" Then
                        ' Level 0 is accepted without a description, and any other level must
                        ' exist for the row's cargo. For example, cargo 12 with level "0" is
                        ' stored with an empty description.
                        Msg = BuscaNivelCargo(Val(glfMovimento(Row).campo3), Value)
                        If Trim(Msg) = "" And Trim(Value) <> "0" Then
                            supSMsgBox("Nível não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMovimento(Row).campo5 = Value
                        glfMovimento(Row).campo6 = Msg
                    Else
                        glfMovimento(Row).campo5 = Value
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 6
                    If glfMovimento(Row).campo2 = "I" Then
                        glfMovimento(Row).campo6 = Trim$(Value)
                    End If

                Case 7
                    If Trim$(Value) <> "" And glfMovimento(Row).campo2 <> "I" Then
                        ' The function must exist for the row's cargo. 'I' rows and blank entries
                        ' store the code with an empty description.
                        Msg = BuscaFuncaoCargo(Val(glfMovimento(Row).campo3), Value)
                        If Trim(Msg) = "" Then
                            supSMsgBox("Função não cadastrada.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMovimento(Row).campo7 = Value
                        glfMovimento(Row).campo8 = Msg
                    Else
                        glfMovimento(Row).campo7 = Value
                        glfMovimento(Row).campo8 = ""
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 8
                    If glfMovimento(Row).campo2 = "I" Then
                        glfMovimento(Row).campo8 = Trim(Value)
                    End If

                Case 9
                    ' Only motives with inSistema other than 'S' are valid. On non-'I' rows a
                    ' blank or zero motive is also rejected.
                    If Trim$(Value) <> "" And glfMovimento(Row).campo2 <> "I" Then
                        Msg = BuscaDescricao("MotivoEvolucao", Value, "CdMotivo", "dsMotivo", " and inSistema <> 'S'")
                        If Trim(Msg) = "" Then
                            supSMsgBox("Motivo não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMovimento(Row).campo9 = Value
                        glfMovimento(Row).campo10 = Msg
                    Else
                        If Val(Value) = 0 And glfMovimento(Row).campo2 <> "I" Then
                            supSMsgBox("Motivo não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If

                        glfMovimento(Row).campo9 = Value
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 10
                    If glfMovimento(Row).campo2 = "I" Then
                        glfMovimento(Row).campo10 = Trim$(Value)
                    End If

                Case 11
                    ' The validity text is stored before the date check, so an invalid entry stays
                    ' in glfMovimento while the edit is cancelled.
                    If Trim$(Value) <> "" And Val(Value) > 0 Then
                        glfMovimento(Row).campo11 = Value
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        glfMovimento(Row).campo11 = ""
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 12
                    ' Harmful-agent codes are checked on non-'I' rows. A blank entry clears both
                    ' code and description on any row.
                    If Trim$(Value) <> "" And glfMovimento(Row).campo2 <> "I" Then
                        Msg = BuscaDescricao("AgenteNocivo", Val(Value), "cdAgenteNocivo", "dsAgenteNocivo", "")
                        If Trim(Msg) = "" Then
                            supSMsgBox("Agente Nocivo não cadastrado.", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                        glfMovimento(Row).campo12 = Value
                        glfMovimento(Row).campo13 = Msg
                    ElseIf Trim$(Value) = "" Then
                        glfMovimento(Row).campo12 = ""
                        glfMovimento(Row).campo13 = ""
                    Else
                        glfMovimento(Row).campo12 = Value
                    End If

                    trgMovimento.Refresh(trgMovimento.RowIndex)

                Case 13
                    If glfMovimento(Row).campo2 = "I" Then
                        glfMovimento(Row).campo13 = Trim$(Value)
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets column locks and lookup buttons for a status. "S" or blank locks the description
    ''' columns and shows lookups. "M" does the same but opens the status column. Any other value,
    ''' such as "I", unlocks the description columns and hides the lookup buttons, so everything is
    ''' typed by hand.
    ''' </summary>
    Private Sub HabilitaColunas(ByVal parStatus As String)

        If parStatus = "S" Or parStatus = "" Then
            'Col cargo
            If parStatus = "" And VB6ArrayMethods.UBound6(glfMovimento, 1) Then
                trgMovimento.Column(2).Editable = True
            Else
                trgMovimento.Column(2).Editable = False
            End If
            trgMovimento.Column(4).Editable = False
            trgMovimento.Column(6).Editable = False
            trgMovimento.Column(8).Editable = False
            trgMovimento.Column(10).Editable = False
            trgMovimento.Column(13).Editable = False

            trgMovimento.Column(3).HelpButton = True
            trgMovimento.Column(5).HelpButton = True
            trgMovimento.Column(7).HelpButton = True
            trgMovimento.Column(9).HelpButton = True
            trgMovimento.Column(12).HelpButton = True

        ElseIf parStatus = "M" Then
            trgMovimento.Column(2).Editable = True
            trgMovimento.Column(4).Editable = False
            trgMovimento.Column(6).Editable = False
            trgMovimento.Column(8).Editable = False
            trgMovimento.Column(10).Editable = False

            trgMovimento.Column(13).Editable = False

            trgMovimento.Column(3).HelpButton = True
            trgMovimento.Column(5).HelpButton = True
            trgMovimento.Column(7).HelpButton = True
            trgMovimento.Column(9).HelpButton = True
            trgMovimento.Column(12).HelpButton = True

        Else
            trgMovimento.Column(2).Editable = True

            trgMovimento.Column(3).HelpButton = False
            trgMovimento.Column(4).Editable = True
            trgMovimento.Column(4).HelpButton = False
            trgMovimento.Column(5).HelpButton = False

            trgMovimento.Column(6).Editable = True
            trgMovimento.Column(6).HelpButton = False
            trgMovimento.Column(7).HelpButton = False

            trgMovimento.Column(8).Editable = True
            trgMovimento.Column(8).HelpButton = False
            trgMovimento.Column(9).HelpButton = False

            trgMovimento.Column(10).Editable = True
            trgMovimento.Column(10).HelpButton = False
            trgMovimento.Column(11).HelpButton = False
            trgMovimento.Column(12).HelpButton = False

            trgMovimento.Column(13).Editable = True
            trgMovimento.Column(13).HelpButton = False
        End If
    End Sub

	''' <summary>
	''' Returns False and moves the cursor to the offending row when a date is before 1900 or
	''' repeats the date of the row directly above. Only adjacent rows are compared, so duplicates
	''' that are not next to each other are not caught here.
	''' </summary>
	Private Function funValidaDatasGrid() As Boolean

		Dim glfContador As Short
		Dim dtAnterior As String = ""

		funValidaDatasGrid = True
		' With a single row, only the 1900 lower bound is checked, and only when the date is not
		' blank.
		If VB6ArrayMethods.UBound6(glfMovimento, 1) = 1 And glfMovimento(1).campo1 <> "" Then
			If VB6Methods.CDate6(glfMovimento(1).campo1) < VB6Methods.CDate6("01/01/1900") Then
				supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
                trgMovimento.RowIndex = 1
				funValidaDatasGrid = False
				Exit Function
			End If
		End If

		For glfContador = 2 To VB6ArrayMethods.UBound6(glfMovimento, 1)
			dtAnterior = glfMovimento(glfContador - 1).campo1

			' A matching date on the row above is reported before this row's own 1900 check, and
			' the first problem found ends the scan.
			If glfMovimento(glfContador).campo1 = dtAnterior And VB6Methods.Format6(glfMovimento(glfContador).campo1, "yyyy/mm", 0, 0) = VB6Methods.Format6(dtAnterior, "yyyy/mm", 0, 0) Then
				supSMsgBox("Não é possível gravar, pois a data " & dtAnterior & " está sendo informada em mais de um registro.", vbExclamation + vbOKOnly)
				funValidaDatasGrid = False
                trgMovimento.RowIndex = CShort(glfContador)
				Exit For

			ElseIf VB6Methods.IsDate6(glfMovimento(glfContador).campo1) Then
				If VB6Methods.CDate6(glfMovimento(glfContador).campo1) < VB6Methods.CDate6("01/01/1900") Then
					supSMsgBox("Data inválida.", vbExclamation + vbOKOnly)
					funValidaDatasGrid = False
                    trgMovimento.RowIndex = CShort(glfContador)
					Exit For
				End If
			End If
		Next glfContador

    End Function

#End Region

#Region " Rotinas Genéricas "

	''' <summary>
	''' Runs after the selector finishes picking an employee. It loads that employee's grids, locks
	''' the query button until the form is cleared, moves focus to the history grid and shows the
	''' situation label at fixed coordinates.
	''' </summary>
	Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
		LeFuncionario()

        CmdBotaoConsultaEspecifica.Enabled = False
        supVoltaCampo(trgMovimento)
        SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

    End Sub

    ''' <summary>
    ''' Leaving a tab is cancelled when ValidaTab fails for the form.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Form, SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves focus to the grid of the tab just shown: tab 0 holds the history grid, any other tab
    ''' the log grid.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)
        Try
            If SSTab1.Tab = 0 Then
                supVoltaCampo(trgMovimento)
            Else
                supVoltaCampo(trgMovimentoLOG)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Hands the form to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents SSTab1 As SUControls.ISUSSTab
    ''' <summary>
    ''' Editable history grid, filled from glfMovimento.
    ''' </summary>
    Public WithEvents trgMovimento As SUControls.ISUGrid
    ''' <summary>
    ''' Read-only log grid, filled from arrayCargoLOG.
    ''' </summary>
    Public WithEvents trgMovimentoLOG As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents mskSqContrato As SUControls.ISUMask

End Class
