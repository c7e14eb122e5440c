' Prints one of three text reports on extra-budgetary documents. The report is chosen by the exact
' text in txtTipoOpcao: a situation listing with committed, liquidated, annulled, paid and
' outstanding amounts, a listing of documents that still have an amount to pay, or a listing of
' payment movements within a date range. The print handler checks the dates, builds one of two SQL
' queries, opens snpRelatorio and passes control to ImprimeRelatorio. That loop sends each row to
' the line builder for the current mode and prints the day, year and grand totals at the end. The
' printing methods share module fields: the current date key (locDia, locMes, locAno), the day,
' year and grand accumulators, and the 132-column buffer locLinha. The field handlers and the
' clear handler set locCdUG, the filter and the report number that the printing code reads later.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods

''' <summary>
''' Every branch in the form compares txtTipoOpcao.Text with one of three exact literals, so a
''' change to any of those texts must be made at every place where it is tested.
''' </summary>
Public Class frmSituacaoEmpenhoExtra

    ' - Objetivo : Este programa imprimi relatório referente ao movimento
    '              de Empenhos

    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Holds the retention movements of one payment row; ImprimeRetencaoPago opens it with its own
    ''' query and closes it when it finishes.
    ''' </summary>
    Private snpMvtoRetencao As DAORecordset
    ''' <summary>
    ''' Group unit helper: it supplies the description printed in the header, the Consolidado flag
    ''' and the IN list that restrict both SQL builders, and it validates and looks up the unit
    ''' field.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Private locdtAnoCategoria As Short
    ''' <summary>
    ''' Day accumulators, zeroed by ImprimeDataEmissao when the date changes and by TotalizaAno;
    ''' locVlAPagar is also reused as the current row's outstanding amount and as a scratch value
    ''' for totals.
    ''' </summary>
    Private locvlEmpenhado As Decimal, locVlLiquidado As Decimal, locVlAnulado As Decimal, locvlPago As Decimal, locVlAPagar As Decimal
    ''' <summary>
    ''' Grand totals: only subInicializaVariaveis zeroes them, so they span the whole report and
    ''' feed the Total Geral line.
    ''' </summary>
    Private locTotalEmpenhado As Decimal, locTotalLiquidado As Decimal, locTotalAnulado As Decimal, locTotalPago As Decimal, locTotalAPagar As Decimal
    ''' <summary>
    ''' Year totals: TotalizaAno prints them and then zeroes them.
    ''' </summary>
    Private locEmpenhadoAno As Decimal, locLiquidadoAno As Decimal, locAnuladoAno As Decimal, locPagoAno As Decimal, locAPagarAno As Decimal
    ''' <summary>
    ''' Defaults to the movement year in Form_Load and is replaced by dtAnoInicioPortaria35 when
    ''' ParametrosOrcamento returns a row.
    ''' </summary>
    Private locdtAnoPortaria35 As Short

    Private locvlPagoProc As Decimal, locvlPagoNProc As Decimal
    Private locvlFonteProc As Decimal, locvlFonteNProc As Decimal
    Private locvlBancoProc As Decimal, locvlBancoNProc As Decimal

    ''' <summary>
    ''' Day, month and four-digit year of the last date written by ImprimeDataEmissao, kept as
    ''' strings so they compare directly with Format6 output; subInicializaVariaveis seeds "99" so
    ''' the first row never matches.
    ''' </summary>
    Private locDia As String = ""
    Private locMes As String = ""
    Private locAno As String = ""
    ''' <summary>
    ''' Counts the detail rows printed since the last date change; payments mode and the end of the
    ''' report print a day total only when it is above 1.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Set in Form_Load once the parameter query succeeds, so that the first Paint clears the form
    ''' a single time.
    ''' </summary>
    Private locPrimeiraVez As Boolean
    ''' <summary>
    ''' Unit code compared with QueryFornecedor.cdUnidadeGestora in both SQL builders; the clear
    ''' handler resets it to the creation unit and leaving the unit field recomputes it.
    ''' </summary>
    Private locCdUG As Integer
    Private locCdOrgao As Short
    ''' <summary>
    ''' Long date text built at load and passed into the report header filter string.
    ''' </summary>
    Private locExercicio As String = ""
    ''' <summary>
    ''' Shared print buffer; supMontaLinha writes each field at a fixed column into it, so text left
    ''' from an earlier step stays wherever a later field does not overwrite it.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Report number (66, 68 or 70) set by the clear handler from the mode; it is used by the
    ''' configuration dialog, the configuration load, subscriber publishing and report start.
    ''' </summary>
    Private loccdRelatorio As Short
    ''' <summary>
    ''' Titles handed to the configuration dialog through globals; the first holds the mode text and
    ''' the second is cleared to empty by the clear handler.
    ''' </summary>
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    ''' <summary>
    ''' Increases together with locvlPago, but only subInicializaVariaveis zeroes it.
    ''' </summary>
    Private locvlFonte As Decimal
    Private loccdBanco As Integer
    Private locVlBanco As Decimal
    Private locResumoRetencao() As typResumoRetencao

    Private Structure typResumoRetencao
        Dim cdConta As String
        Dim cdUG As String
        Dim vlRetencao As Decimal
    End Structure
    ''' <summary>
    ''' Filter object prepared by SubInicializaFiltro; it appends extra conditions on the TMP alias
    ''' to both queries and tells PagtoEmpenho whether retention lines are wanted.
    ''' </summary>
    Private WithEvents glfFiltro As clsFiltro

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optFiltro = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optFiltro_002, optFiltro_001, optFiltro_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Publishes this form's report number and titles through globals, then opens the configuration
    ''' dialog modally with daily period selection; focus returns to the initial date afterwards.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Dim laConfiguracao As clrConfiguracaoRelatorio

        Call supLimpaVariaveisRelatorio()
        ' loccdRelatorio is assigned only by the clear handler, so this publishes the number of
        ' the mode that was active when the form was last cleared.
        glbcdRelatorio = loccdRelatorio 'Número do Relatório é o Nome do Controle Toolbar
        glbdsTitulo1.Value = locdsTitulo1 'Título exibido na Parametrização
        glbnrTitulo1 = 50

        glbdsTitulo2.Value = locdsTitulo2 'Título usado para selecionar no Banco de Dados
        glbnrTitulo2 = 80

        ' The dialog object is created first so its period mode can be set before supAbreFormModal
        ' shows it.
        laConfiguracao = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        laConfiguracao.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
        Call supAbreFormModal(laConfiguracao, "", True)

        supVoltaCampo(mskdtInicial)
    End Sub

    ''' <summary>
    ''' Builds and prints one row of the documents-to-pay report; ImprimeRelatorio calls it only
    ''' after it has put this row's outstanding amount, which must be positive, into locVlAPagar.
    ''' </summary>
    Private Sub EmpenhosaPagar()

        ' After a page jump the header is reprinted, and if the row belongs to the day already on
        ' record, the date is written again so the new page starts with it.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                Call ImprimeDataEmissao()
            End If
        End If

        ' Date break: a different day or month, or a different year once a year is stored, closes
        ' the previous day. For example, a stored day "07" against a row dated on day "08" prints
        ' the day total and a new date.
        If locDia <> Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) Or locMes <> Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Or (locAno <> "" And locAno <> Format6(snpRelatorio("dtMovto").Value, "yyyy", 0, 0)) Or (locAno <> "" And locAno <> Format6(snpRelatorio("dtMovto").Value, "yyyy", 0, 0)) Then
            ' Skips the day total when nothing has been added since the last break; after
            ' initialisation locvlPago is zero, so no total is printed before the first date.
            If locvlPago <> 0 Then
                Call ImprimeTotalDia()
            End If
            ' ImprimeDataEmissao then writes the new date at columns 1-10 of locLinha without
            ' printing it, because this mode is not the situation mode; the detail fields below
            ' are added to that same buffer.
            locContador = 0
            Call ImprimeDataEmissao()
        End If

        ' The unit column is written only for group codes 9000 and above, matching the extra "UG"
        ' heading that ImprimeCabecalho prints in that case.
        If Val(mskcdUG.Text) >= 9000 Then
            Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 12)
        End If
        ' Year, slash and document number occupy columns 17-27 and form the "year/number"
        ' reference under the Empenho heading.
        Call supMontaLinha(locLinha, CStr(snpRelatorio("AnoEmissao").Value), 4, "D", 17)
        Call supMontaLinha(locLinha, "/", 1, "E", 21)
        Call supMontaLinha(locLinha, CStr(snpRelatorio("Empenho").Value), 6, "D", 22)

        ' The accounting account column is written only in this mode; the purchase process number
        ' is cut to its first 9 characters in both branches.
        If txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            Call supMontaLinha(locLinha, CStr(snpRelatorio("cdContaContabil").Value), 5, "D", 31)
            Call supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nrProcessoCompra").Value), 1, 9), 9, "E", 38)
        Else
            Call supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nrProcessoCompra").Value), 1, 9), 9, "E", 38)
        End If

        Call supMontaLinha(locLinha, CStr(snpRelatorio("cdCredor").Value), 5, "D", 49)
        ' The creditor name is cut to 50 characters so it cannot run into the amount at column
        ' 107.
        Call supMontaLinha(locLinha, Strings.Left(CStr(snpRelatorio("nmCredor").Value), 50), 50, "E", 55)

        ' Prints the outstanding amount that the caller computed, not a value read from the row.
        Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 19, "D", 107)

        ' In this mode the "paid" accumulators hold outstanding amounts, which is why the day,
        ' year and grand total lines of this mode print locvlPago, locPagoAno and locTotalPago.
        locvlPago += locVlAPagar
        locvlFonte += locVlAPagar
        locTotalPago += locVlAPagar
        locPagoAno += locVlAPagar

        Call supImprimeLinha(locLinha, "")
        ' Counts the row for the "more than one row" test that ImprimeRelatorio applies at the
        ' end.
        locContador += 1
    End Sub

    ''' <summary>
    ''' Registers the layouts of the three report numbers for the entry system, reads the starting
    ''' year from ParametrosOrcamento and builds the long date used in the header.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        ' The two blocks differ only in the system name, so the report layouts are registered only
        ' when SISTEMA_ENTRADA equals one of the two tested names.
        If SISTEMA_ENTRADA = "CPcetil" Then
            ' Report numbers 66, 68 and 70 here must match the numbers the clear handler assigns
            ' to the three modes.
            Call funParametrosRelatorio("CPcetil", 66, 66, "A", "Situação de Documentos Extra", "<@                                      @> Situação de Documentos Extra-orçamentários                        <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            Call funParametrosRelatorio("CPcetil", 68, 68, "A", "Documentos Extra-orçamentários a Pagar", "<@                                      @> Documentos Extra-orçamentários a Pagar                <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            Call funParametrosRelatorio("CPcetil", 70, 70, "A", "Pagamentos de Documento Extra", "<@                                      @> Pagamentos de Documentos Extra-orçamentários        <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
        End If

        If SISTEMA_ENTRADA = "STcetil" Then
            Call funParametrosRelatorio("STcetil", 66, 66, "A", "Situação de Documentos Extra", "<@                                      @> Situação de Documentos Extra-orçamentários                        <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            Call funParametrosRelatorio("STcetil", 68, 68, "A", "Documentos Extra-orçamentários a Pagar", "<@                                      @> Documentos Extra-orçamentários a Pagar                <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
            Call funParametrosRelatorio("STcetil", 70, 70, "A", "Pagamentos de Documento Extra", "<@                                      @> Pagamentos de Documentos Extra-orçamentários        <@                      @> Folha: " & Chr(14) & "####", "<@                                      @>", " ")
        End If

        ' Sets a default first, so the current movement year stays in place when the query returns
        ' no rows.
        locdtAnoPortaria35 = Year(glbDtMovimento)
        glbSQL = "SELECT dtAnoInicioPortaria35 FROM ParametrosOrcamento"

        ' The steps below run only when the query succeeds; on failure locPrimeiraVez stays False
        ' and locExercicio stays empty.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma) = rcOK Then
            If Not glbSnapShot.EOF Then
                locdtAnoPortaria35 = glbSnapShot("dtAnoInicioPortaria35").Value
            End If

            glbSnapShot.Close()
            locPrimeiraVez = True

            ' For day 5 this gives "5 de " followed by the trimmed month name from funMesExtenso,
            ' " de " and the four-digit year; the day is not zero-padded.
            locExercicio = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)
            Call supTornaLabelTransparente(Me)
            Me.Tag = "#LIMPAR#"
        End If
    End Sub

    ''' <summary>
    ''' Clears the form on the first Paint after a successful load and then drops the flag, so later
    ''' repaints keep what the user typed.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If locPrimeiraVez Then
            locPrimeiraVez = False
            Call supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Prints the page heading block: unit group description, start and end dates with labels that
    ''' depend on the mode, the month position, the optional year, and the column heading row for
    ''' the mode.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        ' Starts from 132 spaces, the width that every line in this report uses.
        locLinha = String6(132, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, CStr(clsGrupoUnidadeGestora.dsGrupoUnidadeGestora), 100, "E", 19)
        Call supImprimeLinha(locLinha, "")
        Call supImprimeLinha(locLinha, "")

        ' Payments mode filters on Movimento.dtMovimento, so its dates are labelled as movement
        ' dates; the other modes filter on the emission date of EmpenhoExtra.
        If (txtTipoOpcao.Text = "Pagto Empenho Extra") Then
            Call supMontaLinha(locLinha, "Data Inicial de Movimento .:", 30, "E", 1)
        Else
            Call supMontaLinha(locLinha, "Data Inicial de Emissao ...:", 30, "E", 1)
        End If

        ' The dates printed come from the text fields, so they show the range that both queries
        ' used.
        Call supMontaLinha(locLinha, Format6(mskdtInicial.Text, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")

        If (txtTipoOpcao.Text = "Pagto Empenho Extra") Then
            Call supMontaLinha(locLinha, "Data Final de Movimento ...:", 30, "E", 1)
        Else
            Call supMontaLinha(locLinha, "Data Final de Emissao .....:", 30, "E", 1)
        End If

        Call supMontaLinha(locLinha, Format6(mskdtFinal.Text, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")

        ' The month field is visible only in the situation and to-pay modes, where it sets the
        ' cut-off month of the Anulado and Pago subqueries.
        If mskdtMes.Visible Then
            Call supImprimeLinha("Posição até o mês de " & lblDsMesExtenso.Caption, "")
        End If
        Call supImprimeLinha(locLinha, "")

        If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            ' 9999 is the "all years" value that the clear handler sets, so the year line is
            ' printed only when a specific year filters the payments query.
            If Val(mskdtAno.Text) <> 9999 Then
                Call supMontaLinha(locLinha, "Ano do Empenho ..:", 18, "E", 1)
                Call supMontaLinha(locLinha, Val(mskdtAno.Text), 4, "D", 20)
                Call supImprimeLinha(locLinha, "")
            End If
        End If

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        ' The heading text lines up with the fixed columns used by the row builders, for example
        ' Empenhado ends near column 64 and A Pagar starts at 116 in situation mode.
        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            If Val(mskcdUG.Text) >= 9000 Then
                Call supImprimeLinha(" UG   Empenho       Credor                             Empenhado        Liquidado          Anulado             Pago          A Pagar", "<N>")
            Else
                Call supImprimeLinha("      Empenho       Credor                             Empenhado        Liquidado          Anulado             Pago          A Pagar", "<N>")
            End If
        ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            If Val(mskcdUG.Text) >= 9000 Then
                Call supImprimeLinha("    Data     UG    Empenho    Conta  P.Compra       Credor                                                              Valor", "<N>")
            Else
                Call supImprimeLinha("    Data           Empenho    Conta  P.Compra       Credor                                                              Valor", "<N>")
            End If
        ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            If Val(mskcdUG.Text) >= 9000 Then
                Call supImprimeLinha("    Data     UG    Empenho  Conta P.Compra      Credor                                                        Valor         Contrap.", "<N>")
            Else
                Call supImprimeLinha("    Data           Empenho  Conta P.Compra      Credor                                                        Valor         Contrap.", "<N>")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints up to three configured closing comments after NumeroLinhasSalto blank lines, all
    ''' starting at one column worked out from the longest comment.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim lacntCont As Short
        Dim intMaxNumberOfChars As Short
        Dim intMaxLenOfComentario As Short

        ' A count of zero skips the loop, so the comments follow the totals directly.
        For lacntCont = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supImprimeLinha(" ", "")
        Next
        ' Takes the longest of the three right-trimmed comment lengths; leading spaces count
        ' toward it.
        intMaxLenOfComentario = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        intMaxLenOfComentario = If(intMaxLenOfComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), intMaxLenOfComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        intMaxLenOfComentario = If(intMaxLenOfComentario > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), intMaxLenOfComentario, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' Start column = 1 + (6 - Int(L/20)) * 10 for the longest length L. For example, L = 45
        ' gives Int(2.25) = 2 and column 41, L = 0 gives column 61, and L = 125 gives column 1.
        intMaxNumberOfChars = 1 + ((6 - Int(intMaxLenOfComentario / 20)) * 10)

        ' With the second and third comments filled, a page break is forced when fewer than 3
        ' lines remain; with only the second filled, when fewer than 2 remain, so the comments are
        ' not split across pages.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            'Se nao tem espaco para imprimir todos os tres comentarios, salta pagina.
            If glbLinhasRestantes < 3 Then
                Call supImprimeLinha(Chr6(12S), "")
            End If
            'Se nao tem espaco para imprimir dois comentarios, salta pagina.
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                Call supImprimeLinha(Chr6(12S), "")
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then

            locLinha = String6(132, " ")
            ' Adds the comment's leading blanks to the shared start column and prints the trimmed
            ' text. For example, "  ABC" has RTrim length 5 and Trim length 3, so it starts 2
            ' columns to the right of the others.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", intMaxNumberOfChars + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

            locLinha = String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", intMaxNumberOfChars + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

            locLinha = String6(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", intMaxNumberOfChars + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, "")
        End If
    End Sub

    ''' <summary>
    ''' Writes the date of the current row into locLinha. On a new date it stores the date key and
    ''' zeroes the day accumulators and the counter; otherwise it rebuilds the stored date so it can
    ''' be repeated after a page jump.
    ''' </summary>
    Private Sub ImprimeDataEmissao()
        locLinha = String6(132, " ")

        ' The "99" seed from subInicializaVariaveis never equals a real day, so the first row
        ' always takes this branch; the year is also compared here, unlike in PagtoEmpenho.
        If locDia = "" Or locDia <> Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) Or locMes <> Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Or locAno <> Format6(snpRelatorio("dtMovto").Value, "yyyy", 0, 0) Then
            Call supMontaLinha(locLinha, Format6(snpRelatorio("dtMovto").Value, "dd.mm.yyyy", 0, 0), 10, "D", 1)
            locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0)
            locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0)
            locAno = Format6(snpRelatorio("dtMovto").Value, "yyyy", 0, 0)
            locContador = 0
            locvlEmpenhado = 0
            locVlLiquidado = 0
            locVlAnulado = 0
            locvlPago = 0
            locvlPagoProc = 0
            locvlPagoNProc = 0
        Else
            ' Same-day case: rebuilds "dd.mm.yyyy" at columns 1-10 from the stored key, matching
            ' what the other branch writes with Format6.
            Call supMontaLinha(locLinha, Format6(locDia, "00", 0, 0), 2, "E", 1)
            Call supMontaLinha(locLinha, ".", 1, "D", 3)
            Call supMontaLinha(locLinha, Format6(locMes, "00", 0, 0), 2, "E", 4)
            Call supMontaLinha(locLinha, ".", 1, "D", 6)
            Call supMontaLinha(locLinha, Format6(locAno, "0000", 0, 0), 4, "E", 7)
        End If

        ' Only the situation mode prints the date as a separate line and starts a fresh buffer;
        ' the other modes leave the date in the buffer and print it with the detail row that
        ' follows.
        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            Call supImprimeLinha(locLinha, "<N>")
            locLinha = String6(132, " ")
        End If

    End Sub

    ''' <summary>
    ''' Resets every accumulator and seeds the date key so the first row counts as a new day;
    ''' ImprimeRelatorio calls it before each report, so nothing carries over between printouts.
    ''' </summary>
    Private Sub subInicializaVariaveis()
        locDia = "99"
        locMes = "99"
        locAno = ""
        locContador = 0
        locvlEmpenhado = 0
        locVlLiquidado = 0
        locVlAnulado = 0
        locvlPago = 0
        locvlFonte = 0
        locVlAPagar = 0
        locTotalEmpenhado = 0
        locTotalLiquidado = 0
        locTotalAnulado = 0
        locTotalPago = 0
        locTotalAPagar = 0
        locAPagarAno = 0
        locEmpenhadoAno = 0
        locLiquidadoAno = 0
        locAnuladoAno = 0
        locPagoAno = 0
        locVlBanco = 0
        loccdBanco = 0
        locvlPagoProc = 0
        locvlPagoNProc = 0
        locvlFonteProc = 0
        locvlFonteNProc = 0
        locvlBancoProc = 0
        locvlBancoNProc = 0
        locCdOrgao = 0
        locAno = ""
    End Sub

    ''' <summary>
    ''' Runs one report over the open snpRelatorio. It builds the header filter string, publishes
    ''' subscribers and starts the report, then loops over the rows by mode and prints the day, year
    ''' and grand totals and the closing text. The footer and finalisation always run in Finally.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim lacdUG As Integer
        Dim lasstrFiltros As String

        ' Val reads the leading digits of the unit text, and 0 when there are none.
        lacdUG = Val(mskcdUG.Text)

        Call subInicializaVariaveis()

        ' Header tokens: state, long date and prefecture name inside "<@ ... @>", margins padded
        ' to two digits (a top margin of 3 gives "<MS:03>"), and "<SR>" only when ImprimeRodape is
        ' "N".
        lasstrFiltros = "<@ " & glbnmEstado & "@>" & "<@ " & locExercicio & "@>" & "<@ " &
                        glbnmPrefeitura & "@>" & "<MS:" &
                        Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" &
                        "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" &
                        "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If subscriber publishing fails, the cursor is reset and nothing is printed; the caller
        ' still closes snpRelatorio.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, lacdUG, enuTipoSaidaRelatorio.enuTexto, lasstrFiltros) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The Try block is entered only after the report has started, so the footer and
        ' finalisation in Finally run exactly when a report is open, including on cancellation and
        ' errors.
        If supInicializaRelatorio(loccdRelatorio, lasstrFiltros, Nothing) Then
            Try
                locContador = 0

                While Not snpRelatorio.EOF
                    ' Cancelling leaves the loop from inside the Try, so Finally still closes the
                    ' report, but no totals are printed.
                    If glbRelatorioCancelado Then Exit Sub

                    ' A page jump caused by the previous row reprints the header, and repeats the
                    ' date when the row is still on the stored day.
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                        If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) AndAlso locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                            Call ImprimeDataEmissao()
                        End If
                    End If

                    ' Situation mode computes each column from the row. Anulado and Pago are the
                    ' movements dated after the chosen month, so subtracting them gives the
                    ' position at that month; a Null means the subquery found no movements and
                    ' counts as 0.
                    If txtTipoOpcao.Text = "Situação Empenho Extra" Then
                        locLinha = String6(132, " ")

                        If Val(mskcdUG.Text) >= 9000 Then

                            ' Group reports show a four-digit unit code in a 4-character field and
                            ' shorter codes in 3 characters, both from column 1.
                            If Len6(snpRelatorio("cdUnidadeGestora").Value) = 4 Then
                                Call supMontaLinha(locLinha, CStr(Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0)), 4, "D", 1)
                            Else

                                Call supMontaLinha(locLinha, CStr(Format6(snpRelatorio("cdUnidadeGestora").Value, "##0", 0, 0)), 3, "D", 1)
                            End If

                        End If
                        Call supMontaLinha(locLinha, CStr(snpRelatorio("AnoEmissao").Value), 4, "D", 5)
                        Call supMontaLinha(locLinha, "/", 1, "E", 9)
                        Call supMontaLinha(locLinha, CStr(snpRelatorio("Empenho").Value), 6, "D", 10)
                        Call supMontaLinha(locLinha, CStr(snpRelatorio("cdCredor").Value), 5, "D", 17)
                        ' The creditor name is cut to 25 characters here, so it ends before the
                        ' Empenhado column at 48.
                        Call supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nmCredor").Value), 1, 25), 25, "E", 23)
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlEmpenhado").Value, "####,###,###,##0.00", 0, 0), 17, "D", 48)
                        ' The same row value feeds the day, grand and year accumulators, and each
                        ' amount column below does the same.
                        locvlEmpenhado += snpRelatorio("vlEmpenhado").Value
                        locTotalEmpenhado += snpRelatorio("vlEmpenhado").Value
                        locEmpenhadoAno += snpRelatorio("vlEmpenhado").Value

                        ' Liquidated = committed minus annulled up to the month. For example,
                        ' vlEmpenhado 1000, vlAnulado 200 and Anulado 50 give 200 - 50 = 150
                        ' annulled and 1000 - 150 = 850 liquidated.
                        Call supMontaLinha(locLinha, Format6((snpRelatorio("vlEmpenhado").Value - (snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value)))), "####,###,###,##0.00", 0, 0), 17, "D", 65)

                        locVlLiquidado += (snpRelatorio("vlEmpenhado").Value - (snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))))
                        locTotalLiquidado += (snpRelatorio("vlEmpenhado").Value - (snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))))
                        locLiquidadoAno += (snpRelatorio("vlEmpenhado").Value - (snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))))

                        ' Annulled up to the month: vlAnulado minus the annulments after the
                        ' month, 150 in the example.
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value)), "####,###,###,##0.00", 0, 0), 17, "D", 82)

                        locVlAnulado += snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))
                        locTotalAnulado += snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))
                        locAnuladoAno += snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))

                        ' Paid up to the month: vlPago minus the payments after the month, so
                        ' vlPago 600 with Pago 100 prints 500.
                        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)), "####,###,###,##0.00", 0, 0), 17, "D", 99)

                        locvlPago += snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
                        locvlFonte += snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
                        locTotalPago += snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))
                        locPagoAno += snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))

                        ' Outstanding = liquidated minus paid at the month; in the example 850 -
                        ' 500 = 350, which feeds the year and grand totals.
                        locVlAPagar = snpRelatorio("vlEmpenhado").Value - (snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))) - (snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value)))
                        locAPagarAno += locVlAPagar
                        locTotalAPagar += locVlAPagar

                        Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 17, "D", 116)
                        Call supImprimeLinha(locLinha, "")

                        locContador += 1
                    ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
                        ' Same formula in one expression: committed minus the sum of annulled and
                        ' paid at the month. The example gives 1000 - (150 + 500) = 350 > 0, so
                        ' the row prints; a row that is settled or overpaid is skipped entirely.
                        locVlAPagar = snpRelatorio("vlEmpenhado").Value - ((snpRelatorio("vlAnulado").Value - (If(IsNull(snpRelatorio("Anulado").Value), 0, snpRelatorio("Anulado").Value))) + (snpRelatorio("vlPago").Value - (If(IsNull(snpRelatorio("Pago").Value), 0, snpRelatorio("Pago").Value))))
                        If locVlAPagar > 0 Then
                            Call EmpenhosaPagar()
                        End If

                    ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then

                        ' Payments mode handles date breaks, signs, history and retentions inside
                        ' PagtoEmpenho.
                        Call PagtoEmpenho()
                    End If

                    snpRelatorio.MoveNext()

                End While

                ' Keeps at least 4 lines for the closing totals; when a page jump has just
                ' happened, no extra page break is added, but the header is still printed.
                If glbLinhasRestantes < 4 Then
                    If Not glbSaltouPagina Then
                        Call supImprimeLinha(Chr6(12S), "")
                    End If
                    Call ImprimeCabecalho()
                End If

                ' A day with a single row gets no day total, since its detail line already shows
                ' the amount.
                If locContador > 1 Then
                    Call ImprimeTotalDia()
                End If
                ' TotalizaAno prints the year line and zeroes the year and day accumulators; the
                ' grand totals stay for the lines below.
                Call TotalizaAno()

                ' Situation grand total: outstanding is recomputed as committed - annulled - paid,
                ' which equals liquidated - paid because each row's liquidated value is committed
                ' minus annulled.
                If txtTipoOpcao.Text = "Situação Empenho Extra" Then
                    Call supMontaLinha(locLinha, "Total Geral ..........:", 25, "E", 23)
                    Call supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,###,##0.00", 0, 0), 17, "D", 48)
                    Call supMontaLinha(locLinha, Format6(locTotalLiquidado, "####,###,###,##0.00", 0, 0), 17, "D", 65)
                    Call supMontaLinha(locLinha, Format6(locTotalAnulado, "####,###,###,##0.00", 0, 0), 17, "D", 82)
                    Call supMontaLinha(locLinha, Format6(locTotalPago, "####,###,###,##0.00", 0, 0), 17, "D", 99)
                    locVlAPagar = locTotalEmpenhado - locTotalAnulado - locTotalPago
                    Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 17, "D", 116)
                ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
                    ' In the to-pay mode locTotalPago holds the sum of the outstanding amounts.
                    ' Payments mode prints no separate grand total here because TotalizaAno
                    ' already labels its year line Total Geral.
                    Call supMontaLinha(locLinha, "Total Geral .......:", 20, "E", 85)
                    Call supMontaLinha(locLinha, Format6(locTotalPago, "####,###,###,##0.00", 0, 0), 19, "D", 107)
                End If

                Call supImprimeLinha(locLinha, "")

                ' The configured closing comments are printed only when no additional report
                ' information was printed for this unit and report number.
                If Not fugImprimeInformacaoAdicionalRelatorio(lacdUG, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, CDate(mskdtInicial.Text), CDate(mskdtFinal.Text), 0, 0, Nothing, 0, enuOrientacao.Retrato, False, 0, 0, #12/30/1899#) Then
                    Call ImprimeComentarioFinal()
                End If
            Catch e As Exception
                glbRelatorioCancelado = True
                Call sugTrataMensagensSistema(e)
            Finally
                ' The footer is printed before supFinalizaRelatorio, and both run on every path
                ' out of the Try.
                Call ImprimeRodapeRelatorioRel()
                Call supFinalizaRelatorio(Nothing)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Prints the retention movements that belong to the current payment row. It queries Movimento
    ''' for the same year, movement date, document number and unit, with the listed movement and
    ''' history codes, and prints each movement as a row that adjusts the paid totals.
    ''' </summary>
    Private Sub ImprimeRetencaoPago()

        If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            ' The query is built only in payments mode, which is the only mode that calls this
            ' method; the loop below reads snpMvtoRetencao opened here.
            glbSQL = "SELECT dtAnoEmissao, nrEmpenho, cdTipoMovimento, "
            ' The cdConta column shows the revenue code when it is positive and falls back to the
            ' accounting account otherwise.
            glbSQL &= "iif(cdReceita > 0, cdReceita, cdContaContabil) AS cdConta, vlMovimento, nrComplHistorico, cdReceita "
            glbSQL &= "FROM Movimento "
            glbSQL &= "WHERE Movimento.dtAnoEmissao = " & snpRelatorio("AnoEmissao").Value
            ' The movement date is formatted month-first between # signs, the date literal form
            ' the query uses.
            glbSQL &= " AND Movimento.dtMovimento = #" & Format6(snpRelatorio("dtMovto").Value, "mm/dd/yyyy", 0, 0) & "# "
            ' The document number is compared as quoted text, while the year and unit are
            ' concatenated as numbers.
            glbSQL &= " AND Movimento.nrEmpenho = '" & snpRelatorio("Empenho").Value & "'"
            glbSQL &= " AND Movimento.idEmpenho = 2"
            glbSQL &= " AND (Movimento.cdTipoMovimento = 453 Or Movimento.cdTipoMovimento = 454 or Movimento.cdTipoMovimento = 472 Or Movimento.cdTipoMovimento = 473)"
            glbSQL &= " AND cdHistoricoSistema BETWEEN 455 AND 456"
            glbSQL &= " AND Movimento.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
            ' When the query fails, no retention rows are printed and the paid totals stay as they
            ' are.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpMvtoRetencao) <> rcOK Then
                Exit Sub
            End If
        End If

        ' Each retention movement becomes its own line; locLinha is not reset first, so columns
        ' that are not rewritten keep the text of the line printed before.
        Do While Not snpMvtoRetencao.EOF

            If Val(mskcdUG.Text) >= 9000 Then
                Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 12)
            End If
            Call supMontaLinha(locLinha, CStr(snpRelatorio("AnoEmissao").Value), 4, "D", 17)
            Call supMontaLinha(locLinha, "/", 1, "E", 21)
            Call supMontaLinha(locLinha, CStr(snpRelatorio("Empenho").Value), 6, "E", 22)
            If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
                Call supMontaLinha(locLinha, CStr(snpRelatorio("ContaContabil").Value), 5, "D", 29)
            End If
            ' Column positions match PagtoEmpenho (account at 29, process at 35, creditor at 45
            ' and 51, amount at 97), so the retention lines align under the payment.
            Call supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nrProcessoCompra").Value), 1, 9), 9, "E", 35)

            Call supMontaLinha(locLinha, CStr(snpRelatorio("cdCredor").Value), 5, "D", 45)
            Call supMontaLinha(locLinha, Strings.Left(CStr(snpRelatorio("nmCredor").Value), 50), 50, "E", 51)

            Call supMontaLinha(locLinha, Format6(snpMvtoRetencao("vlMovimento").Value, "####,###,###,##0.00", 0, 0), 19, "D", 97)

            ' Type 454 on the current report row prints the "- Estorno" marker and subtracts the
            ' retention amount from the day, grand, year and bank totals; any other type adds it.
            If snpRelatorio("cdTipoMovimento").Value = 454 Then
                Call supMontaLinha(locLinha, "-", 1, "E", 116)
                Call supMontaLinha(locLinha, "Estorno", 7, "E", 118)
                locvlPago -= snpMvtoRetencao("vlMovimento").Value
                locTotalPago -= snpMvtoRetencao("vlMovimento").Value
                locPagoAno -= snpMvtoRetencao("vlMovimento").Value
                locVlBanco -= snpMvtoRetencao("vlMovimento").Value
            Else
                locvlPago += snpMvtoRetencao("vlMovimento").Value
                locTotalPago += snpMvtoRetencao("vlMovimento").Value
                locPagoAno += snpMvtoRetencao("vlMovimento").Value
                locVlBanco += snpMvtoRetencao("vlMovimento").Value
            End If
            ' The account chosen by the query's iif is printed in the Contrap. column at 128.
            Call supMontaLinha(locLinha, snpMvtoRetencao("cdConta").Value, 5, "D", 128)

            Call supImprimeLinha(locLinha, "")

            ' A page jump after the line reprints the header and repeats the date when the row is
            ' still on the stored day.
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
                If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                    Call ImprimeDataEmissao()
                End If
            End If

            ' A history complement number above zero prints the "Histórico :" label and then the
            ' complement text, fetched by number and unit and passed to supWordWrapString.
            If snpMvtoRetencao("nrComplHistorico").Value > 0 Then
                Call supMontaLinha(locLinha, "Histórico :", 11, "E", 51)
                Call supImprimeLinha(locLinha, "<CR>")

                Call supWordWrapString(funBuscaComplHistorico(snpMvtoRetencao("nrComplHistorico").Value, snpRelatorio("cdUnidadeGestora").Value), 50, 62, True)
            End If

            locContador += 1

            ' After the history, a page jump reprints the header and calls ImprimeDataEmissao
            ' without the same-day test.
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
                Call ImprimeDataEmissao()
            End If

            snpMvtoRetencao.MoveNext()
        Loop

        ' Closes the recordset in payments mode, the mode in which it was opened above.
        If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            snpMvtoRetencao.Close()
        End If

    End Sub

    ''' <summary>
    ''' Prints the day total line for the current mode, followed by a dashed separator unless a page
    ''' jump has just occurred.
    ''' </summary>
    Private Sub ImprimeTotalDia()
        Dim lalinSeparadora As String

        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            Call supMontaLinha(locLinha, "Total do Dia .........:", 25, "E", 23)
            Call supMontaLinha(locLinha, Format6(locvlEmpenhado, "####,###,###,##0.00", 0, 0), 17, "D", 48)
            Call supMontaLinha(locLinha, Format6(locVlLiquidado, "####,###,###,##0.00", 0, 0), 17, "D", 65)
            Call supMontaLinha(locLinha, Format6(locVlAnulado, "####,###,###,##0.00", 0, 0), 17, "D", 82)
            Call supMontaLinha(locLinha, Format6(locvlPago, "####,###,###,##0.00", 0, 0), 17, "D", 99)
            ' Outstanding for the day = liquidated - paid; with the example row alone, 850 - 500 =
            ' 350.
            locVlAPagar = locVlLiquidado - locvlPago
            Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 17, "D", 116)
            Call supImprimeLinha(locLinha, "")

            ' The separator is left out right after a page jump so that a new page does not begin
            ' with it.
            If Not glbSaltouPagina Then
                lalinSeparadora = String6(132, "-")
                Call supImprimeLinha(lalinSeparadora, "")
            End If
        ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            Call supMontaLinha(locLinha, "Total do Dia ......:", 20, "E", 85)
            Call supMontaLinha(locLinha, Format6(locvlPago, "####,###,###,##0.00", 0, 0), 19, "D", 107)
            Call supImprimeLinha(locLinha, "")

            If Not glbSaltouPagina Then
                lalinSeparadora = String6(132, "-")
                Call supImprimeLinha(lalinSeparadora, "")
            End If
        ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            ' Payments mode prints its day total at columns 79 and 97, under the Valor column of
            ' its row layout.
            Call supMontaLinha(locLinha, "Total do Dia ...:", 17, "E", 79)
            Call supMontaLinha(locLinha, Format6(locvlPago, "####,###,###,##0.00", 0, 0), 19, "D", 97)
            Call supImprimeLinha(locLinha, "")
            If Not glbSaltouPagina Then
                lalinSeparadora = String6(132, "-")
                Call supImprimeLinha(lalinSeparadora, "")
            End If

            ' Payments mode prints the buffer once more as spacing and reprints the header if that
            ' line caused a page jump.
            If Not glbSaltouPagina Then
                Call supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the unit group lookup for the unit field, allowing every group type.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Validates the unit field, derives locCdUG from the unit's accounting form, enforces the
    ''' user's unit permission and then rebuilds the filter while keeping its entries.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Dim lasnpUnidadeGestora As DAORecordset
        Dim lainFormaContabilizacao As Short

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
            ' Only codes below 9000 are looked up in UnidadeGestora; codes of 9000 and above skip
            ' the lookup and are treated as form 1.
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CLng(Val(mskcdUG.Text))
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, lasnpUnidadeGestora) <> rcOK Then
                    Exit Sub
                End If
                If lasnpUnidadeGestora.EOF Then
                    Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                    lasnpUnidadeGestora.Close()
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
                lainFormaContabilizacao = lasnpUnidadeGestora("idFormaContabilizacao").Value
                lasnpUnidadeGestora.Close()
            Else
                ' With form 1 and institution type 1, the supplier rows are matched against the
                ' creation unit rather than the typed code.
                lainFormaContabilizacao = 1
            End If

            ' For example, code 12 with institution type 1 and form 1 gives locCdUG = creation
            ' unit, while form 2 gives 12.
            If glbTipoInstituicao = 1 And lainFormaContabilizacao = 1 Then
                locCdUG = CInt(Val(glbCdUgCriacao))
            Else
                locCdUG = CInt(Val(mskcdUG.Text))
            End If
            ' 9999 in glbPermissaoUG allows every unit; any other value must equal the typed code.
            ' locCdUG has already been set above when this check returns.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    Call supVoltaCampo(mskcdUG)
                    Return
                End If
            End If

            ' False keeps the user's filter entries while the filter is reconfigured for the new
            ' unit.
            Call SubInicializaFiltro(False)
        End If
    End Sub

    ''' <summary>
    ''' Validates the year field of payments mode: it accepts 9999 for all years, or a year within
    ''' the 20 years before the movement year up to that year.
    ''' </summary>
    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave

        If supValidaCampo(mskdtAno) Then
            If supCampoPreenchido(mskdtAno) Then
                If Val(mskdtAno.Text) <> 9999 Then
                    ' With movement year Y, years from Y - 20 to Y pass; anything else shows M1601
                    ' and returns focus.
                    If Val(mskdtAno.Text) < Year(glbDtMovimento) - 20 Or Val(mskdtAno.Text) > Year(glbDtMovimento) Then
                        Call supSMsgBox("M1601 - Ano Inválido!", vbExclamation)
                        Call supVoltaCampo(mskdtAno)
                        Return
                    End If
                End If
                If Val(mskdtAno.Text) <> 9999 Then
                    lbldsAno.Caption = ""
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The calendar opens on the typed final date, or on the movement date when the field is empty;
    ''' the field changes only when the calendar returns True.
    ''' </summary>
    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        Dim ladtData As Date = glbDtMovimento

        If mskdtFinal.Text <> "" Then
            ladtData = CDate(mskdtFinal.Text)
        End If

        If fugMostraTelaCalendario(CInt(Me.Top), CInt(Me.Left), CInt(mskdtFinal.Top), CInt(mskdtFinal.Left), CInt(mskdtFinal.Width), ladtData, 0) Then
            Me.mskdtFinal.Text = ladtData
        End If
    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
        ' The final date is checked against the initial date only when the initial date is filled;
        ' a valid final date also stores its year in locdtAnoCategoria.
        If supCampoPreenchido(mskdtInicial) Then
            If Not fugValidacoesPadraoData(mskdtFinal, CDate(mskdtInicial.Text)) Then
                Call supVoltaCampo(mskdtFinal)
            Else
                locdtAnoCategoria = Year(CDate(mskdtFinal.Text))
            End If
        End If
    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        Dim ladtData As DateTime = glbDtMovimento

        If mskdtInicial.Text <> "" Then
            ladtData = CDate(mskdtInicial.Text)
        End If

        If fugMostraTelaCalendario(CInt(Me.Top), CInt(Me.Left), CInt(mskdtInicial.Top), CInt(mskdtInicial.Left), CInt(mskdtInicial.Width), ladtData, 0) Then
            Me.mskdtInicial.Text = ladtData
        End If
    End Sub

    ''' <summary>
    ''' The initial date is validated on its own; the print handler checks both dates again before
    ''' printing.
    ''' </summary>
    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
        If Not fugValidacoesPadraoData(mskdtInicial) Then
            Call supVoltaCampo(mskdtInicial)
        End If
    End Sub

    ''' <summary>
    ''' Validates the cut-off month and shows its name next to the field.
    ''' </summary>
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        If supValidaCampo(mskdtMes) Then
            If supCampoPreenchido(mskdtMes) Then
                ' Only values above 12 are rejected here; the spin buttons keep the value between
                ' 1 and 12.
                If Val(mskdtMes.Text) > 12 Then
                    Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    Call supVoltaCampo(mskdtMes)
                    Exit Sub
                End If

                ' Shows the name of the validated month, which ImprimeCabecalho prints as "Posição
                ' até o mês de ...".
                lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds and prints one payment movement row. It closes the previous day on a date change,
    ''' signs the amount by movement type, prints the contra account and history, and adds the
    ''' retention rows when the filter asks for them.
    ''' </summary>
    Private Sub PagtoEmpenho()

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                Call ImprimeDataEmissao()
            End If
        End If

        ' Only day and month are compared here, unlike ImprimeDataEmissao, which also compares the
        ' year; the rows arrive ordered by DtMovto.
        If locDia <> Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) Or locMes <> Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
            ' Same rule as the end of the report: a day with one movement gets no day total.
            If locContador > 1 Then
                Call ImprimeTotalDia()
            End If
            locContador = 0
            Call ImprimeDataEmissao()
        End If

        If Val(mskcdUG.Text) >= 9000 Then
            Call supMontaLinha(locLinha, Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 12)
        End If
        Call supMontaLinha(locLinha, CStr(snpRelatorio("AnoEmissao").Value), 4, "D", 17)
        Call supMontaLinha(locLinha, "/", 1, "E", 21)
        ' The document number is written in 6 characters from column 22, followed by the account
        ' at 29 and the process number at 35.
        Call supMontaLinha(locLinha, CStr(snpRelatorio("Empenho").Value), 6, "E", 22)
        If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            Call supMontaLinha(locLinha, CStr(snpRelatorio("ContaContabil").Value), 5, "D", 29)
        End If
        Call supMontaLinha(locLinha, Mid(CStr(snpRelatorio("nrProcessoCompra").Value), 1, 9), 9, "E", 35)
        Call supMontaLinha(locLinha, CStr(snpRelatorio("cdCredor").Value), 5, "D", 45)
        Call supMontaLinha(locLinha, Strings.Left(CStr(snpRelatorio("nmCredor").Value), 50), 50, "E", 51)
        ' vlMovimento is always positive in this query, so the sign comes only from the movement
        ' type below.
        Call supMontaLinha(locLinha, Format6(snpRelatorio("vlMovimento").Value, "####,###,###,##0.00", 0, 0), 19, "D", 97)

        ' Types 454 and 473 are printed with "- Estorno" and subtracted; for example, a 300
        ' payment and a 100 reversal on the same day give a day total of 200.
        If snpRelatorio("cdTipoMovimento").Value = 454 Or snpRelatorio("cdTipoMovimento").Value = 473 Then
            Call supMontaLinha(locLinha, "-", 1, "E", 116)
            Call supMontaLinha(locLinha, "Estorno", 7, "E", 118)
            locvlPago -= snpRelatorio("vlMovimento").Value
            locvlFonte -= snpRelatorio("vlMovimento").Value
            locTotalPago -= snpRelatorio("vlMovimento").Value
            locPagoAno -= snpRelatorio("vlMovimento").Value
            locVlBanco -= snpRelatorio("vlMovimento").Value
        Else
            locvlPago += snpRelatorio("vlMovimento").Value
            locvlFonte += snpRelatorio("vlMovimento").Value
            locTotalPago += snpRelatorio("vlMovimento").Value
            locPagoAno += snpRelatorio("vlMovimento").Value
            locVlBanco += snpRelatorio("vlMovimento").Value
        End If

        ' ContraPartida comes from the query: cdContrapartida, or cdReceita when the contra
        ' account is 0.
        Call supMontaLinha(locLinha, snpRelatorio("ContraPartida").Value, 5, "D", 128)
        Call supImprimeLinha(locLinha, "")

        ' Each printed block can trigger a page jump, so the header and date check are repeated
        ' after the row and again after the history.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                Call ImprimeDataEmissao()
            End If
        End If

        ' A history complement number above zero prints the label line and then the complement
        ' text wrapped by supWordWrapString.
        If snpRelatorio("nrComplHistorico").Value > 0 Then

            locLinha = String6(132, " ")
            Call supMontaLinha(locLinha, "Histórico :", 11, "E", 51)
            Call supImprimeLinha(locLinha, "<CR>")
            Call supWordWrapString(funBuscaComplHistorico(snpRelatorio("nrComplHistorico").Value, snpRelatorio("cdUnidadeGestora").Value), 50, 62, True)
        End If

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            If locDia = Format6(snpRelatorio("dtMovto").Value, "dd", 0, 0) And locMes = Format6(snpRelatorio("dtMovto").Value, "mm", 0, 0) Then
                Call ImprimeDataEmissao()
            End If
        End If

        locContador += 1

        ' Retention rows are added only when the filter has a value-paid or INSS retention entry;
        ' without one the payment row stands alone.
        If glfFiltro.ExisteFiltroInformado(enuCamposDoFiltro.TIPRETDOC_VALOR_PAGO) OrElse
            glfFiltro.ExisteFiltroInformado(enuCamposDoFiltro.TIPRETDOC_IMPOSTO_INSS) Then
            ImprimeRetencaoPago()
        End If
    End Sub

    ''' <summary>
    ''' Builds the query for the situation and to-pay modes. It joins each document with its
    ''' supplier and its value row in the emission date range, and returns the values with two
    ''' correlated subqueries, Anulado and Pago, that sum the movements dated after the chosen
    ''' month.
    ''' </summary>
    Private Function funObterSQL_DocumentosAPagar() As String
        Dim strSQL As AutoStringBuilder

        ' The inner select is wrapped as TMP so the filter conditions and the ORDER BY can use the
        ' aliases AnoEmissao, Empenho, dtMovto and nmCredor.
        strSQL = "SELECT *"
        strSQL &= " FROM ("

        strSQL &= "SELECT EmpenhoExtra.dtAnoEmissao AS AnoEmissao"
        strSQL &= "     , EmpenhoExtra.nrEmpenho AS Empenho"
        strSQL &= "     , EmpenhoExtra.dtEmissaoEmpenho AS dtMovto"
        strSQL &= "     , EmpenhoExtra.cdFornecedor AS cdCredor"
        strSQL &= "     , QueryFornecedor.nmFornecedor AS nmCredor"
        strSQL &= "     , vlEmpenhado"
        strSQL &= "     , vlAnulado"
        strSQL &= "     , vlPago"
        strSQL &= "     , EmpenhoExtra.cdUnidadeGestora"
        strSQL &= "     , nrProcessoCompra"
        strSQL &= "     , EmpenhoExtra.cdContaContabil"
        strSQL &= "     , EmpenhoExtra.cdFornecedor"
        ' Anulado = sum of type 451 minus sum of type 452 for movements whose month is greater
        ' than the chosen month. With month 3, only months 4 to 12 count; the month alone is
        ' compared, not the year.
        strSQL &= "     , (SELECT SUM(IIF(cdTipoMovimento = 451 AND Month(dtMovimento) > " & Val(mskdtMes.Text) & ", vlMovimento, 0)) - SUM(IIF(cdTipoMovimento = 452 AND Month(dtMovimento) > " & Val(mskdtMes.Text) & ", vlMovimento, 0))"
        strSQL &= "          FROM Movimento"
        strSQL &= "         WHERE ValoresEmpenhoExtra.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        strSQL &= "           AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao "
        ' The subquery is tied to the outer value row by unit, year and document number, with
        ' idEmpenho 2.
        strSQL &= "           AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho AND Movimento.idEmpenho = 2) AS Anulado"
        strSQL &= "     , (SELECT SUM(IIF(cdTipoMovimento = 453 AND Month(dtMovimento) > " & Val(mskdtMes.Text) & ", vlMovimento, 0)) - SUM(IIF(cdTipoMovimento = 454 AND Month(dtMovimento) > " & Val(mskdtMes.Text) & ", vlMovimento, 0))"
        strSQL &= "          FROM Movimento"
        strSQL &= "         WHERE ValoresEmpenhoExtra.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        strSQL &= "           AND ValoresEmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao "
        strSQL &= "           AND ValoresEmpenhoExtra.nrEmpenho = Movimento.nrEmpenho AND Movimento.idEmpenho = 2) AS Pago "
        ' Comma joins; the WHERE clause below provides every join condition.
        strSQL &= " FROM EmpenhoExtra, QueryFornecedor, ValoresEmpenhoExtra"

        ' UnidadeGestora is joined only for group codes, because its idFormaContabilizacao decides
        ' which unit's supplier rows are matched.
        If Val(mskcdUG.Text) >= 9000 Then strSQL &= ", UnidadeGestora"

        ' The emission date range is inclusive at both ends.
        strSQL &= " WHERE EmpenhoExtra.dtEmissaoEmpenho Between " & funSQLAjustaData_SQLSemConversao(mskdtInicial.Text) & " AND " & funSQLAjustaData_SQLSemConversao(mskdtFinal.Text)
        strSQL &= " AND EmpenhoExtra.cdFornecedor = QueryFornecedor.cdFornecedor"
        strSQL &= " AND EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
        strSQL &= " AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
        strSQL &= " AND ValoresEmpenhoExtra.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora"

        ' A consolidated group adds no unit restriction; otherwise the documents are limited to
        ' the group's IN list.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            strSQL &= " AND EmpenhoExtra.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Val(mskcdUG.Text) >= 9000 Then
            strSQL &= " AND EmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            strSQL &= " AND QueryFornecedor.cdUnidadeGestora = "
            ' In a group, a unit with form 2 matches suppliers of its own unit, and every other
            ' unit matches suppliers of locCdUG.
            strSQL &= " IIF(UnidadeGestora.idFormaContabilizacao = 2, EmpenhoExtra.cdUnidadeGestora, " & CStr(locCdUG) & ")"
        Else
            strSQL &= " AND QueryFornecedor.cdUnidadeGestora = " & CStr(locCdUG)
        End If

        ' The option buttons add a condition only in the to-pay mode; the first option adds none.
        If txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            ' Keeps only documents that have a ControleRetencao row of idTipo 3 and idEmpenho 1.
            If optFiltro(1).Value Then
                strSQL &= "         AND  EXISTS (SELECT 1 FROM ControleRetencao "
                strSQL &= "                              WHERE ControleRetencao.cdUnidadeGestoraDoctoExtra = EmpenhoExtra.cdUnidadeGestora"
                strSQL &= "                                AND ControleRetencao.dtAnoEmissaoDoctoExtra = EmpenhoExtra.dtAnoEmissao"
                strSQL &= "                                AND ControleRetencao.nrDocumentoExtra = EmpenhoExtra.nrEmpenho"
                strSQL &= "                                AND ControleRetencao.idTipo = 3 "
                strSQL &= "                                AND ControleRetencao.idEmpenho = 1)"
            ElseIf optFiltro(2).Value Then
                strSQL &= "         AND EmpenhoExtra.cdContaContabil NOT IN "
                strSQL &= "                              (SELECT cdcontacontabil FROM DATAVIEW_GRUPO_ASSUNTO "
                strSQL &= "                                                      WHERE DATAVIEW_GRUPO_ASSUNTO.cdgrupoassunto IN (" & 4 & ","
                strSQL &= "                                                                                                     " & 5 & ","
                strSQL &= "                                                                                                     " & 42 & ","
                strSQL &= "                                                                                                     " & 43 & "))"
                strSQL &= "         AND  NOT EXISTS (SELECT 1 FROM ControleRetencao "
                strSQL &= "                                   WHERE ControleRetencao.cdUnidadeGestoraDoctoExtra = EmpenhoExtra.cdUnidadeGestora"
                strSQL &= "                                     AND ControleRetencao.dtAnoEmissaoDoctoExtra = EmpenhoExtra.dtAnoEmissao"
                strSQL &= "                                     AND ControleRetencao.nrDocumentoExtra = EmpenhoExtra.nrEmpenho"
                strSQL &= "                                     AND ControleRetencao.idTipo = 3 "
                strSQL &= "                                     AND ControleRetencao.idEmpenho = 1)"
            End If
        End If

        ' "WHERE 1 = 1" lets the filter text be appended after it whether or not the filter adds
        ' any conditions.
        strSQL &= ") TMP"
        strSQL &= " WHERE 1 = 1"
        strSQL &= glfFiltro.fugRetornaSQLFiltro("TMP", TipoConsultaFiltro.SQLPropria)

        ' Ordering by date first keeps each day's rows together, which the date-break logic of the
        ' row builders relies on.
        strSQL &= " ORDER BY DtMovto, nmCredor, Empenho"

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Builds the payments query: movements in the movement date range joined to their document and
    ''' supplier, limited to the listed movement types with a positive amount, and wrapped as TMP
    ''' for the filter and ordering.
    ''' </summary>
    Private Function funObterSQL_DocumentosPagos() As String
        Dim strSQL As AutoStringBuilder

        strSQL = "SELECT *"
        strSQL &= " FROM ("

        strSQL &= "SELECT EmpenhoExtra.dtAnoEmissao AS AnoEmissao"
        strSQL &= "     , EmpenhoExtra.nrEmpenho AS Empenho"
        strSQL &= "     , EmpenhoExtra.cdUnidadeGestora"
        ' DtMovto here is the movement date, while the other query uses the emission date under
        ' the same alias, so the shared printing code works for both.
        strSQL &= "     , Movimento.dtMovimento AS DtMovto"
        strSQL &= "     , EmpenhoExtra.cdFornecedor AS cdCredor"
        strSQL &= "     , QueryFornecedor.nmFornecedor AS nmCredor"
        strSQL &= "     , cdTipoMovimento"
        strSQL &= "     , vlMovimento"
        strSQL &= "     , nrComplHistorico"
        strSQL &= "     , nrProcessoCompra"
        ' The contra account falls back to the revenue code when cdContrapartida is 0;
        ' PagtoEmpenho prints this value at column 128.
        strSQL &= "     , IIF(Movimento.cdContrapartida = 0,Movimento.cdReceita,Movimento.cdContrapartida) AS ContraPartida"
        strSQL &= "     , EmpenhoExtra.cdContaContabil AS ContaContabil"
        strSQL &= "     , EmpenhoExtra.cdContaContabil"
        strSQL &= "     , EmpenhoExtra.cdFornecedor"
        strSQL &= "     , Movimento.cdContrapartida cdContaContabilBanco"
        strSQL &= " FROM EmpenhoExtra, Movimento, QueryFornecedor"

        If Val(mskcdUG.Text) >= 9000 Then strSQL &= ", UnidadeGestora"

        strSQL &= " WHERE Movimento.dtMovimento Between " & funSQLAjustaData_SQLSemConversao(mskdtInicial.Text) & " AND " & funSQLAjustaData_SQLSemConversao(mskdtFinal.Text)
        strSQL &= " AND EmpenhoExtra.cdFornecedor = QueryFornecedor.cdFornecedor"
        strSQL &= " AND Movimento.cdFornecedor = EmpenhoExtra.cdFornecedor"
        strSQL &= " AND EmpenhoExtra.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        strSQL &= " AND EmpenhoExtra.dtAnoEmissao = Movimento.dtAnoEmissao"
        strSQL &= " AND EmpenhoExtra.nrEmpenho = Movimento.nrEmpenho"
        ' idEmpenho 2 is the same value that ties movements to documents in the other query and in
        ' the retention query.
        strSQL &= " AND Movimento.idEmpenho = 2"
        strSQL &= " AND Movimento.nrSequenciaSubempenho >= 0"
        strSQL &= " AND Movimento.cdFornecedor = QueryFornecedor.cdFornecedor"
        strSQL &= " AND Movimento.vlMovimento > 0"
        ' Types 453-454 are always included; types 472-473 are included only when
        ' cdHistoricoSistema is neither 538 nor 539.
        strSQL &= " AND (Movimento.cdTipoMovimento BETWEEN 453 AND 454 Or (Movimento.cdTipoMovimento BETWEEN 472 AND 473 AND cdHistoricoSistema <> 538 AND cdHistoricoSistema <> 539))"

        If Not clsGrupoUnidadeGestora.Consolidado Then
            strSQL &= " AND EmpenhoExtra.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Val(mskcdUG.Text) >= 9000 Then
            strSQL &= " AND EmpenhoExtra.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            strSQL &= " AND QueryFornecedor.cdUnidadeGestora = "
            strSQL &= " IIF(UnidadeGestora.idFormaContabilizacao = 2, EmpenhoExtra.cdUnidadeGestora, " & CStr(locCdUG) & ")"
        Else
            strSQL &= " AND QueryFornecedor.cdUnidadeGestora = " & CStr(locCdUG)
        End If

        ' The year of the document filters the movements only when a year other than 9999 is set.
        If Val(mskdtAno.Text) <> 9999 Then
            strSQL &= " AND Movimento.dtAnoEmissao = " & Val(mskdtAno.Text)
        End If

        strSQL &= ") TMP"
        strSQL &= " WHERE 1 = 1"
        strSQL &= glfFiltro.fugRetornaSQLFiltro("TMP", TipoConsultaFiltro.SQLPropria)

        strSQL &= " ORDER BY DtMovto, nmCredor, Empenho"

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Validates the dates, requires a month in the two modes that use one, logs the query, loads
    ''' the report configuration, runs the query for the mode and prints the report or reports that
    ''' no rows were found.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim straSQLMontadoEmTempoDeExecucao As String

        If fugValidacoesPadraoData(mskdtInicial) Then
            If fugValidacoesPadraoData(mskdtFinal, CDate(mskdtInicial.Text)) Then
                ' Payments mode skips the month requirement; the other two modes print only when
                ' the month field is filled.
                If Not (txtTipoOpcao.Text = "Situação Empenho Extra" _
                Or txtTipoOpcao.Text = "Empenho Extra Pagar") _
                OrElse supCampoPreenchido(mskdtMes) Then

                    glbFuncao = Me.Caption
                    glbServico = "Relatório: data " & Format6(mskdtInicial.Text, "dd/mm/yyyy", 0, 0) & "-" & Format6(mskdtFinal.Text, "dd/mm/yyyy", 0, 0)
                    ' Nothing is printed unless the consultation log entry is recorded.
                    If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                        ' Loads the configuration of the current report number; ImprimeRelatorio
                        ' and ImprimeComentarioFinal read the margins, footer flag, comments and
                        ' line skips from it.
                        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

                        Try
                            ' The button bar stays disabled while the report runs, and Finally
                            ' enables it again.
                            sbbButtonBar.Enabled = False
                            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

                            ' The situation and to-pay modes share one query; the mode is handled
                            ' later while the rows are printed.
                            If txtTipoOpcao.Text = "Situação Empenho Extra" Or txtTipoOpcao.Text = "Empenho Extra Pagar" Then
                                straSQLMontadoEmTempoDeExecucao = funObterSQL_DocumentosAPagar()

                            ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
                                straSQLMontadoEmTempoDeExecucao = funObterSQL_DocumentosPagos()

                            End If

                            ' A failed query leaves through Exit Sub, and Finally still restores
                            ' the bar and the cursor.
                            If Not supConsultaSQL(straSQLMontadoEmTempoDeExecucao, 0, glbDatabaseMvtoODBC, snpRelatorio) Then
                                Exit Sub
                            End If

                            If snpRelatorio.EOF Then
                                Call supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                            Else
                                Call ImprimeRelatorio()
                            End If

                            ' Closes the result after printing, including when ImprimeRelatorio
                            ' returned early.
                            snpRelatorio.Close()
                        Finally
                            sbbButtonBar.Enabled = True
                            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                        End Try

                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the form for a new report: both dates to the movement date, the year to 9999, the
    ''' unit field and locCdUG, the report number and titles for the mode, the month, the option
    ''' button and the filter.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskdtInicial.Text = Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        mskdtFinal.Text = Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)

        mskdtAno.Text = "9999"
        If txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            mskdtAno.Text = "9999"
            lbldsAno.Caption = "Todos"
        End If

        Call clsGrupoUnidadeGestora.subInicializa_CampoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)

        ' Resets locCdUG to the creation unit until leaving the unit field recomputes it.
        locCdUG = CInt(Val(glbCdUgCriacao))

        ReDim locResumoRetencao(0)

        ' The number chosen here selects the configuration, the layout registered in Form_Load and
        ' the subscribers used when printing.
        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            loccdRelatorio = 66
        ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            loccdRelatorio = 68
        ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            loccdRelatorio = 70
        End If

        ' The mode text becomes the title shown by the configuration dialog.
        locdsTitulo1 = txtTipoOpcao.Text
        locdsTitulo2 = ""

        ' The month starts at "0" and is set to the current month only in the modes that show the
        ' field.
        mskdtMes.Text = "0"
        lblDsMesExtenso.Caption = ""

        optFiltro(0).Value = True

        If mskdtMes.Visible Then
            mskdtMes.Text = Month(glbDtMovimento)
        End If

        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' True tells the configurator that it is running from the clear action; focus then goes to
        ' the unit field.
        Call SubInicializaFiltro(True)
        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Handles extra button bar events; only "Configura" is recognised, and any error is shown as a
    ''' translated message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select
        Catch GeneralError As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        ' A value above 12 drops to 12 and values from 2 to 12 step down by one, so the spin never
        ' goes below 1; the month name is refreshed.
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub

    ''' <summary>
    ''' Steps the month up until it reaches 12 and refreshes the month name.
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        If Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
    End Sub

    ''' <summary>
    ''' Prints the year line for the mode, then zeroes the year and day accumulators and the
    ''' counter, leaving the grand totals untouched.
    ''' </summary>
    Private Sub TotalizaAno()
        locLinha = String6(132, " ")
        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            Call supMontaLinha(locLinha, "Total do Ano .........:", 25, "E", 23)
            Call supMontaLinha(locLinha, Format6(locEmpenhadoAno, "####,###,###,##0.00", 0, 0), 17, "D", 48)
            Call supMontaLinha(locLinha, Format6(locLiquidadoAno, "####,###,###,##0.00", 0, 0), 17, "D", 65)
            Call supMontaLinha(locLinha, Format6(locAnuladoAno, "####,###,###,##0.00", 0, 0), 17, "D", 82)
            Call supMontaLinha(locLinha, Format6(locPagoAno, "####,###,###,##0.00", 0, 0), 17, "D", 99)
            ' Outstanding for the year = committed - annulled - paid, the same relation used for
            ' the grand total.
            locVlAPagar = locEmpenhadoAno - locAnuladoAno - locPagoAno
            Call supMontaLinha(locLinha, Format6(locVlAPagar, "####,###,###,##0.00", 0, 0), 17, "D", 116)
            Call supImprimeLinha(locLinha, "")
        ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            ' The to-pay mode leaves out its year line when the year's outstanding sum is zero.
            If locPagoAno <> 0 Then
                Call supMontaLinha(locLinha, "Total do Ano ......:", 20, "E", 85)
                Call supMontaLinha(locLinha, Format6(locPagoAno, "####,###,###,##0.00", 0, 0), 19, "D", 107)
                Call supImprimeLinha(locLinha, "")
            End If
        ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            ' Payments mode prints its only closing total here, labelled Total Geral, from
            ' locPagoAno.
            Call supMontaLinha(locLinha, "Total Geral ....:", 17, "E", 79)
            Call supMontaLinha(locLinha, Format6(locPagoAno, "####,###,###,##0.00", 0, 0), 19, "D", 97)
            Call supImprimeLinha(locLinha, "")
        End If
        ' Zeroing here keeps the year sums out of any total printed after this call.
        locEmpenhadoAno = 0
        locLiquidadoAno = 0
        locAnuladoAno = 0
        locPagoAno = 0
        locContador = 0
        locvlEmpenhado = 0
        locVlLiquidado = 0
        locVlAnulado = 0
        locvlPago = 0
        locAPagarAno = 0
    End Sub

    ''' <summary>
    ''' Prepares the selection grid and glfFiltro with the configurator for the mode: the to-pay
    ''' configurator for the situation and to-pay modes, and the paid configurator for payments.
    ''' </summary>
    Private Sub SubInicializaFiltro(ByVal parExecutandoBotaoLimpa As Boolean)
        Dim labs As ConfiguradorGridFiltros

        If txtTipoOpcao.Text = "Situação Empenho Extra" OrElse txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            labs = New ConfiguradorGridFiltrosDocumentoExtraPagar()
        Else
            labs = New ConfiguradorGridFiltrosDocumentoExtraPago()
        End If

        ' The configurator receives the unit helper, so the filter follows the unit group that is
        ' currently selected.
        labs.ConfigurarFiltro(trgSelecao, clsGrupoUnidadeGestora, parExecutandoBotaoLimpa, glfFiltro)
    End Sub

    ''' <summary>
    ''' Adapts the form to the chosen mode: caption, period label and which of the month or year
    ''' fields are visible; the form shrinks by the filter frame's height when that frame is hidden.
    ''' </summary>
    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
        ' Load6 runs before the controls are changed, so the visibility settings below apply to a
        ' loaded form.
        Load6(Me)
        If txtTipoOpcao.Text = "Situação Empenho Extra" Then
            Me.Caption = "Situação de Documentos Extras"
            fraPeriodo.Caption = "Período de Emissão"
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            lblDsMesExtenso.Visible = True
            mskdtAno.Visible = False
            lbldsAno.Visible = False
        ElseIf txtTipoOpcao.Text = "Empenho Extra Pagar" Then
            Me.Caption = "Documentos Extras a Pagar"
            fraPeriodo.Caption = "Período de Emissão"
            mskdtMes.Visible = True
            SpndtMes.Visible = True
            lblDsMesExtenso.Visible = True
            fraFiltros.Visible = True
            mskdtAno.Visible = False
            lbldsAno.Visible = False
        ElseIf txtTipoOpcao.Text = "Pagto Empenho Extra" Then
            Me.Caption = "Pagamentos de Documentos Extras"
            fraPeriodo.Caption = "Período de Movimento"
            mskdtAno.Visible = True
            lbldsAno.Visible = True
            mskdtMes.Visible = False
            SpndtMes.Visible = False
            lblDsMesExtenso.Visible = False
        End If
        ' Only the to-pay branch makes the filter frame visible; in any other case the frame's
        ' height is taken off the form.
        If Not fraFiltros.Visible Then
            Me.Height -= fraFiltros.Height
        End If

        Call supCentralizaForm(Me)
    End Sub

    ''' <summary>
    ''' Hides the form and drops the reference to the unit group helper on unload.
    ''' </summary>
    Private Sub frmSituacaoEmpenhoExtra_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Call Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub
End Class
