' Builds a floating-debt statement as a spreadsheet for one management-unit group and a date range
' inside the current exercise. Limpa resets the fields and the default report settings. The Leave
' handlers validate the unit and the dates, and the unit handler loads clsGrupoUnidadeGestora.
' Imprime checks monthly closing, logs the request, copies the stored report configuration into
' the loc fields and then calls ImprimeContas. ImprimeContas runs the aggregate queries, writes
' one spreadsheet row per printable account plus two remaining-payables rows, and keeps running
' totals in the form-level TotalGeral fields. Every query is built in the shared global glbSQL,
' and clsGrupoUnidadeGestora must already be loaded before printing, because ImprimeContas reads
' its Consolidado flag and its unit list.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmDemonstDividaFlutuante
#Region "Variáveis"
	''' <summary>
	''' Account-balance snapshot opened by ImprimeContas. It is read row by row in the print loop
	''' and closed either at the end of the report or when there is nothing to print.
	''' </summary>
	Dim snpContaContabil As VBLibrary.DAORecordset
	''' <summary>
	''' The three TotalGeral fields are zeroed at the start of each ImprimeContas run. They
	''' accumulate type 'A' account rows and the remaining-payables rows, and they feed the TOTAL
	''' line.
	''' </summary>
	Dim TotalGeralSaldoAnterior As Decimal
	Dim TotalGeralBaixa As Decimal
	Dim TotalGeralInscricao As Decimal
	''' <summary>
	''' Set by Imprime only when the final date falls in December, from fugExercicioEncerradoUG. It
	''' stays False for any other month.
	''' </summary>
	Dim locEncerrado As Boolean
	''' <summary>
	''' Per-row working values for the current account. They are overwritten for each record in the
	''' print loop and are not accumulated.
	''' </summary>
	Dim locSaldoAnterior As Decimal
	Dim locBaixa As Decimal
	Dim locInscricao As Decimal
	Dim locBaixaAnterior As Decimal
	Dim locInscricaoAnterior As Decimal
	''' <summary>
	''' When True, ImprimeContas divides every printed value by 1000 and switches the cell format
	''' code from 3 to 1.
	''' </summary>
	Dim locMilhares As Boolean
	''' <summary>
	''' Selected management-unit group. ImprimeContas reads its Consolidado flag and its
	''' inGrupoUnidadeGestora list, which is appended after IN, so it must be filled before
	''' printing.
	''' </summary>
	Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
	Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
	''' <summary>
	''' Report code, set to 116 by Limpa. It selects the ConfiguracaoRelatorio row, the signatories
	''' and the spreadsheet layout.
	''' </summary>
	Dim loccdRelatorio As Short
	Dim locdsTitulo1 As String = ""
	Dim locdsTitulo2 As String = ""
	''' <summary>
	''' Number of blank rows written before the configured comment lines. It is zero unless the
	''' configuration row sets it.
	''' </summary>
	Dim locnrSaltoLinhas As Short
	Dim locdsComentario1 As String = ""
	Dim locdsComentario2 As String = ""
	Dim locdsComentario3 As String = ""
	''' <summary>
	''' "S" or "N", derived from idRodape in the configuration row (1 gives "S").
	''' </summary>
	Dim locidImprimeRodape As String = ""
	Dim locnrMargemSuperior As Short
	Dim locnrMargemEsquerda As Short
	''' <summary>
	''' Upper bound for the level spin button, read once at load from the chart-of-accounts level
	''' table.
	''' </summary>
	Dim locNivelMaximo As Short

#End Region

	''' <summary>
	''' Standard form constructor. InitializeComponents wraps the designer setup between the
	''' ObjectIsInitializing flags of the base class.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

#Region "Rotinas"

#Region "Form"

	''' <summary>
	''' Centraliza o form, atribui as acoes disponiveis ao botao, atribui help aos objetos e inicializa as variaveis locais
	''' </summary>
	''' <history>
	''' 	23/08/2005 - Padronização de data para yyyy
	''' </history>
    Private Sub Form_Load() Handles MyBase.Load

        ' Applies the button permissions, centring, help ids and transparent labels before any
        ' field defaults are set.
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        subPoeHelpContexIdObjetos(Me)
        supTornaLabelTransparente(Me)
		' Analytic listing starts unchecked, so the level field drives which account levels print
		' until the user changes it.
		chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		' The spin-up handler needs this value, so it is read before the user can interact with
		' the form.
		locNivelMaximo = funRetornaLimiteNivel()
		' The marker makes the first Paint clear the form once. Form_Paint then blanks the Tag so
		' later repaints leave user input alone.
		Me.Tag = "#LIMPAR#"

	End Sub

	''' <summary>
	''' Limpa o formulario na pintura quando a TAG indica que ele deve ser limpo
	''' </summary>
	''' <history>
	'''    18/01/2005 Criação
	''' </history>
	Private Sub Form_Paint() Handles MyBase.Paint

		' Verificando se a propriedade TAG foi alterada para mandar limpar o formulario
		If Me.Tag = "#LIMPAR#" Then
			' The Tag is cleared before supLimpaForm so that a repaint triggered during clearing
			' does not clear again.
			Me.Tag = ""
			supLimpaForm(Me)
			Me.KeyPreview = True
		End If

	End Sub

	''' <summary>
	''' Tratamento do botao configura
	''' </summary>
	''' <remarks></remarks>
	Private Sub cmdConfigura_Click()

        Dim clsConfig As clrConfiguracaoRelatorio

        ' The shared report globals are reset before this form's code and titles are copied in, so
        ' nothing from another report leaks into the configuration dialog.
        supLimpaVariaveisRelatorio()
		' The configuration form reads the report identity and the two titles only through these
		' globals.
		glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 88
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 88
        ' Creates the configuration form as a modal with monthly period selection, and focus
        ' returns to the unit field afterwards.
        clsConfig = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        clsConfig.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
		supAbreFormModal(clsConfig, "", True)
		supVoltaCampo(mskcdUG)

	End Sub

#End Region

#Region "CheckBox"

	''' <summary>
	''' Habilita/desabilita os campos de apresentacao para que um nao sobreponha outro
	''' </summary>
	''' <remarks></remarks>
	Private Sub chkListaAnalitico_Click() Handles chkListaAnalitico.Click

		' Analytic mode prints levels 3 to 6 no matter what the level field holds. The level is
		' therefore forced to 3 and its controls and the breakdown option are disabled.
		If chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			mskAteNivel.Enabled = False
			SpndAteNivel.Enabled = False
			Label5.Enabled = False
			mskAteNivel.Text = "3"
			chkUsaDesdobramento.Enabled = False
		Else
			' Unchecking only re-enables the breakdown option; the level controls stay disabled
			' until breakdown is checked.
			chkUsaDesdobramento.Enabled = True
		End If

	End Sub

	''' <summary>
	''' Habilita os campos de nivel quando usa desdobramento é marcado
	''' </summary>
	''' <remarks></remarks>
	Private Sub chkUsaDesdobramento_Click() Handles chkUsaDesdobramento.Click

		' Breakdown and analytic listing are exclusive. Checking breakdown clears and locks
		' analytic mode and unlocks the level selector.
		If chkUsaDesdobramento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			chkListaAnalitico.Enabled = False
			mskAteNivel.Enabled = True
			Label5.Enabled = True
			chkUsaDesdobramento.Enabled = True
			SpndAteNivel.Enabled = True
		Else
			' Unchecking breakdown restores analytic mode as an option and resets the level to 3
			' with its controls disabled.
			chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			chkListaAnalitico.Enabled = True
			mskAteNivel.Enabled = False
			SpndAteNivel.Enabled = False
			Label5.Enabled = False
			mskAteNivel.Text = "3"

		End If

	End Sub

