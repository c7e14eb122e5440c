' Prints a text report of advance-payment commitments (empenhos) whose concession date falls in a
' chosen period, in one of three modes: granted, overdue or pending rendering of accounts.
' Form_Load reads layout parameters and fills the category list, and the field Leave handlers
' validate the filters and fill module fields such as the dates, locCdUG and
' locidFormaContabilizacao. sbbButtonBar_Imprime turns those filters into one query held in
' snpRelatorio, and ImprimeRelatorio walks it row by row, breaking on category and supplier. Row
' layout depends on the state in glbUFPrefeitura: SP and RO rows go to their own routines, which
' may list item descriptions through ListaItensEmpenho. Every printing routine writes into the
' shared 132-column buffer locLinha and calls ImprimeCabecalho again whenever glbSaltouPagina
' reports a page break.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

#End Region

''' <summary>
''' The form keeps its report state in module fields rather than parameters, so the printing
''' routines below depend on one another through these fields and through the current row of
''' snpRelatorio.
''' </summary>
Public Class frmRelacaoAdtosConcedidos

#Region " Constantes "

    Const CONCEDIDOS As Short = 0
    Const EM_ATRASO As Short = 1
    Const PENDENTES As Short = 2

#End Region

#Region " Variáveis "

    ''' <summary>
    ''' Main result set, opened by sbbButtonBar_Imprime and closed there after printing. Its current
    ''' row is read by every printing routine, including ImprimeCabecalho, so header content depends
    ''' on where the loop has reached.
    ''' </summary>
    Private snpRelatorio As DAORecordset
    ''' <summary>
    ''' Item recordset reopened for each printed row by ImprimeRelatorioSP or ImprimeRelatorioRO,
    ''' consumed by ListaItensEmpenho, and closed again by the routine that opened it.
    ''' </summary>
    Private snpItensEmpenho As DAORecordset

    ''' <summary>
    ''' Running totals: the category total is zeroed by ImprimeTotalCateg, the supplier total by
    ''' ImprimeTotalCredor and at each supplier change, and the grand total only at the start of
    ''' ImprimeRelatorio.
    ''' </summary>
    Private locTotalCategoria As Decimal
    Private locTotalGeral As Decimal
    Private locTotalCredor As Decimal
    ''' <summary>
    ''' Value of the current row: vlPago plus vlRestosAPrestar, plus vlRestituicao only when
    ''' cdDespesa is above zero. With paid 100, restos 50, restitution 20 and cdDespesa 5 the value
    ''' is 170; with cdDespesa 0 it is 150.
    ''' </summary>
    Private locVlCalculo As Decimal
    ''' <summary>
    ''' Filled by supValidaData when the date fields are left, and again when printing starts. It is
    ''' formatted as mm/dd/yyyy between # marks in the queries and as dd/mm/yyyy in the title.
    ''' </summary>
    Private locdtInicial As Object
    Private locdtFinal As Object
    ''' <summary>
    ''' Set from the chosen management unit (UG) in mskcdUG_Leave. ImprimeCredorSP overwrites it per
    ''' row when the UG field is 9999. When it is 1 and glbTipoInstituicao is 1, supplier lookups
    ''' use glbCdUgCriacao.
    ''' </summary>
    Private locidFormaContabilizacao As Short
    ''' <summary>
    ''' Category now being printed. Zero means no category line has been printed yet, which makes
    ''' ImprimeCatEmpenho skip the category total before the first one.
    ''' </summary>
    Private loccdCatEmpenho As Short
    ''' <summary>
    ''' Supplier of the current group. Resetting it to 0 forces the next row to open a new supplier
    ''' group.
    ''' </summary>
    Private loccdCredor As Integer
    ''' <summary>
    ''' Line buffer that supMontaLinha fills at fixed columns and supImprimeLinha emits.
    ''' ImprimeRelatorio resets it to 132 spaces at the start of every record.
    ''' </summary>
    Private locLinha As String = ""
    ''' <summary>
    ''' Rows printed for the current supplier. ImprimeTotalCredor prints a subtotal only above 1,
    ''' and the main loop treats a nonzero value as "previous group had rows" when drawing the
    ''' separator.
    ''' </summary>
    Private locContador As Short
    ''' <summary>
    ''' Set to "S" when ImprimeRelatorioSP or ImprimeRelatorioRO has already emitted the row line
    ''' before its item descriptions, so the main loop does not print it a second time. It is
    ''' cleared after every record.
    ''' </summary>
    Private locItem As New VB6FixedString(1)
    Private locdsCatEmpenho As String = ""
    ''' <summary>
    ''' Holds the category name only when exactly one category is selected; otherwise it stays
    ''' blank. A non-blank value puts the category in the report title and stops ImprimeCabecalho
    ''' from repeating a category line.
    ''' </summary>
    Private locCategoria As New VB6FixedString(22)
    ''' <summary>
    ''' Width of each item-description chunk, read from ParametrosImpressao and capped at 40 for SP
    ''' and 33 for RO.
    ''' </summary>
    Private locnrEspecificacao As Short
    ''' <summary>
    ''' Starting column of item-description chunks: 58 for SP and 66 for RO.
    ''' </summary>
    Private locPosicaoLinha As Short
    ''' <summary>
    ''' UG used to match QueryFornecedor rows. It is glbCdUgCriacao for the concentrating case and
    ''' otherwise the typed UG.
    ''' </summary>
    Private locCdUG As Integer
    ''' <summary>
    ''' Report code picked from the mode options: 157, 158 or 159. It drives configuration loading,
    ''' publishing, report start and the extra-information call.
    ''' </summary>
    Private glfCdRelatorio As Short
    ''' <summary>
    ''' Maximum description lines printed per empenho, counted across all of its items. It comes
    ''' from configuration parameter 6 for SP and RO and is raised to 1 when zero.
    ''' </summary>
    Private locLinhasEspec As Short
    ''' <summary>
    ''' Category codes parallel to lstCategoriaEmpenho, shifted by one: the code of list position p
    ''' is stored at index p + 1, because it is written after AddItem using the new ListCount.
    ''' </summary>
    Private glfCategoriaEmpenho() As Short
    Private glfToolTip As clsToolTip = New clsToolTip
    ''' <summary>
    ''' Help text attached as a tooltip to imgConsideraLancamentosFuturos. It explains how
    ''' chkLancamento changes which pending commitments are listed.
    ''' </summary>
    Private Const MENSAGEM_CONSIDERA_LANCAMENTOS_FUTUROS As String = "Este relatório lista todos os empenhos pendentes de prestação de contas, ou seja, os que ainda não foram prestado contas. " & vbNewLine & vbNewLine & "Com a opção 'Considera Lançamentos Futuros' desmarcada, além dos empenhos pendentes de prestação de contas, serão listados " & vbNewLine & "também os empenhos que tiveram a prestação de contas com data posterior a data final do período de concessão. " & vbNewLine & vbNewLine & "Exemplo: " & vbNewLine & "Período de concessão 01/01/2015 até 30/04/2019 " & vbNewLine & "Empenho XXXXXX/2019 - Prestação de Contas realizada no dia 25/05/2019. " & vbNewLine & "Com a opção 'Considera Lançamentos Futuros' desmarcada o empenho XXXXXX/2019 será listado no relatório. " & vbNewLine & "Com a opção 'Considera Lançamentos Futuros' marcada o empenho XXXXXX/2019 não será listado no relatório."

#End Region

#Region " Construtor "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponents builds the option control arrays from the controls in reverse order
        ' of their names, so optOrdenacao(0) and optRecursosAntecipados(0) are the controls whose
        ' names end in _002.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOrdenacao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOrdenacao_002, optOrdenacao_001, optOrdenacao_000})
        optRecursosAntecipados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optRecursosAntecipados_002, optRecursosAntecipados_001, optRecursosAntecipados_000})
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region " Funções e Procedimentos "

    ''' <summary>
    ''' Joins the selected categories with ", ". parTipo 1 yields their descriptions for the title;
    ''' any other value yields their codes for the SQL IN clause. For example, selected positions 0
    ''' and 2 holding codes 5 and 9 give "5, 9". The result is empty when nothing is selected, which
    ''' is why printing first requires at least one selection.
    ''' </summary>
    Private Function funCategoriaEmpenhoSelecionada(ByVal parTipo As Short) As String

        Dim wfrContador As Short

        funCategoriaEmpenhoSelecionada = ""
        For wfrContador = 0 To lstCategoriaEmpenho.ListCount - 1
            If lstCategoriaEmpenho.Selected(wfrContador) Then
                ' The separator is added only once the text is non-empty, so the list never starts
                ' with a comma.
                If Trim(funCategoriaEmpenhoSelecionada) <> "" Then
                    funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & ", "
                End If
                If parTipo = 1 Then
                    funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & lstCategoriaEmpenho.List(wfrContador)
                Else
                    ' The + 1 matches the shifted storage of glfCategoriaEmpenho filled in
                    ' Form_Load.
                    funCategoriaEmpenhoSelecionada = funCategoriaEmpenhoSelecionada & CStr(glfCategoriaEmpenho(wfrContador + 1))
                End If
            End If
        Next wfrContador

    End Function

    ''' <summary>
    ''' Prepares the shared variables read by the report configuration form: a title word for the
    ''' chosen mode, the report code and title number 50. For SP and RO it also sets a label for
    ''' parameter 6, which printing later reads back as the number of specification lines. It then
    ''' opens the configuration form modally and returns focus to the start date.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        Dim wfrConfiguraImpressao As clrConfiguracaoRelatorio
        Dim wfrParametro_2 As String

        Call supLimpaVariaveisRelatorio()
        If optRecursosAntecipados(0).Value Then
            glbdsTitulo1.Value = "Antecipação"
        ElseIf optRecursosAntecipados(1).Value Then
            glbdsTitulo1.Value = "Atraso"
        ElseIf optRecursosAntecipados(2).Value Then
            glbdsTitulo1.Value = "Pendentes"
        End If
        glbcdRelatorio = glfCdRelatorio
        glbnrTitulo1 = 50

        ' Only SP and RO expose the line-count parameter. For other states locLinhasEspec is not
        ' read from configuration.
        If glbUFPrefeitura = "SP" Or glbUFPrefeitura = "RO" Then
            wfrParametro_2 = "Qtde Linhas de Especificação:"
            glbdsParametro6.Value = wfrParametro_2
            glbcdParametro6 = 0
        End If
        ' PeriodoSelecao is set on the instance before supAbreFormModal shows it.
        wfrConfiguraImpressao = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        wfrConfiguraImpressao.PeriodoSelecao = True
        Call supAbreFormModal(wfrConfiguraImpressao, "", True)
        Call supVoltaCampo(mskdtInicial)

    End Sub

    ''' <summary>
    ''' Runs after Form_Load has set the "#LIMPAR#" marker. When the anticipation feature is off,
    ''' the marker is cleared first so Form_Paint will not reset the form, and then the user is
    ''' warned and the form is closed.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate

        If Me.Tag = "#LIMPAR#" Then
            If glbidAntecipacaoRecurso = enuidAntecipacaoRecurso.enuNaoUsaAntecipacaoRecurso Then
                Me.Tag = ""
                Call supSMsgBox("M1423 - Parâmetro Antecipação de Recurso desativado!", vbExclamation)
                Call supFechaForm(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' One-time setup: form helpers, the print-width parameter, per-state layout values, code
    ''' masks, department visibility and the category list. When the queries succeed, it ends by
    ''' setting the marker that Form_Activate and Form_Paint react to.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        glbSQL = "SELECT nrColunasEspecificEmpenho FROM ParametrosImpressao"
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma)) = 0 Then
            ' This call passes no recordset argument, so the rows are read from glbSnapShot, which
            ' is closed once the value has been taken.
            If Not glbSnapShot.EOF Then
                locnrEspecificacao = glbSnapShot("nrColunasEspecificEmpenho").Value
            End If
            glbSnapShot.Close()

            ' Only SP and RO set the chunk width cap and column. For other states locPosicaoLinha
            ' keeps its default, and item listing is reached only from the SP and RO row routines.
            If glbUFPrefeitura = "SP" Then
                If locnrEspecificacao > 40 Then
                    locnrEspecificacao = 40                            'USADO PARA IMPRESSAO DAS ESPECIFICACOES DE ITENS DO EMPENHO
                End If
                locPosicaoLinha = 58
            ElseIf glbUFPrefeitura = "RO" Then
                If locnrEspecificacao > 33 Then
                    locnrEspecificacao = 33
                End If
                locPosicaoLinha = 66
            End If

            ' A unit mask size of 2 gives "#0" with two characters; any other size gives "##0"
            ' with three.
            mskcdUnidade.Mask = If(glbTamMascaraUnidade = 2, "#0", "##0")
            mskcdUnidade.MaxLength = If(glbTamMascaraUnidade = 2, 2, 3)

            If glbUsaDepartamento Then
                mskcdDepartamento.Visible = True
                lbldsDepartamento.Visible = True
                lblmskDepartamento.Visible = True
                ' Department mask by size: 2 gives "#0", 3 gives "##0", anything else "###0".
                mskcdDepartamento.Mask = If(glbTamMascaraDepartamento = 2, "#0", If(glbTamMascaraDepartamento = 3, "##0", "###0"))
                ' The label is the text of glbDesCabDepartamento before its first ".", followed by
                ' ":", so a heading such as "Departamento ....." becomes "Departamento:".
                lblmskDepartamento.Caption = VB.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
            Else
                mskcdDepartamento.Visible = False
                lbldsDepartamento.Visible = False
                lblmskDepartamento.Visible = False
            End If

            ' Category 1 is left out of the list, and the rest are ordered by description, so list
            ' positions do not follow codes.
            glbSQL = "SELECT cdCatEmpenho, dsCatEmpenho FROM CategoriaEmpenho WHERE cdCatEmpenho <> 1 ORDER BY dsCatEmpenho"
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma)) = 0 Then
                ' Sized so that index RecordCount exists; index 0 is never written because the
                ' first code goes to index 1.
                ReDim glfCategoriaEmpenho(glbSnapShot.RecordCount)
                Do While Not glbSnapShot.EOF
                    lstCategoriaEmpenho.AddItem(glbSnapShot("dsCatEmpenho").Value, -1)
                    glfCategoriaEmpenho(lstCategoriaEmpenho.ListCount) = glbSnapShot("cdCatEmpenho").Value
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()

                glfToolTip.AtribuirTexto(imgConsideraLancamentosFuturos, MENSAGEM_CONSIDERA_LANCAMENTOS_FUTUROS)

                ' Marks the form for one reset: Form_Paint clears it on the first paint, and
                ' Form_Activate checks it before that.
                Me.Tag = "#LIMPAR#"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the tag before supLimpaForm makes the reset run only once, on the first paint after
    ''' loading. Key preview is switched on at the same moment.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Called at the start of the report and again whenever glbSaltouPagina reports a page break.
    ''' It prints the organisational filters that are not set to "all", the movement date in overdue
    ''' mode, the column headings for the state and UG mode, and then repeats the current category
    ''' and supplier so a group continued on a new page stays labelled.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        locLinha = VB6Methods.String6(132, " ")
        'imprime unidade gestora
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, funBuscaUG(mskcdUG.Text, False, ""), 50, "E", 19)
        Call supImprimeLinha(locLinha, "")

        ' Órgão 99 means all. The unit and department lines are nested inside, so they appear only
        ' under a specific órgão, and only when they are not their own "all" values (99 or 999 for
        ' units, 99, 999 or 9999 for departments, by mask size).
        If Val(mskcdOrgao.Text) <> 99 Then
            Call supMontaLinha(locLinha, "Órgão .........:", 16, "E", 2)
            Call supMontaLinha(locLinha, mskcdOrgao.Text, 2, "D", 19)
            Call supMontaLinha(locLinha, lbldsOrgao.Caption, 40, "E", 22)
            Call supImprimeLinha(locLinha, "")

            If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                Call supMontaLinha(locLinha, "Unidade .......:", 16, "E", 2)
                Call supMontaLinha(locLinha, mskcdUnidade.Text, glbTamMascaraUnidade, "D", 19)
                Call supMontaLinha(locLinha, lbldsUnidade.Caption, 40, "E", 23)
                Call supImprimeLinha(locLinha, "")
                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        ' Columns follow the heading length: with a 14-character heading and a
                        ' 3-digit mask the code starts at column 15 and the description at column
                        ' 19.
                        Call supMontaLinha(locLinha, glbDesCabDepartamento.Value, VB6Methods.Len6(glbDesCabDepartamento.Value), "E", 2)
                        Call supMontaLinha(locLinha, mskcdDepartamento.Text, glbTamMascaraDepartamento, "D", VB6Methods.Len6(glbDesCabDepartamento.Value) + 1)
                        Call supMontaLinha(locLinha, lbldsDepartamento.Caption, 40, "E", VB6Methods.Len6(glbDesCabDepartamento.Value) + glbTamMascaraDepartamento + 2)
                        Call supImprimeLinha(locLinha, "")
                    End If
                End If

            End If
        End If

        Call supImprimeLinha(locLinha, "")

        ' The movement date matters only in overdue mode, where it is the reference for
        ' commitments not yet rendered.
        If optRecursosAntecipados(1).Value Then
            Call supMontaLinha(locLinha, "Data do Movimento ........: ", 28, "E", 2)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0), 10, "D", 30)
            Call supImprimeLinha(locLinha, "")
        End If

        If glbUFPrefeitura = "RO" Then

            Call supImprimeLinha("                                                                                                              Data Limite    Data da", "<N>")
            Call supImprimeLinha("                                                                                                     Data da    Prestação  Prestação", "<N>")

            ' UG values above 9997 (9998 and 9999) select several UGs, so a UG column is added to
            ' the headings. The row routines print it under the same test.
            If Val(mskcdUG.Text) > 9997 Then
                Call supImprimeLinha("      Nome do Responsável            UG     Valor        Empenho Finalidade                        Concessão    de Contas  de Contas", "<N>")
            Else
                Call supImprimeLinha("      Nome do Responsável                   Valor        Empenho Finalidade                        Concessão    de Contas  de Contas", "<N>")
            End If

        ElseIf glbUFPrefeitura = "SP" Then

            Call supImprimeLinha("                                                                                                   Data do  Data Limite      Data da", "<N>")

            If Val(mskcdUG.Text) > 9997 Then
                Call supImprimeLinha("               UG                 Valor         Empenho  Finalidade                              Pagamento Prest.Contas Prest.Contas", "<N>")
            Else
                Call supImprimeLinha("                                  Valor         Empenho  Finalidade                              Pagamento Prest.Contas Prest.Contas", "<N>")
            End If

        Else
            Call supImprimeLinha("                                                           Número do Processo                      Data da  Data Limite      Data da", "<N>")

            If Val(mskcdUG.Text) > 9997 Then
                Call supImprimeLinha("      Nome do Responsável                UG        Empenho de Recursos         Despesa     Valor Concessão Prest.Contas Prest.Contas", "<N>")
                Call supImprimeLinha("                                                           Antecipados ", "<N>")
            Else
                Call supImprimeLinha("      Nome do Responsável                          Empenho de Recursos         Despesa     Valor Concessão Prest.Contas Prest.Contas", "<N>")
                Call supImprimeLinha("                                                           Antecipados ", "<N>")
            End If

            Call supImprimeLinha(locLinha, "")
        End If

        ' The category line is repeated only when several categories are printed. While rows
        ' remain, it is repeated only if the current row still belongs to the stored category.
        ' After the last row, for example when a final total breaks the page, the stored code and
        ' description are used.
        If Trim(locCategoria.Value) = "" Then
            If Not snpRelatorio.EOF Then
                If loccdCatEmpenho = snpRelatorio("cdCatEmpenho").Value Then
                    Call supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 2)
                    Call supMontaLinha(locLinha, locdsCatEmpenho, 40, "E", 5)
                    Call supImprimeLinha(locLinha, "")
                    Call supImprimeLinha(locLinha, "")
                End If
            Else
                Call supMontaLinha(locLinha, loccdCatEmpenho, 2, "D", 2)
                Call supMontaLinha(locLinha, locdsCatEmpenho, 40, "E", 5)
                Call supImprimeLinha(locLinha, "")
                Call supImprimeLinha(locLinha, "")
            End If
        End If

        If Not snpRelatorio.EOF Then

            ' The supplier is repeated only while the current row belongs to the open group. For
            ' RO and the default layout the code and name are only placed in locLinha, so they
            ' print on the row line the caller builds next. SP prints its full supplier block
            ' through ImprimeCredorSP.
            If loccdCredor = snpRelatorio("cdFornecedor").Value Then
                If glbUFPrefeitura = "RO" Then

                    Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 1)
                    Call supMontaLinha(locLinha, VB.Left(snpRelatorio("nmFornecedor").Value, 31), 40, "E", 7)

                ElseIf glbUFPrefeitura = "SP" Then

                    Call ImprimeCredorSP()

                Else
                    Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 4)
                    Call supMontaLinha(locLinha, VB.Left(snpRelatorio("nmFornecedor").Value, 36), 36, "E", 10)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Called on each category change. It first closes the previous category total unless this is
    ''' the first category, then looks up the description, prints the "Categoria -" line and records
    ''' the code and description for header repeats.
    ''' </summary>
    Private Sub ImprimeCatEmpenho()

        Dim wfsSnpCatEmpenho As DAORecordset

        If loccdCatEmpenho <> 0 Then
            Call ImprimeTotalCateg()
        End If

        glbSQL = "Select dsCatEmpenho " & _
                 "From CategoriaEmpenho " & _
                 "Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value

        ' On a failed query it returns before loccdCatEmpenho and locdsCatEmpenho are updated.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma, wfsSnpCatEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not wfsSnpCatEmpenho.EOF Then
            Call supMontaLinha(locLinha, "Categoria - ", 12, "E", 2)
            Call supMontaLinha(locLinha, snpRelatorio("cdCatEmpenho").Value, 2, "D", 14)
            Call supMontaLinha(locLinha, wfsSnpCatEmpenho("dsCatEmpenho").Value, 40, "E", 17)
            locdsCatEmpenho = wfsSnpCatEmpenho("dsCatEmpenho").Value
            Call supImprimeLinha(locLinha, "<N>")
            ' SP gets no blank line here; its supplier block that follows opens with one of its
            ' own.
            If glbUFPrefeitura <> "SP" Then
                Call supImprimeLinha(locLinha, "")
            End If

            loccdCatEmpenho = snpRelatorio("cdCatEmpenho").Value
        End If
        wfsSnpCatEmpenho.Close()

    End Sub

    ''' <summary>
    ''' Prints the user's closing comments 1 to 3 after the configured number of skipped lines, all
    ''' starting at one column derived from the longest comment.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim wfrContador As Short
        Dim wfrTamanho As Short
        Dim wfrTamanhoMaximo As Short

        For wfrContador = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supImprimeLinha(" ", "")
        Next wfrContador

        wfrTamanho = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        wfrTamanho = If(wfrTamanho > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), wfrTamanho, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        wfrTamanho = If(wfrTamanho > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), wfrTamanho, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' The start column shrinks as the longest comment grows: 1 + (6 - Int(length / 20)) * 10.
        ' A longest length of 45 gives 1 + 4 * 10 = 41, and 0 gives 61.
        wfrTamanhoMaximo = 1 + (6 - Int(wfrTamanho / 20)) * 10

        ' Sends a form feed, Chr(12), when too few lines remain on the page: 3 when comments 2 and
        ' 3 are both present, 2 when only comment 2 is.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
            End If
        Else
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12), "")
                End If
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The start column adds RTrim length minus Trim length, which is the number of leading
            ' spaces, so typed indentation survives trimming. "  Obs" has RTrim length 5 and Trim
            ' length 3, so it moves 2 columns right.
            Call supMontaLinha( _
                locLinha, _
                Trim(ConfiguracaoRelatorio.Comentario1), _
                VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), _
                "E", _
                wfrTamanhoMaximo + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha( _
                locLinha, _
                Trim(ConfiguracaoRelatorio.Comentario2), _
                VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), _
                "E", _
                wfrTamanhoMaximo + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            Call supMontaLinha( _
                locLinha, _
                Trim(ConfiguracaoRelatorio.Comentario3), _
                VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), _
                "E", _
                wfrTamanhoMaximo + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, "")
        End If

    End Sub

    ''' <summary>
    ''' SP supplier block. It prints code, name and the phone label, then looks the supplier up
    ''' under the right UG and prints the phone, the address (from the street catalogue, or from
    ''' LocalExtra when there is no street code), the CPF or CGC, and a dashed separator. On a
    ''' failed query it returns early, leaving the partly built line in locLinha.
    ''' </summary>
    Private Sub ImprimeCredorSP()

        Dim wfgSnpFornecedor As DAORecordset
        Dim wfgSnpLogradouro As DAORecordset
        Dim wfgSnpPosicaoLogradouro As DAORecordset
        Dim wfgSnpParamGeral As DAORecordset
        Dim wfgSnpLocalExtra As DAORecordset

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        Call supImprimeLinha(locLinha, "")

        Call supMontaLinha(locLinha, "Entidade:", 9, "E", 2)
        Call supMontaLinha(locLinha, "Fone:", 5, "E", 89)
        Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 12)
        Call supMontaLinha(locLinha, VB.Left(snpRelatorio("nmFornecedor").Value, 50), 50, "E", 19)

        'Unidade Gestora Genérica
        If Val(mskcdUG.Text) = 9999 Then
            glbSQL = "SELECT idFormaContabilizacao FROM UnidadeGestora WHERE CdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snpUltimosEventos, glbPlataforma, wfgSnpParamGeral) Then
                Exit Sub
            End If
            If Not wfgSnpParamGeral.EOF Then
                locidFormaContabilizacao = wfgSnpParamGeral("idFormaContabilizacao").Value
            End If
            wfgSnpParamGeral.Close()
        End If

        glbSQL = "Select * From Fornecedor "
        glbSQL = glbSQL & "Where cdFornecedor = " & snpRelatorio("cdFornecedor").Value

        glbSQL = glbSQL & " AND cdUnidadeGestora = "
        ' Supplier UG: glbCdUgCriacao for the concentrating case, the row's UG in 9999 mode, and
        ' otherwise the typed UG. The LocalExtra query below repeats the same choice.
        If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
            'se prefeitura concentradora
            glbSQL = glbSQL & Val(glbCdUgCriacao)
        ElseIf Val(mskcdUG.Text) = 9999 Then
            glbSQL = glbSQL & snpRelatorio("cdUnidadeGestora").Value
        Else
            glbSQL = glbSQL & Val(mskcdUG.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma, wfgSnpFornecedor) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not wfgSnpFornecedor.EOF Then

            ' A phone stored as a single space is printed as empty.
            Call supMontaLinha(locLinha, If(wfgSnpFornecedor("nrTelefone").Value = " ", "", wfgSnpFornecedor("nrTelefone").Value), 16, "E", 95)
            Call supImprimeLinha(locLinha, "")

            Call supMontaLinha(locLinha, "Endereço:", 9, "E", 2)
            Call supMontaLinha(locLinha, "CEP:", 4, "E", 111)

            ' A positive street code uses Logradouro for the name and PosicaoLogradouro for the
            ' postal code of that segment. A code of 0 uses LocalExtra instead.
            If wfgSnpFornecedor("cdLogradouro").Value > 0 Then
                glbSQL = "Select nmLogradouro from Logradouro where cdLogradouro = " & wfgSnpFornecedor("cdLogradouro").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma, wfgSnpLogradouro) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    wfgSnpFornecedor.Close()
                    Exit Sub
                End If
                If Not wfgSnpLogradouro.EOF Then
                    Call supMontaLinha(locLinha, wfgSnpLogradouro("NmLogradouro").Value, 50, "E", 12)
                End If
                wfgSnpLogradouro.Close()

                glbSQL = "Select NrSegmento,DsSegmento,cdCep from PosicaoLogradouro where cdLogradouro = " & _
                         wfgSnpFornecedor("cdLogradouro").Value & _
                         " And nrSegmento = " & wfgSnpFornecedor("nrSegmento").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma, wfgSnpPosicaoLogradouro) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    wfgSnpFornecedor.Close()
                    Exit Sub
                End If

                If Not wfgSnpPosicaoLogradouro.EOF Then
                    ' A postal code of 0 prints empty; otherwise the mask "&&&&&-&&&" turns
                    ' 12345678 into "12345-678".
                    Call supMontaLinha(locLinha, VB6Methods.Format6(If(wfgSnpPosicaoLogradouro("cdCEP").Value = 0, "", wfgSnpPosicaoLogradouro("cdCEP").Value), "&&&&&-&&&", 0, 0), 9, "E", 115)
                End If
                wfgSnpPosicaoLogradouro.Close()
            End If

            If wfgSnpFornecedor("cdLogradouro").Value = 0 Then
                glbSQL = "Select * from LocalExtra where cdFornecedor = " & snpRelatorio("cdFornecedor").Value

                glbSQL = glbSQL & " AND cdUnidadeGestora = "
                If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
                    'se prefeitura concentradora
                    glbSQL = glbSQL & Val(glbCdUgCriacao)
                ElseIf Val(mskcdUG.Text) = 9999 Then
                    glbSQL = glbSQL & snpRelatorio("cdUnidadeGestora").Value
                Else
                    glbSQL = glbSQL & Val(mskcdUG.Text)
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, snpUltimosEventos, glbPlataforma, wfgSnpLocalExtra) Then

                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    wfgSnpFornecedor.Close()
                    Exit Sub
                End If
                If Not wfgSnpLocalExtra.EOF Then
                    ' The street name from LocalExtra is followed by the supplier's number. A
                    ' blank city falls back to the first 40 characters of glbnmPrefeitura.
                    Call supMontaLinha(locLinha, If(wfgSnpLocalExtra("NmLogradouro").Value = " ", " ", wfgSnpLocalExtra("NmLogradouro").Value) & Space(1) & If(wfgSnpFornecedor("NrLogradouro").Value = "", "", wfgSnpFornecedor("NrLogradouro").Value), 50, "E", 12)
                    Call supMontaLinha(locLinha, If(wfgSnpLocalExtra("nmCidade").Value = " ", VB.Left(glbnmPrefeitura, 40), wfgSnpLocalExtra("nmCidade").Value), 40, "E", 66)
                    Call supMontaLinha(locLinha, VB6Methods.Format6(If(wfgSnpLocalExtra("cdCEP").Value = 0, "", wfgSnpLocalExtra("cdCEP").Value), "&&&&&-&&&", 0, 0), 9, "E", 116)
                End If
                wfgSnpLocalExtra.Close()
            End If

            Call supImprimeLinha(locLinha, "")

            ' idTipoFornecedor 1 prints a CPF and 2 a CGC. Any other type prints no document line.
            If wfgSnpFornecedor("idTipoFornecedor").Value = 1 Then
                Call supMontaLinha(locLinha, "CPF ....:", 9, "E", 2)
                ' The number is first padded to 11 digits, then masked: 1234567890 becomes
                ' "01234567890" and then "012.345.678-90". A null value prints empty.
                Call supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(wfgSnpFornecedor("nrCGCCPF").Value), "", VB6Methods.Format6(CStr(wfgSnpFornecedor("nrCGCCPF").Value), "00000000000", 0, 0)), "&&&.&&&.&&&-&&", 0, 0), 18, "E", 12)
                Call supImprimeLinha(locLinha, "")
            ElseIf wfgSnpFornecedor("idTipoFornecedor").Value = 2 Then
                Call supMontaLinha(locLinha, "CGC ....:", 9, "E", 2)
                ' Padded to 14 digits and masked as "&&.&&&.&&&/&&&&-&&", so 12345678000199 prints
                ' as "12.345.678/0001-99".
                Call supMontaLinha(locLinha, VB6Methods.Format6(If(IsNull(wfgSnpFornecedor("nrCGCCPF").Value), "", VB6Methods.Format6(CStr(wfgSnpFornecedor("nrCGCCPF").Value), "00000000000000", 0, 0)), "&&.&&&.&&&/&&&&-&&", 0, 0), 18, "E", 12)
                Call supImprimeLinha(locLinha, "")
            End If

            Call supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
            ' The separator may be the line that breaks the page, so the header is reprinted here
            ' before row data follows.
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If

        End If
        wfgSnpFornecedor.Close()

    End Sub

    ''' <summary>
    ''' Drives the whole report over snpRelatorio: it starts the report, skips rows that do not
    ''' qualify, prints category and supplier breaks, has the state layout routine build each row,
    ''' accumulates totals, and finishes with totals, closing comments and the footer. It expects
    ''' snpRelatorio to be open and not at EOF.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim wflUGCorrente As Integer
        Dim wfsDtLimite As Object
        Dim wfiLinha As String
        Dim wfiAuxPeriodo As New VB6FixedString(23)
        Dim wfiAuxEmpenho As New VB6FixedString(6)
        Dim wfiAuxAnoEmissao As Short
        Dim wfiAuxSubEmpenho As Short

        wflUGCorrente = Val(mskcdUG.Text)

        ' State is reset here because these fields outlive a single print run.
        locTotalCredor = 0
        locContador = 0
        loccdCatEmpenho = 0
        locTotalCategoria = 0
        locTotalGeral = 0
        loccdCredor = 0
        locVlCalculo = 0
        ' A single space keeps Trim blank, so the multi-category behaviour applies unless exactly
        ' one category is selected.
        locCategoria.Value = " "
        wfiAuxPeriodo.Value = VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)

        'se selecionou apenas uma categoria
        If lstCategoriaEmpenho.SelCount = 1 Then
            locCategoria.Value = funCategoriaEmpenhoSelecionada(1)
        End If

        ' With one category its name is in the title, and presetting the first row's category
        ' stops the loop from printing a "Categoria -" line or a zero total before the first row.
        If Trim(locCategoria.Value) <> "" Then
            loccdCatEmpenho = snpRelatorio("cdCatEmpenho").Value
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Report control string: four "<@ ... @>" title texts (state name, period, prefeitura,
        ' single category), two-digit top and left margins from the configuration, "<1/6>", and
        ' "<SR>" when the footer is disabled.
        wfiLinha = "<@ " & glbnmEstado & "@>" & _
                   "<@ " & wfiAuxPeriodo.Value & "@>" & _
                   "<@ " & glbnmPrefeitura & "@>" & _
                   "<@ " & locCategoria.Value & "@>" & _
                   "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & _
                   "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" & _
                   "<1/6>" & _
                   If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' If publishing fails, the report is never started and the pointer is restored.
        If Not FugPublicarAssinantesRelatorio(glfCdRelatorio, wflUGCorrente, enuTipoSaidaRelatorio.enuTexto, wfiLinha) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(glfCdRelatorio, wfiLinha, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While Not snpRelatorio.EOF

            ' Cancellation stops the loop, but the totals and finishing calls after it still run.
            If glbRelatorioCancelado Then Exit Do

            ' ImprimeCabecalho below may place supplier data into this fresh buffer, to be printed
            ' with the row.
            locLinha = VB6Methods.String6(132, " ")

            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If

            'se for subempenho, só processo se não tiver empenho com o mesmo anoemissao e empenho
            If (snpRelatorio("cdTipoEmpenho").Value = 2 Or snpRelatorio("cdTipoEmpenho").Value = 3) AndAlso snpRelatorio("nrSequenciaSubEmpenho").Value = 0 Then

                wfiAuxSubEmpenho = 0
                wfiAuxEmpenho.Value = snpRelatorio("nrEmpenho").Value
                wfiAuxAnoEmissao = snpRelatorio("dtAnoEmissao").Value
                glbSQL = "SELECT cdCatEmpenho, Empenho.nrEmpenho "
                glbSQL = glbSQL & "FROM Empenho, ValoresEmpenho "
                glbSQL = glbSQL & "WHERE dtConcessao Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
                ' In granted mode, earlier-year commitments also qualify through restitution,
                ' while current-year ones need paid or remaining values. The other modes use paid
                ' or remaining values only.
                If optRecursosAntecipados(0).Value Then
                    glbSQL = glbSQL & " AND ((Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
                    glbSQL = glbSQL & " AND (vlPago > 0 Or vlRestosAPrestar > 0 Or vlRestituicao > 0))"
                    glbSQL = glbSQL & " OR (Empenho.dtAnoEmissao = " & Year(glbDtMovimento)
                    glbSQL = glbSQL & " AND (vlPago > 0 Or vlRestosAPrestar > 0)))"
                Else
                    glbSQL = glbSQL & " AND (vlPago > 0 Or vlRestosAPrestar > 0)"
                End If
                glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = " & wfiAuxAnoEmissao
                glbSQL = glbSQL & " AND Empenho.nrEmpenho = '" & wfiAuxEmpenho.Value & "'"
                glbSQL = glbSQL & " AND nrSequenciaSubempenho <> 0"

                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snpUltimosEventos, glbPlataforma) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    wfiAuxSubEmpenho = 1
                End If
                glbSnapShot.Close()

                If wfiAuxSubEmpenho = 1 Then
                    ' The jump skips both printing and totals but still reaches MoveNext.
                    GoTo PROX_REGISTRO_EMPENHO
                End If
            End If


            ' A category change closes the supplier subtotal and resets the supplier state, so the
            ' first row of the new category always opens a new supplier group, even for the same
            ' supplier.
            If snpRelatorio("cdCatEmpenho").Value <> loccdCatEmpenho Then

                Call ImprimeTotalCredor()
                locContador = 0
                loccdCredor = 0

                Call ImprimeCatEmpenho()
            End If

            'Emp.Em Atraso
            If optRecursosAntecipados(1).Value Then

                ' The limit date falls back to the concession date when no limit is stored.
                If Not IsNull(snpRelatorio("dtLimitePrestacaoContas").Value) Then
                    wfsDtLimite = snpRelatorio("dtLimitePrestacaoContas").Value
                Else
                    wfsDtLimite = snpRelatorio("dtConcessao").Value
                End If

                ' Rendered commitments are kept only if rendered after the limit. With a limit on
                ' day 10, rendering on day 12 gives 2 and the row is listed; rendering on day 10
                ' gives 0 and it is skipped. Unrendered ones are kept only when the movement date
                ' is past the limit.
                If Not IsNull(snpRelatorio("dtPrestacaoContas").Value) Then
                    If CShort(VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(wfsDtLimite), VB6Methods.CDate6(snpRelatorio("dtPrestacaoContas").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) > 0 Then
                        GoTo CONTINUA_EMPENHO_EM_ATRASO
                    End If
                    GoTo PROX_REGISTRO_EMPENHO
                Else
                    If CShort(VB6VariantMethods.DateDiff6("d", VB6Methods.CDate6(wfsDtLimite), VB6Methods.CDate6(glbDtMovimento), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) <= 0 Then
                        GoTo PROX_REGISTRO_EMPENHO
                    End If
                End If
            End If

' The granted and pending modes fall straight through to here without the lateness test.
CONTINUA_EMPENHO_EM_ATRASO:

            If loccdCredor <> snpRelatorio("cdFornecedor").Value Then

                'Não é o primeiro credor
                Call ImprimeTotalCredor()

                'Coloca o traço
                If locContador Then
                    Call supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If

                End If
                If glbUFPrefeitura = "RO" Then

                    Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 1)
                    Call supMontaLinha(locLinha, VB.Left(snpRelatorio("nmFornecedor").Value, 30), 34, "E", 7)
                ElseIf glbUFPrefeitura = "SP" Then
                    ' The SP supplier block needs several lines, so a page shorter than 4 lines is
                    ' broken first.
                    If glbLinhasRestantes < 4 Then
                        Call supNovaPagina()
                    End If
                    Call ImprimeCredorSP()
                Else
                    Call supMontaLinha(locLinha, snpRelatorio("cdFornecedor").Value, 5, "D", 1)
                    Call supMontaLinha(locLinha, VB.Left(snpRelatorio("nmFornecedor").Value, 35), 35, "E", 7)
                End If
                loccdCredor = snpRelatorio("cdFornecedor").Value
                locTotalCredor = 0
                locContador = 0
            End If

            If glbUFPrefeitura = "SP" Then

                Call ImprimeRelatorioSP()

            ElseIf glbUFPrefeitura = "RO" Then

                Call ImprimeRelatorioRO()

            Else
                ' Default layout: UG in multi-UG mode, then sequence/year/number, process number,
                ' expense code, value, concession date, limit and rendering dates at fixed
                ' columns.
                If Val(mskcdUG.Text) > 9997 Then
                    Call supMontaLinha(locLinha, snpRelatorio("cdUnidadeGestora").Value, 4, "D", 40)
                End If
                If snpRelatorio("nrSequenciaSubEmpenho").Value <> 0 Then
                    Call supMontaLinha(locLinha, snpRelatorio("nrSequenciaSubEmpenho").Value, 2, "D", 45)
                    Call supMontaLinha(locLinha, "/", 1, "E", 47)
                End If
                Call supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 48)
                Call supMontaLinha(locLinha, "/", 1, "E", 52)
                Call supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "D", 53)
                Call supMontaLinha(locLinha, snpRelatorio("nrProcessoRecursosAntecipados").Value, 20, "E", 60)
                ' An expense code of 0 prints blank; otherwise it is zero-padded to four digits.
                Call supMontaLinha(locLinha, If(snpRelatorio("cdDespesa").Value = 0, " ", VB6Methods.Format6(snpRelatorio("cdDespesa").Value, "0000", 0, 0)), 5, "E", 80)

                locVlCalculo = snpRelatorio("vlPago").Value + snpRelatorio("vlRestosAPrestar").Value
                If snpRelatorio("cdDespesa").Value > 0 Then
                    locVlCalculo = locVlCalculo + snpRelatorio("vlRestituicao").Value
                End If

                Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "#######,###,##0.00", 0, 0), 10, "D", 87)
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtConcessao").Value, "dd/mm/yy", 0, 0), 8, "D", 99)
                If Not IsNull(snpRelatorio("dtLimitePrestacaoContas").Value) Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtLimitePrestacaoContas").Value, "dd/mm/yyyy", 0, 0), 10, "D", 110)
                End If
                If Not IsNull(snpRelatorio("dtPrestacaoContas").Value) Then
                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtPrestacaoContas").Value, "dd/mm/yyyy", 0, 0), 10, "D", 123)
                End If
            End If

            ' Counts and totals are updated only for rows that reached this point, so skipped rows
            ' affect neither subtotals nor the separator logic.
            locContador += 1
            locTotalCredor += locVlCalculo
            locTotalCategoria += locVlCalculo
            locTotalGeral += locVlCalculo


            If locItem.Value <> "S" Then
                Call supImprimeLinha(locLinha, "")
            End If
            locItem.Value = ""

PROX_REGISTRO_EMPENHO:
            snpRelatorio.MoveNext()

        Loop

        ' The last supplier and category groups have no following break, so their totals are
        ' printed here.
        Call ImprimeTotalCredor()
        Call ImprimeTotalCateg()

        If glbUFPrefeitura = "SP" Then
            Call supMontaLinha(locLinha, "Total Geral ..: ", 16, "E", 6)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "###,###,###,##0.00", 0, 0), 18, "D", 22)
        ElseIf glbUFPrefeitura = "RO" Then
            Call supMontaLinha(locLinha, "Total Geral ..: ", 16, "E", 15)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "####,###,###,##0.00", 0, 0), 19, "D", 31)
        Else
            Call supMontaLinha(locLinha, "Total Geral ..: ", 16, "E", 60)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalGeral, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        End If
        Call supImprimeLinha(locLinha, "")

        ' The closing comments are printed only when this call returns False. The footer and
        ' report finish follow in every case.
        If Not fugImprimeInformacaoAdicionalRelatorio(wflUGCorrente, glfCdRelatorio, enuTipoSaidaRelatorio.enuTexto, _
                                                      VB6Methods.CDate6(mskdtInicial.Text), VB6Methods.CDate6(mskdtFinal.Text), 0, _
                                                      0, Nothing, 0, SULibrary.enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#) Then
            Call ImprimeComentarioFinal()
        End If

        Call ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio(Nothing)
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' RO row: optional UG, value, sequence/year/number and the three dates. If the commitment has
    ''' items, the row line is emitted immediately and followed by item descriptions.
    ''' </summary>
    Private Sub ImprimeRelatorioRO()

        locItem.Value = ""

        If Val(mskcdUG.Text) > 9997 Then
            Call supMontaLinha(locLinha, snpRelatorio("cdUnidadeGestora").Value, 4, "E", 39)
        End If

        locVlCalculo = snpRelatorio("vlPago").Value + snpRelatorio("vlRestosAPrestar").Value
        If snpRelatorio("cdDespesa").Value > 0 Then
            locVlCalculo = locVlCalculo + snpRelatorio("vlRestituicao").Value
        End If

        Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 10, "D", 40)

        If snpRelatorio("nrSequenciaSubEmpenho").Value <> 0 Then
            Call supMontaLinha(locLinha, snpRelatorio("nrSequenciaSubEmpenho").Value, 2, "D", 51)
            Call supMontaLinha(locLinha, "/", 1, "D", 53)
        End If
        Call supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 54)
        Call supMontaLinha(locLinha, "/", 1, "E", 58)
        Call supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "D", 59)
        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtConcessao").Value, "dd/mm/yy", 0, 0), 8, "D", 101)
        If Not IsNull(snpRelatorio("dtLimitePrestacaoContas").Value) Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtLimitePrestacaoContas").Value, "dd/mm/yy", 0, 0), 10, "D", 112)
        End If
        If Not IsNull(snpRelatorio("dtPrestacaoContas").Value) Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtPrestacaoContas").Value, "dd/mm/yy", 0, 0), 8, "D", 125)
        End If

        ' Item query for the current commitment, keyed by year, number, sequence and UG,
        ' restricted to idEmpenho 1 and excluding idItem 9.
        glbSQL = "Select nrItem,dsItem From ItensEmpenho" & _
                 " Where idEmpenho = 1" & _
                 " And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value & _
                 " And nrEmpenho = " & "'" & snpRelatorio("nrEmpenho").Value & "'" & _
                 " And nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value & _
                 " And idItem <> 9 " & _
                 " AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snpUltimosEventos, glbPlataforma, snpItensEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' With items present, the row line is printed here (flag "<CR>") and locItem tells
        ' ImprimeRelatorio not to print it again. Without items the row is left for the main loop.
        If Not snpItensEmpenho.EOF Then
            locItem.Value = "S"
            Call supImprimeLinha(locLinha, "<CR>")
            Call ListaItensEmpenho()
        End If
        snpItensEmpenho.Close()

    End Sub

    ''' <summary>
    ''' SP row: optional UG, value, the composed commitment number and the three dates, followed by
    ''' item descriptions when there are any, under the same locItem rule as the RO routine.
    ''' </summary>
    Private Sub ImprimeRelatorioSP()

        Dim locAuxEmpenho As String = ""

        If Val(mskcdUG.Text) > 9997 Then
            Call supMontaLinha(locLinha, snpRelatorio("cdUnidadeGestora").Value, _
                               4, "D", 14)
        End If

        locVlCalculo = snpRelatorio("vlPago").Value + snpRelatorio("vlRestosAPrestar").Value
        If snpRelatorio("cdDespesa").Value > 0 Then
            locVlCalculo = locVlCalculo + snpRelatorio("vlRestituicao").Value
        End If

        Call supMontaLinha(locLinha, VB6Methods.Format6(locVlCalculo, "###,###,###,##0.00", 0, 0), 18, "D", 22)

        ' The number is built as sequence/year/number, with the sequence part left out when it is
        ' 0, and then right-aligned in 15 columns starting at column 41.
        If snpRelatorio("nrSequenciaSubEmpenho").Value <> 0 Then
            locAuxEmpenho = snpRelatorio("nrSequenciaSubEmpenho").Value & "/"
        End If
        locAuxEmpenho = locAuxEmpenho & snpRelatorio("dtAnoEmissao").Value & "/"
        locAuxEmpenho = locAuxEmpenho & snpRelatorio("nrEmpenho").Value
        Call supMontaLinha(locLinha, locAuxEmpenho, 15, "D", 41)


        Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtConcessao").Value, "dd/mm/yy", 0, 0), 8, "D", 99)
        If Not IsNull(snpRelatorio("dtLimitePrestacaoContas").Value) Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtLimitePrestacaoContas").Value, "dd/mm/yyyy", 0, 0), 10, "D", 110)
        End If
        If Not IsNull(snpRelatorio("dtPrestacaoContas").Value) Then
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtPrestacaoContas").Value, "dd/mm/yyyy", 0, 0), 10, "D", 123)
        End If


        glbSQL = "Select nrItem, dsItem From ItensEmpenho" & _
                " Where idEmpenho = 1" & _
                " And dtAnoEmissao = " & snpRelatorio("dtAnoEmissao").Value & _
                " And nrEmpenho = " & "'" & snpRelatorio("nrEmpenho").Value & "'" & _
                " And nrSequenciaSubempenho = " & snpRelatorio("nrSequenciaSubEmpenho").Value & _
                " And idItem <> 9 AND cdUnidadeGestora = " & snpRelatorio("cdUnidadeGestora").Value

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snpUltimosEventos, glbPlataforma, snpItensEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not snpItensEmpenho.EOF Then
            locItem.Value = "S"
            Call supImprimeLinha(locLinha, "<CR>")
            Call ListaItensEmpenho()
        End If
        snpItensEmpenho.Close()

    End Sub

    ''' <summary>
    ''' Prints a dashed line and the category total at the state's columns, adds two blank lines and
    ''' zeroes the total. It is called before each new category except the first, and once more at
    ''' the end.
    ''' </summary>
    Private Sub ImprimeTotalCateg()

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If
        Call supImprimeLinha("------------------------------------------------------------------------------------------------------------------------------------", "")
        If glbUFPrefeitura = "SP" Then
            Call supMontaLinha(locLinha, "Total Categoria ..: ", 20, "E", 2)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCategoria, "###,###,###,##0.00", 0, 0), 18, "D", 22)
        ElseIf glbUFPrefeitura = "RO" Then
            Call supMontaLinha(locLinha, "Total Categoria ..: ", 20, "E", 11)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCategoria, "####,###,###,##0.00", 0, 0), 19, "D", 31)
        Else
            Call supMontaLinha(locLinha, "Total Categoria ..: ", 20, "E", 56)
            Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCategoria, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        End If
        Call supImprimeLinha(locLinha, "")

        Call supImprimeLinha(locLinha, "")
        locTotalCategoria = 0

    End Sub

    ''' <summary>
    ''' Prints the supplier subtotal only when the group has more than one row, since a single row
    ''' already shows its value. The total is zeroed in every case.
    ''' </summary>
    Private Sub ImprimeTotalCredor()

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If
        If locContador > 1 Then
            If glbUFPrefeitura = "SP" Then
                Call supMontaLinha(locLinha, "Total ..:", 10, "E", 11)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCredor, "###,###,###,##0.00", 0, 0), 18, "D", 22)
            ElseIf glbUFPrefeitura = "RO" Then
                Call supMontaLinha(locLinha, "Total ..:", 10, "E", 21)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCredor, "####,###,###,##0.00", 0, 0), 19, "D", 31)
            Else
                Call supMontaLinha(locLinha, "Total ..:", 10, "E", 65)
                Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalCredor, "####,###,###,##0.00", 0, 0), 19, "D", 78)
            End If
            Call supImprimeLinha(locLinha, "")
        End If
        ' The subtotal line itself may break the page, so the header is checked again afterwards.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        locTotalCredor = 0

    End Sub

    ''' <summary>
    ''' Prints each item's description in chunks of locnrEspecificacao characters at column
    ''' locPosicaoLinha, one line per chunk. The whole listing stops once locLinhasEspec lines have
    ''' been printed for the commitment, even in the middle of an item.
    ''' </summary>
    Private Sub ListaItensEmpenho()

        Dim wflPosicao As Short
        Dim wfiLinhas As Short

        wfiLinhas = 0
        Do While Not snpItensEmpenho.EOF
            If glbRelatorioCancelado Then Exit Do
            If glbSaltouPagina Then
                Call ImprimeCabecalho()
            End If
            wflPosicao = 0
            Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", locPosicaoLinha)
            Call supImprimeLinha(locLinha, "")
            wfiLinhas += 1
            If wfiLinhas = locLinhasEspec Then Exit Do

            ' With width 40 and a 95-character description, the loop positions are 40 (moved to
            ' 41) and then 81, so the chunks are 1-40, 41-80 and 81-95: three lines in total.
            If VB6Methods.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then
                For wflPosicao = locnrEspecificacao To VB6Methods.Len6(snpItensEmpenho("dsItem").Value) Step locnrEspecificacao
                    ' Only the first position is moved on by one, so every chunk after the first
                    ' starts at 1 plus a multiple of the width.
                    If wflPosicao = locnrEspecificacao Then
                        wflPosicao = wflPosicao + 1
                    End If
                    ' Chunks that come back empty are not printed and do not count toward the line
                    ' limit.
                    If Mid(snpItensEmpenho("dsItem").Value, wflPosicao, locnrEspecificacao) <> "" Then
                        If glbSaltouPagina Then
                            Call ImprimeCabecalho()
                        End If
                        Call supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, wflPosicao, locnrEspecificacao), locnrEspecificacao, "E", locPosicaoLinha)
                        Call supImprimeLinha(locLinha, "")
                        wfiLinhas += 1
                        If wfiLinhas = locLinhasEspec Then Exit Do
                    End If
                Next wflPosicao
            End If
            ' Each item starts from a blank buffer.
            locLinha = VB6Methods.String6(132, " ")
            snpItensEmpenho.MoveNext()

        Loop

    End Sub

    Private Sub lstCategoriaEmpenho_Leave() Handles lstCategoriaEmpenho.Leave

        ' Leaving the list with nothing selected warns and returns focus, because the query needs
        ' a non-empty category IN list.
        If lstCategoriaEmpenho.SelCount = 0 Then
            Call supSMsgBox("M1698 - Nenhuma Categoria de Empenho selecionada!", 48)
            Call supVoltaCampo(lstCategoriaEmpenho)
        End If

    End Sub

    Private Sub mskcdCredor_ButtonClick() Handles mskcdCredor.ButtonClick

        Dim Tabela As String

        ' *******************************************************************
        '     Aciona o ButtonClick do mskcdCredor e colocando o Credor
        '     selecionado no campo
        ' *******************************************************************
        Tabela = "Fornecedor" & mskcdUG.Text
        ' The lookup table name carries the current UG code, so suppliers are searched within that
        ' UG.
        Call funConsultaTabela(Tabela, True)
        If glbItemSelect <> "" Then
            ' The chosen code is copied, the shared selection is cleared, and a Tab is sent so the
            ' field's Leave handler validates it.
            mskcdCredor.Text = CType(glbItemSelect, String)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' 99999 means all suppliers and only sets the label. Other non-zero codes are looked up, and
    ''' an empty name sends focus back.
    ''' </summary>
    Private Sub mskCdCredor_Leave() Handles mskcdCredor.Leave

        If supValidaCampo(mskcdCredor) Then
            If supCampoPreenchido(mskcdCredor) Then
                If mskcdCredor.Text = "99999" Then
                    lblnmCredor.Caption = "Todos"
                End If
                If Val(mskcdCredor.Text) <> 0 And Val(mskcdCredor.Text) <> 99999 Then
                    lblnmCredor.Caption = funBuscaFornecedor(mskcdCredor.Text, mskcdUG.Text, True)
                    If lblnmCredor.Caption = "" Then
                        Call supVoltaCampo(mskcdCredor)
                    End If

                End If
            End If
        End If

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

        ' ****************************************************************
        '     Aciona o ButtonClick do mskcdDepartamento e coloca o
        '     Departamento selecionado no campo
        ' ****************************************************************
        Dim Tabela As String

        ' Searching departments needs a unit. The filter adds the UG only for codes below 9000.
        If supCampoPreenchido(mskcdUnidade) Then
            glbWhere = "AND OrgaoUnidade.cdOrgao = " & mskcdOrgao.Text & " AND OrgaoUnidade.cdUnidade = " & mskcdUnidade.Text
            If Val(mskcdUG.Text) < 9000 Then
                glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If
            Tabela = "Departamento"
            Call funConsultaTabela(Tabela, True)
            If glbItemSelect <> "" Then
                mskcdDepartamento.Text = CType(glbItemSelect, String)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        ' *****************************************************************
        '     Valida a digitação do Departamento e carrega a label
        '     correspondente
        ' *****************************************************************

        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdDepartamento) Then
                    ' Under órgão 99 the department must be its "all" value for the mask size. The
                    ' message uses the field label without its trailing ":".
                    If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        Call supSMsgBox("M1213 - " & VB.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", vbExclamation)
                        Call supVoltaCampo(mskcdDepartamento)
                        Exit Sub
                    End If

                    If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                        lbldsDepartamento.Caption = "Todas"
                    Else
                        lbldsDepartamento.Caption = funBuscaDepartamento(mskcdOrgao.Text, mskcdUnidade.Text, mskcdDepartamento.Text, mskcdUG.Text, False)
                        If lbldsDepartamento.Caption = "" Then
                            Call supSMsgBox("M1302 - " & VB.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation)
                            Call supVoltaCampo(mskcdDepartamento)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        Dim Tabela As String

        ' ****************************************************************
        '     Aciona o ButtonClick e coloca o order selecionado no
        '     String    glbItemSelect    sem o Código da Parametro
        ' ****************************************************************
        Tabela = "Orgao"
        Call funConsultaTabela(Tabela, True)
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = CType(glbItemSelect, String)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter

        ' Re-enables fields that a previous choice of órgão 99 may have disabled.
        mskcdUnidade.Enabled = True
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If

    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave

        ' ****************************************************************
        '     Carrega o nome do Orgao nas labels com o código digitado
        ' ****************************************************************
        If supValidaCampo(mskcdOrgao) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
                    Call supVoltaCampo(mskcdOrgao)
                Else
                    'Se cdOrgao = 99
                    If mskcdOrgao.Text = "99" Then
                        lbldsOrgao.Caption = "Todos"
                        mskcdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999) 'Và para ‘Unidade -> 99’
                        lbldsUnidade.Caption = "Todas"
                        Call sugDesabilitaDepois(mskcdUnidade)
                        If glbUsaDepartamento Then
                            mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
                            lbldsDepartamento.Caption = "Todas"
                            mskcdDepartamento.Enabled = False
                        End If
                    Else
                        ' An unknown órgão clears the field and returns focus.
                        lbldsOrgao.Caption = funBuscaOrgaoUnidade(Val(mskcdOrgao.Text), 0, 9999, False)
                        If lbldsOrgao.Caption = "" Then
                            Call supSMsgBox("M1312 - Órgão inexistente!", vbExclamation)
                            mskcdOrgao.Text = ""
                            Call supVoltaCampo(mskcdOrgao)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' *********************************************************
        '     Aciona o ButtonClick do mskcdUG e coloca a Unidade
        '     Gestora selecionada no campo
        ' *********************************************************
        Dim Tabela As String

        ' Users restricted to one UG see only that UG in the lookup.
        If glbPermissaoUG <> 9999 Then
            'o Sistema limita o acesso do usuário à Unidade Gestora configurada no Cadastro de Usuário
            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
        End If

        Tabela = "UnidadeGestora"
        Call funConsultaTabela(Tabela, True)
        mskcdUG.Enabled = True
        mskcdUG.Text = ""
        If glbItemSelect <> "" Then
            mskcdUG.Text = CType(glbItemSelect, String)
            ' Left-pads the code with zeros to four digits, so "12" becomes "0012".
            mskcdUG.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        Dim wflSnpUG As DAORecordset

        'Verifica se existe Unidade Gestora pra este Código da Unidade Gestora
        If supValidaCampo(mskcdUG) Then
            ' An empty field defaults to the creation UG and is shown with four digits.
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbSQL = "SELECT * FROM UnidadeGestora "
            glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, snpUltimosEventos, glbPlataforma, wflSnpUG) Then
                Exit Sub
            End If
            If wflSnpUG.EOF Then
                Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                wflSnpUG.Close()
                Call supVoltaCampo(mskcdUG)
            Else
                lbldsUnidadeGestora.Caption = wflSnpUG("dsUnidadeGestora").Value
                locidFormaContabilizacao = wflSnpUG("idFormaContabilizacao").Value
                wflSnpUG.Close()
                ' Decides which UG supplier records belong to, later used in the query as locCdUG.
                If glbTipoInstituicao = 1 And locidFormaContabilizacao = 1 Then
                    'se prefeitura concentradora
                    locCdUG = Val(glbCdUgCriacao)
                Else
                    locCdUG = Val(mskcdUG.Text)
                End If

                ' A restricted user who types another UG is told it is not allowed and sent back
                ' to the field.
                If glbPermissaoUG <> 9999 Then
                    If Val(mskcdUG.Text) <> glbPermissaoUG Then
                        Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbOKOnly + vbInformation)
                        Call supVoltaCampo(mskcdUG)
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        Dim Tabela As String

        ' ****************************************************************
        '     Aciona o ButtonClick e coloca a Unidade selecionado no
        '     String    glbItemSelect    sem o Código da Parametro
        ' ****************************************************************
        If supCampoPreenchido(mskcdOrgao) Then
            ' For the unit lookup the filter is just the órgão text.
            glbWhere = mskcdOrgao.Text
            Tabela = "Unidade"

            Call funConsultaTabela(Tabela, True)
            If glbItemSelect <> "" Then
                mskcdUnidade.Text = CType(glbItemSelect, String)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            ' After the lookup the database path is set from SISTEMA_ENTRADA, using one of three
            ' file names.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If

    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

        ' *******************************************************
        '        Carrega o label com o nome do Orgão e valida
        '        a digitação
        ' *******************************************************
        mskcdUnidade.Text = mskcdUnidade.Text
        If supValidaCampo(mskcdUnidade) Then
            If supCampoPreenchido(mskcdOrgao) Then
                If supCampoPreenchido(mskcdUnidade) Then
                    ' Under órgão 99 the unit must be its "all" value, 99 or 999 by mask size.
                    If mskcdOrgao.Text = "99" And mskcdUnidade.Text <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        Call supSMsgBox("M1213 - Unidade deve ser " & If(glbTamMascaraUnidade = 2, 99, 999) & "!", vbExclamation)
                        Call supVoltaCampo(mskcdUnidade)
                        Exit Sub
                    End If
                    If funVerificaPermissaoNegadaUnidade(Val(mskcdOrgao.Text), Val(mskcdUnidade.Text)) Then
                        Call supVoltaCampo(mskcdUnidade)
                        Exit Sub
                    End If

                    If Val(mskcdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                        lbldsUnidade.Caption = "Todas"
                    Else
                        lbldsUnidade.Caption = funBuscaOrgaoUnidade(mskcdOrgao.Text, mskcdUnidade.Text, mskcdUG.Text, False)
                        If lbldsUnidade.Caption = "" Then
                            Call supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                            Call supVoltaCampo(mskcdUnidade)
                            Exit Sub
                        End If
                    End If

                    ' With a specific órgão and a single UG, the órgão and unit must belong to
                    ' that UG; otherwise focus goes back to the UG field.
                    If Val(mskcdOrgao.Text) <> 99 And Val(mskcdUG.Text) <> 9999 Then
                        If Trim(funVerificaUG(mskcdOrgao.Text, mskcdUnidade.Text, mskcdUG.Text)) = "" Then
                            Call supSMsgBox("M1215 - Dados incorretos para a unidade gestora informada!", vbExclamation)
                            Call supVoltaCampo(mskcdUG)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

        Dim winInsert As Integer

        ' The calendar opens on the last validated final date and is placed beside the field. If
        ' its left position exceeds Screen6.Height it is moved 2655 units left.
        glbDtCalendario = locdtFinal
        glbTopCalendario = mskdtFinal.Top + Me.Top + 1260
        winInsert = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270
        glbLeftCalendario = winInsert
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        Call CPGeral.frmCalendario.Show(1, Nothing)
        ' The calendar hands back its value in glbDtCalendario, and only a valid date is copied
        ' into the field.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtFinal.Text = glbDtCalendario
        End If

    End Sub

    Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

        ' *************************************************************
        '     Valida a Final e carrega a variável locdtFinal
        ' *************************************************************
        If supValidaCampo(mskdtFinal) Then
            ' The final date is checked only once the start date is filled. A final date before
            ' the start clears the field and returns focus.
            If supCampoPreenchido(mskdtInicial) Then
                If Not supValidaData(mskdtFinal, locdtFinal) Then
                    Call supVoltaCampo(mskdtFinal)
                Else
                    If VB6VariantMethods.DateDiff6("d", mskdtInicial.Text, mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        Call supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
                        mskdtFinal.Text = ""
                        Call supVoltaCampo(mskdtFinal)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick

        Dim winInsert As Integer

        glbDtCalendario = locdtInicial
        glbTopCalendario = mskdtInicial.Top + Me.Top + 1260
        winInsert = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270
        glbLeftCalendario = winInsert
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        Call CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtInicial.Text = glbDtCalendario
        End If

    End Sub

    Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave

        ' *************************************************************
        '     Valida a data inicial e carrega a variável locdtInicial
        ' *************************************************************
        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then
                If Not supValidaData(mskdtInicial, locdtInicial) Then
                    Call supVoltaCampo(mskdtInicial)
                End If
            End If
        End If

    End Sub

    Private Sub optRecursosAntecipados_Click(ByRef Index As Short)

        'Caso Selecione Pendente: habilita o grupo Retorna Lançamentos para Data Anterior
        'Caso contrario: limpa a seleção do Grupo Retorna Lançamentos para Data Anterior que está invisível e manda o foco para a data inicial
        fraLancamento.Visible = optRecursosAntecipados(2).Value
    End Sub

    Private Sub optRecursosAntecipados_Leave(ByRef Index As Short)

        ' Besides showing the pending-only frame, leaving the option group picks the report code
        ' used for configuration and printing.
        fraLancamento.Visible = optRecursosAntecipados(2).Value

        If optRecursosAntecipados(0).Value Then ' CONCEDIDOS
            glfCdRelatorio = 157
        ElseIf optRecursosAntecipados(1).Value Then ' EM_ATRASO
            glfCdRelatorio = 158
        ElseIf optRecursosAntecipados(2).Value Then ' PENDENTES
            glfCdRelatorio = 159
        End If

    End Sub

    ''' <summary>
    ''' Runs the report. The dates and the category selection are checked first. The query is
    ''' logged, the configuration is loaded, the query is built from every filter, the rows are
    ''' printed or a "no records" message is shown, and finally the recordset is closed and the form
    ''' reset.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim wfrWhere As String = ""

        'Carrega variáveis e checa para ver se todos os campos obrigatórios foram preenchidos
        If supCampoPreenchido(mskdtInicial) Then
            If supCampoPreenchido(mskdtFinal) Then
                If Not supValidaData(mskdtFinal, locdtFinal) Then
                    Call supVoltaCampo(mskdtFinal)
                Else
                    If lstCategoriaEmpenho.SelCount = 0 Then
                        Call supSMsgBox("Selecione ao menos uma Categoria!", vbExclamation)
                        Call supVoltaCampo(lstCategoriaEmpenho)
                    Else
                        If Not supValidaData(mskdtInicial, locdtInicial) Then
                            Call supVoltaCampo(mskdtInicial)
                        Else

                            glbFuncao = Me.Caption
                            glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)
                            ' Nothing is printed unless the consultation log entry is written.
                            If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                                Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(glfCdRelatorio), glbDataBaseODBC)


                                ' For other states locLinhasEspec keeps its previous value, and
                                ' the check below makes it at least 1.
                                If glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "RO" Then
                                    locLinhasEspec = ConfiguracaoRelatorio.CodigoItemInformadoParametro6
                                End If
                                If locLinhasEspec = 0 Then
                                    locLinhasEspec = 1
                                End If

                                ' The print button stays disabled until sbbButtonBar_Limpa enables
                                ' it again.
                                sbbButtonBar.ButtonEnabled("Imprime") = False
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                                ' DISTINCT over the columns the printing routines read, so
                                ' duplicate join rows from the supplier and expense queries print
                                ' once.
                                wfrWhere = "SELECT DISTINCT cdCatEmpenho, nmFornecedor, dtConcessao, Empenho.nrEmpenho, " & _
                                           "      Empenho.dtAnoEmissao , Empenho.cdFornecedor, Empenho.cdDespesa, " & _
                                           "      dtPrestacaoContas, dtLimitePrestacaoContas, vlPago, vlRestosAPrestar, nrSequenciaSubempenho, " & _
                                           "      vlEmpenhado, vlRestituicao, cdTipoEmpenho, nrCGCCPF, Empenho.cdUnidadeGestora, nrProcessoRecursosAntecipados " & _
                                           " FROM Empenho, QueryFornecedor, ValoresEmpenho "

                                ' The expense join is added only when an órgão is chosen, and the
                                ' UnidadeGestora join only in multi-UG mode (9998 or 9999).
                                If Val(mskcdOrgao.Text) <> 99 Then
                                    wfrWhere = wfrWhere & ", QueryDespesaDespesaSecundaria "
                                End If

                                If Val(mskcdUG.Text) > 9997 Then
                                    wfrWhere = wfrWhere & ", UnidadeGestora"
                                End If

                                wfrWhere = wfrWhere & " WHERE Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"
                                'Pode selecionar em uma ordem de datas, e outra de prestação de conta
                                wfrWhere = wfrWhere & "   AND dtConcessao BETWEEN #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                                wfrWhere = wfrWhere & "   AND Empenho.dtAnoEmissao = " & "ValoresEmpenho.dtAnoEmissao"
                                wfrWhere = wfrWhere & "   AND Empenho.nrEmpenho = " & "ValoresEmpenho.nrEmpenho"
                                wfrWhere = wfrWhere & "   AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

                                ' Granted mode keeps commitments with paid value net of reserve,
                                ' remaining value or restitution. The other modes require paid net
                                ' of reserve or remaining value, and also drop commitments whose
                                ' reserve covers the whole committed value (committed 100 with
                                ' reserve 100 is dropped). The overdue test itself is applied
                                ' later, in the print loop.
                                If optRecursosAntecipados(0).Value Then
                                    wfrWhere = wfrWhere & " AND ( (vlPago - vlReserva) > 0 OR vlRestosAPrestar > 0 OR vlRestituicao > 0)"
                                Else ' PENDENTES, EM_ATRASO
                                    wfrWhere = wfrWhere & " AND ( (vlPago - vlReserva) > 0 OR "
                                    ' Pending mode with the checkbox unchecked also keeps
                                    ' commitments rendered after the final date, as the tooltip
                                    ' describes. With it checked, the "IS NULL" condition is added
                                    ' outside the parentheses, so every listed row must still be
                                    ' unrendered.
                                    If optRecursosAntecipados(2).Value AndAlso chkLancamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                                        wfrWhere = wfrWhere & " ( vlRestosAPrestar > 0 AND dtPrestacaoContas IS NULL) "
                                        wfrWhere = wfrWhere & " OR (dtPrestacaoContas > #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                                        wfrWhere = wfrWhere & " ) )"
                                    Else
                                        wfrWhere = wfrWhere & " ( vlRestosAPrestar > 0 ) )"
                                        If optRecursosAntecipados(2).Value Then
                                            wfrWhere = wfrWhere & " AND dtPrestacaoContas IS NULL"
                                        End If
                                    End If
                                    wfrWhere = wfrWhere & " AND (NOT (vlEmpenhado > 0 AND vlEmpenhado - vlReserva <= 0)) "
                                End If

                                If Val(mskcdCredor.Text) <> 99999 Then
                                    wfrWhere = wfrWhere & " AND Empenho.cdFornecedor = " & Val(mskcdCredor.Text)
                                End If

                                ' A commitment matches the órgão filter either through its expense
                                ' (órgão, plus unit and department when specific) or, when
                                ' cdDespesa is 0, through its restos fields.
                                If Val(mskcdOrgao.Text) <> 99 Then
                                    wfrWhere = wfrWhere & " AND Empenho.cdUnidadeGestora = QueryDespesaDespesaSecundaria.cdUnidadeGestora"

                                    wfrWhere = wfrWhere & " AND ( (Empenho.cdDespesa = QueryDespesaDespesaSecundaria.cdDespesa"
                                    wfrWhere = wfrWhere & " AND QueryDespesaDespesaSecundaria.cdOrgao = " & Val(mskcdOrgao.Text)
                                    If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                                        wfrWhere = wfrWhere & " AND QueryDespesaDespesaSecundaria.cdUnidade = " & Val(mskcdUnidade.Text)
                                    End If
                                    If glbUsaDepartamento Then
                                        If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                                            wfrWhere = wfrWhere & " AND QueryDespesaDespesaSecundaria.cdDepartamento = " & Val(mskcdDepartamento.Text)
                                        End If
                                    End If
                                    wfrWhere = wfrWhere & ")"

                                    wfrWhere = wfrWhere & " OR (Empenho.cdDespesa = 0 AND Empenho.cdOrgaoRestos = " & Val(mskcdOrgao.Text)
                                    If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                                        wfrWhere = wfrWhere & " AND Empenho.cdUnidadeRestos = " & Val(mskcdUnidade.Text)
                                    End If
                                    If glbUsaDepartamento Then
                                        If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                                            wfrWhere = wfrWhere & " AND Empenho.cdDepartamentoRestos = " & Val(mskcdDepartamento.Text)
                                        End If
                                    End If
                                    wfrWhere = wfrWhere & ") )"
                                End If

                                ' 9998 limits the UG's institution type to 1, 2 or 7, codes below
                                ' 9998 select one UG, and 9999 keeps all UGs.
                                If Val(mskcdUG.Text) = 9998 Then
                                    wfrWhere = wfrWhere & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                    wfrWhere = wfrWhere & " AND UnidadeGestora.idTipoInstituicao IN (1,2,7)"
                                ElseIf Val(mskcdUG.Text) < 9998 Then
                                    wfrWhere = wfrWhere & " AND Empenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
                                End If

                                ' In 9999 mode the supplier UG is chosen per row: the commitment's
                                ' own UG when its UG uses idFormaContabilizacao 2, otherwise
                                ' locCdUG.
                                If Val(mskcdUG.Text) = 9999 Then
                                    wfrWhere = wfrWhere & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                                    wfrWhere = wfrWhere & " AND QueryFornecedor.cdUnidadeGestora = "
                                    wfrWhere = wfrWhere & " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
                                Else
                                    wfrWhere = wfrWhere & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
                                End If
                                wfrWhere = wfrWhere & " AND cdCatEmpenho in (" & funCategoriaEmpenhoSelecionada(2) & ")"

                                ' Sub-commitment rows are always kept, and a parent row only when
                                ' no SUBEMPENHO row exists for it.
                                wfrWhere = wfrWhere & " AND ((nrSequenciaSubempenho > 0) OR (nrSequenciaSubempenho = 0 AND "
                                wfrWhere = wfrWhere & "       NOT EXISTS (SELECT 1 FROM SUBEMPENHO "
                                wfrWhere = wfrWhere & "                    WHERE SUBEMPENHO.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                                wfrWhere = wfrWhere & "                      AND SUBEMPENHO.dtAnoEmissao = Empenho.dtAnoEmissao"
                                wfrWhere = wfrWhere & "                      AND SUBEMPENHO.nrEmpenho = Empenho.nrEmpenho)))"

                                ' Printing breaks on category and then supplier, so only the first
                                ' ordering keeps each category together. With the others, a
                                ' category or supplier heading repeats whenever consecutive rows
                                ' differ. Year, number and sequence end every ordering.
                                If optOrdenacao(0).Value Then
                                    wfrWhere = wfrWhere & " ORDER BY cdCatEmpenho, nmFornecedor, dtConcessao,"
                                ElseIf optOrdenacao(1).Value Then
                                    wfrWhere = wfrWhere & " ORDER BY nmFornecedor, cdCatEmpenho, dtConcessao,"
                                ElseIf optOrdenacao(2).Value Then
                                    wfrWhere = wfrWhere & " ORDER BY dtLimitePrestacaoContas, cdCatEmpenho, nmFornecedor, dtConcessao,"
                                End If

                                wfrWhere = wfrWhere & " Empenho.dtAnoEmissao, Empenho.nrEmpenho, nrSequenciaSubempenho"

                                If Not supCreateRecordset(wfrWhere, _
                                                      0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                                                      snpUltimosEventos, glbPlataforma, snpRelatorio) Then
                                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' An empty result only shows a message; ImprimeRelatorio is never
                                ' called without rows.
                                If snpRelatorio.EOF Then
                                    Call supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                                Else
                                    Call ImprimeRelatorio()
                                End If

                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                snpRelatorio.Close()
                                Call supLimpaForm(Me)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Defaults: both dates set to the movement date, and the UG set to the creation UG or to
        ' the user's permitted UG.
        mskdtInicial.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        mskdtFinal.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If
        ' locCdUG is set to the creation UG in both cases until mskcdUG_Leave computes it from the
        ' chosen UG.
        locCdUG = Val(glbCdUgCriacao)

        mskcdOrgao.Enabled = True
        mskcdUnidade.Enabled = True
        If glbUsaDepartamento Then
            mskcdDepartamento.Enabled = True
        End If
        ' Órgão, unit, department and supplier start at their "all" values, with labels matching
        ' the mask sizes.
        mskcdOrgao.Text = "99"
        mskcdUnidade.Text = If(glbTamMascaraUnidade = 2, 99, 999)
        mskcdDepartamento.Text = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))
        lbldsOrgao.Caption = "99 - Todos"
        lbldsUnidade.Caption = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        lbldsDepartamento.Caption = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
        mskcdCredor.Text = "99999"
        lblnmCredor.Caption = "99999 - Todos"

        ' locContador serves as the loop variable here; ImprimeRelatorio resets it before use.
        For locContador = 0 To lstCategoriaEmpenho.ListCount - 1
            lstCategoriaEmpenho.Selected(locContador) = True
        Next locContador

        ' Default ordering and granted mode. The report code is set directly because the option
        ' group's Leave handler has not run yet.
        optOrdenacao(0).Value = True
        optRecursosAntecipados(0).Value = True
        glfCdRelatorio = 157 'CONCEDIDOS
        sbbButtonBar.ButtonEnabled("Imprime") = True
        Call supVoltaCampo(mskcdUG)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' Only "Configura" is handled. Any exception is shown as a translated error message
        ' instead of propagating to the button bar.
        Try
            Select Case parEvento
                Case "Configura" : Call cmdConfigura_Click()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

End Class
