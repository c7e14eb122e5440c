' Maintains standardized accounting-entry sets (conjuntos), each keyed by a set code and an
' effective date (vigência), together with the grid of standardized entries (LCPs) that belong to
' each vigência. The user first enters or looks up a code in mskcdConjunto_Leave, then a date, and
' mskdtVigencia_Leave calls subCarregaDados, which fills the header through subMontatela and the
' grid through subCarregaGrid. The grid calls back into subClickConsultaidLancamento and
' subValidateCellidLancamento whenever the entry-code cell is edited. Saving inserts or updates
' the header and then replaces every item row inside one transaction, while deleting removes the
' items before the header. The fields glfGridData, glfConjuntoLancamentoAnterior, glfInclusao and
' glfSituacaoAtual hold the loaded set between these steps, and sbbButtonBar_Limpa resets all of
' them.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao

Public Class frmConjuntoLancamentoPadronizado

    ''' <summary>
    ''' Passed to supValidaData when the date field is left, and set back to empty by
    ''' sbbButtonBar_Limpa.
    ''' </summary>
    Private locDtVigencia As String = ""


    'Variáveis que informam se o registro será inserido ou atualizado
    Private glfInclusao As Boolean

    'Variaveis que controlam a grid
    Private glfGridData As New clsGridData

    ''' <summary>
    ''' Copy of the item rows exactly as subCarregaGrid loaded them, kept apart from the editable
    ''' grid so funCLPContabilizacaoDDR(-1, True) can test the stored set even after the user has
    ''' removed rows. It must be created before the first call to subCarregaGrid, which empties and
    ''' refills it.
    ''' </summary>
    Private glfConjuntoLancamentoAnterior As clsContainer

    ''' <summary>
    ''' Lookup helper for accounts, subject groups, references and common elements, used by grid
    ''' loading, cell validation, tooltips and the report. subInicializaGrid replaces it with a new
    ''' instance.
    ''' </summary>
    Private clsCache As New clsCache()

    ''' <summary>
    ''' Situation as stored when the set was loaded (0 Ativado, 1 Desativado), and 0 after a clear.
    ''' funPodeGravar compares it with the combo to detect a change: 0 to 1 requires that the set is
    ''' not used by rules, and 1 to 0 requires that all its entries are active.
    ''' </summary>
    Private glfSituacaoAtual As Short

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

