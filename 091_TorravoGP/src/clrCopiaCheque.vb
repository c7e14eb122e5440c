' Prints copies of cheques issued for a chosen reference month and calculation type, grouped by
' bank and by lotação levels, optionally broken by cargo, with totals per level, cargo, bank and
' page. sbbButtonBar_Imprime does the work in stages. It creates a uniquely named temp table and
' opens three cursors: banks, cheques with their employees, and the organogram's lotações.
' ProcessaFuncionarios copies each cheque into the temp table with its lotação, and the temp table
' is then read back in print order. While that fourth cursor is walked, the lotação and bank
' cursors are advanced in step with it. The break routines share the class-level accumulators and
' flags, so they must run only after locTabNiveis is dimensioned and snpControleQuebra is
' positioned.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary.modSUDefsConstantes
Imports SULibrary

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Imports GP.clsSelecao
Imports Torravo.GP.GPForms
Imports Torravo.GP.modGPDefsConstantes
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modSELECAO
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Controller for the cheque-copy screen; the form's controls are bound to the WithEvents fields
''' below and its events are routed to the public handlers.
''' </summary>
Public Class clrCopiaCheque
    Inherits SUControlador

    ''' <summary>
    ''' Hands the form to SUControlador, which presumably wires the controls to the WithEvents
    ''' fields; no other setup happens here.
    ''' </summary>
    Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Selection criteria filled through frmSeleciona: organogram, totalization and page-break
    ''' levels, cargo-break options, ordering and filters; read throughout the print routine and by
    ''' funSQLSelecao.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ' Objetos e variáveis de centralização.
    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Count of non-cancelled cheques in the current cargo (it grows by 1 per cheque, not by
    ''' amount); printed as "Quantidade" when the cargo changes.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Page-jump request raised by cargo, level and bank breaks; the main print loop consumes it by
    ''' printing the page total and a form feed.
    ''' </summary>
    Dim locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total has just been printed, so the main loop prints the new cargo's name;
    ''' ImprimeNomeCargo clears it.
    ''' </summary>
    Dim locQuebrouCargo As Short
    ''' <summary>
    ''' Lotações of the organogram ordered by code; walked forward alongside the report rows and
    ''' rewound with MoveFirst when the bank or cargo changes, and its current row supplies level,
    ''' code and name to the level routines.
    ''' </summary>
    Dim snpControleQuebra As DAORecordset
    ''' <summary>
    ''' Distinct banks ordered by nrBanco; advanced whenever the report row's bank differs, which
    ''' works because the report is also sorted by NrBanco first.
    ''' </summary>
    Dim snpBanco As DAORecordset
    ''' <summary>
    ''' Per-level accumulators indexed by level number, slot 0 being the " Geral" grand total; each
    ''' slot holds the level, lotação code, printable name, summed amount (ValAtu) and cheque count
    ''' (reglidos).
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim snpTipoCalculo As DAORecordset
    ''' <summary>
    ''' Index of the deepest level slot currently open in locTabNiveis.
    ''' </summary>
    Dim locIndNivel As Short
    ''' <summary>
    ''' Edit mask returned by ProcuraMascaraLotacao; applied to lotação codes when building level
    ''' names.
    ''' </summary>
    Dim LocMascara As String = ""
    ''' <summary>
    ''' When true, Imprimir_Totais_Por_Nivel prints one blank line before the first level total; set
    ''' after every detail row and cleared once used or when a cargo total is printed.
    ''' </summary>
    Dim locImprimeTotal As Short
    ''' <summary>
    ''' Request to print the column header and/or lotação names before the next detail line; raised
    ''' by level and bank totals and by page jumps.
    ''' </summary>
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Length of a lotação code edited at level locNivelCabecalho; codes are cut to this length
    ''' when stored, sorted and compared, and with 0 ProcessaFuncionarios stores the full code.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    Dim locSaltaLinhasCabecalho As Short
    ''' <summary>
    ''' Deepest level that matters to the report: the larger of the totalization level and the
    ''' page-break level. For example totalization 2 and page break 3 give 3; it sizes locTabNiveis
    ''' and limits the lotação cursor.
    ''' </summary>
    Dim locNivelCabecalho As Short
    ''' <summary>
    ''' Amount and count accumulators at three scopes (whole report, current page, current bank);
    ''' the page and bank pairs are zeroed each time their total line prints.
    ''' </summary>
    Dim locTotalLiquido As Decimal
    Dim locTotaLLiquidoPagina As Decimal
    Dim locTotaLLiquidoBanco As Decimal
    Dim locTotalFunc As Short
    Dim locTotalFuncPagina As Short
    Dim locTotalFuncBanco As Short
    Dim locNrBanco As Short
    ''' <summary>
    ''' Bank of the last processed report row; a different value on the next row triggers closing of
    ''' all lotação levels for the old bank.
    ''' </summary>
    Dim locnrBancoAnterior As Short
    ''' <summary>
    ''' Flags meaning a page or bank total is pending; set after every detail row and cleared when
    ''' the corresponding total is printed.
    ''' </summary>
    Dim locImprimeTotalPagina As Short
    Dim locImprimeTotalBanco As Short
    ''' <summary>
    ''' Temp-table rows read back from the work database in final print order; the main loop is
    ''' driven by this cursor.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Cheques joined to employee, person and lotação for the chosen month and type; only used as
    ''' input for ProcessaFuncionarios.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    ''' <summary>
    ''' Temp table name, "TMP" plus Timer6 formatted to six digits, generated once per Form_Load and
    ''' used by the create, fill, read and drop routines.
    ''' </summary>
    Dim locNomeTabela As String = ""
    ''' <summary>
    ''' Reference as "01/mm/yyyy", the first day of the chosen month; compared against glbDtRef and
    ''' used as dtCompetencia in the bank query.
    ''' </summary>
    Dim locData As String = ""
    ''' <summary>
    ''' Numeric calculation type resolved from cboTpCalculo; filters every query and decides whether
    ''' the sequence combo also filters.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim locnrCheque As Integer
    ''' <summary>
    ''' 132-character line buffer shared by the header, detail and total routines.
    ''' </summary>
    Dim locLinha As String = ""
    Dim locContador As Short

    ''' <summary>
    ''' Checkbox values are compared with 1 to mean checked; chkinAssinatura and chkinValor together
    ''' decide which columns the header, detail and total lines show.
    ''' </summary>
    Public WithEvents chkinAssinatura As ISUCheckBox
    Public WithEvents chkinValor As ISUCheckBox
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents cboSqCalculo As ISUComboBox
    Public WithEvents mskdtRef As ISUMask
    Public WithEvents chkCancelados As ISUCheckBox
    Public WithEvents chkNumeroCheque As ISUCheckBox
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents msknrBanco As ISUMask

    ''' <summary>
    ''' Detects a change of cargo. When the cargo changes and the previous one counted cheques, it
    ''' prints the "Total do Cargo" block, then may request a page jump and starts counting the new
    ''' cargo. The first call with anterior 0 only records the cargo. A final call with 0 flushes
    ''' the last cargo when its code is nonzero.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        Dim locString As String

        If locCdCargoAnterior <> CargoLido Then
            ' Guards against printing a zero total, e.g. on the first row or after a cargo whose
            ' cheques were all cancelled.
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                locString = ""
                supImprimeLinha(locString)
                ' Clearing this stops the next level total from adding its own blank line right
                ' after the cargo total.
                locImprimeTotal = 0
                locString = "                   Total do Cargo "
                supImprimeLinha(locString, "<CR>")
                ' 61 spaces push the count right; e.g. a cargo with 3 cheques prints "Quantidade
                ' ==> " followed by 3 formatted with "@@@@".
                locString = String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@")
                supImprimeLinha(locString)

            End If

            ' Reads the level of the lotação cursor's current row, so that cursor must be
            ' positioned; the jump is skipped when a new page has just started.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            ' Remember the new cargo and restart its count at zero.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação level just read. A deeper level opens one new
    ''' slot; the same level with a different code closes that slot; a shallower level closes every
    ''' slot from the current one up to NivelLido. Closing adds the slot's amount and count into its
    ''' parent, prints its total and reinitializes it. Slot indexes equal level numbers.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim locIndice As Short

        ' Going deeper opens the next slot from the current lotação row without printing anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)

        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then

            ' Same depth but a different lotação: the sibling's totals are rolled into the parent
            ' and printed before the slot is reloaded with the new lotação.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)

                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If


        'Rotina para quebrar os dois primeiros níveis ao mesmo tempo
        Else

            ' Example: slots 0..3 open and NivelLido 1. Slot 3 rolls into 2, prints and is
            ' blanked; slot 2 rolls into 1, prints and is blanked; slot 1 rolls into 0, prints and
            ' is reloaded from the current lotação. With NivelLido 0 the loop also prints slot 0,
            ' the grand total.
            For locIndice = locIndNivel To NivelLido Step -1

                '** Aqui o nível lido é menor que o nível atual, o que significa que mudou
                '** completamente determinado nivel.Portanto, o seu antecessor tambem...
                If locIndice > 0 Then
                    locTabNiveis(locIndice - 1).ValAtu = locTabNiveis(locIndice - 1).ValAtu + locTabNiveis(locIndice).ValAtu
                    locTabNiveis(locIndice - 1).reglidos = locTabNiveis(locIndice - 1).reglidos + locTabNiveis(locIndice).reglidos
                End If

                Imprimir_Totais_Por_Nivel(locIndice)

                ' Slots deeper than NivelLido are blanked because their lotações have ended; the
                ' slot at NivelLido is reloaded from the lotação row just reached.
                If locIndice > NivelLido Then
                    Inicializar_Array_De_Niveis(locIndice, True)
                Else
                    Inicializar_Array_De_Niveis(locIndice, 0)
                End If
            Next
            ' After the For loop the index sits one below NivelLido, so locIndNivel becomes
            ' NivelLido; after closing down to 0 the index is -1 and this yields 0.
            locIndNivel = If(locIndice >= 0, locIndice + 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' Prints the column titles between two 132-dash rules, followed by a blank line. Both boxes
    ''' checked show Valor and Assinatura, only Assinatura shows Assinatura, otherwise Valor and
    ''' Observação. The "Valor" title (start 84, width 5) and the amount fields of the detail and
    ''' total lines (start 75, width 14) both end at column 88.
    ''' </summary>
    Private Sub Cabecalho()
        Dim locString As String

        locString = String6(132, "-")
        supImprimeLinha(locString)

        locLinha = Space$(132)
        '** Titulo das Colunas
        supMontaLinha(locLinha, "Nr.Cheque", 9, "D", 1)
        supMontaLinha(locLinha, "Nome do Favorecido", 18, "E", 14)
        supMontaLinha(locLinha, "Matrícula", 9, "E", 62)
        If (chkinAssinatura.Value = 1) And (chkinValor.Value = 1) Then
            supMontaLinha(locLinha, "Valor", 5, "D", 84)
            supMontaLinha(locLinha, "Assinatura", 10, "D", 95)
        ElseIf chkinAssinatura.Value = 1 Then
            supMontaLinha(locLinha, "Assinatura", 10, "D", 95)
        Else
            supMontaLinha(locLinha, "Valor", 5, "D", 84)
            supMontaLinha(locLinha, "Observação", 10, "D", 95)

        End If
        supImprimeLinha(locLinha)

        locString = String6(132, "-")
        supImprimeLinha(locString)
        locString = ""
        supImprimeLinha(locString)
    End Sub

    ''' <summary>
    ''' Entering the type combo empties the sequence list so that no sequences from a previous type
    ''' remain while the type is being changed.
    ''' </summary>
    Public Sub cboTpCalculo_Enter()
        Try
            cboSqCalculo.Clear()
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving, the typed or chosen text is turned into locTpCalculo, and the sequence combo is
    ''' reloaded for that type and the reference in mskdtRef.
    ''' </summary>
    Public Sub cboTpCalculo_Leave()
        Try

            cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)

            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.Text)
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Each checkbox Leave handler only runs the library field validation; errors go to
    ''' supTrataErro.
    ''' </summary>
    Public Sub chkCancelados_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkCancelados)
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkinAssinatura_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkinAssinatura)
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkinValor_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkinValor)
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub chkNumeroCheque_Leave()
        Try
            SULibrary.modSULIB.supValidaCampo(chkNumeroCheque)
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Only the "Seleciona" button is handled; other events from the button bar are ignored here.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical) ' Exibe Mensagem de Erro.
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Banco lookup and returns focus to the field. An empty glbItemSelect means nothing
    ''' was picked. Otherwise the code is placed in the field and a TAB is sent, which moves focus
    ''' out and so runs msknrBanco_Leave's validation.
    ''' </summary>
    Public Sub msknrBanco_ButtonClick()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ConsultaTabela("Banco", "")
            supVoltaCampo(msknrBanco)
            If glbItemSelect <> "" Then
                msknrBanco.Text = glbItemSelect
                SendKeys("{TAB}")
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Builds and prints the report in stages: validate the reference, create the temp table, open
    ''' the bank, cheque and lotação cursors, copy cheques into the temp table, read it back sorted,
    ''' and print. Every early exit after the temp table exists drops it and, when one was built,
    ''' the work table; the final cleanup happens at LSai.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        ' Holds a table name, either "Funcionario" or a generated work table name.
        Dim locNomeTabWork As Object

        ' The chosen month may not be later than the system reference month glbDtRef.
        If CDate6(locData) > CDate6(glbDtRef) Then
            supSMsgBox("Referência não pode ser maior que " & Format6(CDate6(glbDtRef), "mm/yyyy") & "!",
                       vbExclamation)
            Exit Sub
        End If

        ' TabelaTempCria returns vbTrue (-1) on success, so Not gives 0 and processing continues;
        ' on 0 the partly created table is dropped.
        If Not TabelaTempCria() Then
            TabelaTempDestroi()
            Exit Sub
        End If

        '*** SE NIVEL INFORMADO, PEGA ORGANOGRAMA PRINCIPAL
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' Example: totalization level 2 and page-break level 1 give locNivelCabecalho 2.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
                                dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        ' With no header level the prefix length stays 0, and the lotação sync loop is then
        ' skipped by its locNivelCabecalho = 0 test.
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        '*** Verifica se é uma data diferente da referencia ou se inclui Cedidos
        '*** mostra funcao, se for, cria tabela WORF???????? e nao usa funcionario
        locNomeTabWork = "Funcionario"
        ' A separate work table replaces Funcionario when the selection's month differs from
        ' glbDtRef or cedência/função are included; its name uses Timer6, and every "Funcionario"
        ' in the finished SQL is later rewritten to it.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or
            dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locNomeTabWork = "Work" & Format6(Timer6(), "000000")

            subTabWorkFuncionarioCriacao(locNomeTabWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' First query: distinct banks that have cheques passing the same filters as the cheque
        ' query, ordered by bank; it supplies bank names and marks bank transitions.
        glbSQL = "SELECT DISTINCT Cheque.nrBanco, NmBanco "

        ' For organograms with code above 100 the lotação comes through TMPSELECAOMATRICULAQUEBRA
        ' (cdLotacaoQuebra) rather than Funcionario.CdLocal, and rows are limited to the current
        ' user's cdUsuario/nrUsuario.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cheque, Lotacao, Banco"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" &
                                   " AND   Funcionario.cdMatricula = Cheque.CdMatricula" &
                                   " AND   Funcionario.sqContrato = Cheque.SqContrato"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
        End If

        ' Dates use the #mm/dd/yyyy# literal form; dtCompetencia is compared with the first day of
        ' the chosen month.
        glbSQL = glbSQL &
        " AND   Cheque.nrBanco = Banco.NrBanco" &
        " AND   dtCompetencia = #" & Format6(CDate6(locData), "mm/dd/yyyy") & "#" &
        " AND   tpCalculo = " & locTpCalculo

        ' Unless "Cancelados" is checked, cancelled cheques (incancelado 'S') are excluded from
        ' both queries.
        If chkCancelados.Value = 0 Then
            glbSQL = glbSQL & " AND   incancelado <> 'S'"
        End If

        ' Only calculation types 8, 9 and 10 also filter by the sequence chosen in cboSqCalculo;
        ' Val takes the leading number of the combo text.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        If Val(msknrBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND Cheque.nrBanco = " & Val(msknrBanco.Text)
        End If


        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' The quebra selection table is generated before the query that joins it is executed;
            ' the same call is repeated before the cheque query.
            Call GERATMPSELECAOMATRICULAQUEBRA(locNomeTabWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        '*** FUNCAO PARA APLICAR INFORMACOES DO SELECIONA
        glbSQL = glbSQL & funSQLSelecao(locNomeTabWork, dadosSelecaoFuncionario)

        ' Ordering by bank matches the first sort key of the report cursor, which the bank-sync
        ' loops depend on.
        glbSQL = glbSQL & " ORDER BY Cheque.nrBanco"


        '*** Substitui todas as menções a Funcionario por nomeTabela com todas as SelecaoMatricula's
        If locNomeTabWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabWork, glbSQL)
        End If

        '** Cursor para controle das quebras.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenForwardOnly, glbPlataforma, snpBanco) Then Exit Sub

        ' No bank qualifies: close the cursor, drop the work and temp tables, restore the pointer
        ' and stop.
        If snpBanco.EOF Then
            supSMsgBox("Não existem Bancos para impressão.", vbExclamation)
            snpBanco.Close()
            '*** Elimina a tabela de trabalho
            If locNomeTabWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locNomeTabWork)
            End If
            TabelaTempDestroi()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '
        ' Cria recordset com funcionarios e controle de quebras.
        ' Será utilizado recordset específico para o relatório.
        ' Será criada tabela temporário para impressão. Obs: Esta tabela será
        ' criada diretamente na base WORK.
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, vlCheque, NrCheque," &
                                  " NrBanco, InCancelado, SqEmissao, Funcionario.CdMatricula," &
                                  " Funcionario.SqContrato, Funcionario.CdFilial, " &
                                  " Funcionario.cdCargo, " &
                                  " Funcionario.CdLocal, Lotacao.cdLotacao "
        If locNivelCabecalho > 0 Then
            Select Case glbPlataforma
                Case 1 ' Access
                    glbSQL = glbSQL & ", left$(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
                Case 2 ' SQL Server
                    glbSQL = glbSQL & ", substring(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
                Case 3 ' Oracle
                    glbSQL = glbSQL & ", substr(Lotacao.cdLotacao,1, " & LocTamanhoMascara & ") as x "
            End Select
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Cheque, Lotacao"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
        End If

        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" &
                          " AND   Funcionario.cdMatricula = Cheque.CdMatricula" &
                          " AND   Funcionario.sqContrato = Cheque.SqContrato"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
        Else
            glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal "
        End If
        ' The date here is built from the mask's formatted text with "01/" prepended, which gives
        ' the same first day of the month as locData.
        glbSQL = glbSQL &
                           " AND   DtCompetencia = #" & Format6(CDate6("01/" & mskdtRef.FormattedText), "mm/dd/yyyy") & "#" &
                           " AND   tpCalculo = " & locTpCalculo

        If chkCancelados.Value = 0 Then
            glbSQL = glbSQL & " AND   incancelado <> 'S'"
        End If

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        If Val(msknrBanco.Text) > 0 Then
            glbSQL = glbSQL & " AND nrBanco = " & Val(msknrBanco.Text)
        End If

        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locNomeTabWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
        End If

        '*** FUNCAO PARA APLICAR INFORMACOES DO SELECIONA
        glbSQL = glbSQL & funSQLSelecao(locNomeTabWork, dadosSelecaoFuncionario)

        '*** Substitui todas as menções a Funcionario por nomeTabela com todas as SelecaoMatricula's
        If locNomeTabWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locNomeTabWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenForwardOnly, glbPlataforma, snpFuncionario) Then Exit Sub

        ' Same cleanup as for the bank cursor, plus closing the cheque cursor.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            snpFuncionario.Close()
            snpBanco.Close()
            '*** Elimina a tabela de trabalho
            If locNomeTabWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locNomeTabWork)
            End If
            TabelaTempDestroi()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '
        '     Ordem da impressão será pela lotação
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        glbSQL = "Select * " &
                         "from Lotacao " &
                         "where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
        End If

        glbSQL = glbSQL & " order by Lotacao.CdLotacao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenForwardOnly, glbPlataforma, snpControleQuebra) Then Exit Sub

        ' Without any lotação there is nothing to group by, so everything opened so far is
        ' released.
        If snpControleQuebra.EOF Then
            supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
            snpControleQuebra.Close()
            snpFuncionario.Close()
            snpBanco.Close()
            '*** Elimina a tabela de trabalho
            If locNomeTabWork <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(locNomeTabWork)
            End If
            TabelaTempDestroi()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '
        ' Preencher tabela temporária
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ProcessaFuncionarios()

        ' Fourth query sets print order: bank; then cargo (cargo-then-lotação); then lotação code
        ' and its prefix; then cargo (lotação-then-cargo); then cheque number, or name, or
        ' matrícula. For example cargo-then-lotação with order "A" sorts by NrBanco, CdCargo,
        ' cdLotacao, prefix, nmFuncionario, nrcheque, incancelado.
        glbSQL = "SELECT * FROM " & locNomeTabela & " ORDER BY "

        '
        ' Qual quebra ?
        glbSQL = glbSQL & locNomeTabela & ".NrBanco, "

        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If

        If locNivelCabecalho > 0 Then
            Select Case glbPlataforma
                Case 1 ' Access
                    glbSQL = glbSQL &
                    locNomeTabela & ".cdLotacao, left$(" & locNomeTabela & ".cdLotacao, " & LocTamanhoMascara & "), "
                Case 2 ' SQL Server
                    glbSQL = glbSQL &
                    locNomeTabela & ".cdLotacao, substring(" & locNomeTabela & ".cdLotacao,1, " & LocTamanhoMascara & "), "
                Case 3 ' Oracle
                    glbSQL = glbSQL &
                    locNomeTabela & ".cdLotacao, substr(" & locNomeTabela & ".cdLotacao,1, " & LocTamanhoMascara & "), "
            End Select

        End If


        If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
            glbSQL = glbSQL & locNomeTabela & ".CdCargo,"
        End If

        ' Checking "Número do cheque" overrides the selection's alphabetical or matrícula
        ' ordering.
        If chkNumeroCheque.Value = 1 Then
            glbSQL = glbSQL &
            " nrcheque, incancelado "
        Else
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL &
                    " nmFuncionario, nrcheque, incancelado "
            Else
                glbSQL = glbSQL &
                    " cdMatricula, sqContrato, nrcheque, incancelado "

            End If
        End If

        ' Abre a tabela temporária na ordem de impressão
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                                  dbOpenForwardOnly, glbPlataforma, snpRelatorio) Then GoTo LSai

        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo LSai
        End If

        ' The title is passed as three "<@...@>" segments: company name, calculation type with
        ' sequence, and the reference month.
        If Not supInicializaRelatorio(120, "<@" & glbNomeEmpresa &
                                    "@><@     Tipo Cálculo = " & locTpCalculo & "-" & cboTpCalculo.Text & "    Sq=" & cboSqCalculo.Text &
                                    "@><@" & Format6(locData, "mm/yyyy") & "@>") Then
            GoTo LSai
        End If

        ' Slots run from 0 to the header level; with no levels, slots 0 and 1 are still created so
        ' that level totals have somewhere to land.
        If locNivelCabecalho > 0 Then
            Redim6(locTabNiveis, 0, locNivelCabecalho)
        Else
            Redim6(locTabNiveis, 0, 1)
        End If

        ' Inicializa variaveis.
        locTabNiveis(0).Nivel = 0
        locTabNiveis(0).cdLotacao = ""
        locTabNiveis(0).nome = " Geral"
        locTabNiveis(0).ValAtu = 0
        locTabNiveis(0).reglidos = 0

        locCdCargoAnterior = 0
        locVlrTotalCargo = 0

        ' Opens the first lotação's level from the cursor's first row; since slot 0 has level 0, a
        ' level-1 row opens slot 1 without printing anything.
        Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            ' Records the first row's cargo; nothing prints because the cargo count is still 0.
            Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If

        ' Posiciona tabela de Bancos de acordo com a tabela temp.
        Do While snpRelatorio("NrBanco").Value <> snpBanco("NrBanco").Value
            snpBanco.MoveNext()
        Loop

        locNrBanco = snpBanco("NrBanco").Value
        locnrBancoAnterior = snpRelatorio("NrBanco").Value

        ' Zera contadores.
        locTotalLiquido = 0
        locTotaLLiquidoPagina = 0
        locTotaLLiquidoBanco = 0
        locTotalFunc = 0
        locTotalFuncPagina = 0
        locTotalFuncBanco = 0
        locImprimeTotalPagina = False
        locImprimeTotalBanco = False
        locImprimeCabecalho = True
        ' One pass per temp-table row: handle bank, cargo and lotação breaks, manage page jumps
        ' and headers, print the detail line, then add the cheque to every accumulator.
        Do While Not snpRelatorio.EOF   ' Fim da Temp ?
            ' On a bank change the lotação cursor is rewound and all levels down to 1 are closed,
            ' printing the old bank's lotação totals before its bank total.
            If locnrBancoAnterior <> snpRelatorio("NrBanco").Value Then
                snpControleQuebra.MoveFirst()
                Analisar_Quebra_De_Nivel(1)
                locnrBancoAnterior = snpRelatorio("NrBanco").Value
            End If

            ' Houve alteração no cargo
            ' imprime linha de quebra de cargo.
            If locCdCargoAnterior <> snpRelatorio("cdCargo").Value Then
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                    ' Volta Cursor das Lotações p/ o 1º Nível.
                    snpControleQuebra.MoveFirst()
                    Analisar_Quebra_De_Nivel(1)
                End If
            End If

            ' In lotação-then-cargo order the cargo break is checked before the lotação cursor
            ' moves.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If


            ' Houve alteração de Nível ?
            Do Until Left$(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left$(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
                snpControleQuebra.MoveNext()
                Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
            Loop

            ' Processa troca de banco
            Do While snpRelatorio("NrBanco").Value <> snpBanco("NrBanco").Value
                snpBanco.MoveNext()
                ImprimeTotalBanco()
            Loop

            ' In cargo-then-lotação order the cargo break is checked only after the bank and
            ' lotação positioning.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
            End If

            If glbRelatorioCancelado Then Exit Do

            ' Salto de pagina ?
            If locSaltarDePagina Then
                ImprimeTotalPagina()
                supImprimeLinha(Chr6(12S))
                glbSaltouPagina = True
                locSaltarDePagina = False
                locImprimeCabecalho = True
            End If

            ' Verifica quantidade de linhas.
            If glbLinhasRestantes < 7 Then
                ImprimeTotalPagina()
                If Not glbSaltouPagina Then
                    supImprimeLinha(Chr6(12S))
                End If
            End If

            ' Verifica quantidade de linhas.
            If glbSaltouPagina Or locImprimeCabecalho Then
                ' Esta rotina foi implementada para verificar se ha linhas suficientes caso
                ' a ultima linha a ser impressa seja o 9ssbanco, o que significa que o nome
                ' da lotação devera ser impresso mais tarde.
                If locImprimeCabecalho Then
                    If glbLinhasRestantes < (locNivelCabecalho + 7) Then
                        supImprimeLinha(Chr6(12S))
                    End If
                End If

                If (locImprimeCabecalho And (glbLinhasRestantes < (locNivelCabecalho + 3))) Then
                    supImprimeLinha(Chr6(12S))
                End If


                If glbSaltouPagina Then
                    Cabecalho()
                    supImprimeLinha("Banco....: " & snpBanco("NrBanco").Value & " - " & snpBanco("NmBanco").Value)
                    supImprimeLinha("")
                Else
                    supImprimeLinha("")
                    supImprimeLinha("")
                End If


            End If
            ' Imprime nome da lotação ?
            If glbSaltouPagina Or locImprimeCabecalho Then ' Sim
                locImprimeCabecalho = False

                If glbSaltouPagina = False Then ' Já foi impresso em cima ???
                    supImprimeLinha("")
                End If

                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    Else
                        ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value,
                                         "cdCargo", "dsCargo", ""))
                        ImprimeNomeLotacoes(locNivelCabecalho)
                    End If
                Else
                    ImprimeNomeLotacoes(locNivelCabecalho)
                End If
            Else
                ' Without a header request, only a cargo that has just broken needs its name
                ' printed.
                If locQuebrouCargo Then
                    ImprimeNomeCargo(snpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", snpRelatorio("cdCargo").Value,
                         "cdCargo", "dsCargo", ""))
                End If
            End If

            ' Detail lines appear only in the analytical mode; totals accumulate either way, so
            ' otherwise only total lines are printed.
            If dadosSelecaoFuncionario.inAnalitico Then
                ImprimeCheque()
            End If

            ' Cancelled cheques can be listed but never add to any amount or count. The amount
            ' goes into the slot numbered by the current lotação's level.
            If Not (snpRelatorio("inCancelado").Value = "S") Then
                locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu = locTabNiveis(snpControleQuebra("nrNivel").Value).ValAtu + snpRelatorio("vlCheque").Value
                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
                locVlrTotalCargo = locVlrTotalCargo + 1
                locTotalLiquido = locTotalLiquido + snpRelatorio("vlCheque").Value
                locTotaLLiquidoBanco = locTotaLLiquidoBanco + snpRelatorio("vlCheque").Value
                locTotaLLiquidoPagina = locTotaLLiquidoPagina + snpRelatorio("vlCheque").Value
                locTotalFunc = locTotalFunc + 1
                locTotalFuncBanco = locTotalFuncBanco + 1
                locTotalFuncPagina = locTotalFuncPagina + 1
            End If

            ' Any processed row, cancelled or not, marks page, bank and level totals as pending.
            locImprimeTotalPagina = True
            locImprimeTotalBanco = True
            locImprimeTotal = True

            snpRelatorio.MoveNext()         ' Lê o próximo.
            If snpRelatorio.EOF Then Exit Do
        Loop

        ' Neste ponto, foram lidos todos os cheques.
        ' Imprimir Totais e Liberar memória.
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            Analisar_Quebra_De_Nivel(1)
            Analisar_Quebra_De_Cargo(0)
            If locImprimeTotalBanco Then
                ImprimeTotalBanco()
            End If
            supImprimeLinha("")
            Analisar_Quebra_De_Nivel(0)
        Else
            Analisar_Quebra_De_Nivel(1)
            If locImprimeTotalBanco Then
                ImprimeTotalBanco()
            End If
            supImprimeLinha("")
            Analisar_Quebra_De_Nivel(0)
        End If

        ' Prints the final page's total if rows were added since the last page total.
        If locImprimeTotalPagina Then
            ImprimeTotalPagina()
        End If

        supFinalizaRelatorio()

        ' Geração do LogAtualizacao
        supLogAtualizacao(sbbButtonBar.Menu,
                            "ALT Cópia de Cheque-Data:" & mskdtRef.Text &
                            " ;Tipo Cálculo:" & cboTpCalculo.Text &
                            " ;Seq:" & cboSqCalculo.Text)

' Common exit: the report cursor may never have opened, so its Close runs under Resume Next. The
' other cursors are closed, and the work and temp tables are dropped.
LSai:
        On Error Resume Next    ' Elimina a necessidade de tratamento
        ' de erro nas linhas abaixo.
        snpRelatorio.Close()
        On Error GoTo 0

        snpControleQuebra.Close()

        snpFuncionario.Close()

        snpBanco.Close()

        '*** Elimina a tabela de trabalho
        If locNomeTabWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locNomeTabWork)
        End If

        TabelaTempDestroi()
        Screen6.MousePointer = MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Clear resets the checkboxes and the bank field; the reference, type and selection are kept.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            InicializaObjetos()

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection screen's display options (demitidos hidden and excluded, cedência, função
    ''' and the other screens shown, date range hidden) and opens it with the selection object. The
    ''' reference field and locData are then refreshed from dtAte.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locData = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Sets form defaults, generates the temp table name and fills the reference from the
    ''' selection's dtAte or, when empty, from glbDtRef. It then loads the calculation types,
    ''' selects the returned index and loads the sequences for that type and month.
    ''' </summary>
    Public Sub Form_Load()
        Dim locIndice As Short

        Try
            ajustaPropriedadesPadrao(Form)

            '** Gera Nome de Tabela temporária de nome único
            locNomeTabela = "TMP" & Format6(Timer6(), "000000")

            InicializaObjetos()
            ' Verifica se foi executado direto do menu.
            If dadosSelecaoFuncionario.dtAte <> "" Then
                mskdtRef.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")
                locData = "01/" & Format6(mskdtRef.FormattedText, "mm/yyyy")
            Else
                '** Colocar a Referência na tela.
                dadosSelecaoFuncionario.dtAte = glbDtRef
                mskdtRef.Text = Format6(CDate6(glbDtRef), "mm/yyyy")
                locData = "01/" & Format6(glbDtRef, "mm/yyyy")
            End If

            cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locIndice)
            cboTpCalculo.ListIndex = locIndice
            cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.Text)
            ' Enables organogram quebra in the selection object while this screen is open;
            ' Form_Unload turns it off again.
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

            ' dtAte holds a value by now in both branches, so the field and locData end up taken
            ' from it.
            mskdtRef.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locData = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

        Catch e As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            dadosSelecaoFuncionario.inOrganogramaQuebra = False
        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one detail line: cheque number at column 3, name at 14 (40 wide), and matrícula
    ''' "@@@@@@-@"/contract at 60, e.g. 1234567 with contract 1 gives "123456-7/1". The amount
    ''' and/or a 30-character signature line follow according to the checkboxes. Cancelled cheques
    ''' get no signature line and show "Cancelado" at column 95.
    ''' </summary>
    Private Sub ImprimeCheque()

        locLinha = Space$(132)
        supMontaLinha(locLinha, Format6(snpRelatorio("nrCheque").Value, "##,####"), 7, "D", 3)
        supMontaLinha(locLinha, snpRelatorio("nmFuncionario").Value, 40, "E", 14)
        supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelatorio("sqContrato").Value, 11, "D", 60)
        If (chkinAssinatura.Value = 1) And (chkinValor.Value = 1) Then
            supMontaLinha(locLinha, Format6(snpRelatorio("vlCheque").Value, "###,###,##0.00"), 14, "D", 75)
            If snpRelatorio("inCancelado").Value <> "S" Then
                supMontaLinha(locLinha, String6(30, "_"), 30, "E", 95)
            End If

        ElseIf chkinAssinatura.Value = 1 Then
            If snpRelatorio("inCancelado").Value <> "S" Then
                supMontaLinha(locLinha, String6(30, "_"), 30, "E", 95)
            End If
        Else
            supMontaLinha(locLinha, Format6(snpRelatorio("vlCheque").Value, "###,###,##0.00"), 14, "D", 75)
        End If

        If snpRelatorio("inCancelado").Value = "S" Then
            supMontaLinha(locLinha, "Cancelado", 30, "E", 95)
        End If

        supImprimeLinha(locLinha)

    End Sub

    ''' <summary>
    ''' Uses glbSQL only as a scratch string for "code - description", sent with the "&lt;N&gt;" tag
    ''' and followed by a blank line; clearing locQuebrouCargo stops the name from printing again
    ''' for the same cargo.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parCdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parCdCargo & " - " & parDsCargo
        supImprimeLinha(glbSQL, "<N>")

        supImprimeLinha("")
        locQuebrouCargo = 0
    End Sub

    ''' <summary>
    ''' Prints slots 1..parNivel, each name indented by as many spaces as its level; blanked slots
    ''' print as empty lines. Nothing prints when parNivel is 0.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim locIndice As Short

        If parNivel Then
            For locIndice = 1 To parNivel
                glbSQL = String6(locTabNiveis(locIndice).Nivel, " ") &
                         locTabNiveis(locIndice).nome
                supImprimeLinha(glbSQL, "<N>")
            Next

            supImprimeLinha("")  '** Imprime uma linha em branco
        End If
    End Sub

    ''' <summary>
    ''' Prints the bank total only when the bank counted at least one non-cancelled cheque. The
    ''' label is cut to 30 characters: 15 of text plus 15 dots. The amount is omitted when only
    ''' Assinatura is checked. It then prints the page total and requests a page jump and header, so
    ''' the next bank starts on a new page.
    ''' </summary>
    Private Sub ImprimeTotalBanco()
        Dim locString As String

        If locTotalFuncBanco Then
            locString = ""
            supImprimeLinha(locString)

            locLinha = Space$(132)
            supMontaLinha(locLinha, Left$("Total do banco " & String6(30, "."), 30), 30, "E", 28)
            supMontaLinha(locLinha, "(" & Format6(locTotalFuncBanco, "##,##0") & ")", 8, "D", 58)
            If (chkinAssinatura.Value = 1) And (chkinValor.Value = 1) Then
                supMontaLinha(locLinha, Format6(locTotaLLiquidoBanco, "###,###,##0.00"), 14, "D", 75)
            ElseIf chkinAssinatura.Value = 1 Then
            Else
                supMontaLinha(locLinha, Format6(locTotaLLiquidoBanco, "###,###,##0.00"), 14, "D", 75)
            End If
            supImprimeLinha(locLinha)

            locTotaLLiquidoBanco = 0
            locTotalFuncBanco = 0

            ' Copiado da pagina
            ImprimeTotalPagina()
            locSaltarDePagina = True
            locImprimeTotalBanco = False
            locImprimeCabecalho = True
        End If
    End Sub

    ''' <summary>
    ''' Page total line in the same layout as the bank total ("Total da Página " plus 14 dots). The
    ''' amount and count are zeroed only when a total was printed, and the pending flag is always
    ''' cleared.
    ''' </summary>
    Private Sub ImprimeTotalPagina()
        Dim locString As String

        If locImprimeTotalPagina Then
            locString = ""
            supImprimeLinha(locString)

            locLinha = Space$(132)
            supMontaLinha(locLinha, Left$("Total da Página " & String6(30, "."), 30), 30, "E", 28)
            supMontaLinha(locLinha, "(" & Format6(locTotalFuncPagina, "##,##0") & ")", 8, "D", 58)
            If (chkinAssinatura.Value = 1) And (chkinValor.Value = 1) Then
                supMontaLinha(locLinha, Format6(locTotaLLiquidoPagina, "###,###,##0.00"), 14, "D", 75)
            ElseIf chkinAssinatura.Value = 1 Then
            Else
                supMontaLinha(locLinha, Format6(locTotaLLiquidoPagina, "###,###,##0.00"), 14, "D", 75)
            End If
            supImprimeLinha(locLinha)
            locTotaLLiquidoPagina = 0
            locTotalFuncPagina = 0

        End If
        locImprimeTotalPagina = False
    End Sub

    ''' <summary>
    ''' Prints one level's total line. Levels deeper than the totalization level and slots with no
    ''' cheques are skipped, although the caller has already rolled their sums into the parent.
    ''' Before printing it may request a page jump, force a form feed when space is short, and
    ''' reprint the header and bank on a fresh page. The line itself is printed only when a header
    ''' level exists.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim locString As String

        locString = ""

        If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
            Exit Sub
        End If

        If locTabNiveis(Nivel).reglidos = 0 Then Exit Sub

        ' Uses the lotação cursor's current level, so closing a level at or above the page-break
        ' level makes the next group start on a new page.
        If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
            locSaltarDePagina = True
        End If

        locImprimeCabecalho = True

        If Not glbSaltouPagina Then
            ' Esta rotina foi implementada para verificar se ha linhas suficientes caso
            ' a ultima linha a ser impressa seja o nome da lotação, o que significa que o
            ' saldo daquele nível devera ser impresso mais tarde.
            If locImprimeCabecalho Then
                If glbLinhasRestantes < (locNivelCabecalho + 7) Then
                    ImprimeTotalPagina()
                    supImprimeLinha(Chr6(12S))
                End If
            End If

            If (locImprimeCabecalho And (glbLinhasRestantes < (locNivelCabecalho + 3))) Then
                ImprimeTotalPagina()
                supImprimeLinha(Chr6(12S))
            End If
        End If

        If glbSaltouPagina Then
            ' The header is printed right here on a fresh page; the request is raised again at the
            ' end for the next group's lotação names.
            locImprimeCabecalho = 0
            Cabecalho()
            supImprimeLinha("Banco....: " & snpBanco("NrBanco").Value & " - " & snpBanco("NmBanco").Value)
        End If

        If locImprimeTotal Then
            supImprimeLinha("")
            locImprimeTotal = False
        End If

        If locNivelCabecalho > 0 Then

            locString = Space$(132)
            ' The label is "Total " plus the slot name, padded with dots and cut to 38 characters.
            supMontaLinha(locString, Left$("Total " & locTabNiveis(Nivel).nome & " " & String6(38, "."), 38), 38, "E", 28)
            supMontaLinha(locString, "(" & Format6(locTabNiveis(Nivel).reglidos, "##,##0") & ")", 8, "D", 58)
            If (chkinAssinatura.Value = 1) And (chkinValor.Value = 1) Then
                supMontaLinha(locString, Format6(locTabNiveis(Nivel).ValAtu, "###,###,##0.00"), 14, "D", 75)
            ElseIf chkinAssinatura.Value = 1 Then
            Else
                supMontaLinha(locString, Format6(locTabNiveis(Nivel).ValAtu, "###,###,##0.00"), 14, "D", 75)
            End If
            supImprimeLinha(locString)
        End If

        locImprimeCabecalho = True
        locSaltaLinhasCabecalho = True

    End Sub
    ''' <summary>
    ''' Resets the option checkboxes and clears the bank field.
    ''' </summary>
    Private Sub InicializaObjetos()

        chkinAssinatura.Value = 0
        chkNumeroCheque.Value = 0
        msknrBanco.Clear()
        chkNumeroCheque.Value = 0
        chkCancelados.Value = 0
        chkinValor.Value = 0
    End Sub
    ''' <summary>
    ''' A nonzero ZeraNivel (callers pass True) blanks the slot. With 0 the slot is loaded from the
    ''' lotação cursor's current row, its name being the masked code, "-" and nmLotacao. Either way
    ''' the amount and count restart at 0.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        '** Esta rotina inicializa as variáveis <locTabNiveis> a partir do nivel pego por parametro
        '** ou somente zera a entrada parametrizada
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    Public Sub msknrBanco_Leave()
        Try

            If Not supValidaCampo(msknrBanco) Then Exit Sub

            If Val(msknrBanco.Text) > 0 Then
                msknrBanco.Description = BuscaDescricao("Banco", msknrBanco.Text, "nrBanco", "nmBanco", "")
                If msknrBanco.Description = "" Then
                    supSMsgBox("Banco não cadastrado!", vbExclamation)
                    supVoltaCampo(msknrBanco)
                    Exit Sub
                End If
            Else
                msknrBanco.Description = "Todos"
                msknrBanco.Text = "0"
            End If

        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Empties the temp table and, for each cheque row, looks up its lotação by cdLotacaoQuebra
    ''' (organogram above 100) or by cdLocal. One row is inserted using the lowest-coded match;
    ''' cheques with no match are skipped. Text values are quoted with doubled quotes, and the
    ''' amount goes through supConverteNumeroFormatoAmericano.
    ''' </summary>
    Private Sub ProcessaFuncionarios()

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '
        ' Preenche tabela temporária com dados do recordset de funcionários.
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim snpLocLotacao As DAORecordset

        ' Elimina dados da tabela temporária.
        glbSQL = "DELETE from " & locNomeTabela

        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                                  dbOpenDynaset, glbPlataforma)

        ' The cheque cursor has been read only for EOF so far; this puts it at its first row
        ' before the copy loop.
        snpFuncionario.MoveFirst()
        Do While Not snpFuncionario.EOF
            ' Lê o cadastro de Relacionamento de Lotações.
            glbSQL = "Select * from Lotacao "
            glbSQL = glbSQL & "where cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                glbSQL = glbSQL & " and cdLotacao = """ & supDuplicaAspas(snpFuncionario("cdLotacaoQuebra").Value) & """"
            Else
                glbSQL = glbSQL & " AND cdLocal = " & snpFuncionario("cdlocal").Value
            End If

            glbSQL = glbSQL & " order by Lotacao.CdLotacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  dbOpenForwardOnly, glbPlataforma, snpLocLotacao) Then
                snpLocLotacao.Close()
                Exit Sub
            End If

            If Not snpLocLotacao.EOF Then
                glbSQL = "INSERT INTO " & locNomeTabela & " ("
                glbSQL = glbSQL & "CdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "cdCargo, "
                glbSQL = glbSQL & "nmFuncionario, "
                glbSQL = glbSQL & "cdOrganograma, "
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "NrNivel, "
                glbSQL = glbSQL & "nrCheque, "
                glbSQL = glbSQL & "nrBanco, "
                glbSQL = glbSQL & "sqEmissao, "
                glbSQL = glbSQL & "inCancelado, "
                glbSQL = glbSQL & "vlCheque) "

                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & ", " & snpFuncionario("cdCargo").Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & """"
                glbSQL = glbSQL & ", " & snpLocLotacao("cdOrganograma").Value
                ' Storing the code already cut to LocTamanhoMascara makes temp rows group at the
                ' header level and match the prefix comparison in the print loop.
                If LocTamanhoMascara > 0 Then
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(Left$(snpLocLotacao("cdLotacao").Value, LocTamanhoMascara)) & """"
                Else
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpLocLotacao("cdLotacao").Value) & """"
                End If
                glbSQL = glbSQL & ", " & snpLocLotacao("nrNivel").Value
                glbSQL = glbSQL & ", " & snpFuncionario("nrCheque").Value
                glbSQL = glbSQL & ", " & snpFuncionario("NrBanco").Value
                glbSQL = glbSQL & ", " & snpFuncionario("sqEmissao").Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario("inCancelado").Value) & """"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpFuncionario("vlCheque").Value)

                glbSQL = glbSQL & ")"

                ' If an insert fails, copying stops; rows already inserted stay in the temp table.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                      dbOpenDynaset, glbPlataforma) Then
                    snpLocLotacao.Close()
                    Exit Sub
                End If

            End If

            snpLocLotacao.Close()

            snpFuncionario.MoveNext()
        Loop
    End Sub

    ''' <summary>
    ''' Creates the temp table with SQL Server column types when glbPlataforma is 2 and with
    ''' Access-style types otherwise. It then adds a key over lotação, name, matrícula, contract,
    ''' bank, cheque number and emission sequence: a clustered constraint on SQL Server, a primary
    ''' key on Oracle and a PRIMARY index on Access. A runtime error returns 0 through the handler;
    ''' otherwise the result stays vbTrue.
    ''' </summary>
    Private Function TabelaTempCria() As Short

        Dim locString As String = ""

        TabelaTempCria = vbTrue

        On Error GoTo TabelaTempCria_Erro

        If glbPlataforma = 2 Then
            locString = "CREATE TABLE " & locNomeTabela & " ("
            locString = locString & "cdLotacao VARCHAR (50) NOT NULL,"
            locString = locString & "cdMatricula INT NOT NULL,"
            locString = locString & "sqContrato SMALLINT NOT NULL,"
            locString = locString & "cdCargo SMALLINT NULL,"
            locString = locString & "nmFuncionario VARCHAR (50) NOT NULL,"
            locString = locString & "cdOrganograma SMALLINT NULL,"
            locString = locString & "nrNivel SMALLINT NULL,"
            locString = locString & "SqEmissao SMALLINT NOT NULL,"
            locString = locString & "nrCheque FLOAT NOT NULL,"
            locString = locString & "nrBanco SMALLINT NOT NULL,"
            locString = locString & "inCancelado VARCHAR (1) NOT NULL,"
            locString = locString & "vlCheque FLOAT NOT NULL)"

        Else
            locString = "CREATE TABLE " & locNomeTabela & " ("
            locString = locString & "cdLotacao TEXT (50),"
            locString = locString & "cdMatricula LONG,"
            locString = locString & "sqContrato INTEGER,"
            locString = locString & "cdCargo INTEGER,"
            locString = locString & "nmFuncionario TEXT (50),"
            locString = locString & "cdOrganograma INTEGER,"
            locString = locString & "nrNivel INTEGER,"
            locString = locString & "SqEmissao INTEGER,"
            locString = locString & "nrCheque DOUBLE,"
            locString = locString & "nrBanco INTEGER,"
            locString = locString & "inCancelado TEXT (1),"
            locString = locString & "vlCheque DOUBLE)"

        End If

        'Caso a plataforma seja acess, a requisição abaixo executa correitamente
        'Caso sql, pode não executar pq existe o alter abaixo, pra dar um index para a tabela
        If Not supCreateRecordset(locString, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                              dbOpenDynaset, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDatabaseWork.TableDefs.Refresh()
        End If

        If glbPlataforma = 2 Then
            locString = "ALTER TABLE " & locNomeTabela & " WITH NOCHECK ADD"
            locString = locString & " CONSTRAINT IDX50_PrimaryKeyW PRIMARY KEY CLUSTERED"
            locString = locString & "    ("
            locString = locString & "       [cdLotacao],"
            locString = locString & "       [nmFuncionario],"
            locString = locString & "       [cdMatricula],"
            locString = locString & "       [sqContrato],"
            locString = locString & "       [NrBanco],"
            locString = locString & "       [NrCheque],"
            locString = locString & "       [SqEmissao]"
            locString = locString & "    )"

            If Not supCreateRecordset(locString, 0, glbDatabaseWork, glbDataBaseWorkODBC,
            dbOpenDynaset, glbPlataforma) Then Exit Function

        ElseIf glbPlataforma = 3 Then

            glbSQL = "ALTER TABLE " & locNomeTabela & " ADD Primary Key (cdLotacao,nmFuncionario,cdMatricula,sqContrato,NrBanco,NrCheque,SqEmissao)"

            If Not supCreateRecordset(glbSQL, 640, glbDatabaseWork, glbDataBaseWorkODBC,
                dbOpenDynaset, glbPlataforma) Then Exit Function


        ElseIf glbPlataforma = 1 Then
            locString = "CREATE INDEX PrimaryKey" & locNomeTabela & " ON " & locNomeTabela & " ("
            locString = locString & " cdLotacao,"
            locString = locString & " nmFuncionario,"
            locString = locString & " cdMatricula,"
            locString = locString & " sqContrato,"
            locString = locString & " NrBanco,"
            locString = locString & " NrCheque,"
            locString = locString & " SqEmissao"
            locString = locString & ") WITH PRIMARY"

            supCreateRecordset(locString, 0, glbDatabaseWork, glbDataBaseWorkODBC,
                dbOpenDynaset, glbPlataforma)
            glbDatabaseWork.TableDefs.Refresh()
        End If


        Exit Function

TabelaTempCria_Erro:
        TabelaTempCria = 0
        Exit Function
        On Error Resume Next

        Exit Function
    End Function

    ''' <summary>
    ''' Drops the temp table; called both on every early exit and after printing, so each Imprime
    ''' starts from a newly created table.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        glbSQL = "Drop Table " & locNomeTabela

        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC,
                              dbOpenDynaset, glbPlataforma)
    End Sub
End Class
