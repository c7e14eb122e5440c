' Prints a report of upcoming salary-band progressions and cargo promotions for the employees
' picked on the selection screen, grouped under the lotação hierarchy and optionally by cargo.
' sbbButtonBar_Imprime builds two recordsets sorted to match each other: the employees and the
' organogram's lotações. It advances the lotação one only as far as each employee's lotação
' prefix, so level breaks surface in order. ProgressaoFuncional prints the lines for the current
' employee and is the only place that advances the employee recordset. Level counts live in
' locTabNiveis, and Analisar_Quebra_De_Nivel rolls them up and prints them through
' Imprimir_Totais_Por_Nivel. Shared Short flags decide when headings, cargo names, totals and form
' feeds are written.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrProgressaoFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared with the selection form; its organogram, totalization and
    ''' page-skip levels, cargo-break flags, sort option and dtAte drive both the SQL text and the
    ''' break logic.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Lotação rows of the chosen organogram in cdLotacao order, walked forward in step with the
    ''' employees; the nrNivel of its current row is also the locTabNiveis index that
    ''' ProgressaoFuncional counts into.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Employees to report, forward-only; it moves only at the ProxCargo label of
    ''' ProgressaoFuncional, so the print loops depend on that call to make progress.
    ''' </summary>
    Private snpFuncionario As DAORecordset

    ''' <summary>
    ''' Running counts per hierarchy level: entry 0 is the grand total and entry N the open lotação
    ''' at level N; it is sized 0 to locNivelCabecalho, or 0 to 1 when there is no heading level.
    ''' </summary>
    Private locTabNiveis() As GlbTotais

    ''' <summary>
    ''' Deepest open entry of locTabNiveis; 0 means nothing is open yet, and the next
    ''' Analisar_Quebra_De_Nivel call then opens entries 0 and 1.
    ''' </summary>
    Private locIndNivel As Short
    ''' <summary>
    ''' Display mask for lotação codes, used by supEditaMascara when an entry's printable name is
    ''' built.
    ''' </summary>
    Private LocMascara As String = ""
    ''' <summary>
    ''' Short used as a Boolean: when set, the next total line (level or cargo) is preceded by one
    ''' blank line, after which it is cleared.
    ''' </summary>
    Private locImprimeTotal As Short
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Number of leading characters of cdLotacao that identify the deepest heading lotação; both
    ''' recordsets are compared on this prefix, and it stays 0 when no heading level is requested.
    ''' </summary>
    Private LocTamanhoMascara As Short
    ''' <summary>
    ''' String "01/mm/yyyy" for the reference month; progression dates are compared with it after
    ''' both are formatted as yyyy/mm/dd.
    ''' </summary>
    Private locDataBase As Object

    ''' <summary>
    ''' Deepest lotação level that gets headings, the larger of the totalization and page-skip
    ''' levels; 0 switches off all lotação grouping.
    ''' </summary>
    Private locNivelCabecalho As Short
    Private locSaltaLinhasCabecalho As Short

    Private locNomeTabela As String = ""
    ''' <summary>
    ''' Fixed-width print buffer of 96 spaces that supMontaLinha fills by column before each
    ''' supImprimeLinha.
    ''' </summary>
    Private locLinha As String = ""

    ' Controle de Cargo
    Private locCdCargoAnterior As Short
    ''' <summary>
    ''' Compared with zero when the cargo changes: the cargo total block prints only while it is
    ''' positive, and it is reset to 0 on every change.
    ''' </summary>
    Private locVlrTotalCargo As Double
    ''' <summary>
    ''' Set by a break at or above the page-skip level while no page was just skipped; the main
    ''' print loop turns it into a form feed and clears it.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' -1 after a cargo total has printed; while set, the next employee line is preceded by the new
    ''' cargo's name, and ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo As Short

    ''' <summary>
    ''' chkProgressoesMes = 1 limits output to progressions falling exactly on locDataBase;
    ''' otherwise every progression up to that date is listed.
    ''' </summary>
    Public WithEvents chkProgressoesMes As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskdtReferencia As ISUMask

    ''' <summary>
    ''' Detects a cargo change between consecutive calls. On a change it closes the previous cargo
    ''' (total block when positive, possible page skip) and remembers the new code. At the end of
    ''' the report it is called with False, which converts to 0, so the last cargo is closed the
    ''' same way.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim lTexto As String

        If locCdCargoAnterior <> CargoLido Then
            ' Nothing is printed for the first cargo, or when no count was gathered, because the
            ' total starts at 0.
            If 0 < locVlrTotalCargo Then
                ' Makes the next printed employee line carry the new cargo's name in
                ' ProgressaoFuncional.
                locQuebrouCargo = -1

                ' ====> Total do Cargo
                lTexto = ""
                supImprimeLinha(lTexto, "")
                ' The blank line has just been written, so the total-level code must not add
                ' another one.
                locImprimeTotal = 0

                lTexto = Space(19) & "Total do Cargo "
                supImprimeLinha(lTexto, "<CR>")

                ' The "@@@@" format right-aligns the quantity in four characters, so 12 prints as
                ' "  12" after the 61-space indent.
                lTexto = New String(" ", 61) & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
                supImprimeLinha(lTexto, "")
                ' <==== Total do Cargo
            End If

            ' Reads the current lotação row's level: a cargo change asks for a new page when that
            ' level is at or above the page-skip level or the selection wants a page per cargo,
            ' unless a page was just skipped.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina _
                 Or dadosSelecaoFuncionario.inCargoSaltaPagina) _
                And (Not (glbSaltouPagina))) Then
                locSaltarDePagina = True
            End If

            ' Remembering the new cargo before zeroing its count keeps the next call from seeing a
            ' change again.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps a stack of open levels in locTabNiveis as lotação rows arrive. A deeper row pushes one
    ''' entry. A shallower or equal row pops from the deepest entry upward, adding each entry's
    ''' counts into its parent and printing its totals. The pop stops at the entry whose level
    ''' matches. Example with entries 0,1,2 open and a row at level 1: entry 2 is added into 1,
    ''' printed and cleared; entry 1 is added into 0; level matches, so if the code differs entry 1
    ''' is printed and reopened on the new row, and locIndNivel becomes 1.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim I As Short
        ' First call of a print run: entry 0 becomes the "Geral" total and entry 1 is opened on
        ' the current control row whatever NivelLido is.
        If locIndNivel = 0 Then
            locIndNivel = 1
            Inicializar_Array_De_Niveis(0, False)
            Inicializar_Array_De_Niveis(locIndNivel, False)
        Else
            ' The stored Nivel is the entry's index, set by Inicializar_Array_De_Niveis, so a
            ' deeper row always opens exactly one entry further down.
            If locTabNiveis(locIndNivel).Nivel < NivelLido Then
                locIndNivel = locIndNivel + 1
                Inicializar_Array_De_Niveis(locIndNivel, False)
            Else
                ' The parent roll-up happens before the level test, so the counts of the entry
                ' where the loop stops have already been added into its parent.
                For I = locIndNivel To 0 Step -1
                    If I > 0 Then
                        locTabNiveis(I - 1).valor1 = locTabNiveis(I - 1).valor1 + locTabNiveis(I).valor1
                        locTabNiveis(I - 1).valor2 = locTabNiveis(I - 1).valor2 + locTabNiveis(I).valor2
                        locTabNiveis(I - 1).valor3 = locTabNiveis(I - 1).valor3 + locTabNiveis(I).valor3
                        locTabNiveis(I - 1).reglidos = locTabNiveis(I - 1).reglidos + locTabNiveis(I).reglidos
                    End If
                    ' Same level and same cdLotacao means the row continues the open lotação and
                    ' nothing is printed.
                    If locTabNiveis(I).Nivel = NivelLido Then
                        If locTabNiveis(I).cdLotacao = snpControleQuebra("cdLotacao").Value Then
                            Exit For
                        Else
                            Call Imprimir_Totais_Por_Nivel(I)
                            Inicializar_Array_De_Niveis(I, False)
                            Exit For
                        End If
                    Else
                        ' An entry deeper than the incoming level is closed: its totals print and
                        ' ZeraNivel True blanks its identity.
                        Call Imprimir_Totais_Por_Nivel(I)
                        Inicializar_Array_De_Niveis(I, True)
                    End If
                Next I
                locIndNivel = I
                If locIndNivel < 0 Then
                    locIndNivel = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the checkbox when focus leaves it; any error goes to the common handler instead of
    ''' being raised.
    ''' </summary>
    Public Sub chkProgressoesMes_Leave()
        Try
            supValidaCampo(chkProgressoesMes)
        Catch lException As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" button event is handled; every other event name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch lException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report. It prepares the heading depth and prefix length, then runs the employee
    ''' query (or a work table) and the lotação query. It opens the report and the level array, then
    ''' walks both recordsets together. Remaining totals are flushed at the end. Every early exit
    ''' after the query stage goes through FimRelatorioImprime so the employee recordset is closed
    ''' and any work table removed.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim locFuncionario As Object
        Dim lSQL As String
        Dim lTexto As String

        Try
            ' Cargo break state is kept in fields, so it must be reset here or a second print
            ' would start with the previous run's cargo and counts.
            locCdCargoAnterior = 0
            locVlrTotalCargo = 0
            locSaltarDePagina = 0
            locQuebrouCargo = 0

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' With no organogram chosen (for example, when printing without using the selection
            ' screen), the main organogram is used and analytic mode is forced.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                dadosSelecaoFuncionario.inAnalitico = True
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Example: totalization level 2 and page-skip level 3 give headings down to level 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                ' The prefix length is the length of what Monta_Lotacao returns for the heading
                ' level; both the ORDER BY and the matching loops below use the same value.
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            ' locFuncionario is the table name the SQL reads employees from. It stays
            ' "Funcionario" unless another month or cedência/função data is asked for. Then a work
            ' table named "Work" plus the six-digit timer value (3723 seconds gives "Work003723")
            ' is created. Its name is swapped into the SQL further down, and the table is dropped
            ' in FimRelatorioImprime.
            locFuncionario = "Funcionario"
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> _
                    VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or _
                    (dadosSelecaoFuncionario.inCedencia) Or _
                    (dadosSelecaoFuncionario.inFuncao) Then
                locFuncionario = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locFuncionario, dadosSelecaoFuncionario, False, False, False)
            End If

            lSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Funcionario.CdMatricula, Funcionario.SqContrato," &
                 vbNewLine & "                                 Funcionario.CdFilial, Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.cdCargo, " &
                 vbNewLine & "                                 Funcionario.cdEstruturaSalarial, Funcionario.cdGrupoFaixaSalarial, " &
                 vbNewLine & "                                 Funcionario.nrSequenciaFaixa, Funcionario.inSuspendeFaixa, Funcionario.inSuspendeCargo "
            ' Organograms above 100 reach the lotação through TMPSELECAOMATRICULAQUEBRA; the
            ' others go through Funcionario.CdLocal. The four tests on this value (column, FROM,
            ' join, filter) must stay in step or the SQL breaks.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                lSQL = lSQL & ", cdLotacaoQuebra "
            End If
            lSQL = lSQL & " FROM Funcionario, Pessoa, Lotacao "
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                lSQL = lSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If
            lSQL = lSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                lSQL = lSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                lSQL = lSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal "
            End If
            lSQL = lSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The temporary table is filled for this user before the query runs; the filter
                ' below keeps only rows tagged with glbCdUsuario and glbNrUsuario.
                Call GERATMPSELECAOMATRICULAQUEBRA(locFuncionario, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                lSQL = lSQL & String.Format(" AND cdMatriculaTMP = cdMatricula
                             AND sqContratoTMP  = sqContrato
                             AND cdUsuario      = {0}
                             AND nrUsuario      = {1}", glbCdUsuario, glbNrUsuario)
            End If

            ' Appends the remaining criteria from the selection screen.
            lSQL = lSQL & funSQLSelecao(locFuncionario, dadosSelecaoFuncionario)

            ' The sort must match the lotação walk: employees come in cdLotacao order so the
            ' control recordset, also in cdLotacao order, only ever needs to move forward. With
            ' cargo-then-lotação order the cargo leads and the walk is restarted per cargo. With
            ' lotação-then-cargo order the cargo follows the lotação. The last key is the name for
            ' "A" and the matricula/contract otherwise.
            lSQL = lSQL & " ORDER BY "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                lSQL = lSQL & "funcionario.CdCargo,"
            End If
            If locNivelCabecalho > 0 Then
                lSQL = lSQL & "Lotacao.cdLotacao, LEFT(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                lSQL = lSQL & "Funcionario.CdCargo,"
            End If
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                lSQL = lSQL & " Pessoa.nmFuncionario "
            Else
                lSQL = lSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            End If

            ' Replaces references to the employee table with the work table name chosen above.
            If locFuncionario <> "Funcionario" Then
                lSQL = subTabWorkFuncionarioSubstituicao(locFuncionario, lSQL)
            End If

            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFuncionario) Then
                Exit Sub
            End If

            ' An empty result ends the run with a message; the lotação recordset has not been
            ' opened yet.
            If snpFuncionario.EOF Then
                supSMsgBox("Não existem dados para impressão.", 48)
                Call FimRelatorioImprime(locFuncionario)
                Exit Sub
            End If

            ' Lotações of the organogram down to the heading level, in code order, so that parents
            ' come before their children when walked forward.
            lSQL = String.Format("SELECT * 
                         FROM Lotacao 
                        WHERE Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            If locNivelCabecalho > 0 Then
                lSQL = lSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
            End If
            lSQL = lSQL & " ORDER BY Lotacao.CdLotacao"

            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If

            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe Lotação para classificação.", 48)
                Call FimRelatorioImprime(locFuncionario)
                Exit Sub
            End If

            ' Opens a 170-column report whose header carries the company name and the reference
            ' month; the report does not start if this fails.
            If Not supInicializaRelatorio(170, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(locDataBase, "mm/yyyy", 0, 0) & "@><@Data Ref. " & VB6Methods.Format6(locDataBase, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Call FimRelatorioImprime(locFuncionario)
                Exit Sub
            End If

            locLinha = Space(96)
            locImprimeCabecalho = False
            locSaltaLinhasCabecalho = True
            locImprimeTotal = True

            ' One entry per level from 0 to the heading depth; with no heading level two entries
            ' still exist because the first break call always opens entry 1.
            If locNivelCabecalho > 0 Then
                VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
            Else
                VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
            End If

            ' Entry 0 is the grand total.
            locTabNiveis(0).Nivel = 0
            locTabNiveis(0).cdLotacao = ""
            locTabNiveis(0).nome = "Total Geral"
            locTabNiveis(0).ValAtu = 0
            locTabNiveis(0).reglidos = 0

            ' Opens the level stack on the first lotação row.
            Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                ' Primes locCdCargoAnterior with the first employee's cargo; nothing prints
                ' because the cargo count is still 0.
                Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
            End If
            While Not (snpFuncionario.EOF)
                If glbRelatorioCancelado Then
                    Exit While
                Else
                    ' In cargo-then-lotação order a new cargo restarts the lotação hierarchy: the
                    ' control recordset goes back to its first row and the call with level 1
                    ' closes and prints every level below 1.
                    If (locCdCargoAnterior <> snpFuncionario("cdCargo").Value) _
                        AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        snpControleQuebra.MoveFirst()
                        Call Analisar_Quebra_De_Nivel(1)
                    End If

                    ' In lotação-then-cargo order the cargo break is checked before the lotação
                    ' walk.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                    End If

                    ' Advances the lotação walk until its prefix equals the employee's. Example
                    ' with prefix length 4: control "0101" against employee lotação "010203"
                    ' differs, so rows are passed until one starts with "0102". Every passed row
                    ' goes to Analisar_Quebra_De_Nivel, which prints the totals of the levels it
                    ' closes. With no heading level the loop never runs.
                    While Not ((Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = _
                                    Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara)) _
                               Or (locNivelCabecalho = 0))
                        snpControleQuebra.MoveNext()
                        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                    End While

                    ' In cargo-then-lotação order the cargo break is checked only after the
                    ' lotação has been positioned, so its page-skip test sees the right level.
                    If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                        Call Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
                    End If

                    ' Chr(12) is a form feed; glbSaltouPagina suppresses the blank lines before
                    ' the next heading and blocks another skip, and the heading is forced onto the
                    ' new page.
                    If (locNivelCabecalho > 0) AndAlso (locSaltarDePagina) Then
                        lTexto = VB6VariantMethods.Chr6(CShort(12))
                        supImprimeLinha(lTexto, "")
                        glbSaltouPagina = True
                        locSaltarDePagina = False
                        locImprimeCabecalho = True
                    End If

                End If

                If glbRelatorioCancelado Then
                    Exit While
                Else
                    ' Prints every employee sharing the current lotação prefix, or all employees
                    ' when there is no heading level. ProgressaoFuncional advances snpFuncionario,
                    ' so this loop depends on it.
                    While (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = _
                        Left(snpFuncionario("cdLotacao").Value, LocTamanhoMascara)) _
                        Or (locNivelCabecalho = 0)
                        If glbRelatorioCancelado Then
                            Exit While
                        End If
                        Call ProgressaoFuncional()
                        If snpFuncionario.EOF Then
                            Exit While
                        End If
                    End While
                    ' A new lotação follows, so the next printed line needs a heading and the next
                    ' total a blank line first; at the end of the data, or without headings, the
                    ' main loop stops.
                    If (Not snpFuncionario.EOF) AndAlso (locNivelCabecalho <> 0) Then
                        locImprimeCabecalho = True
                        locImprimeTotal = True
                    Else
                        Exit While
                    End If
                End If
            End While

            ' Closes what is still open: with cargo breaks, levels below 1 first, then the last
            ' cargo (False forces a change), then the grand total; without them, the call with
            ' level 0 pops every entry down to the grand total.
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                Call Analisar_Quebra_De_Nivel(1)
                Call Analisar_Quebra_De_Cargo(False)
                Call Analisar_Quebra_De_Nivel(0)
            Else
                Call Analisar_Quebra_De_Nivel(0)
            End If

            Call supFinalizaRelatorio(Nothing)

            Call FimRelatorioImprime(locFuncionario)

        Catch lException As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' The Finally block also runs on the Exit Sub paths inside Try, so the hourglass is
            ' always reset.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the work table be removed even if closing the recordset fails;
    ''' only tables not named "Funcionario" are deleted.
    ''' </summary>
    Private Sub FimRelatorioImprime(ByVal locTabelaWork As Object)
        On Error Resume Next
        snpFuncionario.Close()

        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Only the checkbox is reset; the selection data and reference month keep their
            ' values.
            chkProgressoesMes.Value = False

        Catch lException As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection form's options: leaves out and hides dismissed employees, shows the
    ''' cedência, função and other-screen options, and hides the from/to date fields. It then opens
    ''' the form on dadosSelecaoFuncionario and copies dtAte back into the reference mask and
    ''' locDataBase.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtReferencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
            ' Any day of month M and year Y in dtAte gives "01/M/Y", so progression checks compare
            ' against the first day of the reference month.
            locDataBase = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch lException As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the form its defaults: reference month from glbDtRef, locDataBase on its first day,
    ''' and organogram-break selection switched on.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Form)

            locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDataBase = "01/" + VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            mskdtReferencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch lException As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Switches the organogram-break flag off when the form closes; any error here is
            ' ignored.
            dadosSelecaoFuncionario.inOrganogramaQuebra = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prints "code - description" and a blank line, then clears locQuebrouCargo so the name is not
    ''' repeated until the next cargo change.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)
        Dim lTexto As String

        lTexto = parCdCargo & " - " & parDsCargo
        supImprimeLinha(lTexto, "<N>")
        lTexto = ""
        supImprimeLinha(lTexto, "")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints the names of the open levels 1 to parNivel, each indented by as many spaces as its
    ''' level, between blank lines; nothing prints when there is no heading level.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim I As Short
        Dim lTexto As String

        If locNivelCabecalho = 0 Then Exit Sub

        lTexto = ""
        supImprimeLinha(lTexto, "")

        For I = 1 To parNivel
            lTexto = Space(locTabNiveis(I).Nivel) & locTabNiveis(I).nome
            supImprimeLinha(lTexto, "<N>")
        Next I

        lTexto = ""
        supImprimeLinha(lTexto, "")
        locSaltaLinhasCabecalho = True
    End Sub

    ''' <summary>
    ''' Prints one total line for a level being closed, but only when the level is within the
    ''' totalization depth and reglidos is nonzero. A closed level beyond that depth prints nothing,
    ''' but its counts have already been added into the parent. The label is padded with dots to 60
    ''' characters at column 2, and valor1 goes in a 4-character field at column 62.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim lTexto As String

        lTexto = ""
        If (Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao) _
            And (locTabNiveis(Nivel).reglidos <> 0) Then
            ' Uses the current lotação row's level: a total printed at or above the page-skip
            ' level requests a new page unless one was just skipped.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) _
                And (Not (glbSaltouPagina))) Then
                locSaltarDePagina = True
            End If

            locImprimeCabecalho = True

            ' Only the first total of a group gets a blank line in front of it.
            If locImprimeTotal Then
                lTexto = ""
                supImprimeLinha(lTexto, "")
                locImprimeTotal = False
            End If

            lTexto = Space(96)
            supMontaLinha(lTexto, Left("Total Progressões " & locTabNiveis(Nivel).nome & " " & New String(".", 60), 60), 60, "E", 2)

            supMontaLinha(lTexto, locTabNiveis(Nivel).valor1, 4, "D", 62)
            supImprimeLinha(lTexto, "")

            locImprimeCabecalho = True
            locSaltaLinhasCabecalho = True
        End If
    End Sub

    ''' <summary>
    ''' Resets one entry's counts. With ZeraNivel set it also blanks its level, code and name,
    ''' marking the slot as closed. Otherwise it stamps the slot with its own index as level and
    ''' takes code and masked name from the current lotação row. Entry 0 is always named "Geral".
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
                locTabNiveis(Nivel).nome = "Geral"
            Else
                locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
                ' Example: the masked code followed by "-" and nmLotacao gives the heading and
                ' total label for that level.
                locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
            End If
        End If
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).reglidos = 0
    End Sub

    ''' <summary>
    ''' Handles the current employee and then advances snpFuncionario. An employee with the
    ''' personalized fixed verba is skipped. Otherwise a band chain starts from the latest
    ''' salary-history validity date, and a promotion chain starts from the latest cargo-history
    ''' date. Each step adds the band's or cargo's months and prints a line when the date falls
    ''' inside the reference window. Lines count into the locTabNiveis entry of the current lotação
    ''' row's level.
    ''' </summary>
    Private Sub ProgressaoFuncional()
        Dim snpInstalacao As DAORecordset
        Dim snpHistoricoSalarial As DAORecordset
        Dim snpSalarioFaixa As DAORecordset
        Dim snpHistoricoCargo As DAORecordset
        Dim snpCargo As DAORecordset
        Dim snpFaixa As DAORecordset

        Dim locCdOrganograma As Short
        Dim locNrSequenciaFaixa As Short
        Dim locCdCargoPromocao As Short
        Dim locNrSeqFaixaPromocao As Short
        Dim locCdLotacao As String
        Dim locCdMotivoEvolucaoFaixa As Short
        Dim locCdMotivoEvolucaoCargo As Short
        Dim locImprimiuFuncionario As Short

        Dim locDtProgressao As String

        Dim locMascaraLotacao As String
        Dim X As String
        Dim lSQL As String

        lSQL = "SELECT * FROM InstalacaoGeral"
        locDtProgressao = ""

        ' Not of the result compared with 0 is true when the recordset was created successfully.
        If (Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacao)) = 0 Then
            If Not snpInstalacao.EOF Then
                locCdMotivoEvolucaoFaixa = If(IsNull(snpInstalacao("cdMotivoEvolucaoFaixa").Value), 0, snpInstalacao("cdMotivoEvolucaoFaixa").Value)
                locCdMotivoEvolucaoCargo = If(IsNull(snpInstalacao("cdMotivoEvolucaoCargo").Value), 0, snpInstalacao("cdMotivoEvolucaoCargo").Value)
            End If
            snpInstalacao.Close()

            lSQL = "SELECT * 
                    FROM Empresa"
            If (Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacao)) = 0 Then
                If Not snpInstalacao.EOF Then
                    ' The company's own organogram is used for these lookups, not the one chosen
                    ' on the selection screen.
                    locCdOrganograma = snpInstalacao("cdOrganograma").Value
                Else
                    locCdOrganograma = 0
                End If

                snpInstalacao.Close()
                lSQL = String.Format("SELECT * 
                     FROM Organograma 
                    WHERE cdOrganograma = {0}", locCdOrganograma)
                If (Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacao)) = 0 Then
                    If Not snpInstalacao.EOF Then
                        locMascaraLotacao = snpInstalacao("dsMascara").Value
                    End If
                    snpInstalacao.Close()
                    ' An employee who already has a fixed movement for the verba from
                    ' funVerbaPersonalizada("P", 3, "V") gets no lines and goes straight to the
                    ' next employee.
                    lSQL = String.Format("SELECT * 
                     FROM  MovimentoFixo 
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                      AND cdVerba     = {2}", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, funVerbaPersonalizada("P", 3, "V"))
                    If (Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacao)) = 0 Then
                        If Not snpInstalacao.EOF Then
                            snpInstalacao.Close()
                        Else
                            snpInstalacao.Close()
                            ' The employee's cargo row is needed later for the promotion data; if
                            ' it is missing the employee prints nothing.
                            lSQL = String.Format("SELECT * 
                     FROM Cargo 
                    WHERE cdCargo = {0}", snpFuncionario("cdCargo").Value)
                            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpCargo) Then
                                Exit Sub
                            End If

                            If snpCargo.EOF Then
                                snpCargo.Close()
                            Else
                                ' Lotação of the employee's local in the company organogram; if
                                ' none exists the employee prints nothing.
                                lSQL = String.Format("SELECT * 
                     FROM Lotacao
                    WHERE cdOrganograma = {0}
                      AND cdLocal       = {1}", locCdOrganograma, snpFuncionario("cdlocal").Value)
                                If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpInstalacao) Then
                                    Exit Sub
                                End If

                                If snpInstalacao.EOF Then
                                    snpCargo.Close()
                                    snpInstalacao.Close()
                                Else
                                    locCdLotacao = snpInstalacao("cdLotacao").Value

                                    glbSQL = String.Format("SELECT SalarioFaixa.* 
                     FROM SalarioFaixa, CargoSalarioFaixa 
                    WHERE (
                             CargoSalarioFaixa.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial
                             AND CargoSalarioFaixa.cdFaixaSalarial = SalarioFaixa.cdFaixaSalarial
                          )
                      AND CargoSalarioFaixa.cdCargo          = {0}
                      AND CargoSalarioFaixa.nrSequenciaFaixa = {1}", snpFuncionario("cdCargo").Value, locNrSequenciaFaixa)
                                    If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpSalarioFaixa) Then
                                        Exit Sub
                                    End If
                                    ' No matching salary band means nothing is printed for this
                                    ' employee; the recordsets are closed and control reaches
                                    ' ProxCargo.
                                    If snpSalarioFaixa.EOF Then
                                        snpCargo.Close()
                                        snpInstalacao.Close()
                                        snpSalarioFaixa.Close()
                                    Else
                                        ' Salary history for the employee's structure and band
                                        ' group, newest first, so the first row's dtValidade is
                                        ' the starting point of the band chain.
                                        lSQL = String.Format("SELECT * 
                     FROM  HistoricoSalarial
                    WHERE cdMatricula          = {0}
                      AND sqContrato           = {1}
                      AND cdEstruturaSalarial  = {2}
                      AND cdGrupoFaixaSalarial = {3}
                 ORDER BY dtValidade DESC ",
                                                                snpFuncionario("cdMatricula").Value,
                                                                snpFuncionario("Sqcontrato").Value,
                                                                snpFuncionario("cdEstruturaSalarial").Value,
                                                                snpFuncionario("cdGrupoFaixaSalarial").Value)
                                        If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpHistoricoSalarial) Then
                                            Exit Sub
                                        End If
                                        If Not snpHistoricoSalarial.EOF Then
                                            Dim locCdEstruturaSalarial As Short
                                            Dim locCdGrupoFaixaSalarial As Short
                                            Dim locNrMesesProgressao As Double

                                            locCdEstruturaSalarial = snpFuncionario("cdEstruturaSalarial").Value
                                            locCdGrupoFaixaSalarial = snpFuncionario("cdGrupoFaixaSalarial").Value
                                            locNrSequenciaFaixa = snpFuncionario("nrSequenciaFaixa").Value
                                            ' Bands are projected only when band progression is
                                            ' not suspended. Otherwise the promotion part runs
                                            ' unless cargo progression is also suspended, in which
                                            ' case the employee ends here.
                                            If Not (snpFuncionario("inSuspendeFaixa").Value) Then
                                                ' Reads the employee's current band by sequence; its
                                                ' nrMesesProgressao sets the band progression
                                                ' interval.
                                                glbSQL = String.Format("SELECT SalarioFaixa.cdFaixaSalarial, SalarioFaixa.nrMesesProgressao, SalarioFaixa.nrSequenciaFaixa 
                     FROM SalarioFaixa 
                    WHERE (
                             SalarioFaixa.cdEstruturaSalarial      = {0}
                             AND SalarioFaixa.cdGrupoFaixaSalarial = {1}
                          )
                      AND SalarioFaixa.nrSequenciaFaixa = {2}
                 ORDER BY SalarioFaixa.nrSequenciaFaixa",
                                                                locCdEstruturaSalarial,
                                                                locCdGrupoFaixaSalarial,
                                                                If(IsNull(locNrSequenciaFaixa), 0, locNrSequenciaFaixa))
                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpSalarioFaixa) Then
                                                    Exit Sub
                                                End If

                                                ' A missing current band leaves snpSalarioFaixa at
                                                ' EOF, so ProxHist falls through to the promotion
                                                ' part.
                                                If snpSalarioFaixa.EOF Then
                                                    GoTo ProxHist
                                                End If

                                                ' First progression date is the latest validity plus
                                                ' the band's months, capped at 9999 months; for
                                                ' example, 12 months after the validity date. Zero
                                                ' or negative months skip the band chain entirely.
                                                If snpSalarioFaixa("nrMesesProgressao").Value > 0 Then
                                                    If snpSalarioFaixa("nrMesesProgressao").Value > 9999 Then
                                                        locDtProgressao = VB6VariantMethods.DateAdd6("m", 9999, snpHistoricoSalarial("dtValidade").Value)
                                                    Else
                                                        locDtProgressao = VB6VariantMethods.DateAdd6("m", snpSalarioFaixa("nrMesesProgressao").Value, snpHistoricoSalarial("dtValidade").Value)
                                                    End If
                                                Else
                                                    GoTo SalSeg
                                                End If

                                                GoTo ProxHist

' Dates are compared as yyyy/mm/dd strings so text order equals date order. In month mode only a
' date equal to locDataBase prints; otherwise any date up to it prints.
Faix1Prox:
                                                If (chkProgressoesMes.Value = 1) Then
                                                    If VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) <> VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0) Then
                                                        GoTo Faix2Prox
                                                    End If
                                                Else
                                                    If VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0) Then
                                                        GoTo Faix2Prox
                                                    End If
                                                End If

                                                ' Bands of the same structure and group above the
                                                ' employee's current sequence, in ascending order;
                                                ' the first row is the band shown as the next one.
                                                glbSQL = String.Format("SELECT SalarioFaixa.cdFaixaSalarial, SalarioFaixa.nrMesesProgressao, SalarioFaixa.nrSequenciaFaixa 
                         FROM SalarioFaixa 
                        WHERE (
                                 SalarioFaixa.cdEstruturaSalarial      = {0}
                                 AND SalarioFaixa.cdGrupoFaixaSalarial = {1}
                              )
                          AND SalarioFaixa.nrSequenciaFaixa > {2}
                     ORDER BY SalarioFaixa.nrSequenciaFaixa",
                                                                locCdEstruturaSalarial,
                                                                locCdGrupoFaixaSalarial,
                                                                If(IsNull(locNrSequenciaFaixa), 0, locNrSequenciaFaixa))

                                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFaixa) Then
                                                    Exit Sub
                                                End If
                                                ' With no higher band there is nothing to print for
                                                ' this step.
                                                If snpFaixa.EOF Then
                                                    snpFaixa.Close()
                                                    GoTo Faix2Prox
                                                End If

                                                ' Writes the heading when a page was just skipped or
                                                ' one was requested. Two blank lines come first
                                                ' unless a page was skipped. With cargo breaks in
                                                ' cargo-then-lotação order the cargo name goes
                                                ' before the lotação names. Without a heading, a
                                                ' pending cargo change still prints the cargo name.
                                                If glbSaltouPagina Or locImprimeCabecalho Then
                                                    locImprimeCabecalho = False
                                                    If glbSaltouPagina = 0 Then
                                                        X = ""
                                                        supImprimeLinha(X, "")
                                                        X = ""
                                                        supImprimeLinha(X, "")
                                                    End If
                                                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                        If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                        Else
                                                            Call ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", (snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                                            Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                        End If
                                                    Else
                                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                    End If
                                                Else
                                                    If locQuebrouCargo Then
                                                        Call ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", (snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                                    End If
                                                End If

                                                ' Matricula and name are filled only on the
                                                ' employee's first line in this call. The "@@@@@@-@"
                                                ' format turns 1234567 into "123456-7", followed by
                                                ' "/" and the contract.
                                                If Not locImprimiuFuncionario Then
                                                    supMontaLinha(locLinha, VB6Methods.Format6((snpFuncionario("cdMatricula").Value), "@@@@@@-@", 0, 0) & "/" & (snpFuncionario("Sqcontrato").Value), 11, "D", 1)
                                                    supMontaLinha(locLinha, (snpFuncionario("nmFuncionario").Value), 30, "E", 13)
                                                    locImprimiuFuncionario = True
                                                End If
                                                ' The date suffix is left out in month mode when the
                                                ' date equals the reference date, since the month
                                                ' already implies it; otherwise " em " and the date
                                                ' follow.
                                                supMontaLinha(locLinha, "Faixa " & (snpFaixa("cdFaixaSalarial").Value) & " " & If(chkProgressoesMes.Value = 1 And VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0), " ", " em " & locDtProgressao), 42, "E", 44)
                                                supImprimeLinha(locLinha, "")

                                                ' Counts the line into the entry whose index is the
                                                ' current lotação row's level, both as a record read
                                                ' and as a progression.
                                                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                                                locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 + 1

                                                snpFaixa.Close()

' Moves the date one more interval forward for the next step and advances the band recordset.
Faix2Prox:
                                                If snpSalarioFaixa("nrMesesProgressao").Value > 0 Then
                                                    If snpSalarioFaixa("nrMesesProgressao").Value > 9999 Then
                                                        locDtProgressao = VB6VariantMethods.DateAdd6("m", 9999, locDtProgressao)
                                                    Else
                                                        locDtProgressao = VB6VariantMethods.DateAdd6("m", snpSalarioFaixa("nrMesesProgressao").Value, locDtProgressao)
                                                    End If
                                                End If

                                                snpSalarioFaixa.MoveNext()

' Repeats the band step while snpSalarioFaixa still has rows.
ProxHist:
                                                If Not snpSalarioFaixa.EOF Then
                                                    GoTo Faix1Prox
                                                End If
                                            Else
                                                If Not (snpFuncionario("inSuspendeCargo").Value) Then
                                                Else
                                                    GoTo ProxCargo
                                                End If
                                            End If

' Cargo history newest first; the first row's dtValidade starts the promotion chain.
SalSeg:
                                            lSQL = String.Format("SELECT * 
                     FROM HistoricoCargo
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                 ORDER BY dtHistorico DESC", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                                            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpHistoricoCargo) Then
                                                Exit Sub
                                            End If
                                            ' A cargo without a promotion target or sequence, or
                                            ' an employee without cargo history, gets no promotion
                                            ' lines.
                                            If (snpCargo("cdCargoPromocao").Value = 0) Or (snpCargo("nrSequenciaFaixaPromocao").Value = 0) Or (snpHistoricoCargo.EOF) Then
                                                GoTo ProxCargo
                                            End If
                                            locCdCargoPromocao = snpCargo("cdCargoPromocao").Value
                                            locNrSeqFaixaPromocao = If(IsNull(snpCargo("nrSequenciaFaixaPromocao").Value), 0, snpCargo("nrSequenciaFaixaPromocao").Value)
                                            ' First promotion date is the history validity plus
                                            ' nrMesesPromocao, capped at 9999 months; the months
                                            ' are kept in locNrMesesProgressao for the next step,
                                            ' and zero or fewer months end the employee.
                                            If snpCargo("nrMesesPromocao").Value > 0 Then
                                                If snpCargo("nrMesesPromocao").Value > 9999 Then
                                                    locNrMesesProgressao = 9999
                                                    locDtProgressao = VB6VariantMethods.DateAdd6("m", 9999, snpHistoricoCargo("dtValidade").Value)
                                                Else
                                                    locNrMesesProgressao = snpCargo("nrMesesPromocao").Value
                                                    locDtProgressao = VB6VariantMethods.DateAdd6("m", snpCargo("nrMesesPromocao").Value, snpHistoricoCargo("dtValidade").Value)
                                                End If
                                            Else
                                                GoTo ProxCargo
                                            End If

' One step of the promotion chain: loads the target cargo and, when the date is inside the window,
' prints it and counts it. Month mode stops the chain at the first date that differs from the
' reference date. The other mode skips the printing for a date after the reference date but keeps
' following the chain.
ProxProm:
                                            lSQL = String.Format("SELECT * 
                     FROM Cargo 
                    WHERE cdCargo = {0}", locCdCargoPromocao)
                                            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpCargo) Then
                                                Exit Sub
                                            End If
                                            If snpCargo.EOF Then
                                                GoTo ProxCargo
                                            End If
                                            If chkProgressoesMes.Value = 1 Then
                                                If VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) <> VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0) Then
                                                    GoTo ProxCargo
                                                End If
                                            Else
                                                If VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0) Then
                                                    GoTo Faix5Prox
                                                End If
                                            End If

                                            glbSQL = String.Format("SELECT SalarioFaixa.cdFaixaSalarial, SalarioFaixa.nrMesesProgresao, CargoSalarioFaixa.nrSequenciaFaixa 
                    FROM SalarioFaixa, CargoSalarioFaixa 
                   WHERE (
                            CargoSalarioFaixa.cdEstruturaSalarial = SalarioFaixa.cdEstruturaSalarial
                            AND CargoSalarioFaixa.cdFaixaSalarial = SalarioFaixa.cdFaixaSalarial
                         )
                     AND CargoSalarioFaixa.cdCargo          = {0}
                     AND CargoSalarioFaixa.nrSequenciaFaixa = {1}", locCdCargoPromocao, locNrSeqFaixaPromocao)
                                            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpSalarioFaixa) Then
                                                Exit Sub
                                            End If
                                            ' A missing band for the target cargo ends the chain.
                                            If snpSalarioFaixa.EOF Then
                                                GoTo ProxCargo
                                            End If
                                            lSQL = String.Format("SELECT * 
                     FROM  HistoricoSalarial
                    WHERE cdMatricula = {0}
                      AND sqContrato  = {1}
                 ORDER BY dtHistorico DESC", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value)
                                            If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpHistoricoSalarial) Then
                                                Exit Sub
                                            End If
                                            ' Without any salary history for the contract nothing
                                            ' more is printed.
                                            If snpHistoricoSalarial.EOF Then
                                                GoTo ProxCargo
                                            End If

                                            ' Same heading rules as for band lines.
                                            If (glbSaltouPagina) Or (locImprimeCabecalho) Then
                                                locImprimeCabecalho = False
                                                If glbSaltouPagina = 0 Then
                                                    X = ""
                                                    supImprimeLinha(X, "")
                                                    X = ""
                                                    supImprimeLinha(X, "")
                                                End If
                                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                    Else
                                                        Call ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", (snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                    End If
                                                Else
                                                    Call ImprimeNomeLotacoes(locNivelCabecalho)
                                                End If
                                            Else
                                                If locQuebrouCargo Then
                                                    Call ImprimeNomeCargo(snpFuncionario("cdCargo").Value, BuscaDescricao("Cargo", (snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
                                                End If
                                            End If
                                            If Not locImprimiuFuncionario Then
                                                supMontaLinha(locLinha, VB6Methods.Format6((snpFuncionario("cdMatricula").Value), "@@@@@@-@", 0, 0) & "/" & (snpFuncionario("Sqcontrato").Value), 11, "D", 1)
                                                supMontaLinha(locLinha, (snpFuncionario("nmFuncionario").Value), 30, "E", 13)
                                            End If
                                            ' The cargo is shown with four digits and the band
                                            ' sequence with three, so cargo 12 and sequence 3 read
                                            ' "Cargo 0012 e Faixa 003"; the date suffix follows
                                            ' the band-line rule.
                                            supMontaLinha(locLinha, "Cargo " & VB6Methods.Format6(snpCargo("cdCargo").Value, "0000", 0, 0) & " e Faixa " & VB6Methods.Format6(locNrSeqFaixaPromocao, "000", 0, 0) & If(chkProgressoesMes.Value = 1 And VB6Methods.Format6(locDtProgressao, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(locDataBase, "yyyy/mm/dd", 0, 0), " ", " em " & locDtProgressao), 54, "E", 44)
                                            supImprimeLinha(locLinha, "")

                                            ' Promotion lines add to valor1 only; reglidos, which
                                            ' decides whether a level total prints, is raised by
                                            ' band lines alone.
                                            locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 = locTabNiveis(snpControleQuebra("nrNivel").Value).valor1 + 1

' Follows the chain to the loaded cargo's own promotion target; 0 ends it. The date moves by the
' months kept from the previous step before they are replaced by the loaded cargo's
' nrMesesPromocao.
Faix5Prox:
                                            locCdCargoPromocao = snpCargo("cdCargoPromocao").Value
                                            If locCdCargoPromocao = 0 Then
                                                GoTo ProxCargo
                                            End If
                                            locNrSeqFaixaPromocao = snpCargo("CdFaixaPromocao").Value
                                            locDtProgressao = VB6VariantMethods.DateAdd6("m", locNrMesesProgressao, locDtProgressao)
                                            locNrMesesProgressao = snpCargo("nrMesesPromocao").Value
                                            GoTo ProxProm
                                        End If
                                    End If
                                End If
                            End If
                        End If

' Advancing the employee recordset here is what moves the print loops in sbbButtonBar_Imprime
' forward for every path that reaches this label.
ProxCargo:
                        snpFuncionario.MoveNext()
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hands the form to the SUControlador base, which links this controller to it.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