#End Region

#Region "Impressao"

	''' <summary>
	''' Imprime um relatorio de forma que a dividida flutuante seja a diferenca entre restos a pagar nao processados e RP
	''' permanentes acrescido da difirenca entre as contas FO E NLF - Conforme a demosntrativo proposto pelo TCU
	''' </summary>
	''' <remarks></remarks>
	Private Sub ImprimeContas()

		' Extra predicate appended inside every conditional sum of the inner query. It is empty
		' unless chkContas is checked.
		Dim Strg As String = ""
		Dim intLinha As Integer
		Dim TamanhoFonte As Short
		Dim strFormato As String = ""
		Dim intLoop As Short
		Dim DiviFatorXLS As Short
		Dim FormSimbXLS As String = ""
		Dim strTitulo As String = ""
		Dim intSalto As Short
        Dim blnImprime As Boolean
        Dim rstSaldoDespesa As VBLibrary.DAORecordset
		Dim lngSaldoInicialRP As Decimal
		Dim lngSaldoAnteriorCustoDes As Decimal
		Dim ldecSaldoRP As Decimal
		Dim lngPago As Decimal
        Dim ldecLiquido As Decimal
		Dim lngCancelado As Decimal
		Dim lngCanceladoAnterior As Decimal
        Dim lngLiquidadoAnterior As Decimal
        Dim lngPagoAnterior As Decimal
		Dim TamanhoFonteCorpoLinha As Short = 1
		Dim TamanhoFonteCorpo1Linha As Short = 2
		Dim TamanhoFonteCorpo2Linha As Short = 3
		Dim TamanhoFonteCorpo3Linha As Short = 4
		Dim TamanhoFonteCorpo4Linha As Short = 5
		Dim TamanhoFonteCorpo5Linha As Short = 6

		' The hourglass is restored on the normal exit paths and on the main query failures below.
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		' Assigning Nothing to a Decimal gives zero, so totals from a previous run on the same
		' form instance do not carry over.
		TotalGeralSaldoAnterior = Nothing
		TotalGeralInscricao = Nothing
		TotalGeralBaixa = Nothing

		' With chkContas checked, every IIF condition also needs idSuperavitFinanceiro = 'F'. This
		' narrows the sums; it does not change which accounts appear.
		If chkContas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			Strg = " AND idSuperavitFinanceiro = 'F' "
		End If

		' The outer query lifts the per-account sums of the inner query T to parent accounts. Each
		' PPAHierarquiaPlanoConta row linking an account to a parent adds that account's sums to
		' the parent row C, and the row also carries the parent's level number.
		glbSQL = "SELECT C.cdContaContabil,C.cdNivelContabil,C.idTipoConta,C.DsConta, NV.nrNivel "
		glbSQL = glbSQL & " ,SUM(SomaBaixa) SomaBaixa"
		glbSQL = glbSQL & " ,SUM(SomaInscricao) SomaInscricao"
		glbSQL = glbSQL & " ,SUM(SomaSaldoAnterior) SomaSaldoAnterior  "
		glbSQL = glbSQL & " ,SUM(SomaBaixaAnterior) SomaBaixaAnterior "
		glbSQL = glbSQL & " ,SUM(SomaInscricaoAnterior) SomaInscricaoAnterior "
		' Same formula as the client side at the row loop: minus the opening sum, plus prior
		' inscriptions, minus prior write-offs. For example -1000, 200 and 50 give 1000 + 200 - 50
		' = 1150. The print loop recomputes it and does not read this column.
		glbSQL = glbSQL & " ,((Sum (SomaSaldoAnterior) * -1) + Sum (SomaInscricaoAnterior)) - Sum (SomaBaixaAnterior) as SomaSaldoAnteriorPeriodo "
		glbSQL = glbSQL & " FROM ("
		glbSQL = glbSQL & " SELECT DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil, "
		glbSQL = glbSQL & " ("
		' Opening sum: movements of types 460 and 463 minus those of types 462 and 461, taken from
		' every date in the view.
		glbSQL = glbSQL & "  SUM(IIF((cdTipoMovimento = 460 OR cdTipoMovimento = 463) " & Strg & ",vlMovimento,0)) "
		glbSQL = glbSQL & "  - "
		glbSQL = glbSQL & "  SUM(IIF((cdTipoMovimento = 462 OR cdTipoMovimento = 461) " & Strg & ", vlMovimento,0)) "
		glbSQL = glbSQL & "  ) AS SomaSaldoAnterior,"
		' Period debits count as write-offs (SomaBaixa) and period credits as inscriptions
		' (SomaInscricao). The four opening movement types are excluded so they are not counted
		' twice.
		glbSQL = glbSQL & " SUM(iif(dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text) & Strg & " AND NOT cdTipoMovimento in (460,463,462,461),vlDebitoBruto,0)) as SomaBaixa, "
		glbSQL = glbSQL & " SUM(iif(dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text) & Strg & " AND NOT cdTipoMovimento in (460,463,462,461),VlCreditoBruto,0)) as SomaInscricao,  "
		' Prior movement runs from 1 January of the exercise up to the day before the start date.
		' When the start date is 1 January this range is empty and both prior sums are zero.
		glbSQL = glbSQL & " SUM(iif(dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text) & Strg & " AND NOT cdTipoMovimento in (460,463,462,461),vlDebitoBruto,0)) as SomaBaixaAnterior, "
		glbSQL = glbSQL & " SUM(iif(dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text) & Strg & " AND NOT cdTipoMovimento in (460,463,462,461),VlCreditoBruto,0)) as SomaInscricaoAnterior "
		glbSQL = glbSQL & " FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO"
		glbSQL = glbSQL & " JOIN DATAVIEW_GRUPO_ASSUNTO GA"
		glbSQL = glbSQL & "   ON GA.cdContaContabil = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil "
		' Only accounts of type 'A' that belong to grouping 68 feed the inner sums.
		glbSQL = glbSQL & "  AND GA.cdGrupoAssunto = " & 68 & " AND DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.idTipoConta = 'A' "
		' The filters added right after this LEFT JOIN become part of its ON clause. Failing
		' balance rows then leave nulls instead of removing the account, except for the
		' consolidated WHERE below.
		glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO ON DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil = DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil"
		If chkConsideraEstorno.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			glbSQL = glbSQL & " AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.idEstorno <> 1 "
		End If
		' This branch and the next test are complementary, so the inner query receives exactly one
		' WHERE keyword. Reordering or merging them must keep that.
		If clsGrupoUnidadeGestora.Consolidado = False Then
			glbSQL = glbSQL & " AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			glbSQL = glbSQL & " AND DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.idBCTEFINANCEIRO NOT IN ('P', 'F')"
		Else
			' In consolidated mode this is a WHERE on the left-joined view, so accounts with no
			' matching balance rows drop out because NOT IN on null is not true.
			glbSQL = glbSQL & " WHERE DATAVIEW_SALDO_CONTA_CONTABIL_TODA_SITUACAO.idBCTEFINANCEIRO NOT IN ('P', 'F') "
		End If
		If clsGrupoUnidadeGestora.Consolidado = False Then
			' An account qualifies through its linked unit being in the group, or through a linked
			' unit of 9999 combined with a creation unit equal to glbCdUgCriacao.
			glbSQL = glbSQL & " WHERE (DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			glbSQL = glbSQL & "       OR (DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUGVinculada = 9999 AND "
			glbSQL = glbSQL & "           DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")) "
		End If
		glbSQL = glbSQL & " GROUP BY DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.cdContaContabil "
		glbSQL = glbSQL & " ) T "
		' glbPrefixoPPA is prepended to the PPA database name, so the hierarchy and level tables
		' are read from that database.
		glbSQL = glbSQL & " JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta B ON B.cdContaContabil = T.cdContaContabil "
		glbSQL = glbSQL & " JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO C on C.cdContaContabil  = B.cdContaContabilPai "
		glbSQL = glbSQL & " JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel NV ON NV.idPlanoContaNivel = C.idPlanoContaNivel "
		If chkConsideraOFSS.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			' Without OFSS, parent rows for which dbo.Funretornanivel with argument 5 returns 2
			' are excluded. ImprimiNotaFinal prints the matching note.
			glbSQL = glbSQL & " WHERE dbo.Funretornanivel(cdNIvelContabil, 5) NOT IN (2)"
		End If
		glbSQL = glbSQL & " GROUP BY C.cdContaContabil,C.cdNivelContabil,C.idTipoConta,C.DsConta, NV.NrNivel"
		'O SomaEncerramento foi retirado!
		If chkSemMovimento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			' Unless chkSemMovimento is checked, parents whose five sums are all zero are dropped
			' here. The print loop applies a further check on the derived values.
			glbSQL = glbSQL & " HAVING SUM(SomaBaixa) <> 0 OR SUM(SomaInscricao) <> 0 OR SUM(SomaSaldoAnterior) <> 0 OR SUM(SomaBaixaAnterior) <> 0 OR SUM(SomaInscricaoAnterior) <> 0 "
		End If
		' Criando Ordenação
		glbSQL = glbSQL & " ORDER BY C.cdNivelContabil"
        ' Ordering by cdNivelContabil yields hierarchical print order, since each parent prints
        ' before the rows that follow it in the code sequence.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpContaContabil) Then
			Exit Sub
		End If

		' The remaining-payables block runs only when chkMovtoDespesa is checked. Otherwise all
		' its variables stay zero and neither extra row is printed.
		If chkMovtoDespesa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
			glbSQL = "SELECT "
			' Period sums also require the movement year to equal the exercise, so a period
			' crossing years counts only the current-year part.
			glbSQL = glbSQL & " SUM(IIF(YEAR(dtmovimento) = " & glbExercicio & " AND dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text) & ",vlPagoNaoProcessado,0)) as vlPago,"
			glbSQL = glbSQL & " SUM(IIF(YEAR(dtmovimento) = " & glbExercicio & " AND dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text) & ",vlLiquidado,0)) as vlLiquidado,"
			' Cancellations come from a separate subquery filtered by the same period and unit
			' list. COALESCE turns a missing sum into 0.
			glbSQL = glbSQL & " COALESCE((SELECT SUM(vlCancelamentoNaoProcessadoMenosEstorno)"
			glbSQL = glbSQL & "              FROM DATAVIEW_SALDO_EMPENHO_RESTOS"
			glbSQL = glbSQL & "             WHERE YEAR(dtMovimento) = " & glbExercicio
			glbSQL = glbSQL & "               AND dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text)
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & "            AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
			glbSQL = glbSQL & "           ),0) as vlCancelado,"

			glbSQL = glbSQL & " SUM(IIF(YEAR(dtmovimento) = " & glbExercicio & " AND dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text) & ",vlPagoNaoProcessado,0)) as vlPagoAnterior,"
			glbSQL = glbSQL & " SUM(IIF(YEAR(dtmovimento) = " & glbExercicio & " AND dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text) & ",vlLiquidado,0)) as vlLiquidadoAnterior,"
			glbSQL = glbSQL & " COALESCE((SELECT SUM(vlCancelamentoNaoProcessadoMenosEstorno)"
			glbSQL = glbSQL & "              FROM DATAVIEW_SALDO_EMPENHO_RESTOS"
			glbSQL = glbSQL & "             WHERE YEAR(dtMovimento) = " & glbExercicio
			glbSQL = glbSQL & "               AND dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text)
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & "            AND DATAVIEW_SALDO_EMPENHO_RESTOS.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
			glbSQL = glbSQL & "           ),0) as vlCanceladoAnterior,"
			' The initial remaining-payables balance has no date filter and covers every row of
			' QuerySaldoRestosAPagar for the selected units.
			glbSQL = glbSQL & " SUM(vlInscritoNaoProcessado) As vlSaldoInicial"
			glbSQL = glbSQL & " FROM QuerySaldoRestosAPagar"
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & " WHERE QuerySaldoRestosAPagar.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, rstSaldoDespesa) Then
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			' Null aggregates become 0. ldecLiquido keeps only what was liquidated but not paid in
			' the period, for example 500 liquidated and 300 paid gives 200; lngLiquidadoAnterior
			' does the same for the prior range.
			If Not rstSaldoDespesa.EOF Then
				lngSaldoInicialRP = If(IsNull(rstSaldoDespesa("vlSaldoInicial").Value), 0, rstSaldoDespesa("vlSaldoInicial").Value)
                ldecLiquido = (If(IsNull(rstSaldoDespesa("vlLiquidado").Value), 0, rstSaldoDespesa("vlLiquidado").Value) - If(IsNull(rstSaldoDespesa("vlPago").Value), 0, rstSaldoDespesa("vlPago").Value))
                lngPago = If(IsNull(rstSaldoDespesa("vlPago").Value), 0, rstSaldoDespesa("vlPago").Value)
				lngCancelado = If(IsNull(rstSaldoDespesa("vlCancelado").Value), 0, rstSaldoDespesa("vlCancelado").Value)
				lngLiquidadoAnterior = (If(IsNull(rstSaldoDespesa("vlLiquidadoAnterior").Value), 0, rstSaldoDespesa("vlLiquidadoAnterior").Value) - If(IsNull(rstSaldoDespesa("vlPagoAnterior").Value), 0, rstSaldoDespesa("vlPagoAnterior").Value))
				lngPagoAnterior = If(IsNull(rstSaldoDespesa("vlPagoAnterior").Value), 0, rstSaldoDespesa("vlPagoAnterior").Value)
				lngCanceladoAnterior = If(IsNull(rstSaldoDespesa("vlCanceladoAnterior").Value), 0, rstSaldoDespesa("vlCanceladoAnterior").Value)
			End If
			rstSaldoDespesa.Close()
			' Para o Caso de na primeira parcela de restos a pagar processados
			If mskdtMesInicial.Text <> "01/01/" & glbExercicio Then
				'Resgatando o saldo Anterior de Custo e Despesa
				glbSQL = " SELECT COALESCE (Sum (SaldoDespesa.vlEmpenhadoLiquido), 0) - COALESCE (Sum (SaldoDespesa.vlLiquidadoMenosEstorno), 0) SaldoAnterior "
				' Prior balance of current expenses is committed minus liquidated from 1 January
				' up to the start date. The query is skipped when the period starts on 1 January,
				' and lngSaldoAnteriorCustoDes then stays 0.
				glbSQL = glbSQL & " FROM Despesa"
				glbSQL = glbSQL & " INNER JOIN DATAVIEW_Saldo_Despesa AS SaldoDespesa"
				glbSQL = glbSQL & "     ON Despesa.cdDespesa = SaldoDespesa.cdDespesa"
				glbSQL = glbSQL & "    AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
				glbSQL = glbSQL & " WHERE SaldoDespesa.dtMovimento >= " & funSQLAjustaData("01/01/" & glbExercicio) & " AND SaldoDespesa.dtMovimento < " & funSQLAjustaData(mskdtMesInicial.Text)
				If clsGrupoUnidadeGestora.Consolidado = False Then
					glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
				End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, rstSaldoDespesa) Then
					Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				If Not rstSaldoDespesa.EOF Then
					' COALESCE in the query guarantees a number here, so no null check is needed.
					lngSaldoAnteriorCustoDes = rstSaldoDespesa("SaldoAnterior").Value
				End If
				rstSaldoDespesa.Close()
			End If
			'Resgatando o saldo Anterior e O Saldo de Restos a Pagar
			glbSQL = "SELECT    COALESCE(SUM(SaldoDespesa.vlEmpenhadoLiquido),0) As vlEmpenhado, "
			' The third query returns committed, liquidated and paid totals. It covers the whole
			' year up to the end date when the period starts on 1 January, and only the period
			' otherwise.
			glbSQL = glbSQL & " COALESCE(SUM(SaldoDespesa.vlLiquidadoMenosEstorno),0) As vlLiquidado, "
			glbSQL = glbSQL & " COALESCE(SUM(SaldoDespesa.vlPagoMenosEstorno),0) As vlPago "
			glbSQL = glbSQL & " FROM Despesa"
			glbSQL = glbSQL & " INNER JOIN DATAVIEW_Saldo_Despesa as SaldoDespesa"
			glbSQL = glbSQL & "      ON Despesa.cdDespesa = SaldoDespesa.cdDespesa"
			glbSQL = glbSQL & "     AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
			glbSQL = glbSQL & " INNER JOIN Empenho"
			glbSQL = glbSQL & "      ON Empenho.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
			glbSQL = glbSQL & "     AND Empenho.dtAnoEmissao = SaldoDespesa.dtAnoEmissao"
			glbSQL = glbSQL & "     AND Empenho.nrEmpenho = SaldoDespesa.nrEmpenho"
			glbSQL = glbSQL & " WHERE 1 = 1 "
			If mskdtMesInicial.Text = "01/01/" & glbExercicio Then
				glbSQL = glbSQL & " AND SaldoDespesa.dtMovimento <= " & funSQLAjustaData(mskdtMesFinal.Text)
			Else
				glbSQL = glbSQL & " AND SaldoDespesa.dtMovimento BETWEEN " & funSQLAjustaData(mskdtMesInicial.Text) & " AND " & funSQLAjustaData(mskdtMesFinal.Text)
			End If
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & " AND SaldoDespesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, rstSaldoDespesa) Then
				Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			If Not rstSaldoDespesa.EOF Then
				' Inscription for the current year is committed minus liquidated, for example 800
				' - 650 = 150.
				ldecSaldoRP = rstSaldoDespesa("vlEmpenhado").Value - rstSaldoDespesa("vlLiquidado").Value
			End If
            rstSaldoDespesa.Close()
        End If
        ' The report aborts only when there are no account rows and every remaining-payables value
        ' is zero. When chkMovtoDespesa is unchecked those values are all zero, so an empty
        ' account set alone aborts.
        If snpContaContabil.EOF And lngSaldoInicialRP = 0 And ldecLiquido = 0 And lngPago = 0 And lngCancelado = 0 And ldecSaldoRP = 0 Then
			supSMsgBox("M1950 - Não existem registros a serem impressos!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
			snpContaContabil.Close()
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		'Publica Titulo
		strTitulo = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><REPETE:05><PGINICIAL=" & Val(mskNrPaginaInicial.Text) & ">"""
		' A starting page above 1 prints only the current page number. Starting at page 1 also
		' prints the total page count.
		If Val(mskNrPaginaInicial.Text) > 1 Then
			strTitulo = strTitulo & "<CABECALHODIREITO=&""Arial,Normal""&6Página: <@PaginaAtual@>>"
		Else
			strTitulo = strTitulo & "<CABECALHODIREITO=&""Arial,Normal""&6Página: <@PaginaAtual@> de <@PaginaFinal@>>"
		End If
		strTitulo = strTitulo & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

		' fugPublicaTB fills the title with the exercise, the period and the unit code before the
		' string is used.
		strTitulo = fugPublicaTB(strTitulo, glbExercicio, 4, 6, 16, CDate(mskdtMesInicial.Text), CDate(mskdtMesFinal.Text), mskcdUG.Text)

		' Signatories are attached to the same title string before initialisation. A failure stops
		' the report before any cell is written.
		If Not FugPublicarAssinantesRelatorio(Me.loccdRelatorio, Val(mskcdUG.Text), enuTipoSaidaRelatorio.enuExcel, strTitulo) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

        If Not supXLSInicializaRelatorio(loccdRelatorio, strTitulo, True) Then
			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' Row 1 holds the municipality and state. Each write below advances intLinha through
		' supXLSPulaLinha.
		intLinha = 1
		TamanhoFonte = 6
		strFormato = "Arial"
		' The six TamanhoFonteCorpo locals hold column numbers 1 to 6 and are used everywhere as
		' column indexes. The first column is wide for account names and the rest are value
		' columns.
		supXLSAjustaColuna(TamanhoFonteCorpoLinha, 58)
		supXLSAjustaColuna(TamanhoFonteCorpo1Linha, 10)
		supXLSAjustaColuna(TamanhoFonteCorpo2Linha, 14)
		supXLSAjustaColuna(TamanhoFonteCorpo3Linha, 14)
		supXLSAjustaColuna(TamanhoFonteCorpo4Linha, 14)
		supXLSAjustaColuna(TamanhoFonteCorpo5Linha, 14)
		'Inicio - Cabeçalho
		glbSQL = "Select nmCidadePrefeitura as NomePrefeitura from Parametros"
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then
			Exit Sub
		End If

		' The municipality name goes in column 1 only when Parametros returns a row. glbSnapShot
		' is closed only in that case.
		If Not glbSnapShot.EOF Then
			supXLSImprimeCelula("Município: " & glbSnapShot("NomePrefeitura").Value, intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
			glbSnapShot.Close()
		End If
		supXLSImprimeCelula("UF: " & UCase(glbnmEstado), intLinha, TamanhoFonteCorpo2Linha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpo1Linha, intLinha, TamanhoFonteCorpo2Linha, 0, False)
		intLinha = intLinha + 1

		'Titulo do Relatorio
		supXLSImprimeCelula("Demonstração da Dívida Flutuante", intLinha, TamanhoFonteCorpoLinha, "C", 8, XL_ESTILO.enuXlOracle9, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
		' The report title spans all six columns.
		supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, 0, False)
		supXLSPulaLinha(1, intLinha)

		supXLSImprimeCelula(fugRetornaDescricaoPeriodo(CDate(mskdtMesInicial.Text), CDate(mskdtMesFinal.Text)), intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSPulaLinha(1, intLinha)
		supXLSImprimeCelula("Unidade Gestora: " & VB6Methods.Format6(clsGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0) & " - " & Trim(clsGrupoUnidadeGestora.dsGrupoUnidadeGestora), intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSPulaLinha(1, intLinha)

		supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo1Linha, 0, False)
		supXLSImprimeCelula("Títulos", intLinha, TamanhoFonteCorpoLinha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)
		' The opening-balance header reads as the exercise when the period starts on 1 January and
		' as the period otherwise.
		supXLSImprimeCelula(If(mskdtMesInicial.Text = "01/01/" & glbExercicio, "Saldos do Exercício", "Saldos do Período"), intLinha, TamanhoFonteCorpo2Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSImprimeCelula("Inscrição", intLinha, TamanhoFonteCorpo3Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSImprimeCelula("Baixa", intLinha, TamanhoFonteCorpo4Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)
		' The closing-balance header reads as the exercise only when the end date is in December.
		supXLSImprimeCelula(If(Month(mskdtMesFinal.Text) = "12", "Saldos para o Exercício", "Saldos para o Período"), intLinha, TamanhoFonteCorpo5Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)

		supXLSPintaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, enuIndiceCores.enuXlCinzaClaro, 0)
		' A thick top border here and a thick bottom border on the next header row make the two
		' header rows read as one block.
		supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaGrossaSuperior, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
		supXLSPulaLinha(1, intLinha)

		supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo1Linha, 0, False)
		supXLSImprimeCelula("Anterior", intLinha, TamanhoFonteCorpo2Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)
		supXLSImprimeCelula("Seguinte", intLinha, TamanhoFonteCorpo5Linha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "C", XL_FORMATO.enuXlSemFormato, "", False, 0)

		supXLSPintaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, enuIndiceCores.enuXlCinzaClaro, 0)
		supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaGrossaInferior, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
		supXLSPulaLinha(1, intLinha)

		' Values are printed unscaled with format code 3, or in thousands with format code 1, so
		' 1234000 becomes 1234 thousand.
		DiviFatorXLS = 1
		FormSimbXLS = 3
		If locMilhares = True Then
			DiviFatorXLS = 1000
			FormSimbXLS = 1
		End If

		Dim Identacao As String = ""
        ' The counter starts at 1 and is incremented before each printed row. The first printed
        ' row gets 2 and stays unshaded, the second gets 3 and is shaded, and so on.
        intLoop = 1

        While Not (snpContaContabil.EOF)
            ' The cancel flag is checked once per record. Breaking out still writes the totals,
            ' built from the rows read so far.
            If glbRelatorioCancelado = True Then
                Exit While
            End If

            ' Analytic mode prints levels 3 to 6. Otherwise levels above 2 up to the level field
            ' print, and the text field is converted implicitly for the comparison.
            If chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                blnImprime = snpContaContabil("NrNivel").Value > 2 And snpContaContabil("NrNivel").Value <= 6
            Else
                blnImprime = snpContaContabil("NrNivel").Value > 2 And snpContaContabil("NrNivel").Value <= mskAteNivel.Text

            End If
			If snpContaContabil("NrNivel").Value > 2 And snpContaContabil("NrNivel").Value <= mskAteNivel.Text Then
				blnImprime = blnImprime
			End If

			' The opening balance folds in the prior-range movement, so a row with only prior
			' activity still shows a nonzero opening. A null opening sum gives 0 without looking
			' at the prior sums.
			locSaldoAnterior = If(IsNull(snpContaContabil("SomaSaldoAnterior").Value), 0, (snpContaContabil("SomaSaldoAnterior").Value * (-1)) + snpContaContabil("SomaInscricaoAnterior").Value - snpContaContabil("SomaBaixaAnterior").Value)
			locBaixa = If(IsNull(snpContaContabil("SomaBaixa").Value), 0, snpContaContabil("SomaBaixa").Value)
			locInscricao = If(IsNull(snpContaContabil("SomaInscricao").Value), 0, snpContaContabil("SomaInscricao").Value)
			locBaixaAnterior = If(IsNull(snpContaContabil("SomaBaixaAnterior").Value), 0, snpContaContabil("SomaBaixaAnterior").Value)
			locInscricaoAnterior = If(IsNull(snpContaContabil("SomaInscricaoAnterior").Value), 0, snpContaContabil("SomaInscricaoAnterior").Value)


			' When rows without movement are excluded, a row passing the level filter still prints
			' only if its opening, write-off or inscription is nonzero.
			If chkSemMovimento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked And blnImprime = True Then
				blnImprime = locSaldoAnterior <> 0 Or locBaixa <> 0 Or locInscricao <> 0
			End If

			' Totals take every row of type 'A' whether or not it is printed, so level filters and
			' the zero check change what is shown but not the TOTAL line.
			If snpContaContabil("idTipoConta").Value = "A" Then
				TotalGeralSaldoAnterior = TotalGeralSaldoAnterior + locSaldoAnterior
				TotalGeralInscricao = TotalGeralInscricao + locInscricao
				TotalGeralBaixa = TotalGeralBaixa + locBaixa
			End If

			'Imprimi as contas contabeis
			If blnImprime = True Then
				intLoop = intLoop + 1
				' Shading uses the odd values of intLoop, which produces alternating bands across
				' printed rows only.
				If intLoop Mod 2 = 1 Then
					supXLSPintaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, enuIndiceCores.enuXlCinzaClaro, 0)
				End If

				' Default indentation is three spaces per level, and levels 3 to 13 are overridden
				' by the table below. For example level 5 gets 8 spaces, while level 14 would keep
				' 42.
				Identacao = VB6Methods.String6(snpContaContabil("NrNivel").Value * 3, " ")
				Select Case snpContaContabil("NrNivel").Value
					Case 3
						Identacao = VB6Methods.String6(4, " ")
					Case 4
						Identacao = VB6Methods.String6(4, " ")
					Case 5
						Identacao = VB6Methods.String6(8, " ")
					Case 6
						Identacao = VB6Methods.String6(12, " ")
					Case 7
						Identacao = VB6Methods.String6(16, " ")
					Case 8
						Identacao = VB6Methods.String6(20, " ")
					Case 9
						Identacao = VB6Methods.String6(24, " ")
					Case 10
						Identacao = VB6Methods.String6(28, " ")
					Case 11
						Identacao = VB6Methods.String6(28, " ")
					Case 12
						Identacao = VB6Methods.String6(32, " ")
					Case 13
						Identacao = VB6Methods.String6(36, " ")
				End Select

				' Indentation is added only above level 3, so level 3 names print flush left even
				' though the table assigns them spaces.
				supXLSImprimeCelula(If(snpContaContabil("NrNivel").Value > 3, Identacao, "") & snpContaContabil("dsConta").Value, intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
				supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo1Linha, 0, False)
				' Negative values print as their absolute value in parentheses, so -1500 shows as
				' (1.500,00). The last column is opening plus inscription minus write-off, for
				' example 1150 + 300 - 100 = 1350.
				supXLSImprimeCelula(If(locSaldoAnterior < 0, "(" & funFormat(locSaldoAnterior * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(locSaldoAnterior / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo2Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
				supXLSImprimeCelula(If(locInscricao < 0, "(" & funFormat(locInscricao * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(locInscricao / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo3Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
				supXLSImprimeCelula(If(locBaixa < 0, "(" & funFormat(locBaixa * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(locBaixa / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo4Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
				supXLSImprimeCelula(If((locSaldoAnterior + locInscricao - locBaixa) < 0, "(" & funFormat((locSaldoAnterior + locInscricao - locBaixa) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat((locSaldoAnterior + locInscricao - locBaixa) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo5Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
				supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
				supXLSPulaLinha(1, intLinha)
			End If
			' MoveNext is the last step of the loop so that skipped rows still advance and still
			' feed the totals above.
			snpContaContabil.MoveNext()
		End While

        supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo1Linha, 0, False)
        ' Two remaining-payables rows follow the accounts, each set off by a bordered blank row,
        ' and their values are added to the totals.
        If chkMovtoDespesa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSPulaLinha(1, intLinha)
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSImprimeCelula("Restos a Pagar Não Processados de Exercícios Anteriores", intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
            ' Prior-year opening is the initial balance minus prior paid, cancelled and
            ' liquidated-unpaid amounts. For example 10000 - (2000 + 500 + 300) = 7200.
            supXLSImprimeCelula(If(lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior) < 0, "(" & funFormat((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo2Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            ' This row has no inscription, so a literal 0 is written.
            supXLSImprimeCelula(0, intLinha, TamanhoFonteCorpo3Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            ' Write-off is paid plus cancelled plus liquidated-unpaid in the period, for example
            ' 1000 + 200 + 100 = 1300. The closing column then shows 7200 - 1300 = 5900.
            supXLSImprimeCelula(If(lngPago + lngCancelado + ldecLiquido < 0, "(" & funFormat((lngPago + lngCancelado + ldecLiquido) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat((lngPago + lngCancelado + ldecLiquido) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo4Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            supXLSImprimeCelula(If((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)) - (lngPago + lngCancelado + ldecLiquido) < 0, "(" & funFormat(((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)) - (lngPago + lngCancelado + ldecLiquido)) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)) - (lngPago + lngCancelado + ldecLiquido)) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo5Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSPulaLinha(1, intLinha)
            ' Only the opening and write-off feed the totals, matching the zero inscription
            ' printed for this row.
            TotalGeralSaldoAnterior = TotalGeralSaldoAnterior + ((lngSaldoInicialRP - (lngPagoAnterior + lngCanceladoAnterior + lngLiquidadoAnterior)))
            TotalGeralBaixa = TotalGeralBaixa + ((lngPago + lngCancelado + ldecLiquido))
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSPulaLinha(1, intLinha)
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSImprimeCelula("Restos a Pagar Não Processados Inscrição no Exercício", intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
            ' The current-year row shows the prior committed-minus-liquidated balance as opening,
            ' ldecSaldoRP as inscription and 0 as write-off.
            supXLSImprimeCelula(If(lngSaldoAnteriorCustoDes < 0, "(" & funFormat(lngSaldoAnteriorCustoDes * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(lngSaldoAnteriorCustoDes / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo2Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            supXLSImprimeCelula(If(ldecSaldoRP < 0, "(" & funFormat(ldecSaldoRP * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(ldecSaldoRP / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo3Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            supXLSImprimeCelula(0, intLinha, TamanhoFonteCorpo4Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            ' The closing column includes the opening only when it is positive. A zero or negative
            ' opening shows ldecSaldoRP alone.
            If lngSaldoAnteriorCustoDes > 0 Then
                supXLSImprimeCelula(If(lngSaldoAnteriorCustoDes + ldecSaldoRP < 0, "(" & funFormat((lngSaldoAnteriorCustoDes + ldecSaldoRP) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat((lngSaldoAnteriorCustoDes + ldecSaldoRP) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo5Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            Else
                supXLSImprimeCelula(If(ldecSaldoRP < 0, "(" & funFormat(ldecSaldoRP * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(ldecSaldoRP / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo5Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
            End If
            supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
            supXLSPulaLinha(1, intLinha)
            ' Both values are added to the totals without the positive-opening condition used for
            ' the closing cell.
            TotalGeralInscricao = TotalGeralInscricao + ldecSaldoRP
            TotalGeralSaldoAnterior = TotalGeralSaldoAnterior + lngSaldoAnteriorCustoDes
        End If
        supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
        supXLSPulaLinha(1, intLinha)
        supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaFinaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)
        supXLSPintaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, enuIndiceCores.enuXlCinzaClaro, 0)
        supXLSImprimeCelula("TOTAL", intLinha, TamanhoFonteCorpoLinha, "C", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
        supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo1Linha, 0, False)
        ' The TOTAL row applies the same closing formula to the accumulated totals and is framed
        ' with a thick border.
        supXLSImprimeCelula(If(TotalGeralSaldoAnterior < 0, "(" & funFormat(TotalGeralSaldoAnterior * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(TotalGeralSaldoAnterior / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo2Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
        supXLSImprimeCelula(If(TotalGeralInscricao < 0, "(" & funFormat(TotalGeralInscricao * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(TotalGeralInscricao / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo3Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
        supXLSImprimeCelula(If(TotalGeralBaixa < 0, "(" & funFormat(TotalGeralBaixa * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat(TotalGeralBaixa / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo4Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
        supXLSImprimeCelula(If((TotalGeralSaldoAnterior + TotalGeralInscricao - TotalGeralBaixa) < 0, "(" & funFormat((TotalGeralSaldoAnterior + TotalGeralInscricao - TotalGeralBaixa) * -1 / DiviFatorXLS, "###.###.###.###.###,##") & ")", funFormat((TotalGeralSaldoAnterior + TotalGeralInscricao - TotalGeralBaixa) / DiviFatorXLS, "###.###.###.###.###,##")), intLinha, TamanhoFonteCorpo5Linha, "D", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", CInt(FormSimbXLS), "", False, 0)
        supXLSPoeBordas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, XL_BORDAEXTERNA.enuXlBordaGrossaTodoRedor, 2, 0, XL_BORDAINTERNA.enuXlBordaInternaInvisivel, 2, 0, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma)

        'imprime nota final
        ImprimiNotaFinal(intLinha, TamanhoFonte, strFormato)
		' Comment lines are written only if at least one of them is non-blank. The For loop runs
		' zero times when locnrSaltoLinhas is 0.
		If Not (Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "") Then
			For intSalto = 1 To locnrSaltoLinhas
				supXLSPulaLinha(1, intLinha)
			Next

			If Trim(locdsComentario1) <> "" Then
				supXLSImprimeCelula(locdsComentario1, intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
				supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, 0, False)
				supXLSPulaLinha(1, intLinha)
			End If

			If Trim(locdsComentario2) <> "" Then
				supXLSImprimeCelula(locdsComentario2, intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
				supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, 0, False)
				supXLSPulaLinha(1, intLinha)
			End If

			If Trim(locdsComentario3) <> "" Then
				supXLSImprimeCelula(locdsComentario3, intLinha, TamanhoFonteCorpoLinha, "E", TamanhoFonte, XL_ESTILO.enuXlNulo, strFormato, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
				supXLSAgrupaCelulas(intLinha, TamanhoFonteCorpoLinha, intLinha, TamanhoFonteCorpo5Linha, 0, False)
				supXLSPulaLinha(1, intLinha)
			End If
		End If
		' Additional configured report text is appended from the current row. The final date
		' argument is the zero Date value.
		fugImprimeInformacaoAdicionalRelatorio(mskcdUG.Text, loccdRelatorio, enuTipoSaidaRelatorio.enuExcel, CDate(mskdtMesInicial.Text), CDate(mskdtMesFinal.Text), intLinha, 5, Nothing, 0, enuOrientacao.vbRetrato, False, 0, 0, #12/30/1899#)

        ' Ajuste das margens e da orientacao da planilha XLS
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
        ' Libera o objeto Excel e abre a planilha
        supXLSFinalizaRelatorio("", "", "", False, True)

		' The account snapshot is closed only on this path and on the empty-result exit above.
		snpContaContabil.Close()
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

	End Sub

    ''' <summary>
    ''' The row index is passed ByRef, so the blank row and the note advance the caller's position.
    ''' The note text follows the same OFSS checkbox that filtered the query.
    ''' </summary>
    Private Sub ImprimiNotaFinal(ByRef parLinhaXLS As Integer, ByVal parFonteXLS As Short, ByVal parNomeFonte As String)

        supXLSPulaLinha(1, parLinhaXLS)
        If chkConsideraOFSS.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            supXLSImprimeCelula("Nota Explicativa: Os valores apresentados consideram a movimentação das contas Intra OFSS.", parLinhaXLS, 1, "E", parFonteXLS, XL_ESTILO.enuXlNulo, parNomeFonte, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
        Else
            supXLSImprimeCelula("Nota Explicativa: Os valores apresentados não consideram a movimentação das contas Intra OFSS.", parLinhaXLS, 1, "E", parFonteXLS, XL_ESTILO.enuXlNulo, parNomeFonte, enuIndiceCores.enuNenhuma, enuIndiceCores.enuNenhuma, "", XL_FORMATO.enuXlSemFormato, "", False, 0)
        End If

    End Sub

#End Region

#Region "comuns"

	''' <summary>
	''' Destroi as variaveis locais do formulario
	''' </summary>
	''' <param name="Cancel"></param>
	''' <remarks></remarks>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' The form is hidden first, then the group object is released. After this point the form
        ' must not print again.
        Me.Hide()

		clsGrupoUnidadeGestora = Nothing

	End Sub

	''' <summary>
	''' Exibe help para unidade gestora
	''' </summary>
	''' <remarks></remarks>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

		' A permission other than 9999 restricts the lookup to the user's own group through
		' glbWhere.
		If glbPermissaoUG <> 9999 Then
			glbWhere = " cdGrupoUnidadeGestora = " & glbPermissaoUG & " "
		End If
		funConsultaTabela("GrupoUnidadeGestora", True)
		' A non-empty selection is left-padded to four digits, so "7" becomes "0007". The
		' selection is reset to Null, and TAB moves focus on so the Leave validation runs.
		If glbItemSelect <> "" Then
			mskcdUG.Text = CStr(glbItemSelect)
			mskcdUG.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
			glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
		End If

	End Sub

	''' <summary>
	''' Carrega os dados de grupo de unidade gestora
	''' </summary>
	''' <remarks></remarks>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' An empty unit falls back to the creation unit and is formatted to four digits. The value
        ' is then loaded into clsGrupoUnidadeGestora, which the print queries depend on.
        If (Not supValidaCampo(mskcdUG)) Then
            Return
        End If

        If (Trim(mskcdUG.Text) = "") Then
            mskcdUG.Text = glbCdUgCriacao
        End If

        mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        If (Not clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(True, enuTipoGrupoUnidadeGestora.Todas)) Then
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If
        lbldsUnidadeGestora.Caption = (clsGrupoUnidadeGestora.dsGrupoUnidadeGestora)
        ' The permission check runs after the group has been loaded and only refocuses the field
        ' when the unit differs from the user's permitted unit.
        If (glbPermissaoUG <> 9999) AndAlso (Val(mskcdUG.Text) <> glbPermissaoUG) Then
            supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If
    End Sub

	''' <summary>
	''' carrega a data de calendario
	''' </summary>
	''' <remarks></remarks>
	Private Sub mskdtMesFinal_ButtonClick() Handles mskdtMesFinal.ButtonClick

		' The calendar is seeded with the movement date and placed next to this field. The result
		' is copied back only when the modal returns a valid date.
		glbDtCalendario = VariaveisGlobais.glbDtMovimento
		glbTopCalendario = mskdtMesFinal.Top + Me.Top + 1260
		glbLeftCalendario = mskdtMesFinal.Left + mskdtMesFinal.Width + Me.Left + 270
		If glbLeftCalendario > Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If
        frmCalendario.Show(1, Nothing)
		If VB6Methods.IsDate6(glbDtCalendario) Then
			mskdtMesFinal.Text = glbDtCalendario
		End If


	End Sub

	''' <summary>
	''' Valida a data
	''' </summary>
	''' <remarks></remarks>
    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        ' The final date must lie in the movement year and must not precede the start date. The
        ' start-date comparison applies only when the parsed final date is above the zero Date.
        If (Not supValidaCampo(mskdtMesFinal)) Then
            Exit Sub
        End If
        If (Not supCampoPreenchido(mskdtMesFinal)) Then
            Exit Sub
        End If
        If (Year(mskdtMesFinal.Text) <> Year(VariaveisGlobais.glbDtMovimento)) Then
            supSMsgBox("Ano Inválido!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            supVoltaCampo(mskdtMesFinal)
        ElseIf (VB6Methods.CDate6(mskdtMesFinal.Text) > #12/30/1899#) AndAlso (VB6VariantMethods.DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0) Then
            supSMsgBox("Data Final menor que Data Inicial.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            supVoltaCampo(mskdtMesFinal)
        End If
    End Sub

	''' <summary>
	''' carrega data do calendario 
	''' </summary>
	''' <remarks></remarks>
	Private Sub mskdtMesInicial_ButtonClick() Handles mskdtMesInicial.ButtonClick
		glbDtCalendario = VariaveisGlobais.glbDtMovimento
		glbTopCalendario = mskdtMesInicial.Top + Me.Top + 1260
		glbLeftCalendario = mskdtMesInicial.Left + mskdtMesInicial.Width + Me.Left + 270
		If glbLeftCalendario > Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If
        frmCalendario.Show(1, Nothing)
		If VB6Methods.IsDate6(glbDtCalendario) Then
			mskdtMesInicial.Text = glbDtCalendario
		End If


	End Sub

	''' <summary>
	''' valida a data 
	''' </summary>
	''' <remarks></remarks>
    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        mskdtMesInicial.Text = mskdtMesInicial.Text


        ' The start date must lie in the movement year. Its order relative to the final date is
        ' checked only when the final field loses focus.
        If (Not supValidaCampo(mskdtMesInicial)) Then
            Exit Sub
        End If
        If (Not supCampoPreenchido(mskdtMesInicial)) Then
            Exit Sub
        End If
        If (Year(mskdtMesInicial.Text) <> Year(VariaveisGlobais.glbDtMovimento)) Then
            supSMsgBox("Ano Inválido!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            supVoltaCampo(mskdtMesInicial)
        End If
    End Sub

	''' <summary>
	''' valida a numeracao inicial 
	''' </summary>
	''' <remarks></remarks>
	Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        ' Only checks that a starting page was entered; the number is read with Val when the title
        ' is built.
        supCampoPreenchido(mskNrPaginaInicial)
    End Sub

	''' <summary>
	''' Trata o botao imprime
	''' </summary>
	''' <remarks></remarks>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim intCdGrupoUGRelator As Short
        Dim intMesEncerramentoMensal As Short
        Dim booExercicioEncerrado As Boolean
        Dim strMesReferenciaProximo As String

        ' Both dates are required; an empty unit falls back to the creation unit and its
        ' description.
        If (Not supCampoPreenchido(mskdtMesInicial)) Then
            Exit Sub
        End If
        If (Not supCampoPreenchido(mskdtMesFinal)) Then
            Exit Sub
        End If
        If (Trim(mskcdUG.Text) = "") Then
            mskcdUG.Text = glbCdUgCriacao
            lbldsUnidadeGestora.Caption = (glbdsUGCriacao)
        End If

        intCdGrupoUGRelator = CShort(Val(mskcdUG.Text))
        intMesEncerramentoMensal = CShort(Month(CDate(mskdtMesFinal.Text)))
        booExercicioEncerrado = False
        strMesReferenciaProximo = ""

        ' Printing proceeds only if monthly closing allows the report for the final month. The
        ' print button stays disabled afterwards until Limpa re-enables it.
        If fugEncerramentoMensalPodeEmitirRelatorio(intCdGrupoUGRelator, intMesEncerramentoMensal, booExercicioEncerrado, strMesReferenciaProximo, False, False) Then
            sbbButtonBar.ButtonEnabled("Imprime") = False
			' For this entry system the working database globals point at the CP database during
			' printing and are switched back after the report.
			If SISTEMA_ENTRADA = "IAcetil" Then
				glbDatabase = glbDatabaseCP
				glbNomeDatabase = glbNomeDataBaseCP
				glbDataBaseODBC = glbDataBaseCPODBC
			End If
            locEncerrado = False
            ' The exercise-closed state is looked up only for December end dates.
            If Month(CDate(mskdtMesFinal.Text)) = 12 Then
                locEncerrado = fugExercicioEncerradoUG(Val(mskcdUG.Text), "")
            End If
            glbFuncao = Me.Caption
            glbServico = "Relatório: " _
                & "de " & mskdtMesInicial.Text & If((mskdtMesFinal.Text <> mskdtMesInicial.Text), " a " & mskdtMesFinal.Text, " ")

            ' A failed log insert skips printing through the Saida label.
            If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
                GoTo Saida
            End If
            glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
            glbSQL = glbSQL & "WHERE cdRelatorio = " & loccdRelatorio

			If SISTEMA_ENTRADA = "IAcetil " Then
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpConfiguracaoRelatorio) Then
					Exit Sub
				End If
			Else
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpConfiguracaoRelatorio) Then
					GoTo Saida
				End If
			End If

			' Configured spacing, comments, footer flag and margins replace the defaults set by
			' Limpa. With no configuration row, those defaults remain.
			If Not snpConfiguracaoRelatorio.EOF Then
				locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
				locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
				locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
				locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
				locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
				locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
				locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
			End If
			snpConfiguracaoRelatorio.Close()

			' ImprimeContas reads the loc configuration fields and clsGrupoUnidadeGestora, so it
			' must run after the configuration copy above.
			ImprimeContas()

			supLimpaForm(Me)

			If SISTEMA_ENTRADA = "IAcetil" Then
				glbDatabase = glbDataBaseIA
				glbNomeDatabase = glbNomeDataBaseIA
				glbDataBaseODBC = glbDataBaseIAODBC
			End If

		End If

Saida:

	End Sub

	''' <summary>
	''' Limpa os objetos do formulario
	''' </summary>
	''' <remarks>
	''' Alteração em 01/11/2002:
	''' Na inclusão do parâmetro UnidadeGestora, a mesma foi acrescentada no form para limpar
	''' alguns dados fixos necessários na limpeza do formulário.
	''' </remarks>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		' Alteração de 01/11/2002
		' Campos que estavam fixos e deveriam ser limpos
		mskAteNivel.Text = "3"
		' Defaults cover the whole calendar year of the movement date, so the start date equals 1
		' January and the exercise headers and full-year queries apply.
		mskdtMesInicial.Text = VB6Methods.CDate6("01/01/" & Year(VariaveisGlobais.glbDtMovimento))
		mskdtMesFinal.Text = VB6Methods.CDate6("31/12/" & Year(VariaveisGlobais.glbDtMovimento))
		chkUsaDesdobramento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		mskAteNivel.Enabled = False
		Label5.Enabled = False
		SpndAteNivel.Enabled = False
		chkListaAnalitico.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		' Reversals and OFSS movements are included by default.
		chkConsideraEstorno.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
		chkConsideraOFSS.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
		' A permission of 9999 defaults to the creation unit; any other value defaults to the
		' permitted unit.
		If glbPermissaoUG = 9999 Then
			mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
			lbldsUnidadeGestora.Caption = glbdsUGCriacao
		Else
			mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
			lbldsUnidadeGestora.Caption = glbdsPermissaoUG
		End If
		' The group is loaded here as well, so printing works even if the unit field never loses
		' focus.
		clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
		clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

		' Inseridos variáveis de configuração do relatório
		loccdRelatorio = 116
		' Default titles and report settings. Imprime replaces the spacing, comments and margins
		' from the configuration row when one exists.
		locdsTitulo1 = "Demonstrativo Dívida Flutuante"
		locdsTitulo2 = "Anexo 17"
		locnrSaltoLinhas = 0
		locdsComentario1 = ""
		locdsComentario2 = ""
		locdsComentario3 = ""
		locidImprimeRodape = "S"
		locnrMargemSuperior = 0
		locnrMargemEsquerda = 0

		' Limpando Número da página inicial
		mskNrPaginaInicial.Text = "1"
		' Alterado 27/07/2010 para habilitar o botão Imprime
		sbbButtonBar.ButtonEnabled("Imprime") = True

		' Both options start unchecked and are shown only when glbUsaPCASP is set. When hidden
		' they stay unchecked, which keeps the remaining-payables rows and the superavit filter
		' off.
		chkContas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		chkContas.Visible = glbUsaPCASP

		chkMovtoDespesa.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
		chkMovtoDespesa.Visible = glbUsaPCASP

		supVoltaCampo(mskcdUG)

	End Sub

    ''' <summary>
    ''' Trata o botão outros eventos.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' Only the "Configura" event is handled, and any exception from it is shown translated
        ' instead of propagating.
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case Else
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try
    End Sub

	''' <summary>
	''' trata o spin button para a diminuicao do valor
	''' </summary>
	''' <remarks></remarks>
	Private Sub SpndAteNivel_DownClick() Handles SpndAteNivel.DownClick

		' The level never drops below 3, so 3 stays 3 and 5 becomes 4.
		If Val(mskAteNivel.Text) < 4 Then
			mskAteNivel.Text = mskAteNivel.Text
		Else
			mskAteNivel.Text = Val(mskAteNivel.Text) - 1
		End If

	End Sub

	''' <summary>
	''' Trata o spin button para o incremento do valor
	''' </summary>
	''' <remarks></remarks>
	Private Sub SpndAteNivel_UpClick() Handles SpndAteNivel.UpClick

		' Only equality with locNivelMaximo stops the increment. With a maximum of 6, 6 stays 6
		' and 5 becomes 6.
		If Val(mskAteNivel.Text) = locNivelMaximo Then
			mskAteNivel.Text = mskAteNivel.Text
		Else
			mskAteNivel.Text = Val(mskAteNivel.Text) + 1
		End If

	End Sub

#End Region

#Region "Funções"

	''' <summary>
	''' Retorna o valor limite do nivel conforme cadastrada na hierarquia de plano de conta
	''' </summary>
	''' <returns>valor do nivel limite</returns>
	''' <remarks></remarks>
	Private Function funRetornaLimiteNivel() As Short

		' The query takes the level number of the row with the greatest idPlanoContaNivel.
		glbSQL = "select nrNivel from " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel  "
		glbSQL = glbSQL & " where idPlanoContaNivel = (select max(idPlanoContaNivel) FROM  " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel) "

		' If the query cannot be opened the function exits with its default result of 0; an empty
		' table yields 6.
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.enuSnapShot, glbPlataforma) Then
			Exit Function
		End If
		If Not glbSnapShot.EOF Then
			funRetornaLimiteNivel = glbSnapShot("NrNivel").Value
		Else
			funRetornaLimiteNivel = 6
		End If
		glbSnapShot.Close()

	End Function

#End Region

#End Region


End Class
