' Prints a per-employee consignable-margin report for one payroll calculation. For each selected
' employee it reads five payroll-item values from fichafinanceira, and it prints only employees
' whose above-limit value is positive. sbbButtonBar_Imprime drives the run by walking two
' recordsets in step: SnpRelatorio over employees and snpControleQuebra over the organogram's
' lotações, both sorted by lotação code when break levels are set. Controle_Leitura_Registros
' moves SnpRelatorio to the next printable employee and fills the LocVl fields.
' Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo then close and print the subtotals held in
' locTabNiveis before each detail line. Int16 fields act as flags, with -1 for true and 0 for
' false.
Imports VBLibrary
Imports SULibrary

Public Class frmEmissaoMargemConsignavel
    Inherits frmBase

    ' objeto da classe NameSpace
    Private dadosSelecaoFuncionario As Seleciona
    ' obejto da classe RecordSet  ---- declaracao
    Private snpControleQuebra As DAORecordset                           '// Cargos X Lotacoes
    ''' <summary>
    ''' Employee rows of the run, sorted so that consecutive rows share a lotação prefix; its
    ''' current row is always the one being printed.
    ''' </summary>
    Private SnpRelatorio As DAORecordset                                '// Registros Funcionários
    ' Variaveis Globais


    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis; Analisar_Quebra_De_Nivel moves it up and
    ''' down as the lotação level changes.
    ''' </summary>
    Private locIndNivel
    ''' <summary>
    ''' Lotação code mask of the chosen organogram, used by supEditaMascara to format the codes in
    ''' level names.
    ''' </summary>
    Private LocMascara
    Private locRetorno As String
    ''' <summary>
    ''' Set after each detail line so that the first subtotal printed afterwards is preceded by one
    ''' blank line.
    ''' </summary>
    Private locImprimeTotal As Int16                '  INTEGER
    ''' <summary>
    ''' Set by level breaks so that the next detail line is preceded by the cargo and lotação
    ''' headings.
    ''' </summary>
    Private locImprimeCabecalho As Int16            '  INTEGER
    ''' <summary>
    ''' Length of the lotação-code prefix that identifies a lotação down to the deepest break level;
    ''' 0 means no level breaks.
    ''' </summary>
    Private LocTamanhoMascara As Int16          '  INTEGER
    ''' <summary>
    ''' Competence date as text "01/mm/yyyy", passed to CalculaMargemConsignavel to filter
    ''' fichafinanceira.
    ''' </summary>
    Private locDtReferencia
    ''' <summary>
    ''' Values of the current employee, filled by Controle_Leitura_Registros, printed in the detail
    ''' line and added into locTabNiveis and the LocTT totals.
    ''' </summary>
    Private LocVlProventos As Double                                            '  CURRENCY
    Private LocVlpercentual As Double                                            '  CURRENCY
    Private LocVlAcimaLimite As Double                                            '  CURRENCY
    Private LocVlAteLimite As Double                                            '  CURRENCY
    Private LocVlDesconto As Double                                            '  CURRENCY
    ''' <summary>
    ''' Grand totals over printed employees only, shown in the final "Total Geral" line; the
    ''' percentage is not summed.
    ''' </summary>
    Private LocTTProventos As Double                                          '  CURRENCY
    Private LocTTAcimaLimite As Double                                            '  CURRENCY
    Private LocTTAteLimite As Double                                            '  CURRENCY
    Private LocTTDesconto As Double                                            '  CURRENCY

    ' 01 LLLLLLLLLL  Total de Proventos       999999999.99          999,999,999.99 DDDDDDDDDDDDDDDDDDDDDDDDDD
    ' 03 SSSSSS/D - NNNNNNNNNNNNNNNNNNNNCCCCCCC 999999999.99       999,999,999.99  999999999.99          999,999,999.99 NNNNNNNNNNNNNNNNNNNNNNNNNNNNNNNNNNNN

    Private locLinha As String
    ''' <summary>
    ''' Cargo of the previous break; it starts at 0, so the first real cargo always counts as a
    ''' change.
    ''' </summary>
    Private locCdCargoAnterior As Int16                          '  INTEGER
    ''' <summary>
    ''' Requests a form feed before the next detail line; it is honoured only when level breaks are
    ''' active.
    ''' </summary>
    Private locSaltarDePagina As Int16                          ' INTEGER
    ''' <summary>
    ''' Set when a cargo total was printed, so that the next detail line reprints the cargo heading.
    ''' </summary>
    Private locQuebrouCargo As Int16                          '  INTEGER
    ''' <summary>
    ''' Employee count for the current cargo. Its total is printed only when positive, and every
    ''' cargo change resets it.
    ''' </summary>
    Private locVlrTotalCargo As Double                                '  CURRENCY
    Private LocVerbaPerc As Int16                          '  INTEGER
    Private LocVerbaProventos As Int16                          '  INTEGER
    Private LocVerbaDescontos As Int16                          '  INTEGER
    Private LocVerbaAteLimite As Int16                          '  INTEGER
    Private LocVerbaAcimaLimite As Int16                          '  INTEGER
    Private locTpCalculo As Int16                          '  INTEGER
    Private locDt As Int16                          '  INTEGER
    Private locPrimeiraVez As Boolean                                           '  Boolean
    ''' <summary>
    ''' Running count of employee rows examined, skipped ones included; shown in the progress
    ''' caption.
    ''' </summary>
    Private LocRegLidos As Double

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label_001, Label_013})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Handles a cargo break. When CargoLido differs from the last cargo, it prints the previous
    ''' cargo's total if its count is positive. It then requests a page jump when the current
    ''' lotação level is at or above the page-jump level, or when cargo page jumps are on, unless a
    ''' page was just jumped. Passing 0 after the loop forces the last cargo to close.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Int16)

        If locCdCargoAnterior <> CargoLido Then

            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = -1
                supImprimeLinha("", "")
                locImprimeTotal = 0
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade: " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' nrNivel comes from snpControleQuebra, so that cursor must already stand on the
            ' employee's lotação.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = -1
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação cursor. A deeper level opens one new slot. The
    ''' same level with a different code adds the slot into its parent, prints it and reopens it for
    ''' the new lotação. A shallower level closes every slot from locIndNivel down to NivelLido.
    ''' NivelLido 0 therefore closes and prints everything, "Total Geral" included.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Int16)
        Dim i As Int16

        ' Descent opens exactly one slot and returns before the heading flag is set, so headings
        ' are printed only after a same-level or upward move.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Roll-up into the parent slot must happen before the slot is printed and reset,
                ' or its sums would be lost.
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                locTabNiveis(locIndNivel - 1).valor3 = locTabNiveis(locIndNivel - 1).valor3 + locTabNiveis(locIndNivel).valor3
                locTabNiveis(locIndNivel - 1).valor4 = locTabNiveis(locIndNivel - 1).valor4 + locTabNiveis(locIndNivel).valor4
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Example: locIndNivel 3 and NivelLido 1. Slot 3 is added into 2, printed and blanked;
            ' slot 2 is added into 1, printed and blanked; slot 1 is added into 0, printed and
            ' reopened from the current row. The loop leaves i at 0, so locIndNivel becomes 1.
            For i = locIndNivel To NivelLido Step -1
                If i > 0 Then
                    locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
                    locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                    locTabNiveis(i - 1).valor1 = locTabNiveis(i - 1).valor1 + locTabNiveis(i).valor1
                    locTabNiveis(i - 1).valor2 = locTabNiveis(i - 1).valor2 + locTabNiveis(i).valor2
                    locTabNiveis(i - 1).valor3 = locTabNiveis(i - 1).valor3 + locTabNiveis(i).valor3
                    locTabNiveis(i - 1).valor4 = locTabNiveis(i - 1).valor4 + locTabNiveis(i).valor4
                End If
                Imprimir_Totais_Por_Nivel(i)
                ' Levels deeper than the new one are blanked (Nivel 0, empty name). The target
                ' level is reopened with the current snpControleQuebra row.
                If i > NivelLido Then
                    Inicializar_Array_De_Niveis(i, -1)
                Else
                    Inicializar_Array_De_Niveis(i, 0)
                End If
            Next
            ' After the Step -1 loop, i is NivelLido - 1, so both branches leave locIndNivel equal
            ' to NivelLido; the check only avoids the -1 left by NivelLido 0.
            If i >= 0 Then
                locIndNivel = i + 1
            Else
                locIndNivel = 0
            End If

        End If
        ' Reached also when the level and code are unchanged, so any same-level call asks for
        ' headings again.
        locImprimeCabecalho = -1

    End Sub

    ''' <summary>
    ''' Returns five values joined by "@": above-the-limit... order is AteLimite, Proventos,
    ''' Descontos, Perc, AcimaLimite. It returns "" when the query fails or finds no row. Items
    ''' absent from fichafinanceira stay 0, and when an item appears more than once, the last row
    ''' read wins.
    ''' </summary>
    Private Function CalculaMargemConsignavel(ByVal ParMatricula, ByVal ParContrato, ByVal pardtCompetencia, ByVal partpCalculo, ByVal parsqHabilitacao) As String
        Dim locRecordSet As DAORecordset
        Dim INVerbaProventos As Short
        Dim INVerbaAteLimite As Short
        Dim INVerbaAcimaLimite As Short
        Dim INVerbaDescontos As Short
        Dim INVerbaPerc As Short
        Dim vlVerbaAcimaLimite As Double
        Dim vlVerbaAteLimite As Double
        Dim vlVerbaDescontos As Double
        Dim vlVerbaPerc As Double
        Dim vlVerbaProventos As Double

        ' The five payroll-item codes are resolved through funVerbaPersonalizada on each call, and
        ' they select both the rows and the variable each VlMensal goes to.
        INVerbaProventos = funVerbaPersonalizada("P", 25, "V")
        INVerbaAteLimite = funVerbaPersonalizada("P", 35, "V")
        INVerbaAcimaLimite = funVerbaPersonalizada("P", 45, "V")
        INVerbaDescontos = funVerbaPersonalizada("P", 47, "V")
        INVerbaPerc = funVerbaPersonalizada("P", 100, "V")

        CalculaMargemConsignavel = ""
        glbSQL = "SELECT Fichafinanceira.cdmatricula, fichafinanceira.vlmensal, fichafinanceira.CdVerba FROM fichafinanceira "
        glbSQL = glbSQL & "WHERE fichafinanceira.cdmatricula = " & ParMatricula
        glbSQL = glbSQL & " AND  fichafinanceira.SqContrato = " & ParContrato
        ' The competence is written as an Access-style #mm/dd/yyyy# literal regardless of the
        ' user's date format.
        glbSQL = glbSQL & " AND  Fichafinanceira.dtCompetencia = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND  fichafinanceira.TpCalculo = " & partpCalculo
        glbSQL = glbSQL & " AND  fichafinanceira.SqHabilitacao = " & parsqHabilitacao
        glbSQL = glbSQL & " AND  (fichafinanceira.cdVerba = " & INVerbaProventos
        glbSQL = glbSQL & " OR   fichafinanceira.cdVerba = " & INVerbaAteLimite
        glbSQL = glbSQL & " OR   fichafinanceira.cdVerba = " & INVerbaAcimaLimite
        glbSQL = glbSQL & " OR   fichafinanceira.cdVerba = " & INVerbaDescontos
        glbSQL = glbSQL & " OR   fichafinanceira.cdVerba = " & INVerbaPerc & ")"

        ' Not applied to a successful result gives 0, so this test is true exactly when
        ' supCreateRecordset succeeds; the recordset is closed only on that path.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CmdAdoRead, glbPlataforma, locRecordSet)) = 0 Then
            If Not locRecordSet.EOF Then
                While Not locRecordSet.EOF
                    ' Select Case takes the first matching Case, so if two codes resolve to the
                    ' same number, only the earlier variable is filled.
                    Select Case locRecordSet("cdverba").Value
                        Case INVerbaProventos : vlVerbaProventos = locRecordSet("VlMensal").Value
                        Case INVerbaAteLimite : vlVerbaAteLimite = locRecordSet("VlMensal").Value
                        Case INVerbaAcimaLimite : vlVerbaAcimaLimite = locRecordSet("VlMensal").Value
                        Case INVerbaDescontos : vlVerbaDescontos = locRecordSet("VlMensal").Value
                        Case INVerbaPerc : vlVerbaPerc = locRecordSet("VlMensal").Value
                    End Select
                    locRecordSet.MoveNext()
                End While
                ' The order here is the order in which the caller's successive supRetiraRetorno
                ' calls receive the values.
                CalculaMargemConsignavel = CStr(vlVerbaAteLimite) & "@" & CStr(vlVerbaProventos) & "@" & CStr(vlVerbaDescontos) & "@" & CStr(vlVerbaPerc) & "@" & CStr(vlVerbaAcimaLimite)
            End If
            locRecordSet.Close()
        End If

    End Function

    ''' <summary>
    ''' Empties the sequence list on entering the type combo, so that a stale list cannot remain
    ''' selected while the type is changed.
    ''' </summary>
    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter

        Try
            cboSqCalculo.Clear()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' After leaving the type combo, it turns the text into locTpCalculo and reloads the sequence
    ''' list for that type and the shown competence.
    ''' </summary>
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave

        Try
            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form once, on the first paint after Form_Load sets locPrimeiraVez.
    ''' </summary>
    Private Sub Form_Paint()

        Try

            If locPrimeiraVez Then
                Call Limpa_form()
                locPrimeiraVez = False
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the toolbar's "Seleciona" event to the selection screen; other event names are
    ''' ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Seleciona"
                    Call Me.cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole report. It validates the competence, builds and opens the employee query and
    ''' the lotação control query, and initialises the totals. It then loops over printable
    ''' employees, handling breaks, headings and detail lines, closes all breaks, prints the grand
    ''' total and cleans up.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        '  : Rotina principal da Emissão
        Dim TamanhoNivelSaltoPagina As Int16                    ' INTEGER
        Dim LocTabela As Object

        Try

            LocRegLidos = 0

            ' The competence month is turned into its first day; a month later than the current
            ' date is refused and focus returns to the button bar.
            If VB6Methods.CDate6("01/" & mskDtCompetencia.FormattedText) > Now Then
                Call supSMsgBox("Data de Competência não pode ser maior que " & VB6Methods.Format6(Now, "DD/MM/YYYY", 0, 0) & " (" & VB6Methods.CDate6("01/" & mskDtCompetencia.FormattedText) & ").", vbOKOnly + vbExclamation)
                Call supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            pnlAviso.Visible = True
            pnlAviso.Caption = "Aguarde... Gerando Relatório"

            ' Organogram 0 means none was chosen, so the main organogram is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Achando o Tamanho do Nível Até onde serão efetuadas as Quebras
            TamanhoNivelSaltoPagina = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0

            If TamanhoNivelSaltoPagina > 0 Then
                ' The prefix length is the length of a lotação code built to that depth. Comparing
                ' only that many leading characters groups deeper lotações under their ancestor at
                ' the break depth.
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, TamanhoNivelSaltoPagina))
            End If

            LocTabela = "Funcionario"
            ' A work table replaces Funcionario when the selection month differs from glbDtRef's
            ' month or cedência or função is selected. Its name carries the seconds since
            ' midnight, formatted to six digits.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                LocTabela = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(LocTabela, dadosSelecaoFuncionario, False, False, False)
            End If

            ''************************************************************************
            '// Monta o Select
            ''************************************************************************
            glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.cdCargo, " & _
                     " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, " & _
                     " Funcionario.CdLocal, Lotacao.cdLotacao "
            ' The prefix column "x" mirrors the comparison the print loop makes between the two
            ' recordsets.
            If TamanhoNivelSaltoPagina > 0 Then glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then glbSQL = glbSQL & ", cdLotacaoQuebra "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao"

            ' For organograms above 100, the employee-to-lotação link comes from
            ' TMPSELECAOMATRICULAQUEBRA, filtered by the current user numbers, instead of
            ' Funcionario.CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Keeps employees without a rescission or rescinded after dtAte plus one month
                ' minus one day. Example: dtAte on the 1st of March gives a cutoff of 31 March.
                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            End If

            glbSQL = glbSQL & " AND   Funcionario.CdLocal > 0"
            glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The temporary break table must be filled before the query that joins it is run.
                Call GERATMPSELECAOMATRICULAQUEBRA(LocTabela, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If

            ' não utilizar a tabela assessora temporária TMPSELECAOMATRICULA
            glbSQL = glbSQL & funSQLSelecao(LocTabela, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY "
            ' The flags are combined with a bitwise And, so cargo comes first in the sort only
            ' when cargo breaks and cargo-then-lotação sequence are both on.
            If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If
            ' Sorting by lotação here is what lets snpControleQuebra be walked forward only.
            If TamanhoNivelSaltoPagina > 0 Then glbSQL = glbSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If
            If CStr(dadosSelecaoFuncionario.inOrdemClass.Value) = "A" Then
                glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If
            ' With a work table, the finished SQL is rewritten by
            ' subTabWorkFuncionarioSubstituicao, so this must follow every other clause.
            If LocTabela <> "Funcionario" Then
                ''************************************************************************
                ''FuncionarioFunção + FuncionárioCargo + FuncionárioCedencia
                ''  Separar a glbSQL em partes e processar as partes em "between" ou "in"
                ''************************************************************************
                glbSQL = subTabWorkFuncionarioSubstituicao(LocTabela, glbSQL)
            End If

            ''************************************************************************
            '// Execução do select em banco
            ''************************************************************************
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CmdAdoRead, glbPlataforma, SnpRelatorio) Then
                ' Exits without closing the work table or restoring the cursor and panel.
                Exit Sub
            End If

            If SnpRelatorio.EOF Then
                Call supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
            Else
                '' snpControleQuebra lista todas as loações do organograma, mas caso seja informado saltos de página pelo usuário, só irá pegar as lotações até o nº de níveis informados
                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                ' Lotações deeper than the break depth are left out, so each employee aligns with
                ' its ancestor at that depth.
                If TamanhoNivelSaltoPagina > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & TamanhoNivelSaltoPagina
                End If

                glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CmdAdoRead, glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If

                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    Call supSMsgBox("Não existe lotação para classificação.", vbOKOnly + vbExclamation)
                Else
                    '" Monta TabNiveis: Totalizadores por Lotacao
                    If TamanhoNivelSaltoPagina > 0 Then
                        ' Slots 0..depth. With no breaks, slots 0 and 1 are allocated, so the
                        ' first descent from slot 0 still has room.
                        VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, TamanhoNivelSaltoPagina)
                    Else
                        VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
                    End If
                    LocTTProventos = 0
                    LocTTAcimaLimite = 0
                    LocTTAteLimite = 0
                    LocTTDesconto = 0
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"
                    locTabNiveis(0).ValAtu = 0 ' nºregistros
                    locTabNiveis(0).reglidos = 0 ' totalregistros

                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0

                    ' Skips leading employees without a positive above-limit value, so the EOF
                    ' test below reports whether any employee is printable.
                    Call Controle_Leitura_Registros()

                    If SnpRelatorio.EOF Then
                        Call supSMsgBox("Não existem dados para impressão.", vbOKOnly + vbExclamation)
                    Else

                        locLinha = Space(96)

                        If supInicializaRelatorio(138, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                            ' Opens the first lotação's slot and ends up raising the heading flag
                            ' through the same-level path of later calls; with cargo breaks, the
                            ' first cargo is also registered.
                            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)

                            While Not SnpRelatorio.EOF AndAlso Not glbRelatorioCancelado
                                ' In cargo-then-lotação order, a new cargo rewinds the lotação
                                ' cursor and closes every level below 1, so the lotação walk
                                ' restarts for that cargo.
                                If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                                    If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                        snpControleQuebra.MoveFirst()
                                        Call Analisar_Quebra_De_Nivel(1)
                                    End If
                                End If

                                ' In lotação-then-cargo order, the cargo break is checked before
                                ' the lotação cursor moves.
                                If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)

                                ' Advances the lotação cursor until its code prefix equals the
                                ' employee's; each step is a possible level break. With no break
                                ' depth the condition is always met and the cursor stays put.
                                While Not (Strings.Left(CStr(snpControleQuebra("cdLotacao").Value), LocTamanhoMascara) = Strings.Left(CStr(SnpRelatorio("cdLotacao").Value), LocTamanhoMascara) Or TamanhoNivelSaltoPagina = 0)
                                    snpControleQuebra.MoveNext()
                                    Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                                End While

                                ' In cargo-then-lotação order, the cargo break is checked after
                                ' alignment, so its page-jump test sees the employee's lotação
                                ' level.
                                If CBool(dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                                End If

                                If TamanhoNivelSaltoPagina > 0 Then
                                    If Not (locSaltarDePagina = 0) Then
                                        ' Chr(12) is a form feed; glbSaltouPagina marks the new
                                        ' page so that the headings are printed without an extra
                                        ' blank line.
                                        supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                                        glbSaltouPagina = -1
                                        locSaltarDePagina = 0
                                        locImprimeCabecalho = -1
                                    End If
                                End If

                                If Not glbRelatorioCancelado Then

                                    ' Headings print after a page jump or a level break: lotação
                                    ' names alone, or the cargo name followed by them in
                                    ' cargo-then-lotação order. Otherwise only a pending cargo
                                    ' heading is printed.
                                    If glbSaltouPagina Or locImprimeCabecalho Then
                                        locImprimeCabecalho = 0
                                        If glbSaltouPagina = 0 Then
                                            supImprimeLinha("", "")
                                        End If
                                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                Call ImprimeNomeLotacoes(TamanhoNivelSaltoPagina)
                                            Else
                                                Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                                Call ImprimeNomeLotacoes(TamanhoNivelSaltoPagina)
                                            End If
                                        Else
                                            Call ImprimeNomeLotacoes(TamanhoNivelSaltoPagina)
                                        End If
                                    Else
                                        If locQuebrouCargo Then
                                            Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                        End If
                                    End If


                                    ' Only the even-numbered columns from 4 on carry values;
                                    ' glbColunas positions are defined by the report layout.
                                    glbColunas(1).dsTexto = VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio("sqContrato").Value
                                    glbColunas(3).dsTexto = SnpRelatorio("nmFuncionario").Value
                                    glbColunas(4).dsTexto = VB6Methods.Format6(LocVlProventos, "##,###,##0.00", 0, 0)
                                    glbColunas(6).dsTexto = VB6Methods.Format6(LocVlpercentual, "#0.00", 0, 0)
                                    glbColunas(8).dsTexto = VB6Methods.Format6(LocVlAteLimite, "##,###,##0.00", 0, 0)
                                    glbColunas(10).dsTexto = VB6Methods.Format6(LocVlAcimaLimite, "##,###,##0.00", 0, 0)
                                    glbColunas(12).dsTexto = VB6Methods.Format6(LocVlDesconto, "##,###,##0.00", 0, 0)
                                    supMontaImprimeLinhaDetalhe()

                                    ' Sums go into the slot of the current lotação's level, so
                                    ' they roll up only when Analisar_Quebra_De_Nivel closes that
                                    ' slot.
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu += 1
                                    LocTTProventos = LocTTProventos + LocVlProventos
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 += LocVlProventos
                                    LocTTAteLimite = LocTTAteLimite + LocVlAteLimite
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor2 += LocVlAteLimite
                                    LocTTAcimaLimite = LocTTAcimaLimite + LocVlAcimaLimite
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor3 += LocVlAcimaLimite
                                    LocTTDesconto = LocTTDesconto + LocVlDesconto
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).valor4 += LocVlDesconto

                                    locImprimeTotal = -1
                                    SnpRelatorio.MoveNext()
                                    ' Controle_Leitura_Registros is called only while rows remain,
                                    ' because it reads the current row before checking EOF.
                                    If Not SnpRelatorio.EOF Then
                                        Controle_Leitura_Registros()
                                    End If
                                End If
                            End While

                            ' Closes open breaks in order: levels below 1, then the last cargo
                            ' with the dummy cargo 0, then everything through "Total Geral".
                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                Call Analisar_Quebra_De_Nivel(1)
                                Call Analisar_Quebra_De_Cargo(0)
                                Call Analisar_Quebra_De_Nivel(0)
                            Else
                                Call Analisar_Quebra_De_Nivel(0)
                            End If

                            ' Blanking every used column prints a separator line before the grand
                            ' total.
                            glbColunas(1).dsTexto = " "
                            glbColunas(3).dsTexto = " "
                            glbColunas(4).dsTexto = " "
                            glbColunas(6).dsTexto = " "
                            glbColunas(8).dsTexto = " "
                            glbColunas(10).dsTexto = " "
                            glbColunas(12).dsTexto = " "

                            supMontaImprimeLinhaDetalhe()

                            glbColunas(3).dsTexto = "Total Geral:              "
                            glbColunas(4).dsTexto = VB6Methods.Format6(LocTTProventos, "##,###,##0.00", 0, 0)
                            glbColunas(6).dsTexto = " "
                            glbColunas(8).dsTexto = VB6Methods.Format6(LocTTAteLimite, "##,###,##0.00", 0, 0)
                            glbColunas(10).dsTexto = VB6Methods.Format6(LocTTAcimaLimite, "##,###,##0.00", 0, 0)
                            glbColunas(12).dsTexto = VB6Methods.Format6(LocTTDesconto, "##,###,##0.00", 0, 0)

                            supMontaImprimeLinhaDetalhe()

                            supFinalizaRelatorio(Nothing)

                        End If
                    End If
                End If
            End If

            ' snpControleQuebra is not closed on this path; the work table is dropped only when
            ' one was created.
            SnpRelatorio.Close()
            If LocTabela <> "Funcionario" Then Call subTabWorkFuncionarioDelecao(LocTabela)

            pnlAviso.Visible = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Clears the form after printing, so each run starts from defaults.
            Call supLimpaForm(Me)
            Me.SetFocus()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call Limpa_form()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the selection-screen options (demitidos hidden, cedência and função shown, no date
    ''' range) and opens frmSeleciona. After it returns, the chosen dtAte becomes the competence
    ''' field and locDtReferencia.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            '  : Rotina de Chamada da tela de seleção de funcionários

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            locDtReferencia = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Advances SnpRelatorio until it stands on an employee whose above-limit value is positive, or
    ''' until EOF. Each row examined is counted in the current lotação slot's reglidos and in
    ''' LocRegLidos, including rows that are skipped. It leaves the printable row current with the
    ''' LocVl fields filled.
    ''' </summary>
    Private Sub Controle_Leitura_Registros()

        Dim LeLinha As New VB6FixedString(1)

        LeLinha.Value = "N"

        While LeLinha.Value = "N"
            locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos += 1
            LocRegLidos += 1
            pnlAviso.Caption = "Aguarde... Preparando Registro " & VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "######-#", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value & " => (" & LocRegLidos & " de " & SnpRelatorio.RecordCount & ")"

            ' The sequence combo's text is turned into a number with Val, so an empty or
            ' non-numeric selection gives 0.
            glbItemSelect = CalculaMargemConsignavel(SnpRelatorio("cdMatricula").Value, SnpRelatorio("sqContrato").Value, locDtReferencia, locTpCalculo, Val(cboSqCalculo.Text))
            If glbItemSelect <> "" Then
                ' Five successive supRetiraRetorno calls read the values from glbItemSelect in the
                ' order CalculaMargemConsignavel joined them.
                LocVlProventos = supRetiraRetorno()
                LocVlpercentual = supRetiraRetorno()
                LocVlAteLimite = supRetiraRetorno()
                LocVlAcimaLimite = supRetiraRetorno()
                LocVlDesconto = supRetiraRetorno()
                ' A positive above-limit value stops the loop without moving, so the caller prints
                ' this row; rows with nothing above the limit are never printed.
                If LocVlAcimaLimite > 0 Then
                    LeLinha.Value = "S"
                Else
                    SnpRelatorio.MoveNext()
                    If SnpRelatorio.EOF Then
                        LeLinha.Value = "S"
                    End If
                End If
            Else
                SnpRelatorio.MoveNext()
                If SnpRelatorio.EOF Then
                    LeLinha.Value = "S"
                End If
            End If
        End While
    End Sub


    ''' <summary>
    ''' Defers the initial reset to the first paint through locPrimeiraVez.
    ''' </summary>
    Private Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me)

            locPrimeiraVez = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Restores defaults: the competence from glbDtRef, the calculation-type list with its default
    ''' entry, and organogram breaks switched on. The sequence list is loaded and then emptied, so a
    ''' sequence must be reloaded by leaving the type combo or changing the competence.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            Dim ixTpCalculo As Int16

            ajustaPropriedadesPadrao(Me)

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtReferencia = "01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskDtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, ixTpCalculo, False)
            cboTpCalculo.ListIndex = ixTpCalculo
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            cboSqCalculo.ListIndex = -1
            cboSqCalculo.Clear()
            cboSqCalculo.Refresh()

            Call supVoltaCampo(cboTpCalculo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Switches the organogram-break option off again on unload, undoing the -1 set by Limpa_form.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Try
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prints "code - description" as the cargo heading followed by a blank line, and clears the
    ''' pending cargo heading. glbSQL is only reused as scratch text.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Int16, ByVal parDsCargo As String)

        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub


    ''' <summary>
    ''' Prints the open lotação names for levels 1..parNivel, each indented by its level number in
    ''' spaces; blanked slots give empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Int16)

        Dim i As Int16
        For i = 1 To parNivel
            glbSQL = VB6Methods.String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
            supImprimeLinha(glbSQL, "<N>")
        Next
        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints a slot's subtotal only for levels up to nrNivelTotalizacao and only when at least one
    ''' employee was printed in it. The money line is added only when one of the four sums is
    ''' positive.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Int16)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).ValAtu = 0 Then Exit Sub

            If locImprimeTotal Then
                supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            supImprimeLinha(locTabNiveis(Nivel).nome, "")
            supImprimeLinha("Quantidade de Funcionários: " & VB6Methods.Format6(locTabNiveis(Nivel).ValAtu, "##0", 0, 0), "")
            If locTabNiveis(Nivel).valor1 > 0.0# Or locTabNiveis(Nivel).valor2 > 0.0# Or locTabNiveis(Nivel).valor3 > 0.0# Or locTabNiveis(Nivel).valor4 > 0.0# Then
                ' Fixed columns for the money line: label at 1 (width 36), then values at 39, 60,
                ' 70 and 82, with widths 10, 10, 11 and 14.
                Call supMontaLinha(locLinha, "Total...................", 36, "D", 1)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTabNiveis(Nivel).valor1, "###,##0.00", 0, 0), 10, "D", 39)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTabNiveis(Nivel).valor2, "###,##0.00", 0, 0), 10, "D", 60)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTabNiveis(Nivel).valor3, "####,##0.00", 0, 0), 11, "D", 70)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTabNiveis(Nivel).valor4, "###,###,##0.00", 0, 0), 14, "D", 82)
                Call supImprimeLinha(locLinha, "")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets a slot's counters. A nonzero ZeraNivel also blanks its identity; otherwise the slot
    ''' is labelled from the current snpControleQuebra row as masked code "-" name, or as "Total
    ''' Geral" for slot 0.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Int16, ByVal ZeraNivel As Int16)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            ' Nivel stores the slot index itself, which ImprimeNomeLotacoes uses as the indent
            ' width.
            locTabNiveis(Nivel).Nivel = Nivel
            If Nivel = 0 Then
                locTabNiveis(Nivel).cdLotacao = ""
                locTabNiveis(Nivel).nome = "Total Geral"
            Else
                locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
                locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
            End If
        End If
        locTabNiveis(Nivel).ValAtu = 0          ' Qtreglidos/Num. Func.
        locTabNiveis(Nivel).reglidos = 0        ' Num. Func./Num. Total por nivel
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).valor4 = 0

    End Sub

    ''' <summary>
    ''' On a valid competence, empties the sequence list and, when a calculation type is selected,
    ''' reloads the list for that type and month. locDt records whether the typed date was accepted.
    ''' </summary>
    Private Sub mskDtCompetencia_Change() Handles mskDtCompetencia.Change

        Try
            locDt = -1

            ' A non-empty mask other than "MM/YYYY" skips the date check and goes on to reload.
            If mskDtCompetencia.Mask = "MM/YYYY" Then
                If Not VB6Methods.IsDate6("01/" & mskDtCompetencia.FormattedText) Then
                    locDt = 0
                    Exit Sub
                End If
            ElseIf mskDtCompetencia.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            If locDt = -1 Then
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()
                cboSqCalculo.Refresh()
                If cboTpCalculo.ListIndex <> -1 Then
                    cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                    cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)
                    cboSqCalculo.Refresh()
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
