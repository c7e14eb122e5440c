Imports System.Windows.Forms
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary

''' <summary>
''' Callers must assign the public glf fields before MostraTela, because Form_Load reads
''' glfTipoManutencao to shape the grid and reads glfTagTelaPosicaoEmpenho before permissions are
''' loaded.
''' </summary>
Public Class frmAlteraAliquotaRetencao
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Wraps the trgAliquotas grid. Its Dados container holds the rows the user edits, and every
    ''' total check, duplicate check and save reads from it.
    ''' </summary>
    Dim glfClasseGrid As New SULibrary.clsGridData
    ''' <summary>
    ''' Selects the Retencao, Liquidacao or Emissao behaviour in loading, validation, AtribuiCampos
    ''' and saving. The enum's zero value is replaced by Retencao in Form_Load.
    ''' </summary>
    Public glfTipoManutencao As enuTipoManutencaoAliquotas
    ''' <summary>
    ''' Identifies the ControleRetencao entry queried in Retencao mode. Before a save it is also the
    ''' key for deleting existing DetalhamentoRetencao rows, and a value of 0 skips that delete.
    ''' </summary>
    Public glfNrLancamentoControleRetencao As Integer
    ''' <summary>
    ''' Set from the parameter nrSequencia in Liquidacao mode and written into nrSequenciaLiquidacao
    ''' of each edited row.
    ''' </summary>
    Public glfNrLancamentoLiquidacao As Integer
    ''' <summary>
    ''' Kept as text because it is concatenated into SQL filters. It is converted with CInt, CShort
    ''' or Val wherever a number is needed, and Liquidacao and Emissao overwrite it from the
    ''' parameter container.
    ''' </summary>
    Public glfcdUG As String = ""
    Public glfTipoRateio As Short
    ''' <summary>
    ''' Stored into inMovimentoRestos as "S" or "N" by AtribuiCampos, and in Liquidacao passed to
    ''' BuscaAliquotaLiquidacao to choose which rates are loaded.
    ''' </summary>
    Public glfMovimentoRestos As Boolean
    ''' <summary>
    ''' Copied into the control menu's Tag at Form_Load before permissions are read from that menu.
    ''' </summary>
    Public glfTagTelaPosicaoEmpenho As Short
    ''' <summary>
    ''' Liquidacao mode only. It holds the restos category when that is not "0", otherwise the
    ''' expense nature, and it decides through locclsDetContribuicao whether the regime column is
    ''' shown.
    ''' </summary>
    Dim glfCdNaturezaDespesa As String = ""
    ''' <summary>
    ''' Read from the idTipoRetencao column and passed to fugRegistroAlterado, so a save can detect
    ''' that the control entry changed since it was loaded.
    ''' </summary>
    Dim glfTipoRetencao As enumIdTipoRetencao

    ''' <summary>
    ''' The fields from here to glfCdRetencao are filled from the single ControleRetencao row read
    ''' in Retencao mode. AtribuiCampos later copies several of them into each edited grid row.
    ''' </summary>
    Private glfIdTipo As Short
    Private glfdtAnoEmissao As Short
    Private glfDtAnoEmissaoDoctoExtra As Short
    Private glfcdUnidadeGestoraDoctoExtra As Short
    Private glfcdContaContabil As String = ""
    Private glfnrEmpenho As String = ""
    Private glfnrSequenciaSubempenho As String = ""
    Private glfNrDocumentoExtra As String = ""
    Private glfdtMovimento As Date
    Private glfNrLancamento As Integer
    ''' <summary>
    ''' Retention total. In Retencao mode the sum of nonzero grid amounts must equal it exactly
    ''' before a save is allowed.
    ''' </summary>
    Private glfVlRetencao As Decimal
    ''' <summary>
    ''' Movement value taken from the parameters in Liquidacao and Emissao. In Emissao the grid
    ''' amounts must add up to it, and the "Valor a Detalhar" label shows what is still missing.
    ''' </summary>
    Private glfvlMovimento As Decimal
    Private glfCdRetencao As Integer
    ''' <summary>
    ''' RateioControleRet and UnidadeGestora are set on this object before each of its rate-loading
    ''' calls in subCarregaDadosLabels.
    ''' </summary>
    Private glfclsRetencao As New clsRetencao

    ''' <summary>
    ''' Sequence resolved by the CASE in the Retencao query. AtribuiCampos writes it into
    ''' nrSequenciaLiquidacao of edited rows.
    ''' </summary>
    Private glfNrSequencia As Integer


    ''' <summary>
    ''' Bound to the DetalhamentoRetencao table. Its Data holds the rows loaded per mode, lends its
    ''' field list to the grid, and on save is refilled from the grid; it is switched from select to
    ''' update-insert keyed by cdUnidadeGestora and nrSequencia.
    ''' </summary>
    Private locclsDetalhamentoRetencao As New clsContainerDB
    ''' <summary>
    ''' Contribution helper, initialized at the start of subCarregaDadosLabels. It supplies the CC36
    ''' detail rows, the regime and contribution-type lookups, validations and tooltip descriptions.
    ''' </summary>
    Private locclsDetContribuicao As New clsDetContribuicoesPrev

    ''' <summary>
    ''' Parameter container received in MostraTela. Each mode reads its own fields from it, and
    ''' Emissao also writes the edited rows back into its clsDetalhamentos object.
    ''' </summary>
    Private glfParametrosTela As SULibrary.clsContainer

    ''' <summary>
    ''' True from MostraTela until Form_Unload runs, and exposed through EmExecucao.
    ''' </summary>
    Private glfEmExecucao As Boolean

    ''' <summary>
    ''' Reset to 0 by MostraTela. No other method in this class assigns it.
    ''' </summary>
    Private glfStatusProcesso As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ReadOnly Property StatusProcesso As Short
        Get
            Return glfStatusProcesso
        End Get
    End Property

    ''' <summary>
    ''' Lets the caller check whether the form is still open. Form_Unload sets it to False.
    ''' </summary>
    ReadOnly Property EmExecucao As Boolean
        Get
            Return glfEmExecucao
        End Get
    End Property

    ''' <summary>
    ''' Marks the form as running and stores the parameters before Load6, because Form_Load,
    ''' subCarregaDadosLabels and the save read glfParametrosTela. Show is called with 1, following
    ''' the VB6 convention for a modal window. Any exception is translated and shown instead of
    ''' being raised.
    ''' </summary>
    Public Sub MostraTela(parParametros As SULibrary.clsContainer)
        Try
            glfStatusProcesso = 0
            glfEmExecucao = True

            glfParametrosTela = parParametros

            VBLibrary.VB6Methods.Load6(Me)

            Me.Caption = "Contribuições Previdenciárias"

            Me.Show(1, Nothing)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), 48)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header labels and locclsDetalhamentoRetencao.Data for the current mode, and may
    ''' disable Grava. subCarregaDadosGrid depends on the rows left in Data, so it must run after
    ''' this method.
    ''' </summary>
    Private Sub subCarregaDadosLabels()
        Dim locObjRecordset As VBLibrary.DAORecordset
        Dim locclsDetalhamentos As SULibrary.clsContainer
        Dim locContainerDetCC As New SULibrary.clsContainer

        Try

            ' The helper is initialized before its properties are set, and it is initialized on
            ' every reload.
            locclsDetContribuicao.Inicializa(glbExercicio, glbUFPrefeitura, glbCdUgCriacao)

            ' This parameter is read in all three modes, so the caller must supply
            ' idObrigacaoReconhecida whatever the mode.
            locclsDetContribuicao.IdObrigacaoPorCompetencdia = CBool(glfParametrosTela.FieldByName("idObrigacaoReconhecida").AsBoolean)
            locclsDetContribuicao.RestosAPagar = False

            ' Data is emptied first so a reload through Limpa does not append the rows again.
            locclsDetalhamentoRetencao.Data.DeleteAll()


            ' Retencao mode reads the control entry from the database. The UG and entry number are
            ' concatenated directly into the SQL.
            If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then

                ' The CASE resolves the sequence. When ControleRetencao has nrSequencia 0, it
                ' takes nrSequenciaLiquidacao from the RetencaoEmpenho row with the same UG,
                ' empenho keys and retention code, or 0 if there is none. For example,
                ' CR.nrSequencia 0 with a matching row holding 7 gives 7, and CR.nrSequencia 5
                ' gives 5.
                If Not supCreateRecordset("" _
                    & " SELECT " _
                    & "     CASE" _
                    & "        WHEN CR.nrSequencia = 0" _
                    & "        THEN COALESCE((" _
                    & "              SELECT nrSequenciaLiquidacao" _
                    & "              FROM RetencaoEmpenho RE" _
                    & "              WHERE RE.cdUnidadeGestora = CR.cdUnidadeGestora" _
                    & "                AND RE.idEmpenho = CR.idEmpenho" _
                    & "                AND RE.dtAnoEmissao = CR.dtAnoEmissao" _
                    & "                AND RE.nrEmpenho = CR.nrEmpenho" _
                    & "                AND RE.nrSequenciaSubEmpenho = CR.nrSequenciaSubEmpenho" _
                    & "                AND RE.cdRetencao = CR.cdRetencao" _
                    & "              ),0)" _
                    & "        ELSE CR.nrSequencia" _
                    & "        END nrSequencia" _
                    & "    ,CR.dtAnoEmissao" _
                    & "    ,CR.dtAnoEmissaoDoctoExtra" _
                    & "    ,CR.cdUnidadeGestoraDoctoExtra" _
                    & "    ,CR.cdContaContabil" _
                    & "    ,CR.nrEmpenho" _
                    & "    ,CR.nrSequenciaSubempenho" _
                    & "    ,CR.nrDocumentoExtra" _
                    & "    ,CR.dtMovimento" _
                    & "    ,CR.nrLancamento" _
                    & "    ,CR.vlRetencao" _
                    & "    ,CR.cdRetencao" _
                    & "    ,CR.nrSequencia" _
                    & "    ,CR.idTipo AS idTipoRetencao" _
                    & "    ,RET.idTipo" _
                    & " FROM ControleRetencao CR" _
                    & " INNER JOIN DATAVIEW_PPARETENCAO RET ON RET.cdRetencao = CR.cdRetencao" _
                    & " WHERE CR.cdUnidadeGestora = " & glfcdUG _
                    & "    AND CR.nrLancamento = " & glfNrLancamentoControleRetencao _
                    , 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, locObjRecordset) Then
                    ' A failed query leaves the labels and Data empty with no further message from
                    ' this method.
                    Exit Sub
                End If

                ' Only the current (first) row of the recordset is read. The values are cast into
                ' the typed fields used by labels, AtribuiCampos and the save.
                glfIdTipo = CShort(locObjRecordset("idTipo").Value)
                glfdtAnoEmissao = CShort(locObjRecordset("dtAnoEmissao").Value)
                glfDtAnoEmissaoDoctoExtra = CShort(locObjRecordset("dtAnoEmissaoDoctoExtra").Value)
                glfcdUnidadeGestoraDoctoExtra = CShort(locObjRecordset("cdUnidadeGestoraDoctoExtra").Value)
                glfcdContaContabil = CStr(locObjRecordset("cdContaContabil").Value)
                glfnrEmpenho = CStr(locObjRecordset("nrEmpenho").Value)
                glfnrSequenciaSubempenho = CStr(locObjRecordset("nrSequenciaSubEmpenho").Value)
                glfNrDocumentoExtra = CStr(locObjRecordset("nrDocumentoExtra").Value)
                glfdtMovimento = CDate(locObjRecordset("dtMovimento").Value)
                glfNrLancamento = CInt(locObjRecordset("nrLancamento").Value)
                glfVlRetencao = CDec(locObjRecordset("vlRetencao").Value)
                glfCdRetencao = CInt(locObjRecordset("cdRetencao").Value)
                glfNrSequencia = CInt(locObjRecordset("nrSequencia").Value)
                glfTipoRetencao = CInt(locObjRecordset("idTipoRetencao").Value)

                ' The label shows the account code followed by the description from
                ' funBuscaContaContabil, which receives the fixed date literal unchanged.
                lblContaContabil.Caption =
                    glfcdContaContabil & " - " &
                    funBuscaContaContabil(CInt(locObjRecordset("cdContaContabil").Value), CInt(glfcdUG), False, #12/30/1899#, False)
                lblNrLancamento.Caption = CStr(glfNrLancamento)
                ' An idTipo of 1 shows "1 - INSS". Any other value shows "2 - RPPS".
                lbltipo.Caption = If(locObjRecordset("idTipo").Value = 1, "1 - INSS", "2 - RPPS")
                ' The UG is zero-padded to four digits, so "7" displays as "0007", followed by the
                ' name from funBuscaUG.
                lblUnidadeGestora.Caption =
                    VBLibrary.VB6Methods.Format6(Val(glfcdUG), "0000", 0, 0) & " - " &
                    funBuscaUG(CInt(glfcdUG), False, "")
                ' The mask groups thousands and keeps two decimal places for the retention value.
                lblValor.Caption = VBLibrary.VB6Methods.Format6(locObjRecordset("vlRetencao").Value, "###,###,###,##0.00", 0, 0)

                ' The recordset is closed only after every column has been read into fields and
                ' labels.
                locObjRecordset.Close()


                glfclsRetencao.RateioControleRet = True
                glfclsRetencao.UnidadeGestora = CInt(glfcdUG)
                ' Loads the rates attached to this control entry into Data. RateioControleRet and
                ' the UG are set beforehand so the lookup is scoped to this UG.
                locclsDetalhamentoRetencao.Data.LoadFromContainer(glfclsRetencao.BuscarAliquotas(glfNrLancamentoControleRetencao), "", False)

                locclsDetalhamentoRetencao.Data.SumWhere("vlMovimento", "vlMovimento <> 0")

                ' A decentralized UG can view the rates but cannot save. Otherwise
                ' funPermiteAlterarAliquotas disables Grava and the grid when any rate already has
                ' current-account movement.
                If funBuscaIdFormaContabilizacaoUG(glfcdUG) = GARMETIX.Financeira.Dominio.enuTipoBaseDados.Descentralizada Then
                    supSMsgBox("Para Unidades Gestoras descentralizadas não será possível efetuar a manutenção das alíquotas.", 64)
                    sbbButtonBar.ButtonEnabled("Grava") = False
                Else
                    If Not funPermiteAlterarAliquotas() Then
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    End If
                End If

            ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao Then
                ' The UG comes from the parameters in this mode, replacing any value the caller
                ' put in the public field.
                glfcdUG = CStr(glfParametrosTela.FieldByName("cdUnidadeGestora").AsInteger)

                ' A sequence of 0 means no liquidation entry was given, so the form closes and
                ' nothing is loaded.
                If glfParametrosTela.FieldByName("nrSequencia").AsInteger = 0 Then

                    supSMsgBox("O Lançamento não foi informado.", 48)
                    VBLibrary.VB6Methods.Unload6(Me)
                    Exit Sub

                End If


                ' Finds the empenho's restos category and expense nature. The secondary expense is
                ' used when cdDespesaSecundaria is above 0, otherwise the primary one. The LEFT
                ' JOIN keeps the empenho row when no expense matches, leaving cdNaturezaDespesa
                ' null.
                If Not supCreateRecordset("SELECT cdNaturezaDespesa, cdCategoriaRestos, idObrigacaoReconhecida  " _
                        & " FROM EMPENHO EMP" _
                        & " LEFT JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa " _
                        & "   ON Despesa.cdDespesa = CASE WHEN EMP.cdDespesaSecundaria > 0" _
                        & "                                THEN EMP.cdDespesaSecundaria" _
                        & "                            ELSE EMP.cdDespesa" _
                        & "                           END " _
                        & "         AND Despesa.cdUnidadeGestora = EMP.cdUnidadeGestora " _
                        & " WHERE EMP.cdUnidadeGestora = " & glfcdUG _
                        & " AND EMP.dtAnoEmissao = " & glfParametrosTela.FieldByName("dtAnoEmissao").AsString _
                        & " AND EMP.nrEmpenho = " & funSQLAjustaString(glfParametrosTela.FieldByName("nrEmpenho").AsString) _
                        , 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, locObjRecordset) Then
                    Exit Sub
                End If

                ' The liquidation keys and value are copied from the parameter container. The year
                ' and subempenho are converted to the field types used by AtribuiCampos and the
                ' labels.
                glfNrLancamentoLiquidacao = glfParametrosTela.FieldByName("nrSequencia").AsInteger
                glfdtAnoEmissao = CShort(glfParametrosTela.FieldByName("dtAnoEmissao").AsInteger)
                glfnrEmpenho = glfParametrosTela.FieldByName("nrEmpenho").AsString
                glfnrSequenciaSubempenho = CStr(glfParametrosTela.FieldByName("nrSequenciaSubempenho").AsInteger)
                glfdtMovimento = glfParametrosTela.FieldByName("dtMovimento").AsDate
                glfvlMovimento = glfParametrosTela.FieldByName("vlMovimento").AsCurrency

                ' Any nonzero integer in inMovimentoRestos becomes True.
                glfMovimentoRestos = CBool(glfParametrosTela.FieldByName("inMovimentoRestos").AsInteger)

                lbldsContaContab.Caption = "Natureza:"
                ' A restos category other than "0" takes precedence and is shown with the expense
                ' mask. Otherwise a non-null nature is used as is. If neither applies,
                ' glfCdNaturezaDespesa keeps its earlier value.
                If locObjRecordset("cdCategoriaRestos").Value <> "0" Then
                    glfCdNaturezaDespesa = CStr(locObjRecordset("cdCategoriaRestos").Value)
                    lblContaContabil.Caption = supEditaMascara(CStr(locObjRecordset("cdCategoriaRestos").Value), glbMascaraDespesa)
                ElseIf Not IsNull(locObjRecordset("cdNaturezaDespesa").Value) Then
                    glfCdNaturezaDespesa = CStr(locObjRecordset("cdNaturezaDespesa").Value)
                    lblContaContabil.Caption = CStr(locObjRecordset("cdNaturezaDespesa").Value)
                End If

                locclsDetContribuicao.CdNaturezaDespesa = glfCdNaturezaDespesa

                lblNrLancamento.Caption = CStr(glfNrLancamentoLiquidacao)
                lbldstipo.Caption = "Empenho"
                lbltipo.Caption = glfnrEmpenho & "/" & CStr(glfdtAnoEmissao)
                ' The subempenho is appended only when it is above 0, padded to three digits, so
                ' sequence 2 shows as "SubEmpenho 002".
                If CDbl(glfnrSequenciaSubempenho) > 0 Then
                    lbltipo.Caption &= " SubEmpenho " & VBLibrary.VB6Methods.Format6(glfnrSequenciaSubempenho, "000", 0, 0)
                End If
                lblUnidadeGestora.Caption =
                VBLibrary.VB6Methods.Format6(Val(glfcdUG), "0000", 0, 0) & " - " &
                funBuscaUG(CInt(glfcdUG), False, "")
                lblValor.Caption = VBLibrary.VB6Methods.Format6(glfvlMovimento, "###,###,###,##0.00", 0, 0)

                glfclsRetencao.RateioControleRet = True
                glfclsRetencao.UnidadeGestora = CInt(glfcdUG)

                ' Loads the rates of this liquidation. The restos flag is passed so the matching
                ' set of rates is returned.
                locclsDetalhamentoRetencao.Data.LoadFromContainer(glfclsRetencao.BuscaAliquotaLiquidacao(glfNrLancamentoLiquidacao, glfMovimentoRestos), "", False)

                If funBuscaIdFormaContabilizacaoUG(glfcdUG) = GARMETIX.Financeira.Dominio.enuTipoBaseDados.Descentralizada Then
                    supSMsgBox("Não é possível realizar a manutenção das alíquotas para Unidade Gestora descentralizada.", 64)
                    sbbButtonBar.ButtonEnabled("Grava") = False
                Else
                    If Not funPermiteAlterarAliquotas() Then
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    End If
                End If

                ' When the helper reports that this nature needs a regime, the regime column
                ' becomes visible and editable. The base column is narrowed to 21 to make room,
                ' and MontaGrid rebuilds the grid with the new layout.
                If locclsDetContribuicao.HabilitaTelaRegimePrevidenciario(glfCdNaturezaDespesa) Then
                    glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Editavel = True
                    glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Visivel = True

                    glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Tamanho = 21

                    glfClasseGrid.MontaGrid()
                End If

                ' A recognized obligation exposes both the regime and the contribution-type
                ' columns and narrows the base column to 15. This runs after the previous block,
                ' so its width wins when both apply.
                If glfParametrosTela.FieldByName("idObrigacaoReconhecida").AsBoolean Then
                    glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Editavel = True
                    glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Visivel = True

                    glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Editavel = True
                    glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Visivel = True

                    glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Tamanho = 15

                    glfClasseGrid.MontaGrid()
                End If

                ' The empenho recordset stays open through the natureza checks above and is closed
                ' here.
                locObjRecordset.Close()

            ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Emissao Then

                ' Emissao runs no header query. The UG, account, date and value all come from the
                ' parameter container.
                glfcdUG = CStr(glfParametrosTela.FieldByName("cdUnidadeGestora").AsInteger)
                glfcdContaContabil = CStr(glfParametrosTela.FieldByName("cdContaContabil").AsInteger)
                glfdtMovimento = glfParametrosTela.FieldByName("dtMovimento").AsDate
                glfvlMovimento = glfParametrosTela.FieldByName("vlMovimento").AsCurrency

                lbltipo.Caption = "Empenho Orçamentário"
                ' The remaining amount starts at the full movement value and is reduced by
                ' subAtualizaLabel as amounts are typed.
                lblvlDiferenca.Caption = "Valor a Detalhar: " & VBLibrary.VB6Methods.Format6(glfvlMovimento, "###,###,###,##0.00", 0, 0)
                lblUnidadeGestora.Caption =
                    VBLibrary.VB6Methods.Format6(Val(glfcdUG), "0000", 0, 0) & " - " &
                    funBuscaUG(CInt(glfcdUG), False, "")
                lblValor.Caption = VBLibrary.VB6Methods.Format6(glfvlMovimento, "###,###,###,##0.00", 0, 0)
                lblContaContabil.Caption = glfcdContaContabil & " - " &
                    funBuscaContaContabil(CInt(glfcdContaContabil), CInt(glfcdUG), False, #12/30/1899#, False)

                ' Holds the details the caller already has. When it is empty, rates are proposed
                ' from current-account data instead.
                locclsDetalhamentos = glfParametrosTela.FieldByName("clsDetalhamentos").AsObject

                'Não foi informado pelo usuário o detalhamento de contribuições,
                'Serão carregadas todas as alíquotas cadastradas para o Ato/Fato para o
                'período do mov contábil
                If locclsDetalhamentos.EOF Then
                    ' Fills locContainerDetCC with the CC36 details for this UG, account and
                    ' movement date. The UG filter is passed as an SQL IN fragment.
                    locclsDetContribuicao.CarregaDetalhamentosCC36(locContainerDetCC, " IN (" & glfcdUG & ")", CInt(glfcdContaContabil), glfdtMovimento)

                    If Not locContainerDetCC.EOF Then
                        'Existem movimentações cadastradas para todo o período do movimento contábil
                        Do While Not locContainerDetCC.EOF
                            ' Each proposed detail becomes one row with zero keys and a zero
                            ' amount, so the user must enter the amounts. vlLiquidacao carries the
                            ' full movement value on every row.
                            locclsDetalhamentoRetencao.Data.Insert()
                            locclsDetalhamentoRetencao.Data.FieldByName("cdUnidadeGestora").AsInteger = locContainerDetCC.FieldByName("cdUGDevedora").AsInteger

                            locclsDetalhamentoRetencao.Data.FieldByName("nrSequenciaLiquidacao").AsInteger = 0
                            locclsDetalhamentoRetencao.Data.FieldByName("nrSequenciaControleRetencao").AsInteger = 0
                            locclsDetalhamentoRetencao.Data.FieldByName("cdRetencao").AsInteger = 0
                            locclsDetalhamentoRetencao.Data.FieldByName("vlRetencao").AsCurrency = 0
                            locclsDetalhamentoRetencao.Data.FieldByName("inMovimentoRestos").AsString = Nothing
                            locclsDetalhamentoRetencao.Data.FieldByName("vlMovimento").AsCurrency = 0
                            locclsDetalhamentoRetencao.Data.FieldByName("vlLiquidacao").AsCurrency = glfvlMovimento

                            ' Competence, rate, base, regime and contribution type are copied from
                            ' the CC fields, whose names differ (pcContribuicao becomes
                            ' VlPercentualContribuicao, vlBaseCalculoContribuicao becomes
                            ' vlBasedeCalculo).
                            locclsDetalhamentoRetencao.Data.FieldByName("dtAnoCompetencia").AsInteger = locContainerDetCC.FieldByName("dtAnoCompetencia").AsInteger
                            locclsDetalhamentoRetencao.Data.FieldByName("dtMesCompetencia").AsInteger = locContainerDetCC.FieldByName("dtMesCompetencia").AsInteger
                            locclsDetalhamentoRetencao.Data.FieldByName("vlPercentualContribuicao").AsCurrency = locContainerDetCC.FieldByName("pcContribuicao").AsCurrency
                            locclsDetalhamentoRetencao.Data.FieldByName("vlBasedeCalculo").AsCurrency = locContainerDetCC.FieldByName("vlBaseCalculoContribuicao").AsCurrency
                            locclsDetalhamentoRetencao.Data.FieldByName("cdTipoRegimePrevidenciario").AsInteger = locContainerDetCC.FieldByName("cdTipoRegimePRevidenciario").AsInteger
                            locclsDetalhamentoRetencao.Data.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = locContainerDetCC.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger

                            ' Every proposed row records the emission's accounting account as its
                            ' obligation account.
                            locclsDetalhamentoRetencao.Data.FieldByName("cdContaContabilObrigacao").AsInteger = CInt(glfcdContaContabil)

                            locContainerDetCC.MoveNext()
                        Loop

                    End If

                    'Foi informado pelo usuário o detalhamento de contribuições
                Else
                    ' The caller's rows are reused and the label shows the total minus their
                    ' amounts. For example, 1000.00 with rows of 300.00 and 200.00 leaves 500.00
                    ' to detail.
                    locclsDetalhamentoRetencao.Data.LoadFromContainer(locclsDetalhamentos, "", False)
                    lblvlDiferenca.Caption = "Valor a Detalhar: " & VBLibrary.VB6Methods.Format6(glfvlMovimento - locclsDetalhamentoRetencao.Data.FieldByName("vlMovimento").Sum, "###,###,###,##0.00", 0, 0)
                End If

            End If

        Catch ex As Exception
            ' Any error while loading is translated and shown, leaving whatever was loaded so far
            ' in place.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the grid totals for the mode and then saves. Retencao and Liquidacao rewrite
    ''' DetalhamentoRetencao, while Emissao only copies the rows back into the caller's container.
    ''' On success, and after a rollback, the form is unloaded.
    ''' </summary>
    Private Sub subGravaRegistros()
        Dim locSQL As String = ""

        If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then

            ' The displayed value is parsed back from lblValor and compared with the database. If
            ' another user changed the entry, the form closes without saving.
            If fugRegistroAlterado(CShort(Val(glfcdUG)), CInt(glfNrLancamento), CDec(lblValor.Caption), glfTipoRetencao) Then
                supSMsgBox("O lançamento de '" & lbltipo.Caption & "' que pertence ao Controle de Retenções foi modificado por outro usuário. O processo será cancelado!", 48)
                VBLibrary.VB6Methods.Unload6(Me)
                Exit Sub
            End If

            ' The nonzero amounts must add up exactly to the retention. For example, a retention
            ' of 500.00 with rows of 300.00 and 199.99 totals 499.99 and is refused.
            If glfClasseGrid.Dados.SumWhere("VlMovimento", "vlMovimento <> 0") <> glfVlRetencao Then
                supSMsgBox("Total das Alíquotas deve ser igual ao valor total da retenção.", 64)
                Exit Sub
            End If

        ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao Then

            ' Liquidacao only requires at least one nonzero rate. Amounts are not totalled in this
            ' mode.
            If glfClasseGrid.Dados.SumWhere("VlPercentualContribuicao", "VlPercentualContribuicao <> 0") = 0 Then
                supSMsgBox("Não existe Alíquota de Contribuição Previdenciária informada.", 64)
                Exit Sub
            End If
        ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Emissao Then

            ' Emission amounts must be nonzero and must equal the movement value. For example,
            ' 1000.00 to liquidate with rows of 600.00 and 300.00 is refused.
            Dim locDecimal As Decimal
            locDecimal = glfClasseGrid.Dados.SumWhere("VlMovimento", "vlMovimento <> 0")

            If locDecimal = 0 Then
                supSMsgBox("Não existe valor informado para a(s) Contribuição(ões) Previdenciária(s).", 64)
                Exit Sub
            End If

            If locDecimal <> glfvlMovimento Then
                supSMsgBox("O valor informado para a(s) Contribuição(ões) Previdenciária(s) é diferente do valor a Liquidar.", 64)
                Exit Sub
            End If

        End If

        ' Grava is disabled before any write so a second click cannot start another save.
        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Existing detail rows of the control entry are deleted first. With entry number 0 nothing
        ' is deleted and the save continues, and if the delete fails nothing further happens.
        If funExcluiRegistrosRetencao(CShort(glfcdUG), CInt(glfNrLancamentoControleRetencao)) Then
            ' Retencao and Liquidacao write through the database container inside a transaction.
            If glfTipoManutencao <> enuTipoManutencaoAliquotas.Emissao Then
                sugBeginTrans()

                ' From here any runtime error jumps to the rollback label instead of leaving the
                ' method.
                On Error GoTo E_Comprometida

                ' The container is switched from the select mode set in Form_Load to update-insert
                ' keyed by UG and sequence, so existing keys are updated and new ones inserted.
                locclsDetalhamentoRetencao.Servico = enumContainerDBServico.enuUpdateInsert
                locclsDetalhamentoRetencao.CamposChave = "cdUnidadeGestora,nrSequencia"

                ' Data is replaced entirely by the grid rows, including the hidden key columns
                ' filled by AtribuiCampos.
                locclsDetalhamentoRetencao.Data.DeleteAll()

                locclsDetalhamentoRetencao.Data.LoadFromContainer(glfClasseGrid.Dados, "", False)

                ' A failed Executar is handled the same way as a runtime error, by rolling back.
                If Not locclsDetalhamentoRetencao.Executar() Then
                    GoTo E_Comprometida
                End If

                sugCommitTrans()
            Else
                ' Emission rows are not written here. They are copied into the caller's
                ' clsDetalhamentos object in glfParametrosTela.
                locclsDetalhamentoRetencao.Data.DeleteAll()
                locclsDetalhamentoRetencao.Data.LoadFromContainer(glfClasseGrid.Dados, "", False)
                CType(glfParametrosTela.FieldByName("clsDetalhamentos").AsObject, SULibrary.clsContainer).LoadFromContainer(locclsDetalhamentoRetencao.Data, "", False)
            End If

            ' The success path skips the rollback block and goes straight to unloading.
            GoTo Saida