#Region " Eventos de Controle "

    Private Sub cboSituacao_DropDown() Handles cboSituacao.DropDown
        cboSituacao.Tag = "Drop Down"
    End Sub

    ''' <summary>
    ''' The date field is only enabled between choosing a code and loading a set, so the
    ''' filled-field check on the date runs only during that window.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave
        If supValidaCampo(cboSituacao) Then
            If mskdtVigencia.Enabled = True Then
                supCampoPreenchido(mskdtVigencia)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the generic lookup listing every vigência of the current code. The lookup is
    ''' configured entirely through global variables read by sugConsultaTabela, and the chosen row
    ''' comes back through glbItemSelect and supRetiraRetorno.
    ''' </summary>
    Private Sub cmdBusca_Click() Handles cmdBusca.Click
        glbWhere = ""
        ' Platforms other than 1 reach the database through the ODBC connect string. Platform 1
        ' uses the database name with an empty connect string.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If
        glbTituloConsulta = "Vigências do Conjunto de Lançamentos Padronizados"
        glbNomeTabela = "PPAConjuntoLancamentoPadronizado"
        glbCampo = "@dtVigencia indSituacao"
        glbNomeColunas = "[Vigência] [Situação]"
        glbTamanhoColunas = "11 15"
        glbRetorno = "dtVigencia idSituacao"

        ' The iif shows 0 as Ativado and any other value as Desativado, and idSituacao is also
        ' returned raw so it can be put back into the combo.
        glbSQL = "SELECT dtVigencia" & _
            ", iif(idSituacao = 0,'Ativado','Desativado') as indSituacao, idSituacao"

        glbSQL = glbSQL & " FROM PPAConjuntoLancamentoPadronizado"

        ' Val turns an empty code field into 0, so the query still runs.
        glbSQL = glbSQL & " WHERE idConjuntoLancamento = " & Val(mskcdConjunto.Text)

        glbSQL = glbSQL & " ORDER BY dtVigencia"

        Call sugConsultaTabela(glbSQL)

        ' Cleared both before and after the lookup so that no filter carries over to the next
        ' lookup that uses the same globals.
        glbWhere = ""

        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        mskdtVigencia.Enabled = True

        Call supVoltaCampo(mskdtVigencia)

        ' A non-empty selection holds the values in glbRetorno order, so the first
        ' supRetiraRetorno call yields dtVigencia and the second yields idSituacao.
        If glbItemSelect <> "" Then
           mskdtVigencia.Text = supRetiraRetorno()
           ' The raw idSituacao works as a list index because Form_Load adds Ativado (0) and
           ' Desativado (1) in that order.
           cboSituacao.ListIndex = CInt(supRetiraRetorno())
           VB6Methods.DoEvents6()
           ' Focus is on the date field at this point, so the TAB keystrokes, each preceded by
           ' DoEvents, move focus off it and mskdtVigencia_Leave then loads the chosen vigência.
           Call modRotinas.SendKeys("{TAB}", False)
           VB6Methods.DoEvents6()
           Call modRotinas.SendKeys("{TAB}", False)
           glbItemSelect = VB6VariantMethods.Null6
        End If
    End Sub

    ''' <summary>
    ''' The order of these steps matters. The combo is filled before it is positioned, and the
    ''' snapshot container and the grid definition are created before sbbButtonBar_Limpa, which
    ''' reloads the grid through subCarregaGrid and empties the snapshot.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        'Insere Valores Combo de Situação
        Call sugInsereRegistroCombo(cboSituacao, "Ativado", 0)
        ' The item data values 0 and 1 are the idSituacao values stored in the table.
        Call sugInsereRegistroCombo(cboSituacao, "Desativado", 1)
        Call sugPosicionaCombo(cboSituacao, 0)

        ' Under a client-use license the standard-origin (inFixa) checkbox cannot be changed by
        ' the user, and funPodeGravar then performs its own inFixa check.
        chkinFixa.Enabled = Not (fugLicencaUsoCliente())

        glfConjuntoLancamentoAnterior = New clsContainer

        Call subInicializaGrid()

        Call sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Handles the lookup button of the entry-code grid column. It returns False when the search is
    ''' cancelled or the chosen entry breaks the DDR rule, and otherwise writes the chosen code into
    ''' the current row.
    ''' </summary>
    Public Function subClickConsultaidLancamento() As Boolean
        Dim codigoLancamento As Integer
        Using frmArgumentosPesquisaCLP_LCP As New frmArgumentosPesquisaCLP_LCP
            With frmArgumentosPesquisaCLP_LCP
                ' The vigência field must already hold a valid date, because CDate raises an error
                ' on anything else. The code chosen in the search form is read from
                ' codigoLancamento afterwards.
                If Not .MostraTela(enuTipoTelaArgumentoPesquisa.TipoTelaArgumentoPesquisa_LCP_Completo_Pesquisa, CDate(mskdtVigencia.Text), codigoLancamento, #1/1/1900#, "") Then
                    Return False
                End If
            End With
        End Using

        ' Under a client license, DDR-type entries can never be picked. Without that license, a
        ' set whose current grid or stored snapshot already contains a DDR entry accepts only DDR
        ' entries. For example, if the stored set holds DDR entry 10 and the user has removed it
        ' from the grid, the snapshot check still marks the set as DDR, so a non-DDR code 20 is
        ' refused.
        If fugLicencaUsoCliente() Then
            If funCLPContabilizacaoDDR(codigoLancamento) Then
                Call supSMsgBox("O lançamento contábil do tipo 'Contabilização automática DDR' não pode ser selecionado.", vbExclamation)
                Return False
            End If
        Else
            If (funCLPContabilizacaoDDR() Or funCLPContabilizacaoDDR(-1, True)) AndAlso Not funCLPContabilizacaoDDR(codigoLancamento) Then
                Call supSMsgBox("Este Conjunto de Lançamento Contábil Padronizado é do tipo 'Contabilização automática DDR', portanto, somente lançamentos padronizados deste tipo podem ser selecionados.", vbExclamation)
                Return False
            End If
        End If

        ' Writes the code into the field of the grid's current record and then refreshes both the
        ' data and the displayed cell.
        glfGridData.Dados.FieldByName("idLancamento").AsInteger = codigoLancamento
        glfGridData.Atualiza()
        glfGridData.PreencheCelulaAtiva(CStr(codigoLancamento))

        ' The TAB moves the grid off the edited cell.
        Call modRotinas.SendKeys("{TAB}", False)
        Return True
    End Function

    ''' <summary>
    ''' Builds the query for active standardized entries as they stood on pardtAlteracao. For each
    ''' idLancamento it takes the version with the latest dtVigencia not after that date. For
    ''' example, an entry with versions dated 2013-01-01 and 2015-01-01, queried at 2014-06-30,
    ''' yields its 2013 version. ParcdLancamento greater than 0 restricts the result to one code,
    ''' and ParTelaConsulta changes only the sort order.
    ''' </summary>
    Private Function funRetornaSQLLancamento(ParcdLancamento As Integer, ParTelaConsulta As Boolean, ByVal pardtAlteracao As Date) As String

        Dim SQLLancamento As String
        Dim SQLContaAnalitica As String

        SQLLancamento = "SELECT B.idLancamento, B.dsLancamento, B.dtVigencia, B.cdContaCredito, B.cdContaDebito, B.idLCP,"

        'Sql de Conta analitica
        SQLContaAnalitica = "SELECT 1 FROM PPAPlanoContaOcorrencia PCO,"
        ' Template for the analytic-account test. The placeholder @cdConta is substituted later,
        ' once for the credit side and once for the debit side.
        SQLContaAnalitica = SQLContaAnalitica & "      PPAPlanoConta PC"
        SQLContaAnalitica = SQLContaAnalitica & " WHERE PCO.cdContaContabil = @cdConta "
        ' Selects the account-plan version with the greatest dtreferencia not after the date, then
        ' the account occurrence with the latest dtAlteracao not after the date, restricted to the
        ' creating management unit (glbCdUgCriacao) and to situation 0.
        SQLContaAnalitica = SQLContaAnalitica & " AND idplanocontavigencia = (SELECT TOP 1 idplanocontavigencia "
        SQLContaAnalitica = SQLContaAnalitica & "                               FROM PPAPlanoContaVigencia"
        SQLContaAnalitica = SQLContaAnalitica & "                               WHERE dtreferencia <= " & funSQLAjustaData(pardtAlteracao) & " "
        SQLContaAnalitica = SQLContaAnalitica & "                            ORDER BY dtreferencia DESC)"

        'Validação de data de alteração da conta analitica
        SQLContaAnalitica = SQLContaAnalitica & "       AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
        SQLContaAnalitica = SQLContaAnalitica & "                              FROM PPAPlanoContaOcorrencia PPAOC "
        SQLContaAnalitica = SQLContaAnalitica & "                              WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
        SQLContaAnalitica = SQLContaAnalitica & "                              And PPAOC.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & " ) "

        'Validação da UG do plano de conta
        SQLContaAnalitica = SQLContaAnalitica & " AND PC.cdUnidadeGestora = " & Val(glbCdUgCriacao)

        SQLContaAnalitica = SQLContaAnalitica & " AND idSituacao = 0 "

        ' Type labels: 1 Conta Contábil, 2 Grupo Assunto, 3 Referência, and every other value
        ' Elemento Comum. The same mapping is repeated in subCarregaGrid and in the report.
        SQLLancamento = SQLLancamento & " IIF(B.idTipoCredito = 1, 'Conta Contábil', IIF(B.idTipoCredito = 2, 'Grupo Assunto', IIF(B.idTipoCredito = 3,'Referência','Elemento Comum'))) dsTipoCredito, B.idTipoCredito,"
        SQLLancamento = SQLLancamento & " IIF(B.idTipoDebito = 1, 'Conta Contábil',  IIF(B.idTipoDebito = 2 , 'Grupo Assunto', IIF(B.idTipoDebito = 3, 'Referência','Elemento Comum'))) dsTipoDebito, B.idTipoDebito"

        ' Derived table A holds, per entry, the latest version date not after the date, and the
        ' join back to B on both columns picks out exactly that version's row.
        SQLLancamento = SQLLancamento & "  FROM ( SELECT UG.idLancamento , MAX ( UG.dtVigencia ) dtVigencia"
        SQLLancamento = SQLLancamento & "           FROM PPALancamentoPadronizado UG WHERE UG.dtVigencia <= " & funSQLAjustaData(pardtAlteracao)
        SQLLancamento = SQLLancamento & "          GROUP BY UG.idLancamento ) A"
        SQLLancamento = SQLLancamento & " INNER JOIN PPALancamentoPadronizado B ON A.idLancamento = B.idLancamento "
        SQLLancamento = SQLLancamento & "   AND A.dtVigencia = B.dtVigencia "
        SQLLancamento = SQLLancamento & " WHERE B.idSituacao = 0"

        ' A code of 0 or less leaves every active entry in the result.
        If ParcdLancamento > 0 Then
            SQLLancamento = SQLLancamento & " AND B.idLancamento = " & ParcdLancamento
        End If

        'valida se : é diferente de conta contábil ou existe a conta analítica
        SQLLancamento = SQLLancamento & "   AND ((B.idTipoCredito <> 1) OR"
        ' A side whose type is not 1 (Conta Contábil) passes without further checks. A side of
        ' type 1 passes only if its account exists as an analytic account under the rules of the
        ' template.
        SQLLancamento = SQLLancamento & "        EXISTS (" & Replace(SQLContaAnalitica, "@cdConta", "B.cdContaCredito") & "))"
        SQLLancamento = SQLLancamento & "   AND ((B.idTipoDebito <> 1) OR"
        SQLLancamento = SQLLancamento & "        EXISTS (" & Replace(SQLContaAnalitica, "@cdConta", "B.cdContaDebito") & "))"

        ' Lookup screens sort by description, and single-code validation sorts by code.
        If ParTelaConsulta Then
            SQLLancamento = SQLLancamento & " ORDER BY B.dsLancamento"
        Else
            SQLLancamento = SQLLancamento & " ORDER BY B.idLancamento"
        End If

        funRetornaSQLLancamento = SQLLancamento
    End Function

    ''' <summary>
    ''' Cell-validation callback for the entry-code column. It returns True when the date is still
    ''' empty, so the check is skipped, or when the entry was found, passed the DDR rule, is not
    ''' already in the set, and has been copied into the current row. It returns False for 0 or
    ''' empty input, an unknown entry, a DDR conflict or a duplicate.
    ''' </summary>
    Public Function subValidateCellidLancamento(ParValue As String) As Boolean
        Dim codigoLCP As Integer
        Dim clsLancamento As clsContainer
        Dim ultPosicao As Short
        Dim resultadoValidaDados As Boolean

        ' Val of an empty or non-numeric value is 0, which falls through to the final Return
        ' False.
        If Val(ParValue) <> 0 Then

            ' Without a vigência there is no date at which to resolve the entry version, so the
            ' value is accepted and not checked.
            If mskdtVigencia.Text = "" Then
                'Se for validado antes de informar a data de vigencia não deve ser validado com a data de hoje.
                Return True
            End If

            clsLancamento = New clsContainer

            ' Looks the entry up as it stood on the set's vigência, with every active-version and
            ' analytic-account filter of funRetornaSQLLancamento applied.
            Call CarregaSQL_PA(funRetornaSQLLancamento(CInt(Val(ParValue)), False, VB6Methods.CDate6(mskdtVigencia.Text)), clsLancamento, False)

            ' An entry that fails any of those filters is reported as not registered.
            If clsLancamento.EOF Then
                Call supSMsgBox("Lançamento não cadastrado.", vbExclamation)
            Else
                ' Same DDR rule as subClickConsultaidLancamento, applied here to typed codes.
                If fugLicencaUsoCliente() Then
                    codigoLCP = CInt(ParValue)

                    If funCLPContabilizacaoDDR(codigoLCP) Then
                        Call supSMsgBox("O lançamento contábil do tipo 'Contabilização automática DDR' não pode ser selecionado.", vbExclamation)
                        Return False
                    End If
                Else
                    codigoLCP = CInt(ParValue)

                    If (funCLPContabilizacaoDDR() Or funCLPContabilizacaoDDR(, True)) AndAlso Not funCLPContabilizacaoDDR(codigoLCP) Then
                        Call supSMsgBox("Este Conjunto de Lançamento Contábil Padronizado é do tipo 'Contabilização automática DDR', portanto, somente lançamentos padronizados deste tipo podem ser selecionados.", vbExclamation)
                        Return False
                    End If
                End If

                ' Locate moves the cursor, so the current position is saved first. A match at a
                ' different index means another row already holds this code. For example, with
                ' code 7 in row 1, typing 7 in row 2 is refused, while re-entering 7 in row 1
                ' finds the row itself and is accepted.
                ultPosicao = glfGridData.Dados.Index

                resultadoValidaDados = glfGridData.Dados.Locate("idLancamento", ParValue)

                If resultadoValidaDados And ultPosicao <> glfGridData.Dados.Index Then
                    Call supSMsgBox("Lançamento já foi selecionado para esse conjunto.", vbExclamation)
                Else
                    ' Returns to the edited row before the entry's fields are copied over it.
                    glfGridData.Dados.Index = ultPosicao
                    glfGridData.Dados.LoadRecordFromContainer(clsLancamento)

                    ' For accounts of type 1 the display column "Tipo" receives the
                    ' idContaContabil of the account with this code and management unit in the CP
                    ' database. The debit side is handled the same way below.
                    If glfGridData.Dados.FieldByName("idTipoCredito").AsInteger = 1 Then
                        If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & glfGridData.Dados.FieldByName("cdContaCredito").AsInteger & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                            glfGridData.Dados.FieldByName("idContaContabilCredito").AsString = clsCache.Data.FieldByName("idContaContabil").AsString
                        End If
                    End If

                    If glfGridData.Dados.FieldByName("idTipoDebito").AsInteger = 1 Then
                        If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & glfGridData.Dados.FieldByName("cdContaDebito").AsInteger & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                            glfGridData.Dados.FieldByName("idContaContabilDebito").AsString = clsCache.Data.FieldByName("idContaContabil").AsString
                        End If
                    End If

                    ' Refreshes the grid so the copied description, types and accounts appear in
                    ' the row.
                    glfGridData.Atualiza()
                    clsLancamento = Nothing
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the grid definition from scratch: it clears the control, replaces the data holder
    ''' and the lookup cache, and adds the columns with their sizes and editing rules.
    ''' </summary>
    Private Sub subInicializaGrid()
        Call trgLancamentos.Clear()

        glfGridData = fugLiberaCriaGridData(glfGridData)

        clsCache = New clsCache()

        glfGridData.Grid = trgLancamentos
        ' Row insertion stays off until subCarregaGrid loads a set with a code greater than 0.
        glfGridData.PermiteInserirRegistros = False
        glfGridData.ExcluirLinhaVaziaAoSair = True

        ' trgLancamentos_FetchToolTip reads column 6 as the debit account and column 9 as the
        ' credit account. Counted from 1 in this order, those are cdContaDebito and
        ' cdContaCredito, so reordering these calls shifts which cells show tooltips.
        glfGridData.AdicionaColuna("idLancamento", enuGridColumnType.supCodigo, "Código")
        glfGridData.AdicionaColuna("dsLancamento", enuGridColumnType.supTexto, "Descrição")
        glfGridData.AdicionaColuna("idLCP", enuGridColumnType.supTexto, "LCP")

        glfGridData.AdicionaColuna("dsTipoDebito", enuGridColumnType.supTexto, "Tipo de Débito")
        glfGridData.AdicionaColuna("idContaContabilDebito", enuGridColumnType.supTexto, "Tipo")
        glfGridData.AdicionaColuna("cdContaDebito", enuGridColumnType.supCodigo, "Débito")

        glfGridData.AdicionaColuna("dsTipoCredito", enuGridColumnType.supTexto, "Tipo de Crédito")
        glfGridData.AdicionaColuna("idContaContabilCredito", enuGridColumnType.supTexto, "Tipo")
        glfGridData.AdicionaColuna("cdContaCredito", enuGridColumnType.supCodigo, "Crédito")

        ' The type codes stay in the row data, hidden from view, because loading, validation and
        ' tooltips decide on them.
        glfGridData.AdicionaColuna("idTipoDebito", enuGridColumnType.supTexto, "idTipoDebito")
        glfGridData.AdicionaColuna("idTipoCredito", enuGridColumnType.supTexto, "idTipoCredito")

        glfGridData.ColunaPorNome("idLancamento").Editavel = True
        glfGridData.ColunaPorNome("idLancamento").ExibirBotaoConsulta = True
        glfGridData.ColunaPorNome("idLancamento").Obrigatorio = True
        glfGridData.ColunaPorNome("idLancamento").Tamanho = 10
        ' Makes this form the column's button-click and cell-validation handler. The form's public
        ' members for those roles are subClickConsultaidLancamento and
        ' subValidateCellidLancamento.
        glfGridData.ColunaPorNome("idLancamento").subClickButton = Me
        glfGridData.ColunaPorNome("idLancamento").subValidateCell = Me
        ' The mask allows up to six digits.
        glfGridData.ColunaPorNome("idLancamento").Mascara = "######"

        glfGridData.ColunaPorNome("dsLancamento").Tamanho = 45

        glfGridData.ColunaPorNome("idLCP").Tamanho = 15

        glfGridData.ColunaPorNome("dsTipoDebito").Tamanho = 16
        glfGridData.ColunaPorNome("cdContaDebito").Tamanho = 9

        glfGridData.ColunaPorNome("dsTipoCredito").Tamanho = 16
        glfGridData.ColunaPorNome("cdContaCredito").Tamanho = 7

        glfGridData.ColunaPorNome("idTipoDebito").Visivel = False
        glfGridData.ColunaPorNome("idTipoCredito").Visivel = False

        glfGridData.MontaGrid()
    End Sub

    ''' <summary>
    ''' Loads the items of one set vigência into the grid and into the snapshot, then fills the
    ''' account "Tipo" columns. Each item is joined to the latest version of its entry whose
    ''' vigência year is not after the set's year. For example, for a set dated 2014-03-01 with
    ''' entry versions 2014-01-01 and 2014-11-01, both years are 2014, so MAX picks the 2014-11-01
    ''' version. sbbButtonBar_Limpa calls this with code 0 to reset the grid.
    ''' </summary>
    Private Sub subCarregaGrid(parcdConjunto As Integer, ByVal parDtVigencia As Date)
        Dim dsGrid As New clsContainer
        Dim sqlSELECT As String

        sqlSELECT = "SELECT A.idLancamento, B.dsLancamento, B.idLCP, B.cdContaCredito, B.cdContaDebito, "
        sqlSELECT = sqlSELECT & " IIF(B.idTipoCredito = 1, 'Conta Contábil', IIF(B.idTipoCredito = 2, 'Grupo Assunto', IIF(B.idTipoCredito = 3, 'Referência', 'Elemento Comum'))) dsTipoCredito, B.idTipoCredito,"
        sqlSELECT = sqlSELECT & " IIF(B.idTipoDebito = 1 , 'Conta Contábil', IIF(B.idTipoDebito = 2 , 'Grupo Assunto', IIF(B.idTipoDebito = 3,  'Referência', 'Elemento Comum'))) dsTipoDebito, B.idTipoDebito"
        sqlSELECT = sqlSELECT & "  FROM PPAItensConjuntoLancamentoPadronizado A, PPALancamentoPadronizado B, "
        sqlSELECT = sqlSELECT & "      ( SELECT UG.idLancamento , MAX ( UG.dtVigencia ) dtVigencia"
        sqlSELECT = sqlSELECT & "          FROM PPALancamentoPadronizado UG "
        sqlSELECT = sqlSELECT & "         WHERE YEAR ( UG.dtVigencia ) <= " & Year(parDtVigencia)
        sqlSELECT = sqlSELECT & "          GROUP BY UG.idLancamento ) C"
        sqlSELECT = sqlSELECT & " Where A.idLancamento = B.idLancamento"
        sqlSELECT = sqlSELECT & "   AND A.idConjuntoLancamento = " & parcdConjunto
        sqlSELECT = sqlSELECT & "   AND A.idLancamento = C.idLancamento "
        sqlSELECT = sqlSELECT & "   AND B.dtVigencia = C.dtVigencia "
        sqlSELECT = sqlSELECT & "  AND dtVigenciaConjunto = " & funSQLAjustaData(parDtVigencia)

        ' Existing rows are removed first so the load replaces the grid's contents.
        glfGridData.Dados.DeleteAll()

        Call CarregaSQL_PA(sqlSELECT, dsGrid, False)

        glfGridData.Dados.LoadFromContainer(dsGrid, "", False)
        ' dsGrid is rewound before it is copied a second time, this time into the snapshot.
        dsGrid.MoveFirst()

        ' The snapshot is replaced on every load, so after a clear it holds only what the code-0
        ' query returned.
        glfConjuntoLancamentoAnterior.DeleteAll()
        glfConjuntoLancamentoAnterior.LoadFromContainer(dsGrid, "", False)
        dsGrid = Nothing

        glfGridData.Dados.MoveFirst()

        ' Walks every row and fills idContaContabilDebito or idContaContabilCredito only for sides
        ' of type 1 whose account is found for the current management unit.
        Do Until glfGridData.Dados.EOF
            If glfGridData.Dados.FieldByName("idTipoCredito").AsInteger = 1 Then
               If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & glfGridData.Dados.FieldByName("cdContaCredito").AsInteger & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                  glfGridData.Dados.FieldByName("idContaContabilCredito").AsString = clsCache.Data.FieldByName("idContaContabil").AsString
               End If
            End If

            If glfGridData.Dados.FieldByName("idTipoDebito").AsInteger = 1 Then
               If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & glfGridData.Dados.FieldByName("cdContaDebito").AsInteger & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                  glfGridData.Dados.FieldByName("idContaContabilDebito").AsString = clsCache.Data.FieldByName("idContaContabil").AsString
               End If
            End If
            glfGridData.Dados.MoveNext()
        Loop

        glfGridData.PermiteInserirRegistros = False
        glfGridData.PermiteExcluirRegistros = True

        ' New rows may be added only when a real set code is loaded, whereas rows may be deleted
        ' even after a reset.
        If parcdConjunto > 0 Then
            glfGridData.PermiteInserirRegistros = True
        End If

        glfGridData.MontaGrid()
        ' Places the grid on its first data row when rows exist.
        If glfGridData.Dados.Count > 0 Then
           trgLancamentos.RowIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Releases the snapshot once the form has been hidden.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        glfConjuntoLancamentoAnterior = Nothing
    End Sub

    ''' <summary>
    ''' Picks a set and vigência from the search form, which is given 31 December of the current
    ''' exercise.
    ''' </summary>
    Private Sub mskcdConjunto_ButtonClick() Handles mskcdConjunto.ButtonClick
        mskcdConjunto.Enabled = True
        Dim parConjunto As Integer
        Dim parData2 As Date

        Using frmPesquisa As New frmArgumentosPesquisaCLP_LCP

            ' A cancelled search returns focus to the code field and changes nothing.
            If Not frmPesquisa.MostraTela(enuTipoTelaArgumentoPesquisa.TipoTelaArgumentoPesquisa_CLP_Completo, VB6Methods.CDate6("31/12/" & glbExercicio), parConjunto, parData2, "") Then
                Call supVoltaCampo(mskcdConjunto)
                Exit Sub
            End If

        End Using

        ' Focus is placed on the date before both texts are written, so the following TAB moves
        ' off the date field and its Leave handler loads the chosen vigência.
        mskdtVigencia.Enabled = True
        Call supVoltaCampo(mskdtVigencia)

        mskcdConjunto.Text = parConjunto
        mskdtVigencia.Text = parData2

        Call modRotinas.SendKeys("{TAB}", False)
    End Sub

    ''' <summary>
    ''' When the code field is left, it validates the code or suggests the next free one, then looks
    ''' at how many vigências the code has. One vigência fills in its date. Several open a lookup
    ''' limited to that code. None leaves the date open for a new vigência. On success the code
    ''' field is locked and Grava, Exclui and Imprime are disabled until a vigência is loaded.
    ''' </summary>
    Private Sub mskcdConjunto_Leave() Handles mskcdConjunto.Leave

        If supValidaCampo(mskcdConjunto) Then

            ' An empty field gives 0, which triggers the suggestion. For example, if the highest
            ' stored code is 42, the suggestion is 43.
            Dim ultimoCodigo As Integer = CInt(Val(mskcdConjunto.Text))

            If ultimoCodigo = 0 Then
                ultimoCodigo = funGetUltimoCodigo()
            End If

            ' Codes are limited to six digits, so a suggestion of 1000000 or more is refused and
            ' the field is cleared.
            If ultimoCodigo > 999999 Then
                mskcdConjunto.Text = ""
                supSMsgBox("Não é possível sugerir o código pois a próxima numeração é maior que 999999", vbInformation)
                supVoltaCampo(mskcdConjunto)
            Else

                ' The suggested code is written back and validated again as if the user had typed
                ' it.
                mskcdConjunto.Text = ultimoCodigo

                If supValidaCampo(mskcdConjunto) Then

                    If supCampoPreenchido(mskcdConjunto) Then

                      mskdtVigencia.Enabled = True
                      cmdBusca.Enabled = True

                      Dim assistir As DAORecordset

                      ' One query returns both the number of vigências of the code and the latest
                      ' of them.
                      glbSQL = "Select count(1) as Registro, max(dtVigencia) dtVigencia FROM PPAConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " _
                                & Val(mskcdConjunto.Text)

                      ' The block runs only when supCreateRecordset returns True.
                      If CBool(Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, assistir)) = False Then
                            'Se só tiver uma vigencia, traz a data de vigencia
                            If assistir!Registro.Value = 1 Then

                                ' With exactly one vigência its date is filled in and focus
                                ' returns to the date field.
                                mskdtVigencia.Text = assistir!dtVigencia.Value
                                assistir.Close()
                                Call supVoltaCampo(mskdtVigencia)

                            ElseIf assistir!Registro.Value > 1 Then

                                ' The recordset is closed before the lookup, because the lookup
                                ' changes the shared globals.
                                assistir.Close()
                                'se tiver mais de uma, manda para a consulta
                                If Not funSelecionaConjunto(CInt(mskcdConjunto.Text)) = "" Then
                                    Call supVoltaCampo(mskdtVigencia)
                                    mskcdConjunto.Text = supRetiraRetorno()
                                    mskdtVigencia.Text = supRetiraRetorno()
                                Else
                                    ' When the lookup is cancelled, Exit Sub leaves the toolbar
                                    ' buttons as they were.
                                    If mskdtVigencia.Enabled Then
                                        Call supVoltaCampo(mskdtVigencia)
                                        mskcdConjunto.Enabled = False
                                    Else
                                        mskcdConjunto.Enabled = True
                                        Call supVoltaCampo(mskcdConjunto)
                                    End If
                                    Exit Sub
                                End If
                            Else
                                Call supVoltaCampo(mskdtVigencia)
                            End If

                            ' Locks the code and disables the toolbar actions until
                            ' mskdtVigencia_Leave loads the vigência, after which subCarregaDados
                            ' enables Grava.
                            mskcdConjunto.Enabled = False
                            sbbButtonBar.ButtonEnabled("Grava") = False
                            sbbButtonBar.ButtonEnabled("Exclui") = False
                            sbbButtonBar.ButtonEnabled("Imprime") = False
                      End If
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the calendar modally. The calendar start date and position are passed through globals,
    ''' and the picked date is read back from glbDtCalendario.
    ''' </summary>
    Private Sub mskdtVigencia_ButtonClick() Handles mskdtVigencia.ButtonClick
        ' Starts the calendar at 1 January of the movement-date year.
        glbDtCalendario = "01/01/" & Year(glbDtMovimento)

        glbTopCalendario = mskdtVigencia.Top + Me.Top + 1350
        glbLeftCalendario = mskdtVigencia.Left + mskdtVigencia.Width + Me.Left + 100

        ' When the computed left edge goes past the screen value tested here, the left edge is
        ' moved back by a fixed amount.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(1, Nothing)

        ' The field changes only if glbDtCalendario holds a valid date after the calendar closes.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            mskdtVigencia.Text = CStr(glbDtCalendario)
        End If
    End Sub

    ''' <summary>
    ''' Loads the set when a valid vigência is entered, but not while focus is moving to the toolbar
    ''' or to the vigência lookup button, so clicking those does not first trigger a load.
    ''' </summary>
    Private Sub mskdtVigencia_Leave() Handles mskdtVigencia.Leave
        Dim resultadoValidaData As Boolean

        If supValidaCampo(mskdtVigencia) Then
            If Not sbbButtonBar Is ActiveControl6 AndAlso Not cmdBusca Is ActiveControl6 Then
                If supCampoPreenchido(mskdtVigencia) Then
                    resultadoValidaData = supValidaData(mskdtVigencia, locDtVigencia)

                    If resultadoValidaData Then
                        ' Vigências must be in 2013 or later. For example, 31/12/2012 is refused,
                        ' while 01/01/2013 loads.
                        If Year(CDate(mskdtVigencia.Text)) < 2013 Then
                            Call supSMsgBox("O ano da vigência deverá ser superior a 2012.", vbExclamation)
                            Call supVoltaCampo(mskdtVigencia)
                        Else
                            ' The data load happens only after both the date check and the year
                            ' check pass.
                            Call subCarregaDados(CDate(mskdtVigencia.Text))
                        End If
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the header for the code and ParDtVigencia. When no header exists, the form switches to
    ''' insert mode and can offer to copy the nearest earlier vigência. Afterwards the key fields
    ''' are locked, the grid is loaded and Grava is enabled.
    ''' </summary>
    Private Sub subCarregaDados(ParDtVigencia As Date)
        Dim dsConsulta As New clsContainer
        Dim sqlSELECT As String


        sqlSELECT = "SELECT * FROM PPAConjuntoLancamentoPadronizado "
        sqlSELECT = sqlSELECT & " WHERE idConjuntoLancamento = " & Val(mskcdConjunto.Text)
        sqlSELECT = sqlSELECT & "   AND dtVigencia = " & funSQLAjustaData(ParDtVigencia)

        Call CarregaSQL_PA(sqlSELECT, dsConsulta, False)

        ' Insert mode is decided solely by whether a header row exists for this exact code and
        ' date.
        glfInclusao = False
        If dsConsulta.EOF Then
            glfInclusao = True
            txtdsConjunto.Text = ""
            ' A new set defaults to standard origin (checked) except under a client license.
            chkinFixa.Value = If(fugLicencaUsoCliente(), CheckBoxConstants.vbUnchecked, CheckBoxConstants.vbChecked)

            Dim dataInferior As Date
            ' For example, with vigências 2014-01-01 and 2016-01-01, typing 2015-06-01 offers to
            ' copy 2014-01-01.
            dataInferior = funGetDataInferior(CDate(mskdtVigencia.Text))

            If dataInferior > #1/1/1900# Then

                If supFMsgBox("Deseja carregar os dados existentes referentes a data de vigência " & dataInferior & "?", CInt(vbYesNo + vbQuestion + vbDefaultButton1), 0) = vbYes Then
                    ' The recursive call loads the earlier header and items, but the date field
                    ' still shows the new date. glfInclusao is then forced back to True, so Grava
                    ' inserts a new vigência that carries the copied data.
                    Call subCarregaDados(dataInferior)
                    glfInclusao = True
                    Exit Sub
                End If
            End If

            ' A new vigência with nothing copied is fully editable, and Exclui stays off because
            ' nothing has been stored yet.
            Call subHabilitaTela(True)
            sbbButtonBar.ButtonEnabled("Exclui") = False

        Else
            'Carrega os dados do cadastro
            Call subMontatela(dsConsulta)
        End If

        ' The key fields are locked so the loaded key cannot change under the form until
        ' sbbButtonBar_Limpa.
        mskcdConjunto.Enabled = False
        mskdtVigencia.Enabled = False
        cmdBusca.Enabled = False

        ' The grid is loaded for the vigência read from the header row.
        Call subCarregaGrid(CInt(mskcdConjunto.Text), dsConsulta.FieldByName("dtVigencia").AsDate)

        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub

    ''' <summary>
    ''' Asks the rules engine which rules refer to the current set code in the given service,
    ''' command and field. It returns True when there are none. Otherwise it returns False and puts
    ''' up to the first 15 rule texts into parMensagem, one per line; for example, 20 rules produce
    ''' 15 lines. parMensagem is reset on every call.
    ''' </summary>
    Private Function funPesquisaRegraContabilizacao(ParServico As String, parComando As String, parCampo As String, ByRef parMensagem As String) As Boolean

        Dim dctRegras As New VB6Dictionary
        Dim MotorRegras As New clsMotorRegras
        Dim PosRegra As Short

        parMensagem = ""

        MotorRegras.BancoDados = glbDataBasePAODBC

        ' The set code is passed as the field's value, so only rules that reference this code are
        ' returned.
        dctRegras = MotorRegras.RetornaRegrasPorCampo(ParServico, parComando, parCampo, mskcdConjunto.Text, 0)

        If dctRegras.Count > 0 Then
            ' Positions 0 to 14 are kept, which bounds the length of the message shown to the
            ' user.
            For PosRegra = 0 To dctRegras.Count - 1
                If PosRegra < 15 Then
                    If parMensagem <> "" Then parMensagem = parMensagem & vbNewLine
                    parMensagem = parMensagem & CType(dctRegras.Items(), Object())(PosRegra)
                End If
            Next
            funPesquisaRegraContabilizacao = False
        Else
            funPesquisaRegraContabilizacao = True
        End If

    End Function

    ''' <summary>
    ''' Returns True when the set counts as in use, and then parRegras lists the rules found. It
    ''' also returns True when the query cannot run.
    ''' </summary>
    Private Function funCLPEmUso(ByRef parRegras As String) As Boolean
        Dim sqlPesquisaCLP As String
        Dim recordSet As RecordSetFinanceira

        sqlPesquisaCLP = "SELECT 1 FROM PPAConjuntoLancamentoPadronizado"
        recordSet = New RecordSetFinanceira
        ' Starts as in use, so a failed query blocks the caller.
        funCLPEmUso = True

        ' Looks for another active vigência of the same code, excluding the one on screen.
        sqlPesquisaCLP = sqlPesquisaCLP & " WHERE idConjuntoLancamento = " & Val(mskcdConjunto.Text)
        sqlPesquisaCLP = sqlPesquisaCLP & "   AND dtVigencia <> " & funSQLAjustaData(mskdtVigencia.Text)
        sqlPesquisaCLP = sqlPesquisaCLP & "   AND idSituacao = 0"

        recordSet.setSQL(sqlPesquisaCLP, enuBancoFinanceira.enuBancoPA)

        If recordSet.Exec() Then
            ' OrElse and AndAlso short-circuit. When another active vigência exists, no rule is
            ' checked. Otherwise the four searches run in order and stop at the first one that
            ' finds rules, which leaves its list in parRegras and the result True.
            If Not recordSet.EOF() OrElse (funPesquisaRegraContabilizacao("Financeiro", "LancamentoContabil", "idConjuntoLancamento", parRegras) _
                AndAlso funPesquisaRegraContabilizacao("Financeiro", "ArrecadacaoReceita", "idConjuntoLancamentoOpcional", parRegras) _
                AndAlso funPesquisaRegraContabilizacao("Financeiro", "DeducaoReceita", "idConjuntoLancamentoOpcional", parRegras) _
                AndAlso funPesquisaRegraContabilizacao("Financeiro", "LancamentoContabilDeducao", "idConjuntoLancamento", parRegras)) Then
                ' If all four searches find nothing, the last call leaves parRegras empty and the
                ' result is False. On the other-vigência path the result depends only on what the
                ' caller passed in parRegras.
                funCLPEmUso = parRegras <> ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True when the vigência may be deleted. It first checks movements in the
    ''' documentation database for this code and vigência. When parValidaRegra is set, it then
    ''' checks rule usage through funCLPEmUso. Messages are shown only when
    ''' parMostraMensagemExclusao is set. subMontatela calls it with both flags False, so only
    ''' movements count there.
    ''' </summary>
    Private Function funPodeExcluir(ByVal parMostraMensagemExclusao As Boolean, ByVal parValidaRegra As Boolean, ByRef parExercicio As Short) As Boolean
        Dim parMensagem As String

        parMensagem = ""

        ' The year passed is 2013 when messages are shown, and the vigência's own year otherwise.
        ' parExercicio receives the exercise used in the message.
        If fugExisteRegistroemOutroExercicio("Movimento", "idConjuntoLancamento = " & Val(mskcdConjunto.Text) & " AND dtVigenciaConjunto = " & funSQLAjustaData(mskdtVigencia.Text), CShort(If(parMostraMensagemExclusao, 2013, Year(CDate(mskdtVigencia.Text)))), parExercicio, 0, enuBancoFinanceira.enuBancoDocumentacao) Then
            parMensagem = "Não é possível excluir o CLP pois o mesmo já foi utilizado no Exercício de " & parExercicio
        ElseIf parValidaRegra Then
            ' When the set is not in use, the function returns True at once, skipping the message
            ' handling below.
            If funCLPEmUso(parMensagem) Then
                parMensagem = "Não é possível excluir o CLP pois o mesmo está sendo utilizado nas seguintes regras:" & vbNewLine & parMensagem
            Else
                funPodeExcluir = True
                Exit Function
            End If
        End If

        ' An empty message means neither check blocked the deletion.
        If parMensagem <> "" Then
            If parMostraMensagemExclusao Then
                Call supSMsgBox(parMensagem, vbInformation)
            End If
        Else
            funPodeExcluir = True
        End If
    End Function

    'Retorna a data inferior a data passada por parametro que contem registro para o conjunto de lançamento padronizado selecionado,
    'caso não haja retorna 1/1/1900
    Private Function funGetDataInferior(ParData As Date) As Date
        ' For example, with vigências 2013-01-01 and 2014-01-01 and ParData 2015-01-01, the result
        ' is 2014-01-01. subCarregaDados offers a copy only when the result is later than
        ' 1/1/1900.
        Dim clsSQL As New clsContainer

        CarregaSQL_PA("SELECT MAX(dtVigencia) AS Data FROM PPAConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " & Val(mskcdConjunto.Text) & " AND dtVigencia < " & funSQLAjustaData(ParData), clsSQL, False)

        If Not clsSQL.EOF Then
            funGetDataInferior = clsSQL.FieldByName("Data").AsDate
        Else
            funGetDataInferior = #1/1/1900#
        End If

        clsSQL = Nothing
    End Function

    Private Function funGetUltimoCodigo() As Integer
        Dim sqlSELECT As New clsContainer

        CarregaSQL_PA("SELECT MAX(idConjuntoLancamento) AS ultimoCodigo FROM PPAConjuntoLancamentoPadronizado", sqlSELECT, False)

        ' Suggests one more than the highest code across every vigência. mskcdConjunto_Leave
        ' refuses results above 999999.
        funGetUltimoCodigo = sqlSELECT.FieldByName("ultimoCodigo").AsInteger + 1
    End Function

#End Region

#Region " Eventos do sbbButtonBar "

    ''' <summary>
    ''' Deletes the loaded vigência after these checks in order: permission, usage by funPodeExcluir
    ''' with messages, user confirmation, and menu authorization. Items go before the header, inside
    ''' one transaction with a log entry. The form is cleared afterwards on every path that reaches
    ''' the end. The error handler rolls back, reports the error and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        ' GetInputState is nonzero when mouse or keyboard input is waiting, and only then are
        ' pending messages processed.
        If GetInputState() <> 0 Then
            VB6Methods.DoEvents6()
        End If

        'Verifica se pode excluir
        On Error GoTo Trata_Erro
        ' Returning here leaves the form unchanged, without clearing it.
        If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        Dim exercicio As Short

        If Not funPodeExcluir(True, True, exercicio) Then
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then Exit Sub

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The lock follows the start of the transaction, so both deletions run under it.
            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            Dim clsPARequest As New clsContainerDB
            ' Matching on the vigência date and the set code removes every item row of this
            ' vigência at once. Deleting the children first keeps no item pointing at a removed
            ' header.
            clsPARequest.Inicializar("PPAItensConjuntoLancamentoPadronizado", enuBancoFinanceira.enuBancoPA, TipoParametro.enuPARequest)
            clsPARequest.Servico = enumContainerDBServico.enuDelete
            clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger = CInt(mskcdConjunto.Text)
            clsPARequest.Data.FieldByName("dtVigenciaConjunto").AsDate = CDate(mskdtVigencia.Text)
            clsPARequest.CamposChave = "dtVigenciaConjunto,idConjuntoLancamento"

            If Not clsPARequest.Executar Then
                sugRollback()
            Else
                ' The same request object is reinitialized for the header table.
                clsPARequest.Inicializar("PPAConjuntoLancamentoPadronizado", enuBancoFinanceira.enuBancoPA, TipoParametro.enuPARequest)
                clsPARequest.Servico = enumContainerDBServico.enuDelete
                clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger = CInt(mskcdConjunto.Text)
                clsPARequest.Data.FieldByName("dtVigencia").AsDate = CDate(mskdtVigencia.Text)
                clsPARequest.CamposChave = "dtVigencia,idConjuntoLancamento"

                If Not clsPARequest.Executar Then
                    sugRollback()
                Else
                    clsPARequest = Nothing

                    'Geração do Log
                    glbFuncao = Me.Caption
                    ' The code is formatted to four digits, so 7 is logged as 0007 and 12345 stays
                    ' 12345.
                    glbServico = "Exclusão: " & VB6Methods.Format6(Val(mskcdConjunto.Text), "0000", 0, 0)
                    glbServico = glbServico & " " & "Vigência: " & mskdtVigencia.Text

                    ' When the log entry cannot be written, the whole deletion is rolled back and
                    ' the form is left as it was.
                    If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                        sugRollback()
                        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    supViabilizaBackup()

                    sugCommitTrans()
                End If
            End If
        End If

        ' Reached after a commit and also after a rollback or a refused authorization, so the form
        ' is cleared in those cases too.
        Call supLimpaForm(Me)
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        If GetInputState() <> 0 Then
            VB6Methods.DoEvents6()
        End If


        'Trata Erro
        Exit Sub
