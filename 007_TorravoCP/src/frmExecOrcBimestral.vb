' Prints the bimonthly budget execution report for one management unit, a teaching-units group
' (9998) or all units (9999). Limpa sets the defaults, and mskcdUG_Leave checks the unit and
' permission. Imprime maps the chosen bimester to its month range, writes a usage log entry and
' calls RelatorioNovo. RelatorioNovo queries revenue by nature and expense by function, prints the
' revenue, then calls ImprimeDespesa for the expense and education sections and MontaResumo for a
' summary row per bimester. The procedures share the month fields (locMesInicial, locMesFinal,
' locBimestre), the recordsets snpDespesa and snpReceita, the line buffer locLinha and the global
' glbSQL and glbSnapShot, so the order of calls matters. Under IAcetil the shared database globals
' point to the CP database while the form is open.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmExecOrcBimestral
    Inherits SUControls.SUForm

    Private snpRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Expense totals per function. RelatorioNovo opens it and ImprimeDespesa walks it. MontaResumo
    ''' later reopens the same field once per bimester, so the first recordset must be closed before
    ''' the summary runs.
    ''' </summary>
    Private snpDespesa As VBLibrary.DAORecordset
    ''' <summary>
    ''' Revenue rows by nature, opened and printed by RelatorioNovo. MontaResumo reuses the field
    ''' for its per-bimester revenue sum, so it is closed between the two uses.
    ''' </summary>
    Private snpReceita As VBLibrary.DAORecordset
    ''' <summary>
    ''' idTipoInstituicao read from Parametros on load. Value 1 makes Limpa select the full-depth
    ''' revenue listing; any other value, including 0 when nothing was read, selects the shallow
    ''' one.
    ''' </summary>
    Private locTipoInstituicao As Short
    ''' <summary>
    ''' Seven-character month pair cut from Mes for the chosen bimester, e.g. Mai/Jun for months
    ''' 5-6. It is passed in the report header.
    ''' </summary>
    Private locCompl As String = ""
    ''' <summary>
    ''' Twelve-character bimester label cut from Bimestre, followed by " de " and the year of the
    ''' movement date. Used in the header and in the usage log text.
    ''' </summary>
    Private locExercicio As String = ""
    ''' <summary>
    ''' Has two uses. RelatorioNovo sets it to 10 as the base print column for revenue descriptions.
    ''' MontaResumo then uses it as its bimester loop counter.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' First and last month of the selected bimester (1-2, 3-4 … 11-12), set by Imprime and written
    ''' into the SQL text. MontaResumo overwrites them while it steps through the bimesters.
    ''' </summary>
    Private locMesInicial As Object
    Private locMesFinal As Object
    ''' <summary>
    ''' Has two meanings in turn. While the queries are built it is the last month before the
    ''' bimester (0, 2 … 10) and bounds the "previous" sums through MONTH &lt;= locBimestre.
    ''' RelatorioNovo then sets it to the bimester number (locMesFinal / 2) as the loop limit of
    ''' MontaResumo.
    ''' </summary>
    Private locBimestre As Object
    Private locBimestreAnt As Object
    ''' <summary>
    ''' Running totals of the summary table. Despite their names, they accumulate arrecadada
    ''' revenue, committed expense and paid expense.
    ''' </summary>
    Private locvlReceitaCorrente As Decimal
    Private locvlDespesaCorrente As Decimal
    Private LocVlDespesaCapital As Decimal
    ''' <summary>
    ''' Scratch value for the third (total) column of each printed row, usually previous plus
    ''' bimester.
    ''' </summary>
    Private locVlCalculo As Decimal
    Private locTitulo2 As String = ""
    ''' <summary>
    ''' Education totals built at the start of ImprimeDespesa from three queries. The Fundef pair
    ''' comes from idTipo 8 expenses, the 100 pair from idTipo 4 movements and the Ensino pair from
    ''' idTipo 2 or 8 expenses. Atual is the bimester, Ant the months before it.
    ''' </summary>
    Private locVlFundefAtual As Decimal
    Private locVlFUNDEFAnt As Decimal
    Private locVl100Atual As Decimal
    Private locVl100Ant As Decimal
    Private locVlEnsinoAtual As Decimal
    Private locVlEnsinoAnt As Decimal
    ''' <summary>
    ''' Subtotal of the section being printed. ImprimeDespesa adds it into the grand totals and
    ''' zeroes it after each section. RelatorioNovo uses the same pair for the revenue total.
    ''' </summary>
    Private locVlBimAtual As Decimal
    Private locVlBimAnt As Decimal
    ''' <summary>
    ''' Deduction for one program in the maintenance section: its idTipo 8 expense plus its idTipo 4
    ''' movement. Reset before each row.
    ''' </summary>
    Private locvlAtual As Decimal
    Private locvlAnterior As Decimal
    ''' <summary>
    ''' Grand totals over the four expense sections, printed as TOTAL DAS DESPESAS.
    ''' </summary>
    Private locTotalDespesaAtu As Decimal
    Private locTotalDespesaAnt As Decimal
    ''' <summary>
    ''' cdFuncao of the first row of the education query, which is ordered by function. The function
    ''' row with this code has the education total taken out of its values.
    ''' </summary>
    Private locFuncao As Short
    ''' <summary>
    ''' One-based bimester index chosen from the movement month. Used to preselect the matching
    ''' optBimestre item and to return focus to it.
    ''' </summary>
    Private locIndex As Short
    ''' <summary>
    ''' Shared 132-column line buffer. Rows are built in it by supMontaLinha at given columns and
    ''' printed by supImprimeLinha, so a fresh row is started by blanking it with String6.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Month of glbDtMovimento, read on load and mapped to the default bimester by Limpa.
    ''' </summary>
    Private locMesMvto As Short
    ''' <summary>
    ''' Six labels of exactly 12 characters each. Label n starts at (n - 1) * 12 + 1, e.g. position
    ''' 25 for the third.
    ''' </summary>
    Private Const Bimestre As String = "1. Bimestre 2. Bimestre 3. Bimestre 4. Bimestre 5. Bimestre 6. Bimestre "
    ''' <summary>
    ''' Six month pairs of exactly 7 characters each. Pair n starts at (n - 1) * 7 + 1, e.g.
    ''' position 15 gives Mai/Jun.
    ''' </summary>
    Private Const Mes As String = "Jan/FevMar/AbrMai/JunJul/AgoSet/OutNov/Dez"

    ''' <summary>
    ''' Report code (set to 114 by Limpa), used for the configuration, signers, report start and
    ''' additional information.
    ''' </summary>
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optListar = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_000, optListar_001})
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_002, optOpcao_001, optOpcao_000})
        optBimestre = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optBimestre_006, optBimestre_005, optBimestre_004, optBimestre_003, optBimestre_002, optBimestre_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : cmdConfigura_Click
    ' DateTime  : 03/03/2005 17:50
    ' Purpose   : Configuração do Relatório
    '---------------------------------------------------------------------------------------
    Private Sub cmdConfigura_Click()
        DoEvents6()
        ' Clears the shared report globals, then passes this report's code and titles to the
        ' shared configuration form before it opens.
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 33
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 35
        Dim resultado As clrConfiguracaoRelatorio
        resultado = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' The configuration dialog is opened in monthly selection mode.
        resultado.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal

        supAbreFormModal(resultado, "", True)

        ' Focus returns to the bimester option that Limpa preselected.
        supVoltaCampo(optBimestre.Item(locIndex))
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Form_Load
    ' DateTime  : 26/03/2002
    ' TpAmb     : Todos
    ' Purpose   : Inicialização do Form
    '---------------------------------------------------------------------------------------
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        ' Month of the movement date, later turned into the default bimester by Limpa.
        locMesMvto = CShort(Format6(glbDtMovimento, "mm"))
        Call supTornaLabelTransparente(Me)
        ' Not of a successful result compares equal to 0, so this block runs only when Parametros
        ' opens. On failure the institution type stays 0 and the clearing tag is not set.
        If (Not supCreateRecordset("Parametros", 0, glbDatabaseCP,
                              glbDataBaseCPODBC, TipoRecordset.tpForwardOnly, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then locTipoInstituicao = glbSnapShot("idTipoInstituicao").Value
            glbSnapShot.Close()
            ' Clearing is deferred to the first Paint through this tag, once the form is on
            ' screen.
            Me.Tag = "#LIMPAR#"
            ' Under IAcetil the shared database globals are switched to the CP database for the
            ' life of the form. Form_Unload switches them back.
            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDatabaseCP
                glbNomeDatabase = glbNomeDataBaseCP
                glbDataBaseODBC = glbDataBaseCPODBC
            End If
        End If
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Runs once: the tag is cleared before supLimpaForm, so later repaints skip this block.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Restores the IA database globals swapped in Form_Load, so the rest of IAcetil works on
        ' its own database again.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDataBaseIA
            glbNomeDatabase = glbNomeDataBaseIA
            glbDataBaseODBC = glbDataBaseIAODBC
        End If
        ' When the form was opened from IGcetil, an Alt+F4 keystroke is sent after unloading.
        If glbChamadoIGcetil Then modRotinas.SendKeys("%{F4}", False)
    End Sub

    Private Sub ImprimeComentarioFinal()
        Dim locNumEspaco As Short
        ' Prints up to three configured closing comments. The block is skipped when all three are
        ' blank after trimming.
        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And
                Trim(ConfiguracaoRelatorio.Comentario2) = "" And
                Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
            ' Blank lines configured to separate the comments from the body.
            For locNumEspaco = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ", "")
            Next
            ' locNumEspaco first holds the length of the longest right-trimmed comment, then
            ' becomes the start column 1 + (6 - Int(len / 20)) * 10. A 45-character comment gives
            ' Int(2.25) = 2 and column 41; a 10-character one gives column 61.
            locNumEspaco = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            locNumEspaco = If(locNumEspaco > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)),
                               locNumEspaco, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locNumEspaco = If(locNumEspaco > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)),
                locNumEspaco, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
            locNumEspaco = 1 + ((6 - Int(locNumEspaco / 20)) * 10)
            ' Form feed when the remaining lines cannot hold the block: three lines are needed
            ' when comments 2 and 3 are both set, two when only comment 2 is.
            If Not Trim(ConfiguracaoRelatorio.Comentario2) = "" And
                Not Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
                If glbLinhasRestantes < 3 Then
                    supImprimeLinha(Chr6(12), "")
                End If
            ElseIf Not Trim(ConfiguracaoRelatorio.Comentario2) = "" Then
                If glbLinhasRestantes < 2 Then
                    supImprimeLinha(Chr6(12), "")
                End If
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario1) = "" Then
                locLinha = String6(132, " ")
                ' The text is printed trimmed, but the start column is shifted right by its count
                ' of leading spaces (RTrim length minus Trim length), so indentation typed in the
                ' configuration is kept.
                supMontaLinha(locLinha,
                              Trim(ConfiguracaoRelatorio.Comentario1),
                              Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E",
                              locNumEspaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                supImprimeLinha(locLinha, "")
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario2) = "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha,
                              Trim(ConfiguracaoRelatorio.Comentario2),
                              Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E",
                              locNumEspaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                supImprimeLinha(locLinha, "")
            End If
            If Not Trim(ConfiguracaoRelatorio.Comentario3) = "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha,
                              Trim(ConfiguracaoRelatorio.Comentario3),
                              Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E",
                              locNumEspaco + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : ImprimeDespesa
    ' DateTime  : 08/11/2004 10:31
    '---------------------------------------------------------------------------------------
    Private Sub ImprimeDespesa()
        ' Prints four expense sections (by function, education maintenance, 100% maintenance,
        ' FUNDEF/FUNDEB) and their grand total. It needs snpDespesa open and the month fields set
        ' by the caller. It opens and closes three education recordsets of its own and leaves
        ' snpDespesa for RelatorioNovo to close.
        Dim snpPortaria As VBLibrary.DAORecordset
        Dim snpPortariaAntes As VBLibrary.DAORecordset
        Dim snpPortariaDepois As VBLibrary.DAORecordset

        ' All section and education totals start at zero because they are fields kept between
        ' runs.
        locVlFundefAtual = 0
        locVlFUNDEFAnt = 0
        locVl100Atual = 0
        locVl100Ant = 0
        locVlEnsinoAtual = 0
        locVlEnsinoAnt = 0
        locVlBimAtual = 0
        locVlBimAnt = 0
        locTotalDespesaAtu = 0
        locTotalDespesaAnt = 0
        glbSQL = "SELECT DATAVIEW_DESPESA_DESPESASECUNDARIA.cdFuncao, DATAVIEW_DESPESA_DESPESASECUNDARIA.cdPrograma, dsPrograma, "
        ' The column summed follows the expense stage option: net committed, net liquidated or net
        ' paid. ValorAtual covers months locMesInicial to locMesFinal and ValorAnt months up to
        ' locBimestre. For the third bimester that is months 5-6 and 1-4.
        If optOpcao.Item(0).Value Then
            'por Empenhada Líquido dos Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlEmpenhadoLiquido,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlEmpenhadoLiquido,0)) AS ValorAnt "
        ElseIf optOpcao.Item(1).Value Then
            'por Liquidada Menos os Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlLiquidadoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlLiquidadoMenosEstorno,0)) AS ValorAnt "
        ElseIf optOpcao.Item(2).Value Then
            'por Paga Menos os Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlPagoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlPagoMenosEstorno,0)) AS ValorAnt "
        End If
        glbSQL &= "FROM DATAVIEW_SALDO_DESPESA, DATAVIEW_DESPESA_DESPESASECUNDARIA, RelGastosEducacao, QueryPrograma "
        glbSQL &= "WHERE DATAVIEW_SALDO_DESPESA.cdDespesa = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
        glbSQL &= " AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = RelGastosEducacao.cdReduzido"
        ' Education expenses of types 2 and 8. Their totals are the amounts later removed from the
        ' education function row.
        glbSQL &= " AND (RelGastosEducacao.idTipo = 2 Or RelGastosEducacao.idTipo = 8) "
        glbSQL &= " And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdPrograma = QueryPrograma.cdPrograma "
        glbSQL &= " AND idPortaria42 = " & CInt(glbPortaria42)
        glbSQL &= " GROUP BY DATAVIEW_DESPESA_DESPESASECUNDARIA.cdFuncao, DATAVIEW_DESPESA_DESPESASECUNDARIA.cdPrograma, dsPrograma "
        glbSQL &= " ORDER BY DATAVIEW_DESPESA_DESPESASECUNDARIA.cdFuncao, DATAVIEW_DESPESA_DESPESASECUNDARIA.cdPrograma"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                              glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpPortaria) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' locFuncao takes the function of the first row, so only that function receives the
            ' education deduction.
            If Not snpPortaria.EOF Then locFuncao = snpPortaria("cdFuncao").Value
            Do While Not snpPortaria.EOF
                locVlEnsinoAtual += If(IsNull(snpPortaria("ValorAtual").Value), 0, snpPortaria("ValorAtual").Value)
                locVlEnsinoAnt += If(IsNull(snpPortaria("ValorAnt").Value), 0, snpPortaria("ValorAnt").Value)
                snpPortaria.MoveNext()
            Loop
            ' Rewinds after totalling so the maintenance section can walk the same rows again.
            ' Skipped on an empty set.
            If snpPortaria.RecordCount > 0 Then Call snpPortaria.MoveFirst()
        End If

        glbSQL = "SELECT QueryDespesaEducacao.cdFuncao, QueryDespesaEducacao.cdPrograma, dsPrograma, "
        If optOpcao.Item(0).Value Then
            'por Empenhada Líquido dos Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlEmpenhadoLiquido,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlEmpenhadoLiquido,0)) AS ValorAnt "
        ElseIf optOpcao.Item(1).Value Then
            'por Liquidada Menos os Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlLiquidadoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlLiquidadoMenosEstorno,0)) AS ValorAnt "
        ElseIf optOpcao.Item(2).Value Then
            'por Paga Menos os Estornos
            glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlPagoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlPagoMenosEstorno,0)) AS ValorAnt "
        End If
        glbSQL &= "FROM DATAVIEW_SALDO_DESPESA AS SaldoDespesa, DATAVIEW_DESPESA_DESPESASECUNDARIA AS QueryDespesaEducacao, RelGastosEducacao, QueryPrograma "
        glbSQL &= "WHERE SaldoDespesa.cdDespesa = QueryDespesaEducacao.cdDespesa And "
        glbSQL &= "QueryDespesaEducacao.cdDespesa = RelGastosEducacao.cdReduzido And "
        ' Only type 8 expenses. These rows make up the FUNDEF/FUNDEB section and the Fundef
        ' totals.
        glbSQL &= "RelGastosEducacao.idTipo = 8 And QueryDespesaEducacao.cdPrograma = QueryPrograma.cdPrograma "
        glbSQL &= "AND idPortaria42 = " & CInt(glbPortaria42)
        glbSQL &= " GROUP BY QueryDespesaEducacao.cdFuncao, QueryDespesaEducacao.cdPrograma, dsPrograma "
        glbSQL &= "ORDER BY QueryDespesaEducacao.cdFuncao, QueryDespesaEducacao.cdPrograma"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                          glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpPortariaAntes) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            Do While Not snpPortariaAntes.EOF
                locVlFundefAtual += If(IsNull(snpPortariaAntes("ValorAtual").Value), 0, snpPortariaAntes("ValorAtual").Value)
                locVlFUNDEFAnt += If(IsNull(snpPortariaAntes("ValorAnt").Value), 0, snpPortariaAntes("ValorAnt").Value)
                snpPortariaAntes.MoveNext()
            Loop
            If snpPortariaAntes.RecordCount > 0 Then Call snpPortariaAntes.MoveFirst()
        End If

        ' Type 4 rows come from RelGastosEducacao itself, using dtMes and vlMovimento instead of
        ' the expense views. They make up the 100% section.
        glbSQL = "SELECT cdFuncao, RelGastosEducacao.cdPrograma, dsPrograma, "
        glbSQL &= "Sum(iif(dtMes Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlMovimento,0)) AS ValorAtual, "
        glbSQL &= "Sum(iif(dtMes <= " & locBimestre & ",vlMovimento,0)) AS ValorAnt "
        glbSQL &= "FROM RelGastosEducacao, QueryPrograma "
        glbSQL &= "WHERE RelGastosEducacao.idTipo = 4 and RelGastosEducacao.cdPrograma = QueryPrograma.cdPrograma "
        glbSQL &= "AND idPortaria42 = " & CInt(glbPortaria42)
        glbSQL &= " GROUP BY cdFuncao, RelGastosEducacao.cdPrograma, dsPrograma "
        glbSQL &= "ORDER BY cdFuncao, RelGastosEducacao.cdPrograma"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                      glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpPortariaDepois) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            Do While Not snpPortariaDepois.EOF
                locVl100Atual += If(IsNull(snpPortariaDepois("ValorAtual").Value), 0, snpPortariaDepois("ValorAtual").Value)
                locVl100Ant += If(IsNull(snpPortariaDepois("ValorAnt").Value), 0, snpPortariaDepois("ValorAnt").Value)
                snpPortariaDepois.MoveNext()
            Loop
            If snpPortariaDepois.RecordCount > 0 Then Call snpPortariaDepois.MoveFirst()
        End If

        ' The header comes first if a page break happened before this point.
        If glbSaltouPagina Then Call imprimirCabecalho()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
        If optOpcao.Item(0).Value Then
            supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
        Else
            If optOpcao.Item(1).Value Then
                supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
            Else
                If optOpcao.Item(2).Value Then
                    supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                End If
            End If
        End If
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "DESPESA POR FUNÇÕES", 40, "E", 10)
        supImprimeLinha(locLinha, "")
        ' One row per function from snpDespesa, with the previous, bimester and total values at
        ' columns 56, 79 and 102.
        Do While Not snpDespesa.EOF
            ' A cancelled report stops this loop, but the subtotal lines after it still print.
            If glbRelatorioCancelado Then Exit Do
            ' After a page break the header and the section captions are printed again before the
            ' row, so each page carries its column titles.
            If glbSaltouPagina Then
                Call imprimirCabecalho()
                supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
                If optOpcao.Item(0).Value Then
                    supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
                Else
                    If optOpcao.Item(1).Value Then
                        supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                    Else
                        If optOpcao.Item(2).Value Then
                            supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                        End If
                    End If
                End If
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "DESPESA POR FUNÇÕES", 40, "E", 10)
                supImprimeLinha(locLinha, "")
            End If
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, Format6(snpDespesa("cdFuncao").Value, "00"), 2, "D", 10)
            supMontaLinha(locLinha, snpDespesa("dsFuncao").Value, 40, "E", 15)
            ' For the education function the bracketed terms add up to the Ensino total. With
            ' ValorAnt 1000, Ensino 300, 100% 50 and Fundef 80, the row shows 1000 - 170 - 130 =
            ' 700.
            If snpDespesa("cdFuncao").Value = locFuncao Then
                supMontaLinha(locLinha,
                              Format6(snpDespesa("ValorAnt").Value -
                                     (locVlEnsinoAnt - locVl100Ant - locVlFUNDEFAnt) -
                                     (locVl100Ant + locVlFUNDEFAnt), "####,###,###,##0.00"),
                              19, "D", 56)
                supMontaLinha(locLinha,
                              Format6(snpDespesa("ValorAtual").Value -
                                     (locVlEnsinoAtual - locVl100Atual - locVlFundefAtual) -
                                     (locVl100Atual + locVlFundefAtual), "####,###,###,##0.00"),
                              19, "D", 79)
                locVlBimAnt = locVlBimAnt + snpDespesa("ValorAnt").Value -
                              (locVlEnsinoAnt - locVl100Ant - locVlFUNDEFAnt) -
                              (locVl100Ant + locVlFUNDEFAnt)
                locVlBimAtual = locVlBimAtual + snpDespesa("ValorAtual").Value -
                                (locVlEnsinoAtual - locVl100Atual - locVlFundefAtual) -
                                (locVl100Atual + locVlFundefAtual)
                locVlCalculo = (snpDespesa("ValorAnt").Value -
                                (locVlEnsinoAnt - locVl100Ant - locVlFUNDEFAnt) -
                                (locVl100Ant + locVlFUNDEFAnt)) +
                               (snpDespesa("ValorAtual").Value -
                                (locVlEnsinoAtual - locVl100Atual - locVlFundefAtual) -
                                (locVl100Atual + locVlFundefAtual))
            Else
                ' Other functions print their sums unchanged.
                supMontaLinha(locLinha, Format6(snpDespesa("ValorAnt").Value, "####,###,###,##0.00"), 19, "D", 56)
                supMontaLinha(locLinha, Format6(snpDespesa("ValorAtual").Value, "####,###,###,##0.00"), 19, "D", 79)
                locVlBimAnt += snpDespesa("ValorAnt").Value
                locVlBimAtual += snpDespesa("ValorAtual").Value
                locVlCalculo = snpDespesa("ValorAnt").Value + snpDespesa("ValorAtual").Value
            End If
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
            supImprimeLinha(locLinha, "")
            snpDespesa.MoveNext()
        Loop
        If glbSaltouPagina Then
            Call imprimirCabecalho()
            supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
            If optOpcao.Item(0).Value Then
                supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
            Else
                If optOpcao.Item(1).Value Then
                    supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                Else
                    If optOpcao.Item(2).Value Then
                        supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                    End If
                End If
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "DESPESA POR FUNÇÕES", 40, "E", 10)
            supImprimeLinha(locLinha, "")
        End If
        supMontaLinha(locLinha, "Subtotal ....................", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locVlBimAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locVlBimAtual, "####,###,###,##0.00"), 19, "D", 79)
        locVlCalculo = locVlBimAnt + locVlBimAtual
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        ' The subtotal is folded into the grand totals, and the running fields are reset for the
        ' next section.
        locTotalDespesaAnt += locVlBimAnt
        locTotalDespesaAtu += locVlBimAtual
        locvlAtual = 0
        locvlAnterior = 0
        locVlBimAnt = 0
        locVlBimAtual = 0

        supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO ENSINO)", 70, "E", 10)
        supImprimeLinha(locLinha, "")
        ' Second pass over the type 2/8 programs. Each program is printed net of its own type 8
        ' expense and type 4 movement.
        Do While Not snpPortaria.EOF
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then
                Call imprimirCabecalho()
                supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
                If optOpcao.Item(0).Value Then
                    supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
                Else
                    If optOpcao.Item(1).Value Then
                        supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                    Else
                        If optOpcao.Item(2).Value Then
                            supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                        End If
                    End If
                End If
            End If
            locLinha = String6(132, " ")
            ' The code format follows the Portaria 42 setting: 1 prints function.program as 00.00
            ' at column 10, 2 prints 00.000 one column further left.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha,
                              Format6(snpPortaria("cdFuncao").Value, "00") & "." & Format6(snpPortaria("cdPrograma").Value, "00"),
                              5, "D", 10)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha,
                              Format6(snpPortaria("cdFuncao").Value, "00") & "." & Format6(snpPortaria("cdPrograma").Value, "000"),
                              6, "D", 9)
            End If
            supMontaLinha(locLinha, snpPortaria("dsPrograma").Value, 40, "E", 16)
            locvlAtual = 0
            locvlAnterior = 0
            'Seleciona as Despesas de Educação para que sejam ultilizadas na soma(a soma é usada para fazer a diferença
            'entre o valor ensino e os 100% para saber o valor referente a 25% mínimo de receita que deve ser aplicado no
            'ensino(manutenção e desenvolvimento do ensino). No valor herdado para ser abatido, só será diminuido
            'referente ao que tem em RelGastosEducacao como idTipo=4(fundef), logo o restante será descontado com as despesas
            'de 2 e 3.
            glbSQL = "SELECT "
            If optOpcao.Item(0).Value Then
                'por Empenhada Menos os Estornos
                glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlEmpenhadoLiquido,0)) AS ValorAtual, "
                glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlEmpenhadoLiquido,0)) AS ValorAnt "
            ElseIf optOpcao.Item(1).Value Then
                'por Liquidada Menos os Estornos
                glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlLiquidadoMenosEstorno,0)) AS ValorAtual, "
                glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlLiquidadoMenosEstorno,0)) AS ValorAnt "
            ElseIf optOpcao.Item(2).Value Then
                'por Paga Menos os Estornos
                glbSQL &= "Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlPagoMenosEstorno,0)) AS ValorAtual, "
                glbSQL &= "Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlPagoMenosEstorno,0)) AS ValorAnt "
            End If
            glbSQL &= "FROM DATAVIEW_SALDO_DESPESA as SaldoDespesa, DATAVIEW_DESPESA_DESPESASECUNDARIA AS QueryDespesaEducacao, RelGastosEducacao "
            glbSQL &= "WHERE SaldoDespesa.cdDespesa = QueryDespesaEducacao.cdDespesa And "
            glbSQL &= "QueryDespesaEducacao.cdDespesa = RelGastosEducacao.cdReduzido And "
            glbSQL &= "RelGastosEducacao.idTipo = 8 AND "
            glbSQL &= "QueryDespesaEducacao.cdFuncao = " & snpPortaria("cdFuncao").Value & " And "
            glbSQL &= "QueryDespesaEducacao.cdPrograma = " & snpPortaria("cdPrograma").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' An empty result leaves the deduction at zero.
                If Not glbSnapShot.EOF Then
                    locvlAtual += If(IsNull(glbSnapShot("ValorAtual").Value), 0, glbSnapShot("ValorAtual").Value)
                    locvlAnterior += If(IsNull(glbSnapShot("ValorAnt").Value), 0, glbSnapShot("ValorAnt").Value)
                End If
            End If
            glbSnapShot.Close()
            ' The program's type 4 movement, for the same months, is added to the same deduction.
            glbSQL = "SELECT Sum(iif(dtMes Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlMovimento,0)) AS ValorAtual, "
            glbSQL &= "Sum(iif(dtMes <= " & locBimestre & ",vlMovimento,0)) AS ValorAnt "
            glbSQL &= "FROM RelGastosEducacao "
            glbSQL &= "WHERE RelGastosEducacao.idTipo = 4 "
            glbSQL &= "AND cdFuncao = " & snpPortaria("cdFuncao").Value & " AND cdPrograma = " & snpPortaria("cdPrograma").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If Not glbSnapShot.EOF Then
                    locvlAtual += If(IsNull(glbSnapShot("ValorAtual").Value), 0, glbSnapShot("ValorAtual").Value)
                    locvlAnterior += If(IsNull(glbSnapShot("ValorAnt").Value), 0, glbSnapShot("ValorAnt").Value)
                End If
            End If
            glbSnapShot.Close()
            ' The row shows the program value minus its deduction. ValorAnt 500, with a type 8
            ' expense of 120 and a type 4 movement of 30, prints 350.
            supMontaLinha(locLinha,
                          Format6(snpPortaria("ValorAnt").Value -
                                 locvlAnterior,
                                 "####,###,###,##0.00"), 19, "D", 56)
            supMontaLinha(locLinha,
                          Format6(snpPortaria("ValorAtual").Value - locvlAtual,
                                 "####,###,###,##0.00"), 19, "D", 79)
            locVlBimAnt += snpPortaria("ValorAnt").Value - locvlAnterior
            locVlBimAtual += snpPortaria("ValorAtual").Value - locvlAtual
            locVlCalculo = (snpPortaria("ValorAnt").Value + snpPortaria("ValorAtual").Value) -
                            (locvlAnterior + locvlAtual)
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
            supImprimeLinha(locLinha, "")
            snpPortaria.MoveNext()
        Loop
        If glbSaltouPagina Then
            Call imprimirCabecalho()
            supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
            If optOpcao.Item(0).Value Then
                supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
            Else
                If optOpcao.Item(1).Value Then
                    supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                Else
                    If optOpcao.Item(2).Value Then
                        supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                    End If
                End If
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO ENSINO)", 70, "E", 10)
            supImprimeLinha(locLinha, "")
        End If
        supMontaLinha(locLinha, "Subtotal ....................", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locVlBimAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locVlBimAtual, "####,###,###,##0.00"), 19, "D", 79)
        locVlCalculo = locVlBimAnt + locVlBimAtual
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        locTotalDespesaAnt += locVlBimAnt
        locTotalDespesaAtu += locVlBimAtual
        locVlBimAnt = 0
        locVlBimAtual = 0
        ' The 100% section lists the type 4 rows as they are, with their own subtotal.
        supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO ENSINO-100%)", 70, "E", 10)
        supImprimeLinha(locLinha, "")
        Do While Not snpPortariaDepois.EOF
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then
                Call imprimirCabecalho()
                supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
                If optOpcao.Item(0).Value Then
                    supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
                Else
                    If optOpcao.Item(1).Value Then
                        supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                    Else
                        If optOpcao.Item(2).Value Then
                            supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                        End If
                    End If
                End If
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO ENSINO-100%)", 70, "E", 10)
                supImprimeLinha(locLinha, "")
            End If
            locLinha = String6(132, " ")
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha,
                              Format6(snpPortariaDepois("cdFuncao").Value, "00") & "." & Format6(snpPortariaDepois("cdPrograma").Value, "00"),
                              5, "D", 10)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha,
                              Format6(snpPortariaDepois("cdFuncao").Value, "00") & "." & Format6(snpPortariaDepois("cdPrograma").Value, "000"),
                              6, "D", 9)
            End If
            supMontaLinha(locLinha, snpPortariaDepois("dsPrograma").Value, 40, "E", 16)
            supMontaLinha(locLinha, Format6(snpPortariaDepois("ValorAnt").Value, "####,###,###,##0.00"), 19, "D", 56)
            supMontaLinha(locLinha, Format6(snpPortariaDepois("ValorAtual").Value, "####,###,###,##0.00"), 19, "D", 79)
            locVlBimAnt = locVlBimAnt + snpPortariaDepois("ValorAnt").Value
            locVlBimAtual = locVlBimAtual + snpPortariaDepois("ValorAtual").Value
            locVlCalculo = snpPortariaDepois("ValorAnt").Value + snpPortariaDepois("ValorAtual").Value
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
            supImprimeLinha(locLinha, "")
            snpPortariaDepois.MoveNext()
        Loop
        If glbSaltouPagina Then
            Call imprimirCabecalho()
            supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
            If optOpcao.Item(0).Value Then
                supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
            Else
                If optOpcao.Item(1).Value Then
                    supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                Else
                    If optOpcao.Item(2).Value Then
                        supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                    End If
                End If
            End If
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO ENSINO-100%)", 70, "E", 10)
            supImprimeLinha(locLinha, "")
        End If
        supMontaLinha(locLinha, "Subtotal ....................", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locVlBimAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locVlBimAtual, "####,###,###,##0.00"), 19, "D", 79)
        locVlCalculo = locVlBimAnt + locVlBimAtual
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        locTotalDespesaAnt += locVlBimAnt
        locTotalDespesaAtu += locVlBimAtual
        locVlBimAnt = 0
        locVlBimAtual = 0
        ' The section caption depends on the movement year: FUNDEF before 2007, FUNDEB from 2007
        ' on.
        If Year(glbDtMovimento) < 2007 Then
            supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEF)", 70, "E", 10)
        Else
            supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEB)", 70, "E", 10)
        End If
        supImprimeLinha(locLinha, "")
        ' The FUNDEF/FUNDEB section lists the type 8 rows as they are.
        Do While Not snpPortariaAntes.EOF
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then
                Call imprimirCabecalho()
                supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
                If optOpcao.Item(0).Value Then
                    supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
                Else
                    If optOpcao.Item(1).Value Then
                        supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                    Else
                        If optOpcao.Item(2).Value Then
                            supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                        End If
                    End If
                End If
                supImprimeLinha(locLinha, "")
                If Year(glbDtMovimento) < 2007 Then
                    supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEF)", 70, "E", 10)
                Else
                    supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEB)", 70, "E", 10)
                End If
                supImprimeLinha(locLinha, "")
            End If
            locLinha = String6(132, " ")
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha,
                              Format6(snpPortariaAntes("cdFuncao").Value, "00") & "." & Format6(snpPortariaAntes("cdPrograma").Value, "00"),
                              5, "D", 10)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha,
                              Format6(snpPortariaAntes("cdFuncao").Value, "00") & "." & Format6(snpPortariaAntes("cdPrograma").Value, "000"),
                              6, "D", 9)
            End If
            supMontaLinha(locLinha, snpPortariaAntes("dsPrograma").Value, 40, "E", 16)
            supMontaLinha(locLinha, Format6(snpPortariaAntes("ValorAnt").Value, "####,###,###,##0.00"), 19, "D", 56)
            supMontaLinha(locLinha, Format6(snpPortariaAntes("ValorAtual").Value, "####,###,###,##0.00"), 19, "D", 79)
            locVlBimAnt += snpPortariaAntes("ValorAnt").Value
            locVlBimAtual += snpPortariaAntes("ValorAtual").Value
            locVlCalculo = snpPortariaAntes("ValorAnt").Value + snpPortariaAntes("ValorAtual").Value
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
            supImprimeLinha(locLinha, "")
            snpPortariaAntes.MoveNext()
        Loop
        If glbSaltouPagina Then
            Call imprimirCabecalho()
            supMontaLinha(locLinha, "DESPESAS  ", 10, "E", 8)
            If optOpcao.Item(0).Value Then
                supMontaLinha(locLinha, "Empenhadas", 10, "E", 19)
            Else
                If optOpcao.Item(1).Value Then
                    supMontaLinha(locLinha, "Liquidadas", 10, "E", 19)
                Else
                    If optOpcao.Item(2).Value Then
                        supMontaLinha(locLinha, "Pagas", 10, "E", 19)
                    End If
                End If
            End If
            supImprimeLinha(locLinha, "")
            If Year(glbDtMovimento) < 2007 Then
                supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEF)", 70, "E", 10)
            Else
                supMontaLinha(locLinha, "DESPESA POR FUNÇÕES (MANUTENÇÃO DO FUNDEB)", 70, "E", 10)
            End If
            supImprimeLinha(locLinha, "")
        End If
        supMontaLinha(locLinha, "Subtotal ....................", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locVlBimAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locVlBimAtual, "####,###,###,##0.00"), 19, "D", 79)
        locVlCalculo = locVlBimAnt + locVlBimAtual
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        locTotalDespesaAnt += locVlBimAnt
        locTotalDespesaAtu += locVlBimAtual
        ' Grand total of the four section subtotals, previous plus bimester in the last column.
        supMontaLinha(locLinha, "TOTAL DAS DESPESAS ..........", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locTotalDespesaAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locTotalDespesaAtu, "####,###,###,##0.00"), 19, "D", 79)
        locVlCalculo = locTotalDespesaAnt + locTotalDespesaAtu
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "<N>")
        ' Closes the three local recordsets. snpDespesa stays open for the caller to close.
        snpPortaria.Close()
        snpPortariaDepois.Close()
        snpPortariaAntes.Close()
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : MontaResumo
    ' DateTime  : 08/11/2004 10:32
    '---------------------------------------------------------------------------------------
    Private Sub MontaResumo()
        ' Prints a summary table with one row per bimester, from the first up to locBimestre:
        ' revenue, committed, liquidated and paid expense, and committed minus paid. It reopens
        ' snpReceita and snpDespesa for each bimester, so the caller must already have closed
        ' them. It leaves locMesInicial and locMesFinal past the last bimester.
        Dim locvlReceita As Decimal
        Dim locvlEmpenhado As Decimal
        Dim locvlPago As Decimal
        Dim locvlLiquidado As Decimal
        Dim locHistorico As Decimal = 0
        'Este somatório é para somar as despesas de todos os bimestres, dessa forma consegue
        'imprimir os totais corretamente.
        locMesInicial = 1
        ' The table starts at months 1-2 and moves two months per row.
        locMesFinal = 2
        locContador = 0
        locvlReceitaCorrente = 0
        locvlDespesaCorrente = 0
        LocVlDespesaCapital = 0
        Dim locLinha1 As String = ""
        supImprimeLinha(locLinha1, "")
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")
        ' A new page with the unit line is started when fewer than 12 lines remain, so the table
        ' heading is not left alone at the foot of a page.
        If glbLinhasRestantes < 12 Then
            Call supNovaPagina()
            supMontaLinha(locLinha, "Unidade Gestora :", 17, "E", 1)
            supMontaLinha(locLinha, lbldsUnidadeGestora.Caption, 40, "E", 19)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If
        locLinha1 = "            ------------------------------------------------------- RESUMO ---------------------------------------------------------"
        supImprimeLinha(locLinha1, "")
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")
        locLinha1 = "            Período           Receita Arrecadada    Despesa Empenhada    Despesa Liquidada         Despesa Paga        Saldo a Pagar"
        supImprimeLinha(locLinha1, "")
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")
        ' locBimestre is the bimester number here. For the third bimester the loop prints rows for
        ' months 1-2, 3-4 and 5-6.
        For locContador = 1 To locBimestre
            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
                supMontaLinha(locLinha, Format(mskcdUG.Text, "0000"), 4, "E", 19)
                supMontaLinha(locLinha, lbldsUnidadeGestora.Caption, 40, "E", 24)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
                locLinha1 = "            Período            Receita Arrecadada        Despesa Empenhada           Despesa Paga          Saldo a Pagar"
                supImprimeLinha(locLinha1, "")
                supImprimeLinha(locLinha, "")
            End If
            glbSQL = "Select Sum(vlReceitaArrecadada) As ReceitaArrecadada From Receita, SaldoReceita "
            ' The unit code chooses the filter. 9998 keeps units whose idTipoInstituicao is 1, 2
            ' or 7; any other code below 9999 filters on that unit. At 9999 the "< 9000" test
            ' cannot hold, so from 2007 on the intra box alone decides between categories 1, 2, 7,
            ' 8 and categories 1, 2.
            If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
                glbSQL &= ", UnidadeGestora "
            End If
            glbSQL &= "WHERE Receita.cdReceita = SaldoReceita.cdReceita AND dtMesMovimento Between " & locMesInicial & " And " & locMesFinal
            If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
                glbSQL &= " AND SaldoReceita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL &= " AND idTipoInstituicao IN (1,2,7)"
            ElseIf Val(mskcdUG.Text) <> 9999 Then
                glbSQL &= " AND SaldoReceita.cdUnidadeGestora = " & Val(mskcdUG.Text)
            ElseIf Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked) Then
                glbSQL &= " AND Receita.cdCategoriaNivel1 IN(1,2,7,8) "
            Else
                glbSQL &= " AND Receita.cdCategoriaNivel1 IN(1,2)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                              glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpReceita) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            locvlReceita = If(IsNull(snpReceita("ReceitaArrecadada").Value), 0, snpReceita("ReceitaArrecadada").Value)
            glbSQL = "Select Sum(vlEmpenhadoLiquido)As Empenhado, Sum(vlLiquidadoMenosEstorno) As Liquidado, Sum(vlPagoMenosEstorno) As Pago "
            glbSQL &= " From Despesa, DATAVIEW_SALDO_DESPESA as SaldoDespesa "
            If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
                glbSQL &= ", UnidadeGestora "
            End If
            ' Only expense categories below 9 are counted, and SaldoDespesa is matched on both the
            ' expense and the unit.
            glbSQL &= " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa And Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND cdCategoriaNivel1 < 9"
            glbSQL &= " AND MONTH(dtMovimento) Between " & locMesInicial & " And " & locMesFinal
            If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
                glbSQL &= " AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                glbSQL &= " AND idTipoInstituicao IN (1,2,7)"
            ElseIf Val(mskcdUG.Text) <> 9999 Then
                glbSQL &= " AND SaldoDespesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
            ElseIf Not (Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked)) Then
                glbSQL &= " AND Despesa.cdCategoriaNivel3 <> 91"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpDespesa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            locvlEmpenhado = If(IsNull(snpDespesa("Empenhado").Value), 0, snpDespesa("Empenhado").Value)
            locvlPago = If(IsNull(snpDespesa("Pago").Value), 0, snpDespesa("Pago").Value)
            locvlLiquidado = If(IsNull(snpDespesa("Liquidado").Value), 0, snpDespesa("Liquidado").Value)
            ' The label for row n is taken from Bimestre at (n - 1) * 12 + 1.
            supMontaLinha(locLinha, Mid(Bimestre, ((locContador - 1) * 12) + 1, 12), 12, "E", 9)
            supMontaLinha(locLinha, Format6(locvlReceita, "####,###,###,##0.00"), 19, "D", 30)
            locvlReceitaCorrente += locvlReceita
            supMontaLinha(locLinha, Format6(locvlEmpenhado, "####,###,###,##0.00"), 19, "D", 51)
            locvlDespesaCorrente += locvlEmpenhado
            supMontaLinha(locLinha, Format6(locvlLiquidado, "####,###,###,##0.00"), 19, "D", 72)
            locHistorico = locHistorico + locvlLiquidado
            supMontaLinha(locLinha, Format6(locvlPago, "####,###,###,##0.00"), 19, "D", 93)
            LocVlDespesaCapital += locvlPago
            ' Saldo a Pagar is committed minus paid, both for each row and for the total.
            locVlCalculo = locvlEmpenhado - locvlPago
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 114)
            supImprimeLinha(locLinha, "")
            ' Both recordsets are closed on every pass, since the next iteration reopens them.
            snpDespesa.Close()
            snpReceita.Close()
            locMesInicial += 2
            locMesFinal += 2
        Next locContador
        locLinha1 = ""
        supImprimeLinha(locLinha1, "")
        locLinha = String6(132, " ")
        ' Total row. Its to-pay column is total committed minus total paid.
        supMontaLinha(locLinha, "Total .....", 12, "E", 9)
        supMontaLinha(locLinha, Format6(locvlReceitaCorrente, "####,###,###,##0.00"), 19, "D", 30)
        supMontaLinha(locLinha, Format6(locvlDespesaCorrente, "####,###,###,##0.00"), 19, "D", 51)
        supMontaLinha(locLinha, Format6(locHistorico, "####,###,###,##0.00"), 19, "D", 72)
        supMontaLinha(locLinha, Format6(LocVlDespesaCapital, "####,###,###,##0.00"), 19, "D", 93)
        locVlCalculo = locvlDespesaCorrente - LocVlDespesaCapital
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 114)
        supImprimeLinha(locLinha, "<N>")
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : mskcdUG_ButtonClick
    ' DateTime  : 26/03/2002
    ' TpAmb     : Todos
    ' Purpose   : Botão Consulta Unidade Gestora
    '---------------------------------------------------------------------------------------
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Users limited to one unit see only that unit in the lookup.
        If glbPermissaoUG <> 9999 Then glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Enabled = True
        mskcdUG.Text = ""
        ' The selection is left-padded to four digits ("12" becomes "0012"). TAB then moves focus
        ' on, which raises mskcdUG_Leave to validate it.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : mskcdUG_Leave
    ' Date      : 26/03/2002
    ' TpAmb     : Todos
    ' Purpose   : Validar Código
    '---------------------------------------------------------------------------------------
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) Then
            ' A blank code falls back to the creation unit, and the code is normalised to four
            ' digits before the lookup.
            If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000")
            lbldsUnidadeGestora.Caption = funBuscaUG(CInt(mskcdUG.Text), True, "")
            ' An unknown code, shown by an empty description, sends focus back to the field.
            If lbldsUnidadeGestora.Caption = "" Then
                supVoltaCampo(mskcdUG)
            Else
                ' From 2007, codes 9000 and above show the intra option, checked by default. Other
                ' codes hide and clear it, which changes the 9999 filters in the queries.
                If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                    chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                    chkIntra.Visible = True
                Else
                    chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                    chkIntra.Visible = False
                End If
                ' Restricted users may pick only their own unit.
                If (glbPermissaoUG <> 9999) Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("Unidade Gestora não Autorizada para este Usuário.",
                                   vbInformation)
                        supVoltaCampo(mskcdUG)
                    End If
                End If
            End If
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : RelatorioNovo
    ' Date      : 10/01/2011
    ' TpAmb     : Todos
    ' Purpose   : Imprime o relatório de Execução Orçamentária Bimestral
    '---------------------------------------------------------------------------------------
    Private Sub RelatorioNovo()
        ' Builds and prints the whole report: revenue by nature, then the expense sections of
        ' ImprimeDespesa, then the summary of MontaResumo, then additional information or closing
        ' comments and the footer. It relies on Imprime having set locMesInicial, locMesFinal and
        ' locBimestre. It exits early with the default pointer if a query, the signer publication
        ' or the report start fails.
        Dim locCabecalho As String
        Dim locIdOrdem As Integer

        ' 10 is the base column for revenue descriptions.
        locContador = 10
        locFuncao = 0
        locVlBimAtual = 0
        locVlBimAnt = 0
        '-------------------------------------------------------------------------------
        'Carregando as variáveis
        '-------------------------------------------------------------------------------
        locIdOrdem = Val(mskcdUG.Text)
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        'Seleciona as Receitas Para fazer o cálculo do Bimestre
        glbSQL = " SELECT   DNR.CDNATUREZARECEITA, "
        glbSQL &= " DNR.DSDETALHADANATUREZARECEITA, "
        glbSQL &= " NRNIVELRECEITA, "
        glbSQL &= " REC.cdReceita, "
        glbSQL &= " SUM(COALESCE(VLANTERIOR,0)) AS VLANTERIOR, "
        glbSQL &= " SUM(COALESCE(VLBIMESTRE,0)) AS VLBIMESTRE, "
        glbSQL &= " SUM(COALESCE(VLTOTAL, 0)) As VLTOTAL "
        ' Revenue follows the nature hierarchy: the inner query sums receipts per revenue account,
        ' and the hierarchy table maps them to their parent natures. VLANTERIOR spans months 1 to
        ' locMesFinal - 2, VLBIMESTRE the bimester and VLTOTAL the months up to locMesFinal. For
        ' the first bimester the previous range is 1 to 00, so it sums to zero.
        glbSQL &= " FROM  " & glbPrefixoPPA & "ppa.dbo.PPAHIERARQUIANATUREZARECEITA PHN "
        glbSQL &= " LEFT JOIN"
        glbSQL &= "    ( SELECT RECEITA.CDRECEITA,"
        glbSQL &= "             RECEITA.CDUNIDADEGESTORA,"
        glbSQL &= "             RECEITA.IDNATUREZARECEITA,"
        glbSQL &= "             SUM(IIF(SALDORECEITA.DTMESMOVIMENTO BETWEEN 1 And " & Format6(locMesFinal - 2, "00") & " , SALDORECEITA.VLRECEITAARRECADADA, 0))  AS VLANTERIOR,"
        glbSQL &= "             SUM(IIF(SALDORECEITA.DTMESMOVIMENTO BETWEEN " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & " , SALDORECEITA.VLRECEITAARRECADADA, 0))  AS VLBIMESTRE,"
        glbSQL &= "             SUM(IIf(SALDORECEITA.dtMesMovimento <= " & locMesFinal & ", SALDORECEITA.vlReceitaArrecadada, 0))   As vlTotal"
        glbSQL &= "             from Receita"
        glbSQL &= "             INNER JOIN SALDORECEITA"
        glbSQL &= "             ON SALDORECEITA.CDRECEITA = RECEITA.CDRECEITA"
        glbSQL &= "             AND SALDORECEITA.CDUNIDADEGESTORA = RECEITA.CDUNIDADEGESTORA"
        ' The same unit and category filter as in MontaResumo, applied inside the inner revenue
        ' query.
        If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
            glbSQL &= "             INNER JOIN UnidadeGestora  ON UnidadeGestora.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        End If
        glbSQL &= "             LEFT JOIN QueryEducacao ON Receita.cdReceita = QueryEducacao.cdReduzido "
        If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
            glbSQL &= " WHERE idTipoInstituicao IN (1,2,7)"
        ElseIf Val(mskcdUG.Text) <> 9999 Then
            glbSQL &= " WHERE Receita.cdUnidadeGestora = " & Val(mskcdUG.Text)
        ElseIf Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked) Then
            glbSQL &= " WHERE RECEITA.CDCATEGORIANIVEL1 IN(1,2,7,8) "
        Else
            glbSQL &= " WHERE RECEITA.CDCATEGORIANIVEL1 IN(1,2)"
        End If
        glbSQL &= "             GROUP BY RECEITA.CDRECEITA, "
        glbSQL &= "                      RECEITA.IDNATUREZARECEITA, "
        glbSQL &= "                      Receita.cdUnidadeGestora "
        glbSQL &= "    ) SR "
        glbSQL &= "    ON SR.IDNATUREZARECEITA = PHN.IDNATUREZARECEITA "
        glbSQL &= "    LEFT JOIN receita REC "
        glbSQL &= "    ON (REC.IDNATUREZARECEITA = PHN.idnaturezareceitaPAI) , "
        glbSQL &= "    DATAVIEW_NATUREZA_RECEITA DNR "
        glbSQL &= "    Where PHN.idNaturezaReceitaPai = DNR.idNaturezaReceita "
        ' The shallow listing option keeps only natures of levels 1 and 2.
        If optListar.Item(0).Value Then
            glbSQL &= "    AND NRNIVELRECEITA <=2 "
        End If
        glbSQL &= "    GROUP BY DNR.CDNATUREZARECEITA, "
        glbSQL &= "             DNR.DSDETALHADANATUREZARECEITA, "
        glbSQL &= "             NRNIVELRECEITA, "
        glbSQL &= "             REC.cdReceita, "
        glbSQL &= "             PHN.IDNATUREZARECEITAPAI "
        ' Natures whose three sums are all zero are dropped.
        glbSQL &= "   HAVING SUM(COALESCE(VLANTERIOR,0)) + SUM(COALESCE(VLBIMESTRE,0)) +SUM(COALESCE(VLTOTAL,0)) <>0 "
        glbSQL &= "    ORDER BY DNR.CDNATUREZARECEITA "

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                              glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpReceita) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'SELECT Para Fazer a soma da despesa
        glbSQL = "SELECT Despesa.cdFuncao, dsFuncao,"
        ' Function totals for the selected expense stage, over the same month ranges that
        ' ImprimeDespesa uses.
        If optOpcao.Item(0).Value Then ''por Empenhada
            glbSQL &= " Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlEmpenhadoLiquido,0)) AS ValorAtual, "
            glbSQL &= " Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlEmpenhadoLiquido,0)) AS ValorAnt "
        ElseIf optOpcao.Item(1).Value Then
            glbSQL &= " Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlLiquidadoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= " Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlLiquidadoMenosEstorno,0)) AS ValorAnt "
        ElseIf optOpcao.Item(2).Value Then
            glbSQL &= " Sum(iif(MONTH(dtMovimento) Between " & Format6(locMesInicial, "00") & " And " & Format6(locMesFinal, "00") & ",vlPagoMenosEstorno,0)) AS ValorAtual, "
            glbSQL &= " Sum(iif(MONTH(dtMovimento) <= " & locBimestre & ",vlPagoMenosEstorno,0)) AS ValorAnt "
        End If
        glbSQL &= " FROM DATAVIEW_SALDO_DESPESA AS SaldoDespesa, DATAVIEW_DESPESA_DESPESASECUNDARIA AS Despesa,  QueryFuncao"

        If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
            glbSQL &= ", UnidadeGestora"
        End If
        glbSQL &= " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL &= " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        'Criando a condição para o de/para 155
        glbSQL &= " AND Despesa.cdFuncao = QueryFuncao.cdFuncao"
        ' Functions are matched through QueryFuncao, filtered by the Portaria 42 setting.
        glbSQL &= " AND idPortaria42 = " & CInt(glbPortaria42)

        If Val(mskcdUG.Text) = 9998 Then ' Selecao Ensino
            glbSQL &= " AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL &= " AND idTipoInstituicao IN (1,2,7)"
        ElseIf Val(mskcdUG.Text) <> 9999 Then
            glbSQL &= " AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
        ElseIf Not (Year(glbDtMovimento) >= 2007 And (Val(mskcdUG.Text) < 9000 Or chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked)) Then
            ' At 9999 without the intra condition, natures whose level 3 is 91 are excluded
            ' through funretornanivel.
            glbSQL &= " AND dbo.funretornanivel(SaldoDespesa.cdnaturezadespesa,3)<> 91"
        End If
        glbSQL &= " GROUP BY Despesa.cdFuncao, dsFuncao "
        ' A function is dropped only when all three stage sums are zero, whichever stage is
        ' printed.
        glbSQL &= " HAVING sum(vlPagoMenosEstorno) <> 0"
        glbSQL &= " OR Sum(vlEmpenhadoLiquido) <> 0 OR Sum(vlLiquidadoMenosEstorno) <> 0"
        glbSQL &= " ORDER BY Despesa.cdFuncao"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpDespesa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' The report stops only when both revenue and expense are empty, and both recordsets
            ' are closed before leaving.
            If snpReceita.RecordCount = 0 And snpDespesa.RecordCount = 0 Then
                supSMsgBox("M1950 - Não possui registros a serem impressos!", vbExclamation)
                snpReceita.Close()
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If
        'Emitindo o relatório
        'Define período
        locCabecalho = "<@ " & glbnmEstado & "@>" &
                        "<@ " & locExercicio & "@>" &
                        "<@ " & glbnmPrefeitura & "@>" &
                        "<@" & locTitulo2 & "@>" &
                        "<@ " & locCompl & "@>" &
                        "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" &
                        "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" &
                        "<1/6>" &
                        If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' The header carries the state, prefecture, bimester label, title and month pair, with
        ' margins taken from the configuration and a no-footer tag when ImprimeRodape is N.
        ' Signers must publish before the report is started.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locIdOrdem, enuTipoSaidaRelatorio.enuTexto, locCabecalho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not supInicializaRelatorio(loccdRelatorio, locCabecalho, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Rows stop on cancel. After a page break the header and the RECEITAS caption are printed
        ' again.
        Do While Not snpReceita.EOF
            If glbRelatorioCancelado Then Exit Do
            locLinha = String6(132, " ")
            If glbSaltouPagina Then
                imprimirCabecalho()
                supMontaLinha(locLinha, "RECEITAS  ", 10, "E", 8)
                supImprimeLinha(locLinha, "")
            End If
            ' The indent is fixed in the shallow listing and shifted right by the nature level in
            ' the full one.
            If optListar.Item(0).Value Then
                supMontaLinha(locLinha, Strings.Left(snpReceita("dsDetalhadaNaturezaReceita").Value, 40), 40, "E", locContador)
            Else
                supMontaLinha(locLinha, Strings.Left(snpReceita("dsDetalhadaNaturezaReceita").Value, 40), 40, "E", locContador + snpReceita("NrNivelReceita").Value)
            End If

            supMontaLinha(locLinha, Format6(snpReceita("VlAnterior").Value, "#####,###,###,##0.00"), 19, "D", 56)
            supMontaLinha(locLinha, Format6(snpReceita("VLBIMESTRE").Value, "#####,###,###,##0.00"), 19, "D", 79)
            locVlCalculo = snpReceita("vlTotal").Value
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
            ' Only level 1 rows add into the revenue totals. Deeper rows are printed but not
            ' added.
            If snpReceita("NrNivelReceita").Value = 1 Then
                locVlBimAnt += snpReceita("VlAnterior").Value
                locVlBimAtual += snpReceita("VLBIMESTRE").Value
            End If
            Call supImprimeLinha(locLinha, "")
            snpReceita.MoveNext()
        Loop
        If (Not glbRelatorioCancelado) AndAlso (Not snpReceita.EOF) Then
            snpRelatorio.MoveFirst()
        End If

        Call supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "TOTAL DAS RECEITAS ..........", 40, "D", 15)
        supMontaLinha(locLinha, Format6(locVlBimAnt, "####,###,###,##0.00"), 19, "D", 56)
        supMontaLinha(locLinha, Format6(locVlBimAtual, "####,###,###,##0.00"), 19, "D", 79)
        ' The total column is previous plus bimester of the level 1 sums, not the sum of the
        ' VLTOTAL column.
        locVlCalculo = locVlBimAnt + locVlBimAtual
        supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00"), 19, "D", 102)
        supImprimeLinha(locLinha, "<N>")
        Call supImprimeLinha(locLinha, "")
        ' The expense sections print next, reading snpDespesa. It and snpReceita are then closed,
        ' because MontaResumo reopens both fields.
        Call ImprimeDespesa()
        snpDespesa.Close()
        snpReceita.Close()
        ' locBimestre switches from the last month before the bimester to the bimester number,
        ' e.g. 6 / 2 = 3.
        locBimestre = locMesFinal / 2
        MontaResumo()
        Dim dtInicial As Date
        Dim dtFinal As Date
        ' Period for the additional information: from the first day of the bimester's first month
        ' to the last day of its second month, in glbExercicio.
        If optBimestre.Item(1).Value Then
            dtInicial = CDate6("01/01/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/02/" & glbExercicio)
        End If

        If optBimestre.Item(2).Value Then
            dtInicial = CDate6("01/03/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/04/" & glbExercicio)
        End If

        If optBimestre.Item(3).Value Then
            dtInicial = CDate6("01/05/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/06/" & glbExercicio)
        End If

        If optBimestre.Item(4).Value Then
            dtInicial = CDate6("01/07/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/08/" & glbExercicio)
        End If

        If optBimestre.Item(5).Value Then
            dtInicial = CDate6("01/09/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/10/" & glbExercicio)
        End If

        If optBimestre.Item(6).Value Then
            dtInicial = CDate6("01/11/" & glbExercicio)
            dtFinal = fugRetornaUltimoDiaMes("01/12/" & glbExercicio)
        End If

        ' Closing comments print only when fugImprimeInformacaoAdicionalRelatorio returns False.
        If Not fugImprimeInformacaoAdicionalRelatorio(locIdOrdem, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, dtInicial, dtFinal, 0) Then
            ImprimeComentarioFinal()
        End If
        Call ImprimeRodapeRelatorioRel()
        supFinalizaRelatorio(Nothing)

    End Sub

    Private Sub imprimirCabecalho()

        ' Prints the unit line, a blank line and the column captions over the value columns at 56,
        ' 79 and 102. It reuses locLinha without blanking it first.
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 1)
        supMontaLinha(locLinha, Format6(Val(mskcdUG.Text), "0000"), 4, "E", 19)
        supMontaLinha(locLinha, lbldsUnidadeGestora.Caption, 40, "E", 24)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Bimestre Anterior", 17, "E", 58)
        supMontaLinha(locLinha, "Bimestre", 8, "E", 90)
        supMontaLinha(locLinha, "Total", 5, "E", 116)
        supImprimeLinha(locLinha, "")

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : sbbButtonBar_Imprime
    ' Date      : 26/03/2002
    ' TpAmb     : Todos
    ' Purpose   : Imprimir Relatório
    '---------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        DoEvents6()
        ' A blank unit code falls back to the creation unit.
        If mskcdUG.Text = "" Then
            'Quando o usuário não digita o código da Unidade, imprime a Unidade de criação
            mskcdUG.Text = glbCdUgCriacao
        End If
        ' The configuration is read through the CP connection under IAcetil, and through the
        ' current connection otherwise.
        If SISTEMA_ENTRADA = "IAcetil" Then
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)
        Else
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)
        End If
        ' Printing stays disabled until Limpa turns it back on. Each bimester then maps to its
        ' month pair and the last month before it; the fourth gives 7, 8 and 6.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        'Atribui valores de acordo com o bimestre selecionado
        If optBimestre.Item(1).Value Then
            locMesInicial = 1
            locMesFinal = 2
            locBimestre = 0
        ElseIf optBimestre.Item(2).Value Then
            locMesInicial = 3
            locMesFinal = 4
            locBimestre = 2
        ElseIf optBimestre.Item(3).Value Then
            locMesInicial = 5
            locMesFinal = 6
            locBimestre = 4
        ElseIf optBimestre.Item(4).Value Then
            locMesInicial = 7
            locMesFinal = 8
            locBimestre = 6
        ElseIf optBimestre.Item(5).Value Then
            locMesInicial = 9
            locMesFinal = 10
            locBimestre = 8
        ElseIf optBimestre.Item(6).Value Then
            locMesInicial = 11
            locMesFinal = 12
            locBimestre = 10
        End If
        'buscando Sigla do bimestre para ser usado como argumento de inclusão na tabela histórico.
        locCompl = Mid(Mes, (((locMesFinal / 2) - 1) * 7 + 1), 7)
        ' locMesFinal / 2 is the bimester number n, and both strings are cut at (n - 1) * width +
        ' 1. Months 5-6 give Mai/Jun and the third label.
        locExercicio = Mid(Bimestre, (((locMesFinal / 2) - 1) * 12 + 1), 12) & " de " & Year(glbDtMovimento)
        '-------------------------------------------------------------------------------
        'Inclue no registro de histórico quando o relatório for chamado
        'para fins de controle.
        '-------------------------------------------------------------------------------
        glbFuncao = Caption
        glbServico = "Relatório: bimestre " & locExercicio
        ' The report runs only when the usage log entry is written. The form is cleared
        ' afterwards.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao,
                                glbServico, "G") Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call RelatorioNovo()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : sbbButtonBar_Limpa
    ' DateTime  : 26/03/2002
    ' TpAmb     : Todos
    ' Purpose   : Limpar Form
    '---------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' The unit defaults to the creation unit for unrestricted users (9999), and to the user's
        ' own unit otherwise.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If
        locBimestreAnt = False
        locTitulo2 = ""
        ' Report code and titles used by the configuration form and by printing.
        loccdRelatorio = 114
        locdsTitulo1 = "Execução Orçamentária Bimestral"
        locdsTitulo2 = ""
        chkIntra.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        chkIntra.Visible = False
        ' The default bimester is (month + 1) \ 2, so month 7 and month 8 both give 4.
        If locMesMvto = 1 Or locMesMvto = 2 Then
            locIndex = 1
        ElseIf locMesMvto = 3 Or locMesMvto = 4 Then
            locIndex = 2
        ElseIf locMesMvto = 5 Or locMesMvto = 6 Then
            locIndex = 3
        ElseIf locMesMvto = 7 Or locMesMvto = 8 Then
            locIndex = 4
        ElseIf locMesMvto = 9 Or locMesMvto = 10 Then
            locIndex = 5
        ElseIf locMesMvto = 11 Or locMesMvto = 12 Then
            locIndex = 6
        End If
        ' The expense stage option follows the system setting: empenho or liquidação, and paid for
        ' anything else.
        If glbidDespesaRealizada = enuidDespesaRealizada.enuDespesaRealizadaEmpenho Then
            optOpcao.Item(0).Value = True
        ElseIf glbidDespesaRealizada = enuidDespesaRealizada.enuDespesaRealizadaLiquidacao Then
            optOpcao.Item(1).Value = True
        Else
            optOpcao.Item(2).Value = True
        End If
        ' Institution type 1 gets the full-depth revenue listing; other types get levels 1 and 2
        ' only.
        If locTipoInstituicao = 1 Then
            optListar.Item(1).Value = True
        Else
            optListar.Item(0).Value = True
        End If
        sbbButtonBar.ButtonEnabled("Imprime") = True
        optBimestre.Item(locIndex).Value = True
        supVoltaCampo(mskcdUG)
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : sbbButtonBar_OutrosEventos
    ' DateTime  : 26/01/2006
    ' TpAmb     : Todos
    ' Purpose   : Outros Eventos de Botões
    '---------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' Only the Configura event is handled. Any error is shown as a translated critical
        ' message.
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