' Rolls back the open transaction and shows the translated error.
E_Comprometida:
            sugRollback()

            If locSQL = "" Then
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Else
                supSMsgBox(locSQL, 64)
            End If

' The form closes after both a successful save and a rollback.
Saida:
            VBLibrary.VB6Methods.Unload6(Me)

        End If

    End Sub


    ''' <summary>
    ''' Returns True without touching the database when the entry number is 0. Otherwise it deletes
    ''' every DetalhamentoRetencao row of that UG and control entry and returns True only when
    ''' supExecutaSQL succeeds, keeping the default False on failure.
    ''' </summary>
    Private Function funExcluiRegistrosRetencao(parCdUG As Short, parNrLancamentoControleRetencao As Integer) As Boolean
        If parNrLancamentoControleRetencao = 0 Then
            funExcluiRegistrosRetencao = True
            Exit Function
        End If


        ' The statement is built in the shared glbSQL variable.
        glbSQL = "DELETE from DetalhamentoRetencao "
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & "   AND nrSequenciaControleRetencao = " & parNrLancamentoControleRetencao

        If supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then
            funExcluiRegistrosRetencao = True
        End If

    End Function

    ''' <summary>
    ''' Prepares permissions, the database container and the grid layout. The grid is built here
    ''' once, so the mode must already be set.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Dim MenuControle As VBLibrary.VB6Menu
        MenuControle = glbGenericas.MDI.mnuControle
        ' The screen tag is placed on the control menu before supLePermissoesFuncao reads
        ' permissions from that menu.
        MenuControle.Tag = glfTagTelaPosicaoEmpenho

        supLePermissoesFuncao(MenuControle)
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' The container must be initialized against DetalhamentoRetencao before
        ' subInicializaGridRateio, which copies its field list into the grid.
        locclsDetalhamentoRetencao.Servico = enumContainerDBServico.enuSelect
        locclsDetalhamentoRetencao.CamposChave = "cdUnidadeGestora,nrSequencia"
        locclsDetalhamentoRetencao.Inicializar("DetalhamentoRetencao", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Mvto, CType(512, SULibrary.TipoParametro))

        locclsDetalhamentoRetencao.Data.DeleteAll()

        ' Se não informou tipo de manutenção (Emissão, Liquidação ou Retenção), considera Retenção.
        If glfTipoManutencao = Nothing Then
            ' An unassigned mode compares equal to Nothing because the enum's zero value is its
            ' default, so Retencao becomes the fallback.
            glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao
        End If

        subInicializaGridRateio()

        ' This marker is consumed by the first Form_Paint so the form is cleared once after
        ' loading.
        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' Clearing the Tag first makes this block run only on the first paint. It then calls
    ''' supLimpaForm and enables KeyPreview.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Hides the form, releases the container, the retention object and the grid wrapper, and
    ''' clears EmExecucao so the caller can see the form has closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        locclsDetalhamentoRetencao = Nothing

        glfclsRetencao = Nothing

        glfClasseGrid = Nothing

        Me.glfEmExecucao = False
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        subGravaRegistros()
    End Sub

    ''' <summary>
    ''' Labels run before the grid because subCarregaDadosGrid copies the rows that
    ''' subCarregaDadosLabels leaves in Data.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        subCarregaDadosLabels()
        subCarregaDadosGrid()
        supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Builds the grid columns from the added fields plus the DetalhamentoRetencao fields. It sets
    ''' titles, widths, masks and editability, registers this form as the handler for cell hooks,
    ''' and then applies mode-specific rules before MontaGrid.
    ''' </summary>
    Public Sub subInicializaGridRateio()
        '------------------------------------------------------------------------
        'Cria a coleção de dados referentes a Despesa empenhada e 
        'carrega a coleção com as colunas do detalhamento de retenção
        '------------------------------------------------------------------------
        glfClasseGrid.Grid = Me.trgAliquotas

        ' These fields are added before the table fields are merged in, which sets which columns
        ' the grid gets and the order in which they appear.
        glfClasseGrid.Dados.AddField("dtMesCompetencia", enuContainerDataType.enuInteger)
        glfClasseGrid.Dados.AddField("dtAnoCompetencia", enuContainerDataType.enuInteger)
        glfClasseGrid.Dados.AddField("vlBasedeCalculo", enuContainerDataType.enuDecimal)
        glfClasseGrid.Dados.AddField("VlPercentualContribuicao", enuContainerDataType.enuDecimal)
        glfClasseGrid.Dados.AddField("cdTipoRegimePrevidenciario", enuContainerDataType.enuInteger)
        glfClasseGrid.Dados.AddField("cdTipoContribuicaoPrevidenciaria", enuContainerDataType.enuInteger)
        glfClasseGrid.Dados.AddField("VlMovimento", enuContainerDataType.enuDecimal)

        ' Merges in every table field, which is why technical columns such as cdRetencao and
        ' nrSequencia exist later and can be hidden.
        glfClasseGrid.Dados.LoadFieldsFromContainer(locclsDetalhamentoRetencao.Data)

        glfClasseGrid.CarregaColunasContainer(glfClasseGrid.Dados)

        glfClasseGrid.ColunaPorNome("dtMesCompetencia").Titulo = "Mês Competência"
        glfClasseGrid.ColunaPorNome("dtAnoCompetencia").Titulo = "Ano Competência"
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Titulo = "Base de Cálculo"
        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").Titulo = "Alíquota"
        glfClasseGrid.ColunaPorNome("VlMovimento").Titulo = "Valor"

        ' Assigning Me to subValidateCell, subAfterValidateCell, subClickButton or funFetchToolTip
        ' registers this form for that hook. The public methods below are named after the hook and
        ' the column.
        glfClasseGrid.ColunaPorNome("VlMovimento").subAfterValidateCell = Me

        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Editavel = True
        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").Editavel = True
        glfClasseGrid.ColunaPorNome("VlMovimento").Editavel = True

        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").subValidateCell = Me
        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").subAfterValidateCell = Me
        glfClasseGrid.ColunaPorNome("VlMovimento").subValidateCell = Me
        glfClasseGrid.ColunaPorNome("VlMovimento").subAfterValidateCell = Me
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").subValidateCell = Me
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Indice = 0

        glfClasseGrid.ColunaPorNome("dtMesCompetencia").Tamanho = 16
        glfClasseGrid.ColunaPorNome("dtAnoCompetencia").Tamanho = 16
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Tamanho = 24
        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").Tamanho = 9
        glfClasseGrid.ColunaPorNome("VlMovimento").Tamanho = 12

        ' The rate shows up to three integer digits and two decimals, which matches the 100%
        ' ceiling enforced in validation.
        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").Mascara = "##0.00"
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Mascara = "##,###,###,###,##0.00"

        glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        glfClasseGrid.ColunaPorNome("VlBasedeCalculo").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        glfClasseGrid.ColunaPorNome("VlMovimento").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro

        ' These columns stay in Dados and are saved. They are hidden because AtribuiCampos fills
        ' them rather than the user.
        glfClasseGrid.ColunaPorNome("cdRetencao").Visivel = False
        glfClasseGrid.ColunaPorNome("VlRetencao").Visivel = False
        glfClasseGrid.ColunaPorNome("cdUnidadeGestora").Visivel = False
        glfClasseGrid.ColunaPorNome("nrSequencia").Visivel = False
        glfClasseGrid.ColunaPorNome("nrSequenciaLiquidacao").Visivel = False
        glfClasseGrid.ColunaPorNome("vlLiquidacao").Visivel = False
        glfClasseGrid.ColunaPorNome("nrSequenciaControleRetencao").Visivel = False
        glfClasseGrid.ColunaPorNome("inMovimentoRestos").Visivel = False

        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Titulo = "Regime Previdenciário"
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Tamanho = 23
        ' Regime and contribution type start hidden and read-only. Liquidacao exposes them in
        ' subCarregaDadosLabels and Emissao shows them read-only below.
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Editavel = False
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Visivel = False
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").ExibirBotaoConsulta = True
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").subClickButton = Me
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").subValidateCell = Me
        glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").funFetchToolTip = Me

        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Titulo = "Tipo de Contribuição"
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Tamanho = 23
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Editavel = False
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Visivel = False
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").ExibirBotaoConsulta = True
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").subClickButton = Me
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").subValidateCell = Me
        glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").funFetchToolTip = Me

        glfClasseGrid.ColunaPorNome("cdContaContabilObrigacao").Visivel = False

        ' In Emissao the rows come from the caller or from CC data. The user cannot add or remove
        ' them and edits only the amount.
        If glfTipoManutencao = enuTipoManutencaoAliquotas.Emissao Then
            glfClasseGrid.ExcluirLinhaVaziaAoSair = False

            glfClasseGrid.PermiteInserirRegistros = False
            glfClasseGrid.PermiteExcluirRegistros = False

            glfClasseGrid.ColunaPorNome("VlMovimento").Visivel = True
            glfClasseGrid.ColunaPorNome("VlMovimento").Obrigatorio = False

            glfClasseGrid.ColunaPorNome("VlBasedeCalculo").Editavel = False
            glfClasseGrid.ColunaPorNome("VlPercentualContribuicao").Editavel = False

            glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Editavel = False
            glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Editavel = False

            glfClasseGrid.ColunaPorNome("cdTipoRegimePrevidenciario").Visivel = True
            glfClasseGrid.ColunaPorNome("cdTipoContribuicaoPrevidenciaria").Visivel = True


        ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao Then
            ' In Liquidacao the rows are fixed and the amount column is hidden, so only the base,
            ' rate and any columns exposed later can be changed.
            glfClasseGrid.ExcluirLinhaVaziaAoSair = False

            glfClasseGrid.PermiteInserirRegistros = False
            glfClasseGrid.PermiteExcluirRegistros = False

            glfClasseGrid.ColunaPorNome("VlMovimento").Visivel = False

        Else
            ' Retencao lets the user add and delete rows freely.
            glfClasseGrid.ExcluirLinhaVaziaAoSair = True
            glfClasseGrid.PermiteExcluirRegistros = True
            glfClasseGrid.PermiteInserirRegistros = True

        End If

        ' The whole grid is read-only when the user has no permission for Grava.
        glfClasseGrid.Editavel = Not sbbButtonBar.Buttons("Grava").PermissionDenied

        ' This final value applies in every mode and replaces the False set above for Emissao and
        ' Liquidacao.
        glfClasseGrid.ExcluirLinhaVaziaAoSair = True

        ' The grid is rebuilt once, after all column settings are in place.
        glfClasseGrid.MontaGrid()

    End Sub

    ''' <summary>
    ''' Replaces the grid rows with the rows loaded into locclsDetalhamentoRetencao.Data and
    ''' refreshes the display.
    ''' </summary>
    Private Sub subCarregaDadosGrid()
        'Carrega Grid Display com Detalhamento
        Try

            glfClasseGrid.Dados.DeleteAll()

            glfClasseGrid.Dados.LoadFromContainer(locclsDetalhamentoRetencao.Data, "", False)

            ' Liquidacao cannot insert rows through the grid, so one blank row is added when
            ' nothing was loaded to give the user a line to fill.
            If glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao And
                glfClasseGrid.Dados.EOF Then
                glfClasseGrid.Dados.Insert()

            End If

            ' The amount column is hidden again after the reload, because Liquidacao never shows
            ' it.
            If glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao Then
                glfClasseGrid.ColunaPorNome("VlMovimento").Visivel = False
            End If

            glfClasseGrid.Atualiza()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    '-------------------------------------------------------------------------------------
    'Função:        subValidateCellVlPercentualContribuicao
    'Descrição:     subrotina responsável para fazer a validação da coluna VlPercentualContribuicao.
    'Retornos:      Boolean
    'Parâmetros:    String
    '-------------------------------------------------------------------------------------
    Public Function subValidateCellVlPercentualContribuicao(parValue As String) As Boolean
        ' Rejects a rate of 0 or above 100. Exit Function returns the default False in those
        ' cases, so "100" passes and "100.01" is refused. A valid value fills the row's hidden
        ' fields through AtribuiCampos.
        Dim locBoolean As Boolean = True

        'Não é possível informar Percentual de Contribuição com zero
        If CDec(parValue) = 0 Then
            supSMsgBox("Informe um valor para a Alíquota.", 64)
            glbMsgBoxAtivo = True
            locBoolean = False
            Exit Function
        End If

        If CDec(parValue) > 100 Then
            supSMsgBox("Percentual inválido, superior a 100%.", 64)
            glbMsgBoxAtivo = True
            locBoolean = False
            Exit Function
        End If

        AtribuiCampos()

        Return locBoolean

    End Function

    Private Sub subAtualizaLabel()
        'Atualiza Label que contém saldo de Movimentações ou Retenções
        If glfTipoManutencao = enuTipoManutencaoAliquotas.Emissao Then
            ' Only Emissao has a remaining amount. It is the movement value minus the sum of the
            ' grid amounts, so 1000.00 with 600.00 entered shows 400.00.
            lblvlDiferenca.Caption = "Valor a Detalhar: " & VBLibrary.VB6Methods.Format6(glfvlMovimento - glfClasseGrid.Dados.FieldByName("vlMovimento").Sum, "###,###,###,##0.00", 0, 0)
        End If

    End Sub

    '-------------------------------------------------------------------------------------
    'Função:        subAfterValidateCellVlPercentualContribuicao
    'Descrição:     subrotina responsável para fazer a validação da coluna Alíquota.
    'Retornos:      Boolean
    'Parâmetros:    String
    '-------------------------------------------------------------------------------------
    Public Function subAfterValidateCellVlPercentualContribuicao(parValue As String) As Boolean
        ' Runs after a rate is accepted. It counts how many rows carry this rate, and since the
        ' edited row counts once, any count above 1 is a duplicate: rates 8, 11 and a new 8 give a
        ' count of 2 and are refused.
        Dim locDecimal As Decimal = CDec(parValue)
        ' This local shadows the form field of the same name. Only a copy of the grid rows is
        ' scanned, so the grid cursor is not moved.
        Dim locclsDetalhamentoRetencao As New SULibrary.clsContainer
        Dim locInteger As Short = 0
        Dim locDecimal2 As Decimal

        AtribuiCampos()
        subAfterValidateCellVlPercentualContribuicao = True

        ' The current row position is saved before the copy and restored after it, so the later
        ' FieldByName reads refer to the edited row.
        glfClasseGrid.Dados.SaveIndex()

        locclsDetalhamentoRetencao.LoadFromContainer(glfClasseGrid.Dados, "", False)

        glfClasseGrid.Dados.LoadIndex()

        Do While Not locclsDetalhamentoRetencao.EOF
            If locclsDetalhamentoRetencao.FieldByName("VlPercentualContribuicao").AsCurrency = locDecimal Then
                locInteger += 1
            End If

            locclsDetalhamentoRetencao.MoveNext()
        Loop

        If locInteger > 1 Then
            supSMsgBox("Alíquota já informada para a retenção.", 64)
            subAfterValidateCellVlPercentualContribuicao = False
            locclsDetalhamentoRetencao = Nothing
            Exit Function
        End If

        locclsDetalhamentoRetencao = Nothing


        'Não é possível informar valor percentual de contribuição acima de 100%
        If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then
            ' In Retencao the rates of all rows sharing the current row's retention code are
            ' summed, so 60 and 50 under one code total 110 and are refused. Other modes check
            ' only the current row's rate.
            locDecimal2 = glfClasseGrid.Dados.SumWhere("VlPercentualContribuicao", "cdRetencao = " & glfClasseGrid.Dados.FieldByName("cdRetencao").AsString)
        Else
            locDecimal2 = glfClasseGrid.Dados.FieldByName("VlPercentualContribuicao").AsCurrency
        End If

        If locDecimal2 > 100 Then
            supSMsgBox("Total das Alíquotas excede 100%.", 64)
            subAfterValidateCellVlPercentualContribuicao = False
            Exit Function
        End If

    End Function

    '-------------------------------------------------------------------------------------
    'Função:        subValidateCellVlMovimento
    'Descrição:     subrotina responsável para fazer a validação da coluna VlMovimento.
    'Retornos:      Boolean
    'Parâmetros:    String
    '-------------------------------------------------------------------------------------
    Public Function subValidateCellVlMovimento(parValue As String) As Boolean
        ' AtribuiCampos runs first so the row's vlRetencao is set before it is compared.
        ' Liquidacao has no amount check.
        Dim locDecimal As Decimal = CDec(parValue)
        subValidateCellVlMovimento = True

        AtribuiCampos()

        If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then

            'Não é possível informar valor não preenchido
            If locDecimal = 0 Then
                ' In Retencao a zero amount is refused, and a single amount may not exceed the
                ' retention held on that row.
                supSMsgBox("Informe um valor correspondente da alíquota sobre a retenção.", 64)
                subValidateCellVlMovimento = False
                Exit Function
            End If

            'Não é possível informar valor maior que o valor total da(s) Retenção(ões)
            If locDecimal > glfClasseGrid.Dados.FieldByName("vlRetencao").AsCurrency Then
                supSMsgBox("Total da Alíquota excede o valor total da retenção.", 64)
                subValidateCellVlMovimento = False
                Exit Function
            End If

        ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Emissao Then

            'Não é possível informar valor maior que o valor a liquidar da(s) Contribuições Previdenciária(s)
            If locDecimal > glfvlMovimento Then
                ' In Emissao zero is allowed, but a single amount may not exceed the whole
                ' movement value.
                supSMsgBox("Valor da Alíquota excede o valor A Liquidar.", 64)
                subValidateCellVlMovimento = False
                Exit Function
            End If
        End If
    End Function

    '-------------------------------------------------------------------------------------
    'Função:        subAfterValidateCellvlMovimento
    'Descrição:     subrotina responsável para fazer a validação da coluna VlMovimento.
    'Retornos:      Boolean
    'Parâmetros:    String
    '-------------------------------------------------------------------------------------
    Public Function subAfterValidateCellvlMovimento(parValue As String) As Boolean
        ' In Retencao all amounts sharing the current retention code must not exceed its total.
        ' For example, a retention of 500.00 with rows of 300.00 and 250.00 totals 550.00 and is
        ' refused. The remaining-amount label is refreshed afterwards.
        subAfterValidateCellvlMovimento = True

        If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then

            'Não é possível informar valor maior que o valor total da(s) Retenção(ões)
            If glfClasseGrid.Dados.SumWhere("VlMovimento", "cdRetencao = " & glfClasseGrid.Dados.FieldByName("cdRetencao").AsString) > glfClasseGrid.Dados.FieldByName("vlRetencao").AsCurrency Then
                supSMsgBox("Total das Alíquotas excede o valor total da retenção.", 64)
                subAfterValidateCellvlMovimento = False
                Exit Function
            End If

        End If

        subAtualizaLabel()

    End Function

    '-------------------------------------------------------------------------------------
    'Função:        subValidateCellvlBasedeCalculo
    'Descrição:     subrotina responsável para fazer a validação da coluna vlBasedeCalculo.
    'Retornos:      Boolean
    'Parâmetros:    String
    '-------------------------------------------------------------------------------------
    Public Function subValidateCellvlBasedeCalculo(parValue As String) As Boolean
        ' Hidden fields are filled before the check, so they are set even when a zero base is
        ' refused.
        AtribuiCampos()
        subValidateCellvlBasedeCalculo = True

        'Não é possível informar valor nulo para Base de Cálculo
        If CDec(parValue) = 0 Then
            supSMsgBox("Informe o valor para a base de cálculo.", 64)
            subValidateCellvlBasedeCalculo = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Stamps the current grid row with the keys and competence it needs for saving. Emissao rows
    ''' are left as loaded because they already carry these values.
    ''' </summary>
    Private Sub AtribuiCampos()

        If glfTipoManutencao = enuTipoManutencaoAliquotas.Retencao Then

            glfClasseGrid.Dados.FieldByName("cdRetencao").AsInteger = glfCdRetencao
            glfClasseGrid.Dados.FieldByName("VlRetencao").AsCurrency = glfVlRetencao

            glfClasseGrid.Dados.FieldByName("cdUnidadeGestora").AsInteger = CInt(glfcdUG)
            glfClasseGrid.Dados.FieldByName("nrSequenciaLiquidacao").AsInteger = glfNrSequencia
            glfClasseGrid.Dados.FieldByName("vlLiquidacao").AsCurrency = 0
            glfClasseGrid.Dados.FieldByName("nrSequenciaControleRetencao").AsInteger = glfNrLancamentoControleRetencao

            ' Competence month is the movement month when the emission year equals the current
            ' exercise, and 12 otherwise, while the year is always the movement year. A movement
            ' in May for an empenho from an earlier exercise gets month 12.
            glfClasseGrid.Dados.FieldByName("dtMesCompetencia").AsInteger = If(glfdtAnoEmissao = glbExercicio, DateAndTime.Month(glfdtMovimento), 12)
            glfClasseGrid.Dados.FieldByName("dtAnoCompetencia").AsInteger = DateAndTime.Year(glfdtMovimento)

            glfClasseGrid.Dados.FieldByName("inMovimentoRestos").AsString = If(glfMovimentoRestos, "S", "N")

        ElseIf glfTipoManutencao = enuTipoManutencaoAliquotas.Liquidacao Then

            ' Liquidacao rows carry the liquidation sequence and value, with no control entry. The
            ' competence month is 12 when the movement year differs from the exercise.
            glfClasseGrid.Dados.FieldByName("cdUnidadeGestora").AsInteger = CInt(glfcdUG)
            glfClasseGrid.Dados.FieldByName("nrSequenciaLiquidacao").AsInteger = glfNrLancamentoLiquidacao
            glfClasseGrid.Dados.FieldByName("vlLiquidacao").AsCurrency = glfvlMovimento
            glfClasseGrid.Dados.FieldByName("nrSequenciaControleRetencao").AsInteger = 0

            glfClasseGrid.Dados.FieldByName("dtMesCompetencia").AsInteger = If(DateAndTime.Year(glfdtMovimento) = glbExercicio, DateAndTime.Month(glfdtMovimento), 12)
            glfClasseGrid.Dados.FieldByName("dtAnoCompetencia").AsInteger = DateAndTime.Year(glfdtMovimento)

            glfClasseGrid.Dados.FieldByName("inMovimentoRestos").AsString = If(glfMovimentoRestos, "S", "N")

        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when a matching current-account movement exists and 0 when none exists or the
    ''' query fails. Callers use CBool, so -1 counts as True.
    ''' </summary>
    Public Function fugVerificaDetalhamentoCCAliquotas(parFiltroCdUG As String, parCdContaCorrenteTCE As Short, parvlBasedeCalculo As Decimal, parpcContribuicao As Decimal, parUsaNOLOCK As Boolean) As Decimal
        '--------------------------------------------------------------------------------------------------
        'Retorno igual a FALSE indica que NÃO existe movimentação de Conta Corrente para a Alíquota passada
        'Já o retorno TRUE indica que existe movimentação de Conta Corrente para a Alíquota passada
        '--------------------------------------------------------------------------------------------------

        Dim locSql As String = "SELECT TOP 1 nrSequencia "
        ' The query looks at the fixed movement types in MovimentoCC_TCE and matches the exact
        ' base and rate, excluding status 5. The NOLOCK hint is added only when requested and no
        ' transaction is open.
        Dim locObjRecordset As VBLibrary.DAORecordset

        fugVerificaDetalhamentoCCAliquotas = 0

        locSql &= " FROM MovimentoCC_TCE " & If(parUsaNOLOCK And Not glbInTransacao, "(NOLOCK)", "")

        locSql &= " WHERE cdTipomovimento in (460,461,462,463,464,465)"

        ' A zero account skips the account filter. An empty UG text compares equal to Nothing in
        ' VB, so it skips the UG filter.
        If parCdContaCorrenteTCE <> 0 Then
            locSql &= " AND cdContaCorrenteTCE = " & parCdContaCorrenteTCE
        End If

        If parFiltroCdUG <> Nothing Then
            locSql &= " AND cdUnidadeGestora = " & parFiltroCdUG
        End If

        locSql &= " AND vlBaseCalculoContribuicao = " & funSQLAjustaNumericoDecimal(parvlBasedeCalculo)
        locSql &= " AND pcContribuicao = " & funSQLAjustaNumericoDecimal(parpcContribuicao)

        locSql &= " AND idStatus NOT IN (5) "

        ' A failed query exits with the default result of 0.
        If Not supCreateRecordset(locSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RsSomenteLeitura, glbPlataforma, locObjRecordset) Then
            Exit Function
        End If

        If Not locObjRecordset.EOF Then

            If Not IsNull(locObjRecordset("nrSequencia").Value) Then

                fugVerificaDetalhamentoCCAliquotas = -1

            End If

        End If

        locObjRecordset.Close()

    End Function


    ''' <summary>
    ''' Walks the loaded rates from the first row and checks each against current-account movements
    ''' of account 36 in this UG. At the first match it warns, disables the grid and returns False.
    ''' The grid is re-enabled at the start so a reload evaluates it again.
    ''' </summary>
    Private Function funPermiteAlterarAliquotas() As Boolean

        funPermiteAlterarAliquotas = True

        locclsDetalhamentoRetencao.Data.MoveFirst()

        Me.trgAliquotas.Enabled = True

        Do While Not locclsDetalhamentoRetencao.Data.EOF
            If CBool(fugVerificaDetalhamentoCCAliquotas(glfcdUG, 36, locclsDetalhamentoRetencao.Data.FieldByName("vlbasedeCalculo").AsCurrency,
                    locclsDetalhamentoRetencao.Data.FieldByName("VlPercentualContribuicao").AsCurrency, True)) Then


                supSMsgBox("As contribuições previdenciárias possuem movimentação de Conta Corrente e por este motivo não é permitido alterar os seus conteúdos.", 64)
                Me.trgAliquotas.Enabled = False
                funPermiteAlterarAliquotas = False

                Exit Do

            End If

            locclsDetalhamentoRetencao.Data.MoveNext()
        Loop


    End Function


#Region "DV: Regime Previdenciário"



    ''' <summary>
    ''' Opens the helper's regime lookup, stores the chosen code in the current row and in the
    ''' active cell, and refreshes the grid.
    ''' </summary>
    Public Sub subClickConsultacdTipoRegimePrevidenciario()
        glfClasseGrid.Dados.FieldByName("cdTipoRegimePrevidenciario").AsInteger = locclsDetContribuicao.ConsultaCdTipoRegimePrevidenciario
        glfClasseGrid.PreencheCelulaAtiva(glfClasseGrid.Dados.FieldByName("cdTipoRegimePRevidenciario").AsInteger)
        glfClasseGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Same flow as the regime lookup, applied to the contribution type column.
    ''' </summary>
    Public Sub subClickConsultacdTipoContribuicaoPrevidenciaria()
        glfClasseGrid.Dados.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger = locclsDetContribuicao.ConsultaCdTipoContribuicaoPrevidenciaria
        glfClasseGrid.PreencheCelulaAtiva(glfClasseGrid.Dados.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger)
        glfClasseGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Tooltips are requested by line, so the cursor is moved to that line to read its code and
    ''' then restored, leaving the current row unchanged.
    ''' </summary>
    Public Function funFetchToolTipcdTipoRegimePrevidenciario(parLinha As Integer) As String
        glfClasseGrid.Dados.SaveIndex()
        glfClasseGrid.Dados.Index = parLinha

        funFetchToolTipcdTipoRegimePrevidenciario = locclsDetContribuicao.getDescricaoRegimePrevidenciario(CShort(glfClasseGrid.Dados.FieldByName("cdTipoRegimePrevidenciario").AsInteger))

        glfClasseGrid.Dados.LoadIndex()
    End Function

    Public Function funFetchToolTipcdTipoContribuicaoPrevidenciaria(parLinha As Integer) As String
        glfClasseGrid.Dados.SaveIndex()
        glfClasseGrid.Dados.Index = parLinha

        funFetchToolTipcdTipoContribuicaoPrevidenciaria = locclsDetContribuicao.getDescricaoTipoContribuicao(CShort(glfClasseGrid.Dados.FieldByName("cdTipoContribuicaoPrevidenciaria").AsInteger))

        glfClasseGrid.Dados.LoadIndex()
    End Function

    ''' <summary>
    ''' An invalid regime code shows a warning and returns the default False. A valid code returns
    ''' True.
    ''' </summary>
    Public Function subValidateCellcdTipoRegimePrevidenciario(parValue As String) As Boolean

        If Not locclsDetContribuicao.TipoRegimePrevidenciarioEhValido(CShort(parValue)) Then
            supSMsgBox("O Tipo de Regime Previdenciário informado é inválido.", 48)
            Exit Function
        End If

        subValidateCellcdTipoRegimePrevidenciario = True
    End Function

    ''' <summary>
    ''' Same rule as the regime check, applied to the contribution type through the helper's own
    ''' validation.
    ''' </summary>
    Public Function subValidateCellcdTipoContribuicaoPrevidenciaria(parValue As String) As Boolean
        If Not locclsDetContribuicao.TipoContribuicaoPrevidenciariaEhValido(CShort(parValue)) Then
            supSMsgBox("O Tipo de Contribuição Previdenciária informado é inválido.", 48)
            Exit Function
        End If

        subValidateCellcdTipoContribuicaoPrevidenciaria = True
    End Function

#End Region

End Class
