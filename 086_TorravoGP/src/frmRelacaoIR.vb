' Prints a withholding income tax report for one competency month and calculation type, covering
' payroll, vacation and 13th-salary tax as chosen by three check boxes. sbbButtonBar_Imprime
' checks the filters and selects qualifying employees. ProcessaFuncionarios copies each employee's
' FichaFinanceira amounts into a work table that TabelaTempCria creates under a timer-based name,
' and the report then reads that table back in print order. While printing, snpControleQuebra
' walks the Lotacao hierarchy in step with the sorted rows. Analisar_Quebra_De_Nivel and
' Analisar_Quebra_De_Cargo roll per-level and per-cargo totals up through the shared locTabNiveis
' stack and print them. The combo events keep locTpCalculo and the sequence list in line with the
' chosen type and month, and the work table is dropped when printing ends.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports GPForms

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VBRUN

Imports Torravo.GP.modGPLIB
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

#End Region

Partial Public Class frmRelacaoIR
    Inherits frmBase

#Region " Variaves do Form "

    ''' <summary>
    ''' Selection criteria shared with frmSeleciona, filled by cmdSeleciona_Click and Form_Load.
    ''' Printing reads it for the organograma, levels, cargo ordering, page breaks and the employee
    ''' filter.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Cargo code of the group being printed. Analisar_Quebra_De_Cargo compares, prints and resets
    ''' it together with the count below.
    ''' </summary>
    Private locCdCargoAnterior As Int16
    ''' <summary>
    ''' Number of IR entries counted for the current cargo. An employee with both payroll and
    ''' 13th-salary tax adds 2, so this is not a head count.
    ''' </summary>
    Private locVlrTotalCargo As Double

    ''' <summary>
    ''' Raised by the break routines to ask the main print loop for a form feed before the next
    ''' employee; the loop clears it once the feed is issued.
    ''' </summary>
    Private locSaltarDePagina As Int16
    ''' <summary>
    ''' Set when a cargo total has just printed, so the next employee is preceded by the new cargo's
    ''' name; ImprimeNomeCargo clears it.
    ''' </summary>
    Private locQuebrouCargo As Int16

    ''' <summary>
    ''' Lotacao rows of the organograma down to locNivelCabecalho, in cdLotacao order. The current
    ''' row is the lotação whose totals are being accumulated, and its nrNivel indexes locTabNiveis.
    ''' </summary>
    Private snpControleQuebra As VBLibrary.DAORecordset
    ''' <summary>
    ''' Reused by carregaTpCalculo and TesteTpCalculo, each of which opens and closes it.
    ''' </summary>
    Private snpTipoCalculo As VBLibrary.DAORecordset

    ''' <summary>
    ''' Work-table rows in print order; they drive the main print loop.
    ''' </summary>
    Private SnpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Employees returned by the main select. sbbButtonBar_Imprime checks it for EOF, then
    ''' ProcessaFuncionarios rewinds and walks it.
    ''' </summary>
    Private snpFuncionario As VBLibrary.DAORecordset

    ''' <summary>
    ''' Stack of running totals with one slot per lotação level, from 0 (grand total) to
    ''' locNivelCabecalho. Valor holds, per IR kind, an entry count, the current-tax sum and the
    ''' previous-tax sum; reglidos counts the entries.
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in locTabNiveis.
    ''' </summary>
    Private locIndNivel As Int16
    ''' <summary>
    ''' Lotação code mask of the organograma, applied by supEditaMascara when a slot's printable
    ''' name is built.
    ''' </summary>
    Private LocMascara As String

    ''' <summary>
    ''' True when entries were counted since the last totals, so one blank separator line is printed
    ''' before the next totals block.
    ''' </summary>
    Private locImprimeTotal As Int16
    ''' <summary>
    ''' Asks the loop to reprint headings and lotação names before the next employee; set at start,
    ''' after a page skip and after every printed totals block.
    ''' </summary>
    Private locImprimeCabecalho As Int16

    ''' <summary>
    ''' Number of leading cdLotacao characters that identify a lotação at the header level. It is 0
    ''' when no levels are used, in which case full codes are stored and the matching loop is
    ''' skipped.
    ''' </summary>
    Private LocTamanhoMascara As Int16
    ''' <summary>
    ''' Deeper of the totalization and page-break levels chosen in the selection. It bounds the
    ''' lotações loaded, the size of locTabNiveis and how many lotação names are printed.
    ''' </summary>
    Private locNivelCabecalho As Int16

    Private locTotalLiquido As Decimal
    Private locTotaLLiquidoPagina As Decimal
    Private locTotaLLiquidoBanco As Decimal
    Private locTotalFunc As Int16
    Private locTotalFuncPagina As Int16
    Private locTotalFuncBanco As Int16

    Private locImprimeTotalPagina As Int16

    ''' <summary>
    ''' Work table name, "TMP" plus six digits from Timer6(). Form_Load builds it once, and create,
    ''' fill, read and drop all reuse it.
    ''' </summary>
    Private locNomeTabela As String
    ''' <summary>
    ''' Calculation type code used in every FichaFinanceira filter; 9 is the default when nothing is
    ''' selected or no description matches.
    ''' </summary>
    Private locTpCalculo As Int16
    ''' <summary>
    ''' 132-character buffer that supMontaLinha fills field by field before supImprimeLinha prints
    ''' it.
    ''' </summary>
    Private locLinha As String

    ''' <summary>
    ''' Verba codes read once in Form_Load through funVerbaPersonalizada. ProcessaFuncionarios uses
    ''' them to build the FichaFinanceira filter and to route each returned row into the matching
    ''' amount field.
    ''' </summary>
    Private locCdBaseIRRFFolhaAtu As Int16
    Private locCdBaseIRRFFeriasAtu As Int16
    Private locCdBaseIRRF13SAtu As Int16
    Private locCdBaseIRRFFolhaAnt As Int16
    Private locCdBaseIRRFFeriasAnt As Int16
    Private locCdBaseIRRF13SAnt As Int16
    Private locCdPensaoFolha As Int16
    Private locCdPensaoFerias As Int16
    Private locCdPensao13S As Int16

    Private locCdBaseDeducaoIRRFFolha As Int16
    Private locCdBaseDeducaoIRRFFerias As Int16
    Private locCdBaseDeducaoIRRF13S As Int16

    Private locCdIRRFFolhaAtu As Int16
    Private locCdIRRFFeriasAtu As Int16
    Private locCdIRRF13SAtu As Int16
    Private locCdIRRFFolhaAnt As Int16
    Private locCdIRRFFeriasAnt As Int16
    Private locCdIRRF13SAnt As Int16

    Private locCdDepIRRFFolha As Int16
    Private locCdDepIRRFFerias As Int16
    Private locCdDepIRRF13S As Int16

    ''' <summary>
    ''' Per-employee amounts taken from vlMensal of the matching verba. They are reset to zero for
    ''' each employee before that employee's FichaFinanceira rows are read, so nothing carries over.
    ''' </summary>
    Private locVlrBaseIRRFFolhaAtu As Decimal
    Private locVlrBaseIRRFFeriasAtu As Decimal
    Private locVlrBaseIRRF13SAtu As Decimal
    Private locVlrBaseIRRFFolhaAnt As Decimal
    Private locVlrBaseIRRFFeriasAnt As Decimal
    Private locVlrBaseIRRF13SAnt As Decimal

    Private locVlrPensaoFolha As Decimal
    Private locVlrPensaoFerias As Decimal
    Private locVlrPensao13S As Decimal

    Private locVlrBaseDeducaoIRRFFolha As Decimal
    Private locVlrBaseDeducaoIRRFFerias As Decimal
    Private locVlrBaseDeducaoIRRF13S As Decimal

    Private locVlrIRRFFolhaAtu As Decimal
    Private locVlrIRRFFeriasAtu As Decimal
    Private locVlrIRRF13SAtu As Decimal
    Private locVlrIRRFFolhaAnt As Decimal
    Private locVlrIRRFFeriasAnt As Decimal
    Private locVlrIRRF13SAnt As Decimal

    ''' <summary>
    ''' Dependant counts taken from vlComplemento of the dependant verba; blank complement text
    ''' counts as zero.
    ''' </summary>
    Private locNrDepIRRFFOLHA As Decimal
    Private locNrDepIRRFFERIAS As Decimal
    Private locNrDepIRRF13S As Decimal

    ''' <summary>
    ''' Dependant deduction amounts (vlMensal of the dependant verba). Each is written to the work
    ''' table only when its matching count is above zero.
    ''' </summary>
    Private locVlDedIRRFFOLHA As Decimal
    Private locVlDedIRRFFERIAS As Decimal
    Private locVlDedIRRF13S As Decimal

    ''' <summary>
    ''' Tax percentages taken from vlComplemento of the current IRRF verba, with blank text as zero.
    ''' </summary>
    Private locPcIRRFFOLHA As Decimal
    Private locPcIRRFFERIAS As Decimal
    Private locPcIRRF13S As Decimal

    Private locSql As String
    ''' <summary>
    ''' Competency as "01/mm/yyyy" text, set from glbDtRef in Form_Load and from the selection's
    ''' dtAte in cmdSeleciona_Click. It is reformatted as mm/dd/yyyy inside SQL date literals.
    ''' </summary>
    Private locDataReferencia As Object
    ''' <summary>
    ''' Validity flag set by mskdtRef_Change: -1 when the typed month forms a valid date, 0
    ''' otherwise.
    ''' </summary>
    Private locDt As Int16