' Runs only on an error, because the normal path exits just above.
Trata_Erro:

        Call sugRollback()
        Call sugTrataMensagensSistema()

        Call supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Runs the checks that must pass before saving. Each check shows its own message when it
    ''' fails, except the required-field checks, and the first failure makes the result False. Only
    ''' when every check passes does the function return True.
    ''' </summary>
    Private Function funPodeGravar() As Boolean
        Dim msgRegraUtilizado, camposLCP As String, quantidadeLCPVinculado As Short
        Dim dsForm As clsContainer

        If supCampoPreenchido(mskcdConjunto) Then
            If supCampoPreenchido(txtdsConjunto) Then
                If supCampoPreenchido(mskdtVigencia) Then
                    ' A grid with no rows, or with only one row whose code is 0, counts as having
                    ' no entries.
                    If glfGridData.Dados.Count = 0 Or (glfGridData.Dados.Count = 1 And glfGridData.Dados.FieldByName("idLancamento").AsInteger = 0) Then
                        Call supSMsgBox("Lançamento Padronizado é obrigatório.", vbExclamation)
                        Call supVoltaCampo(trgLancamentos)
                    ElseIf fugLicencaUsoCliente() And (funCLPContabilizacaoDDR() Or funCLPContabilizacaoDDR(, True)) Then
                        Call supSMsgBox("Este Conjunto de Lançamento Contábil Padronizado pertence à Contabilização Automática da DDR e é de uso exclusivo do sistema, portanto, não pode ser modificado ou excluído.", vbExclamation)
                    ElseIf funCLPContabilizacaoDDR() AndAlso chkinFixa.Value = CheckBoxConstants.vbUnchecked Then
                        Call supSMsgBox("Este Conjunto de Lançamento Contábil Padronizado pertence à Contabilização Automática da DDR e deve ser marcado como Padrão.", vbExclamation)
                        Call supVoltaCampo(chkinFixa)
                    ElseIf fugRetornaValorCombo(cboSituacao) = 1 And glfSituacaoAtual = 0 AndAlso funCLPEmUso(msgRegraUtilizado) Then
                        Call supSMsgBox("Não é possível desativar o CLP pois o mesmo está sendo utilizado nas seguintes regras:" & vbNewLine & msgRegraUtilizado, vbInformation)
                    Else
                        ' Joins every row's code, for example "5,12,30". The first three option
                        ' checks refuse the save when fugOpcaoMarcadaLCP reports the option and
                        ' its count differs from the number of grid rows; for example, 2 out of 3
                        ' rows is refused. The next three refuse it when the count differs from 1.
                        camposLCP = glfGridData.Dados.FieldByName("idLancamento").Join(",")

                        'Valida qual tipo de lançamento padronizado foi selecionado, se existir mais de um LCP com tipo de lançamento contábil " Implantação de Saldos" mostrar mensagem
                        If fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_ImplantacaoSaldos, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> glfGridData.Dados.Count Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há LCPs com o Tipo de Lançamento Contábil marcado como Implantação de Saldos, mas nem todos o LCPs vinculados ao CLP são do tipo Implantação de Saldos.", vbExclamation)
                        ElseIf fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_EncerramentoExercicio, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> glfGridData.Dados.Count Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há LCPs com o Tipo de Lançamento Contábil marcado como Encerramento de Exercício, mas nem todos o LCPs vinculados ao CLP são do tipo Encerramento de Exercício.", vbExclamation)
                        ElseIf fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_UtilizarSomenteSeVinculadoCLP, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> glfGridData.Dados.Count Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há LCPs com a opção Utilizar somente se vinculado a um CLP desmarcada.", vbExclamation)
                        ElseIf fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_MontagemPagar, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> 1 Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há mais de um LCP marcado como Conta de Crédito correspondente ao Montagem a Pagar.", vbExclamation)
                        ElseIf fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_ClasseControle, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> 1 Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há mais de um LCP marcado como Conta de Crédito correspondente a Classe de Controle.", vbExclamation)
                        ElseIf fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_ContaAdiantamento, quantidadeLCPVinculado) AndAlso quantidadeLCPVinculado <> 1 Then
                            Call supSMsgBox("Não é possível gravar o CLP pois há mais de um LCP marcado como Conta de Débito correspondente a Conta de Adiantamento.", vbExclamation)
                        ElseIf fugRetornaValorCombo(cboSituacao) = 0 And glfSituacaoAtual = 1 AndAlso Not fugTodosLCPAtivos(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), glfGridData.Dados.Count) Then
                            Call supSMsgBox("Não é possível ativar o CLP pois há pelo menos um LCP desativado no mesmo.", vbExclamation)
                        Else
                            dsForm = New clsContainer

                            ' Under a client license an active set is refused when its code has a
                            ' standard-origin row at another vigência but not at this one. In that
                            ' case the form is cleared before returning False.
                            If Not chkinFixa.Enabled And fugRetornaValorCombo(cboSituacao) = 0 Then
                                    Call CarregaSQL_PA("SELECT inFixa FROM PPAConjuntoLancamentoPadronizado " & "WHERE inFixa = 1 AND idConjuntoLancamento = " & Val(mskcdConjunto.Text) & "  AND dtVigencia = " & funSQLAjustaData(mskdtVigencia.Text), dsForm, False)
                                    If dsForm.EOF Then
                                        Call CarregaSQL_PA("SELECT inFixa FROM PPAConjuntoLancamentoPadronizado " & "WHERE inFixa = 1 AND idConjuntoLancamento = " & Val(mskcdConjunto.Text), dsForm, False)
                                        If Not dsForm.EOF Then
                                            Call supSMsgBox("O código do CLP " & mskcdConjunto.Text & " já esta sendo utilizado com indicador de origem = padrão.", vbExclamation)
                                            Call sbbButtonBar_Limpa()
                                            dsForm = Nothing
                                            Exit Function
                                        End If
                                    End If
                                    dsForm = Nothing
                            End If
                            funPodeGravar = True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' All vigências of a code share one protocol value. The value of the earliest vigência is
    ''' reused, and a new GUID is generated only when the code has no rows yet. If the query fails,
    ''' the function returns without a value assigned.
    ''' </summary>
    Private Function funGeraProtocolo(ParID As Integer) As String
        Dim clsSQL As New RecordSetFinanceira
        Dim SQL As String = "SELECT TOP 1 cdProtocoloIdentificacao FROM PPAConjuntoLancamentoPadronizado WHERE idConjuntoLancamento = " & ParID & " ORDER BY dtVigencia"

        clsSQL.setSQL(SQL, enuBancoFinanceira.enuBancoPA)

        If clsSQL.Exec() Then
            If clsSQL.EOF Then
                funGeraProtocolo = fugGeraGUID()
            Else
                funGeraProtocolo = CStr(clsSQL.Item("cdProtocoloIdentificacao"))
            End If

            clsSQL = Nothing
        End If
    End Function

    ''' <summary>
    ''' Saves the loaded vigência. Grava first removes a trailing empty row, runs funPodeGravar and
    ''' checks authorization. Inside one transaction it then inserts or updates the header, deletes
    ''' all items of the vigência, re-inserts one item per grid row and writes the log. The form is
    ''' cleared after a commit, a rollback or a refused authorization, but not when validation
    ''' fails.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If GetInputState() <> 0 Then
            VB6Methods.DoEvents6()
        End If

        Dim clsPARequest As New clsContainerDB
        Dim itensGravados As Boolean

        Try
            If Not supPermiteGravacao(Me, False, True) Then Exit Sub

            ' Only a last row with code 0 is dropped, and only when other rows exist. A lone empty
            ' row is left for funPodeGravar to reject.
            If glfGridData.Dados.Count > 1 Then
                glfGridData.Dados.MoveLast()

                If glfGridData.Dados.FieldByName("idLancamento").AsInteger = 0 Then
                    glfGridData.Dados.Delete()
                End If
            End If

            ' Exiting here keeps the user's edits on screen.
            If Not funPodeGravar() Then
               Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Every write below runs inside this transaction, and each failure calls
                ' sugRollback.
                sugBeginTrans()

                SugBloqueiaAcessoMultiUsuario()

                'Grava a tabela PPAConjuntoLancamentoPadronizado
                clsPARequest.Inicializar("PPAConjuntoLancamentoPadronizado", enuBancoFinanceira.enuBancoPA, TipoParametro.enuPARequest)
                ' glfInclusao, set by subCarregaDados, decides between insert and update.
                clsPARequest.Servico = If(glfInclusao, enumContainerDBServico.enuInsert, enumContainerDBServico.enuUpdate)
                clsPARequest.CamposChave = "idConjuntoLancamento,dtVigencia"
                ' The protocol is computed for both insert and update and is listed in
                ' CamposSomenteParaInsert.
                clsPARequest.CamposSomenteParaInsert = "cdProtocoloIdentificacao"
                clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger = CInt(mskcdConjunto.Text)
                clsPARequest.Data.FieldByName("dtVigencia").AsDate = CDate(mskdtVigencia.Text)
                clsPARequest.Data.FieldByName("dsConjuntoLancamento").AsString = Trim(txtdsConjunto.Text)
                clsPARequest.Data.FieldByName("inFixa").AsString = chkinFixa.Value
                clsPARequest.Data.FieldByName("CdUsuario").AsInteger = glbcdUsuarioAutentica
                clsPARequest.Data.FieldByName("idSituacao").AsInteger = fugRetornaValorCombo(cboSituacao)
                clsPARequest.Data.FieldByName("idCLP").AsString = Trim(txtIdentificador.Text)
                clsPARequest.Data.FieldByName("dtAlteracao").AsDate = Now()
                clsPARequest.Data.FieldByName("cdProtocoloIdentificacao").AsString = funGeraProtocolo(clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger)

                If Not clsPARequest.Executar Then
                    sugRollback()
                Else
                    clsPARequest = Nothing
                    ' A new request object is created for the items table after the header write.
                    VB6SpecialMethods.AutoNew6(clsPARequest)

                    'Conjunto de Lançamento Padronizados
                    clsPARequest.Inicializar("PPAItensConjuntoLancamentoPadronizado", enuBancoFinanceira.enuBancoPA, TipoParametro.enuPARequest)
                    ' Items are replaced as a whole, so rows removed from the grid disappear from
                    ' the table without being tracked one by one.
                    clsPARequest.Servico = enumContainerDBServico.enuDelete
                    clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger = CInt(mskcdConjunto.Text)
                    clsPARequest.Data.FieldByName("dtVigenciaConjunto").AsDate = CDate(mskdtVigencia.Text)
                    clsPARequest.CamposChave = "dtVigenciaConjunto,idConjuntoLancamento"

                    If Not clsPARequest.Executar Then
                        sugRollback()
                    Else
                        itensGravados = True

                        ' The loop starts at the first row so every grid row is inserted.
                        glfGridData.Dados.MoveFirst()

                        Do Until glfGridData.Dados.EOF

                            ' The same request is reused for each row, with its service and fields
                            ' overwritten on each pass.
                            clsPARequest.Servico = enumContainerDBServico.enuInsert
                            clsPARequest.Data.FieldByName("idConjuntoLancamento").AsInteger = CInt(mskcdConjunto.Text)
                            clsPARequest.Data.FieldByName("dtVigenciaConjunto").AsDate = CDate(mskdtVigencia.Text)
                            clsPARequest.Data.FieldByName("idLancamento").AsInteger = glfGridData.Dados.FieldByName("idLancamento").AsInteger
                            clsPARequest.Data.FieldByName("CdUsuario").AsInteger = glbcdUsuarioAutentica
                            clsPARequest.Data.FieldByName("dtAlteracao").AsDate = Now()

                            ' A failed insert rolls back the header and the items already written,
                            ' and skips the log.
                            If Not clsPARequest.Executar Then
                                sugRollback()
                                itensGravados = False
                                Exit Do
                            End If

                            glfGridData.Dados.MoveNext()
                        Loop

                        ' The log entry records whether the save was an insertion or an
                        ' alteration, together with the code and the vigência.
                        If itensGravados Then
                            'Geração do Log
                            glbFuncao = Me.Caption

                            If Not glfInclusao Then
                                glbServico = "Alteração:"
                            Else
                                glbServico = "Inclusão:"
                            End If
                            glbServico = glbServico & " Conjunto: " & mskcdConjunto.Text

                            glbServico = glbServico & " " & "Vigência: " & mskdtVigencia.Text

                            If Not funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                                sugRollback()
                            Else
                                supViabilizaBackup()

                                sugCommitTrans()
                            End If
                        End If
                    End If
                End If
            End If

            ' Cleared after a commit, a rollback or a refused authorization alike.
            Call sbbButtonBar_Limpa()

            If GetInputState() <> 0 Then
                VB6Methods.DoEvents6()
            End If

        Catch ex As Exception

            ' Any exception rolls back, reports the error and clears the form. Finally then
            ' restores the mouse pointer.
            Call sugRollback()

            Call sugTrataMensagensSistema()

            Call supLimpaForm(Me)

        Finally
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Prints every set vigência with its entries, starting a new group whenever the code or the
    ''' vigência changes. The report runs only when the query log entry is written.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim recordSet As RecordSetFinanceira
        Dim Linha As String
        Dim linhaTracejada As String
        Dim conjunto As Integer
        Dim vigencia As Date

        recordSet = New RecordSetFinanceira
        Linha = ""

        glbFuncao = Me.Caption
        glbServico = "Relatório: " & "Relação de CLP´s"

        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Call funParametrosRelatorio("CPcetil", 908, 87, "I", "Relação de CLP´s", _
                                           "<@                                      @>" & _
                                           "                   Relação de CLP´s" & _
                                           "                                          Folha: " & ChrW(14) & "####", _
                                           "<@                                              @>", _
                                           " ")

            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Working line buffer of 132 spaces. supMontaLinha places each text at a given
            ' position, and supImprimeLinha prints the buffer.
            Linha = VB6Methods.String6(132, " ")

            glbSQL = "SELECT CLP.idConjuntoLancamento, CLP.dtVigencia, dsConjuntoLancamento, "
            glbSQL = glbSQL & " iif(CLP.idSituacao = 0,'Ativado','Desativado') as dsSituacao, Lancamento.idLancamento, dsLancamento, idTipoCredito, idTipoDebito, "
            glbSQL = glbSQL & " cdContaDebito, cdContaCredito, "
            glbSQL = glbSQL & " IIF(idTipoCredito = 1, 'Conta Contábil', IIF(idTipoCredito = 2, 'Grupo Assunto', IIF(idTipoCredito = 3,'Referência','Elemento Comum'))) dsTipoCredito, "
            glbSQL = glbSQL & " IIF(idTipoDebito = 1, 'Conta Contábil',  IIF(idTipoDebito = 2 , 'Grupo Assunto', IIF(idTipoDebito = 3, 'Referência','Elemento Comum'))) dsTipoDebito "
            ' Each set vigência is joined to its items, and each item to its entry version with
            ' the latest dtVigencia not after the set's vigência.
            glbSQL = glbSQL & " FROM PPAConjuntoLancamentoPadronizado CLP inner join PPAItensConjuntoLancamentoPadronizado ItensCLP "
            glbSQL = glbSQL & " ON CLP.idConjuntoLancamento = ItensCLP.idConjuntoLancamento"
            glbSQL = glbSQL & " AND CLP.dtVigencia = ItensCLP.dtVigenciaConjunto"
            glbSQL = glbSQL & " INNER JOIN PPALancamentoPadronizado Lancamento "
            glbSQL = glbSQL & " ON Lancamento.idLancamento = ItensCLP.idLancamento"
            glbSQL = glbSQL & " AND Lancamento.dtvigencia ="
            glbSQL = glbSQL & "                       (SELECT MAX(dtVigencia) FROM ppalancamentopadronizado Lancamento2"
            glbSQL = glbSQL & "                              Where Lancamento2.idLancamento = ItensCLP.idLancamento"
            glbSQL = glbSQL & "                                AND Lancamento2.dtVigencia <= ItensCLP.dtVigenciaConjunto)"
            glbSQL = glbSQL & " ORDER BY CLP.idConjuntoLancamento, CLP.dtVigencia"

            recordSet.setSQL(glbSQL, enuBancoFinanceira.enuBancoPA)

            If (recordSet.Exec()) Then
                ' An empty result shows a message, clears the form and ends without starting the
                ' report.
                If recordSet.EOF() Then
                    recordSet = Nothing
                    Call supSMsgBox("Não existem informações a serem impressas!", vbExclamation)
                    Call supLimpaForm(Me)
                    Exit Sub
                End If

                ' When SISTEMA_ENTRADA equals the value tested, glbDataBaseODBC is pointed at the
                ' CP connection while the report starts, then set to the ST connection afterwards.
                If SISTEMA_ENTRADA = "STcetil" Then glbDataBaseODBC = glbDataBaseCPODBC

                If supInicializaRelatorio(908, "<@ " & glbnmEstado & "@>  <@ " & glbnmPrefeitura & "@>", Nothing) Then
                    If SISTEMA_ENTRADA = "STcetil" Then glbDataBaseODBC = glbDataBaseSTODBC

                    ' The loop stops early when the user cancels the report.
                    Do While Not recordSet.EOF

                       If glbRelatorioCancelado Then Exit Do

                       ' After a page break, the column headings are printed again. If the new
                       ' page continues the same set, a dashed line is printed under the headings.
                       If glbSaltouPagina <> 0 Then
                          Call supMontaLinha(Linha, "CLP", 3, "D", 4)
                          Call supMontaLinha(Linha, "A partir de", 11, "E", 9)
                          Call supMontaLinha(Linha, "Descrição", 9, "E", 22)
                          Call supImprimeLinha(Linha, "")

                          Call supMontaLinha(Linha, "Situação", 8, "E", 9)

                          Call supMontaLinha(Linha, "LCP", 3, "E", 22)
                          Call supMontaLinha(Linha, "Descrição", 9, "E", 27)

                          Call supMontaLinha(Linha, "Tipo de Débito", 14, "E", 72)
                          Call supMontaLinha(Linha, "Tipo", 4, "E", 88)
                          Call supMontaLinha(Linha, "Débito", 6, "E", 94)

                          Call supMontaLinha(Linha, "Tipo de Crédito", 15, "E", 102)
                          Call supMontaLinha(Linha, "Tipo", 4, "E", 119)
                          Call supMontaLinha(Linha, "Crédito", 7, "E", 125)

                          Call supImprimeLinha(Linha, "")

                          If conjunto = recordSet!idConjuntoLancamento Then
                              linhaTracejada = VB6Methods.String6(CInt("132"), "-")
                              Call supImprimeLinha(linhaTracejada, "")
                          End If
                       End If

                       ' conjunto and vigencia start at 0 and the default date, so the first
                       ' record always opens a group, unless its code is 0.
                       If conjunto <> recordSet!idConjuntoLancamento Or (conjunto = recordSet!idConjuntoLancamento And recordSet!dtVigencia <> vigencia) Then
                          linhaTracejada = VB6Methods.String6(CInt("132"), "-")
                          Call supImprimeLinha(linhaTracejada, "")
                          Call supMontaLinha(Linha, recordSet!idConjuntoLancamento, 6, "D", 1)
                          Call supMontaLinha(Linha, recordSet!dtVigencia, 11, "E", 9)
                          Call supMontaLinha(Linha, recordSet!dsConjuntoLancamento, 100, "E", 22)

                          Call supImprimeLinha(Linha, "")
                          ' The situation is placed in the buffer but not printed yet, so it comes
                          ' out on the same line as the group's first entry.
                          Call supMontaLinha(Linha, recordSet!dsSituacao, 11, "E", 9)
                       End If

                       Call supMontaLinha(Linha, recordSet!idLancamento, 6, "D", 19)
                       Call supMontaLinha(Linha, Strings.Left(CStr(recordSet!dsLancamento), 40), 40, "E", 27)
                       Call supMontaLinha(Linha, Strings.Left(CStr(recordSet!dsTipoDebito), 14), 14, "E", 72)

                       ' For debit accounts of type Conta Contábil, idContaContabil is placed as a
                       ' single character beside the debit code. The credit side does the same
                       ' further along the line.
                       If recordSet!idTipoDebito = enuTipoContaLCP.enuContaContabil Then
                          If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & recordSet!cdContaDebito & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                              Call supMontaLinha(Linha, clsCache.Data.FieldByName("idContaContabil").AsString, 1, "E", 89)
                          End If
                       End If

                       Call supMontaLinha(Linha, recordSet!cdContaDebito, 6, "D", 94)

                       Call supMontaLinha(Linha, Strings.Left(CStr(recordSet!dsTipoCredito), 15), 15, "E", 102)
                       Call supMontaLinha(Linha, recordSet!cdContaCredito, 6, "D", 126)

                       If recordSet!idTipoCredito = enuTipoContaLCP.enuContaContabil Then
                          If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & recordSet!cdContaCredito & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                             Call supMontaLinha(Linha, clsCache.Data.FieldByName("idContaContabil").AsString, 1, "E", 120)
                          End If
                       End If

                       Call supImprimeLinha(Linha, "")
                       ' The group keys are saved only after the line is printed, so the next
                       ' record is compared with this one.
                       conjunto = recordSet!idConjuntoLancamento
                       vigencia = recordSet!dtVigencia
                       recordSet.MoveNext()
                    Loop
                End If

                If SISTEMA_ENTRADA = "STcetil" Then glbDataBaseODBC = glbDataBaseSTODBC

                Call ImprimeRodapeRelatorioRel()
                Call supFinalizaRelatorio(Nothing)

                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

                Call supLimpaForm(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: it empties the fields, reloads an empty grid and
    ''' snapshot with code 0, turns insert mode off, sets the situation to 0, disables editing and
    ''' returns focus to the code.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskdtVigencia.Text = ""
        mskdtVigencia.Enabled = False
        locDtVigencia = ""
        chkinFixa.Value = CheckBoxConstants.vbUnchecked
        cmdBusca.Enabled = False
        cboSituacao.ListIndex = 0
        lblSituacao.Enabled = True
        cboSituacao.Enabled = True
        txtdsConjunto.Text = ""
        txtIdentificador.Text = ""

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' Code 0 also leaves grid insertion disabled.
        subCarregaGrid(0, #1/1/1900#)

        glfInclusao = False
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Under a client license the technical notes button stays disabled after a clear.
        If fugLicencaUsoCliente() Then
            sbbButtonBar.ButtonEnabled("Anotações Técnicas") = False
        End If

        glfSituacaoAtual = 0

        ' Disables the description, the identifier and the grid. The situation combo is enabled
        ' separately above.
        Call subHabilitaTela(False)
        mskcdConjunto.Text = ""
        mskcdConjunto.Enabled = True
        Call subVoltaCampo(mskcdConjunto)
    End Sub

    ''' <summary>
    ''' Handles the extra toolbar buttons, which open the standardized-entry form or the technical
    ''' notes.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ParEvento As String) Handles sbbButtonBar.OutrosEventos
        Select Case ParEvento
            Case "Lançamentos Contábeis Padronizados"
                ' Disables this form and, under the CPWIN module, menu item 6 of
                ' mnuConfiguracoesContabilizacao, so neither can be used while the other form is
                ' open.
                Me.Enabled = False

                If fugModuloCPWIN() Then
                    If fugMdiPrincipal.mnuConfiguracoesContabilizacao(6).Visible Then
                        fugMdiPrincipal.mnuConfiguracoesContabilizacao(6).Enabled = False
                    End If
                End If

                frmLancamentoPadronizado.subMostraTela()

                ' Waits until the other form reports it has finished. It sleeps 20 ms and
                ' processes messages on each pass, which keeps the interface responsive. This form
                ' and the menu item are re-enabled only after the wait ends.
                While frmLancamentoPadronizado.Executando
                    System.Threading.Thread.Sleep(20)
                    VB6Methods.DoEvents6()
                End While

                Me.Enabled = True

                If fugModuloCPWIN() Then
                    If fugMdiPrincipal.mnuConfiguracoesContabilizacao(6).Visible Then
                        fugMdiPrincipal.mnuConfiguracoesContabilizacao(6).Enabled = True
                    End If
                End If

            Case "Anotações Técnicas"
                Using frmAnotacao As New frmAnotacaoTecnica
                    frmAnotacao.Tela = enumTelas.enuTela_ConjuntoLancamentosPadronizados
                    frmAnotacao.Show(1, Nothing)
                End Using
        End Select

    End Sub
