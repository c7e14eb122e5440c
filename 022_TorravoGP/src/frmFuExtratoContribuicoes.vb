' Prints one yearly statement of pension-fund contributions per employee, for the year typed in
' mskDtMov. Form_Load and BuscaDadosEmpresa load the city name and the Instalacao13Salario flag
' into fields, and cmdSeleciona_Click and the fund code box set the filters. sbbButtonBar_Imprime
' selects the employees and, for each one, first calls TestaTransferencia to set a month window.
' It then runs six FichaFinanceira queries through the shared snpValorMensal recordset, turns each
' row into a signed amount with ApuraValor and adds it to per-month arrays. The sums are printed
' as a twelve-row table with a totals row and a page break for each employee.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GPForms
Imports System.Windows.Forms
Partial Friend Class frmFuExtratoContribuicoes
	Inherits frmBase
	
	
    ''' <summary>
    ''' Form_Load fills this with year bounds, and the frmSeleciona dialog fills the rest.
    ''' sbbButtonBar_Imprime reads dtDe and dtAte for its same-year check and cdOrganograma and
    ''' inOrdemClass for the employee query. It also passes the whole record to funSQLSelecao and to
    ''' the work-table routines.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona
	
	
	'IMPORTANTE: declarar tbm em cmdCancelaProcesso
	Dim locCancelaProcesso As Short
	'
	Dim locPrimeira As Short
    ''' <summary>
    ''' TestaTransferencia sets this for the current employee to the inTransferencia of the last
    ''' matching transfer, either "D" or "O", or leaves it empty. When it has a value, the
    ''' reference-year loops keep only the months between LocDtInicio and LocDtFim.
    ''' </summary>
    Dim LocInTransfer As String
	''' <summary>
	''' Month-window bounds kept as dd/mm/yyyy strings. TestaTransferencia starts them at the first
	''' and last day of the reference year and may then narrow one of them to a transfer date.
	''' </summary>
	Dim LocDtInicio As String
	Dim LocDtFim As String
	
    ''' <summary>
    ''' Opened only to check that FuPrVerbas has at least one row before printing starts, and closed
    ''' again straight away.
    ''' </summary>
    Private snpInstalacaoTCEVerbas As DAORecordset
    ''' <summary>
    ''' Holds the employee list for the current run. TestaTransferencia and every per-employee query
    ''' read its current row, so it must stay on the same record until that employee's statement is
    ''' finished.
    ''' </summary>
    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Reused for each of the six per-employee queries. ApuraValor reads the amount columns from
    ''' its current row, so it must be positioned on the same row whose flag values are passed to
    ''' ApuraValor.
    ''' </summary>
    Private snpValorMensal As DAORecordset
	
    Dim locRetorno As Short
    Dim locMascara As String
    Dim LocTamanhoMascara As Short
	''' <summary>
	''' City of the filial. BuscaDadosEmpresa finds it through ProcuraMunicipio, and it is printed
	''' in the header of every statement.
	''' </summary>
	Dim LocCidade As String
	Dim locNmEmpresa As String
	''' <summary>
	''' Read from Instalacao13Salario, and 0 when that table is empty or cannot be read. When
	''' nonzero, rows with tpCalculo 6 and rows with tpCalculo 9 both count. When zero, the
	''' remuneration, base and municipality sums take only tpCalculo 9 rows, and the contributor
	''' sums apply the inDecimo rule instead.
	''' </summary>
	Dim LocNaoTransita13Folha As Short
	''' <summary>
	''' These three hold the key of the last contributor row kept under the inDecimo rule. They are
	''' reset before each query, so a row cannot match a key left over from an earlier query or an
	''' earlier employee.
	''' </summary>
	Dim locDtcompetenciaAnt As String
	Dim loctpCalculoAnt As Short
	Dim loccdVerbaAnt As Short
    ''' <summary>
    ''' Returns the signed amount of the current snpValorMensal row: VlMensal when pInValor is "M",
    ''' otherwise VlIntegral, negated when the final sign is "-". The sign starts from pInOperacao
    ''' and is then adjusted by category and retification. Example: with operation "+", category "D"
    ''' and retification "C", the sign flips to "-", so a VlMensal of 150 read with "M" returns
    ''' -150. With category "P" and any retification other than "B" or "D", the sign is also forced
    ''' to "-" and the same row returns -150.
    ''' </summary>
    Private Function ApuraValor(ByVal pVlMensal As Object, ByVal pVlIntegral As Object, ByVal pTpCategoria As Object, ByVal pInRetificacao As Object, ByVal pInOperacao As Object, ByVal pInValor As Object) As Double
        Dim pInSinal As New VB6FixedString(1)

        ApuraValor = 0
        pInSinal.Value = "+"
        ' When the operation is null, the default "+" is kept.
        If Not IsNull(pInOperacao) Then
            If pInOperacao = "-" Then
                pInSinal.Value = "-"
            End If
        End If

        ' Retification "B" keeps the operation's sign as it is, whatever the category.
        If pInRetificacao <> "B" Then
            ' Categories "P" and "V" follow the same rule: retification "D" inverts the sign and
            ' any other code forces "-". Category "D" is the mirror case: "C" inverts the sign and
            ' any other code forces "+". Any other category keeps the operation's sign.
            If pTpCategoria = "P" Then
                If pInRetificacao = "D" Then
                    If pInSinal.Value = "-" Then
                        pInSinal.Value = "+"
                    Else
                        pInSinal.Value = "-"
                    End If
                Else
                    If pInSinal.Value = "+" Then
                        pInSinal.Value = "-"
                    End If
                End If
            ElseIf pTpCategoria = "D" Then
                If pInRetificacao = "C" Then
                    If pInSinal.Value = "+" Then
                        pInSinal.Value = "-"
                    Else
                        pInSinal.Value = "+"
                    End If
                Else
                    If pInSinal.Value = "-" Then
                        pInSinal.Value = "+"
                    End If
                End If
            ElseIf pTpCategoria = "V" Then
                If pInRetificacao = "D" Then
                    If pInSinal.Value = "-" Then
                        pInSinal.Value = "+"
                    Else
                        pInSinal.Value = "-"
                    End If
                Else
                    If pInSinal.Value = "+" Then
                        pInSinal.Value = "-"
                    End If
                End If
            End If
        End If

        Dim locValor As Double
        locValor = 0

        ' The amount is read from the current row of snpValorMensal. Whichever column pInValor
        ' does not name plays no part in the result.
        If pInSinal.Value = "-" Then
            If pInValor = "M" Then
                locValor = locValor - snpValorMensal("VlMensal").Value
            Else
                locValor = locValor - snpValorMensal("VlIntegral").Value
            End If
        Else
            If pInValor = "M" Then
                locValor = locValor + snpValorMensal("VlMensal").Value
            Else
                locValor = locValor + snpValorMensal("VlIntegral").Value
            End If
        End If

        ApuraValor = locValor
        If locValor < 0 Then locValor = 0
    End Function

	''' <summary>
	''' Reads the first row of the Filial and Empresa join for PFilial and stores the city name and
	''' the filial name in fields. It then loads the Instalacao13Salario flag. LocNaoTransita13Folha
	''' is cleared before that second query, so a failed query or an empty table leaves it at 0.
	''' </summary>
	Private Sub BuscaDadosEmpresa(ByVal PFilial As Object)
		Dim lSnpEmpresa As DAORecordset
		
		glbSQL = "SELECT TOP 1 Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, "
		glbSQL = glbSQL & "Filial.CdPais, Filial.CdUF, Filial.cdMunicipio, Filial.CdLogradouro, Filial.NmFilial, Filial.NrFone, Empresa.TpInscricao "
		' PFilial is concatenated without quotes, so it must be a numeric code.
		glbSQL = glbSQL & "FROM Filial, Empresa WHERE Filial.CdFilial = " & PFilial
        ' If the company query fails, the pointer is restored and the sub returns. In that case
        ' both the city lookup and the 13th-salary flag query are skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, lSnpEmpresa) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not lSnpEmpresa.EOF Then
            LocCidade = ProcuraMunicipio(lSnpEmpresa("cdPais").Value, lSnpEmpresa("cdUF").Value, lSnpEmpresa("cdMunicipio").Value)
            locNmEmpresa = lSnpEmpresa("NmFilial").Value

        End If
        lSnpEmpresa.CLOSE()
        LocNaoTransita13Folha = 0
        glbSQL = "Select * from Instalacao13Salario "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, lSnpEmpresa) Then
            Exit Sub
        End If
        If Not lSnpEmpresa.EOF Then
            LocNaoTransita13Folha = lSnpEmpresa("inNaoTransita13Folha").Value
            lSnpEmpresa.CLOSE()
        End If
    End Sub
	
	''' <summary>
	''' Fills the global lookup parameters that supConsultaTabela reads: the title, table, column
	''' headers, fields, widths, returned column and SQL. The source depends on glbPlataforma: a
	''' value of 1 passes the DAO database name, and any other value passes the ODBC connect string.
	''' </summary>
	Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick
        Try

            'BUSCA PARAMETROS PARA EXECUTAR A CONSULTA
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Fundo de Previdência"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdFundoPrevidencia"
            '
            glbSQL = "SELECT * FROM TipoFundoPrevidencia"
            glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia "

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' glbItemSelect is empty when the lookup was closed without a choice. In that case
            ' focus goes back to the code box.
            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = CStr(glbItemSelect)
                lblTpFundo.Caption = BuscaDescricao("TipoFundoPrevidencia", CStr(glbItemSelect), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
            Else
                SULibrary.modSULIB.supVoltaCampo(mskcdFundoPrevidencia)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

	Private Sub mskcdFundoPrevidencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdFundoPrevidencia.KeyDown
        Try
            Select Case KeyCode

            End Select
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave

        Try
            If (Me.ActiveControl6 Is mskcdFundoPrevidencia) Then Exit Sub
            If Not supValidaCampo(mskcdFundoPrevidencia) Then
                Exit Sub
            End If
            If VB.Val(mskcdFundoPrevidencia.Text) = 0 Then
                mskcdFundoPrevidencia.Text = "0"
                lblTpFundo.Caption = "Todos"
            Else
                lblTpFundo.Caption = BuscaDescricao("TipoFundoPrevidencia", mskcdFundoPrevidencia.Text, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
                If lblTpFundo.Caption = "" Then
                    supSMsgBox("Tipo de Fundo Previdência nao cadastrado!", MsgBoxStyle.Information)
                    supVoltaCampo(mskcdFundoPrevidencia)
                End If
            End If
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub
	
    ''' <summary>
    ''' Button-bar events that have no handler of their own arrive here by name. Only "Seleciona" is
    ''' acted on; any other name is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    Me.cmdSeleciona_Click()
            End Select
        Catch objException As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub
	
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            ' Only raises the flag. The print routine checks it when it reaches Fim.
            locCancelaProcesso = True
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' While printing shows the hourglass, this puts back the default pointer over the cancel
	''' button and moves focus to the button.
	''' </summary>
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

	''' <summary>
	''' Runs the whole report, in this order. It checks that the dates fall in one year, disables
	''' the buttons and shows the progress panel, and requires FuPrVerbas to have rows. It then
	''' builds the work table, runs the employee query and opens the report if there is any
	''' employee. For each employee it runs six queries and prints one statement. Finally it
	''' restores the interface at Fim and closes the report at Fim_Imprime. Runtime errors jump to
	''' Imprime_Err.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		'
		Dim perCambio As Double
		Dim locRetorno As Short
        On Error GoTo Imprime_Err
        Dim Conta As Double
        Dim ContaPag As Double
		Dim locpesqBase13 As Short
		Dim LinhaAUX As New VB6FixedString(182)
		Dim locTexto As String
        locTexto = ""
		' Static arrays keep their storage between calls, but every employee iteration zeroes
		' indices 1 to 12 (1 to 11 for TotMes) before use; index 0 is never used. TotMes holds the
		' totals row: 1 is remuneration and 2 is base. 3 and 4 are the contributor month sum and
		' its last running value. 6 and 7 are the same for the municipality, and 9 and 10 are the
		' same for the grand total.
		Static TotMes(11) As Double
		Static vlRemuneracaoMes(12) As Double
		Static vlBaseCalculoMes(12) As Double
		Static vlContribuinteMes(12) As Double
		Static vlTacumContribuinteMes(12) As Double
		' Eight-character fixed strings that hold the month's vlComplemento text, printed centred
		' in the "%" column.
		Static RefContribuinte() As modFixedString.VB6FixedString_8 = VB6ArrayMethods.CreateArray6(Of modFixedString.VB6FixedString_8)(0, 12)
		Static vlMunicipioMes(12) As Double
		Static vlTacumMunicipioMes(12) As Double
		Static RefMunicipio() As modFixedString.VB6FixedString_8 = VB6ArrayMethods.CreateArray6(Of modFixedString.VB6FixedString_8)(0, 12)
		Static vlTotalGeralMes(12) As Double
		Static vlTacumTotalGeralMes(12) As Double
        ' tacumRemMesParcial is only tested against zero, to decide whether an employee gets a
        ' statement. The other three start as prior-year balances and grow month by month as the
        ' table is printed.
        Dim tacumRemMesParcial, locTacumContribuinte, locTacumMunicipio, TacumTotalGeral As Double
        Dim locRWork As Object

		' A statement covers one calendar year, so the selection's start and end dates must fall
		' in the same year. The year the queries actually filter on comes from mskDtMov.
		If Year(CDate(dadosSelecaoFuncionario.dtDe)) <> Year(CDate(dadosSelecaoFuncionario.dtAte)) Then
			Call supSMsgBox("Ano De/Ate deve ser Igual", MsgBoxStyle.Exclamation)
			Exit Sub
		End If
        On Error GoTo Imprime_Err
        ' These buttons stay disabled while printing runs. They are enabled again at Fim or in the
        ' error handler.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Limpa") = False


        pnlAviso.FloodPercent = 0
        Conta = 0
        ContaPag = 0
        pnlAviso.FloodShowPct = True
        pnlAviso.FloodType = Threed.Constants_FloodType.vb3DDownward
        pnlAviso.Visible = True
        Me.cmdCancelaProcesso.Visible = True

        locTacumContribuinte = 0
        locTacumMunicipio = 0
        TacumTotalGeral = 0
        pnlAviso.FloodColor = Color.Blue
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locCancelaProcesso = False

        ' With no FuPrVerbas rows, no verba is classified for this report, so printing stops
        ' before any work table is built.
        glbSQL = "SELECT * FROM FuPrVerbas"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpInstalacaoTCEVerbas) Then
            GoTo Fim
        End If
        If snpInstalacaoTCEVerbas.EOF Then
            Call supSMsgBox("Falta informar as Verbas para o Relatório", MsgBoxStyle.Exclamation)
            snpInstalacaoTCEVerbas.CLOSE()
            GoTo Fim
        End If
        snpInstalacaoTCEVerbas.CLOSE()

        Me.cmdCancelaProcesso.Visible = True
        locRWork = "Funcionario"
        ' Names the work table after the seconds since midnight: a Timer value of 45296 gives
        ' "Work045296". Because the name never stays "Funcionario", the table substitution further
        ' down always runs.
        locRWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        Call subTabWorkFuncionarioCriacao(locRWork, dadosSelecaoFuncionario, False, False, False)

        ' Returns one row per employee, contract and fund history. It keeps employees that have a
        ' tpCalculo 9 entry in the reference year on a verba of cdTipo 15 or 16, match the
        ' organogram, contribute to the fund and pass funSQLSelecao. An employee with two fund
        ' histories returns two rows and is processed once for each fund.
        glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Lotacao.cdLotacao, Funcionario.dtRescisao, Funcionario.CdFilial, Pessoa.nmFuncionario, HistoricoFundoPrevidencia.cdFundoPrevidencia "
        If locRetorno > 0 Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x,  "
        End If
        glbSQL = glbSQL & " FROM Funcionario, FichaFinanceira, Pessoa, lotacao, FuPrVerbas, TipoFundoPrevidencia, HistoricoFundoPrevidencia "
        glbSQL = glbSQL & " WHERE (Lotacao.CdLocal = Funcionario.CdLocal) " & " AND (Funcionario.CdMatricula = FichaFinanceira.CdMatricula) " & " AND (Funcionario.sqcontrato = FichaFinanceira.Sqcontrato) "
        glbSQL = glbSQL & " AND (funcionario.cdPessoa = Pessoa.cdPessoa) "
        glbSQL = glbSQL & " AND (FichaFinanceira.CdVerba = FuPrVerbas.cdVerba) "
        glbSQL = glbSQL & " AND ((FuPrVerbas.cdTipo = 15) "
        glbSQL = glbSQL & "  or  (FuPrVerbas.cdTipo = 16)) "
        glbSQL = glbSQL & " AND ((FichaFinanceira.tpCalculo = 9)) "

        'PARAMETRO ORGANOGRAMA
        glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        'PARAMETRO ANO REFERENCIA
        glbSQL = glbSQL & " AND (YEAR(FichaFinanceira.dtCompetencia) = " & mskDtMov.Text & ")"
        'PARAMETRO QUE NÃO CONTRIBUI
        glbSQL = glbSQL & " AND (Funcionario.InContribuiFundoPrev <> False) "

        glbSQL = glbSQL & " AND (Funcionario.CdMatricula = HistoricoFundoPrevidencia.CdMatricula)" & "  AND (Funcionario.sqcontrato = HistoricoFundoPrevidencia.Sqcontrato) "
        glbSQL = glbSQL & " AND (TipoFundoPrevidencia.cdFundoPrevidencia = HistoricoFundoPrevidencia.cdFundoPrevidencia) "
        'PARAMETRO Fundo PREVIDENCIA
        If Val(mskcdFundoPrevidencia.Text) > 0 Then
            glbSQL = glbSQL & " AND (TipoFundoPrevidencia.cdFundoPrevidencia = " & CStr(CLng(Val(mskcdFundoPrevidencia.Text))) & ") "
        End If
        glbSQL = glbSQL & funSQLSelecao(CStr(locRWork), dadosSelecaoFuncionario)
        glbSQL = glbSQL & " ORDER BY "
        If locRetorno > 0 Then
            glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & "), "
        End If
        ' "A" orders the employees by name; any other value orders them by matrícula and contract.
        ' The fund code comes last, so one employee's fund rows stay together.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, HistoricoFundoPrevidencia.cdFundoPrevidencia "
        Else
            glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, HistoricoFundoPrevidencia.cdFundoPrevidencia "
        End If
        ' Rewrites the SQL so that it reads the work table built above instead of Funcionario.
        If locRWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(CStr(locRWork), glbSQL)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpFuncionario) Then
            GoTo Fim
        End If
        ' Progress percentage per employee; 40 employees give 2.5 each. With no employees it stays
        ' 0.
        If snpFuncionario.RecordCount > 0 Then
            perCambio = 100 / snpFuncionario.RecordCount
        End If
        Me.cmdCancelaProcesso.Visible = True
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.FloodPercent = 0
        Conta = 0
        Me.cmdCancelaProcesso.Visible = True
        ' The report is opened only when there is at least one employee. frmConfiguracoesRelatorio
        ' is tagged before supInicializaRelatorio is called with width 180.
        If Not snpFuncionario.EOF Then
            supParametrosConfiguracaoRelatorio("C", 0, "extco@@@.rel", -1, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

            If Not supInicializaRelatorio(180, "<@ @>", Nothing) Then
                GoTo Fim
            End If
        End If

        Do While Not snpFuncionario.EOF
            ' Resets every per-employee accumulator. The arrays are Static, so without this reset
            ' the previous employee's values would carry over.
            For locpesqBase13 = 1 To 11
                TotMes(locpesqBase13) = 0
            Next
            For locpesqBase13 = 1 To 12
                vlRemuneracaoMes(locpesqBase13) = 0
                vlBaseCalculoMes(locpesqBase13) = 0
                vlContribuinteMes(locpesqBase13) = 0
                vlTacumContribuinteMes(locpesqBase13) = 0
                vlMunicipioMes(locpesqBase13) = 0
                vlTacumMunicipioMes(locpesqBase13) = 0
                vlTotalGeralMes(locpesqBase13) = 0
                vlTacumTotalGeralMes(locpesqBase13) = 0
                RefContribuinte(locpesqBase13).Value = ""
                RefMunicipio(locpesqBase13).Value = ""
            Next
            locTacumContribuinte = 0
            locTacumMunicipio = 0
            TacumTotalGeral = 0
            tacumRemMesParcial = 0

            ' Clears the deduplication key. The remuneration and base sections do not use it, but
            ' the contributor sections do.
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0

            ' Must run before the queries below. It reads snpFuncionario's current row and sets
            ' the month window used by the reference-year sections.
            Call TestaTransferencia()
            'REMUNERAÇÃO TOTAL
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 9 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) = " & mskDtMov.Text & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If
            Do While Not snpValorMensal.EOF
                ' The month of competence, from 1 to 12, is the index into every month array.
                locpesqBase13 = Month(snpValorMensal("DtCompetencia").Value)
                ' With a transfer, months outside LocDtInicio to LocDtFim are skipped. An "O"
                ' transfer dated 15 April sets LocDtInicio in April, so January to March are
                ' skipped. A "D" transfer dated 10 September sets LocDtFim to 9 September, so
                ' October to December are skipped. The "D" and "O" branches apply the same test.
                If LocInTransfer = "D" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha_Acumula_TacumRem
                        End If
                    End If
                ElseIf LocInTransfer = "O" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha_Acumula_TacumRem
                        End If
                    End If
                End If
                ' Applies the LocNaoTransita13Folha rule: a nonzero flag counts tpCalculo 6 and 9,
                ' and a zero flag counts only 9.
                If LocNaoTransita13Folha Then
                    vlRemuneracaoMes(locpesqBase13) = vlRemuneracaoMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                Else
                    If snpValorMensal("tpCalculo").Value = 9 Then
                        vlRemuneracaoMes(locpesqBase13) = vlRemuneracaoMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    End If
                End If
                ' Adds the month's running sum after each row, not the row's own amount. Two March
                ' rows of 100 and 50 add 100 and then 150. The total is only ever compared with
                ' zero.
                tacumRemMesParcial = tacumRemMesParcial + vlRemuneracaoMes(locpesqBase13)
' Rows outside the window jump here and go straight to MoveNext, leaving every sum untouched.
Linha_Acumula_TacumRem:
                snpValorMensal.MoveNext()
            Loop
            snpValorMensal.CLOSE()
            'BASE DE CÁLCULO
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0
            ' BASE DE CÁLCULO repeats the same steps for verbas of cdTipo 10, summing into
            ' vlBaseCalculoMes.
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 10 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) = " & mskDtMov.Text & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If
            Do While Not snpValorMensal.EOF
                locpesqBase13 = Month(snpValorMensal("DtCompetencia").Value)
                If LocInTransfer = "D" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha2_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha2_Acumula_TacumRem
                        End If
                    End If
                ElseIf LocInTransfer = "O" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha2_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha2_Acumula_TacumRem
                        End If
                    End If
                End If
                If LocNaoTransita13Folha Then
                    vlBaseCalculoMes(locpesqBase13) = vlBaseCalculoMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                Else
                    If snpValorMensal("tpCalculo").Value = 9 Then
                        vlBaseCalculoMes(locpesqBase13) = vlBaseCalculoMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    End If
                End If
                tacumRemMesParcial = tacumRemMesParcial + vlBaseCalculoMes(locpesqBase13)
Linha2_Acumula_TacumRem:
                snpValorMensal.MoveNext()
            Loop
            snpValorMensal.CLOSE()
            'CONTRIBUINTE - ANOS ANTERIORES
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0
            ' Sums contributor verbas (cdTipo 15) from every year before the reference year into
            ' locTacumContribuinte, with no month window. The result opens the contributor
            ' ACUMULADO column. The ORDER BY groups rows by competence and calculation type for
            ' the inDecimo check.
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.VlComplemento, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor, FuPrVerbas.inDecimo "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 15 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) < " & mskDtMov.Text & ")"
            glbSQL = glbSQL & " ORDER BY dtcompetencia, tpcalculo,FichaFinanceira.cdverba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If

            Do While Not snpValorMensal.EOF
                If LocNaoTransita13Folha Then
                    locTacumContribuinte = locTacumContribuinte + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                Else
                    ' With inDecimo set and the flag zero, a row is skipped when its competence
                    ' and verba match the last kept key but its tpCalculo differs; otherwise it
                    ' becomes the new key. Example: a December row for verba 50 with tpCalculo 6
                    ' is kept. The next row, December, verba 50, tpCalculo 9, is then skipped.
                    If snpValorMensal("inDecimo").Value Then
                        If (locDtcompetenciaAnt = snpValorMensal("DtCompetencia").Value And loccdVerbaAnt = snpValorMensal("cdverba").Value) Then
                            If loctpCalculoAnt <> snpValorMensal("tpCalculo").Value Then
                                GoTo Linha3_Acumula_TacumRem
                            End If
                        Else
                            locDtcompetenciaAnt = snpValorMensal("DtCompetencia").Value
                            loctpCalculoAnt = snpValorMensal("tpCalculo").Value
                            loccdVerbaAnt = snpValorMensal("cdverba").Value
                        End If
                        ' December rows with retification "C" are left out. Rows for other months
                        ' count whatever their retification.
                        If Month(snpValorMensal("DtCompetencia").Value) = 12 Then
                            If snpValorMensal("inRetificacao").Value <> "C" Then
                                locTacumContribuinte = locTacumContribuinte + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                            End If
                        Else
                            locTacumContribuinte = locTacumContribuinte + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                        End If
                    Else
                        locTacumContribuinte = locTacumContribuinte + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    End If
                End If
                ' Adds the running balance after each kept row; as above, this total only serves
                ' the zero test.
                tacumRemMesParcial = tacumRemMesParcial + locTacumContribuinte
Linha3_Acumula_TacumRem:
                snpValorMensal.MoveNext()
            Loop
            ' The prior-year contributor balance also opens the grand-total ACUMULADO.
            TacumTotalGeral = TacumTotalGeral + locTacumContribuinte
            snpValorMensal.CLOSE()
            'CONTRIBUINTE - ANO DE REFERÊNCIA
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0
            ' The same contributor verbas for the reference year, summed into vlContribuinteMes
            ' with the month window and the inDecimo rule applied. RefContribuinte keeps the
            ' vlComplemento of the last counted row of each month.
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.VlComplemento, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor, FuPrVerbas.inDecimo "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 15 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) = " & mskDtMov.Text & ")"
            glbSQL = glbSQL & " ORDER BY dtcompetencia, tpcalculo,FichaFinanceira.cdverba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If
            Do While Not snpValorMensal.EOF
                locpesqBase13 = Month(snpValorMensal("DtCompetencia").Value)
                If LocInTransfer = "D" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha4_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha4_Acumula_TacumRem
                        End If
                    End If
                ElseIf LocInTransfer = "O" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha4_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha4_Acumula_TacumRem
                        End If
                    End If
                End If
                If LocNaoTransita13Folha Then
                    vlContribuinteMes(locpesqBase13) = vlContribuinteMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    RefContribuinte(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                Else
                    If snpValorMensal("inDecimo").Value Then
                        If (locDtcompetenciaAnt = snpValorMensal("DtCompetencia").Value And loccdVerbaAnt = snpValorMensal("cdverba").Value) Then
                            If loctpCalculoAnt <> snpValorMensal("tpCalculo").Value Then
                                GoTo Linha4_Acumula_TacumRem
                            End If
                        Else
                            locDtcompetenciaAnt = snpValorMensal("DtCompetencia").Value
                            loctpCalculoAnt = snpValorMensal("tpCalculo").Value
                            loccdVerbaAnt = snpValorMensal("cdverba").Value
                        End If
                        If Month(snpValorMensal("DtCompetencia").Value) = 12 Then
                            If snpValorMensal("inRetificacao").Value <> "C" Then
                                vlContribuinteMes(locpesqBase13) = vlContribuinteMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                                RefContribuinte(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                            End If
                        Else
                            vlContribuinteMes(locpesqBase13) = vlContribuinteMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                            RefContribuinte(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                        End If
                    Else
                        vlContribuinteMes(locpesqBase13) = vlContribuinteMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                        RefContribuinte(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                    End If
                End If
                tacumRemMesParcial = tacumRemMesParcial + vlContribuinteMes(locpesqBase13)
Linha4_Acumula_TacumRem:
                snpValorMensal.MoveNext()
            Loop
            snpValorMensal.CLOSE()
            'MUNICÍPIO - ANOS ANTERIORES
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0
            ' Sums municipality verbas (cdTipo 16) from prior years into locTacumMunicipio. There
            ' is no inDecimo rule here; with the flag zero, only tpCalculo 9 rows count.
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.VlComplemento, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 16 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) < " & mskDtMov.Text & ")"
            glbSQL = glbSQL & " ORDER BY dtcompetencia, tpcalculo,FichaFinanceira.cdverba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If

            Do While Not snpValorMensal.EOF
                If LocNaoTransita13Folha Then
                    locTacumMunicipio = locTacumMunicipio + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                Else
                    If snpValorMensal("tpCalculo").Value = 9 Then
                        locTacumMunicipio = locTacumMunicipio + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    End If
                End If
                snpValorMensal.MoveNext()
            Loop
            ' The prior municipality balance opens the grand total and also feeds the zero test.
            TacumTotalGeral = TacumTotalGeral + locTacumMunicipio
            tacumRemMesParcial = tacumRemMesParcial + locTacumMunicipio
            snpValorMensal.CLOSE()
            'MUNICÍPIO - ANO DE REFERÊNCIA
            locDtcompetenciaAnt = "0"
            loctpCalculoAnt = 0
            loccdVerbaAnt = 0
            ' Reference-year municipality verbas, summed into vlMunicipioMes with the month window
            ' applied. RefMunicipio takes vlComplemento the same way as for the contributor.
            glbSQL = "SELECT FichaFinanceira.dtCompetencia, FichaFinanceira.tpCalculo, FichaFinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.vlIntegral, FichaFinanceira.inRetificacao, FichaFinanceira.VlComplemento, Verba.tpCategoria, FuPrVerbas.inOperacao, FuPrVerbas.inValor "
            glbSQL = glbSQL & " FROM FichaFinanceira, Verba, FuPrVerbas "
            glbSQL = glbSQL & " Where (FichaFinanceira.cdVerba = FuPrVerbas.CdVerba) "
            glbSQL = glbSQL & " and (FuPrVerbas.cdTipo = 16 ) "
            glbSQL = glbSQL & " and (FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 6) "
            glbSQL = glbSQL & " and (Verba.cdVerba = FichaFinanceira.cdVerba) "
            glbSQL = glbSQL & " and (YEAR(FichaFinanceira.dtCompetencia) = " & mskDtMov.Text & ")"
            glbSQL = glbSQL & " ORDER BY dtcompetencia, tpcalculo,FichaFinanceira.cdverba"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpValorMensal) Then
                Exit Sub
            End If
            Do While Not snpValorMensal.EOF
                locpesqBase13 = Month(snpValorMensal("DtCompetencia").Value)
                If LocInTransfer = "D" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha5_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha5_Acumula_TacumRem
                        End If
                    End If
                ElseIf LocInTransfer = "O" Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) = CDbl(Me.mskDtMov.Text) Then
                        If locpesqBase13 < Month(VB6Methods.CDate6(LocDtInicio)) Then
                            GoTo Linha5_Acumula_TacumRem
                        End If
                        If locpesqBase13 > Month(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo Linha5_Acumula_TacumRem
                        End If
                    End If
                End If
                If LocNaoTransita13Folha Then
                    vlMunicipioMes(locpesqBase13) = vlMunicipioMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                    RefMunicipio(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                Else
                    If snpValorMensal("tpCalculo").Value = 9 Then
                        vlMunicipioMes(locpesqBase13) = vlMunicipioMes(locpesqBase13) + ApuraValor(snpValorMensal("VlMensal").Value, snpValorMensal("VlIntegral").Value, snpValorMensal("TpCategoria").Value, snpValorMensal("inRetificacao").Value, snpValorMensal("inOperacao").Value, snpValorMensal("InValor").Value)
                        RefMunicipio(locpesqBase13).Value = snpValorMensal("vlComplemento").Value
                    End If
                End If
                tacumRemMesParcial = tacumRemMesParcial + vlMunicipioMes(locpesqBase13)
Linha5_Acumula_TacumRem:
                snpValorMensal.MoveNext()
            Loop
            snpValorMensal.CLOSE()

            ' An employee whose sums are all zero gets no statement and uses no page number.
            If tacumRemMesParcial <> 0 Then
                supImprimeLinha("", "")
                supImprimeLinha("", "")
                ' The page number counts the statements printed in this run, one page per
                ' employee.
                ContaPag = ContaPag + 1
                ' The title is built from the upper-cased description of the employee row's fund
                ' code.
                LinhaAUX.Value = UCase(BuscaDescricao("TipoFundoPrevidencia", CStr(snpFuncionario("CdFundoPrevidencia").Value), "cdFundoPrevidencia", "dsFundoPrevidencia", ""))
                glbSQL = "EXTRATO DO REGISTRO DAS CONTRIBUIÇÕES AO " & LinhaAUX.Value
                LinhaAUX.Value = Space(182)
                ' supMontaLinha writes text into the 182-character LinhaAUX at a start column,
                ' with a width and an alignment code. The title takes 172 columns from column 1,
                ' and the page number takes 10 from column 173.
                supMontaLinha(LinhaAUX, Space(10) & Trim(glbSQL), 172, "C", 1)
                supMontaLinha(LinhaAUX, "  Pag. " & VB6Methods.Format6(ContaPag, "000", 0, 0), 10, "E", 173)
                supImprimeLinha(LinhaAUX.Value, "")
                glbSQL = "(Portaria MPAS 4.992/99, art. 2º, VII e art. 12º)"
                supMontaLinha(LinhaAUX, Space(10) & Trim(glbSQL), 182, "C", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supImprimeLinha("", "")
                supImprimeLinha("", "")
                supMontaLinha(LinhaAUX, Space(10) & VB6Methods.String6(162, "_"), 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|" & Space(79) & "|" & Space(80) & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                ' The city is padded to 67 characters so that the year and issue-date cells start
                ' at a fixed column. The employee name below is padded to 57 characters for the
                ' same reason.
                supMontaLinha(LinhaAUX, Space(10) & "|Município: " & UCase(LocCidade) & VB6Methods.String6(67 - VB6Methods.Len6(UCase(LocCidade)), " ") & " |Ano: " & VB6Methods.Format6(mskDtMov.Text, "0000", 0, 0) & Space(47) & "Data Emissão: " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|" & VB6Methods.String6(79, "_") & "|" & VB6Methods.String6(80, "_") & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|" & Space(79) & "|" & Space(80) & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|Nome do Contribuinte: " & UCase(snpFuncionario("nmFuncionario").Value) & VB6Methods.String6(57 - VB6Methods.Len6(UCase(snpFuncionario("nmFuncionario").Value)), " ") & "|Matrícula: " & VB6Methods.Format6(snpFuncionario("cdMatricula").Value, "0000000", 0, 0) & " " & VB6Methods.Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0) & Space(59) & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|" & VB6Methods.String6(79, "_") & "|" & VB6Methods.String6(80, "_") & "|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                ' The column widths in these header boxes must match the cell widths used in the
                ' month rows and in the totals row.
                supMontaLinha(LinhaAUX, Space(10) & "|       | REMUNERAÇÃO | REMUNERAÇÃO |                CONTRIBUINTE               |                 MUNÍCIPIO                 |             TOTAL GERAL            |", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|  MÊS  | TOTAL R$    |    BASE     |___________________________________________|__________________________________________ |____________________________________|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|       |             |   CÁLCULO   |   %   |  R$ MÊS  |  R$ ANO   |ACUMULADO R$|   %   |  R$ MÊS  |  R$ ANO   |ACUMULADO R$|  R$ MÊS  |  R$ ANO   | ACUMULADO R$|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "|_______|_____________|_____________|_______|__________|___________|____________|_______|__________|___________|____________|__________|___________|_____________|", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")

                ' Builds and prints one row per month. Remuneration and base are zeroed when the
                ' month has no contributor or municipality amount, and negative values are shown
                ' as zero.
                For locpesqBase13 = 1 To 12
                    If vlContribuinteMes(locpesqBase13) = 0 And vlMunicipioMes(locpesqBase13) = 0 Then
                        vlRemuneracaoMes(locpesqBase13) = 0
                        vlBaseCalculoMes(locpesqBase13) = 0
                    End If
                    If vlRemuneracaoMes(locpesqBase13) < 0 Then
                        vlRemuneracaoMes(locpesqBase13) = 0
                    End If
                    If vlBaseCalculoMes(locpesqBase13) < 0 Then
                        vlBaseCalculoMes(locpesqBase13) = 0
                    End If
                    ' Only months with a positive amount feed the running totals.
                    ' vlTacumContribuinteMes adds the previous month's value, so January 100 and
                    ' February 120 give 100 and 220. locTacumContribuinte starts from the
                    ' prior-year balance, so with 1,000 carried in, January's ACUMULADO shows
                    ' 1,100.
                    If vlContribuinteMes(locpesqBase13) > 0 Then
                        vlTacumContribuinteMes(locpesqBase13) = vlTacumContribuinteMes(locpesqBase13) + vlContribuinteMes(locpesqBase13)
                        locTacumContribuinte = locTacumContribuinte + vlContribuinteMes(locpesqBase13)
                        vlTotalGeralMes(locpesqBase13) = vlTotalGeralMes(locpesqBase13) + vlContribuinteMes(locpesqBase13)
                        TacumTotalGeral = TacumTotalGeral + vlContribuinteMes(locpesqBase13)
                        TotMes(3) = TotMes(3) + vlContribuinteMes(locpesqBase13)
                        If locpesqBase13 > 1 Then
                            vlTacumContribuinteMes(locpesqBase13) = vlTacumContribuinteMes(locpesqBase13) + vlTacumContribuinteMes(locpesqBase13 - 1)
                        End If
                        If vlTacumContribuinteMes(locpesqBase13) > 0 Then
                            ' TotMes(4) ends as the last positive running value, not as a sum of
                            ' months.
                            TotMes(4) = vlTacumContribuinteMes(locpesqBase13)
                        End If
                    End If
                    If vlMunicipioMes(locpesqBase13) > 0 Then
                        vlTacumMunicipioMes(locpesqBase13) = vlTacumMunicipioMes(locpesqBase13) + vlMunicipioMes(locpesqBase13)
                        locTacumMunicipio = locTacumMunicipio + vlMunicipioMes(locpesqBase13)
                        vlTotalGeralMes(locpesqBase13) = vlTotalGeralMes(locpesqBase13) + vlMunicipioMes(locpesqBase13)
                        TacumTotalGeral = TacumTotalGeral + vlMunicipioMes(locpesqBase13)
                        TotMes(6) = TotMes(6) + vlMunicipioMes(locpesqBase13)
                        If locpesqBase13 > 1 Then
                            vlTacumMunicipioMes(locpesqBase13) = vlTacumMunicipioMes(locpesqBase13) + vlTacumMunicipioMes(locpesqBase13 - 1)
                        End If
                        If vlTacumMunicipioMes(locpesqBase13) > 0 Then
                            TotMes(7) = vlTacumMunicipioMes(locpesqBase13)
                        End If
                    End If
                    ' The month's grand running total is the sum of the two running columns, and
                    ' it is set only in months that have a contribution.
                    If vlContribuinteMes(locpesqBase13) > 0 Or vlMunicipioMes(locpesqBase13) > 0 Then
                        vlTacumTotalGeralMes(locpesqBase13) = vlTacumContribuinteMes(locpesqBase13) + vlTacumMunicipioMes(locpesqBase13)
                    End If
                    TotMes(1) = TotMes(1) + vlRemuneracaoMes(locpesqBase13)
                    TotMes(2) = TotMes(2) + vlBaseCalculoMes(locpesqBase13)
                    TotMes(9) = TotMes(9) + vlTotalGeralMes(locpesqBase13)
                    If vlTacumTotalGeralMes(locpesqBase13) > 0 Then
                        TotMes(10) = vlTacumTotalGeralMes(locpesqBase13)
                    End If

                    ' glbSQL serves as a text buffer here. Each number is formatted and then
                    ' left-padded to its cell width: 1234.5 with "#,###,##0.00" gives 8
                    ' characters, padded with 4 spaces to width 12. A value wider than its cell is
                    ' written unpadded, with a narrower border.
                    glbSQL = "|  " & VB6Methods.Format6(locpesqBase13, "00", 0, 0) & "   |"
                    If 12 - VB6Methods.Len6(VB6Methods.Format6(vlRemuneracaoMes(locpesqBase13), "#,###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(12 - VB6Methods.Len6(VB6Methods.Format6(vlRemuneracaoMes(locpesqBase13), "#,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlRemuneracaoMes(locpesqBase13), "#,###,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlRemuneracaoMes(locpesqBase13), "#,###,##0.00", 0, 0) & "|"
                    End If
                    If 12 - VB6Methods.Len6(VB6Methods.Format6(vlBaseCalculoMes(locpesqBase13), "#,###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(12 - VB6Methods.Len6(VB6Methods.Format6(vlBaseCalculoMes(locpesqBase13), "#,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlBaseCalculoMes(locpesqBase13), "#,###,##0.00", 0, 0) & " | "
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlBaseCalculoMes(locpesqBase13), "#,###,##0.00", 0, 0) & " | "
                    End If
                    ' Centres the text in 5 characters: "2.5" gets CInt((5-3)/2) = 1 leading space
                    ' and one trailing space, giving " 2.5 ". Text longer than 5 characters is
                    ' replaced by blanks.
                    If Trim(RefContribuinte(locpesqBase13).Value) <> "" Then
                        locTexto = Trim(RefContribuinte(locpesqBase13).Value)
                        If VB6Methods.Len6(locTexto) > 5 Then
                            locTexto = Space(5)
                        Else
                            locTexto = VB6Methods.String6(CInt((5 - VB6Methods.Len6(locTexto)) / 2), " ") & locTexto
                            locTexto = locTexto & VB6Methods.String6(5 - VB6Methods.Len6(locTexto), " ")
                        End If
                    Else
                        locTexto = Space(5)
                    End If
                    glbSQL = glbSQL & locTexto & " |"
                    If 9 - VB6Methods.Len6(VB6Methods.Format6(vlContribuinteMes(locpesqBase13), "##,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(9 - VB6Methods.Len6(VB6Methods.Format6(vlContribuinteMes(locpesqBase13), "##,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlContribuinteMes(locpesqBase13), "##,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = VB6Methods.Format6(vlContribuinteMes(locpesqBase13), "##,##0.00", 0, 0) & "|"
                    End If
                    If 10 - VB6Methods.Len6(VB6Methods.Format6(vlTacumContribuinteMes(locpesqBase13), "###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(vlTacumContribuinteMes(locpesqBase13), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlTacumContribuinteMes(locpesqBase13), "###,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlTacumContribuinteMes(locpesqBase13), "###,##0.00", 0, 0) & "|"
                    End If
                    ' The ACUMULADO cell is filled only in months that have a contribution; other
                    ' months get 11 blanks.
                    If 11 - VB6Methods.Len6(VB6Methods.Format6(If(vlContribuinteMes(locpesqBase13) > 0, locTacumContribuinte, 0), "####,##0.00", 0, 0)) > 0 Then
                        If vlContribuinteMes(locpesqBase13) > 0 Then
                            glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(If(vlContribuinteMes(locpesqBase13) > 0, locTacumContribuinte, 0), "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(If(vlContribuinteMes(locpesqBase13) > 0, locTacumContribuinte, 0), "####,##0.00", 0, 0) & " | "
                        Else
                            glbSQL = glbSQL & Space(11) & " | "
                        End If
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(If(vlContribuinteMes(locpesqBase13) > 0, locTacumContribuinte, 0), "####,##0.00", 0, 0) & "| "
                    End If
                    ' Centred the same way as the contributor text.
                    If Trim(RefMunicipio(locpesqBase13).Value) <> "" Then
                        locTexto = Trim(RefMunicipio(locpesqBase13).Value)
                        locTexto = VB6Methods.String6(CInt((5 - VB6Methods.Len6(locTexto)) / 2), " ") & locTexto
                        locTexto = locTexto & VB6Methods.String6(5 - VB6Methods.Len6(locTexto), " ")
                    Else
                        locTexto = Space(5)
                    End If
                    glbSQL = glbSQL & locTexto & " |"
                    If 9 - VB6Methods.Len6(VB6Methods.Format6(vlMunicipioMes(locpesqBase13), "##,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(9 - VB6Methods.Len6(VB6Methods.Format6(vlMunicipioMes(locpesqBase13), "##,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlMunicipioMes(locpesqBase13), "##,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlMunicipioMes(locpesqBase13), "##,##0.00", 0, 0) & "|"
                    End If
                    If 10 - VB6Methods.Len6(VB6Methods.Format6(vlTacumMunicipioMes(locpesqBase13), "###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(vlTacumMunicipioMes(locpesqBase13), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlTacumMunicipioMes(locpesqBase13), "###,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlTacumMunicipioMes(locpesqBase13), "###,##0.00", 0, 0) & "|"
                    End If
                    ' In the municipality ACUMULADO, a month with no municipality amount shows
                    ' 0.00 rather than blanks.
                    If 11 - VB6Methods.Len6(VB6Methods.Format6(If(vlMunicipioMes(locpesqBase13) > 0, locTacumMunicipio, 0), "####,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(If(vlMunicipioMes(locpesqBase13) > 0, locTacumMunicipio, 0), "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(If(vlMunicipioMes(locpesqBase13) > 0, locTacumMunicipio, 0), "####,##0.00", 0, 0) & " |"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(If(vlMunicipioMes(locpesqBase13) > 0, locTacumMunicipio, 0), "####,##0.00", 0, 0) & "|"
                    End If
                    If 10 - VB6Methods.Len6(VB6Methods.Format6(vlTotalGeralMes(locpesqBase13), "###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(vlTotalGeralMes(locpesqBase13), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlTotalGeralMes(locpesqBase13), "###,##0.00", 0, 0) & "|"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlTotalGeralMes(locpesqBase13), "###,##0.00", 0, 0) & "|"
                    End If
                    If 11 - VB6Methods.Len6(VB6Methods.Format6(vlTacumTotalGeralMes(locpesqBase13), "####,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(vlTacumTotalGeralMes(locpesqBase13), "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(vlTacumTotalGeralMes(locpesqBase13), "####,##0.00", 0, 0) & "|"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(vlTacumTotalGeralMes(locpesqBase13), "####,##0.00", 0, 0) & "|"
                    End If
                    ' The grand ACUMULADO is both prior balances plus every positive month so far.
                    ' It shows 0.00 in months whose total is not positive.
                    If 13 - VB6Methods.Len6(VB6Methods.Format6(If(vlTotalGeralMes(locpesqBase13) > 0, TacumTotalGeral, 0), "##,###,##0.00", 0, 0)) > 0 Then
                        glbSQL = glbSQL & VB6Methods.String6(13 - VB6Methods.Len6(VB6Methods.Format6(If(vlTotalGeralMes(locpesqBase13) > 0, TacumTotalGeral, 0), "##,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(If(vlTotalGeralMes(locpesqBase13) > 0, TacumTotalGeral, 0), "##,###,##0.00", 0, 0) & "|"
                    Else
                        glbSQL = glbSQL & VB6Methods.Format6(If(vlTotalGeralMes(locpesqBase13) > 0, TacumTotalGeral, 0), "##,###,##0.00", 0, 0) & "|"
                    End If
                    supMontaLinha(LinhaAUX, Space(10) & glbSQL, 182, "E", 1)
                    supImprimeLinha(LinhaAUX.Value, "")
                    supMontaLinha(LinhaAUX, Space(10) & "|_______|_____________|_____________|_______|__________|___________|____________|_______|__________|___________|____________|__________|___________|_____________|", 182, "E", 1)
                    supImprimeLinha(LinhaAUX.Value, "")
                Next

                ' Totals row, using the same cell layout as the month rows.
                glbSQL = "| TOTAL |"
                If 12 - VB6Methods.Len6(VB6Methods.Format6(TotMes(1), "#,###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(12 - VB6Methods.Len6(VB6Methods.Format6(TotMes(1), "#,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(1), "#,###,##0.00", 0, 0) & " |"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(1), "#,###,##0.00", 0, 0) & "|"
                End If
                If 11 - VB6Methods.Len6(VB6Methods.Format6(TotMes(2), "#,###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(TotMes(2), "#,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(2), "#,###,##0.00", 0, 0) & "  | "
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(2), "#,###,##0.00", 0, 0) & " | "
                End If
                glbSQL = glbSQL & VB6Methods.String6(5, " ") & " |"
                If 9 - VB6Methods.Len6(VB6Methods.Format6(TotMes(3), "##,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(9 - VB6Methods.Len6(VB6Methods.Format6(TotMes(3), "##,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(3), "##,##0.00", 0, 0) & " |"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(3), "##,##0.00", 0, 0) & "|"
                End If
                If 10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(4), "###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(4), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(4), "###,##0.00", 0, 0) & " |"
                Else
                    glbSQL = VB6Methods.Format6(TotMes(4), "###,##0.00", 0, 0) & "|"
                End If
                ' The contributor ACUMULADO total is the whole balance: prior years plus every
                ' positive month of the reference year.
                If 11 - VB6Methods.Len6(VB6Methods.Format6(locTacumContribuinte, "####,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(locTacumContribuinte, "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(locTacumContribuinte, "####,##0.00", 0, 0) & " | "
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(locTacumContribuinte, "####,##0.00", 0, 0) & "| "
                End If
                glbSQL = glbSQL & VB6Methods.String6(5, " ") & " |"
                If 9 - VB6Methods.Len6(VB6Methods.Format6(TotMes(6), "##,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(9 - VB6Methods.Len6(VB6Methods.Format6(TotMes(6), "##,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(6), "##,##0.00", 0, 0) & " |"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(6), "##,##0.00", 0, 0) & "|"
                End If
                If 10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(7), "###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(7), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(7), "###,##0.00", 0, 0) & " |"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(7), "###,##0.00", 0, 0) & " |"
                End If
                If 11 - VB6Methods.Len6(VB6Methods.Format6(locTacumMunicipio, "####,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(locTacumMunicipio, "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(locTacumMunicipio, "####,##0.00", 0, 0) & " |"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(locTacumMunicipio, "####,##0.00", 0, 0) & " |"
                End If
                If 10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(9), "###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(10 - VB6Methods.Len6(VB6Methods.Format6(TotMes(9), "###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(9), "###,##0.00", 0, 0) & "|"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(9), "###,##0.00", 0, 0) & "|"
                End If
                If 11 - VB6Methods.Len6(VB6Methods.Format6(TotMes(10), "####,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(11 - VB6Methods.Len6(VB6Methods.Format6(TotMes(10), "####,##0.00", 0, 0)), " ") & VB6Methods.Format6(TotMes(10), "####,##0.00", 0, 0) & "|"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TotMes(10), "####,##0.00", 0, 0) & "|"
                End If
                If 13 - VB6Methods.Len6(VB6Methods.Format6(TacumTotalGeral, "##,###,##0.00", 0, 0)) > 0 Then
                    glbSQL = glbSQL & VB6Methods.String6(13 - VB6Methods.Len6(VB6Methods.Format6(TacumTotalGeral, "##,###,##0.00", 0, 0)), " ") & VB6Methods.Format6(TacumTotalGeral, "##,###,##0.00", 0, 0) & "|"
                Else
                    glbSQL = glbSQL & VB6Methods.Format6(TacumTotalGeral, "##,###,##0.00", 0, 0) & "|"
                End If
                supMontaLinha(LinhaAUX, Space(10) & glbSQL, 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                supMontaLinha(LinhaAUX, Space(10) & "_________________________________________________________________________________________________________________________________________________________________", 182, "E", 1)
                supImprimeLinha(LinhaAUX.Value, "")
                ' Character 12 is a form feed, so each statement ends its page.
                supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
            End If

            ' Progress bar: after 10 of 40 employees the panel shows 25 percent. Once more than
            ' half the list is done, the text colour is set to the panel's back colour.
            snpFuncionario.MoveNext()
            Conta = Conta + 1
            pnlAviso.FloodPercent = CShort(Conta * perCambio)
            If Conta > snpFuncionario.RecordCount / 2 Then
                pnlAviso.ForeColor = VB6Support.FromOleColor6(&H80FFFF)
            End If
            If snpFuncionario.EOF Then Exit Do
        Loop
        snpFuncionario.CLOSE()

' Reached at the normal end and from every GoTo Fim. It hides the panel and the cancel button,
' puts back the flood style and colours, and enables the buttons again.
Fim:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        pnlAviso.Visible = False
        pnlAviso.FloodShowPct = False
        pnlAviso.FloodType = Threed.Constants_FloodType.vb3DFlat
        'Volta para as cores padrao
        pnlAviso.FloodColor = Color.Blue
        pnlAviso.ForeColor = Color.Blue
        pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
        Me.cmdCancelaProcesso.Visible = False
        sbbButtonBar.ButtonEnabled("Imprime") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True

        If locCancelaProcesso = True Then
            supSMsgBox("Processo cancelado!", MsgBoxStyle.Exclamation)
        End If

' supFinalizaRelatorio runs on every path through Fim, including runs where no report was opened.
Fim_Imprime:
        supFinalizaRelatorio(Nothing)
		Exit Sub
		
		
' supVerificaErro decides what happens next. A result of 1 retries the failing statement with
' Resume. A result of 2 clears the form and restores the panel, the cancel button and two of the
' buttons. Any other result ends the sub.
Imprime_Err: 
        Select Case supVerificaErro(VB.Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                pnlAviso.Visible = False
                pnlAviso.FloodShowPct = False
                pnlAviso.FloodType = Threed.Constants_FloodType.vb3DFlat
                'Volta para as cores padrao
                pnlAviso.FloodColor = Color.Blue
                pnlAviso.ForeColor = Color.Blue
                pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
                Me.cmdCancelaProcesso.Visible = False
                sbbButtonBar.ButtonEnabled("Imprime") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True
        End Select
	End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' The button-bar clear action delegates to Limpa_Form.
            Call Limpa_Form()
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which options frmSeleciona shows and opens it with the selection record. It then copies
    ''' the year of the end date into mskDtMov, which sets the year that every query filters on.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            Me.mskDtMov.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy", 0, 0)
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            locPrimeira = True
            pnlAviso.BackColor = VB6Support.FromOleColor6(&H80FFFF)
            pnlAviso.ForeColor = Color.Blue
            'Commandbutton ficar em cima de LblAviso
            cmdCancelaProcesso.Top = pnlAviso.Top
            ' Placed at the same top as the panel, immediately to its right.
            cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width

            ' The default selection covers the whole year of glbDtRef. mskDtMov takes the same
            ' year, so the year check in printing passes until the user changes the selection.
            dadosSelecaoFuncionario.dtDe = "01/01/" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = "31/12/" & VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)
            Me.mskDtMov.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "yyyy", 0, 0)
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            ' Only the first Empresa row is read; its cdFilial is the source of the city and
            ' 13th-salary settings.
            glbSQL = "Select TOP 1 * from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma, snpWork) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Call BuscaDadosEmpresa(snpWork("cdFilial").Value)
            snpWork.CLOSE()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

	Private Sub Form_Paint()
		Try
			
			' Clears the form on the first paint only, as described at locPrimeira.
			If locPrimeira = True Then
				locPrimeira = False
				supLimpaForm(Me)
			End If
		Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short)
		
	End Sub
	
	Private Sub Limpa_Form()
		'
		' LIMPA TODOS OS CAMPOS DO FORMULARIO
		'
		On Error Resume Next
		sbbButtonBar.ButtonEnabled("Seleciona") = True
		mskcdFundoPrevidencia.Text = "0"
		lblTpFundo.Caption = "Todos"
	End Sub
	
    ''' <summary>
    ''' Converts GetVersion's result to hex and pads it with leading zeroes to 8 characters, so a
    ''' 7-digit result gains one zero. It then looks the string up among fixed values. A value that
    ''' matches none of them shows message M0789 and returns the "Windows 98" label.
    ''' </summary>
    Private Function PresumeVersaoWindows() As String
        ' PROPOSITO: Presume a versao do Windows executada pela estacao de trabalho

        ' RETORNO:  Versao presumida do Windows ou "" se desconhecida
        Dim locVersaoBruta As String
        Dim locVersaoWindows As String

        ' Get version numbers from API
        locVersaoBruta = Hex(GetVersion)

        ' Add leading zeroes to version number so it's 8 digits long
        locVersaoBruta = VB6Methods.String6(8 - VB6Methods.Len6(locVersaoBruta), "0") & locVersaoBruta

        ' Compare version numbers against known set
        Select Case locVersaoBruta
            Case "07005F03"
                locVersaoWindows = "Windows 95"
            Case "070A5F03"
                locVersaoWindows = "Windows 98"
            Case "08005F03"
                locVersaoWindows = "Windows Millenium"
            Case "05000A03"
                locVersaoWindows = "Windows NT 4.0"
            Case "05005F03"
                locVersaoWindows = "Windows 2000"
            Case Else
                Call supSMsgBox("M0789 - Não foi possível identificar a versão do Microsoft Windows." & vbCr & vbCr & _
                    "As rotinas de Cópia de Segurança utilizarão os parâmetros do Windows 98 na execução de comandos.", MsgBoxStyle.Information)
                locVersaoWindows = "Windows 98"
        End Select

        ' Return version string
        PresumeVersaoWindows = locVersaoWindows

    End Function
	''' <summary>
	''' Sets the month window for the current snpFuncionario row. It starts with the whole reference
	''' year, then reads that employee's transfers to another company in the reference year with
	''' TpTransferencia "E". Each row overwrites LocInTransfer, so the last row decides its value. A
	''' "D" row sets LocDtFim to the day before the transfer, and an "O" row sets LocDtInicio to the
	''' transfer date.
	''' </summary>
	Private Sub TestaTransferencia()
		LocDtInicio = VB6Methods.Format6("01/01/" & Me.mskDtMov.Text, "dd/mm/yyyy", 0, 0)
		LocDtFim = VB6Methods.Format6("31/12/" & Me.mskDtMov.Text, "dd/mm/yyyy", 0, 0)
		LocInTransfer = ""
		
		glbSQL = "SELECT  DtTransferencia, inTransferencia "
		glbSQL = glbSQL & " FROM HistoricoLotacao "
		glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
		glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("Sqcontrato").Value
		glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB6Methods.CDate6(LocDtInicio))
		glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
		glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
        ' supCreateRecordset is called here with no target recordset; the rows are then read from
        ' glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TpSnapShot, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            LocInTransfer = glbSnapShot("inTransferencia").Value
            If glbSnapShot("inTransferencia").Value = "D" Then
                ' Compares the reference year with the transfer's year. When the reference year is
                ' later, the snapshot is closed and the sub returns with the values set so far.
                If Year(VB6Methods.CDate6(LocDtInicio)) >= Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) > Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                        glbSnapShot.CLOSE()
                        Exit Sub
                    End If
                    ' A "D" transfer on 10 September gives LocDtFim of 9 September, so months 10
                    ' to 12 fall outside the window.
                    LocDtFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, glbSnapShot("DtTransferencia").Value), "dd/mm/yyyy", 0, 0)
                End If
            ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                ' The mirror of the "D" case: a later transfer year returns early, and a matching
                ' year moves the window start.
                If Year(VB6Methods.CDate6(LocDtInicio)) <= Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                    If Year(VB6Methods.CDate6(LocDtInicio)) < Year(VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value)) Then
                        glbSnapShot.CLOSE()
                        Exit Sub
                    End If
                    ' An "O" transfer on 15 April makes April the first month counted; the rest of
                    ' that month is included.
                    LocDtInicio = VB6Methods.Format6(glbSnapShot("DtTransferencia").Value, "dd/mm/yyyy", 0, 0)
                End If
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.CLOSE()
    End Sub


End Class
