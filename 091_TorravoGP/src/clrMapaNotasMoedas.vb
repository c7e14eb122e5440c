' Builds and prints a payroll cash-breakdown report. For each net-pay installment in a chosen
' reference month, calculation type and payment-date range, it splits the amount into counts of
' each registered denomination and prints them per person, with subtotals by organizational unit
' level and optionally by job code. The print handler copies the selected rows into a per-form
' temporary table (ProcessaFuncionarios) and reads them back in report order. It walks a second
' recordset of units in step with them, so Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo
' can detect group changes and print totals through Imprimir_Totais_Por_Nivel. These routines
' share state through class fields: the level stack locTabNiveis, the current row of
' snpControleQuebra and several Short flags that use -1 for true and 0 for false.
Option Strict Off
Option Explicit On
Imports SUControls
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports SUControls.ControlExtenders
Imports System.Linq
Imports System

Public Class clrMapaNotasMoedas
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria filled by the selection form and read throughout the print run; its
    ''' cdOrganograma, level numbers, inOpcaoQuebraCargo and ordering flags decide which rows are
    ''' read and how they are grouped.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Job code of the group being printed; reset to 0 before each run so the first record counts
    ''' as a change.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Number of detail rows printed for the current job code, raised by 1 per row rather than by
    ''' amount, and shown as "Quantidade" in the job total; while it is 0 no job total is printed.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Set to -1 by the break routines to ask for a page break before the next detail row; the
    ''' report loop performs the break and clears it.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set to -1 after a job total so the next detail row prints the new job's name;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Units of the chosen chart, ordered by code and limited to levels up to locNivelCabecalho;
    ''' the report loop advances it in step with snpRelatorio, and its current row gives the level
    ''' into which each detail row is summed.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    Dim snpMoeda As DAORecordset
    ''' <summary>
    ''' Stack of running totals indexed by depth: element 0 is the grand total and element n holds
    ''' the unit open at level n. Valor(1..locqtMoedas) counts denominations, Valor(14) sums the
    ''' installments and Valor(15) sums the leftover that no denomination covers.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Depth of the top open element of locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Display mask of the chart's unit codes, applied when unit names are built for headings and
    ''' totals.
    ''' </summary>
    Dim LocMascara As String = ""
    ''' <summary>
    ''' Set to -1 after each detail row so the next total is preceded by a blank line; cleared once
    ''' that line is printed.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' -1 asks for the unit headings before the next detail row; set at the start of a run, after
    ''' every total and on page breaks.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of a unit code cut to level locNivelCabecalho; records and units are compared and
    ''' grouped on this prefix only.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Number of denominations loaded into locMoeda, from 1 to 10.
    ''' </summary>
    Dim locqtMoedas As Short
    ''' <summary>
    ''' Denomination values in ascending order at indexes 1..locqtMoedas; index 0 is not used.
    ''' </summary>
    Dim locMoeda(10) As Decimal
    ''' <summary>
    ''' Per-row count of each denomination, parallel to locMoeda.
    ''' </summary>
    Dim locValorMoeda(10) As Integer
    Dim locSaltaLinhasCabecalho As Short
    ''' <summary>
    ''' Deepest unit level printed as a heading: the larger of the totalization and page-break
    ''' levels.
    ''' </summary>
    Dim locNivelCabecalho As Short
    Dim snpRelatorio As DAORecordset
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Name of the per-form temporary table, fixed in Form_Load and created, filled, read and
    ''' dropped by each print run.
    ''' </summary>
    Dim locNomeTabela As String = ""
    Dim snpTipoCalculo As DAORecordset
    ''' <summary>
    ''' Calculation type code resolved from cboTpCalculo; used in every query on Liquido and in
    ''' AtualizaParcela.
    ''' </summary>
    Dim locTpCalculo As Short

    Public WithEvents mskdtRef As ISUMask
    Public WithEvents cboEmissao As ISUComboBox
    Public WithEvents chkAtualiza As ISUCheckBox
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents cboSqCalculo As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents cmdDataLiquidoAte As ISUCommandButton
    Public WithEvents mskDataPagamentoAte As ISUMask
    Public WithEvents cmdDataLiquidoDe As ISUCommandButton
    Public WithEvents mskDataPagamentoDe As ISUMask
    Public WithEvents cboModoPagamento As ISUComboBox

    ''' <summary>
    ''' Prints the total of the previous job code when the code read differs and at least one row
    ''' was counted for it, then decides whether the next group starts on a new page. After the last
    ''' record the report loop passes 0 to force the final job total whenever the last code was not
    ''' 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        'Testa se mudou de cargo
        If locCdCargoAnterior <> CargoLido Then
            ' False on the first call of a run because the counter starts at 0, so no empty total
            ' is printed before any row.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                Call supImprimeLinha("", "")
                ' Cleared so Imprimir_Totais_Por_Nivel does not add its own blank line right after
                ' this job total.
                locImprimeTotal = 0
                Call supImprimeLinha("                   Total do Cargo ", "<CR>")
                Call supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A page break is requested when the unit under the control cursor is at or above the
            ' page-break level, or when every job change should start a page; if a page was just
            ' started nothing more is flagged.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = -1
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in line with the unit level just read. A deeper level pushes an element
    ''' for the current unit; the same level with another unit code rolls the element into its
    ''' parent, prints it and reuses it for the new unit; a shallower level closes every open
    ''' element down to that level. Trace with locIndNivel = 3 and NivelLido = 1: levels 3, 2 and 1
    ''' are added to their parents and printed, levels 3 and 2 are blanked, level 1 takes the new
    ''' unit and locIndNivel ends at 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim mcont As Short
        Dim mcont2 As Short

        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Every slot of Valor is added, so the installment and leftover sums in slots 14
                ' and 15 move up along with the denomination counts.
                For mcont = VB6ArrayMethods.LBound6(locTabNiveis(locIndNivel - 1).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(locIndNivel - 1).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(mcont) = locTabNiveis(locIndNivel - 1).Valor(mcont) + locTabNiveis(locIndNivel).Valor(mcont)
                Next
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Walks from the deepest open level up to the one read; calling with 0 closes every
            ' level, including element 0, which has no parent and is only printed.
            For mcont = locIndNivel To NivelLido Step -1
                If mcont > 0 Then
                    For mcont2 = VB6ArrayMethods.LBound6(locTabNiveis(mcont - 1).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(mcont - 1).Valor, 1)
                        locTabNiveis(mcont - 1).Valor(mcont2) = locTabNiveis(mcont - 1).Valor(mcont2) + locTabNiveis(mcont).Valor(mcont2)
                    Next
                    locTabNiveis(mcont - 1).reglidos = locTabNiveis(mcont - 1).reglidos + locTabNiveis(mcont).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(mcont)
                ' Levels deeper than the one read are left blank; the level read is reloaded from
                ' the current control row.
                If mcont > NivelLido Then
                    Call Inicializar_Array_De_Niveis(mcont, -1)
                Else
                    Call Inicializar_Array_De_Niveis(mcont, 0)
                End If
            Next
            ' After the loop mcont is NivelLido - 1, so the depth becomes NivelLido; for NivelLido
            ' = 0 mcont ends at -1 and the depth is set to 0.
            locIndNivel = If(mcont >= 0, mcont + 1, 0)
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets inPago to "D" on the Liquido row that matches the current snpRelatorio record, the
    ''' reference month, locTpCalculo and the given payment date, so it must be called while
    ''' snpRelatorio is still on that record. The result of the statement is not checked.
    ''' </summary>
    Private Sub AtualizaParcela(PDataPagamento)

        glbSQL = "UPDATE Liquido set inPago = " & Chr(34) & supDuplicaAspas("D") & Chr(34)
        glbSQL = glbSQL & " Where CdMatricula = " & snpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpRelatorio("sqContrato").Value
        ' The reference field holds mm/yyyy; prefixing "01/" gives the first day of the month,
        ' written as a #mm/dd/yyyy# literal like the other filters on dtCompetencia.
        glbSQL = glbSQL & " and dtCompetencia = " & "#" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtRef.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND TpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND sqHabilitacao = " & snpRelatorio("sqHabilitacao").Value
        glbSQL = glbSQL & " and dtPagamento = " & "#" & VB6Methods.Format6(PDataPagamento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inLiquido = " & snpRelatorio("inLiquido").Value
        glbSQL = glbSQL & " and tpPensao = " & snpRelatorio("tpPensao").Value
        glbSQL = glbSQL & " and cdBeneficiario = " & snpRelatorio("cdBeneficiario").Value
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.tpExecSQL, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Only the second item ("A Pagar") lets the user ask for rows to be marked paid; any other
    ''' choice disables and unticks chkAtualiza, so updates are offered only with the unpaid
    ''' listing.
    ''' </summary>
    Public Sub cboEmissao_Click()
        Try
            If cboEmissao.ListIndex = 1 Then
                chkAtualiza.Enabled = True
            Else
                chkAtualiza.Enabled = False
                chkAtualiza.Value = 0
            End If
        Catch ex As Exception
           Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the type list empties the sequence list, which cboTpCalculo_Leave refills for the
    ''' type then chosen.
    ''' </summary>
    Public Sub cboTpCalculo_Enter()
        Try
            cboSqCalculo.Clear()
        Catch ex As System.Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cboTpCalculo_Leave()
        Try
            ' The code must be resolved first because the sequence list is loaded for locTpCalculo
            ' and the reference month.
            Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.Text)
            Exit Sub
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the toolbar's "Seleciona" event to the selection form; other event names are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select
        Catch ex As System.Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a lookup over the distinct payment dates in Liquido for the reference month and
    ''' calculation type, and copies the chosen date into the "until" field. The glb variables set
    ''' here are the inputs read by supConsultaTabela, which returns the choice in glbItemSelect.
    ''' </summary>
    Public Sub cmdDataLiquidoAte_Click()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Platform 1 is addressed by database name and the others by their ODBC connect
            ' string, so only one of the two globals is filled.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = " & "#" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            ' The sequence filter is left out for calculation type 3, so dates of all its
            ' sequences are offered.
            If locTpCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen; the field keeps its old value and
            ' focus returns to it.
            If glbItemSelect <> "" Then
                mskDataPagamentoAte.Text = glbItemSelect
                Call supVoltaCampo(mskDataPagamentoAte)
            Else
                Call supVoltaCampo(mskDataPagamentoAte)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as cmdDataLiquidoAte_Click, filling the "from" field instead.
    ''' </summary>
    Public Sub cmdDataLiquidoDe_Click()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Data de Pagamento"
            glbNomeTabela = "Liquido"
            glbCampo = "[dtPagamento]"
            glbNomeColunas = "[Data Pagamento]"
            glbRetorno = "dtPagamento"
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL = glbSQL & " where dtCompetencia = " & "#" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
            If locTpCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL = glbSQL & " order by dtPagamento"
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskDataPagamentoDe.Text = glbItemSelect
                Call supVoltaCampo(mskDataPagamentoDe)
            Else
                Call supVoltaCampo(mskDataPagamentoDe)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The field's own button opens the calendar rather than the list of existing dates.
    ''' </summary>
    Public Sub mskDataPagamentoAte_ButtonClick()
        Try
            Call ConsultaData(mskDataPagamentoAte)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskDataPagamentoDe_ButtonClick()
        Try
            Call ConsultaData(mskDataPagamentoDe)
        Catch ex As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole report. Order matters: the temporary table must exist before
    ''' ProcessaFuncionarios fills it, denominations and heading depth must be known before any row
    ''' is printed, and the labels at the end release resources in reverse order of opening, each
    ''' GoTo entering where only the later resources are still open.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Both sides are yyyymm strings of equal length, so comparing them as strings orders them
        ' by year and then month.
        If VB6Methods.Format6("01/" & mskdtRef.FormattedText, "yyyymm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
            Call supSMsgBox("Referência não pode ser maior que " & VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0) & "!", vbExclamation)
            Exit Sub
        ElseIf Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
            Call supSMsgBox("Informe a data de pagamento!", vbExclamation)
            Call supVoltaCampo(mskDataPagamentoDe)
            Exit Sub
        End If
        Call CalculoFechado("01/" & mskdtRef.Text, locTpCalculo)
        ' TabelaTempCria returns 0 only when creating the table threw; without the table nothing
        ' below can run.
        If Not TabelaTempCria() Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' An unset chart (0) falls back to the main chart so every later query has a chart to
        ' filter on.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        ' Example: totalization level 2 and page-break level 3 give locNivelCabecalho 3, so
        ' LocTamanhoMascara becomes the length of the code that Monta_Lotacao builds for level 3.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
        End If

        'Carrega as moedas
        glbSQL = "SELECT * FROM Moeda ORDER By vlMoeda"
        ' If the query fails the run stops before anything else is opened.
        If Not supConsultaSQL(glbSQL, 0, glbDataBaseODBC, snpMoeda) Then
            Exit Sub
        End If
        If snpMoeda.EOF Then
            Call supSMsgBox("Não existem moedas para impressão!", vbExclamation)
            GoTo Saida
        End If

        ' Moving to the last row first lets RecordCount cover the whole set before it is compared
        ' with 10.
        snpMoeda.MoveLast(0)

        ' The array holds ten denominations; since rows are ordered by value, answering yes keeps
        ' the ten smallest and any other answer ends the run.
        If snpMoeda.RecordCount > 10 Then
            If supFMsgBox("Existem " & snpMoeda.RecordCount & " moedas cadastradas." & Chr(13) _
                    & "Listar somente as 10 menores? ", vbQuestion + vbYesNo, 0) <> vbYes Then
                GoTo Saida
            End If
        End If

        snpMoeda.MoveFirst()
        Dim cont As Short
        cont = 1
        ' Copies values from index 1 upward, stopping at the end of the set or after the tenth;
        ' locqtMoedas ends equal to the last index filled.
        Do
            locMoeda(cont) = snpMoeda("vlMoeda").Value
            locqtMoedas = cont
            snpMoeda.MoveNext()
            If snpMoeda.EOF Then Exit Do
            cont += 1
            If cont > 10 Then Exit Do
        Loop

        Dim locValor As Decimal
        Dim locTabelaWork As Object

        ' The live employee table is used unless the selection points to another month or asks for
        ' assignment or role data; then a work copy with a timer-based name is built and
        ' substituted into the query further down.
        locTabelaWork = "Funcionario"
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        'Carrega a tabela com todos os dados dos Funcionários selecionados
        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.cdCargo,sqHabilitacao,"
        glbSQL &= " Liquido.tpPensao,Liquido.cdBeneficiario,Liquido.inLiquido,Liquido.vlParcela,Liquido.inPago,Liquido.inLiquido,Funcionario.CdMatricula,"
        glbSQL &= " Funcionario.SqContrato, Funcionario.CdFilial, Funcionario.inPagamentoLiquido,"
        glbSQL &= " Funcionario.CdLocal, Lotacao.cdLotacao, Liquido.dtPagamento"
        ' Adds column x with the unit code cut to LocTamanhoMascara, using the substring function
        ' of each platform (1, 2 or 3).
        If locNivelCabecalho > 0 Then
            Select Case glbPlataforma
                Case 1
                    glbSQL = glbSQL & ", left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                Case 2
                    glbSQL = glbSQL & ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
                Case 3
                    glbSQL = glbSQL & ", substr(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
            End Select
        End If

        ' Charts numbered above 100 link employees to units through TMPSELECAOMATRICULAQUEBRA
        ' instead of cdLocal; that table is filled below before the query runs, and only its rows
        ' for the current glbCdUsuario and glbNrUsuario are joined.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL &= ", cdLotacaoQuebra "
        End If
        glbSQL &= " FROM Funcionario, Pessoa, Liquido, Lotacao"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL &= " , TMPSELECAOMATRICULAQUEBRA "
        End If
        glbSQL &= " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL &= " AND Liquido.cdMatricula = Funcionario.CdMatricula"
        glbSQL &= " AND Liquido.sqContrato = Funcionario.SqContrato"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL &= " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL &= " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If
        glbSQL &= " AND Liquido.dtCompetencia = " & "#" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtRef.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND Liquido.tpCalculo = " & locTpCalculo

        ' Only types 8, 9 and 10 restrict sqHabilitacao in this query.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL &= " AND   sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        glbSQL &= " AND Liquido.dtPagamento between " & "#" & VB6Methods.Format6(mskDataPagamentoDe.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND " & "#" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' dsLiquido is a comma list of pension types inserted as it stands; Form_Load sets it to
        ' "0,1,2".
        glbSQL &= " and tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL &= " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL &= " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL &= " AND cdUsuario =" & glbCdUsuario
            glbSQL &= " AND nrUsuario =" & glbNrUsuario
        End If

        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Orders the rows by person and contract; ProcessaFuncionarios inserts them into the
        ' temporary table in this order.
        glbSQL = glbSQL _
                         & " ORDER by Funcionario.cdMatricula, Funcionario.SqContrato, Liquido.tpPensao, Liquido.cdBeneficiario, Liquido.inLiquido DESC"

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.tpSomenteLeitura, glbPlataforma, snpFuncionario) Then
            Exit Sub
        End If

        ' With no rows the run jumps past the unit recordset, which is not yet open.
        If snpFuncionario.EOF Then
            Call supSMsgBox("Não existem dados para impressão!", vbExclamation)
            GoTo FechaFuncionario
        End If

        ' Units are read in code order, the same order the report uses, so one forward pass keeps
        ' both recordsets aligned.
        glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If
        glbSQL &= " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpSomenteLeitura, glbPlataforma, snpControleQuebra) Then
            Exit Sub
        End If
        If snpControleQuebra.EOF Then
            snpControleQuebra.Close()
            Call supSMsgBox("Não existe Lotação para Classificação!", vbExclamation)
            GoTo FechaControleQuebra
        End If

        ' Copies the selected rows into locNomeTabela together with each row's unit, level and
        ' payment mode.
        Call ProcessaFuncionarios()

        glbSQL = "SELECT * FROM " & locNomeTabela

        Select Case cboModoPagamento.ListIndex
            Case 0
                glbSQL &= " Where inPagamentoLiquido = " & Chr(34) & "B" & Chr(34) & " "
            Case 1
                glbSQL &= " Where inPagamentoLiquido = " & Chr(34) & "C" & Chr(34) & " "
            Case 2
                glbSQL &= " Where inPagamentoLiquido = " & Chr(34) & "D" & Chr(34) & " "
            Case Else
                glbSQL &= " Where inPagamentoLiquido <> " & Chr(34) & "0" & Chr(34) & " "
        End Select
        ' "Pago" keeps rows whose inPago is not "N", "A Pagar" keeps only "N", and "Ambos" or no
        ' choice keeps every row whose flag is not "0".
        Select Case cboEmissao.ListIndex
            Case 0 'Pago
                glbSQL &= " and inPago <> " & Chr(34) & "N" & Chr(34) & " "
            Case 1 'Não Pago
                glbSQL &= " and inPago = " & Chr(34) & "N" & Chr(34) & " "
            Case 2 'Ambos
                glbSQL &= " and inPago <> " & Chr(34) & "0" & Chr(34) & " "
            Case Else
                glbSQL &= " and inPago <> " & Chr(34) & "0" & Chr(34) & " "
        End Select
        glbSQL &= " ORDER BY "
        ' Job code sorts before the unit when jobs group units (inSeqCargoLotacao) and after it
        ' when units group jobs (inSeqLotacaoCargo), so the order matches the nesting the report
        ' loop expects.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If
        ' Sorting by the code and then its prefix groups records by the heading unit; the
        ' temporary table already holds only the prefix when LocTamanhoMascara is above 0.
        If locNivelCabecalho > 0 Then
            Select Case glbPlataforma
                Case 1
                    glbSQL = glbSQL & locNomeTabela & ".cdLotacao, left$(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "), "
                Case 2
                    glbSQL = glbSQL & locNomeTabela & ".cdLotacao,substring(" & locNomeTabela & ".cdLotacao,1, " & LocTamanhoMascara & "), "
                Case 3
                    glbSQL = glbSQL & locNomeTabela & ".cdLotacao,substr(" & locNomeTabela & ".cdLotacao,1, " & LocTamanhoMascara & "), "
            End Select
        End If
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If
        ' Within a group rows are ordered by name when inOrdemClass is "A", otherwise by
        ' registration and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            'Ordena por Nome
            glbSQL = glbSQL & locNomeTabela & ".nmFuncionario, " & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato "
        Else
            'Ordena por Código
            glbSQL = glbSQL & locNomeTabela & ".cdMatricula, " & locNomeTabela & ".sqContrato "
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
            TipoRecordset.tpSomenteLeitura, glbPlataforma, snpRelatorio) Then
            GoTo ApagaTabelaWork
        End If
        '
        If snpRelatorio.EOF Then
            Call supSMsgBox("Não existem dados para impressão!", vbExclamation)
            GoTo ApagaTabelaWork
        End If
        '
        If supInicializaRelatorio(98, "<@" & glbNomeEmpresa _
            & "@><@     Tipo Cálculo = " & locTpCalculo & "-" & cboTpCalculo.Text _
            & "    Sq=" & cboSqCalculo.Text _
            & "@><@" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtRef.FormattedText), "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
            GoTo FechaControleQuebra
        End If

        'Inicializa as tabelas de Id e nome das lotações
        If locNivelCabecalho > 0 Then
            ' One element per heading level plus element 0 for the grand total; with no heading
            ' levels two elements are kept.
            VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
        End If
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral"
        locTabNiveis(0).reglidos = 0
        For cont = VB6ArrayMethods.LBound6(locTabNiveis(0).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(0).Valor, 1)
            locTabNiveis(0).Valor(cont) = 0
        Next
        ' Resetting the job code and counter makes the first record a job change without printing
        ' a job total.
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        'Cabeçalho é impresso no primeiro loop
        locImprimeCabecalho = -1
        '
        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
        '
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If
        Do While Not snpRelatorio.EOF
            ' When jobs group units, a new job rewinds the unit cursor and closes all levels down
            ' to 1, so the unit walk restarts inside the new job.
            If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Call Analisar_Quebra_De_Nivel(1)
                End If
            End If
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If
            ' Advances the unit cursor until its code prefix matches the record's, opening and
            ' closing levels on the way; with no heading levels the loop is skipped and every row
            ' is summed at the first control row's level.
            Do Until Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                snpControleQuebra.MoveNext()
                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            Loop
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            ' A cancelled report leaves the loop at once; the closing totals below are still
            ' printed.
            If glbRelatorioCancelado Then Exit Do
            '
            'Tratamento do cabeçalho
            If glbSaltouPagina Or locImprimeCabecalho Then
                ' When a heading block is due and fewer than locNivelCabecalho + 3 lines remain, a
                ' form feed (character 12) starts a new page so the block and its first row stay
                ' together.
                If (locImprimeCabecalho And (glbLinhasRestantes < locNivelCabecalho + 3)) Then
                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                End If
            End If
            '
            If locNivelCabecalho > 0 Then
                ' The break flagged by the break routines happens only here, just before the next
                ' row, so a break flagged after the last record does not start a page.
                If locSaltarDePagina Then
                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                    glbSaltouPagina = -1
                    locSaltarDePagina = 0
                    locImprimeCabecalho = -1
                End If
            End If

            Dim locNome As String
            ' The column header is repeated at the top of every new page.
            If glbSaltouPagina Then
                '
                Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
                locNome = Space(132)
                Call supMontaLinha(locNome, "Nome", 4, "E", 1)
                Call supMontaLinha(locNome, "Líquido", 7, "E", 49)
                Call supMontaLinha(locNome, "Saldo", 5, "E", 58)
                For cont = 1 To locqtMoedas
                    ' Denomination columns are right-aligned on a 7-character pitch that ends at
                    ' position 127: with 10 denominations the first starts at 64, with 3 the first
                    ' starts at (1 - 3 + 9) * 7 + 64 = 113, so fewer denominations leave the left
                    ' columns empty.
                    Call supMontaLinha(locNome, VB6Methods.Format6(locMoeda(cont), "##0.00", 0, 0), 6, "D", ((cont - locqtMoedas) + 9) * 7 + 64)
                Next
                Call supImprimeLinha(locNome, "")
                Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
            End If

            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False
                ' Without a page break, two blank lines separate the new group from the previous
                ' one.
                If glbSaltouPagina = 0 Then
                    '
                    Call supImprimeLinha("", "")
                    Call supImprimeLinha("", "")
                End If
                '
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        'Imprimir os desdobramentos da lotação
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        'Imprime Nome do Cargo
                        ImprimeNomeCargo(snpRelatorio("cdCargo").Value, _
                            BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", _
                                "dsCargo", ""))
                        'Imprimir os desdobramentos da lotação
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    'Imprimir os desdobramentos da lotação
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If
                '
            Else
                ' Between headings the job name is printed only after a job total, when
                ' locQuebrouCargo is set.
                If locQuebrouCargo Then
                    ImprimeNomeCargo(snpRelatorio("cdCargo").Value, _
                         BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value, "cdCargo", _
                             "dsCargo", ""))
                End If
            End If
            '

            locValor = snpRelatorio("vlParcela").Value

            ' Greedy split from the largest denomination down: each count is the whole number of
            ' times the value fits in what is left. Example with 0.05, 0.10, 0.50, 1, 5, 10, 50
            ' and 100 and an installment of 187.35: 1 x 100, 1 x 50, 3 x 10, 1 x 5, 2 x 1, 0 x
            ' 0.50, 3 x 0.10, 1 x 0.05, leaving 0.
            For cont = locqtMoedas To 1 Step -1
                locValorMoeda(cont) = 0
                If locValor >= locMoeda(cont) Then
                    locValorMoeda(cont) = Int(locValor / locMoeda(cont))
                    locValor = locValor - (locValorMoeda(cont) * locMoeda(cont))
                End If
            Next
            If dadosSelecaoFuncionario.inAnalitico Then
                locNome = Space(132)
                Call supMontaLinha(locNome, snpRelatorio("nmFuncionario").Value, 40, "E", 1)
                Call supMontaLinha(locNome, VB6Methods.Format6(snpRelatorio("vlParcela").Value, "###,###,##0.00", 0, 0), 14, "D", 42)
                ' The leftover column is printed only when the denominations could not cover the
                ' whole amount.
                If locValor <> 0 Then
                    Call supMontaLinha(locNome, VB6Methods.Format6(locValor, "##0.00", 0, 0), 6, "D", 57)
                End If
                For cont = 1 To locqtMoedas
                    Call supMontaLinha(locNome, VB6Methods.Format6(locValorMoeda(cont), "######", 0, 0), 6, "D", ((cont - locqtMoedas) + 9) * 7 + 64)
                Next
                Call supImprimeLinha(locNome, "")
                ' Rows are marked paid when the box is ticked whether or not a detail line is
                ' printed.
                If chkAtualiza.Value Then
                    Call AtualizaParcela(snpRelatorio("DtPagamento").Value)
                End If
            Else
                If chkAtualiza.Value Then
                    Call AtualizaParcela(snpRelatorio("DtPagamento").Value)
                End If
            End If

            ' Totals go into the element for the current control row's level only;
            ' Analisar_Quebra_De_Nivel adds them to the parents when that level closes.
            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
            locVlrTotalCargo += 1
            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(14) += snpRelatorio("vlParcela").Value
            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(15) += locValor
            For cont = 1 To locqtMoedas
                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(cont) += locValorMoeda(cont)
            Next
            '
            locImprimeTotal = -1
            '
            snpRelatorio.MoveNext()
        Loop
        ' After the last row, job-first grouping closes the units down to level 1, then prints the
        ' last job total, then the grand total; otherwise closing level 0 prints every open level
        ' and the grand total.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Call Analisar_Quebra_De_Nivel(1)
            Call Analisar_Quebra_De_Cargo(0)
            Call Analisar_Quebra_De_Nivel(0)
        Else
            Call Analisar_Quebra_De_Nivel(0)
        End If
        Call supFinalizaRelatorio(Nothing)
        On Error Resume Next
        On Error GoTo 0

' Reached in sequence after a normal run: the work copy is deleted only when one was built, then
' each recordset is closed, the temporary table dropped and the cursor restored.
ApagaTabelaWork:
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        snpRelatorio.Close()
FechaControleQuebra:
        snpControleQuebra.Close()
FechaFuncionario:
        snpFuncionario.Close()
Saida:
        snpMoeda.Close()
        Call TabelaTempDestroi()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Clears the dates, sets payment mode to the second item and issue to "A Pagar", and enables
    ''' the update box unticked, matching what cboEmissao_Click does for that choice.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call InicializaObjetos()
            cboModoPagamento.ListIndex = 1
            cboEmissao.ListIndex = 1
            chkAtualiza.Enabled = True
            chkAtualiza.Value = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets which sections the selection form shows, opens it with the current criteria, and shows
    ''' the chosen end date as the reference month.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form: names the temporary table, fills the lists whose item order the print
    ''' handler relies on, and sets the reference month, default situations and pension types.
    ''' </summary>
    Public Sub Form_Load()
        Dim inTpCalculo As Short
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            ' The name comes from the timer value formatted to six digits and is kept for the
            ' form's lifetime; each print run creates the table and drops it at the end.
            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            Call InicializaObjetos()

            cboEmissao.AddItem("Pago", -1)
            cboEmissao.AddItem("A Pagar", -1)
            cboEmissao.AddItem("Ambos", -1)

            ' Defaults are "A Pagar" for issue and "Dinheiro" for payment mode.
            cboEmissao.ListIndex = 1

            cboModoPagamento.AddItem("Crédito Bancário", -1)
            cboModoPagamento.AddItem("Cheque Pagamento", -1)
            cboModoPagamento.AddItem("Dinheiro", -1)
            cboModoPagamento.AddItem("Todos", -1)
            cboModoPagamento.ListIndex = 2

            ' A date already held in the criteria is kept; otherwise the system reference date is
            ' used and stored back so later checks have a value.
            If dadosSelecaoFuncionario.dtAte <> "" Then
                mskdtRef.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            Else
                dadosSelecaoFuncionario.dtAte = glbDtRef
                mskdtRef.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            End If
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"

            ' Situations 1 to 4 start selected.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True

            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = True
            dadosSelecaoFuncionario.dsLiquido = "0,1,2"

            ' Loads the types, returns the default index in inTpCalculo and the code in
            ' locTpCalculo, then loads the sequences for that code.
            Call cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, inTpCalculo, False)
            cboTpCalculo.ListIndex = inTpCalculo
            Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)

            dadosSelecaoFuncionario.inOrganogramaQuebra = True
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" as a heading line followed by a blank line and clears
    ''' locQuebrouCargo so the name is printed once per job change.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parCdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")
        Call supImprimeLinha("", "")
        locQuebrouCargo = 0

        Exit Sub

    End Sub

    ''' <summary>
    ''' Prints the open units from level 1 to parNivel, each indented by as many spaces as its level
    ''' number; a level blanked by Analisar_Quebra_De_Nivel prints as an empty line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim mcont As Short
        For mcont = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(mcont).Nivel, " ") & locTabNiveis(mcont).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next
        Call supImprimeLinha("", "")

        Exit Sub
    End Sub

    ''' <summary>
    ''' Prints the totals of one level, only for levels up to nrNivelTotalizacao that counted at
    ''' least one row, so empty units produce no line.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim locNome As String
        Dim mcont As Short
        locNome = ""
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos <> 0 Then
                ' Uses the level of the current control row, not the level being printed, to
                ' decide whether to flag the next page break.
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
                    locSaltarDePagina = -1
                End If
                '
                If glbLinhasRestantes < 3 Then
                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                End If
                '
                If glbSaltouPagina Then
                    If glbSaltouPagina Then
                        Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
                        locNome = Space(132)
                        Call supMontaLinha(locNome, "Nome", 4, "E", 1)
                        Call supMontaLinha(locNome, "Líquido", 7, "E", 49)
                        Call supMontaLinha(locNome, "Saldo", 5, "E", 58)
                        For mcont = 1 To locqtMoedas
                            Call supMontaLinha(locNome, VB6Methods.Format6(locMoeda(mcont), "##0.00", 0, 0), 6, "D", ((mcont - locqtMoedas) + 9) * 7 + 64)
                        Next
                        Call supImprimeLinha(locNome, "")
                        Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
                    Else
                        Call supImprimeLinha("", "")
                        Call supImprimeLinha("", "")
                    End If
                End If
                If locImprimeTotal Then
                    'Imprime os Totais Ou Subtotais
                    Call supImprimeLinha("", "")
                    locImprimeTotal = 0
                End If
                ' The unit name is followed by a space and dots and cut to 38 characters, so every
                ' label is padded with dots up to the same width before the amounts at position
                ' 42.
                locNome = Space(132)
                Call supMontaLinha(locNome, Left(locTabNiveis(Nivel).nome & " " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
                Call supMontaLinha(locNome, VB6Methods.Format6(locTabNiveis(Nivel).Valor(14), "###,###,##0.00", 0, 0), 14, "D", 42)
                ' Slot 15 holds the summed leftover and is printed even when it is 0, unlike the
                ' per-row column.
                Call supMontaLinha(locNome, VB6Methods.Format6(locTabNiveis(Nivel).Valor(15), "##0.00", 0, 0), 6, "D", 57)
                For mcont = 1 To locqtMoedas
                    Call supMontaLinha(locNome, VB6Methods.Format6(locTabNiveis(Nivel).Valor(mcont), "#####0", 0, 0), 6, "D", ((mcont - locqtMoedas) + 9) * 7 + 64)
                Next
                Call supImprimeLinha(locNome, "")
                ' After any total the next detail row reprints the unit headings.
                locImprimeCabecalho = -1
                locSaltaLinhasCabecalho = -1
            End If
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Empties both payment date fields.
    ''' </summary>
    Private Sub InicializaObjetos()
        mskDataPagamentoDe.Clear()
        mskDataPagamentoAte.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resets one element of locTabNiveis. A nonzero ZeraNivel leaves it blank (level 0, no code,
    ''' no name); 0 loads the level number and the code and name of the current snpControleQuebra
    ''' row. Counts and sums are always zeroed, so callers must add them to the parent first.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        Dim cont As Short
        'Inicializar o array para novas contas'
        '
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' Name used in headings and totals: the code formatted with the chart mask, a dash and
            ' the unit name.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value

        End If
        '
        locTabNiveis(Nivel).reglidos = 0
        For cont = VB6ArrayMethods.LBound6(locTabNiveis(Nivel).Valor, 1) To VB6ArrayMethods.UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(cont) = 0
        Next
        Exit Sub

    End Sub

    ''' <summary>
    ''' Validates the "until" date when focus leaves it: not empty, a real date, not before "from"
    ''' and not a Sunday; on failure focus goes back to the field.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Leave()
        Try
            ' Moving to the lookup button skips validation so the lookup can fill the field.
            If Me.Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            If Not supValidaCampo(mskDataPagamentoAte) Then Exit Sub
            If mskDataPagamentoAte.Text = "" Then
                Call supSMsgBox("Data Inválida!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                Call supSMsgBox("Data Inválida!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(mskDataPagamentoDe.Text) Then
                Call supSMsgBox("Data (Até) < que Data (De)!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
            ' First-day argument 1 makes Sunday the first weekday; only Sundays are rejected.
            If VB6Support.Weekday6(CDate(mskDataPagamentoAte.Text), 1) = vbSunday Then
                Call supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoAte.FormattedText & "!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoAte)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Pre-fills the payment dates on entry. An empty "from" field takes the earliest payment date
    ''' found for the month and type; failing that, the system reference date moved forward to a
    ''' weekday. "Until" is then set equal to "from".
    ''' </summary>
    Public Sub mskDataPagamentoDe_Enter()
        Try
            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            glbSQL &= " where dtCompetencia = " & "#" & VB6Methods.Format6("01/" & mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " and tpCalculo = " & locTpCalculo
            If locTpCalculo <> 3 Then
                glbSQL &= " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            glbSQL &= " order by dtPagamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpSomenteLeitura, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            If Not snpWork.EOF Then
                If mskDataPagamentoDe.Text = "" Then
                    mskDataPagamentoDe.Text = snpWork("DtPagamento").Value
                End If
            End If
            snpWork.Close()
            If mskDataPagamentoDe.Text = "" Then
                mskDataPagamentoDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                ' Adds one day at a time until the text parses as a date.
                Do
                    If VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                        Exit Do
                    End If
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text)
                Loop
                ' Weekends move to the following Monday: Saturday plus 2 days, Sunday plus 1.
                If VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = vbSaturday Then
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 2, mskDataPagamentoDe.Text)
                ElseIf VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = vbSunday Then
                    mskDataPagamentoDe.Text = VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text)
                End If
            End If
            ' Runs on every entry, so "until" is overwritten with "from" even when it held a later
            ' date.
            mskDataPagamentoAte.Text = mskDataPagamentoDe.Text

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same checks as the "until" field; the comparison with "until" is made only when that field
    ''' holds a valid date.
    ''' </summary>
    Public Sub mskDataPagamentoDe_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdDataLiquidoDe Then Exit Sub
            If Not supValidaCampo(mskDataPagamentoDe) Then Exit Sub
            If mskDataPagamentoDe.Text = "" Then
                Call supSMsgBox("Data Inválida!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            If Not VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
                Call supSMsgBox("Data Inválida!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
            If VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
                If VB6Methods.CDate6(mskDataPagamentoDe.Text) > VB6Methods.CDate6(mskDataPagamentoAte.Text) Then
                    Call supSMsgBox("Data (De) > que Data (Até)!", vbExclamation)
                    Call supVoltaCampo(mskDataPagamentoDe)
                    Exit Sub
                End If
            End If
            If VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = vbSunday Then
                Call supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoDe.FormattedText & "!", vbExclamation)
                Call supVoltaCampo(mskDataPagamentoDe)
                Exit Sub
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the temporary table from snpFuncionario, one row per installment whose unit is found.
    ''' For each row it looks up the unit by cdLotacaoQuebra (charts above 100) or cdLocal, takes
    ''' the name and derives the payment mode letter. Rows without a unit are skipped; a failed unit
    ''' lookup ends the loop, and a failed insert ends the routine unless its error number is 3146.
    ''' </summary>
    Private Sub ProcessaFuncionarios()
        Dim snpLotacaoTab As DAORecordset
        Dim locNomeBeneficiario As String = ""
        Dim locInPagamentoLiquido As String = ""
        ' Emptied first so the table holds only this run's rows.
        glbSQL = "DELETE from " & locNomeTabela
        If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
            TipoRecordset.tpExecSQL, glbPlataforma) Then
        End If

        snpFuncionario.MoveFirst()
        Do While Not snpFuncionario.EOF
            'Busca as contas para quebra por nivel de lotação (selecionar tabela da lotação'
            '
            glbSQL = "Select * from Lotacao "
            glbSQL = glbSQL & "where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdLotacao = " & Chr(34) & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & Chr(34)
            Else
                glbSQL = glbSQL & " AND cdLocal = " & snpFuncionario("cdlocal").Value
            End If
            glbSQL = glbSQL + " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.tpSomenteLeitura, glbPlataforma, snpLotacaoTab) Then
                Exit Do
            End If
            '
            If Not snpLotacaoTab.EOF Then
                ' For pension type 0 the name comes from the selected row; other types take the
                ' beneficiary's name, or a fixed text when none is registered.
                If snpFuncionario("tpPensao").Value = 0 Then
                    locNomeBeneficiario = snpFuncionario("nmFuncionario").Value
                Else
                    locNomeBeneficiario = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value, _
                        snpFuncionario("sqContrato").Value, snpFuncionario("tpPensao").Value, _
                        snpFuncionario("cdBeneficiario").Value, "nmBeneficiario", _
                        "", dadosSelecaoFuncionario)
                    If locNomeBeneficiario = "" Then
                        locNomeBeneficiario = "Beneficiário não cadastrado"
                    End If
                End If
                If snpFuncionario("tpPensao").Value = 0 Then
                    locInPagamentoLiquido = snpFuncionario("InPagamentoLiquido").Value
                Else
                    locInPagamentoLiquido = BuscaInformacaoBeneficiario(snpFuncionario("cdMatricula").Value, _
                        snpFuncionario("sqContrato").Value, snpFuncionario("tpPensao").Value, _
                        snpFuncionario("cdBeneficiario").Value, "CdModopagto", "", dadosSelecaoFuncionario)
                    Select Case locInPagamentoLiquido
                        Case "0"
                            locInPagamentoLiquido = "B"
                        Case "1"
                            locInPagamentoLiquido = "C"
                        Case "2"
                            locInPagamentoLiquido = "D"
                        Case Else
                            locInPagamentoLiquido = "X"
                    End Select
                End If

                glbSQL = "INSERT INTO " & locNomeTabela & " ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "tpPensao, "
                glbSQL = glbSQL & "cdBeneficiario, "
                glbSQL = glbSQL & "cdCargo, "
                glbSQL = glbSQL & "nmFuncionario, "
                glbSQL = glbSQL & "cdOrganograma, "
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "NrNivel, "
                glbSQL = glbSQL & "vlParcela, "
                glbSQL = glbSQL & "inPagamentoLiquido, "
                glbSQL = glbSQL & "dtPagamento, "
                glbSQL = glbSQL & "inPago, "
                glbSQL = glbSQL & "inLiquido,"
                glbSQL = glbSQL & "sqHabilitacao"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", " & snpFuncionario("tpPensao").Value
                glbSQL = glbSQL & ", " & snpFuncionario("cdBeneficiario").Value
                glbSQL = glbSQL & ", " & snpFuncionario("cdCargo").Value
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locNomeBeneficiario) & Chr(34)
                glbSQL = glbSQL & ", " & snpLotacaoTab("cdOrganograma").Value
                ' Storing only the prefix at the heading level makes all units below it sort and
                ' compare as one group in the report.
                If LocTamanhoMascara > 0 Then
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Left(snpLotacaoTab("cdLotacao").Value, LocTamanhoMascara)) & Chr(34)
                Else
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpLotacaoTab("cdLotacao").Value) & Chr(34)
                End If
                glbSQL = glbSQL & ", " & snpLotacaoTab("nrNivel").Value
                ' The amount is converted to a decimal-point format before being written into the
                ' SQL text.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFuncionario("vlParcela").Value)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locInPagamentoLiquido) & Chr(34)
                glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(snpFuncionario("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpFuncionario("inPago").Value) & Chr(34)
                glbSQL = glbSQL & ", " & snpFuncionario("inLiquido").Value
                glbSQL = glbSQL & ", " & snpFuncionario("sqHabilitacao").Value
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, _
                    TipoRecordset.tpExecSQL, glbPlataforma) Then
                    If Err.Number <> 3146 Then
                        snpLotacaoTab.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpLotacaoTab.Close()
            snpFuncionario.MoveNext()
        Loop

        Exit Sub

    End Sub

    ''' <summary>
    ''' Creates the temporary table with column types for platform 2 or for the others, then a key
    ''' on unit, name, registration, pension type, beneficiary and contract. Returns -1 unless an
    ''' exception is thrown; a statement that merely returns False does not change the result.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        Dim sql As String
        Dim Erro_Int As Short

        sql = ""
        Erro_Int = True
        Try

            'Tabela de envio
            If glbPlataforma = 2 Then
                sql = "CREATE TABLE " & locNomeTabela & " ("
                sql &= "cdLotacao VARCHAR (50) NOT NULL,"
                sql &= "cdMatricula INT NOT NULL,"
                sql &= "sqContrato SMALLINT NOT NULL,"
                sql &= "tpPensao SMALLINT NOT NULL,"
                sql &= "cdBeneficiario INT NOT NULL,"
                sql &= "cdCargo SMALLINT NULL,"
                sql &= "nmFuncionario VARCHAR (50) NOT NULL,"
                sql &= "cdOrganograma SMALLINT NULL,"
                sql &= "nrNivel SMALLINT NULL,"
                sql &= "vlParcela FLOAT NULL,"
                sql &= "inPagamentoLiquido VARCHAR (1) NULL,"
                sql &= "dtPagamento DATETIME NULL,"
                sql &= "inPago VARCHAR (1) NULL,"
                sql &= "inLiquido SMALLINT NULL,"
                sql &= "sqHabilitacao SMALLINT NULL)"
                '
            Else
                sql = "CREATE TABLE " & locNomeTabela & " ("
                sql &= "cdLotacao TEXT (50),"
                sql &= "cdMatricula LONG,"
                sql &= "sqContrato INTEGER,"
                sql &= "tpPensao INTEGER,"
                sql &= "cdBeneficiario LONG,"
                sql &= "cdCargo INTEGER,"
                sql &= "nmFuncionario TEXT (50),"
                sql &= "cdOrganograma INTEGER,"
                sql &= "nrNivel INTEGER,"
                sql &= "vlParcela DOUBLE,"
                sql &= "inPagamentoLiquido TEXT (1),"
                sql &= "dtPagamento DATETIME,"
                sql &= "inPago TEXT (1),"
                sql &= "inLiquido INTEGER,"
                sql &= "sqHabilitacao INTEGER)"
            End If

            If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
                TipoRecordset.tpExecSQL, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                ' On platform 1 the TableDefs collection is refreshed so later operations on that
                ' database see the new table.
                glbDatabaseWork.TableDefs.Refresh()
            End If

            'Create Index
            If glbPlataforma = 2 Then
                'Sql Server
                sql = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
                sql &= " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED"
                sql &= "    ("
                sql &= "       [cdLotacao],"
                sql &= "       [nmFuncionario],"
                sql &= "       [cdMatricula],"
                sql &= "       [tpPensao],"
                sql &= "       [cdBeneficiario],"
                sql &= "       [sqContrato]"
                sql &= "    )"
                If supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
                    TipoRecordset.tpExecSQL, glbPlataforma) = False Then
                End If
            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE " & locNomeTabela & " ADD Primary Key (cdLotacao,nmFuncionario,cdMatricula, tpPensao, cdBeneficiario, sqContrato)"
                If supCreateRecordset(glbSQL, 640, glbDatabaseWork, glbDataBaseWorkODBC, _
                    TipoRecordset.tpExecSQL, glbPlataforma) = False Then
                End If
            ElseIf glbPlataforma = 1 Then
                sql = "CREATE INDEX PrimaryKey" & locNomeTabela & " ON " & locNomeTabela & " ("
                sql = sql & " cdLotacao,"
                sql = sql & " nmFuncionario,"
                sql = sql & " cdMatricula,"
                sql = sql & " tpPensao,"
                sql = sql & " cdBeneficiario,"
                sql = sql & " sqContrato"
                sql = sql & ") WITH PRIMARY"
                If Not supCreateRecordset(sql, 0, glbDatabaseWork, glbDataBaseWorkODBC, _
                TipoRecordset.tpExecSQL, glbPlataforma) Then
                ElseIf glbPlataforma = 1 Then
                    glbDatabaseWork.TableDefs.Refresh()
                End If
            End If
        Catch ex As Exception
            Erro_Int = 0
        End Try
        TabelaTempCria = Erro_Int

    End Function

    ''' <summary>
    ''' On the desktop, shows the calendar form at the lower right corner of the control, starting
    ''' from the system reference date; the chosen date is written as dd/mm/yyyy and a TAB is sent
    ''' so the field's Leave validation runs. Elsewhere nothing happens.
    ''' </summary>
    Private Sub ConsultaData(ByVal parControl As SUControls.ISUMask)
        '
        glbdtCalendario = VB6Methods.CDate6(glbDtRef)

        If supAmbienteDesktop() Then
            Dim formAux As VB6Form = Me.Form
            Dim controlAux As SUControls.SUMask = parControl
            glbTopCalendario = CInt(formAux.Top + controlAux.Top + controlAux.Height)
            glbLeftCalendario = CInt(formAux.Left + controlAux.Left + controlAux.Width)
            GPForms.frmCalendario.Show(1, Nothing)
            controlAux.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Drops the table named in locNomeTabela; a failed drop is ignored.
    ''' </summary>
    Private Sub TabelaTempDestroi()

        glbSQL = "Drop Table " & locNomeTabela
        If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, _
            TipoRecordset.tpExecSQL, glbPlataforma) = False Then

        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Resolves locTpCalculo from the description in cboTpCalculo, doubling single quotes for the
    ''' SQL text; when no row matches, code 9 is used.
    ''' </summary>
    Private Sub TesteTpCalculo()

        glbSQL = "select * from TipoCalculo where DsTipoCalculo = " & "'" & Replace(cboTpCalculo.Text, "'", "''") & "'"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, _
            TipoRecordset.tpSomenteLeitura, glbPlataforma, snpTipoCalculo) = False Then
            GoTo Saida
        End If
        If Not snpTipoCalculo.EOF Then
            locTpCalculo = snpTipoCalculo("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If
        snpTipoCalculo.Close()

Saida:
        Exit Sub

    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador, which the handlers reach through Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

 End Class
