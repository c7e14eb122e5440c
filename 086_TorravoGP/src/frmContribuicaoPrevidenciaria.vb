' Prints a report of monthly amounts per employee contract, year and verba for a chosen period and
' calculation type, grouped by the lotações of an organogram and optionally by cargo, with totals
' per lotação level and a grand total. The Imprime handler selects the contracts into one work
' table, ProcessaFuncionarios pivots their financial values by month into a second, and the joined
' rows are walked in lotação order alongside snpControleQuebra, the ordered list of lotações. Each
' row is added by TabelaWorkGravar to a third work table at its lotação level. When
' Analisar_Quebra_De_Nivel sees the lotação change, TabelaWorkAcumula rolls a level's rows into
' its parent, Imprimir_Totais_Por_Nivel prints them and Inicializar_Array_De_Niveis deletes them,
' in that order. locTabNiveis, locIndNivel and the page and heading flags are state shared by
' these routines, and the run ends by dropping its work tables.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6SpecialMethods

Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmContribuicaoPrevidenciaria
   Inherits frmBase
    'Variáveis dos dados de seleção
    Private dadosSelecaoFuncionario As Seleciona

    'Variável para a saltar de pagina
    Private locCdCargoAnterior As Short         'Código do cargo no registro anterior
    ''' <summary>
    ''' Reset to zero at the start of a run and on every cargo change; the "Total do Cargo" block in
    ''' Analisar_Quebra_De_Cargo is printed only while this is above zero.
    ''' </summary>
    Private locVlrTotalCargo As Double              'Totaliza a quantidade de horas do cargo
    ''' <summary>
    ''' Set by a cargo break or a printed level total to ask for a page break; the main loop of the
    ''' Imprime handler emits a form feed for it and clears it, but only when locNivelCabecalho is
    ''' above zero.
    ''' </summary>
    Private locSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo change printed its total and cleared by ImprimeNomeCargo; while it is set,
    ''' an analytic report prints the new cargo's name before the next detail line.
    ''' </summary>
    Private locQuebrouCargo As Short

    Private locIndice As Short

    ''' <summary>
    ''' Lotações of the selected organogram ordered by cdLotacao and limited to levels up to
    ''' locNivelCabecalho; its current row is the lotação the report is in, and its nrNivel,
    ''' cdLotacao and nmLotacao feed the level breaks, the level names and the totals-table key.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    Private snpFuncionario As DAORecordset
    ''' <summary>
    ''' Selected contracts joined to their monthly amounts, sorted so that lotação and cargo changes
    ''' arrive in the order snpControleQuebra walks; TabelaWorkGravar and the detail printing read
    ''' its current row.
    ''' </summary>
    Private SnpRelatorio As DAORecordset
    Private snpTipoCalculo As DAORecordset

    'Variáveis para acumuladores totalizadores
    Private snpTabelaWork As DAORecordset

    ''' <summary>
    ''' Edit mask for lotação codes, loaded for the principal organogram on load and replaced by the
    ''' selected organogram's mask on each print; it formats the code in every level name.
    ''' </summary>
    Private LocMascara As String
    '-- Tamanho da máscara da lotação
    Private LocTamanhoMascara As Short
    '-- Número máximo de Niveis da máscara
    Private LocNrNiveisMascara As Short
    '-- Código do organograma principal /cdLotação num contexto)
    Private LoccdOrganograma As Short

    '-- Variáveis utilizadas para impressão
    Private locImprimeCabecalho As Short
    ''' <summary>
    ''' Deepest lotação level the report works with, the larger of the totalization and page-skip
    ''' levels; zero means no lotação grouping, so the lotação cursor never moves and no lotação
    ''' names are printed.
    ''' </summary>
    Private locNivelCabecalho As Short
    ''' <summary>
    ''' Index in locTabNiveis of the deepest open level; Analisar_Quebra_De_Nivel raises it by one
    ''' for a deeper lotação and lowers it when a break closes levels.
    ''' </summary>
    Private locIndNivel As Short

    '-- Variáveis array com estrutura de niveis de totalização
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' Copy of the level names last printed by ImprimeNomeLotacoes, sized to the same bounds as
    ''' locTabNiveis.
    ''' </summary>
    Private locSalvaNiveis() As GlbTotais
    '-- variável com o mês inicial do quadrimestre
    Private LocMesInicioQuadr As Short
    ''' <summary>
    ''' Calculation-type code set from the combo when it loses focus; it filters the financial
    ''' records in ProcessaFuncionarios and is shown in the report title.
    ''' </summary>
    Private locTpCalculo As Short
    Private locImprimeTotal As Short
    ''' <summary>
    ''' Name of this run's per-level totals table; every routine that reads or writes totals builds
    ''' its SQL from it, so the Imprime handler sets it before TabelaWorkCria runs.
    ''' </summary>
    Private locNomeTabelaWork As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Handles a cargo change between consecutive report rows. When CargoLido differs from the last
    ''' cargo, it prints the cargo total if one accumulated, asks for a page break when the current
    ''' lotação is at or above the page-skip level or cargo page skips are on (unless a page was
    ''' just turned), then stores the new cargo. Calling it with 0 at the end forces the last
    ''' cargo's total out as long as that cargo's code is not 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)

        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                'Total do custo e quantidade
                Dim strLinhaTrabalho As String = ""
                ImprimeLinha(strLinhaTrabalho, "")
                locImprimeTotal = 0
                strLinhaTrabalho = "                   Total do Cargo "
                ImprimeLinha(strLinhaTrabalho, "<CR>")
                ' The quantity is right-aligned in four characters after 61 spaces.
                strLinhaTrabalho = String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@")
                ImprimeLinha(strLinhaTrabalho, "")
            End If

            ' nrNivel is that of the lotação under the snpControleQuebra cursor, so a cargo change
            ' inside a lotação deeper than the page-skip level turns the page only when cargo page
            ' skips are on.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0

        End If

    End Sub

    ''' <summary>
    ''' Keeps locTabNiveis in step with the lotação under the snpControleQuebra cursor, NivelLido
    ''' being that lotação's level. A deeper lotação opens one more slot, a new code at the same
    ''' level closes and reopens the slot, and a shallower one closes every slot from locIndNivel up
    ''' to NivelLido. Closing a slot rolls its totals rows and record count into the slot above
    ''' before printing its totals and reinitialising it, because reinitialising deletes those rows.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

        Dim locNivel As Short

        'Verifica se subiu o nível
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            ' Only one slot is opened even when NivelLido is more than one level deeper, and that
            ' slot's Nivel is set to the new index, not to NivelLido.
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        'Verifica se é o mesmo nível
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' The same code at the same level means the cursor has not moved to another lotação,
            ' so nothing is closed.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                Call TabelaWorkAcumula(locIndNivel)
                ' Record counts are carried upward so a parent level still prints its total when
                ' only its children had rows.
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Call Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
                'As duas lotações são diferentes (ambas 002.004) por exemplo.
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        'Desceu o nível
        For locNivel = locIndNivel To NivelLido Step -1
            ' Slot 0 is the grand total and has no parent, so it is printed but never rolled up.
            If locNivel > 0 Then
                Call TabelaWorkAcumula(locNivel)
                locTabNiveis(locNivel - 1).reglidos = locTabNiveis(locNivel - 1).reglidos + locTabNiveis(locNivel).reglidos
            End If
            Call Imprimir_Totais_Por_Nivel(locNivel)
            ' Slots deeper than the new level are blanked; the slot at the new level takes the
            ' lotação now under the cursor.
            If locNivel > NivelLido Then
                Inicializar_Array_De_Niveis(locNivel, True)
            Else
                Call Inicializar_Array_De_Niveis(locNivel, 0)
            End If
        Next

        ' After the loop the counter is NivelLido - 1, so locIndNivel becomes NivelLido; for
        ' NivelLido 0 the counter ends at -1 and locIndNivel goes back to 0.
        locIndNivel = If(locNivel >= 0, locNivel + 1, 0)

    End Sub

    ''' <summary>
    ''' Drops a table by name through supExecutaSQL on the given connection; its result is not
    ''' checked by the callers.
    ''' </summary>
    Private Sub DropTable(ByVal parTable As String, ByVal parDataBase As DAODatabase)

        supExecutaSQL("Drop Table " & parTable, 128, parDataBase)

    End Sub

    ''' <summary>
    ''' Prints one verba's twelve monthly values from the current row of snpWork, which is either
    ''' the report recordset or the totals table since both carry the same columns. Months form
    ''' three groups of four, and each group with a value above zero prints one line through
    ''' glbColunas: columns 4 to 18 hold label and value per month, 19 to 22 the year total.
    ''' Example: only mFev 10 and mJun 5 give two lines, the first with the verba label and Fev
    ''' 10.00, the second with Jun 5.00 and Total 15.00.
    ''' </summary>
    Private Sub ImprimeVerba(ByVal snpWork As DAORecordset)
        Dim Ind As Short

        ' The code is right-aligned in four characters, followed by a hyphen and the first 15
        ' characters of the description, then padded with spaces to 22 characters.
        glbColunas(1).dsTexto = Format6(snpWork("cdVerba").Value, "@@@@") & "-" & Mid(CStr(snpWork("DsVerba").Value), 1, 15)
        glbColunas(1).dsTexto = glbColunas(1).dsTexto & Space(22 - Len6(glbColunas(1).dsTexto))

        ' Each later test overwrites Ind, so it ends as the last group holding a value above zero,
        ' and only that group's line carries the year total.
        If snpWork("mJan").Value > 0 Or snpWork("mFev").Value > 0 Or snpWork("mMar").Value > 0 Or snpWork("mAbr").Value > 0 Then
            'Jan a Abr
            Ind = 1
        End If

        If snpWork("mMai").Value > 0 Or snpWork("mJun").Value > 0 Or snpWork("mJul").Value > 0 Or snpWork("mAgo").Value > 0 Then
            'Mai a Ago
            Ind = 2
        End If

        If snpWork("mSet").Value > 0 Or snpWork("mOut").Value > 0 Or snpWork("mNov").Value > 0 Or snpWork("mDez").Value > 0 Then
            'Set a Dez
            Ind = 3
        End If

        ' A month that is zero or negative leaves its columns blank, and a group whose four months
        ' are all zero or negative prints no line.
        If snpWork("mJan").Value > 0 Or snpWork("mFev").Value > 0 Or snpWork("mMar").Value > 0 Or snpWork("mAbr").Value > 0 Then
            'Jan a Abr
            If snpWork("mJan").Value > 0 Then
                glbColunas(4).dsTexto = "Jan:"
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = Format6(snpWork("mJan").Value, "0.00")
            Else
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = " "
            End If

            If snpWork("mFev").Value > 0 Then
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = "Fev:"
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = Format6(snpWork("mFev").Value, "0.00")
            Else
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = " "
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = " "
            End If

            If snpWork("mMar").Value > 0 Then
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = "Mar:"
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = Format6(snpWork("mMar").Value, "0.00")
            Else
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = " "
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = " "
            End If

            If snpWork("mAbr").Value > 0 Then
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = "Abr:"
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = Format6(snpWork("mAbr").Value, "0.00")
            Else
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = " "
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = " "
            End If

            If Ind = 1 Then
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = "Total:"
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = Format6(snpWork("TotalANo").Value, "0.00")
            Else
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = " "
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = " "
            End If

            supMontaImprimeLinhaDetalhe()
            ' Cleared after the first printed line so later lines of the same verba leave the
            ' label column empty.
            glbColunas(1).dsTexto = ""
        End If

        If snpWork("mMai").Value > 0 Or snpWork("mJun").Value > 0 Or snpWork("mJul").Value > 0 Or snpWork("mAgo").Value > 0 Then
            If snpWork("mMai").Value > 0 Then
                glbColunas(4).dsTexto = "Mai:"
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = Format6(snpWork("mMai").Value, "0.00")
            Else
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = " "
            End If

            If snpWork("mJun").Value > 0 Then
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = "Jun:"
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = Format6(snpWork("mJun").Value, "0.00")
            Else
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = " "
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = " "
            End If

            If snpWork("mJul").Value > 0 Then
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = "Jul:"
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = Format6(snpWork("mJul").Value, "0.00")
            Else
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = " "
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = " "
            End If

            If snpWork("mAgo").Value > 0 Then
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = "Ago:"
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = Format6(snpWork("mAgo").Value, "0.00")
            Else
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = " "
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = " "
            End If

            If Ind = 2 Then
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = "Total:"
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = Format6(snpWork("TotalANo").Value, "0.00")
            Else
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = " "
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = " "
            End If

            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = ""
        End If

        If snpWork("mSet").Value > 0 Or snpWork("mOut").Value > 0 Or snpWork("mNov").Value > 0 Or snpWork("mDez").Value > 0 Then
            If snpWork("mSet").Value > 0 Then
                glbColunas(4).dsTexto = "Set:"
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = Format6(snpWork("mSet").Value, "0.00")
            Else
                glbColunas(4).dsTexto = " "
                glbColunas(5).dsTexto = " "
                glbColunas(6).dsTexto = " "
            End If

            If snpWork("mOut").Value > 0 Then
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = "Out:"
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = Format6(snpWork("mOut").Value, "0.00")
            Else
                glbColunas(7).dsTexto = " "
                glbColunas(8).dsTexto = " "
                glbColunas(9).dsTexto = " "
                glbColunas(10).dsTexto = " "
            End If

            If snpWork("mNov").Value > 0 Then
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = "Nov:"
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = Format6(snpWork("mNov").Value, "0.00")
            Else
                glbColunas(11).dsTexto = " "
                glbColunas(12).dsTexto = " "
                glbColunas(13).dsTexto = " "
                glbColunas(14).dsTexto = " "
            End If

            If snpWork("mDez").Value > 0 Then
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = "Dez:"
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = Format6(snpWork("mDez").Value, "0.00")
            Else
                glbColunas(15).dsTexto = " "
                glbColunas(16).dsTexto = " "
                glbColunas(17).dsTexto = " "
                glbColunas(18).dsTexto = " "
            End If

            If Ind = 3 Then
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = "Total:"
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = Format6(snpWork("TotalANo").Value, "0.00")
            Else
                glbColunas(19).dsTexto = " "
                glbColunas(20).dsTexto = " "
                glbColunas(21).dsTexto = " "
                glbColunas(22).dsTexto = " "
            End If

            supMontaImprimeLinhaDetalhe()
            glbColunas(1).dsTexto = ""
        End If
    End Sub

    ''' <summary>
    ''' Translates the combo text into the calculation-type code kept in locTpCalculo.
    ''' </summary>
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Try
            Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes the extra button-bar event named Seleciona to the selection dialog; other event names
    ''' are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole report: builds per-run work tables, selects the contracts, pivots their
    ''' amounts, and walks the joined rows printing detail lines, level totals and cargo totals
    ''' before dropping the tables and clearing the form. Exceptions go to supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim strSQL As String
        Dim LinhaTrabalho As String
        Dim Ano As Short
        Dim CdVerba As Short
        Dim NomeTabelaSelecao As String
        Dim NomeTabelaComplementar As String
        Dim locNomeTabelaFunc As String
        Dim strLinhaTrabalho As String

        strSQL = ""
        LinhaTrabalho = ""

        Try

            ' Each name joins the work database, a prefix, the user code and a six-digit time
            ' suffix, so runs by different users or at different times get separate tables, and
            ' the prefixes keep the three tables of one run apart.
            NomeTabelaSelecao = NomeDatabaseGPWork & ".DBO.RelINSSSel" & glbCdUsuario & Format6(Timer6() + 10, "000000")
            NomeTabelaComplementar = NomeDatabaseGPWork & ".DBO.RelINSSDados" & glbCdUsuario & Format6(Timer6() + 10, "000000")
            locNomeTabelaWork = NomeDatabaseGPWork & ".DBO.RelTMP" & glbCdUsuario & Format6(Timer6() + 10, "000000")

            ' TabelaWorkCria returns 0 only when creating the table throws, and the run stops
            ' there.
            If Not TabelaWorkCria() Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' An organogram code of 0 in the selection means the one taken from the Empresa table.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Example: totalization level 2 and page-skip level 1 give 2, so lotações down to
            ' level 2 drive names, totals and page breaks.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                ' LocTamanhoMascara is the length of a lotação code at the heading level;
                ' comparing that many leading characters tells which heading-level lotação a
                ' report row belongs to.
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            'Recuperação das lotações no organograma Principal
            glbSQL = "Select * From Lotacao "
            glbSQL = glbSQL & " Where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If locNivelCabecalho > 0 Then
                glbSQL = glbSQL & " and Lotacao.nrNivel <= " & locNivelCabecalho
            End If

            ' Ordered by code so the cursor only ever moves forward, in the same order the report
            ' rows are sorted.
            glbSQL = glbSQL & " order by Lotacao.CdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpControleQuebra) Then
                Exit Sub
            End If

            ' An organogram with no lotações up to the heading level ends the run with a message.
            If snpControleQuebra.EOF Then
                snpControleQuebra.Close()
                supSMsgBox("Não existe lotação para classificação.", vbExclamation)
            Else

                locNomeTabelaFunc = "Funcionario"

                ' When the end date is outside the reference month or inCedencia or inFuncao is
                ' set, employee data comes from a work table built for this selection, and its
                ' name replaces Funcionario in the SQL text further down.
                If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                    locNomeTabelaFunc = "Work" & Format6(Timer6(), "000000")
                    subTabWorkFuncionarioCriacao(locNomeTabelaFunc, dadosSelecaoFuncionario, False, False, False)
                End If

                'Consiste critério último contrato e funcionário em rescisão
                strSQL = " SELECT Pessoa.NmFuncionario, Pessoa.NrCarteiraProf,"
                strSQL = strSQL & " Pessoa.NrSerieCarteiraProf, Pessoa.SgEstadoCarteira,"
                strSQL = strSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
                strSQL = strSQL & " Funcionario.CdCargo, Funcionario.CdLocal,"
                strSQL = strSQL & " Funcionario.DtAdmissao, Funcionario.DtRescisao,"
                strSQL = strSQL & " Lotacao.cdLotacao"

                ' Organogram codes above 100 take each contract's lotação from
                ' TMPSELECAOMATRICULAQUEBRA through cdLotacaoQuebra, filtered by user code and
                ' number; lower codes match the lotação on cdLocal.
                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    strSQL = strSQL & ", cdLotacaoQuebra "
                End If

                'Seleciona todos os funcionários
                strSQL = strSQL & " INTO " & NomeTabelaSelecao
                strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao "

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    strSQL = strSQL & " , TMPSELECAOMATRICULAQUEBRA "
                End If
                strSQL = strSQL & " WHERE Pessoa.CdPessoa = Funcionario.CdPessoa"

                strSQL = strSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                If Not dadosSelecaoFuncionario.inDemitidosMes Then
                    ' Unless inDemitidosMes is set, contracts dismissed on or before one month
                    ' after dtAte minus one day are left out; a dtAte on day 15 gives a cutoff on
                    ' day 14 of the next month. The date goes into the SQL as mm/dd/yyyy between #
                    ' delimiters.
                    strSQL = strSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy") & "#) "
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    ' The quebra table has to be filled before the SELECT INTO that joins it runs.
                    Call GERATMPSELECAOMATRICULAQUEBRA(locNomeTabelaFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    strSQL = strSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                    strSQL = strSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                    strSQL = strSQL & " AND cdUsuario =" & glbCdUsuario
                    strSQL = strSQL & " AND nrUsuario =" & glbNrUsuario
                End If

                If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                    strSQL = strSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
                Else
                    strSQL = strSQL & " AND   Lotacao.cdLocal = Funcionario.cdLocal"
                End If

                strSQL = strSQL & funSQLSelecao(locNomeTabelaFunc, dadosSelecaoFuncionario)
                strSQL = strSQL & " ORDER BY "
                strSQL = strSQL & " Funcionario.CdMatricula, Funcionario.SqContrato"

                If locNomeTabelaFunc <> "Funcionario" Then
                    strSQL = subTabWorkFuncionarioSubstituicao(locNomeTabelaFunc, strSQL)
                End If

                ' Creates NomeTabelaSelecao through SELECT INTO; its name already carries the work
                ' database prefix.
                If Not supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) Then
                    Exit Sub
                End If

                ' With no selected contracts the selection table is dropped and the run ends.
                If Not supExisteSQL("Select * From " & NomeTabelaSelecao, 0, glbDataBaseWorkODBC) Then
                    supSMsgBox("Não existem dados para impressão.", vbExclamation)
                    Call DropTable(NomeTabelaSelecao, glbDataBaseWorkODBC)

                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Fills NomeTabelaComplementar with monthly amounts per contract, year and verba
                ' for the period in the two date fields.
                If Not ProcessaFuncionarios(NomeTabelaSelecao, NomeTabelaComplementar, mskDtDe.FormattedText, mskDtAte.FormattedText, locTpCalculo) Then
                    Call DropTable(NomeTabelaSelecao, glbDataBaseWorkODBC)
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                strSQL = "Select * From " & NomeTabelaSelecao & " F"
                strSQL = strSQL & " Inner Join " & NomeTabelaComplementar & " D ON (F.cdmatricula = D.cdMatricula And F.sqContrato = D.sqContrato)"

                strSQL = strSQL & " Order By "
                ' The sort follows the grouping: cargo first when cargo comes before lotação, then
                ' the lotação code, then cargo when it comes after lotação, then name or
                ' matrícula, year and verba. The break routines see each change once only because
                ' rows arrive in this order; the option tests are bitwise Ands, true only when
                ' both flags are set.
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
                    strSQL = strSQL & " F.CdCargo,"
                End If
                If locNivelCabecalho > 0 Then
                    strSQL = strSQL & " F.cdLotacao, left(F.cdLotacao, " & LocTamanhoMascara & "), "
                End If
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
                    strSQL = strSQL & " F.CdCargo,"
                End If
                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    strSQL = strSQL & " F.nmFuncionario, F.cdMatricula, F.sqContrato, "
                Else
                    strSQL = strSQL & " F.cdMatricula, F.sqContrato, "
                End If
                strSQL = strSQL & "D.Ano, D.CdVerba"

                If supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, SnpRelatorio) Then
                    If SnpRelatorio.EOF Then
                        supSMsgBox("Não existem dados para impressão.", vbExclamation)
                        Call DropTable(NomeTabelaSelecao, glbDataBaseWorkODBC)
                        Call DropTable(NomeTabelaComplementar, glbDataBaseWorkODBC)
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Report width 181; the title parts between <@ and @> carry the company,
                    ' period, calculation type and reference month.
                    If Not supInicializaRelatorio(181, "<@" & glbNomeEmpresa & "@><@Período de " & Format6(mskDtDe.FormattedText, "mm/yyyy") & " até " & Format6(mskDtAte.FormattedText, "mm/yyyy") & " Tipo de Cálculo = " & locTpCalculo & "-" & cboTpCalculo.Text & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) Then
                        Call DropTable(NomeTabelaSelecao, glbDataBaseWorkODBC)
                        Call DropTable(NomeTabelaComplementar, glbDataBaseWorkODBC)
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Slots run from 0, the grand total, to the heading level; with no heading
                    ' level two slots are made.
                    If locNivelCabecalho > 0 Then
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                    Else
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                    End If
                    VB6ArrayMethods.Redim6(locSalvaNiveis, 0, VB6ArrayMethods.UBound6(locTabNiveis, 1))

                    'Totaliza o Geral
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Geral"
                    locTabNiveis(0).reglidos = 0

                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0
                    ' Opens the level slots for the first lotação before any row is counted.
                    Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        ' Stores the first row's cargo so the loop does not treat it as a change.
                        Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                    End If

                    LinhaTrabalho = ""
                    Ano = 0
                    CdVerba = 0
                    While Not SnpRelatorio.EOF
                        ' With cargo before lotação, a new cargo means the lotações start over:
                        ' the cursor goes back to the first lotação and a break to level 1 closes
                        ' and prints every lotação level below the grand total.
                        If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value AndAlso (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                            snpControleQuebra.MoveFirst()

                            Analisar_Quebra_De_Nivel(1)
                        End If

                        ' With lotação before cargo, cargo changes are checked row by row within
                        ' the current lotação.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                            Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                        End If

                        'Testa guarda de quebra.
                        While True
                            ' Moves the lotação cursor forward until its code shares the
                            ' heading-level prefix with the row's lotação, running a level break
                            ' for each lotação it reaches; this relies on both sources being
                            ' sorted by lotação code. With no heading level the loop ends at once.
                            If VB.Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = VB.Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0 Then
                                Exit While
                            End If
                            snpControleQuebra.MoveNext()
                            Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)
                        End While

                        ' A cancel from the print routines ends the loop, but the report is still
                        ' finalised and the tables dropped below.
                        If glbRelatorioCancelado Then Exit While

                        If locNivelCabecalho > 0 Then
                            If locSaltarDePagina Then
                                ' Character 12 is a form feed; glbSaltouPagina then makes the next
                                ' ImprimeLinha repeat the column headings.
                                strLinhaTrabalho = Chr6(12S)
                                supImprimeLinha(strLinhaTrabalho, "")
                                glbSaltouPagina = True
                                locSaltarDePagina = 0
                                locImprimeCabecalho = True
                            End If
                        End If

                        ' Lotação and cargo names follow a page break or a printed total;
                        ' otherwise an analytic report still prints the cargo name after a cargo
                        ' total.
                        If glbSaltouPagina Or locImprimeCabecalho Then
                            locImprimeCabecalho = 0

                            If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                Else
                                    ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                    ImprimeNomeLotacoes(locNivelCabecalho)
                                End If
                            Else
                                ImprimeNomeLotacoes(locNivelCabecalho)
                            End If

                        ElseIf locQuebrouCargo Then
                            If dadosSelecaoFuncionario.inAnalitico Then
                                ImprimeNomeCargo(SnpRelatorio("cdCargo").Value, BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                            End If

                        End If

                        If dadosSelecaoFuncionario.inAnalitico Then
                            ' A new matrícula/contract prints a dashed separator and the employee
                            ' line, and resets year and verba so both print again for this
                            ' employee.
                            If LinhaTrabalho <> Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("sqContrato").Value Then
                                LinhaTrabalho = Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("sqContrato").Value
                                Ano = 0
                                CdVerba = 0
                                strLinhaTrabalho = String6(135, "-")
                                ImprimeLinha(strLinhaTrabalho, "")
                                strLinhaTrabalho = SnpRelatorio("nmFuncionario").Value & " " & Format6(SnpRelatorio("cdMatricula").Value, "@@@@@@-@") & "/" & SnpRelatorio("sqContrato").Value & "    " & SnpRelatorio("dtAdmissao").Value & "   " & SnpRelatorio("dtRescisao").Value
                                ImprimeLinha(strLinhaTrabalho, "")
                            End If

                            If Ano <> SnpRelatorio("Ano").Value Then
                                Ano = SnpRelatorio("Ano").Value
                                CdVerba = 0
                                strLinhaTrabalho = ByVal6(SnpRelatorio("Ano").Value)
                                ImprimeLinha(strLinhaTrabalho, "")
                            End If

                            ' Further rows with the same year and verba, differing only in
                            ' sqHabilitacao, print no detail line but are still added to the
                            ' totals below.
                            If CdVerba <> SnpRelatorio("cdVerba").Value Then
                                CdVerba = SnpRelatorio("cdVerba").Value
                                Call ImprimeVerba(SnpRelatorio)
                            End If

                        End If

                        ' Counts the row at the current lotação's level; a level prints its total
                        ' only when this count is nonzero.
                        locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1

                        ' Adds the row's amounts to the totals table at the current lotação's
                        ' level, whether or not detail lines are printed.
                        Call TabelaWorkGravar()
                        SnpRelatorio.MoveNext()
                    End While

                    ' End of data: closes lotação levels down to 1, forces the last cargo's total
                    ' with cargo 0, then closes level 0 to print the grand total; without cargo
                    ' breaks level 0 is closed directly.
                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        Analisar_Quebra_De_Nivel(1)
                        Analisar_Quebra_De_Cargo(0)
                        Analisar_Quebra_De_Nivel(0)
                    Else
                        Analisar_Quebra_De_Nivel(0)
                    End If
                End If

                ' Finishes the print job, then drops this run's work tables, including the
                ' employee work table when one was built.
                Call supFinalizaRelatorio(Nothing)

                SnpRelatorio.Close()
                Call DropTable(NomeTabelaSelecao, glbDataBaseWorkODBC)
                Call DropTable(NomeTabelaComplementar, glbDataBaseWorkODBC)
                Call DropTable(locNomeTabelaWork, glbDataBaseWorkODBC)

                If locNomeTabelaFunc <> "Funcionario" Then
                    Call DropTable(locNomeTabelaFunc, glbDataBaseWorkODBC)
                End If
            End If

            ' Runs on both branches, resetting the lotação list, the pointer and the form for the
            ' next run.
            snpControleQuebra.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Call supLimpaForm(Me)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form and returns focus to the calculation-type combo.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call Limpa_form()
            supVoltaCampo(cboTpCalculo)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the flags the shared selection form reads, shows it with dadosSelecaoFuncionario, and
    ''' copies the chosen period back into the two date fields that the Imprime handler passes to
    ''' ProcessaFuncionarios.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the principal organogram and its lotação mask once, then fills the defaults through
    ''' Limpa_form.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = MousePointerConstants.vbHourglass
            LoccdOrganograma = ProcuraOrganogramaPrincipal()
            LocMascara = ProcuraMascaraLotacao(LoccdOrganograma)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Call Limpa_form()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Errors are ignored so unloading goes on even if closing the calculation-type recordset
    ''' fails; inOrganogramaQuebra goes back to -1 as Limpa_form sets it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        snpTipoCalculo.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = -1
    End Sub

    ''' <summary>
    ''' Prints the column headings: an employee heading line in analytic mode, then the verba
    ''' heading.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim locStrLinhaTrabalho As String

        If dadosSelecaoFuncionario.inAnalitico Then
            locStrLinhaTrabalho = "Nome" & String6(19, " ") & "Matrícula/Contrato   Admissão     Rescisão"
            supImprimeLinha(locStrLinhaTrabalho, "")
        End If

        locStrLinhaTrabalho = "  Verba"
        supImprimeLinha(locStrLinhaTrabalho, "")
    End Sub

    ''' <summary>
    ''' Prints one line, first repeating the column headings whenever glbSaltouPagina says a page
    ''' was just turned.
    ''' </summary>
    Private Sub ImprimeLinha(ByRef pLinhaTrabalho As String, ByVal pParametrosImpressao As String)

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        supImprimeLinha(pLinhaTrabalho, pParametrosImpressao)

    End Sub

    ''' <summary>
    ''' Prints the cargo as code, hyphen and description with the &lt;N&gt; option, then a blank
    ''' line, and clears locQuebrouCargo so the name is not printed again until the next cargo
    ''' total. glbSQL serves only as a text buffer here.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        glbSQL = parcdCargo & " - " & parDsCargo
        ImprimeLinha(glbSQL, "<N>")

        Dim locStrLinhaTrabalho As String
        locStrLinhaTrabalho = ""
        ImprimeLinha(locStrLinhaTrabalho, "")

        locQuebrouCargo = False

    End Sub

    ''' <summary>
    ''' Prints the names of levels 1 to parNivel, each indented by as many spaces as its level
    ''' number, and copies them into locSalvaNiveis. The heading request is cleared even at level 0,
    ''' where nothing is printed.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        Dim locNivel As Short, locInd As Short
        Dim locStrLinhaTrabalho As String

        locImprimeCabecalho = 0

        If parNivel = 0 Then Exit Sub

        ' When fewer lines remain on the page than there are names to print, the rest of the page
        ' is filled with blank lines so the block of names is not split.
        If glbLinhasRestantes < parNivel Then
            For locInd = 1 To glbLinhasRestantes
                locStrLinhaTrabalho = ""
                supImprimeLinha(locStrLinhaTrabalho, "")
            Next
        End If

        ' Column headings come first if the blank lines above or an earlier break turned the page.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        For locNivel = 1 To parNivel
            glbSQL = String6(locTabNiveis(locNivel).Nivel, " ") & locTabNiveis(locNivel).nome
            supImprimeLinha(glbSQL, "<N>")
            locSalvaNiveis(locNivel).Nivel = locTabNiveis(locNivel).Nivel
            locSalvaNiveis(locNivel).nome = locTabNiveis(locNivel).nome
        Next

        locStrLinhaTrabalho = ""
        supImprimeLinha(locStrLinhaTrabalho, "")
    End Sub

    ''' <summary>
    ''' Prints one level's totals from the totals table under a "Total-" line with the level name,
    ''' grouped by year and verba. Levels deeper than the totalization level and levels with no
    ''' counted rows print nothing. It must run after TabelaWorkAcumula has read the level's rows
    ''' and before Inicializar_Array_De_Niveis deletes them.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim Ano As Short
        Dim Ind As Short
        Dim strLinhaTrabalho As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then
                ' A total at or above the page-skip level asks for a page break, and
                ' locImprimeCabecalho asks for lotação names before the next detail line.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If

                locImprimeCabecalho = True
                glbSQL = "SELECT * FROM " & locNomeTabelaWork

                glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & Nivel
                glbSQL = glbSQL & " Order By nrNivel, Ano, cdVerba"

                If Not supConsultaSQL(glbSQL, 0, glbDataBaseWorkODBC, snpTabelaWork) Then
                    Exit Sub
                End If

                If snpTabelaWork.EOF Then
                    snpTabelaWork.Close()
                    Exit Sub
                End If

                Ano = 0
                Ind = 0

                strLinhaTrabalho = ""
                ImprimeLinha(strLinhaTrabalho, "")
                strLinhaTrabalho = "Total-" & locTabNiveis(Nivel).nome
                ImprimeLinha(strLinhaTrabalho, "<N>")
                strLinhaTrabalho = ""
                ImprimeLinha(strLinhaTrabalho, "")

                While Not snpTabelaWork.EOF
                    If Ano <> snpTabelaWork("Ano").Value Then
                        Ano = snpTabelaWork("Ano").Value
                        Ind = 0
                        strLinhaTrabalho = ByVal6(snpTabelaWork("Ano").Value)
                        ImprimeLinha(strLinhaTrabalho, "")
                    End If

                    ' Ind holds the last verba printed within the year and is reset to 0 for each
                    ' new year.
                    If Ind <> snpTabelaWork("cdVerba").Value Then
                        Ind = snpTabelaWork("cdVerba").Value
                        Call ImprimeVerba(snpTabelaWork)
                    End If

                    snpTabelaWork.MoveNext()
                End While

                strLinhaTrabalho = ""
                ImprimeLinha(strLinhaTrabalho, "")

                snpTabelaWork.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets one slot: with ZeraNivel set it is blanked, otherwise it takes the lotação under the
    ''' snpControleQuebra cursor, named as masked code, hyphen and nmLotacao, with Nivel set to the
    ''' slot index. Either way the count goes to 0 and the slot's rows are deleted from the totals
    ''' table, so totals must be rolled up and printed before this is called.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).reglidos = 0

        'REMOVER REGISTROS DO NIVEL NA TABELA DE RELATORIO
        glbSQL = "DELETE * FROM " & locNomeTabelaWork
        glbSQL = glbSQL & " WHERE nrNivel = " & Nivel

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Enables printing, reloads the calculation-type combo and selects the entry it returns, and
    ''' sets the period to the reference month in both the selection data and the date fields.
    ''' Example: a reference on day 1 of a month ends on day 1 of the next month minus one day, the
    ''' last day of that month.
    ''' </summary>
    Private Sub Limpa_form()

        Dim locIndex As Short

        Try
            sbbButtonBar.set_ButtonEnabled("Imprime", True)

            Call cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locIndex, False)

            cboTpCalculo.ListIndex = locIndex

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy")

            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")

            mskDtDe.Text = glbDtRef

            mskDtAte.Text = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills parTabelaDados with one row per selected contract, year, calculation type,
    ''' sqHabilitacao and verba, summing Valor per month into mJan to mDez and over the year into
    ''' TotalAno. Only financial records of verbas listed under cdTipoProcesso 14, of parTipoCalculo
    ''' and with competence between the two dates count. Returns True only when the SELECT INTO
    ''' runs.
    ''' </summary>
    Private Function ProcessaFuncionarios(ByVal parTabelaSeleciona As String, ByVal parTabelaDados As String, ByVal parDataDe As String, ByVal parDataAte As String, ByVal parTipoCalculo As Short) As Boolean
        Dim sql As String

        ProcessaFuncionarios = False

        sql = "Select "
        sql = sql & "   F.cdMatricula,"
        sql = sql & "   F.SqContrato,"
        sql = sql & "   Query.Ano,"
        sql = sql & "   Query.tpCalculo,"
        sql = sql & "   Query.sqHabilitacao,"
        sql = sql & "   Query.cdVerba,"
        sql = sql & "   Query.dsVerba,"
        ' Grouping by Ano keeps years apart, so a period longer than a year gives one row per year
        ' for the same verba.
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 1 then Query.Valor else 0 end) 'mJan',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 2 then Query.Valor else 0 end) 'mFev',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 3 then Query.Valor else 0 end) 'mMar',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 4 then Query.Valor else 0 end) 'mAbr',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 5 then Query.Valor else 0 end) 'mMai',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 6 then Query.Valor else 0 end) 'mJun',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 7 then Query.Valor else 0 end) 'mJul',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 8 then Query.Valor else 0 end) 'mAgo',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 9 then Query.Valor else 0 end) 'mSet',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 10 then Query.Valor else 0 end) 'mOut',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 11 then Query.Valor else 0 end) 'mNov',"
        sql = sql & "   SUM(case MONTH(Query.dtCompetencia) when 12 then Query.Valor else 0 end) 'mDez',"
        sql = sql & "   SUM(Query.Valor) As TotalAno"
        sql = sql & " INTO " & parTabelaDados
        sql = sql & "  From " & parTabelaSeleciona & " F"
        sql = sql & "  Inner Join"
        sql = sql & "    ("
        ' Valor nets the base value against the C and D adjustments per competence, the rule
        ' chosen by the verba's TpCategoria. Other categories: vlMes 100, C 20, D 10 gives 120 >
        ' 10, so 110. Category D: vlMes 100, C 30, D 5 gives 105 > 30, so 75; vlMes 10, C 50, D 0
        ' gives 10 < 50, so 40.
        sql = sql & "    SELECT Year(QueryFF.dtCompetencia) as Ano, QueryFF.*, V1.TpCategoria,"
        sql = sql & "          Case V1.TpCategoria"
        sql = sql & "             WHEN 'D' THEN"
        sql = sql & "                Case WHEN(vlMes + vlRetificadoD) > vlRetificadoC"
        sql = sql & "                THEN"
        sql = sql & "                   vlMes -vlRetificadoC + vlRetificadoD"
        sql = sql & "                Else"
        sql = sql & "                   vlRetificadoC -vlMes - vlRetificadoD"
        sql = sql & "                End"
        sql = sql & "             Else"
        sql = sql & "             Case WHEN(vlMes + vlRetificadoC) > vlRetificadoD"
        sql = sql & "             THEN"
        sql = sql & "                vlMes + vlRetificadoC - vlRetificadoD"
        sql = sql & "             Else"
        sql = sql & "                vlRetificadoD - vlMes + vlRetificadoC"
        sql = sql & "             End"
        sql = sql & "          END As Valor"
        sql = sql & "    From"
        sql = sql & "    ("
        sql = sql & "    SELECT"
        sql = sql & "    FF.cdMatricula, FF.sqContrato,"
        sql = sql & "    FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba, V.dsVerba,"
        ' Rows are split by inRetificacao: B into vlMes, C into vlRetificadoC and D into
        ' vlRetificadoD; any other flag adds to none of them.
        sql = sql & "    SUM(case inRetificacao when 'B' then vlMensal else 0 end) vlMes,"
        sql = sql & "    SUM(case inRetificacao when 'C' then vlMensal else 0 end) vlRetificadoC,"
        sql = sql & "    SUM(case inRetificacao when 'D' then vlMensal else 0 end) vlRetificadoD"
        sql = sql & "    From FICHAFINANCEIRA FF"
        sql = sql & "    Inner Join  Verba V ON (V.CdVerba = FF.cdVerba)"
        sql = sql & "    Where FF.cdVerba in (SELECT cdVerba FROM VerbaTipoProcesso WHERE cdTipoProcesso = 14)"
        sql = sql & "      AND FF.tpCalculo = " & parTipoCalculo
        ' Dates become mm/dd/yyyy between # delimiters, and BETWEEN includes both ends.
        sql = sql & "      AND (FF.DtCompetencia between #" & Format6(parDataDe, "mm/dd/yyyy") & "# And #" & Format6(parDataAte, "mm/dd/yyyy") & "#)"
        sql = sql & "    Group by FF.cdMatricula, FF.sqContrato, FF.dtCompetencia, FF.tpCalculo, FF.sqHabilitacao, FF.cdVerba, V.dsVerba"
        sql = sql & "    ) as QueryFF"
        sql = sql & "    INNER JOIN VERBA V1 ON (V1.CdVerba = QueryFF.CdVerba)"
        sql = sql & "    ) as Query"
        sql = sql & "   ON (F.cdMatricula = Query.cdMatricula AND F.SqContrato = Query.sqContrato)"
        sql = sql & "    Group By"
        sql = sql & "     F.cdMatricula,"
        sql = sql & "     F.SqContrato,"
        sql = sql & "     Query.Ano,"
        sql = sql & "     Query.tpCalculo,"
        sql = sql & "     Query.sqHabilitacao,"
        sql = sql & "     Query.cdVerba,"
        sql = sql & "     Query.dsVerba"
        sql = sql & "  Order By"
        sql = sql & "     F.cdMatricula,"
        sql = sql & "     F.SqContrato,"
        sql = sql & "     Query.Ano,"
        sql = sql & "     Query.tpCalculo,"
        sql = sql & "     Query.sqHabilitacao,"
        sql = sql & "     Query.cdVerba,"
        sql = sql & "     Query.dsVerba"

        If supExecutaSQL(sql, 0, glbDatabaseEmpresaODBC) Then
            ProcessaFuncionarios = True
        End If

    End Function

    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row, or 0 when there is no row or the query
    ''' fails.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short

        Dim Snp As DAORecordset

        ProcuraOrganogramaPrincipal = 0

        glbSQL = "SELECT * from Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, Snp) Then Exit Function
        ProcuraOrganogramaPrincipal = If(Snp.EOF, 0, Snp("cdOrganograma").Value)

        Snp.Close()

    End Function

    ''' <summary>
    ''' Rolls each totals row of nivelAtual into level nivelAtual - 1 by year and verba: a missing
    ''' parent row is inserted as a copy, an existing one gets each month and the year total added.
    ''' Example: a level-2 row with mJan 10 and a level-1 row for the same year and verba with mJan
    ''' 3 leave the level-1 row at 13. It works through the shared snpTabelaWork, so it cannot
    ''' overlap Imprimir_Totais_Por_Nivel.
    ''' </summary>
    Private Sub TabelaWorkAcumula(ByVal nivelAtual As Short)

        Dim snpTabelaWorkDestino As DAORecordset

        glbSQL = "SELECT * FROM " & locNomeTabelaWork
        ' Reads only the level being closed; parent rows are looked up one at a time inside the
        ' loop.
        glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrnivel = " & nivelAtual

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTabelaWork) Then
            Exit Sub
        End If

        While Not snpTabelaWork.EOF

            glbSQL = "SELECT * FROM " & locNomeTabelaWork
            glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & nivelAtual - 1
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & snpTabelaWork("Ano").Value
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & snpTabelaWork("cdVerba").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTabelaWorkDestino) Then
                snpTabelaWork.Close()
                Exit Sub
            End If

            With snpTabelaWorkDestino

                If .EOF Then
                    glbSQL = "INSERT INTO " & locNomeTabelaWork & " ("
                    glbSQL = glbSQL & "nrNivel, "
                    glbSQL = glbSQL & "Ano, "
                    glbSQL = glbSQL & "CdVerba, "
                    glbSQL = glbSQL & "DsVerba, "
                    glbSQL = glbSQL & "mJan, "
                    glbSQL = glbSQL & "mFev, "
                    glbSQL = glbSQL & "mMar, "
                    glbSQL = glbSQL & "mAbr, "
                    glbSQL = glbSQL & "mMai, "
                    glbSQL = glbSQL & "mJun, "
                    glbSQL = glbSQL & "mJul, "
                    glbSQL = glbSQL & "mAgo, "
                    glbSQL = glbSQL & "mSet, "
                    glbSQL = glbSQL & "mOut, "
                    glbSQL = glbSQL & "mNov, "
                    glbSQL = glbSQL & "mDez, "
                    glbSQL = glbSQL & "TotalAno) "
                    glbSQL = glbSQL & "VALUES"
                    glbSQL = glbSQL & " (" & snpTabelaWork("nrNivel").Value - 1
                    glbSQL = glbSQL & ", " & snpTabelaWork("Ano").Value
                    glbSQL = glbSQL & ", " & snpTabelaWork("cdVerba").Value
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(snpTabelaWork("DsVerba").Value) & """"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJan").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mFev").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mMar").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mAbr").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mMai").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJun").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJul").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mAgo").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mSet").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mOut").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mNov").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("mDez").Value)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTabelaWork("TotalANo").Value)
                    glbSQL = glbSQL & ")"

                Else
                    glbSQL = "UPDATE " & locNomeTabelaWork & " SET"
                    glbSQL = glbSQL & "  mJan= " & locNomeTabelaWork & ".mJan + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJan").Value)
                    glbSQL = glbSQL & " ,mFev= " & locNomeTabelaWork & ".mFev + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mFev").Value)
                    glbSQL = glbSQL & " ,mMar= " & locNomeTabelaWork & ".mMar + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mMar").Value)
                    glbSQL = glbSQL & " ,mAbr= " & locNomeTabelaWork & ".mAbr + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mAbr").Value)
                    glbSQL = glbSQL & " ,mMai= " & locNomeTabelaWork & ".mMai + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mMai").Value)
                    glbSQL = glbSQL & " ,mJun= " & locNomeTabelaWork & ".mJun + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJun").Value)
                    glbSQL = glbSQL & " ,mJul= " & locNomeTabelaWork & ".mJul + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mJul").Value)
                    glbSQL = glbSQL & " ,mAgo= " & locNomeTabelaWork & ".mAgo + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mAgo").Value)
                    glbSQL = glbSQL & " ,mSet= " & locNomeTabelaWork & ".mSet + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mSet").Value)
                    glbSQL = glbSQL & " ,mOut= " & locNomeTabelaWork & ".mOut + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mOut").Value)
                    glbSQL = glbSQL & " ,mNov= " & locNomeTabelaWork & ".mNov + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mNov").Value)
                    glbSQL = glbSQL & " ,mDez= " & locNomeTabelaWork & ".mDez + " & supConverteNumeroFormatoAmericano(snpTabelaWork("mDez").Value)
                    glbSQL = glbSQL & " ,TotalAno= " & locNomeTabelaWork & ".TotalAno + " & supConverteNumeroFormatoAmericano(snpTabelaWork("TotalANo").Value)

                    glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpTabelaWork("nrNivel").Value - 1
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & snpTabelaWork("Ano").Value
                    glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & snpTabelaWork("cdVerba").Value

                End If

                ' The lookup was needed only for its EOF, to choose between INSERT and UPDATE, so
                ' it is closed before the write.
                snpTabelaWorkDestino.Close()

                If Not supExecutaSQL(glbSQL, 0, glbDataBaseWorkODBC) Then
                    Exit Sub
                End If
                snpTabelaWork.MoveNext()

            End With

        End While

        snpTabelaWork.Close()

    End Sub

    ''' <summary>
    ''' Creates the per-level totals table keyed by nrNivel, Ano and cdVerba, with a CURRENCY column
    ''' per month and TotalAno. Returns -1 unless creation throws, in which case it shows the
    ''' translated error and returns 0.
    ''' </summary>
    Private Function TabelaWorkCria() As Short

        TabelaWorkCria = -1

        Try

            If Not supCreateRecordset("CREATE TABLE " & locNomeTabelaWork & " (" & "nrNivel SMALLINT NOT NULL," & "Ano SMALLINT NOT NULL," & "cdVerba SMALLINT NOT NULL," & "dsVerba VARCHAR (50) NULL," & "mJan CURRENCY NULL," & "mFev CURRENCY NULL," & "mMar CURRENCY NULL," & "mAbr CURRENCY NULL," & "mMai CURRENCY NULL," & "mJun CURRENCY NULL," & "mJul CURRENCY NULL," & "mAgo CURRENCY NULL," & "mSet CURRENCY NULL," & "mOut CURRENCY NULL," & "mNov CURRENCY NULL," & "mDez CURRENCY NULL," & "TotalAno CURRENCY NULL)", 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then Exit Function

        Catch ex As Exception
            TabelaWorkCria = 0
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Adds the current report row to the totals table at the level of the lotação under the
    ''' snpControleQuebra cursor, keyed by year and verba: a new row is inserted when none exists,
    ''' otherwise each month and the year total are added. It is the same upsert as
    ''' TabelaWorkAcumula, but its source is SnpRelatorio.
    ''' </summary>
    Private Sub TabelaWorkGravar()

        Dim snpTabelaWorkDestino As DAORecordset

        glbSQL = "SELECT * FROM " & locNomeTabelaWork

        glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpControleQuebra("nrNivel").Value
        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & SnpRelatorio("Ano").Value
        glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & SnpRelatorio("cdVerba").Value

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpTabelaWorkDestino) Then
            Exit Sub
        End If

        With snpTabelaWorkDestino

            ' No row means this level has no total yet for this year and verba.
            If .EOF Then
                glbSQL = "INSERT INTO " & locNomeTabelaWork & " ("
                glbSQL = glbSQL & "nrNivel, "
                glbSQL = glbSQL & "Ano, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "DsVerba, "
                glbSQL = glbSQL & "mJan, "
                glbSQL = glbSQL & "mFev, "
                glbSQL = glbSQL & "mMar, "
                glbSQL = glbSQL & "mAbr, "
                glbSQL = glbSQL & "mMai, "
                glbSQL = glbSQL & "mJun, "
                glbSQL = glbSQL & "mJul, "
                glbSQL = glbSQL & "mAgo, "
                glbSQL = glbSQL & "mSet, "
                glbSQL = glbSQL & "mOut, "
                glbSQL = glbSQL & "mNov, "
                glbSQL = glbSQL & "mDez, "
                glbSQL = glbSQL & "TotalAno) "
                glbSQL = glbSQL & "VALUES "

                glbSQL = glbSQL & " (" & snpControleQuebra("nrNivel").Value
                glbSQL = glbSQL & ", " & SnpRelatorio("Ano").Value
                glbSQL = glbSQL & ", " & SnpRelatorio("cdVerba").Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas(SnpRelatorio("DsVerba").Value) & """"

                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJan").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mFev").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mMar").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mAbr").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mMai").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJun").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJul").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mAgo").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mSet").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mOut").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mNov").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("mDez").Value)
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(SnpRelatorio("TotalANo").Value)

                glbSQL = glbSQL & ")"

            Else

                glbSQL = "UPDATE " & locNomeTabelaWork & " SET"
                glbSQL = glbSQL & "  mJan= " & locNomeTabelaWork & ".mJan + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJan").Value)
                glbSQL = glbSQL & " ,mFev= " & locNomeTabelaWork & ".mFev + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mFev").Value)
                glbSQL = glbSQL & " ,mMar= " & locNomeTabelaWork & ".mMar + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mMar").Value)
                glbSQL = glbSQL & " ,mAbr= " & locNomeTabelaWork & ".mAbr + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mAbr").Value)
                glbSQL = glbSQL & " ,mMai= " & locNomeTabelaWork & ".mMai + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mMai").Value)
                glbSQL = glbSQL & " ,mJun= " & locNomeTabelaWork & ".mJun + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJun").Value)
                glbSQL = glbSQL & " ,mJul= " & locNomeTabelaWork & ".mJul + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mJul").Value)
                glbSQL = glbSQL & " ,mAgo= " & locNomeTabelaWork & ".mAgo + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mAgo").Value)
                glbSQL = glbSQL & " ,mSet= " & locNomeTabelaWork & ".mSet + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mSet").Value)
                glbSQL = glbSQL & " ,mOut= " & locNomeTabelaWork & ".mOut + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mOut").Value)
                glbSQL = glbSQL & " ,mNov= " & locNomeTabelaWork & ".mNov + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mNov").Value)
                glbSQL = glbSQL & " ,mDez= " & locNomeTabelaWork & ".mDez + " & supConverteNumeroFormatoAmericano(SnpRelatorio("mDez").Value)
                glbSQL = glbSQL & " ,TotalAno= " & locNomeTabelaWork & ".TotalAno + " & supConverteNumeroFormatoAmericano(SnpRelatorio("TotalANo").Value)

                glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpControleQuebra("nrNivel").Value
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & SnpRelatorio("Ano").Value
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & SnpRelatorio("cdVerba").Value

            End If

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseWorkODBC) Then
                Exit Sub
            End If

            snpTabelaWorkDestino.Close()

        End With

    End Sub
End Class