#End Region

#Region " Eventos do trgLancamentos "

    ''' <summary>
    ''' Supplies tooltips for the debit (column 6) and credit (column 9) account cells, according to
    ''' the side's type: 1 gives the account description and level, 2 the subject group, 3 the
    ''' reference and 4 the common element. Any other type gives no tooltip.
    ''' </summary>
    Private Sub trgLancamentos_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgLancamentos.FetchToolTip
        Dim cdConta As Integer
        Dim idTipoContaLCP As Short

        ' Moves the grid data cursor to the hovered row, so FieldByName below reads that row.
        glfGridData.Dados.Index = Row

        ' Any column other than 6 reads the credit side, but only columns 6 and 9 pass the InInt
        ' test below.
        If Col = 6 Then
            cdConta = glfGridData.Dados.FieldByName("cdContaDebito").AsInteger
            idTipoContaLCP = glfGridData.Dados.FieldByName("idTipoDebito").AsInteger
        Else
            cdConta = glfGridData.Dados.FieldByName("cdContaCredito").AsInteger
            idTipoContaLCP = glfGridData.Dados.FieldByName("idTipoCredito").AsInteger
        End If

        ' A value is set only when the lookup finds a record, and otherwise Value is left
        ' unchanged.
        If InInt(Col, "6,9") Then
            Select Case idTipoContaLCP

                Case 1
                    If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoCP, "ContaContabil", "cdContaContabil = " & cdConta & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)) Then
                        Value = clsCache.Data.FieldByName("dsContaContabil").AsString & " - Nível: " & clsCache.Data.FieldByName("cdNivelContabil").AsString
                    End If

                Case 2
                    If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoPA, "PPAGrupoAssunto", "cdGrupoAssunto = " & cdConta) Then
                        Value = clsCache.Data.FieldByName("dsGrupoAssunto").AsString
                    End If

                Case 3
                    If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoPA, "PPAContabilizacaoReferencia", "idContabilizacaoReferencia = " & cdConta) Then
                        Value = clsCache.Data.FieldByName("dsReferencia").AsString
                    End If

                Case 4
                    If clsCache.LocalizarRegistro(enuBancoFinanceira.enuBancoPA, "PPAElementoComum", "idElementoComum = " & cdConta) Then
                        Value = clsCache.Data.FieldByName("dsElementoComum").AsString
                    End If
            End Select
        End If
    End Sub


#End Region

    ''' <summary>
    ''' The filled-field check is run for its own effect, and its result is not used here.
    ''' </summary>
    Private Sub txtdsConjunto_Leave() Handles txtdsConjunto.Leave

        If supValidaCampo(txtdsConjunto) Then

            supCampoPreenchido(txtdsConjunto)

        End If
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over set vigências, limited to one code when parcdConjunto is not
    ''' 0. It returns the selection, or an empty result when nothing was picked.
    ''' </summary>
    Private Function funSelecionaConjunto(parcdConjunto As Integer) As String
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' The database name is cleared first so that platforms other than 1 connect only through
        ' the ODBC string.
        glbNomeDatabase = ""
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBasePAODBC.Connect
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBasePA
        End If

        glbTituloConsulta = "Conjuntos de Lançamentos Padronizados"
        glbNomeTabela = "PPAConjuntoLancamentoPadronizado"
        glbCampo = "@idConjuntoLancamento dsConjuntoLancamento dtVigencia idSituacao"
        ' mskcdConjunto_Leave reads the selection back as the code followed by the date, in this
        ' order.
        glbRetorno = "idConjuntoLancamento dtVigencia"

        glbSQL = "SELECT DISTINCT idConjuntoLancamento, dsConjuntoLancamento, dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao "
        glbSQL = glbSQL & "  FROM PPAConjuntoLancamentoPadronizado"

        ' A code of 0 lists every set.
        If parcdConjunto <> 0 Then
            glbSQL = glbSQL & " WHERE idConjuntoLancamento = " & parcdConjunto
        End If

        glbSQL = glbSQL & " ORDER BY idConjuntoLancamento, dtVigencia, idSituacao"
        glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
        glbTamanhoColunas = "7 40 10 12"

        Call sugConsultaTabela(glbSQL)

        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

        ' cmdBusca_Click sets glbItemSelect back to Null after use. Without a selection, the
        ' function's String result is left unassigned, which compares equal to "" in the caller.
        If Not IsNull(glbItemSelect) Then funSelecionaConjunto = glbItemSelect
    End Function

    ''' <summary>
    ''' Fills the header from a stored row and remembers its situation. Exclui and editing are
    ''' enabled only when the set is not a standard-origin set under a client license and has no
    ''' movements. The situation combo is left enabled, so a set with movements can still be
    ''' deactivated.
    ''' </summary>
    Private Sub subMontatela(ParConsulta As clsContainer)

        'Carrega dados da consulta
        Call sugPosicionaCombo(cboSituacao, ParConsulta.FieldByName("idSituacao").AsInteger)
        txtdsConjunto.Text = ParConsulta.FieldByName("dsConjuntoLancamento").AsString
        txtIdentificador.Text = ParConsulta.FieldByName("idCLP").AsString
        chkinFixa.Value = ParConsulta.FieldByName("inFixa").AsInteger

        ' This stored situation is what funPodeGravar compares with the combo.
        glfSituacaoAtual = ParConsulta.FieldByName("idSituacao").AsInteger

        Dim exercicio As Short

        Dim bloquearExclusao As Boolean
        ' Both flags are False, so only movements are checked and no message is shown.
        bloquearExclusao = Not funPodeExcluir(False, False, exercicio)

        ' The notice appears only for active sets, because deactivating is the only change still
        ' allowed.
        If bloquearExclusao And fugRetornaValorCombo(cboSituacao) = 0 Then
            Call supSMsgBox("Existem movimentos realizados para esse CLP no Exercício de " & exercicio & ", o mesmo só poderá ser desativado.", vbInformation)
        End If

        ' Editing follows the same decision as deleting, through the Exclui button's state.
        sbbButtonBar.ButtonEnabled("Exclui") = Not (fugLicencaUsoCliente() And chkinFixa.Value = CheckBoxConstants.vbChecked) And Not bloquearExclusao
        Call subHabilitaTela(sbbButtonBar.ButtonEnabled("Exclui"))
    End Sub

    ''' <summary>
    ''' Toggles the description, the identifier and the grid, then rebuilds the grid so the change
    ''' takes effect. The situation combo and the standard-origin box are not touched.
    ''' </summary>
    Private Sub subHabilitaTela(ParHabilita As Boolean)

        txtdsConjunto.Enabled = ParHabilita
        txtIdentificador.Enabled = ParHabilita

        glfGridData.Editavel = ParHabilita

        glfGridData.MontaGrid()

    End Sub

    ''' <summary>
    ''' Returns True when the chosen entries include one marked for automatic DDR accounting at the
    ''' vigência on screen.
    ''' </summary>
    Private Function funCLPContabilizacaoDDR(Optional ParLancamento As Integer = -1, Optional ParVerificarAnterior As Boolean = False) As Boolean
        Dim camposLCP As String, quantidadeLCPVinculado As Short

        funCLPContabilizacaoDDR = False

        ' With no arguments, the codes come from the rows currently in the grid.
        If ParLancamento = -1 And Not ParVerificarAnterior Then
            camposLCP = glfGridData.Dados.FieldByName("idLancamento").Join(",")
        ElseIf ParLancamento > -1 Then
            camposLCP = ParLancamento
        ElseIf ParVerificarAnterior And glfConjuntoLancamentoAnterior.Count > 0 Then
            camposLCP = glfConjuntoLancamentoAnterior.FieldByName("idLancamento").Join(",")
        Else
            camposLCP = ""
        End If
        ' An empty code list, such as an empty snapshot or a negative code other than -1, gives
        ' False without running the option check.
        If camposLCP <> "" AndAlso fugOpcaoMarcadaLCP(camposLCP, VB6Methods.CDate6(mskdtVigencia.Text), enumTipoLancamentoPadronizado.TipoLancamentoPadronizado_ContabilizacaoAutomaticaDDR, quantidadeLCPVinculado) Then
            funCLPContabilizacaoDDR = quantidadeLCPVinculado > 0
        End If
    End Function

End Class