#End Region

    ''' <summary>
    ''' Closes a cargo group when the cargo read differs from the stored one. No total prints when
    ''' nothing was counted, so the first call, with locCdCargoAnterior at 0, only records the
    ''' cargo. The final call with 0 forces the last cargo's total out.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Int16)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                supImprimeLinha("", "")
                locImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' Quantity is placed after 61 spaces and formatted to four characters with "@@@@".
                supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' A page skip is requested when the current lotação lies at or above the page-break
            ' level, or the selection asks for a new page per cargo. It is not requested when a
            ' page has just started, which avoids an empty page.
            If (snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            ' Updated only here, so callers compare against the previous cargo until this routine
            ' runs.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: Analisar_Quebra_De_Nivel
    'Data  : 30/07/1997
    'Objetivo : Totaliza os niveis, e chama a impressao atraves da rotina imprimir
    '           totais por nivel.
    '-----------------------------------------------------------------------------
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Int16)

        Dim locInd2 As Int16
        Dim LocInd1 As Int16

        ' Three cases compare the level just read with the stored level of the deepest open slot.
        ' If the read level is deeper, one slot is pushed and filled from the current
        ' snpControleQuebra row, and nothing prints. If it is the same level with a different
        ' lotação, the slot is added into its parent, printed and refilled. If it is shallower,
        ' every slot from locIndNivel up to the level read is rolled up and printed in turn. The
        ' same level with the same lotação does nothing.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra!cdLotacao.Value Then
                ' The parent slot receives this slot's record count and every Valor sum before the
                ' slot is printed, so each level's total includes all of its children.
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                For LocInd1 = LBound6(locTabNiveis(NivelLido).Valor, 1) To UBound6(locTabNiveis(NivelLido).Valor, 1)
                    locTabNiveis(locIndNivel - 1).Valor(LocInd1) = locTabNiveis(locIndNivel - 1).Valor(LocInd1) + locTabNiveis(locIndNivel).Valor(LocInd1)
                Next
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub
            End If
        Else
            ' Walks from the deepest open slot up to the level read. Example: with slots 0–3 open
            ' and level 1 read, slots 3, 2 and 1 are each added into their parent and printed.
            ' Slots 3 and 2 are then cleared, slot 1 is refilled from the current lotação row, and
            ' locIndNivel ends at 1.
            For locInd2 = locIndNivel To NivelLido Step -1
                ' Slot 0 has no parent, so a call with level 0 prints the grand total without
                ' rolling it further.
                If locInd2 > 0 Then
                    locTabNiveis(locInd2 - 1).reglidos = locTabNiveis(locInd2 - 1).reglidos + locTabNiveis(locInd2).reglidos
                    For LocInd1 = LBound6(locTabNiveis(NivelLido).Valor, 1) To UBound6(locTabNiveis(NivelLido).Valor, 1)
                        locTabNiveis(locInd2 - 1).Valor(LocInd1) = locTabNiveis(locInd2 - 1).Valor(LocInd1) + locTabNiveis(locInd2).Valor(LocInd1)
                    Next
                End If
                Imprimir_Totais_Por_Nivel(locInd2)
                If locInd2 > NivelLido Then
                    ' -1 clears the identity of slots below the level read, since no lotação is
                    ' open there yet.
                    Inicializar_Array_De_Niveis(locInd2, -1)
                Else
                    Inicializar_Array_De_Niveis(locInd2, 0)
                End If
            Next
            ' After a Step -1 For loop the counter sits one below the level read. This therefore
            ' sets locIndNivel back to the level read, or to 0 when level 0 was read and the
            ' counter ended at -1.
            locIndNivel = If(locInd2 >= 0, locInd2 + 1, 0)
        End If

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: Cabecalho
    'Data  : 30/07/1997
    'Objetivo : Rotina de impressão de cabeçalho.
    '-----------------------------------------------------------------------------
    Private Sub Cabecalho()

        ' Column heading block printed on each fresh page: rule, two heading lines, the dependant
        ' sub-heading, rule, blank line.
        supImprimeLinha(String6(132, "-"), "")
        locLinha = Space(132)

        supMontaLinha(locLinha, "Matr./Contr.", 12, "D", 1)
        supMontaLinha(locLinha, "Funcionário", 18, "E", 14)

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Data Comp.", 10, "E", 5)
        ' Heading fields use start plus width values that agree with the detail lines, so headings
        ' sit over their numbers. For example 18+15 = 19+14 = 33 for the previous gross base, and
        ' 34+15 = 35+14 for the current one.
        supMontaLinha(locLinha, "Base Bruta Ant.", 15, "D", 18)
        supMontaLinha(locLinha, "Base Bruta Atu.", 15, "D", 34)
        supMontaLinha(locLinha, "Dependente", 10, "D", 50)
        supMontaLinha(locLinha, "Pensão", 10, "D", 61)
        supMontaLinha(locLinha, "Dedução", 13, "D", 72)
        supMontaLinha(locLinha, "Base Líquida", 14, "D", 86)
        supMontaLinha(locLinha, "%IRRF", 6, "D", 101)

        supMontaLinha(locLinha, "IRRF Atu.", 12, "D", 108)
        supMontaLinha(locLinha, "IRRF Ant.", 12, "D", 121)

        supImprimeLinha(locLinha, "")

        ' The last heading line places "Quant./" and "Valor" under "Dependente". This matches the
        ' detail lines, which print the dependant count at column 50 and its deduction amount at
        ' column 53.
        supMontaLinha(locLinha, "Quant./", 7, "D", 49)
        supMontaLinha(locLinha, "Valor", 5, "D", 56)

        supImprimeLinha(locLinha, "")

        supImprimeLinha(String6(132, "-"), "")
        supImprimeLinha("", "")

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: CarregasqCalculo
    'Data  : 30/07/1997
    'Objetivo : Carga no combo SqCalculo
    '-----------------------------------------------------------------------------
    Private Sub CarregasqCalculo()
        Dim snpSqCalculo As VBLibrary.DAORecordset
        Dim loclimiteSq As Int16
        Dim Ind1Sq As Int16

        ' Resolves locTpCalculo first: 9 when no type is selected, otherwise TesteTpCalculo looks
        ' the code up by description.
        If cboTipoCalculo.ListIndex = -1 Then
            locTpCalculo = 9
        Else
            TesteTpCalculo()
        End If

        ' Size of the sequence list: 1 by default, the highest SqHabilitacao stored for the
        ' competency when the type is 8, and a fixed 2 when the type is 3. For example, type 8
        ' with a stored maximum of 3 fills 1, 2 and 3.
        loclimiteSq = 1
        If locTpCalculo = 8 Then
            glbSQL = "SELECT MAX (SqHabilitacao) as MaiorSq"
            glbSQL = glbSQL & " FROM HabilitacaoCalculo "
            glbSQL = glbSQL & " WHERE DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND TpCalculo = " & locTpCalculo
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpDesconectado, _
                                      glbPlataforma, _
                                      snpSqCalculo) Then Exit Sub
            ' A null maximum (no habilitação rows for the month) keeps the single entry 1.
            If Not IsNull(snpSqCalculo!maiorsq.Value) Then
                loclimiteSq = snpSqCalculo!maiorsq.Value
            End If
            snpSqCalculo.Close()
        ElseIf locTpCalculo = 3 Then
            loclimiteSq = 2
        End If
        cboSqCalculo.Clear()
        cboSqCalculo.ListIndex = -1
        ' Items are added as 1..limit and the first is left selected, so a sequence is chosen
        ' whenever the list is loaded.
        For Ind1Sq = 1 To loclimiteSq
            cboSqCalculo.AddItem(Ind1Sq, -1)
            cboSqCalculo.ListIndex = Ind1Sq - 1
        Next
        cboSqCalculo.ListIndex = 0
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: carregaTpCalculo
    'Data  : 30/07/1997
    'Objetivo : Carga no combo do Tpcalculo.
    '-----------------------------------------------------------------------------
    Private Sub carregaTpCalculo()

        ' Type 9 is added first so that index 0, selected below and in Form_Load, corresponds to
        ' type 9 when that row exists. The remaining types follow in descending code order.
        cboTipoCalculo.Clear()

        glbSQL = "SELECT * FROM TipoCalculo WHERE cdtipoCalculo = 9"
        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  snpTipoCalculo) Then Exit Sub

        ' The EOF check avoids adding an entry when type 9 is missing.
        If Not snpTipoCalculo.EOF Then cboTipoCalculo.AddItem(snpTipoCalculo!dsTipoCalculo.Value, -1)
        snpTipoCalculo.Close()

        glbSQL = "SELECT * FROM TipoCalculo WHERE cdtipoCalculo <> 9 ORDER BY cdtipoCalculo DESC"
        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  snpTipoCalculo) Then Exit Sub

        Do While Not snpTipoCalculo.EOF
            cboTipoCalculo.AddItem(snpTipoCalculo!dsTipoCalculo.Value, -1)
            snpTipoCalculo.MoveNext()
        Loop
        snpTipoCalculo.Close()

        cboTipoCalculo.ListIndex = 0

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: cboSqCalculo_LostFocus
    'Data  : 30/07/1997
    'Objetivo : Validacao do campo sequencia de calculo
    '-----------------------------------------------------------------------------
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Try
            ' Leaving toward cboTipoCalculo skips validation, so the user can go back and change
            ' the type before a sequence is valid.
            If Me.ActiveControl6 Is cboTipoCalculo Then Exit Sub

            If Not supValidaCampo(cboSqCalculo) Then Exit Sub

            ' Val of empty or non-numeric text is 0, so such text is rejected along with an
            ' explicit 0.
            If Val(cboSqCalculo.Text) = 0 Then
                supSMsgBox("Sequência de habilitação inválida.", VB.MsgBoxStyle.Exclamation + VB.MsgBoxStyle.OkOnly)
                supVoltaCampo(cboSqCalculo)
            End If
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina:	cboTipoCalculo_LostFocus
    'Data: 31/07/1997
    'Objetivo: Rotina de tratamento de saida do campo tipo de calculo.
    '-----------------------------------------------------------------------------
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        Try
            ' Leaving toward the month field skips validation.
            If Me.ActiveControl6 Is mskdtRef Then Exit Sub

            If Not supValidaCampo(cboTipoCalculo) Then Exit Sub
            ' Reset so that typed text matching no list entry leaves type 0, which disables the
            ' sequence combo below.
            locTpCalculo = 0

            If cboTipoCalculo.Text = "" Then
                supSMsgBox("Informe o tipo de cálculo.", VB.MsgBoxStyle.Exclamation + VB.MsgBoxStyle.OkOnly)
                supVoltaCampo(cboTipoCalculo)
            Else
                If cboTipoCalculo.ListIndex <> -1 Then
                    If cboTipoCalculo.Text <> "" Then TesteTpCalculo()
                End If
                ' Only types 8, 9 and 10 use a sequence; ProcessaFuncionarios filters on
                ' sqHabilitacao for exactly these types.
                If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                    cboSqCalculo.Enabled = True
                    Label3.Enabled = True
                Else
                    cboSqCalculo.Clear()
                    cboSqCalculo.ListIndex = -1
                    cboSqCalculo.Enabled = False
                    Label3.Enabled = False
                End If
                ' Runs in both branches. It recomputes locTpCalculo (9 when nothing is selected)
                ' and refills the sequence list.
                CarregasqCalculo()
                Exit Sub
            End If
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub chkIr13_Leave() Handles chkIr13.Leave
        Try
            If Not supValidaCampo(chkIr13) Then Exit Sub
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: chkIrFerias_LostFocus
    'Data  : 30/07/1997
    'Objetivo : Validação dos campos deste form.
    '-----------------------------------------------------------------------------
    Private Sub chkIrFerias_Leave() Handles chkIrFerias.Leave
        Try
            If Not supValidaCampo(chkIrFerias) Then Exit Sub
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: chkIrFolha_LostFocus
    'Data  : 30/07/1997
    'Objetivo : Validação dos campos deste form.
    '-----------------------------------------------------------------------------
    Private Sub chkIrFolha_Leave() Handles chkIrFolha.Leave
        Try
            If Not supValidaCampo(chkIrFolha) Then Exit Sub
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' The button bar reports extra buttons by name; only "Seleciona" is handled, and it
            ' opens the employee selection.
            Select Case parEvento

                Case "Seleciona" : cmdSeleciona_Click()


            End Select

        Catch excecao As Exception
            ' Errors are shown as a translated critical message instead of going through
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(VB.Err, True), VB.MsgBoxStyle.Critical)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: sbbButtonBar_Imprime
    'Data  : 30/07/1997
    'Objetivo : Impressao do Relatorio.
    '-----------------------------------------------------------------------------

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim loc13Sal As Object

        ' Comparing "yyyy/mm" text orders months correctly because the year comes first. A month
        ' later than glbDtRef is rejected; within one year, "/11" sorts after "/03".
        If Format6(mskdtRef.FormattedText, "yyyy/mm", 0, 0) > Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            supSMsgBox("Data não pode ser maior que " & Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0) & " (" & Format6(mskdtRef.FormattedText, "mm/yyyy", 0, 0) & ").", VB.MsgBoxStyle.OkOnly + VB.MsgBoxStyle.Exclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
        End If

        ' A type must be selected from the list and have non-empty text.
        If cboTipoCalculo.ListIndex = -1 Then
            supSMsgBox("Informe o tipo de cálculo.", VB.MsgBoxStyle.OkOnly + VB.MsgBoxStyle.Exclamation)
            supVoltaCampo(cboTipoCalculo)
            Exit Sub
        Else
            If cboTipoCalculo.Text = "" Then
                supSMsgBox("Informe o tipo de cálculo.", VB.MsgBoxStyle.OkOnly + VB.MsgBoxStyle.Exclamation)
                supVoltaCampo(cboTipoCalculo)
                Exit Sub
            End If
        End If
        ' At least one IR kind is required. Both SQL builders end each verba clause with "or" and
        ' strip the last two characters, so with no kind checked the cut would eat into the clause
        ' itself.
        If chkIrFolha.Value = 0 And chkIrFerias.Value = 0 And chkIr13.Value = 0 Then
            supSMsgBox("Informe pelo menos uma Opção de IR.", VB.MsgBoxStyle.OkOnly + VB.MsgBoxStyle.Exclamation)
            supVoltaCampo(chkIrFolha)
            Exit Sub
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' The form is disabled for the run; the toggle at the end restores it.
        Me.Enabled = Not Me.Enabled

        ' Cria a tabela temporária
        If Not TabelaTempCria() Then Exit Sub

        ' Organograma 0 means none was chosen, so the main organograma is used.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' Header level is the deeper of the totalization and page-break levels, because both
        ' totals and page breaks need lotações down to that level.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelCabecalho = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0
        ' Mask length is the length of a lotação code built to the header level. If that code is 4
        ' characters long, employees are grouped and matched by the first 4 characters of their
        ' cdLotacao.
        If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))

        ' Name of the employee source table. It becomes a "Work" plus six digits table when the
        ' selection month differs from the reference month, or when cedência or função filters are
        ' on. The finished SQL is then rewritten to use it.
        loc13Sal = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            loc13Sal = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(loc13Sal, dadosSelecaoFuncionario, False, False, False)
        End If

        '-- Monta o select principal
        locSql = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato,"
        locSql &= " Pessoa.nmFuncionario, "
        locSql &= " Funcionario.CdCargo, Funcionario.CdLocal, Funcionario.CdVinculoEmpregaticio"

        ' Organograma codes above 100 take the alternative lotação path. Their cdLotacaoQuebra
        ' comes from TMPSELECAOMATRICULAQUEBRA, which GERATMPSELECAOMATRICULAQUEBRA fills and
        ' which is filtered by the current cdUsuario and nrUsuario.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql &= ", cdLotacaoQuebra "
        End If

        locSql &= " FROM Funcionario, Pessoa, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql &= " , TMPSELECAOMATRICULAQUEBRA "
        End If

        locSql &= " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        locSql &= " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            ' Unless dismissed employees are wanted, only employees with no rescission, or with a
            ' rescission after the cut-off, are kept. The cut-off is one month after dtAte minus
            ' one day, so dtAte on 01/03 gives 31/03.
            locSql = locSql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            GERATMPSELECAOMATRICULAQUEBRA(loc13Sal, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql &= " AND cdMatriculaTMP = Funcionario.cdMatricula"
            locSql &= " AND sqContratoTMP = Funcionario.sqContrato"
            locSql &= " AND cdUsuario =" & glbCdUsuario
            locSql &= " AND nrUsuario =" & glbNrUsuario
        End If

        locSql &= funSQLSelecao(loc13Sal, dadosSelecaoFuncionario)

        ' Lotação is joined either by the quebra code or by matching the employee's cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            locSql &= " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            locSql &= " AND   Lotacao.CdLocal = Funcionario.cdLocal "
        End If
        ' EXISTS keeps only employees whose FichaFinanceira rows, for this competency and type,
        ' carry a current IRRF verba of a checked kind. The amounts themselves are read later, per
        ' employee, in ProcessaFuncionarios.
        locSql = locSql + " AND EXISTS(SELECT cdMatricula FROM FichaFinanceira "
        locSql = locSql + " WHERE  (FichaFinanceira.cdMatricula = Funcionario.CdMatricula"
        locSql = locSql + " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato )"
        locSql = locSql & " AND   DtCompetencia = " & "#" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
        locSql = locSql & " AND   tpCalculo =" & locTpCalculo
        locSql = locSql + " AND ( "
        If chkIrFolha.Value = CheckBoxConstants.vbChecked Then
            locSql = locSql + "  cdVerba = " & locCdIRRFFolhaAtu & "or"
        End If
        If chkIrFerias.Value = CheckBoxConstants.vbChecked Then
            locSql = locSql + "  cdVerba = " & locCdIRRFFeriasAtu & "or"
        End If
        If chkIr13.Value = CheckBoxConstants.vbChecked Then
            locSql = locSql + "  cdVerba = " & locCdIRRF13SAtu & "or"
        End If
        ' Cuts the trailing "or" of the last verba clause and closes the verba list; the next line
        ' closes EXISTS.
        locSql = Mid(locSql, 1, Len6(locSql) - 2) & ")"
        locSql = locSql & ")"

        ' Monta o filtro do subselect
        locSql &= funSQLSelecao(loc13Sal, dadosSelecaoFuncionario)

        If loc13Sal <> "Funcionario" Then
            locSql = subTabWorkFuncionarioSubstituicao(loc13Sal, locSql)
        End If

        If Not supCreateRecordset(locSql, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  snpFuncionario) Then Exit Sub

        ' With no employees, the GoTo enters the cleanup chain at the label that closes
        ' snpFuncionario and drops the work tables.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", VB.MsgBoxStyle.OkOnly + VB.MsgBoxStyle.Exclamation)
            GoTo sbbButtonBar_LimpaTabTemp
        End If

        ' Holds every lotação of the organograma down to the header level, in code order. The
        ' report rows are sorted by lotação code too, so both can advance together.
        glbSQL = "SELECT * FROM Lotacao WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If locNivelCabecalho > 0 Then glbSQL &= " AND Lotacao.nrNivel <= " & locNivelCabecalho

        glbSQL = glbSQL & " ORDER BY Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  snpControleQuebra) Then Exit Sub

        If snpControleQuebra.EOF Then
            supSMsgBox("Não existem dados de lotação para impressão.", VB.MsgBoxStyle.Exclamation)
            GoTo sbbButtonBar_FechaControleQuebra
        End If

        ' The report title carries the company, the type code and description, the sequence and
        ' the month.
        If Not supInicializaRelatorio(122, _
                                      "<@" & glbNomeEmpresa & _
                                      "@><@  Tipo de Cálculo = " & locTpCalculo & "-" & cboTipoCalculo.Text & _
                                      "  Seq.=" & cboSqCalculo.Text & _
                                      "@><@" & Format6(mskdtRef.FormattedText, "mm/yyyy", 0, 0) & "@>", _
                                      Nothing) Then GoTo sbbButtonBar_FechaControleQuebra

        '-- Chamada a rotina de criação e inclusão dos funcionarios que serao
        '   impressos na tabela temporario
        ProcessaFuncionarios(True)

        '-- Monta o SELECT final a ser perocessado pelas rotinas de impressao
        '   que serao classificados.
        glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "

        ' Sort order puts cargo first when the selection groups cargo before lotação. Next come
        ' the lotação code and its header-level prefix, then cargo when lotação comes first, and
        ' finally name or matricula.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If

        If locNivelCabecalho > 0 Then glbSQL = glbSQL & locNomeTabela & ".cdLotacao, left(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "), "

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If

        ' "A" orders by name, with matricula and contract as tie-breakers; any other value orders
        ' by matricula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & locNomeTabela & ".nmFuncionario, " & locNomeTabela & ".cdMatricula," & locNomeTabela & ".sqContrato "
        Else
            glbSQL = glbSQL & locNomeTabela & ".cdMatricula," & locNomeTabela & ".sqContrato "
        End If

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabaseWork, _
                                  glbDataBaseWorkODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  SnpRelatorio) Then Exit Sub

        'INICIALIZA QUEBRA DE PÁGINA.
        If SnpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", VB.MsgBoxStyle.Exclamation)
            GoTo sbbButtonBar_FinalizaRelatorio
        End If

        locLinha = Space(132)
        If locNivelCabecalho > 0 Then
            ' One slot per level from 0 to the header level. With no levels two slots are still
            ' allocated, so the level-1 calls at the end have a slot.
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Slot 0 is the grand total; its nine Valor entries start at zero.
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = "Total Geral - "
        locTabNiveis(0).reglidos = 0

        locTabNiveis(0).Valor(1) = 0
        locTabNiveis(0).Valor(2) = 0
        locTabNiveis(0).Valor(3) = 0
        locTabNiveis(0).Valor(4) = 0
        locTabNiveis(0).Valor(5) = 0
        locTabNiveis(0).Valor(6) = 0
        locTabNiveis(0).Valor(7) = 0
        locTabNiveis(0).Valor(8) = 0
        locTabNiveis(0).Valor(9) = 0

        ' Reset on each run so the first cargo is recorded without printing a total.
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0

        locImprimeCabecalho = True

        ' The first call, using the first lotação's level, pushes its slot.
        Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
        End If

        Do While Not SnpRelatorio.EOF
            ' In cargo-then-lotação order, a new cargo restarts the lotação sequence: the control
            ' recordset is rewound and every open level is closed down to level 1. The comparison
            ' uses the previous cargo, because locCdCargoAnterior changes only inside
            ' Analisar_Quebra_De_Cargo.
            If locCdCargoAnterior <> SnpRelatorio!cdCargo.Value Then
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
            End If

            ' Advances the control recordset until its code prefix matches the row's, opening and
            ' closing levels for each lotação passed. With a 4-character prefix, a row under
            ' "0102" moves the control past the "0101" rows. The loop is skipped when no levels
            ' are used.
            Do Until VB.Left(snpControleQuebra!cdLotacao.Value, LocTamanhoMascara) = VB.Left(SnpRelatorio!cdLotacao.Value, LocTamanhoMascara) Or locNivelCabecalho = 0

                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra!nrNivel.Value)
            Loop
            ' Analisando quebra de cargo
            If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
                Analisar_Quebra_De_Cargo(SnpRelatorio!cdCargo.Value)
            End If

            ' Stops the loop when the user cancelled; the closing totals below still print.
            If glbRelatorioCancelado Then Exit Do

            If glbSaltouPagina Or locImprimeCabecalho Then
                ' When the header is pending, a new page starts early if fewer lines remain than
                ' the lotação names plus three. For example, header level 2 needs 5 lines, so 4
                ' remaining lines force a form feed.
                If locImprimeCabecalho And glbLinhasRestantes < locNivelCabecalho + 3 Then
                    supImprimeLinha(Chr6(12S), "")
                End If
                ' Column headings print only on a fresh page; otherwise a blank line separates the
                ' groups.
                If glbSaltouPagina Then
                    Cabecalho()
                Else
                    supImprimeLinha("", "")
                End If
            End If

            If locNivelCabecalho > 0 Then
                If locSaltarDePagina Then
                    ' Issues the form feed a break routine asked for. Marking the page as started
                    ' and the header as pending makes the names print just below.
                    supImprimeLinha(Chr6(12S), "")
                    glbSaltouPagina = True
                    locSaltarDePagina = False
                    locImprimeCabecalho = True
                End If
            End If

            ' After a new page or a totals block the context is reprinted. That means the lotação
            ' names, preceded by the cargo name when cargo comes before lotação.
            If glbSaltouPagina Or locImprimeCabecalho Then
                locImprimeCabecalho = False
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(SnpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", SnpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If

            Else
                ' Within a page, the new cargo's name is printed once after a cargo total.
                If locQuebrouCargo Then ImprimeNomeCargo(SnpRelatorio!cdCargo.Value, BuscaDescricao("Cargo", SnpRelatorio!cdCargo.Value, "cdCargo", "dsCargo", ""))
            End If

            ' Analítico
            If dadosSelecaoFuncionario.inAnalitico Then

                ' The matricula is split by the format: 1234567 with contract 1 prints as
                ' "123456-7/1".
                supMontaLinha(locLinha, Format6(SnpRelatorio!cdMatricula.Value, "@@@@@@-@", 0, 0) & "/" & SnpRelatorio!sqContrato.Value, 11, "D", 1)
                supMontaLinha(locLinha, SnpRelatorio!nmFuncionario.Value, 30, "E", 14)
                supImprimeLinha(locLinha, "")

                ' Formatting to "0.00" before comparing with 0 treats amounts under half a cent as
                ' zero. Such a kind is then neither printed nor counted, and the same test guards
                ' the totals below.
                If Format6(SnpRelatorio!vlIRRFFolhaAtu.Value, "0.00", 0, 0) > 0 Then

                    supMontaLinha(locLinha, "FOLHA", 6, "D", 1)
                    supMontaLinha(locLinha, Format6(SnpRelatorio!DtCompetencia.Value, "MM/YYYY", 0, 0), 10, "E", 8)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFolhaAnt.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 19)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFolhaAtu.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 35)

                    supMontaLinha(locLinha, CShort(Format6(SnpRelatorio!DepIRRFFOLHA.Value, "#0", 0, 0)), 2, "D", 50)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!DedIRRFFOLHA.Value, 2), "#,##0.00", 0, 0), 7, "D", 53)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlPensaoFolha.Value, 2), "###,##0.00", 0, 0), 10, "D", 61)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseDeducaoIRRFFolha.Value, 2), "##,###,##0.00", 0, 0), 13, "D", 72)
                    ' Net base = current base − dependant deduction − pension − other deduction.
                    ' Example: 5,000.00 − 189.59 − 500.00 − 300.00 = 4,010.41.
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFolhaAtu.Value - SnpRelatorio!DedIRRFFOLHA.Value - SnpRelatorio!vlPensaoFolha.Value - SnpRelatorio!vlBaseDeducaoIRRFFolha.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 86)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!PcIRRFFolha.Value, 2), "##0.00", 0, 0), 6, "D", 101)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRFFolhaAtu.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 108)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRFFolhaAnt.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 121)

                    supImprimeLinha(locLinha, "")
                    ' The buffer is blanked after each detail line so the next kind starts from
                    ' empty columns.
                    locLinha = Space(132)

                End If

                ' Same layout as the payroll line, filled with the vacation fields.
                If Format6(SnpRelatorio!vlIRRFFeriasAtu.Value, "0.00", 0, 0) > 0 Then

                    supMontaLinha(locLinha, "FÉRIAS", 6, "D", 1)
                    supMontaLinha(locLinha, Format6(SnpRelatorio!DtCompetencia.Value, "MM/YYYY", 0, 0), 10, "E", 8)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFeriasAnt.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 19)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFeriasAtu.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 35)

                    supMontaLinha(locLinha, CShort(Format6(SnpRelatorio!DepIRRFFERIAS.Value, "#0", 0, 0)), 2, "D", 50)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!DedIRRFFERIAS.Value, 2), "#,##0.00", 0, 0), 7, "D", 53)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlPensaoFerias.Value, 2), "###,##0.00", 0, 0), 10, "D", 61)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseDeducaoIRRFFerias.Value, 2), "##,###,##0.00", 0, 0), 13, "D", 72)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRFFeriasAtu.Value - SnpRelatorio!DedIRRFFERIAS.Value - SnpRelatorio!vlPensaoFerias.Value - SnpRelatorio!vlBaseDeducaoIRRFFerias.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 86)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!PcIRRFFERIAS.Value, 2), "##0.00", 0, 0), 6, "D", 101)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRFFeriasAtu.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 108)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRFFeriasAnt.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 121)

                    supImprimeLinha(locLinha, "")
                    locLinha = Space(132)

                End If

                ' Same layout, filled with the 13th-salary fields.
                If Format6(SnpRelatorio!vlIRRF13SAtu.Value, "0.00", 0, 0) > 0 Then

                    supMontaLinha(locLinha, "13º S.", 6, "D", 1)
                    supMontaLinha(locLinha, Format6(SnpRelatorio!DtCompetencia.Value, "MM/YYYY", 0, 0), 10, "E", 8)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRF13SAnt.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 19)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRF13SAtu.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 35)

                    supMontaLinha(locLinha, CShort(Format6(SnpRelatorio!DepIRRF13S.Value, "#0", 0, 0)), 2, "D", 50)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!DedIRRF13S.Value, 2), "#,##0.00", 0, 0), 7, "D", 53)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlPensao13S.Value, 2), "###,##0.00", 0, 0), 10, "D", 61)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseDeducaoIRRF13S.Value, 2), "##,###,##0.00", 0, 0), 13, "D", 72)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlBaseIRRF13SAtu.Value - SnpRelatorio!DedIRRF13S.Value - SnpRelatorio!vlPensao13S.Value - SnpRelatorio!vlBaseDeducaoIRRF13S.Value, 2), "###,###,##0.00", 0, 0), 14, "D", 86)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!PcIRRF13S.Value, 2), "##0.00", 0, 0), 6, "D", 101)

                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRF13SAtu.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 108)
                    supMontaLinha(locLinha, Format6(funFormataValor(SnpRelatorio!vlIRRF13SAnt.Value, 2), "#,###,##0.00", 0, 0), 12, "D", 121)

                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    locLinha = Space(132)
                End If
            End If

            ' Totals go to the slot of the current lotação's level. Payroll uses Valor 1 (count),
            ' 2 (current tax) and 7 (previous tax); vacation uses 3, 4 and 8; 13th salary uses 5,
            ' 6 and 9. reglidos and the cargo count rise once per kind, so one employee with all
            ' three kinds adds 3.
            If Format6(SnpRelatorio!vlIRRFFolhaAtu.Value, "0.00", 0, 0) > 0 Then
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(1) += 1
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(2) += SnpRelatorio!vlIRRFFolhaAtu.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(7) += SnpRelatorio!vlIRRFFolhaAnt.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos += 1

                locVlrTotalCargo += 1
                ' Marks that a blank line must precede the next totals block.
                locImprimeTotal = True
            End If
            If Format6(SnpRelatorio!vlIRRFFeriasAtu.Value, "0.00", 0, 0) > 0 Then
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(3) += 1
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(4) += SnpRelatorio!vlIRRFFeriasAtu.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(8) += SnpRelatorio!vlIRRFFeriasAnt.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos += 1

                locVlrTotalCargo += 1
                locImprimeTotal = True
            End If
            If Format6(SnpRelatorio!vlIRRF13SAtu.Value, "0.00", 0, 0) > 0 Then
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(5) += 1
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(6) += SnpRelatorio!vlIRRF13SAtu.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).Valor(9) += SnpRelatorio!vlIRRF13SAnt.Value
                locTabNiveis(snpControleQuebra!nrNivel.Value).reglidos += 1

                locVlrTotalCargo += 1
                locImprimeTotal = True
            End If

            SnpRelatorio.MoveNext()
        Loop

        ' Closes everything after the last row. First the levels down to 1, then the last cargo, a
        ' blank line, and finally level 0 for the grand total. Passing 0 for the cargo differs
        ' from any non-zero stored cargo, so the last cargo's total prints when something was
        ' counted.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            supImprimeLinha("", "")
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(1)
            supImprimeLinha("", "")
            Analisar_Quebra_De_Nivel(0)
        End If

