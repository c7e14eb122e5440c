' Prints a report of PeriodoConcessao rows, joined to their PeriodoAquisicao and employee data,
' whose DtInicioConcessao falls between the two date masks, grouped by the lotação hierarchy of
' one organograma and optionally by cargo. sbbButtonBar_Imprime builds the SQL and opens the
' detail recordset SnpRelatorio and a control recordset snpControleQuebra of Lotacao rows, then
' moves both forward in step. Analisar_Quebra_De_Nivel keeps locTabNiveis as a stack of open
' lotação levels, rolls counters into the parent and calls Imprimir_Totais_Por_Nivel when a level
' closes, while Analisar_Quebra_De_Cargo handles cargo changes. These routines share the class
' fields as state, so they only work during a print run, after locTabNiveis has been sized and
' seeded. Form_Load and cmdSeleciona_Click fill the selection object and the date masks that the
' query reads.
Imports SULibrary
Imports VBLibrary

Public Class clrRelacaoFeriasGozadas
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Selection criteria shared with the selection form and with the SQL helpers; its fields
    ''' decide the organograma, break levels, ordering and cargo grouping.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Lotacao rows of the organograma ordered by CdLotacao; its current row is the lotação that
    ''' the level logic compares against and copies into locTabNiveis.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ' Tabela de niveis digitados pelo usuario
    Dim locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open entry in locTabNiveis; entry 0 is the root and is never popped by
    ''' a deeper level.
    ''' </summary>
    Dim locIndNivel As Short
    Dim locMascara As String = ""
    ''' <summary>
    ''' The Short flags in this class store True as -1 and False as 0. This one is set after each
    ''' printed detail so that the next total block starts with one blank line.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Set whenever a level total is printed, so the lotação headings are printed again before the
    ''' next detail.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    Dim SnpRelatorio As DAORecordset
    Dim locMensagem As String = ""
    Dim LocDtvenc As String = ""
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Requests a form feed before the next detail; set by level or cargo breaks and consumed in
    ''' the main loop.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed, so the next detail is preceded by the new cargo's name.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Matrículas of every row read in the run, in read order; not cleared between levels, and used
    ''' to count distinct employees in the totals.
    ''' </summary>
    Dim qtdMatricula() As String

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Acts only when the cargo code differs from the remembered one. It prints the previous
    ''' cargo's total block when its accumulator is positive, may request a page break, then
    ''' remembers the new cargo and zeroes the accumulator. Passing 0 forces the last cargo to close
    ''' unless a real cargo has code 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha("", "")
                locImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A page break is requested when the current control row is at or above the page-break
            ' level, or when every cargo must start a page, unless a break has just happened.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps the level stack in line with the control row just reached. A deeper level pushes one
    ''' entry; the same level with a different lotação closes and reopens that entry; a shallower
    ''' level closes every entry down to it. The pushed entry gets the stack index as its Nivel, so
    ''' levels are expected to deepen one step at a time.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim Nivel As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            ' Push: the new entry is filled from the current control row by
            ' Inicializar_Array_De_Niveis.
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, False)
            Exit Sub
        End If
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' Sibling lotação at the same depth: counters are added into the parent before the
            ' total is printed and the entry is reset to the new lotação.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, False)
            End If
        Else
            ' Closes levels from the deepest up to NivelLido. Example: open entries 0, 1 and 2,
            ' NivelLido 1: entry 2 is added into 1, printed and cleared; entry 1 is added into 0,
            ' printed and refilled from the current row; the loop ends with Nivel 0.
            For Nivel = locIndNivel To NivelLido Step -1
                If Nivel > 0 Then
                    'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
                    locTabNiveis(Nivel - 1).ValAtu = locTabNiveis(Nivel - 1).ValAtu + locTabNiveis(Nivel).ValAtu
                    'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
                    locTabNiveis(Nivel - 1).reglidos = locTabNiveis(Nivel - 1).reglidos + locTabNiveis(Nivel).reglidos
                End If
                Imprimir_Totais_Por_Nivel(Nivel)
                ' Entries deeper than the level being read are cleared. The entry at NivelLido is
                ' refilled because the current control row now occupies it.
                If Nivel > NivelLido Then
                    Inicializar_Array_De_Niveis(Nivel, True)
                Else
                    Inicializar_Array_De_Niveis(Nivel, False)
                End If
            Next Nivel
            ' After the loop Nivel is NivelLido - 1, so the stack top becomes NivelLido; with
            ' NivelLido 0 the loop ends at -1 and the top falls back to 0.
            locIndNivel = If(Nivel >= 0, Nivel + 1, 0)
        End If
    End Sub
#Region "SUCONTROLES"
  ''' <summary>
  ''' Routes extra button-bar events; only "Seleciona" is handled and other names are ignored.
  ''' Errors are shown as a translated message box instead of being passed on.
  ''' </summary>
  Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
            Case "Seleciona"
                cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
        End Try
  End Sub

    ''' <summary>
    ''' Runs one whole report: builds the queries, walks the rows with the break routines, prints
    ''' the closing totals and drops any work table. Leaving through TerminoImprimir skips the
    ''' closing totals but still closes the detail recordset.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim snpRelatorioCargo As DAORecordset
        Dim locCdMatriculaAnterior As Integer
        Dim locSqContratoAnterior As Short

        Dim locNumTotalCampos As Short
        Dim locTamanhoOrganograma As Short
        Dim locInicioDetalhe As Short

        Dim locContadorMatricula As Short

        Dim locNrFeriasVencidas As String = ""

        Dim parWork As Object

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An organograma code of 0 means none was chosen, so the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object Seleciona.cdOrganograma. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            ' Break depth is the larger of the totalling and page-break levels. Example: totalling
            ' 2 and page break 3 give 3 levels in the stack.
            locNumTotalCampos = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            ' Length of the lotação code prefix covering that many levels; rows whose codes share
            ' this prefix belong to the same deepest group. It stays 0 when no levels are used.
            locTamanhoOrganograma = 0
            If locNumTotalCampos > 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Seleciona.cdOrganograma. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locTamanhoOrganograma = CShort(VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNumTotalCampos)))
            End If

            parWork = "Funcionario"

            ' The plain Funcionario table is queried unless the end date lies in a month other
            ' than glbDtRef's, or cedência or função is selected. In those cases a work table
            ' named from the seconds since midnight is built (e.g. a timer of 3725.4 gives
            ' "Work003725") and later swapped into the SQL.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                parWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(parWork, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "SELECT Funcionario.CdMatricula, Pessoa.NmFuncionario, Cargo.DsCargo, Funcionario.CdCargo, "
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao, PeriodoAquisicao.NrDiasAusencia, "
            glbSQL = glbSQL & " PeriodoAquisicao.NrDiasAfastamento, PeriodoAquisicao.DtInicioPeriodo, PeriodoAquisicao.CdTipoFerias,"
            glbSQL = glbSQL & " PeriodoAquisicao.DtFimPeriodo, PeriodoAquisicao.NrDiasSaldoFeriasPeriodo, PeriodoConcessao.InPgtoAbono, PeriodoConcessao.InPgto13Salario, "
            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.InSituacaoConcessao, "
            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao, PeriodoConcessao.NrDiasFeriasConcedidas "

            ' Organogramas with codes above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA
            ' rows matched by matrícula, contract and the current user, instead of from
            ' Funcionario.CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & ", cdLotacaoQuebra "
            End If

            If locNumTotalCampos > 0 Then
                glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & locTamanhoOrganograma & ") as x "
            End If

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cargo, Lotacao, PeriodoAquisicao, PeriodoConcessao "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If

            glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
            glbSQL = glbSQL & " and Cargo.CdCargo = Funcionario.CdCargo "

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                glbSQL = glbSQL & " and Lotacao.CdLocal = Funcionario.CdLocal "
            End If

            glbSQL = glbSQL & " and (PeriodoAquisicao.CdMatricula = Funcionario.CdMatricula "
            glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = Funcionario.SqContrato) "
            glbSQL = glbSQL & " and (PeriodoConcessao.CdMatricula = PeriodoAquisicao.CdMatricula "
            glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = PeriodoAquisicao.SqContrato "
            glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo "
            ' Date literals use the #mm/dd/yyyy# form, so the mask texts are reformatted to
            ' month-first whatever their display order.
            glbSQL = glbSQL & " and (PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo) "
            ' Only concessions with situation C, P, F or R are listed.
            glbSQL = glbSQL & " and (PeriodoConcessao.InSituacaoConcessao = 'C'"
            glbSQL = glbSQL & " or PeriodoConcessao.InSituacaoConcessao = 'P'"
            glbSQL = glbSQL & " or PeriodoConcessao.InSituacaoConcessao = 'F'"
            glbSQL = glbSQL & " or PeriodoConcessao.InSituacaoConcessao = 'R')"

            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' Fills the temporary break table for this user before the query runs, since the
                ' SQL joins it.
                GERATMPSELECAOMATRICULAQUEBRA(CStr(parWork), dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
                glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
                glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
                glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
            End If

            glbSQL = glbSQL & funSQLSelecao(CStr(parWork), dadosSelecaoFuncionario)
            ' The ORDER BY has to match the break logic. Cargo comes first when cargos enclose
            ' lotações, then the lotação prefix, then cargo when lotações enclose cargos, then
            ' employee and period start. The control recordset only moves forward, so details must
            ' arrive in CdLotacao order.
            glbSQL = glbSQL & " ORDER BY "

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                glbSQL = glbSQL & "funcionario.CdCargo,"
            End If

            If locNumTotalCampos > 0 Then
                glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & locTamanhoOrganograma & "), "
            End If


            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                glbSQL = glbSQL & "Funcionario.CdCargo,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                glbSQL = glbSQL & " Pessoa.nmFuncionario "
            End If

            glbSQL = glbSQL & ", PeriodoAquisicao.DtInicioPeriodo"

            If parWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(CStr(parWork), glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, SnpRelatorio) Then
                Exit Sub
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)
                GoTo TerminoImprimir
            End If

            ' Control rows are the organograma's lotações down to the break depth, ordered by code
            ' so that each parent comes before its children.
            glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If locNumTotalCampos > 0 Then
                glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNumTotalCampos
            End If
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If

            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para Classificação.", 48)
                GoTo TerminoImprimir
            End If

            If SnpRelatorio.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)
                GoTo TerminoImprimir
            End If


            If supInicializaRelatorio(86, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(mskDtAte.FormattedText, "mm/yyyy", 0, 0) & "@>", Nothing) = False Then
                GoTo TerminoImprimir
            End If

            If locNumTotalCampos > 0 Then
                ' Entries 0 to the break depth; with no levels two entries are still made so that
                ' entry 1 exists for Analisar_Quebra_De_Nivel(1).
                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, locNumTotalCampos)
            Else
                VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
            End If

            ' Entry 0 is the root that collects every rolled-up count.
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0

            locCdCargoAnterior = 0
            locVlrTotalCargo = 0

            locContadorMatricula = 0
            locInicioDetalhe = True


            ' Seeds the stack with the first control row and the first cargo before any detail is
            ' read.
            Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value))
            End If
            ' Upper bound equals the recordset's RecordCount, so there is one slot per expected
            ' row plus one; unfilled slots stay Nothing.
            ReDim qtdMatricula(SnpRelatorio.RecordCount)

            Do While Not SnpRelatorio.EOF

                ' When cargos enclose lotações, a new cargo restarts the lotação walk: the control
                ' recordset is rewound and every level below the root is closed.
                If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                    If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)) Then
                        snpControleQuebra.MoveFirst()
                        Analisar_Quebra_De_Nivel(1)
                    End If
                End If

                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                    Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value))
                End If

                ' Advances control rows until their prefix equals the detail's prefix, letting
                ' each row passed open or close levels. With no levels the prefix length is 0, so
                ' Left gives "" on both sides and the loop never runs.
                Do Until ((Left(CStr(snpControleQuebra("cdLotacao").Value), locTamanhoOrganograma) = Left(CStr(SnpRelatorio("cdLotacao").Value), locTamanhoOrganograma)) Or (locNumTotalCampos = 0))
                    snpControleQuebra.MoveNext()
                    Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
                Loop

                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    Analisar_Quebra_De_Cargo(CShort(SnpRelatorio("cdCargo").Value))
                End If

                If locNumTotalCampos > 0 Then
                    If locSaltarDePagina Then
                        ' Chr(12) is a form feed; it also makes the heading block below skip its
                        ' two blank separator lines.
                        supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If
                End If

                'Se impresso algum detalhe, cancelado o relatorio nao continua a impressao
                If glbRelatorioCancelado Then Exit Do

                ' Headings are printed after a page break or a level total. Cargo-first order
                ' prints the cargo name above the lotação names; lotação-first order prints only
                ' the lotação names.
                If glbSaltouPagina Or locImprimeCabecalho Then
                    locImprimeCabecalho = False
                    If glbSaltouPagina = False Then
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                    End If
                    glbSaltouPagina = False
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            ImprimeNomeLotacoes(locNumTotalCampos)
                        Else
                            ImprimeNomeCargo(CShort(SnpRelatorio("cdCargo").Value), CStr(SnpRelatorio("DsCargo").Value))
                            ImprimeNomeLotacoes(locNumTotalCampos)
                        End If
                    Else
                        ImprimeNomeLotacoes(locNumTotalCampos)
                    End If
                Else
                    ' Without a heading reprint, a cargo change still prints the new cargo's name
                    ' once.
                    If locQuebrouCargo Then
                        ImprimeNomeCargo(CShort(SnpRelatorio("cdCargo").Value), CStr(SnpRelatorio("DsCargo").Value))
                    End If
                End If

                ' Matrícula is recorded before the cdTipoFerias test, so rows with no printed
                ' detail still count in the level totals.
                qtdMatricula(locContadorMatricula) = SnpRelatorio("cdMatricula").Value
                locContadorMatricula = locContadorMatricula + 1

                ' Odd glbColunas slots hold the detail fields that supMontaImprimeLinhaDetalhe
                ' lays out; the matrícula is masked as six digits, a dash and one digit, followed
                ' by "/" and the contract.
                glbColunas(1).dsTexto = VB6Methods.Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio("Sqcontrato").Value
                glbColunas(3).dsTexto = SnpRelatorio("nmFuncionario").Value

                glbColunas(5).dsTexto = SnpRelatorio("DsCargo").Value

                glbColunas(9).dsTexto = VB6Methods.Format6(SnpRelatorio("dtAdmissao").Value, "dd/mm/yyyy", 0, 0)

                'UPGRADE_WARNING: Couldn't resolve default property of object SnpRelatorio(cdTipoFerias).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                locNrFeriasVencidas = SnpRelatorio("cdTipoFerias").Value

                ' Rows whose cdTipoFerias is "0" are skipped: no detail line and no level count.
                If locNrFeriasVencidas <> "0" Then
                    glbColunas(7).dsTexto = locNrFeriasVencidas
                    glbSQL = "Select QtMesesConcessao from InstalacaoFerias where CdTipoFerias =" & locNrFeriasVencidas
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpRelatorioCargo) Then
                        Exit Sub
                    End If

                    glbColunas(11).dsTexto = VB6Methods.Format6(SnpRelatorio("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                    ' Column 13 is the end of the acquisition period plus the QtMesesConcessao
                    ' months for that type, e.g. an end date plus 12 months falls on the same day
                    ' one year later.
                    glbColunas(13).dsTexto = VB6VariantMethods.DateAdd6("m", snpRelatorioCargo("qtMesesConcessao").Value, SnpRelatorio("dtFimPeriodo").Value)
                    glbColunas(15).dsTexto = SnpRelatorio("dtInicioConcessao").Value
                    glbColunas(17).dsTexto = SnpRelatorio("DtFimConcessao").Value
                    glbColunas(19).dsTexto = SnpRelatorio("NrDiasFeriasConcedidas").Value
                    supMontaImprimeLinhaDetalhe()
                    snpRelatorioCargo.Close()

                    If locInicioDetalhe Then
                        locInicioDetalhe = False
                    End If

                    If locCdMatriculaAnterior <> SnpRelatorio("cdMatricula").Value Or locSqContratoAnterior <> SnpRelatorio("Sqcontrato").Value Then
                        locCdMatriculaAnterior = SnpRelatorio("cdMatricula").Value
                        locSqContratoAnterior = SnpRelatorio("Sqcontrato").Value
                    End If

                    'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
                    locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).reglidos += 1
                    locImprimeTotal = True
                End If
                SnpRelatorio.MoveNext()
            Loop
            '&& Imprime o Total do Cargo da Ultima Classificadora Encontrada
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                ' Closing sequence: level 1 closes every lotação below the root, cargo 0 forces
                ' the last cargo total, and level 0 closes the root.
                Analisar_Quebra_De_Nivel(1)
                Analisar_Quebra_De_Cargo(0)
                Analisar_Quebra_De_Nivel(0)
            Else
                Analisar_Quebra_De_Nivel(0)
            End If
            '&&& FORCOU O ULTIMO NIVEL PARA QUE IMPRIMA O TOTAL DO ULTIMO NIVEL DE LOTACAO

            supFinalizaRelatorio(Nothing)
TerminoImprimir:
            ' Shared exit for normal and early-ending runs: closes the details, drops the work
            ' table if one was made and restores the cursor.
            SnpRelatorio.Close()
            If parWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(CStr(parWork))
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Makes the selection form show its cedência, função, other-screen and date sections, then
    ''' copies the dates chosen there back into the masks.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults the range to glbDtRef through one month minus one day after it; from day 1 of a
    ''' 31-day month this ends on day 31 of the same month. Inactive employees are included and the
    ''' organograma break is switched on for as long as this screen is open.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(MyBase.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S" ' Trazer inativos de acordo com a regra de dtDe e dtAte

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            mskDtDe.Text = glbDtRef
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte
            ' Quebra Organibramaidentaion organizacao
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Switches off the organograma break flag set in Form_Load, because the selection
            ' object outlives the screen.
            dadosSelecaoFuncionario.inOrganogramaQuebra = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" followed by a blank line. glbSQL serves only as a scratch string
    ''' here, and the break flag is cleared so that the name prints once per change.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")
        locQuebrouCargo = False
    End Sub

    ''' <summary>
    ''' Prints stack entries 1 to parNivel, each indented by one space per level; entries cleared by
    ''' a close have level 0 and an empty name, so they print as blank lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim indice As Short

        For indice = 1 To parNivel
            'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
            glbSQL = VB6Methods.String6(locTabNiveis(indice).Nivel, " ") & locTabNiveis(indice).nome
            supImprimeLinha(glbSQL, "<N>")
        Next indice
        supImprimeLinha("", "")
    End Sub

    ''' <summary>
    ''' Prints a level's name and its distinct-employee count, then marks headings for reprint and
    ''' may request a page break. It does nothing for levels deeper than the totalling level or for
    ''' levels with no counted rows.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim itmBlc As Short
        Dim i As Short
        Dim locMatr() As String

        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao OrElse locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        ' The page-break test uses the level of the current control row, not the level being
        ' totalled.
        If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = True

        If locImprimeTotal Then
            supImprimeLinha("", "")
            locImprimeTotal = False
        End If


        ' Builds a list of distinct matrículas. Slot 1 is added as Nothing in the first pass and
        ' Nothing entries in qtdMatricula match it, so the final upper bound equals the number of
        ' distinct values. Example: "101", "102", "101", Nothing gives {"101", Nothing, "102"},
        ' upper bound 2.
        ReDim locMatr(0)

        For itmBlc = 0 To VB6ArrayMethods.UBound6(qtdMatricula, 1)

            Dim achou As Boolean = False

            If VB6ArrayMethods.UBound6(qtdMatricula, 1) = -1 Then
                Exit For
            End If

            If VB6ArrayMethods.UBound6(locMatr, 1) = 0 Then
                ReDim Preserve locMatr(VB6ArrayMethods.UBound6(locMatr, 1) + 1)
                locMatr(itmBlc) = qtdMatricula(itmBlc)
            Else

                For i = 0 To VB6ArrayMethods.UBound6(locMatr, 1)
                    If locMatr(i) = qtdMatricula(itmBlc) Then
                        achou = True
                        Exit For
                    End If
                Next
                If Not achou Then
                    ReDim Preserve locMatr(VB6ArrayMethods.UBound6(locMatr, 1) + 1)
                    locMatr(VB6ArrayMethods.UBound6(locMatr, 1)) = qtdMatricula(itmBlc)
                End If
            End If
        Next

        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
        supImprimeLinha(locTabNiveis(Nivel).nome, "<CR>")

        ' Count is right-aligned in four characters by the "@@@@" mask.
        supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade de Funcionarios: " & VB6Methods.Format6(VB6ArrayMethods.UBound6(locMatr, 1), "@@@@", 0, 0), "")


    End Sub

    ''' <summary>
    ''' With ZeraNivel set the entry is blanked; otherwise it takes its index as level and the
    ''' current control row's code, plus a name made of the masked code, "-" and nmLotacao. Both
    ''' paths zero the counters.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        If ZeraNivel Then
            'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
            locTabNiveis(Nivel).Nivel = Nivel
            'UPGRADE_WARNING: Couldn't resolve default property of object snpControleQuebra(cdLotacao).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            'UPGRADE_WARNING: Couldn't resolve default property of object snpControleQuebra().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
        locTabNiveis(Nivel).ValAtu = 0
        'UPGRADE_WARNING: Array has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE2-AB5C-48A6-BE51-7B13D0A460B9"'
        locTabNiveis(Nivel).reglidos = 0
    End Sub
#End Region


End Class
