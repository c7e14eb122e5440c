' Prints, for each selected employee, the payroll entries that make up one or more calculation
' incidences typed into the grid. The grid, backed by locMatrizIncidencia, collects incidence
' codes. The selection screen fills dadosSelecaoFuncionario, and the combos give the calculation
' type and sequence. Printing builds a verb list per incidence, an employee list and a lotação
' list, then walks employees and lotações together in code order. While it walks, it prints each
' verb value, a per-incidence total and subtotals per organogram level through the locTabNiveis
' accumulators. Page skips and header reprints are coordinated through glbSaltouPagina,
' locSaltarDePagina and locImprimeCabecalho.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID

Public Class frmVerbaIncidencia

    ''' <summary>
    ''' Employee selection and report options filled by the selection form; printing reads
    ''' organogram, totalization and page-skip levels, cargo-break options, ordering and date from
    ''' it.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Zero until the first Form_Paint has reset the form, then -1 so later repaints leave user
    ''' input alone.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Lotação rows of the chosen organogram in code order, walked in step with the employee
    ''' recordset; the nrNivel of its current record picks which locTabNiveis slot receives amounts
    ''' and employee counts.
    ''' </summary>
    Dim snpControleQuebra As VBLibrary.DAORecordset
    ''' <summary>
    ''' Level accumulators: slot 0 is the grand total and slot n holds the lotação open at
    ''' organogram level n, with its name, employee count (reglidos) and the two printed sums valor1
    ''' and valor2.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' locIndNivel is the index of the deepest open slot in locTabNiveis; LocMascara is the lotação
    ''' edit mask used to format level names.
    ''' </summary>
    Dim locIndNivel, LocMascara As Object
    Dim locRetorno As String
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Set to -1 after a level total is printed so the next employee reprints the header block.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading lotação code characters that identify a lotação at the deepest break
    ''' level; 0 when no level break is used.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    Dim SnpFichaFinanceira, snpFuncionario, SnpRelatorio, snpPersonalizacaoVerba As VBLibrary.DAORecordset
    ''' <summary>
    ''' Calculation type code resolved from the cboTpCalculo text; 3 is treated as monthly in the
    ''' queries.
    ''' </summary>
    Dim locTpCalculo As Short
    ''' <summary>
    ''' First day of the competence month as a "01/mm/yyyy" string, used in the FichaFinanceira date
    ''' filters and the report header.
    ''' </summary>
    Dim locDtReferencia As Object
    ''' <summary>
    ''' Shared print line buffer; the header and total routines also write into it, so callers
    ''' refill it with spaces before building a new line.
    ''' </summary>
    Dim locLinha As String
    ''' <summary>
    ''' Running signed sum of the verb values printed for the current incidence of the current
    ''' employee.
    ''' </summary>
    Dim locTotalIncidencia As Double

    ' Entrada do Usuario
    Dim locMatrizIncidencia() As typQualquer

    ''' <summary>
    ''' Last cargo code seen by Analisar_Quebra_De_Cargo; 0 before the first employee.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Pending page skip request; the employee loop emits a form feed when it is nonzero and the
    ''' report has levels.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed so the next employee prints the cargo name;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' -1 when the competence mask holds a usable month, 0 otherwise.
    ''' </summary>
    Dim locDt As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label_013, Label_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Handles a change of cargo code: prints the cargo quantity total when one was accumulated,
    ''' may request a page skip, then makes CargoLido the current cargo and zeroes its total.
    ''' Nothing happens when the cargo is unchanged.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then

            'Totalizar se mudou o cargo e se tem algum reg para imp
            If locVlrTotalCargo > 0 Then

                ' Tells the employee loop to print the new cargo name before the next detail line.
                locQuebrouCargo = -1

                supImprimeLinha("", "")
                locImprimeTotal = 0

                supImprimeLinha("                   Total do Cargo ", "<CR>")

                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")


            End If

            'Se Quebrar Cargo e tiver quebra por cargo marcada - Salta Pagina
            If ((snpControleQuebra!nrNivel <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
              dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina) Then
                ' A skip is requested only when the current lotação level is within the page-skip
                ' level or cargo page skip was chosen, and no skip has already been taken.
                locSaltarDePagina = -1
            End If

            'Proc Cargo Lido como Cargo Atual
            locCdCargoAnterior = CargoLido
            ' Starts the new cargo's total from zero.
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Closes and opens locTabNiveis slots as the lotação walk moves to a record at level
    ''' NivelLido. A deeper record opens one more slot from the current lotação. A record at the
    ''' same level with a different code rolls the slot into its parent, prints its total and
    ''' reopens it. A shallower record closes every slot from the deepest one up to NivelLido.
    ''' Example: open slots 0..3 and NivelLido = 1 rolls 3 into 2, 2 into 1 and 1 into 0, printing
    ''' each total. Slots 3 and 2 are cleared, slot 1 is reopened for the new lotação, and
    ''' locIndNivel becomes 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim locIndAux As Short

        ' Deeper record: move down one slot and fill it from the current snpControleQuebra record
        ' with zeroed sums.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            'Nivel Menor
            'Empurra um nivel para baixo
            locIndNivel += 1
            'Inicializa o array no proxmo nivel
            Inicializar_Array_De_Niveis(CType(locIndNivel, Short), 0)
        Else
            ' Same level: only a new lotação code closes the slot; the same code keeps
            ' accumulating.
            If locTabNiveis(locIndNivel).Nivel = NivelLido Then
                'se K é o ultimo nível e o cod atual é diferente do cod anterior
                If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao Then
                    'Acumula no nivel anterior o que acumulou no nivel que zerou.
                    locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + _
                                                           locTabNiveis(locIndNivel).ValAtu
                    locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + _
                                                             locTabNiveis(locIndNivel).reglidos
                    locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + _
                                                             locTabNiveis(locIndNivel).valor1
                    locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + _
                                                             locTabNiveis(locIndNivel).valor2
                    'Imprimir total
                    Imprimir_Totais_Por_Nivel(CType(locIndNivel, Short))

                    'Inicialiaza Array com o nivel atual e mando zerar
                    Inicializar_Array_De_Niveis(CType(locIndNivel, Short), 0)

                End If
            Else
                ' Walks from the deepest open slot up to NivelLido. When the loop ends the counter
                ' is NivelLido - 1, so the expression after the loop sets locIndNivel back to
                ' NivelLido, and to 0 when NivelLido is 0.
                For locIndAux = locIndNivel To NivelLido Step -1

                    ' Slot 0 has no parent, so the grand total is printed but not rolled further.
                    If locIndAux > 0 Then

                        'Acumular no nivel Anterior
                        locTabNiveis(locIndAux - 1).ValAtu = locTabNiveis(locIndAux - 1).ValAtu + _
                                                                          locTabNiveis(locIndAux).ValAtu
                        locTabNiveis(locIndAux - 1).reglidos = locTabNiveis(locIndAux - 1).reglidos + _
                                                                  locTabNiveis(locIndAux).reglidos
                        locTabNiveis(locIndAux - 1).valor1 = locTabNiveis(locIndAux - 1).valor1 + _
                                                                  locTabNiveis(locIndAux).valor1
                        locTabNiveis(locIndAux - 1).valor2 = locTabNiveis(locIndAux - 1).valor2 + _
                                                                  locTabNiveis(locIndAux).valor2
                    End If

                    Imprimir_Totais_Por_Nivel(locIndAux)

                    ' Slots below the new level are emptied (name and level cleared); the slot at
                    ' the new level is reopened with the current lotação.
                    If locIndAux > NivelLido Then
                        Inicializar_Array_De_Niveis(locIndAux, -1)
                    Else
                        Inicializar_Array_De_Niveis(CType(locIndAux, Short), 0)
                    End If

                Next

                'se for diferente monta
                locIndNivel = If(locIndAux >= 0, locIndAux + 1, 0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' When the calculation type combo loses focus, resolves its code into locTpCalculo and reloads
    ''' the sequence combo for that type and the typed competence month.
    ''' </summary>
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave

        On Error GoTo TrataErro

        cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)

        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Routes extra button bar events; "Seleciona" opens the employee selection.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo TrataErro

        Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()
        End Select

        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Sub

    ''' <summary>
    ''' Builds and prints the report; the employee line, verb lines, incidence totals and level
    ''' totals are all printed from here. Verb values for one incidence are added or subtracted
    ''' according to the formula operation. Afterwards work tables and recordsets are released and
    ''' the form is cleared through sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim SnpIncluirVerbaAux As VBLibrary.DAORecordset
        Dim snpVerbaIncidencia As VBLibrary.DAORecordset
        Dim SnpRelatorio As VBLibrary.DAORecordset

        Dim locIndice2 As Short
        ' Monthly and integral quantities for the employee, defaulted to 30 and used to scale
        ' values of incidence 3019.
        Dim locVlMensalFF As Short
        Dim locVlIntegralFF As Short
        Dim locCdIncidencia As Short
        ' Code of the last incidence whose header line was printed; it carries across employees
        ' and is also used as the verb code of the incidence total.
        Dim locCdIncidenciaAnterior As Short
        Dim locSqCalculo As Short
        Dim locNivel As Short
        Dim locDsIncidencia As String

        Dim locLinhaAux As String
        ' Matrícula and contract concatenated for the employee whose incidence header was last
        ' printed.
        Dim locCdIncidenciaTela As String

        ' Name of the employee table used in the query: "Funcionario", or a generated work table
        ' name.
        Dim locRegistroUser As Object

        Dim locIndice5 As Short

        On Error GoTo TrataErro

        locLinhaAux = ""
        locCdIncidenciaTela = ""

        ' Zero-padded "yyyy/mm" strings compare in chronological order, so a plain string
        ' comparison rejects a competence later than the reference month.
        If Format6(locDtReferencia, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            supSMsgBox("Data de Competência não pode ser maior que " & Format6(glbDtRef, "mm/yyyy", 0, 0) & " (" & Format6(locDtReferencia, "mm/yyyy", 0, 0) & ").", vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If


        'Emitir mensagem se o usuário não fizer a entrada de dados
        If locMatrizIncidencia(1).campo1 = "" Then
            ' Only the first grid row is checked; an empty first row means no incidence was
            ' entered.
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(trgIncidencia)
            Exit Sub
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        'carrega o snapsthotcontendo as verbas de incidencias do cadastro de verbas
        'aplicando filtro

        glbSQL = "SELECT IncidenciaCalculo.cdIncidencia, IncidenciaCalculo.dsIncidencia, IncidenciaCalculo.cdVerba,tpLancamento,"
        glbSQL = glbSQL & " Verba.dsVerba, BaseFormula.cdConteudo, BaseFormula.tpOperacao"
        ' Each incidence is expanded into its verb's formula contents (BaseFormula.cdConteudo),
        ' which are the verb codes later read from FichaFinanceira.
        glbSQL = glbSQL & " FROM IncidenciaCalculo, Verba, BaseFormula"
        glbSQL = glbSQL & " WHERE ("

        'Adiciona a condição que pode existir varias verbas na formula com a lista de incidencias da formula
        For locIndice5 = 1 To UBound6(locMatrizIncidencia, 1)
            ' Builds the OR list from numeric grid codes; rows "10", "20" and an empty last row
            ' give "(cdIncidencia = 10 OR cdIncidencia = 20)".
            If IsNumeric6(locMatrizIncidencia(locIndice5).campo1) Then

                glbSQL = glbSQL & "cdIncidencia = " & CShort(locMatrizIncidencia(locIndice5).campo1)
            End If
            ' " OR " is added only when the next row also holds a number, so a trailing empty row
            ' leaves no dangling operator.
            If locIndice5 < UBound6(locMatrizIncidencia, 1) Then
                If IsNumeric6(locMatrizIncidencia(locIndice5 + 1).campo1) Then
                    glbSQL = glbSQL & " OR "
                End If
            End If
        Next locIndice5
        glbSQL = glbSQL & ") "
        glbSQL = glbSQL & " AND   Verba.cdVerba = IncidenciaCalculo.cdVerba"
        glbSQL = glbSQL & " AND   BaseFormula.cdFormula = Verba.cdFormula"
        ' Grouping by incidence code is required: the per-employee loop treats consecutive records
        ' with the same cdIncidencia as one incidence.
        glbSQL = glbSQL & " ORDER BY IncidenciaCalculo.cdIncidencia, BaseFormula.cdConteudo"
        ' supCreateRecordset returns False when the query fails, and the print is abandoned.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma, snpVerbaIncidencia) Then
            Exit Sub
        End If

        If snpVerbaIncidencia.EOF Then
            supSMsgBox("Não existem verbas para esta Incidência.", vbExclamation)
        Else
            'fim busca verbas incidencias

            'cria workdeleçao funcionarios
            'validar workde trabalhadores
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                ' With no organogram chosen, the main organogram is used.
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            'Determinar o Nivel de quebra de pagina e totalizacao
            locNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                           dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            ' locNivel is the larger of the totalization and page-skip levels and sets how deep
            ' lotação breaks go. LocTamanhoMascara is the length of a lotação code at that level.
            LocTamanhoMascara = 0

            'Verificar o Tamanho Quebra da Mascara - Caso Exista, acertar o nr de Digitos a Extrair
            If locNivel > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivel))
            End If
            ' The live employee table is used unless one of the conditions below requires a work
            ' table.
            locRegistroUser = "Funcionario"

            ' A work table is built when the selection month differs from the reference month, or
            ' when cedência or função was selected.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                ' The name is made unique per run from the timer value; it is deleted after
                ' printing.
                locRegistroUser = "Work" & Format6(Timer6(), "000000", 0, 0)

                'criar a work
                subTabWorkFuncionarioCriacao(locRegistroUser, dadosSelecaoFuncionario, False, False, False)

            End If

            ' Employee query: person, contract, cargo, location and lotação, which is later merged
            ' against the lotação control recordset.
            glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.cdCargo, "
            glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.CdFilial, "
            glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdLotacao "

            ' Organograms coded above 100 take the lotação from the temporary break table instead
            ' of from the employee's location.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ",cdLotacaoQuebra"
            End If

            If locNivel > 0 Then
                ' Column x is the lotação code cut to the break-level prefix.
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
            End If
            glbSQL = glbSQL & " FROM Pessoa, Funcionario, Lotacao"

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ",TMPSELECAOMATRICULAQUEBRA"
            End If

            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

            'Se Considerar Demitidos
            If Not dadosSelecaoFuncionario.inDemitidosMes Then

                ' Without the dismissed option, only employees with no rescission date or one
                ' after the selection period are kept; the cutoff is one month after dtAte minus
                ' one day, written as an Access date literal.
                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR "
                glbSQL = glbSQL & "Funcionario.dtRescisao > #" & _
                    Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "

            End If

            'Caso Seja Lotacao Considera
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            ' Lotação comes from the temporary break table for organograms above 100, otherwise
            ' from the employee's location.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
            Else
                'caso nao considera filial
                glbSQL = glbSQL & " AND Funcionario.cdLocal = Lotacao.cdLocal"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills TMPSELECAOMATRICULAQUEBRA for this user before the query that joins it
                ' runs.
                GERATMPSELECAOMATRICULAQUEBRA(locRegistroUser, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If


            'Montar clausula de selecao
            glbSQL = glbSQL & funSQLSelecao(locRegistroUser, dadosSelecaoFuncionario)


            ' Rows of the temporary table are matched by matrícula and contract and limited to the
            ' current user's entries.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                'caso considera quebra

                glbSQL = glbSQL & " and cdMatriculaTMP = cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario

            End If

            ' The ordering must follow lotação code so the merge with the lotação control
            ' recordset can advance forward only.
            glbSQL = glbSQL & " ORDER BY "


            'caso quebre por cargo e seqlotaxcargo + seqcargoxlota
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                ' Cargo first when breaking by cargo then lotação; lotações are then walked again
                ' for each cargo.
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            'cria compo Left(lotacao.cdlotacao, 3) para imprimir qualquer
            ' numero x deseja com qualquer numero de niveis do organograma

            'ORDER BY

            If locNivel > 0 Then
                ' Lotação code then its break prefix, matching the order of snpControleQuebra.
                glbSQL = glbSQL & "Lotacao.cdLotacao, "
                glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If

            '---------------------------------------------------------------------------------
            'caso quebre por cargo e
            'seqcargoxLotacao
            'considera a opcao de ordem da classificacao combo como segunda classificacao
            '---------------------------------------------------------------------------------
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                ' Cargo inside lotação when breaking by lotação then cargo.
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            ' "A" orders employees by name within each group; anything else orders by matrícula.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then

                glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato"
            Else

                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If

            ' Rewrites the SQL so it reads from the work table instead of Funcionario.
            If locRegistroUser <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locRegistroUser, glbSQL)
            End If
            'Fim validacao da work

            'Criar o Recordset
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If
            ' With no employee left after filtering, only a message is shown.
            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
            Else

                'buscou funcionario

                'Como irei necessitar varrer os registros das Lotacoes e dos Trabalhador faco em dois for
                'Varredura das Lotacoes pela EOF do cbolista (VerSeRompeuLota)

                glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                ' Lotações deeper than the break level are left out; employees under them match
                ' their ancestor by code prefix.
                If locNivel > 0 Then
                    glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivel
                End If
                ' Same code order as the employee query, which the merge below relies on.
                glbSQL = glbSQL & " order by Lotacao.CdLotacao"

                'Criar o Recordset
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma, snpControleQuebra) Then
                    Exit Sub
                End If
                ' Without lotações there is nothing to merge against.
                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    supSMsgBox("Não existe Lotação para classificação.", vbExclamation)
                Else

                    'Inicializar variaveis usadas no relatorio

                    locLinha = Space(96)

                    '''------------------------------------------------------------------------------------
                    '''Imprimir relatorio
                    'Inicializacao do relatorio
                    If supInicializaRelatorio(172, "<@" & glbNomeEmpresa & "@><@" & Format6(locDtReferencia, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                        '----------------------------------------------------------------------------------------
                        ' Inicializa variaveis de acumladores por nivel
                        '----------------------------------------------------------------------------------------
                        'Se Nivel Maior que Zero

                        If locNivel > 0 Then
                            ' One slot per level up to the break level, plus slot 0 for the grand
                            ' total.
                            Redim6(locTabNiveis, 0, locNivel)
                        Else
                            Redim6(locTabNiveis, 0, 1)
                        End If

                        ' Slot 0 is the grand total and never gets a lotação code.
                        locTabNiveis(0).Nivel = 0
                        locTabNiveis(0).cdLotacao = ""
                        locTabNiveis(0).nome = "Total Geral"
                        locTabNiveis(0).ValAtu = 0
                        locTabNiveis(0).reglidos = 0
                        '----------------------------------------------------------------------------------------

                        locCdCargoAnterior = 0
                        ' The cargo break starts with no cargo, so the first employee opens one.
                        locVlrTotalCargo = 0

                        'controla ultaimo cod impresso
                        locCdIncidenciaTela = ""

                        'Inicializacao Fixa para Todos os Relatorios
                        '-------------------------------------------
                        'Atualizar Codigo Nomes NIveis....
                        Analisar_Quebra_De_Nivel(CType(snpControleQuebra!nrNivel, Short))
                        'totaliza se quebra por cargo
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            ' Registers the first employee's cargo before the loop.
                            Analisar_Quebra_De_Cargo(CType(SnpRelatorio!cdCargo, Short))
                        End If

                        ' One pass per employee: update breaks, print headers, then every
                        ' incidence with its verbs and total.
                        Do While Not SnpRelatorio.EOF

                            ' Cancelling the report stops the employee loop at the next check.
                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            'Se mudar de cargo e opcao for por cargo/lotacao
                            If locCdCargoAnterior <> SnpRelatorio!cdCargo Then
                                ' Under cargo-then-lotação, a new cargo restarts the lotação walk
                                ' from the first record and closes levels down to 1, printing the
                                ' previous cargo's lotação totals.
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    snpControleQuebra.MoveFirst()
                                    Analisar_Quebra_De_Nivel(CType(1, Short))

                                End If
                            End If

                            'caso opcao seja por lotacao e cargo
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                ' Under lotação-then-cargo, the cargo break is checked before the
                                ' lotação advances.
                                Analisar_Quebra_De_Cargo(CType(SnpRelatorio!cdCargo, Short))

                            End If

                            'Loop Para Varredura das Lotacoes (Hierarquica)
                            'O Loop acontecera enquanto os dois conjuntos de codigos forem desiguais....

                            Do Until (Strings.Left(snpControleQuebra!cdLotacao, LocTamanhoMascara) = _
                                      Strings.Left(SnpRelatorio!cdLotacao, LocTamanhoMascara)) _
                                            Or locNivel = 0

                                ' Advances the lotação walk until its prefix equals the employee's
                                ' prefix; each step closes or opens levels and prints totals. With
                                ' locNivel 0 the walk stays put.
                                snpControleQuebra.MoveNext()
                                Analisar_Quebra_De_Nivel(CType(snpControleQuebra!nrNivel, Short))
                            Loop

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                ' Under cargo-then-lotação, the cargo break is checked after the
                                ' lotação walk has been rewound and advanced.
                                Analisar_Quebra_De_Cargo(CType(SnpRelatorio!cdCargo, Short))
                            End If

                            'Se Saltar Quebrar de Pagina e tipo for Cargo
                            If locNivel > 0 Then
                                ' A pending page skip is emitted as a form feed character; the
                                ' header flags make the next print start with headers.
                                If locSaltarDePagina Then
                                    supImprimeLinha(Chr6(CShort(12)), "")
                                    glbSaltouPagina = -1
                                    locSaltarDePagina = 0
                                    locImprimeCabecalho = -1
                                End If
                            End If

                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            '----------------------------------------------------------------------
                            'Controlar Impressao dos Cabecalhos
                            '----------------------------------------------------------------------
                            If glbSaltouPagina Or locImprimeCabecalho Then
                                ' After a skip or a level total, the full header block is printed;
                                ' otherwise only a new cargo name, when a cargo total was printed.
                                Call Controlar_Impressao_Cabecalhos(locNivel)
                            Else
                                If locQuebrouCargo Then
                                    Call ImprimeNomeCargo(SnpRelatorio!cdCargo, BuscaDescricao("Cargo", snpFuncionario!cdCargo, "cdCargo", "dsCargo", ""))
                                End If
                            End If


                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            ' Employee line: matrícula and contract in a 10-character column at
                            ' position 1, name in 38 characters at position 12.
                            supMontaLinha(locLinha, Format6(SnpRelatorio!cdMatricula, "#####0-0", 0, 0) & "/" & (SnpRelatorio!Sqcontrato), 10, "D", 1)
                            supMontaLinha(locLinha, SnpRelatorio!nmFuncionario, 38, "E", 12)
                            supImprimeLinha(locLinha, "")


                            'quantidades de base e integral sao do funcionario atual
                            locVlIntegralFF = 0

                            ' The verb list is replayed from the start for each employee.
                            snpVerbaIncidencia.MoveFirst()

                            ' Each pass handles one incidence group of the verb list.
                            Do While Not snpVerbaIncidencia.EOF

                                '---------------------------------------------------------------------------
                                'efetuar a busca da quantidade de base e integral
                                '---------------------------------------------------------------------------
                                If locVlIntegralFF = 0 Then
                                    ' Default quantities; setting the integral to 30 first also
                                    ' keeps the lookup from repeating for this employee unless the
                                    ' stored integral is 0.
                                    locVlIntegralFF = 30
                                    locVlMensalFF = 30
                                    ' Reads the employee's quantities from FichaFinanceira entries
                                    ' of verbs 1229 or 1231 for the competence and type.
                                    glbSQL = "Select top 1 qtMensal, qtIntegral"
                                    glbSQL = glbSQL & " From FichaFinanceira"

                                    glbSQL = glbSQL & " Where cdMatricula = " & SnpRelatorio!cdMatricula
                                    glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato

                                    glbSQL = glbSQL & " and dtCompetencia =#" & Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo

                                    ' For types other than 3 the quantities come from the chosen
                                    ' calculation sequence.
                                    If locTpCalculo <> 3 Then 'Calculo diferente de Mensal
                                        glbSQL = glbSQL & " and sqHabilitacao =" & Val(cboSqCalculo.Text)
                                    End If
                                    glbSQL = glbSQL & " and (cdVerba = 1229 or cdVerba = 1231)"

                                    ' With several rows, the highest sqHabilitacao is taken.
                                    glbSQL = glbSQL & " order by sqHabilitacao desc "

                                    'Criar o Recordset
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma) Then
                                        Exit Sub
                                    End If

                                    ' Without a matching entry the defaults of 30 remain.
                                    If Not glbSnapShot.EOF Then
                                        locVlIntegralFF = glbSnapShot!qtIntegral
                                        locVlMensalFF = glbSnapShot!QtMensal
                                    End If
                                    glbSnapShot.Close()
                                End If

                                '---------------------------------------------------------------------------------------------------

                                'contrla se teve lancamento naverba de incidencia
                                locIndice2 = 0

                                'contole do total por incidencia
                                locTotalIncidencia = 0

                                ' A page skip taken during the previous incidence reprints the
                                ' header block first.
                                If glbSaltouPagina Then
                                    Call Controlar_Impressao_Cabecalhos(locNivel)
                                End If

                                'ctrl plo codigo da incidencia
                                locCdIncidencia = snpVerbaIncidencia!CdIncidencia

                                ' Consumes every verb record of the current incidence, adding or
                                ' subtracting each one found for the employee.
                                Do While snpVerbaIncidencia!CdIncidencia = locCdIncidencia

                                    '-----------------------------------------------------------------------------------------------------

                                    'rotina para pegar o ultimo lancamento de cada opcao
                                    locSqCalculo = Val(cboSqCalculo.Text)

                                    ' Looks up the verb entry, first with the chosen sequence,
                                    ' then with sequence 0 if nothing was found. For type 3 with
                                    ' sequence 2, the first query has no sequence filter and the
                                    ' retry filters on 0. For other types, 2 is tried and then 0.
                                    ' An empty sequence combo gives a single query on 0.
                                    Do While 1

                                        glbSQL = "Select FichaFinanceira.cdVerba,vlMensal,vlIntegral,dsVerba,tpCategoria"
                                        glbSQL = glbSQL & " from FichaFinanceira,Verba"
                                        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula
                                        glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato
                                        glbSQL = glbSQL & " and dtCompetencia =#" & Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo
                                        'tipocalcul diferente de mensal or ultima seq de habilitacao do cadastro da verba
                                        If locTpCalculo <> 3 Or locSqCalculo = 0 Then
                                            ' Type 3 with a nonzero sequence is not filtered by
                                            ' sequence.
                                            glbSQL = glbSQL & " and sqHabilitacao =" & locSqCalculo
                                        End If

                                        ' cdConteudo of the formula is the verb code to read.
                                        glbSQL = glbSQL & " and FichaFinanceira.cdVerba =" & snpVerbaIncidencia!CdConteudo

                                        glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba"


                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma, SnpIncluirVerbaAux) Then
                                            Exit Sub
                                        End If

                                        ' Stops at the first query that returns rows; otherwise
                                        ' stops once sequence 0 has been tried.
                                        If Not SnpIncluirVerbaAux.EOF Then
                                            Exit Do
                                        Else
                                            If locSqCalculo <= 0 Then
                                                Exit Do
                                            End If
                                            locSqCalculo = 0
                                        End If
                                    Loop

                                    ' Prints every FichaFinanceira row found for this verb.
                                    Do While Not SnpIncluirVerbaAux.EOF

                                        ' After a page skip, the headers and employee line are
                                        ' repeated before the verb line.
                                        If glbSaltouPagina Then
                                            Call Controlar_Impressao_Cabecalhos(locNivel)

                                            locLinha = Space(100)
                                            supMontaLinha(locLinha, Format6(SnpRelatorio!cdMatricula, "#####0-0", 0, 0) & "/" & SnpRelatorio!Sqcontrato, 10, "D", 1)
                                            supMontaLinha(locLinha, SnpRelatorio!nmFuncionario, 38, "E", 12)

                                            supImprimeLinha(locLinha, "")
                                        End If



                                        'caso seja a primeira vez do cod incidencia e a descricao nao esta na tela
                                        locLinha = Space(100)
                                        '-------------------------------------------------------------
                                        'comparar com o cod da incidencia anterior

                                        If Val(locCdIncidenciaAnterior) <> Val(snpVerbaIncidencia!CdIncidencia) Or (funContaVerbasIncidencia() = 1 And locCdIncidenciaTela <> _
                                              SnpRelatorio!cdMatricula & SnpRelatorio!Sqcontrato) Then

                                            ' The incidence header is printed when the incidence
                                            ' changes, or, with only one incidence entered, when
                                            ' the employee changes, since the code alone would
                                            ' never change.
                                            locCdIncidenciaAnterior = snpVerbaIncidencia!CdIncidencia
                                            locDsIncidencia = snpVerbaIncidencia!DsIncidencia

                                            ' Records which employee the header belongs to.
                                            locCdIncidenciaTela = SnpRelatorio!cdMatricula & SnpRelatorio!Sqcontrato
                                            supMontaLinha(locLinha, Format6(snpVerbaIncidencia!CdIncidencia, "0000", 0, 0) & "-" & snpVerbaIncidencia!DsIncidencia, 40, "E", 7)
                                            supImprimeLinha(locLinha, "")

                                        End If

                                        'imprimir codigo da verba de desconcto e base de calculo
                                        locLinha = Space(100)

                                        ' Verb code and description at position 12; the amount
                                        ' picks vlMensal for "VM" launches and vlIntegral
                                        ' otherwise.
                                        supMontaLinha(locLinha, Format6(SnpIncluirVerbaAux!cdVerba, "0000", 0, 0) & "-" & SnpIncluirVerbaAux!DsVerba, 37, "E", 12)
                                        'caso seja por horas calcular um valor mensal para ser proporcional ao calculo
                                        glbParametro = If(snpVerbaIncidencia!TpLancamento = "VM", SnpIncluirVerbaAux!vlMensal, SnpIncluirVerbaAux!vlIntegral)

                                        'caso seja por hora e desconta adiconta? tipo de lancamento = integral ou base calc encargo
                                        If snpVerbaIncidencia!CdIncidencia = 3019 Then
                                            ' Incidence 3019 values are scaled to the monthly
                                            ' quantity: 300 with integral 30 and monthly 15 prints
                                            ' 150.
                                            If locVlIntegralFF > 0 And locVlIntegralFF <> locVlMensalFF Then
                                                glbParametro = glbParametro / locVlIntegralFF * locVlMensalFF
                                            End If
                                        End If

                                        ' Amount at position 42, formula operation sign at
                                        ' position 59.
                                        supMontaLinha(locLinha, Format6(glbParametro, "##,###,##0.00", 0, 0), 13, "D", 42)
                                        supMontaLinha(locLinha, snpVerbaIncidencia!TpOperacao, 3, "D", 59)
                                        supImprimeLinha(locLinha, "")

                                        ' Marks that this incidence printed at least one verb, so
                                        ' its total line is printed.
                                        locIndice2 = -1

                                        ' "+" and "-" verbs change both the incidence total and
                                        ' the valor1 sum of the current lotação level; any other
                                        ' operation is printed but not summed.
                                        If snpVerbaIncidencia!TpOperacao = "+" Then

                                            locTabNiveis(snpControleQuebra!nrNivel).valor1 += glbParametro
                                            locTotalIncidencia += glbParametro
                                        Else
                                            If snpVerbaIncidencia!TpOperacao = "-" Then

                                                locTabNiveis(snpControleQuebra!nrNivel).valor1 -= glbParametro
                                                locTotalIncidencia -= glbParametro

                                            End If


                                        End If

                                        ' Next entry of the same verb.
                                        SnpIncluirVerbaAux.MoveNext()

                                    Loop

                                    ' Closes the per-verb recordset before the next query reuses
                                    ' the variable.
                                    SnpIncluirVerbaAux.Close()

                                    'fim totalizar

                                    snpVerbaIncidencia.MoveNext()

                                    ' The last verb record ends the group without reading fields
                                    ' at EOF.
                                    If snpVerbaIncidencia.EOF Then
                                        Exit Do
                                    End If

                                Loop


                                ' Cancelling stops the incidence loop for this employee.
                                If glbRelatorioCancelado Then
                                    Exit Do
                                End If

                                ' The total line is printed only when something was printed for
                                ' the incidence.
                                If locIndice2 = -1 Then

                                    'se nao for ultimo registro detectou mudança de cdincidencia
                                    If snpVerbaIncidencia.RecordCount > 0 Then
                                        ' Steps back to the last record of this incidence so
                                        ' TpLancamento and CdIncidencia read below belong to it;
                                        ' the MoveNext after the total returns to the next group.
                                        If snpVerbaIncidencia.EOF Then
                                            snpVerbaIncidencia.MovePrevious()
                                        Else
                                            If snpVerbaIncidencia!CdIncidencia <> locCdIncidencia Then
                                                snpVerbaIncidencia.MovePrevious()
                                            End If

                                        End If
                                    End If


                                    ' Incidence total line: label at 12, signed sum at 42.
                                    locLinha = Space(100)
                                    supMontaLinha(locLinha, "TOTAL .........................", 37, "E", 12)
                                    supMontaLinha(locLinha, Format6(locTotalIncidencia, "##,###,##0.00", 0, 0), 13, "D", 42)

                                    ' Reads the value stored under the incidence's own code as a
                                    ' verb for the same employee, type, sequence and competence.
                                    glbSQL = "Select vlMensal,vlIntegral from FichaFinanceira "

                                    glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio!cdMatricula
                                    glbSQL = glbSQL & " and sqContrato = " & SnpRelatorio!Sqcontrato
                                    glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo
                                    'tipocalcul diferente de mensal
                                    If locTpCalculo <> 3 Then
                                        glbSQL = glbSQL & " and sqHabilitacao =" & Val(cboSqCalculo.Text)
                                    End If
                                    glbSQL = glbSQL & " and dtCompetencia =#" & Format6(locDtReferencia, "mm/dd/yyyy", 0, 0) & "#"
                                    ' The incidence code is used as the verb code here.
                                    glbSQL = glbSQL & " and FichaFinanceira.cdVerba =" & locCdIncidenciaAnterior

                                    'Criar o Recordset
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynamic, glbPlataforma, SnpIncluirVerbaAux) Then
                                        Exit Sub
                                    End If

                                    ' Without that entry the total line shows only the summed
                                    ' value.
                                    If Not SnpIncluirVerbaAux.EOF Then

                                        'caso seja por horas calcular um valor mensal para ser proporcional ao calculo
                                        glbParametro = If(snpVerbaIncidencia!TpLancamento = "VM", SnpIncluirVerbaAux!vlMensal, SnpIncluirVerbaAux!vlIntegral)

                                        'caso seja por hora e desconta adiconta? tipo de lancamento = integral ou base calc encargo
                                        If snpVerbaIncidencia!CdIncidencia = 3019 Then
                                            If locVlIntegralFF > 0 And locVlIntegralFF <> locVlMensalFF Then
                                                glbParametro = glbParametro / locVlIntegralFF * locVlMensalFF
                                            End If
                                        End If

                                        ' Stored incidence value at position 76, under the header
                                        ' "Valor da Verba de Incidência".
                                        supMontaLinha(locLinha, Format6(glbParametro, "##,###,##0.00", 0, 0), 13, "D", 76)
                                        ' Adds the stored incidence value to valor2 of the current
                                        ' lotação level.
                                        locTabNiveis(snpControleQuebra!nrNivel).valor2 += glbParametro

                                    End If


                                    ' On a page skip the finished total line is kept aside while
                                    ' the headers are printed.
                                    If glbSaltouPagina Then
                                        locLinhaAux = locLinha
                                        Call Controlar_Impressao_Cabecalhos(locNivel)

                                    End If

                                    ' Reprints the employee line on the new page, then the held
                                    ' total line.
                                    If locLinhaAux <> "" Then
                                        locLinha = Space(100)
                                        supMontaLinha(locLinha, Format6(SnpRelatorio!cdMatricula, "#####0-0", 0, 0) & "/" & SnpRelatorio!Sqcontrato, 10, "D", 1)
                                        supMontaLinha(locLinha, SnpRelatorio!nmFuncionario, 38, "E", 12)
                                        supImprimeLinha(locLinha, "")


                                        'Imprimir a linha do total atual que faltou por ter saltado de pagina
                                        supImprimeLinha(locLinhaAux, "")
                                        locLinhaAux = ""
                                    Else
                                        supImprimeLinha(locLinha, "")
                                    End If

                                    '----------------------------------------------------------------------------------------------------------------------------

                                    If snpVerbaIncidencia.RecordCount > 0 Then
                                        ' Returns to the first record of the next incidence group.
                                        snpVerbaIncidencia.MoveNext()
                                    End If 'controle para nao ir a med que tinha movido anteriormente

                                    ' Releases the incidence value recordset.
                                    SnpIncluirVerbaAux.Close()
                                End If

                            Loop

                            'print do procedimento
                            supMontaLinha(locLinha, String6(96, "-"), 96, "E", 1)
                            ' A dashed line closes each employee.
                            supImprimeLinha(locLinha, "")

                            ' Counts the employee at the current lotação level; totals for levels
                            ' with no counted employees are not printed.
                            locTabNiveis(snpControleQuebra!nrNivel).reglidos += 1

                            ' Next employee; the loop ends at EOF or on cancel.
                            SnpRelatorio.MoveNext()

                        Loop

                        ' Closes all open levels to print remaining totals. With cargo breaks,
                        ' levels are closed to 1, the cargo is closed, then the grand total is
                        ' printed.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo <> 0 Then
                            Analisar_Quebra_De_Nivel(CType(1, Short))
                            Analisar_Quebra_De_Cargo(0)
                            Analisar_Quebra_De_Nivel(CType(0, Short))
                        Else
                            Analisar_Quebra_De_Nivel(CType(0, Short))
                        End If

                        ' Ends the report output.
                        Call supFinalizaRelatorio(Nothing)

                    End If
                End If
            End If


            ' Releases the employee recordset and drops the work table when one was created.
            SnpRelatorio.Close()
            If locRegistroUser <> "Funcionario" Then
                'deleta work
                subTabWorkFuncionarioDelecao(locRegistroUser)
            End If
        End If

        ' Restores the cursor and clears the form for the next request.
        snpVerbaIncidencia.Close()
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar_Limpa()
        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Counts grid rows filled before the first empty one: "5", "7", "" returns 2; an empty first
    ''' row returns 0.
    ''' </summary>
    Private Function funContaVerbasIncidencia() As Short

        Dim locIndice1 As Short

        funContaVerbasIncidencia = 0
        For locIndice1 = 1 To UBound6(locMatrizIncidencia, 1)

            If locMatrizIncidencia(locIndice1).campo1 = "" Then
                Exit For
            End If

            funContaVerbasIncidencia = locIndice1
        Next locIndice1


    End Function

    ''' <summary>
    ''' Clears the grid, resets entry to one empty row, reloads the calculation type combo and
    ''' returns focus to it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Dim PosicaoCombo As Short

        On Error GoTo TrataErro

        '1. Carrega Listas e Combos de Acordo com os Dados ja Existentes
        trgIncidencia.Clear()

        ' Slot 0 is unused; IncluiNovaLinhaIncidencia then adds row 1.
        ReDim locMatrizIncidencia(0)
        IncluiNovaLinhaIncidencia()

        ' Reloads the types and reselects the position returned in PosicaoCombo.
        cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, PosicaoCombo, False)
        cboTpCalculo.ListIndex = PosicaoCombo

        supVoltaCampo(cboTpCalculo)

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Configures which options the selection form shows, opens it, and copies its end date into
    ''' the competence field and locDtReferencia.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        On Error GoTo TrataErro

        ' Dismissed selection is shown but not included by default; from-to dates are hidden.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

        Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        mskDtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
        ' locDtReferencia always points at day 01 of the selected month.
        locDtReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Exit Sub


TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Prints the header block: two blank lines, or the column titles after a page skip, then the
    ''' open lotação names and, for cargo-then-lotação, the cargo name. It also clears the pending
    ''' header request.
    ''' </summary>
    Private Sub Controlar_Impressao_Cabecalhos(ByVal locNivelCabecalho As Short)

        'Inicializar o indicador de impressao do cabecalho e do total
        locImprimeCabecalho = 0
        'Se quebrou de Lotacao ou Cargo - Imprimir o Cargo/Lotacao
        If glbSaltouPagina = 0 Then
            'Espacos fixos - ja que vai ser impresso em tiracao
            supImprimeLinha("", "")
            supImprimeLinha("", "")
        Else
            'Cabecalho por Coluna
            '--------------------

            supMontaLinha(locLinha, "Incidência / Verbas", 40, "E", 8)
            ' Column titles line up with the detail layout: value at 42, operation near 57 to 59,
            ' incidence value at 68 to 95.
            supMontaLinha(locLinha, "Valor", 13, "D", 42)
            supMontaLinha(locLinha, "Operação", 8, "D", 57)
            supMontaLinha(locLinha, "Valor da Verba de Incidência", 28, "D", 68)
            supImprimeLinha(locLinha, "")

        End If

        ' Lotação-then-cargo prints only lotações here; cargo-then-lotação puts the cargo above
        ' the lotações.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Call ImprimeNomeLotacoes(locNivelCabecalho)
            Else
                Call ImprimeNomeCargo(SnpRelatorio!cdCargo, BuscaDescricao("Cargo", snpFuncionario!cdCargo, "cdCargo", "dsCargo", ""))
                Call ImprimeNomeLotacoes(locNivelCabecalho)
            End If
        Else
            'Imprimir o Total das Lotacoes (Labels) e os Totais de Horas
            '------------------------------------------------------------------------------------
            Call ImprimeNomeLotacoes(locNivelCabecalho)
        End If

    End Sub

    ''' <summary>
    ''' Removes the grid's current row from locMatrizIncidencia by shifting later rows up one place.
    ''' Deleting row 2 of 3 copies row 3 into 2 and shrinks the array to 2 rows. An emptied list
    ''' gets a fresh blank row, so the grid never has zero rows.
    ''' </summary>
    Private Sub ExcluiLinhaIncidencia()

        Dim locIndice2 As Short

        If trgIncidencia.RowIndex > 0 Then
            For locIndice2 = ((trgIncidencia.RowIndex) + 1) To trgIncidencia.Rows
                locMatrizIncidencia(locIndice2 - 1).campo1 = locMatrizIncidencia(locIndice2).campo1
                locMatrizIncidencia(locIndice2 - 1).campo2 = locMatrizIncidencia(locIndice2).campo2
            Next

            ' Drops the last slot, now a duplicate after the shift.
            ReDim Preserve locMatrizIncidencia(UBound6(locMatrizIncidencia, 1) - 1)
            If UBound6(locMatrizIncidencia, 1) = 0 Then
                Call IncluiNovaLinhaIncidencia()
            Else
                'Redimensiona trgIncidencia
                trgIncidencia.Rows = UBound6(locMatrizIncidencia, 1)
                trgIncidencia.Refresh(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets default dates from the reference date, then loads the calculation type and sequence
    ''' combos; the grid's first column gets a lookup button.
    ''' </summary>
    Private Sub Form_Load()

        Dim PosicaoCombo As Short

        On Error GoTo TrataErro

        '-------------------------------------------------------------------------------------------
        'Formatação padrão de todas as Telas
        Call ajustaPropriedadesPadrao(Me)

        trgIncidencia.ColumnButton(1) = True
        ' The selection end date starts at the reference date until the selection form changes it.
        dadosSelecaoFuncionario.dtAte = glbDtRef
        locDtReferencia = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)

        ' The competence mask holds "mmyyyy" digits.
        mskDtCompetencia.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
        locPrimeiraVez = 0

        cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, PosicaoCombo, False)
        cboTpCalculo.ListIndex = PosicaoCombo

        cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' On the first paint only, clears the form and starts the grid with one empty row, then
    ''' focuses the type combo.
    ''' </summary>
    Private Sub Form_Paint()

        On Error GoTo TrataErro

        If locPrimeiraVez = 0 Then
            supLimpaForm(Me)

            ReDim locMatrizIncidencia(0)
            Call IncluiNovaLinhaIncidencia()

            locPrimeiraVez = -1
            supVoltaCampo(cboTpCalculo)

        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    ''' <summary>
    ''' Prints "code - description" of a cargo with the "&lt;N&gt;" option and a blank line, and
    ''' clears the cargo-name request.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")

        supImprimeLinha("", "")

        locQuebrouCargo = False

    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel, each indented by as many spaces as its level, then
    ''' a blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim locIndice As Short

        For locIndice = 1 To parNivel
            glbSQL = String6(locTabNiveis(locIndice).Nivel, " ") & locTabNiveis(locIndice).nome
            supImprimeLinha(glbSQL, "<N>")
        Next

        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints a level total line with the level name, valor1 at 42 and valor2 at 76. It does this
    ''' only for levels within the totalization depth that counted employees and have a nonzero sum.
    ''' Headers are printed around it when a page skip is in effect.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).reglidos = 0 Then
                Exit Sub
            End If

            ' A level whose two sums are both zero prints nothing, even with employees counted.
            If locTabNiveis(Nivel).valor1 = 0 And locTabNiveis(Nivel).valor2 = 0 Then
                Exit Sub
            End If

            'Nome do Total
            locImprimeCabecalho = -1
            ' Requests headers for the next employee and, after a skip, prints them first.
            If glbSaltouPagina Then
                Call Controlar_Impressao_Cabecalhos(Nivel)
            End If


            ' The name is cut to 40 characters after adding ":".
            supMontaLinha(locLinha, "Total-" & (Mid((locTabNiveis(Nivel).nome & ":"), 1, 40)), 40, "E", 1)

            supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor1, "###,###,##0.00", 0, 0), 13, "D", 42)
            supMontaLinha(locLinha, Format6(locTabNiveis(Nivel).valor2, "###,###,##0.00", 0, 0), 13, "D", 76)
            supImprimeLinha(locLinha, "")


            If glbSaltouPagina Then
                Call Controlar_Impressao_Cabecalhos(Nivel)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends one empty slot to locMatrizIncidencia and sets the grid's row count to the highest
    ''' index, since slot 0 is not shown.
    ''' </summary>
    Private Sub IncluiNovaLinhaIncidencia()

        ReDim Preserve locMatrizIncidencia(UBound6(locMatrizIncidencia, 1) + 1)
        'Redimensiona trgIncidencia
        trgIncidencia.Rows = UBound6(locMatrizIncidencia, 1)
        trgIncidencia.Refresh(0)

    End Sub

    ''' <summary>
    ''' Resets a level slot's sums and counters. With ZeraNivel nonzero the slot is also emptied of
    ''' level, code and name. Otherwise it takes its own index as level and its identity from the
    ''' current snpControleQuebra record, or "Total Geral" for slot 0.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            If Nivel = 0 Then
                locTabNiveis(Nivel).cdLotacao = ""
                locTabNiveis(Nivel).nome = "Total Geral"
            Else
                ' The name is the masked lotação code plus "-" and the lotação name, used by both
                ' headers and totals.
                locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao
                locTabNiveis(Nivel).nome = supEditaMascara(CType(snpControleQuebra!cdLotacao, String), LocMascara) & "-" & snpControleQuebra!nmLotacao
            End If
        End If

        ' Every slot restarts with zero sums, whichever branch ran.
        locTabNiveis(Nivel).ValAnt = 0
        locTabNiveis(Nivel).reglidos = 0
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).valor4 = 0

    End Sub

    ''' <summary>
    ''' When the competence changes to a valid month, clears the sequence combo and reloads it for
    ''' the current calculation type.
    ''' </summary>
    Private Sub mskDtCompetencia_Change() Handles mskDtCompetencia.Change

        On Error GoTo TrataErro

        locDt = -1

        ' An incomplete or invalid "MM/YYYY" entry leaves the sequence list unchanged.
        If mskDtCompetencia.Mask = "MM/YYYY" AndAlso Not (IsDate6("01/" & mskDtCompetencia.FormattedText)) Then
            locDt = 0
            Exit Sub
        End If

        If mskDtCompetencia.Mask = "" Then
            locDt = 0
            Exit Sub
        End If

        If locDt = -1 Then
            ' The old sequence list belongs to the previous month and is cleared before reloading.
            cboSqCalculo.ListIndex = -1
            cboSqCalculo.Clear()
            cboSqCalculo.Refresh()

            ' With no calculation type chosen there is nothing to reload.
            If cboTpCalculo.ListIndex = -1 Then
                Exit Sub
            End If

            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskDtCompetencia.FormattedText)

            cboSqCalculo.Refresh()
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)


    End Sub

    ''' <summary>
    ''' Cell edits are passed to the shared grid routine.
    ''' </summary>
    Private Sub trgIncidencia_CellChange() Handles trgIncidencia.CellChange

        On Error GoTo TrataErro

        supTGCellChange(trgIncidencia)

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub


    Private Sub trgIncidencia_Click() Handles trgIncidencia.Click

        On Error GoTo TrataErro

        ' Clicks on the description column move the cursor back to the code column, the only one
        ' the user edits.
        If trgIncidencia.ColumnIndex = 2 Then
            trgIncidencia.ColumnIndex = 1
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' The lookup button of column 1 opens the incidence lookup. A chosen item is put into the
    ''' grid, TAB moves on, and glbItemSelect is cleared so the choice is not applied twice.
    ''' </summary>
    Private Sub trgIncidencia_ButtonClick() Handles trgIncidencia.ButtonClick

        '--------------------------------------------------------------------------------
        '-- Abre Tela de Consulta das Verbas                                            --
        '--------------------------------------------------------------------------------
        On Error GoTo TrataErro

        'Verifica se e o botao do grid
        If trgIncidencia.ColumnIndex = 1 Then
            Call ConsultaTabela("Incidencia de Calculo", "")
        Else
            Exit Sub
        End If

        'Verifica o Conteudo da Variavel Publica
        If glbItemSelect <> "" Then
            'Executa o Item Selecionado
            supTGItemSelect(trgIncidencia)

            'Aciona o Pula Campo
            Call SendKeys("{TAB}", False)
            glbItemSelect = Null6
        End If

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' The grid reads its cells from locMatrizIncidencia: column 1 is the code and column 2 the
    ''' description, both trimmed.
    ''' </summary>
    Private Sub trgIncidencia_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgIncidencia.Fetch

        '--------------------------------------------------------------------------------
        '-- Valores Iniciais dos Campos                                                 --
        '--------------------------------------------------------------------------------

        On Error GoTo TrataErro

        Select Case Col
            Case 1
                Value = Trim(locMatrizIncidencia(Row).campo1)
            Case 2
                Value = Trim(locMatrizIncidencia(Row).campo2)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Grid focus is passed to the shared routine.
    ''' </summary>
    Private Sub trgIncidencia_Enter() Handles trgIncidencia.Enter

        On Error GoTo TrataErro

        supTGGotFocus(trgIncidencia)

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Keeps locMatrizIncidencia one slot per grid row when a row is inserted.
    ''' </summary>
    Private Sub trgIncidencia_RowInsert(ByVal Row As Integer) Handles trgIncidencia.RowInsert

        On Error GoTo TrataErro

        ' Inicializar os valores das variáveis usadas na entrada de dados
        ' -------------------------------------------------------------

        Call IncluiNovaLinhaIncidencia()

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Keeps locMatrizIncidencia in step with the grid when a row is deleted.
    ''' </summary>
    Private Sub trgIncidencia_RowDelete(ByVal Row As Integer) Handles trgIncidencia.RowDelete

        On Error GoTo TrataErro

        ' Inicializar os valores das variáveis usadas na entrada de dados
        ' -------------------------------------------------------------

        Call ExcluiLinhaIncidencia()

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Validates a typed incidence code. "0" is rejected, and so is a code already present in
    ''' another row or not found in IncidenciaCalculo. Otherwise the code and its description are
    ''' stored and the row is redrawn.
    ''' </summary>
    Private Sub trgIncidencia_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgIncidencia.CellValidate

        On Error GoTo TrataErro

        Dim locIndice4 As Short

        Select Case Col
            Case 1
                'Não pode ser =null
                If Value = "0" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If

                ' Compares against every other row, so the same code cannot be entered twice.
                For locIndice4 = 1 To UBound6(locMatrizIncidencia, 1)

                    If locMatrizIncidencia(locIndice4).campo1 = Trim(Value) And Not locIndice4 = Row Then
                        supSMsgBox("Incidência já informada!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                Next

                ' An empty description means the code is not registered.
                locMatrizIncidencia(Row).campo2 = BuscaDescricao("IncidenciaCalculo", Value, "cdIncidencia", "dsIncidencia", "")
                If locMatrizIncidencia(Row).campo2 = "" Then
                    supSMsgBox("Incidência de Cálculo não cadastrada.", vbExclamation)
                    Cancel = True
                    Exit Sub
                End If
                locMatrizIncidencia(Row).campo1 = Value
                ' Redraws only the edited row so the new description shows.
                trgIncidencia.RefreshRow = trgIncidencia.RowIndex
                trgIncidencia.Refresh(0)
        End Select

        Exit Sub

TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub
End Class