' Cleanup chain. The labels run in sequence, so each earlier GoTo target also performs every later
' step.
sbbButtonBar_FinalizaRelatorio:

        supFinalizaRelatorio(Nothing)

        ' Errors are ignored from here on, so closing a recordset that an early jump never opened
        ' does not stop the cleanup.
        On Error Resume Next
        SnpRelatorio.Close()

sbbButtonBar_FechaControleQuebra:

        snpControleQuebra.Close()

sbbButtonBar_LimpaTabTemp:

        snpFuncionario.Close()

        ' The work employee table exists only when loc13Sal was replaced at the start.
        If loc13Sal <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(loc13Sal)
        End If

        On Error GoTo 0
        ' Drops the TMP work table built by TabelaTempCria.
        TabelaTempDestroi()

        Screen6.MousePointer = MousePointerConstants.vbDefault

        ' Toggles back the disabled state set at the start.
        Me.Enabled = Not Me.Enabled

        ' Limpa o form
        supLimpaForm(Me)

        Me.SetFocus()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clears the IR check boxes and reloads both combos before returning focus to the type
            ' field.
            InicializaObjetos()
            supVoltaCampo(cboTipoCalculo)
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: cmdSeleciona_Click
    'Data  : 30/07/1997
    'Objetivo : Chamada do formulário de seleção de funcionários
    '-----------------------------------------------------------------------------
    Private Sub cmdSeleciona_Click()

        Try
            ' Sets which options frmSeleciona shows: the dismissed-employee and date-range options
            ' are hidden, while cedência, função and the other screens are shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            frmSeleciona.Show(dadosSelecaoFuncionario)

            ' After the dialog, the chosen dtAte becomes the report month. The mask receives
            ' mmyyyy and locDataReferencia the first day of that month.
            mskdtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            locDataReferencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: Form_Load
    'Data  : 30/07/1997
    'Objetivo : Inicialização das variaves e tratamento de campos.
    '-----------------------------------------------------------------------------
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)

            ' Constrói o nome da tabela temporária
            locNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)

            ' Loads the combos before locTpCalculo is fixed at 9 below.
            InicializaObjetos()

            ' Each verba code is read once; Val turns a non-numeric result into 0.
            locCdBaseIRRFFolhaAtu = Val(funVerbaPersonalizada("P", 120, "V"))
            locCdBaseIRRFFeriasAtu = Val(funVerbaPersonalizada("P", 121, "V"))
            locCdBaseIRRF13SAtu = Val(funVerbaPersonalizada("P", 122, "V"))
            locCdBaseIRRFFolhaAnt = Val(funVerbaPersonalizada("P", 187, "V"))
            locCdBaseIRRFFeriasAnt = Val(funVerbaPersonalizada("P", 192, "V"))
            locCdBaseIRRF13SAnt = Val(funVerbaPersonalizada("P", 193, "V"))
            locCdPensaoFolha = Val(funVerbaPersonalizada("P", 272, "V"))
            locCdPensaoFerias = Val(funVerbaPersonalizada("P", 273, "V"))
            locCdPensao13S = Val(funVerbaPersonalizada("P", 274, "V"))
            locCdBaseDeducaoIRRFFolha = Val(funVerbaPersonalizada("P", 150, "V"))
            locCdBaseDeducaoIRRFFerias = Val(funVerbaPersonalizada("P", 149, "V"))
            locCdBaseDeducaoIRRF13S = Val(funVerbaPersonalizada("P", 154, "V"))
            locCdIRRFFolhaAtu = Val(funVerbaPersonalizada("P", 114, "V"))
            locCdIRRFFeriasAtu = Val(funVerbaPersonalizada("P", 115, "V"))
            locCdIRRF13SAtu = Val(funVerbaPersonalizada("P", 116, "V"))
            locCdIRRFFolhaAnt = Val(funVerbaPersonalizada("P", 188, "V"))
            locCdIRRFFeriasAnt = Val(funVerbaPersonalizada("P", 165, "V"))
            locCdIRRF13SAnt = Val(funVerbaPersonalizada("P", 184, "V"))
            locCdDepIRRFFolha = Val(funVerbaPersonalizada("P", 158, "V"))
            locCdDepIRRFFerias = Val(funVerbaPersonalizada("P", 197, "V"))
            locCdDepIRRF13S = Val(funVerbaPersonalizada("P", 299, "V"))

            ' Selects the first entry (type 9 as loaded by carregaTpCalculo) and keeps
            ' locTpCalculo in agreement with it.
            cboTipoCalculo.ListIndex = 0
            locTpCalculo = 9

            ' The default report month is glbDtRef.
            dadosSelecaoFuncionario.dtAte = glbDtRef
            mskdtRef.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
            locDataReferencia = "01/" & Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' Flag in the shared selection structure, set while this form is open and cleared in
            ' Form_Unload.
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: Form_Unload
    'Data  : 30/07/1997
    'Objetivo : Reinicialização das variaveis e campos.
    '-----------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' Clears the flag raised in Form_Load before the form goes away.
            dadosSelecaoFuncionario.inOrganogramaQuebra = False
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Int16, _
                                 ByVal parDsCargo As String)

        ' glbSQL is reused here only as a text buffer for the cargo code and description.
        glbSQL = parcdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")
        supImprimeLinha("", "")

        ' Cleared so the name is not printed again until the next cargo total.
        locQuebrouCargo = False

    End Sub

    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Int16)

        Dim inInd1 As Int16

        ' Level 0 means no lotação levels, so nothing is printed.
        If parNivel <> 0 Then
            For inInd1 = 1 To parNivel
                ' Each name is indented by its level, so level 2 gets two spaces. A cleared slot
                ' has level 0 and an empty name, and prints as an empty line.
                glbSQL = String6(locTabNiveis(inInd1).Nivel, " ") & locTabNiveis(inInd1).nome
                supImprimeLinha(glbSQL, "<N>")
            Next
            supImprimeLinha("", "")
        End If

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: Imprimir_Totais_Por_Nivel
    'Data : 29/07/1997
    'Objetivo : essa rotina tem como função imprimir os totalizadores.
    '-----------------------------------------------------------------------------
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Int16)

        ' Levels deeper than the totalization level are rolled up but never printed; slots with
        ' nothing read are skipped entirely.
        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then Exit Sub

        If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        ' Printing a total at or above the page-break level asks the main loop for a new page,
        ' unless one was just started.
        If snpControleQuebra!nrNivel.Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        ' A single blank line separates the detail lines from the first totals block after them.
        If locImprimeTotal Then
            supImprimeLinha("", "")
            locImprimeTotal = False
        End If

        '-- Acumulado Folha
        If locTabNiveis(Nivel).Valor(1) > 0 Then

            ' Only kinds with a non-zero count print. The label is padded with dots and cut to 60
            ' characters. The count follows in parentheses at column 94, then current and previous
            ' tax under the IRRF columns.
            locLinha = Space(132)

            If Nivel > 0 Then
                supMontaLinha(locLinha, VB.Left("     Total FOLHA " & locTabNiveis(Nivel).nome & String6(60, "."), 60), 60, "E", 35)
            Else
                ' Level 0 uses its own grand-total label instead of the slot name.
                supMontaLinha(locLinha, VB.Left("           Total Geral - FOLHA " & String6(60, "."), 60), 60, "E", 35)
            End If

            supMontaLinha(locLinha, "(" & Format6(locTabNiveis(Nivel).Valor(1), "##,##0", 0, 0) & ")", 8, "D", 94)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(2), 2), "#,###,##0.00", 0, 0), 12, "D", 108)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(7), 2), "#,###,##0.00", 0, 0), 12, "D", 121)
            supImprimeLinha(locLinha, "")
        End If

        '-- Acumulado Ferias
        If locTabNiveis(Nivel).Valor(3) > 0 Then

            locLinha = Space(132)

            If Nivel > 0 Then
                supMontaLinha(locLinha, VB.Left("    Total FÉRIAS " & locTabNiveis(Nivel).nome & String6(60, "."), 60), 60, "E", 35)
            Else
                supMontaLinha(locLinha, VB.Left("           Total Geral - FÉRIAS " & String6(60, "."), 60), 60, "E", 35)
            End If

            supMontaLinha(locLinha, "(" & Format6(locTabNiveis(Nivel).Valor(3), "##,##0", 0, 0) & ")", 8, "D", 94)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(4), 2), "#,###,##0.00", 0, 0), 12, "D", 108)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(8), 2), "#,###,##0.00", 0, 0), 12, "D", 121)
            supImprimeLinha(locLinha, "")
        End If

        '-- Acumulado 13 Salário
        locLinha = Space(132)
        If locTabNiveis(Nivel).Valor(5) > 0 Then

            If Nivel > 0 Then
                supMontaLinha(locLinha, VB.Left("Total 13 SALÁRIO " & locTabNiveis(Nivel).nome & String6(60, "."), 60), 60, "E", 35)
            Else
                supMontaLinha(locLinha, VB.Left("           Total Geral - 13 SALÁRIO " & String6(60, "."), 60), 60, "E", 35)
            End If

            supMontaLinha(locLinha, "(" & Format6(locTabNiveis(Nivel).Valor(5), "##,##0", 0, 0) & ")", 8, "D", 94)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(6), 2), "#,###,##0.00", 0, 0), 12, "D", 108)
            supMontaLinha(locLinha, Format6(funFormataValor(locTabNiveis(Nivel).Valor(9), 2), "#,###,##0.00", 0, 0), 12, "D", 121)
            supImprimeLinha(locLinha, "")
        End If
        ' Forces the lotação names to be reprinted before the next employee.
        locImprimeCabecalho = True
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: InicializaObjetos
    'Data  : 30/07/1997
    'Objetivo : Inicializa os objetos deste Form
    '-----------------------------------------------------------------------------
    Private Sub InicializaObjetos()

        chkIr13.Value = False
        chkIrFerias.Value = False
        chkIrFolha.Value = False

        cboSqCalculo.Clear()
        cboSqCalculo.ListIndex = -1
        cboSqCalculo.Enabled = True
        Label3.Enabled = True
        carregaTpCalculo()
        CarregasqCalculo()

    End Sub

    Private Sub Inicializar_Array_De_Niveis( _
                                            ByVal Nivel As Int16, _
                                            ByVal ZeraNivel As Int16)

        Dim status As Int16

        ' A non-zero ZeraNivel clears the slot's identity. Zero fills it from the current
        ' snpControleQuebra row: Nivel becomes the slot index, and the name is the masked code,
        ' "-" and the lotação name. In both cases reglidos and every Valor entry are zeroed.
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra!cdLotacao.Value, LocMascara) & "-" & snpControleQuebra!nmLotacao.Value
        End If
        locTabNiveis(Nivel).reglidos = 0

        For status = LBound6(locTabNiveis(Nivel).Valor, 1) To UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(status) = 0
        Next

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina:	 mskdtRef_Change
    'Data:	 31/07/1997
    'Objetivo: Rotina de tratamento de saída na máskara de ano/mes
    '-----------------------------------------------------------------------------
    Private Sub mskdtRef_Change() Handles mskdtRef.Change
        Try
            ' Assumes the month is valid; either check below marks it invalid and stops.
            locDt = -1
            If mskdtRef.Mask = "MM/YYYY" And Not IsDate6("01/" & mskdtRef.FormattedText) Then
                locDt = 0
                Exit Sub
            End If

            If mskdtRef.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            If locDt = -1 Then
                ' A valid month invalidates the sequence list. It is reloaded from the current
                ' type text and the typed month through cboTpCalculoApurarCodigo and
                ' cboSqCalculoCarregarTabela.
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()
                cboSqCalculo.Refresh()
                ' With no type selected there is nothing to load.
                If cboTipoCalculo.ListIndex = -1 Then Exit Sub
                ' Verifica se tem mais de uma lote na competência
                cboTpCalculoApurarCodigo(cboTipoCalculo.Text, locTpCalculo)
                cboSqCalculoCarregarTabela(cboSqCalculo, _
                                           locTpCalculo, _
                                           mskdtRef.FormattedText)
                cboSqCalculo.Refresh()
            End If
        Catch excecao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: ProcessaFuncionarios
    'Data  : 02/01/1997
    'Objetivo: Essa rotina, aproveita dados da tabela dbworkxxx para
    '          gravar os dados na tabela temporária.
    '-----------------------------------------------------------------------------
    Private Sub ProcessaFuncionarios(ByVal parTodos As Int16)

        Dim SnpTotais As VBLibrary.DAORecordset
        Dim SnpFichaFinanceira As VBLibrary.DAORecordset

        Dim locCdMatricula As String
        Dim locSqContrato As Int16
        Dim locNmFuncionario As String
        Dim locCdCargo As Int16
        Dim locCdVinculo As Int16
        Dim locDtCompetencia As String


        locCdMatricula = ""
        locNmFuncionario = ""
        locDtCompetencia = ""

        '-- Eliminacao da tabela temporaria definida
        glbSQL = "DELETE * FROM " & locNomeTabela
        ' Empties the work table before filling it; the result is not checked.
        supCreateRecordset(glbSQL, _
                           128, _
                           glbDatabaseWork, _
                           glbDataBaseWorkODBC, _
                           TipoRecordset.snpNormal, _
                           glbPlataforma)

        ' Rewinds the employee recordset, which sbbButtonBar_Imprime already opened and tested for
        ' EOF.
        snpFuncionario.MoveFirst()

        glbItemSelect = BuscaDescricao("Empresa", "01", "cdEmpresa", "tpRegimeIR", "")

        '-- processamento da tabela principal  da forma painel
        Do While Not snpFuncionario.EOF

            ' Finds the lotação rows for the employee's cdLocal. Only the first row in code order
            ' supplies cdOrganograma and cdLotacao for the insert, and an employee with no row is
            ' skipped.
            glbSQL = "SELECT * FROM Lotacao " & _
                     "WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & _
                     " AND cdLocal = " & snpFuncionario!cdlocal.Value

            glbSQL &= " ORDER BY Lotacao.CdLotacao"

            ' If this query fails, the jump bypasses the final Close.
            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDataBaseEmpresa, _
                                      glbDatabaseEmpresaODBC, _
                                      TipoRecordset.snpDesconectado, _
                                      glbPlataforma, _
                                      SnpTotais) Then GoTo ProcessaFuncionarios_LimpaControle

            If Not SnpTotais.EOF Then

                '-- Recupera do cabecalho do Funcionario os campos chaves
                locCdMatricula = snpFuncionario!cdMatricula.Value
                locSqContrato = snpFuncionario!sqContrato.Value
                locNmFuncionario = snpFuncionario!nmFuncionario.Value

                locCdCargo = snpFuncionario!cdCargo.Value
                locCdVinculo = snpFuncionario!cdVinculoEmpregaticio.Value

                ' All amounts are zeroed for each employee, so the previous employee's values
                ' never leak into this insert.
                locVlrBaseIRRFFolhaAtu = 0
                locVlrBaseIRRFFeriasAtu = 0
                locVlrBaseIRRF13SAtu = 0
                locVlrBaseIRRFFolhaAnt = 0
                locVlrBaseIRRFFeriasAnt = 0
                locVlrBaseIRRF13SAnt = 0
                locVlrPensaoFolha = 0
                locVlrPensaoFerias = 0
                locVlrPensao13S = 0
                locVlrBaseDeducaoIRRFFolha = 0
                locVlrBaseDeducaoIRRFFerias = 0
                locVlrBaseDeducaoIRRF13S = 0
                locVlrIRRFFolhaAtu = 0
                locVlrIRRFFeriasAtu = 0
                locVlrIRRF13SAtu = 0
                locVlrIRRFFolhaAnt = 0
                locVlrIRRFFeriasAnt = 0
                locVlrIRRF13SAnt = 0
                locNrDepIRRFFOLHA = 0
                locNrDepIRRFFERIAS = 0
                locNrDepIRRF13S = 0
                locVlDedIRRFFOLHA = 0
                locVlDedIRRFFERIAS = 0
                locVlDedIRRF13S = 0
                locPcIRRFFOLHA = 0
                locPcIRRFFERIAS = 0
                locPcIRRF13S = 0
                locDtCompetencia = ""
                locSql = "SELECT * FROM FichaFinanceira "
                locSql = locSql & " WHERE  (FichaFinanceira.cdMatricula = " & snpFuncionario!cdMatricula.Value
                locSql = locSql & " AND   FichaFinanceira.sqContrato = " & snpFuncionario!sqContrato.Value & ")"
                locSql = locSql & " AND   DtCompetencia = " & "#" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
                locSql = locSql & " AND   tpCalculo =" & locTpCalculo
                ' The sequence filter applies only to types 8, 9 and 10, the same types that
                ' enable cboSqCalculo.
                If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                    locSql = locSql & " AND sqHabilitacao = " & cboSqCalculo.Text
                End If
                'Verbas
                locSql = locSql + " AND ( "
                If chkIrFolha.Value = CheckBoxConstants.vbChecked Then
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRFFolhaAtu & " or"
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRFFolhaAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdPensaoFolha & " or"
                    locSql = locSql + "  cdVerba = " & locCdBaseDeducaoIRRFFolha & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRFFolhaAtu & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRFFolhaAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdDepIRRFFolha & " or"
                End If
                If chkIrFerias.Value = CheckBoxConstants.vbChecked Then
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRFFeriasAtu & " or "
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRFFeriasAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdPensaoFerias & " or"
                    locSql = locSql + "  cdVerba = " & locCdBaseDeducaoIRRFFerias & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRFFeriasAtu & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRFFeriasAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdDepIRRFFerias & " or"
                End If
                If chkIr13.Value = CheckBoxConstants.vbChecked Then
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRF13SAtu & " or"
                    locSql = locSql + "  cdVerba = " & locCdBaseIRRF13SAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdPensao13S & " or"
                    locSql = locSql + "  cdVerba = " & locCdBaseDeducaoIRRF13S & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRF13SAtu & " or"
                    locSql = locSql + "  cdVerba = " & locCdIRRF13SAnt & " or"
                    locSql = locSql + "  cdVerba = " & locCdDepIRRF13S & " or"
                End If
                ' Drops the trailing "or" of the last clause and closes the verba list.
                locSql = Mid(locSql, 1, Len6(locSql) - 2) & ")"
                ' A failed query ends the employee loop; employees already inserted stay in the
                ' work table.
                If Not supCreateRecordset(locSql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          TipoRecordset.snpDesconectado, _
                                          glbPlataforma, _
                                          SnpFichaFinanceira) Then Exit Do
                Do While Not SnpFichaFinanceira.EOF

                    ' Competency is taken from the rows themselves; all of them share the filtered
                    ' competency.
                    locDtCompetencia = SnpFichaFinanceira!DtCompetencia.Value
                    ' Each row is tested against every verba code, and vlMensal goes into the
                    ' matching field. IRRF rows also supply the percentage and dependant rows the
                    ' count, both from vlComplemento.
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRFFolhaAtu Then
                        locVlrBaseIRRFFolhaAtu = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRFFeriasAtu Then
                        locVlrBaseIRRFFeriasAtu = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRF13SAtu Then
                        locVlrBaseIRRF13SAtu = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRFFolhaAnt Then
                        locVlrBaseIRRFFolhaAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRFFeriasAnt Then
                        locVlrBaseIRRFFeriasAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseIRRF13SAnt Then
                        locVlrBaseIRRF13SAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseDeducaoIRRFFolha Then
                        locVlrBaseDeducaoIRRFFolha = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseDeducaoIRRFFerias Then
                        locVlrBaseDeducaoIRRFFerias = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdBaseDeducaoIRRF13S Then
                        locVlrBaseDeducaoIRRF13S = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRFFolhaAtu Then
                        locVlrIRRFFolhaAtu = SnpFichaFinanceira!vlMensal.Value
                        locPcIRRFFOLHA = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRFFeriasAtu Then
                        locVlrIRRFFeriasAtu = SnpFichaFinanceira!vlMensal.Value
                        locPcIRRFFERIAS = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRF13SAtu Then
                        locVlrIRRF13SAtu = SnpFichaFinanceira!vlMensal.Value
                        locPcIRRF13S = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRFFolhaAnt Then
                        locVlrIRRFFolhaAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRFFeriasAnt Then
                        locVlrIRRFFeriasAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdIRRF13SAnt Then
                        locVlrIRRF13SAnt = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdDepIRRFFolha Then
                        locNrDepIRRFFOLHA = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                        locVlDedIRRFFOLHA = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdDepIRRFFerias Then
                        locNrDepIRRFFERIAS = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                        locVlDedIRRFFERIAS = SnpFichaFinanceira!vlMensal.Value
                    End If
                    If SnpFichaFinanceira!cdVerba.Value = locCdDepIRRF13S Then
                        locNrDepIRRF13S = If(Trim(SnpFichaFinanceira!vlComplemento.Value) <> "", SnpFichaFinanceira!vlComplemento.Value, 0)
                        locVlDedIRRF13S = SnpFichaFinanceira!vlMensal.Value
                    End If
                    SnpFichaFinanceira.MoveNext()
                Loop
                SnpFichaFinanceira.Close()
                ' Only employees with some current tax above zero are written to the work table.
                If locVlrIRRFFolhaAtu > 0 Or locVlrIRRFFeriasAtu > 0 Or locVlrIRRF13SAtu > 0 Then
                    '-- monta o MAIN insert
                    glbSQL = "INSERT INTO " & locNomeTabela & " ("

                    ' This column list must stay in step with the CREATE TABLE statements in
                    ' TabelaTempCria and with the fields read while printing.
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "nmFuncionario, "
                    glbSQL = glbSQL & "cdCargo, "
                    glbSQL = glbSQL & "cdOrganograma, "
                    glbSQL = glbSQL & "cdLotacao, "
                    glbSQL = glbSQL & "dtCompetencia, "
                    glbSQL = glbSQL & "vlBaseIRRFFolhaAtu, "
                    glbSQL = glbSQL & "vlBaseIRRFFeriasAtu, "
                    glbSQL = glbSQL & "vlBaseIRRF13SAtu, "
                    glbSQL = glbSQL & "vlBaseIRRFFolhaAnt, "
                    glbSQL = glbSQL & "vlBaseIRRFFeriasAnt, "
                    glbSQL = glbSQL & "vlBaseIRRF13SAnt, "
                    glbSQL = glbSQL & "vlPensaoFolha, "
                    glbSQL = glbSQL & "vlPensaoFerias, "
                    glbSQL = glbSQL & "vlPensao13S, "
                    glbSQL = glbSQL & "vlBaseDeducaoIRRFFolha, "
                    glbSQL = glbSQL & "vlBaseDeducaoIRRFFerias, "
                    glbSQL = glbSQL & "vlBaseDeducaoIRRF13S, "
                    glbSQL = glbSQL & "vlIRRFFolhaAtu, "
                    glbSQL = glbSQL & "vlIRRFFeriasAtu, "
                    glbSQL = glbSQL & "vlIRRF13SAtu, "
                    glbSQL = glbSQL & "vlIRRFFolhaAnt, "
                    glbSQL = glbSQL & "vlIRRFFeriasAnt, "
                    glbSQL = glbSQL & "vlIRRF13SAnt, "
                    glbSQL = glbSQL & "DepIRRFFOLHA, "
                    glbSQL = glbSQL & "DepIRRFFERIAS, "
                    glbSQL = glbSQL & "DepIRRF13S, "
                    glbSQL = glbSQL & "DedIRRFFOLHA, "
                    glbSQL = glbSQL & "DedIRRFFERIAS, "
                    glbSQL = glbSQL & "DedIRRF13S, "
                    glbSQL = glbSQL & "pcIRRFFOLHA, "
                    glbSQL = glbSQL & "pcIRRFFERIAS, "
                    glbSQL = glbSQL & "pcIRRF13S) "

                    glbSQL = glbSQL & "VALUES ("

                    glbSQL = glbSQL & locCdMatricula

                    glbSQL = glbSQL & ", " & locSqContrato
                    ' The name is wrapped in double quotes, with embedded quotes doubled by
                    ' supDuplicaAspas.
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locNmFuncionario) & Chr(34)
                    glbSQL = glbSQL & ", " & locCdCargo
                    glbSQL = glbSQL & ", " & SnpTotais!cdOrganograma.Value

                    ' With levels in use, the lotação is cut to the header-level prefix so the
                    ' sort and the prefix match group employees at that level.
                    If LocTamanhoMascara > 0 Then
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(VB.Left(SnpTotais!cdLotacao.Value, LocTamanhoMascara)) & Chr(34)
                    Else
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(SnpTotais!cdLotacao.Value) & Chr(34)
                    End If

                    ' The date literal is built as dd/mm/yyyy from the competency read.
                    glbSQL = glbSQL & ", #" & Format6(locDtCompetencia, "dd/mm/yyyy", 0, 0) & "#"
                    ' Each amount passes through supConverteNumeroFormatoAmericano before entering
                    ' the SQL literal.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRFFolhaAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRFFeriasAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRF13SAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRFFolhaAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRFFeriasAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseIRRF13SAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrPensaoFolha)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrPensaoFerias)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrPensao13S)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseDeducaoIRRFFolha)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseDeducaoIRRFFerias)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrBaseDeducaoIRRF13S)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRFFolhaAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRFFeriasAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRF13SAtu)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRFFolhaAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRFFeriasAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlrIRRF13SAnt)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locNrDepIRRFFOLHA)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locNrDepIRRFFERIAS)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locNrDepIRRF13S)
                    ' A dependant deduction is written only when a dependant count was found;
                    ' otherwise 0 is stored.
                    If locNrDepIRRFFOLHA > 0 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlDedIRRFFOLHA)
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    If locNrDepIRRFFERIAS > 0 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlDedIRRFFERIAS)
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    If locNrDepIRRF13S > 0 Then
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locVlDedIRRF13S)
                    Else
                        glbSQL = glbSQL & ", 0"
                    End If
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locPcIRRFFOLHA)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locPcIRRFFERIAS)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locPcIRRF13S)

                    glbSQL = glbSQL & ")"

                    ' A failed insert ends the employee loop.
                    If Not supCreateRecordset(glbSQL, _
                                              0, _
                                              glbDatabaseWork, _
                                              glbDataBaseWorkODBC, _
                                              4, _
                                              glbPlataforma) Then Exit Do


                End If
            End If

            snpFuncionario.MoveNext()

        Loop

        '-- Destroi os objetos criados
        SnpTotais.Close()

' Reached directly only when a Lotacao query fails.
ProcessaFuncionarios_LimpaControle:

    End Sub

    '-----------------------------------------------------------------------------
    'Rotina: TabelaTempCria
    'Data  : 09/09/1996
    'Objetivo : Cria, no banco DBWork(xxxxxx-9), uma tabela que receberá
    '           os cálculos e será utilizada como arquivo de trabalho
    '-----------------------------------------------------------------------------
    Private Function TabelaTempCria() As Int16

        ' Returns True unless the statement fails. A raised error or a failed creation both reach
        ' the handler, which returns False so sbbButtonBar_Imprime stops before printing.
        TabelaTempCria = True

        On Error GoTo TabelaTempCria_TrataErro

        ' Platform 2 gets bracketed [dbo] DDL with money and varchar columns. The other platform
        ' gets CURRENCY and DATETIME columns plus an extra cdLotacaoFunc column.
        If glbPlataforma = 2 Then

            glbSQL = "CREATE TABLE [dbo].[" & locNomeTabela & "] ("
            glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NULL ,"
            glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
            glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
            glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NOT NULL ,"
            glbSQL = glbSQL & "[cdCargo] [smallint] NULL ,"
            glbSQL = glbSQL & "[cdOrganograma] [smallint] NULL ,"
            glbSQL = glbSQL & "[nrNivel] [smallint] NULL ,"
            glbSQL = glbSQL & "[dtCompetencia] [varchar] (10) NOT NULL ,"

            glbSQL = glbSQL & "[vlBaseIRRFFolhaAtu] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseIRRFFeriasAtu] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseIRRF13SAtu] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseIRRFFolhaAnt] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseIRRFFeriasAnt] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseIRRF13SAnt] [money] NULL ,"
            glbSQL = glbSQL & "[vlPensaoFolha] [money] NULL ,"
            glbSQL = glbSQL & "[vlPensaoFerias] [money] NULL ,"
            glbSQL = glbSQL & "[vlPensao13S] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseDeducaoIRRFFolha] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseDeducaoIRRFFerias] [money] NULL ,"
            glbSQL = glbSQL & "[vlBaseDeducaoIRRF13S] [money] NULL ,"
            glbSQL = glbSQL & "[vlIRRFFolhaAtu] [money] NULL ,"
            glbSQL = glbSQL & "[vlIRRFFeriasAtu] [money] NULL ,"
            glbSQL = glbSQL & "[vlIRRF13SAtu] [money] NULL, "
            glbSQL = glbSQL & "[vlIRRFFolhaAnt] [money] NULL ,"
            glbSQL = glbSQL & "[vlIRRFFeriasAnt] [money] NULL ,"
            glbSQL = glbSQL & "[vlIRRF13SAnt] [money] NULL, "
            glbSQL = glbSQL & "[DepIRRFFOLHA] [money] NULL, "
            glbSQL = glbSQL & "[DepIRRFFERIAS] [money] NULL, "
            glbSQL = glbSQL & "[DepIRRF13S] [money] NULL, "
            glbSQL = glbSQL & "[DedIRRFFOLHA] [money] NULL, "
            glbSQL = glbSQL & "[DedIRRFFERIAS] [money] NULL, "
            glbSQL = glbSQL & "[DedIRRF13S] [money] NULL, "
            glbSQL = glbSQL & "[PcIRRFFOLHA] [money], "
            glbSQL = glbSQL & "[PcIRRFFERIAS] [money], "
            glbSQL = glbSQL & "[PcIRRF13S] [money] NULL )"

            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseWork, _
                                      glbDataBaseWorkODBC, _
                                      4, _
                                      glbPlataforma) Then GoTo TabelaTempCria_TrataErro

        Else

            glbSQL = "CREATE TABLE " & locNomeTabela & " ("
            glbSQL = glbSQL & "cdLotacao TEXT (50),"
            glbSQL = glbSQL & "cdLotacaoFunc TEXT (50),"
            glbSQL = glbSQL & "cdMatricula LONG,"
            glbSQL = glbSQL & "sqContrato INTEGER,"
            glbSQL = glbSQL & "nmFuncionario TEXT (50),"
            glbSQL = glbSQL & "cdCargo INTEGER,"
            glbSQL = glbSQL & "cdOrganograma INTEGER,"
            glbSQL = glbSQL & "nrNivel INTEGER,"
            glbSQL = glbSQL & "dtCompetencia DATETIME,"
            glbSQL = glbSQL & "vlBaseIRRFFolhaAtu CURRENCY,"
            glbSQL = glbSQL & "vlBaseIRRFFeriasAtu CURRENCY,"
            glbSQL = glbSQL & "vlBaseIRRF13SAtu CURRENCY,"
            glbSQL = glbSQL & "vlBaseIRRFFolhaAnt CURRENCY,"
            glbSQL = glbSQL & "vlBaseIRRFFeriasAnt CURRENCY,"
            glbSQL = glbSQL & "vlBaseIRRF13SAnt CURRENCY,"
            glbSQL = glbSQL & "vlPensaoFolha CURRENCY,"
            glbSQL = glbSQL & "vlPensaoFerias CURRENCY,"
            glbSQL = glbSQL & "vlPensao13S CURRENCY,"
            glbSQL = glbSQL & "vlBaseDeducaoIRRFFolha CURRENCY,"
            glbSQL = glbSQL & "vlBaseDeducaoIRRFFerias CURRENCY,"
            glbSQL = glbSQL & "vlBaseDeducaoIRRF13S CURRENCY,"
            glbSQL = glbSQL & "vlIRRFFolhaAtu CURRENCY,"
            glbSQL = glbSQL & "vlIRRFFeriasAtu CURRENCY,"
            glbSQL = glbSQL & "vlIRRF13SAtu CURRENCY, "
            glbSQL = glbSQL & "vlIRRFFolhaAnt CURRENCY,"
            glbSQL = glbSQL & "vlIRRFFeriasAnt CURRENCY,"
            glbSQL = glbSQL & "vlIRRF13SAnt CURRENCY, "
            glbSQL = glbSQL & "DepIRRFFOLHA CURRENCY, "
            glbSQL = glbSQL & "DepIRRFFERIAS CURRENCY, "
            glbSQL = glbSQL & "DepIRRF13S CURRENCY, "
            glbSQL = glbSQL & "DedIRRFFOLHA CURRENCY, "
            glbSQL = glbSQL & "DedIRRFFERIAS CURRENCY, "
            glbSQL = glbSQL & "DedIRRF13S CURRENCY, "
            glbSQL = glbSQL & "PcIRRFFOLHA CURRENCY, "
            glbSQL = glbSQL & "PcIRRFFERIAS CURRENCY, "
            glbSQL = glbSQL & "PcIRRF13S CURRENCY)"

            If Not supCreateRecordset(glbSQL, _
                                      0, _
                                      glbDatabaseWork, _
                                      glbDataBaseWorkODBC, _
                                      4, _
                                      glbPlataforma) Then GoTo TabelaTempCria_TrataErro

        End If

        Exit Function

TabelaTempCria_TrataErro:

        TabelaTempCria = False
        Exit Function

    End Function

    '-----------------------------------------------------------------------------
    'Rotina: TabelaTempDestroi
    'Data  : 09/09/1996
    'Objetivo: Destroi a tabela temporária caso ela exista
    '-----------------------------------------------------------------------------
    Private Sub TabelaTempDestroi()

        ' The drop result is not checked, so cleanup continues whether or not the table was there.
        glbSQL = "DROP TABLE " & locNomeTabela
        supCreateRecordset(glbSQL, _
                           128, _
                           glbDatabaseWork, _
                           glbDataBaseWorkODBC, _
                           TipoRecordset.snpNormal, _
                           glbPlataforma)


    End Sub


    ''' <summary>
    ''' Resolves the type code from the combo text by description, doubling quotes for the SQL
    ''' literal. An unmatched description gives 9, and a failed query leaves locTpCalculo unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()

        glbSQL = "SELECT * FROM TipoCalculo WHERE DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, _
                                  0, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.snpDesconectado, _
                                  glbPlataforma, _
                                  snpTipoCalculo) Then Exit Sub

        If Not snpTipoCalculo.EOF Then
            locTpCalculo = snpTipoCalculo!cdTipoCalculo.Value
        Else
            locTpCalculo = 9
        End If
        snpTipoCalculo.Close()

    End Sub


End Class
