' Lists the funded-debt movements recorded for one management unit over a date range and exports
' them to a spreadsheet. The user picks the unit, the dates, a movement kind from the action
' combo, whether reversals count, and extra conditions in the filter grid. sbbButtonBar_Consulta
' builds a SELECT from these inputs, loads the rows into glfGridDivida.Dados and calls
' subAtualizaValores, which fills the balance panel only when the filter names a debt code.
' sbbButtonBar_Imprime then writes the visible grid columns and, when that panel is shown, its
' captions to the spreadsheet. The unit field drives the filter object: each accepted unit
' rebuilds the filter for that unit and locks the field until sbbButtonBar_Limpa reopens it.
Imports VBLibrary

Partial Public Class frmConsultaDividaFundada
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Filter object bound to trgFiltro. It is rebuilt for the current unit by subCarregaFiltro,
    ''' mskcdUG_Leave and sbbButtonBar_Limpa, and its funGeraWhere output is merged into the query
    ''' by funRetornaClausulaWhere.
    ''' </summary>
    Dim glfFiltros As clsFiltro
    ''' <summary>
    ''' One-column container (dsCampo) holding the captions of the fields offered in the filter
    ''' grid, handed to every sub_Inicializa_LOA call.
    ''' </summary>
    Dim glfCamposFiltro As SULibrary.clsContainer
    ''' <summary>
    ''' Set at the end of Form_Load so that the first Paint clears the form exactly once.
    ''' </summary>
    Dim glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Declared WithEvents so FetchToolTip can be handled here. Its Dados container holds the query
    ''' result read by the tooltip, the summary and the print routine.
    ''' </summary>
    Dim WithEvents glfGridDivida As SULibrary.clsGridData
    Dim glfCadastroDivida As clsCadDividaFundada

    ''' <summary>
    ''' Rejects the combo when fugRetornaValorCombo returns a negative value. The items loaded by
    ''' subCarregaAcoes carry ItemData 0 to 4.
    ''' </summary>
    Private Sub cboAcao_Leave() Handles cboAcao.Leave

        If supValidaCampo(cboAcao) Then
            If fugRetornaValorCombo(cboAcao) < 0 Then
                supSMsgBox("É necessário selecionar uma ação válida.", vbExclamation)
                supVoltaCampo(cboAcao)
            End If
        End If

    End Sub


    ''' <summary>
    ''' The steps run in dependency order. The filter object and filter container exist before
    ''' subCarregaFiltro uses them, and the grid wrapper exists and is bound to trgConsulta before
    ''' subMontaGrid adds its fields.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        ' Any error jumps to L0, which shows the translated message and then uses Resume to run
        ' the failing statement again.
        On Error GoTo L0

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        glfFiltros = New clsFiltro

        glfCamposFiltro = New SULibrary.clsContainer

        ' The grid is for viewing only: no rows can be inserted or deleted, and a trailing empty
        ' row is kept when leaving.
        glfGridDivida = fugLiberaCriaGridData(glfGridDivida)

        glfGridDivida.PermiteInserirRegistros = False
        glfGridDivida.ExcluirLinhaVaziaAoSair = False
        glfGridDivida.PermiteExcluirRegistros = False
        glfGridDivida.Grid = trgConsulta

        ' subCarregaFiltro reads mskcdUG.Text, which may still be empty here; Val then yields 0
        ' for the unit.
        Call subCarregaAcoes()

        Call subCarregaFiltro()

        Call subMontaGrid()

        ' Raised last so the clearing in Form_Paint happens only after the whole setup has
        ' finished.
        glfPrimeiraVez = True

        'INICIALIZAÇÃO DOS DADOS NECESSÁRIOS PARA O FUNCIONAMENTO DO RELATÓRIO:
        Call funParametrosRelatorio(SISTEMA_ENTRADA, 913, 87, "I", "Consulta Movimento da Dívida Fundada", _
                                   "<@                                      @>Movimento da Dívida Fundada                      Folha: " & ChrW(14) & "####", _
                                   "<@                                      @>       <@                      @>", _
                                   " ")

        Exit Sub
L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Resume

    End Sub

    ''' <summary>
    ''' Adds three rows to the caption container, each by Insert and then assigning its text.
    ''' MoveFirst puts the current record on the first caption before the container is handed to the
    ''' filter object.
    ''' </summary>
    Private Sub subCarregaFiltro()

        glfCamposFiltro.AddField("dsCampo", enuContainerDataType.cdTString)

        glfCamposFiltro.Insert()
        glfCamposFiltro.FieldByName("dscampo").AsString = "Código da Dívida"

        glfCamposFiltro.Insert()
        glfCamposFiltro.FieldByName("dscampo").AsString = "Conta Contábil Dívida"

        glfCamposFiltro.Insert()
        glfCamposFiltro.FieldByName("dscampo").AsString = "Credor"

        glfCamposFiltro.MoveFirst()

        ' The same arguments are used in mskcdUG_Leave and sbbButtonBar_Limpa, so the filter
        ' always reflects the unit typed at the time of the call.
        Call glfFiltros.sub_Inicializa_LOA(trgFiltro, Val(mskcdUG.Text), GARMETIX.Financeira.Dominio.enuCamposDoFiltro.enuTodosCampos, Me, True, enuPosicaoDados.enuPosicaoEspecifica, #1/1/1900#, False, glfCamposFiltro)


    End Sub

    ''' <summary>
    ''' Each item's ItemData equals its position (0 to 4). funRetornaClausulaWhere branches on
    ''' ListIndex rather than ItemData, so reordering these AddItem calls changes which movement
    ''' types each entry selects.
    ''' </summary>
    Private Sub subCarregaAcoes()

        Try
            cboAcao.Clear()

            cboAcao.AddItem("1. Todos os Movimentos")
            cboAcao.ItemData(cboAcao.NewIndex) = 0
            cboAcao.AddItem("2. Baixas")
            cboAcao.ItemData(cboAcao.NewIndex) = 1
            cboAcao.AddItem("3. Acréscimos")
            cboAcao.ItemData(cboAcao.NewIndex) = 2
            cboAcao.AddItem("4. Refinanciamentos")
            cboAcao.ItemData(cboAcao.NewIndex) = 3
            cboAcao.AddItem("5. Alteração do Grau de Exigibilidade")
            cboAcao.ItemData(cboAcao.NewIndex) = 4
            ' Defaults to index 0, which funRetornaClausulaWhere treats as every movement type.
            cboAcao.ListIndex = 0

        Catch e As Exception
            ' Reports through the compatibility Err object rather than the caught exception
            ' variable.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' Paint fires many times. The flag limits supLimpaForm to the first paint after Form_Load,
    ''' once the controls are on screen.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        If glfPrimeiraVez Then

            glfPrimeiraVez = False

            Call supLimpaForm(Me)

        End If

    End Sub

    ''' <summary>
    ''' Hides the form and then drops its references. DestroiReferencias is called only when the
    ''' filter object exists, before the field is set to Nothing.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        glfGridDivida = Nothing
        glfCadastroDivida = Nothing

        glfCamposFiltro = Nothing

        If Not glfFiltros Is Nothing Then
            glfFiltros.DestroiReferencias()
        End If

        glfFiltros = Nothing

    End Sub

    ''' <summary>
    ''' Moves the container to the hovered row and replaces a code column's tooltip with its hidden
    ''' description column. For example, hovering cdCredor shows nmCredor for that row. Columns not
    ''' listed keep the Value they came with. The call changes the container's current record as a
    ''' side effect.
    ''' </summary>
    Private Sub glfGridDivida_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridDivida.FetchToolTip

        ' With no rows there is no record to position on, so the tooltip is left unchanged.
        If glfGridDivida.Dados.Count = 0 Then
            Exit Sub
        End If

        glfGridDivida.Dados.Index = Row

        If ColumnName = "cdCredor" Then
            Value = glfGridDivida.Dados.FieldByName("nmCredor").AsString
        ElseIf ColumnName = "cdUnidadeGestora" Then
            Value = glfGridDivida.Dados.FieldByName("dsUnidadeGestora").AsString
        ElseIf ColumnName = "cdContaContabil" Then
            Value = glfGridDivida.Dados.FieldByName("dsContaContabil").AsString
        ElseIf ColumnName = "cdContraPartida" Then
            Value = glfGridDivida.Dados.FieldByName("dsContraPartida").AsString
        ElseIf ColumnName = "cdUsuario" Then
            Value = glfGridDivida.Dados.FieldByName("nmUsuario").AsString
        ElseIf ColumnName = "dsTipoMovimento" Then
            Value = glfGridDivida.Dados.FieldByName("dsTipoMovimento").AsString
        End If

    End Sub

    ''' <summary>
    ''' Restricts the unit lookup list by the user's permission. 9999 is treated as unrestricted
    ''' here and in mskcdUG_Leave. Any other value allows only that unit; for example, permission 12
    ''' gives " cdUnidadeGestora = 12".
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG = 9999 Then
            If glbTipoInstituicao = enuTipoInstituicao.enuInstDoEstado Then
                ' For state institutions, unit 0 is listed explicitly alongside the units below
                ' 9998.
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 ) or cdUnidadeGestora = 0 "
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & CInt(glbPermissaoUG)
        End If

        Call funConsultaTabela("UnidadeGestora")

        ' An empty glbItemSelect means the lookup was closed without a choice, and the field is
        ' left untouched.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Pads the chosen code to four digits, so "7" becomes "0007".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000")
            glbItemSelect = VB6VariantMethods.Null6
            ' The TAB moves focus off the field so that mskcdUG_Leave validates the chosen unit
            ' and rebuilds the filter.
            Call modRotinas.SendKeys("{TAB}")
        End If

    End Sub

    ''' <summary>
    ''' Validates the unit on exit. An empty field falls back to glbCdUgCriacao. The value is padded
    ''' to four digits, codes of 9998 and above are rejected without querying, and the code is
    ''' looked up in UnidadeGestora. For example, typing "15" becomes "0015" and queries WHERE
    ''' cdUnidadeGestora = 15.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        Dim rst As DAORecordset

        If Not supValidaCampo(mskcdUG) Then
            Exit Sub
        End If

        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
        End If
        ' Val drops non-digit text before formatting, so the stored text is always a four-digit
        ' number.
        mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000")

        If CDbl(Val(mskcdUG.Text)) >= 9998 Then
            supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
            supVoltaCampo(mskcdUG)
            Exit Sub
        End If

        glbSQL = "SELECT * FROM UnidadeGestora "
        glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)

        ' The checks inside run only when supCreateRecordset returns -1. Any other result leaves
        ' the field as typed, with no message.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.enuSnapShotTable, glbPlataforma, rst) = -1 Then
            If rst.EOF Then
                supSMsgBox("Unidade Gestora não cadastrada!", vbExclamation)
                rst.Close()
                supVoltaCampo(mskcdUG)
                Exit Sub
            Else
                ' The description is shown before the permission check, so a rejected unit still
                ' displays its name.
                mskcdUG.Description = rst!dsUnidadeGestora.Value

                ' A user limited to one unit may only enter that unit; 9999 skips this check.
                If (glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG) Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbExclamation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If

                ' Locks the unit once it is accepted, because the filter below is built for it.
                ' sbbButtonBar_Limpa is what re-enables the field.
                mskcdUG.Enabled = False

                Call glfFiltros.sub_Inicializa_LOA(trgFiltro, Val(mskcdUG.Text), GARMETIX.Financeira.Dominio.enuCamposDoFiltro.enuTodosCampos, Me, True, enuPosicaoDados.enuPosicaoEspecifica, #1/1/1900#, False, glfCamposFiltro)
            End If

        End If

    End Sub

    Private Sub mskDtAte_ButtonClick() Handles mskDtAte.ButtonClick

        Call subChamaCalendario()

    End Sub
    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick

        Call subChamaCalendario()

    End Sub
    ''' <summary>
    ''' Shared by both date buttons. It places the calendar relative to ActiveControl6, the date
    ''' field whose button was pressed, and shows the calendar modally with Show(1), so
    ''' glbDtCalendario is read only after it closes. The field is overwritten only when the
    ''' returned value is a valid date.
    ''' </summary>
    Private Sub subChamaCalendario()

        glbTopCalendario = ActiveControl6.Top + 1675
        glbLeftCalendario = ActiveControl6.Left + ActiveControl6.Width + 600
        ' When the computed left exceeds the screen measure, the calendar is moved back by a fixed
        ' amount.
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(1)

        If VB6Methods.IsDate6(glbDtCalendario) Then
            ActiveControl6.Text = glbDtCalendario
        End If

    End Sub


    ''' <summary>
    ''' Checks the range only when this field passes supValidaCampo, is filled and holds a valid
    ''' date, and the other field is filled too. If Data De is later than Data Até, focus returns to
    ''' this field.
    ''' </summary>
    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Dim bsucesso As Boolean
        If supValidaCampo(mskDtDe) Then
            If supCampoPreenchido(mskDtDe) Then
                If mskDtDe.Text <> "" Then
                    bsucesso = supValidaData(mskDtDe, mskDtDe)
                    If bsucesso Then
                        If mskDtDe.Text <> "" And mskDtAte.Text <> "" Then
                            If VB6Methods.CDate6(mskDtDe.FormattedText) > VB6Methods.CDate6(mskDtAte.FormattedText) Then
                                supSMsgBox("Data Até (" & mskDtAte.FormattedText & ") não pode ser menor que Data De (" & mskDtDe.FormattedText & ").", vbExclamation)
                                supVoltaCampo(mskDtDe)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of mskDtDe_Leave. On a reversed range, focus returns to Data Até instead.
    ''' </summary>
    Private Sub mskDtAte_Leave() Handles mskDtAte.Leave
        Dim busucesso As Boolean
        If supValidaCampo(mskDtAte) Then
            If supCampoPreenchido(mskDtAte) Then
                If mskDtAte.Text <> "" Then
                    busucesso = supValidaData(mskDtAte, mskDtAte)
                    If busucesso Then
                        If mskDtDe.Text <> "" And mskDtAte.Text <> "" Then
                            If VB6Methods.CDate6(mskDtDe.FormattedText) > VB6Methods.CDate6(mskDtAte.FormattedText) Then
                                supSMsgBox("Data Até (" & mskDtAte.FormattedText & ") não pode ser menor que Data De (" & mskDtDe.FormattedText & ").", vbExclamation)
                                supVoltaCampo(mskDtAte)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Defines the container fields first; CarregaColunasContainer then builds the grid columns
    ''' from them. The print routine pairs Coluna(i) with Dados.Field(i), so field order and column
    ''' order must stay aligned. Description fields are hidden but stay in the container for
    ''' tooltips.
    ''' </summary>
    Private Sub subMontaGrid()

        glfGridDivida.Dados.AddField("cdUnidadeGestora", enuContainerDataType.cdTDouble)
        glfGridDivida.Dados.AddField("dsUnidadeGestora", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("dtMovimento", enuContainerDataType.cdTDate)
        glfGridDivida.Dados.AddField("nrSequencia", enuContainerDataType.cdTInteger)
        glfGridDivida.Dados.AddField("cdUsuario", enuContainerDataType.cdTInteger)
        glfGridDivida.Dados.AddField("nmUsuario", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("cdDividaFundada", enuContainerDataType.cdTInteger)
        glfGridDivida.Dados.AddField("cdCredor", enuContainerDataType.cdTInteger)
        glfGridDivida.Dados.AddField("nmCredor", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("cdContaContabil", enuContainerDataType.cdTDouble)
        glfGridDivida.Dados.AddField("cdContraPartida", enuContainerDataType.cdTDouble)
        glfGridDivida.Dados.AddField("dsContaContabil", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("dsContraPartida", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("nrEmpenhoFormatado", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("cdReceita", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("cdTipoMovimento", enuContainerDataType.cdTLong)
        glfGridDivida.Dados.AddField("dsTipoMovimento", enuContainerDataType.cdTString)
        glfGridDivida.Dados.AddField("nrParcelas", enuContainerDataType.cdTLong)
        glfGridDivida.Dados.AddField("vlMovimento", enuContainerDataType.cdTCurrency)

        ' Columns are created from the container here, so every ColunaPorNome call below must use
        ' a field name added above.
        glfGridDivida.CarregaColunasContainer(glfGridDivida.Dados)

        glfGridDivida.ColunaPorNome("cdUnidadeGestora").Titulo = "UG"
        glfGridDivida.ColunaPorNome("cdUnidadeGestora").Tamanho = 5
        glfGridDivida.ColunaPorNome("dsUnidadeGestora").Visivel = False

        glfGridDivida.ColunaPorNome("cdDividaFundada").Titulo = "Dívida"
        glfGridDivida.ColunaPorNome("cdDividaFundada").Tamanho = 8

        glfGridDivida.ColunaPorNome("dtMovimento").Titulo = "Data de Movimento"
        glfGridDivida.ColunaPorNome("dtMovimento").Tamanho = 16

        glfGridDivida.ColunaPorNome("nrSequencia").Titulo = "Lançamento"
        glfGridDivida.ColunaPorNome("cdCredor").Titulo = "Credor"
        glfGridDivida.ColunaPorNome("cdCredor").Tamanho = 10

        glfGridDivida.ColunaPorNome("cdUsuario").Titulo = "Usuário"
        glfGridDivida.ColunaPorNome("cdUsuario").Tamanho = 8
        glfGridDivida.ColunaPorNome("nmUsuario").Visivel = False
        glfGridDivida.ColunaPorNome("cdCredor").Tamanho = 8
        glfGridDivida.ColunaPorNome("nmCredor").Visivel = False
        glfGridDivida.ColunaPorNome("cdContaContabil").Titulo = "Conta Contábil"
        glfGridDivida.ColunaPorNome("dsContaContabil").Visivel = False
        glfGridDivida.ColunaPorNome("dsContraPartida").Visivel = False
        glfGridDivida.ColunaPorNome("cdContaContabil").Tamanho = 15
        glfGridDivida.ColunaPorNome("cdContraPartida").Titulo = "Contrapartida"
        glfGridDivida.ColunaPorNome("cdContraPartida").Tamanho = 14

        glfGridDivida.ColunaPorNome("nrEmpenhoFormatado").Titulo = "Empenho"
        glfGridDivida.ColunaPorNome("nrEmpenhoFormatado").Tamanho = 12
        glfGridDivida.ColunaPorNome("nrEmpenhoFormatado").AlinhamentoConteudo = SUControls.SUGridAlignment.Right
        glfGridDivida.ColunaPorNome("cdReceita").Titulo = "Receita"
        glfGridDivida.ColunaPorNome("cdReceita").Tamanho = 10
        ' The type code stays hidden; the grid shows its description, dsTipoMovimento, instead.
        glfGridDivida.ColunaPorNome("cdTipoMovimento").Visivel = False
        glfGridDivida.ColunaPorNome("dsTipoMovimento").Titulo = "Tipo Movimento"
        glfGridDivida.ColunaPorNome("dsTipoMovimento").Tamanho = 15
        glfGridDivida.ColunaPorNome("nrParcelas").Titulo = "Qt. Parcelas"
        glfGridDivida.ColunaPorNome("nrParcelas").Tamanho = 10

        glfGridDivida.ColunaPorNome("vlMovimento").Titulo = "Valor Movimento"
        glfGridDivida.ColunaPorNome("vlMovimento").Tamanho = 20
        ' The two-section mask formats positives and negatives separately, keeping the minus sign
        ' on negative amounts.
        glfGridDivida.ColunaPorNome("vlMovimento").Mascara = "#,###,###,###,##0.00" & ";-#,###,###,###,##0.00"

        glfGridDivida.MontaGrid()

    End Sub

    ''' <summary>
    ''' Builds the extra WHERE conditions that follow the fixed part of the query. ListIndex 1 to 4
    ''' restricts mov.cdTipoMovimento to one group of types, and chkEstornos adds that group's
    ''' reversal types to the IN list. With index 0 and chkEstornos unchecked, the six reversal
    ''' types of the baixa and acréscimo groups are excluded. With index 0 and chkEstornos checked,
    ''' no type condition is added.
    ''' </summary>
    Private Function funRetornaClausulaWhere() As String


        Dim strFiltro As String = ""
        Dim strWhere As String = ""

        ' For example, index 3 with chkEstornos unchecked yields " AND mov.cdTipoMovimento
        ' in(<enuRefinanciamentoDividas>)". Each branch opens the IN list and closes it in both
        ' chkEstornos paths.
        If cboAcao.ListIndex > 0 Then
            If cboAcao.ListIndex = 1 Then
                strWhere = strWhere & " AND mov.cdTipoMovimento in(" & enuTipoMovimento.enuBaixa & "," & enuTipoMovimento.enuBaixaParcial & "," & enuTipoMovimento.enuBaixaPorRefinanciamento
                If chkEstornos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    strWhere = strWhere & "," & enuTipoMovimento.enuEstornoBaixa & "," & enuTipoMovimento.enuEstornoBaixaParcial & "," & enuTipoMovimento.enuEstornoBaixaPorRefinanciamento & ")"
                Else
                    strWhere = strWhere & ")"
                End If

            ElseIf cboAcao.ListIndex = 2 Then
                strWhere = strWhere & " AND mov.cdTipoMovimento in(" & enuTipoMovimento.enuDividaAcrescimo & "," & enuTipoMovimento.enuDividaLiquidaLei4320 & "," & enuTipoMovimento.enuDividaLiquidaNaoLei4320
                If chkEstornos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    strWhere = strWhere & "," & enuTipoMovimento.enuEstornoDividaAcrescimo & "," & enuTipoMovimento.enuEstornoDividaLiquidaLei4320 & "," & enuTipoMovimento.enuEstornoDividaLiquidaNaoLei4320 & ")"
                Else
                    strWhere = strWhere & ")"
                End If

            ElseIf cboAcao.ListIndex = 3 Then
                strWhere = strWhere & " AND mov.cdTipoMovimento in(" & enuTipoMovimento.enuRefinanciamentoDividas
                If chkEstornos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    strWhere = strWhere & "," & enuTipoMovimento.enuEstornoRefinanciamentoDividas & ")"
                Else
                    strWhere = strWhere & ")"
                End If

            ElseIf cboAcao.ListIndex = 4 Then
                strWhere = strWhere & " AND mov.cdTipoMovimento in(" & enuTipoMovimento.enuAlteracaoGrauExigibilidade
                If chkEstornos.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    strWhere = strWhere & "," & enuTipoMovimento.enuEstornoAlteracaoGrauExigibilidade & ")"
                Else
                    strWhere = strWhere & ")"
                End If
            End If

        Else
            If chkEstornos.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                strWhere = strWhere & " AND not mov.cdTipoMovimento in(" & enuTipoMovimento.enuEstornoBaixa & "," & enuTipoMovimento.enuEstornoBaixaParcial & "," & enuTipoMovimento.enuEstornoBaixaPorRefinanciamento & "," & enuTipoMovimento.enuEstornoDividaAcrescimo & "," & enuTipoMovimento.enuEstornoDividaLiquidaLei4320 & "," & enuTipoMovimento.enuEstornoDividaLiquidaNaoLei4320 & ")"
            End If
        End If

        ' The hourglass set here is cleared at the end of sbbButtonBar_Consulta. That happens
        ' after subAtualizaValores, which calls this function again.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The filter's own WHERE text is qualified with the Mov alias, because PC, PCContra and
        ' Credor in the join also expose cdContaContabil or cdFornecedor.
        strFiltro = glfFiltros.funGeraWhere("", GARMETIX.Financeira.Dominio.enuCamposDoFiltro.enuTextoDescritivo, True)
        strFiltro = Replace(strFiltro, "cdContaContabil", "Mov.cdContaContabil")
        strFiltro = Replace(strFiltro, "cdFornecedor", "Mov.cdFornecedor")

        ' " and " is placed only between two non-empty parts. A result made of filter text alone
        ' therefore does not begin with AND; the caller handles that case.
        If strFiltro <> "" Then
            If strWhere <> "" Then
                strWhere = strWhere & " and "
            End If
            strWhere = strWhere & strFiltro
        End If

        funRetornaClausulaWhere = strWhere

    End Function

    ''' <summary>
    ''' Builds the query, loads the grid and refreshes the balance panel. The query starts from
    ''' MovimentoDividaFundada and left-joins the ledger movement, the account views, the unit, the
    ''' supplier and the user. It ends with "Where 1=1" so that every later condition can be
    ''' appended with AND.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Dim stSelect As String
        Dim stWhere As String = ""

        ' The last three characters of mov.cdusuario are returned as cdusuario. The same Right()
        ' expression is used in the QueryUsuario join below, so the displayed code matches the
        ' joined user.
        stSelect = "          Select  mov.cdUnidadeGestora,ug.dsUnidadeGestora,mov.dtMovimento,mov.nrSequencia,right(mov.cdusuario,3) cdusuario,"
        stSelect = stSelect & "         Usuario.nmUsuario,Movf.cdDividaFundada,mov.cdFornecedor as cdCredor, "
        stSelect = stSelect & "         Credor.nmFornecedor as nmCredor, mov.cdContaContabil, mov.cdContrapartida,"
        stSelect = stSelect & "         (PC.cdNivelContabil + ' - ' + PC.dsConta) as dsContaContabil,"
        ' The empenho is shown as year/number only when the issue year is positive, otherwise as
        ' an empty string. The receita code is blanked the same way.
        stSelect = stSelect & "         (PCContra.cdNivelContabil + ' - ' + PCContra.dsConta) as dsContraPartida , case when mov.dtanoemissao > 0 then cast(mov.dtanoemissao as varchar(4)) + '/' + cast(mov.nrEmpenho as varchar(6)) else '' end as nrEmpenhoFormatado, "
        stSelect = stSelect & "         case when mov.cdReceita > 0 then cast(mov.cdReceita as varchar(5)) else '' end as cdReceita, cdTipoMovimento, "
        stSelect = stSelect & "         dsHistoricoRelato as dsTipoMovimento,vlMovimento,nrparcelas "
        stSelect = stSelect & " From MovimentoDividaFundada MovF "
        stSelect = stSelect & " Left Join Movimento Mov"
        stSelect = stSelect & " ON MovF.cdUnidadeGestora = Mov.cdUnidadeGestora "
        stSelect = stSelect & " And MovF.nrSequencia = Mov.nrSequencia"
        stSelect = stSelect & " Left Join Dataview_Conta_Contabil PC"
        stSelect = stSelect & " ON Mov.cdContaContabil = PC.cdContaContabil "
        stSelect = stSelect & " Left Join Dataview_Conta_Contabil PCContra"
        stSelect = stSelect & " ON Mov.cdContraPartida = PCContra.cdContaContabil "
        stSelect = stSelect & " Left Join UnidadeGestora UG"
        stSelect = stSelect & " ON Mov.cdUnidadeGestora = UG.cdUnidadeGestora "
        stSelect = stSelect & " Left Join QueryFornecedor Credor"
        stSelect = stSelect & " ON Mov.cdFornecedor = Credor.cdFornecedor "
        stSelect = stSelect & " and  Mov.cdUnidadeGestora = Credor.cdUnidadeGestora"
        stSelect = stSelect & " Left Join QueryUsuario Usuario"
        stSelect = stSelect & " ON Right(Mov.cdUsuario,3) = Usuario.cdUsuario "
        stSelect = stSelect & " Left Join QueryHistoricoPadrao HP"
        stSelect = stSelect & " ON HP.cdHistoricoPadrao = Mov.cdTipoMovimento "
        stSelect = stSelect & " Where 1=1 "

        ' An empty unit field leaves the query open to all units; the date range below is always
        ' applied.
        If mskcdUG.Text <> "" Then
            stSelect = stSelect & " AND Mov.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        ' Both dates go through funSQLAjustaData, and BETWEEN includes both ends.
        stSelect = stSelect & " and dtmovimento" & " between " & funSQLAjustaData(mskDtDe.Text) & " and " & funSQLAjustaData(mskDtAte.Text)

        stWhere = funRetornaClausulaWhere()

        If stWhere <> "" Then
            ' Filter text that does not already begin with "AND " gets one, so it can follow the
            ' date condition.
            If InStr(1, Trim(stWhere), "AND ", vbTextCompare) <> 1 Then
                stWhere = " AND " & stWhere
            End If
            stSelect = stSelect & stWhere
        End If

        ' Old rows are removed before loading, so repeated queries do not accumulate results in
        ' the container.
        glfGridDivida.Dados.DeleteAll()

        Call CarregaSQL_Mvto(stSelect, glfGridDivida.Dados)

        glfGridDivida.Atualiza()

        ' Receives stWhere with the AND prefix. subAtualizaValores only searches this text for
        ' cdDividaFundada to decide whether to show the panel.
        Call subAtualizaValores(stWhere)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Runs after the panel refresh, so the panel can be shown even when the message reports no
        ' rows.
        If glfGridDivida.Dados.Count = 0 Then
            supSMsgBox("Não existem dados para listar.", vbInformation)
        End If

    End Sub

    ''' <summary>
    ''' Shows the balance panel only when the WHERE text mentions cdDividaFundada
    ''' (case-insensitive), meaning a debt code was filtered. The unit and debt are read from the
    ''' container's current record. CarregaValores receives the dates and a fresh
    ''' funRetornaClausulaWhere result, and fills the DTO's amounts.
    ''' </summary>
    Private Sub subAtualizaValores(ByVal parWhereFiltro As String)

        fraSaldos.Visible = InStr(1, parWhereFiltro, "cdDividaFundada", vbTextCompare) > 0

        If fraSaldos.Visible Then

            Dim rn As New DividaFundadaSRV
            Dim ri As New DividaFundadaDTO

            ri.cdUnidadeGestora = glfGridDivida.Dados.FieldByName("cdUnidadeGestora").AsInteger
            ri.cdDividaFundada = glfGridDivida.Dados.FieldByName("cdDividaFundada").AsInteger

            ' When CarregaValores returns False, the panel stays visible with whatever captions it
            ' held before.
            If rn.CarregaValores(mskDtDe.Text, mskDtAte.Text, funRetornaClausulaWhere(), ri) Then

                ' Balances are shown as absolute values, and their sign moves to the side labels
                ' below.
                lblVlSaldoAnterior.Caption = VB6Methods.Format6(VB6Methods.Abs6(ri.vlSaldoAnterior), "####,###,###,##0.00")
                lblVlInscricao.Caption = VB6Methods.Format6(ri.vlInscricao, "####,###,###,##0.00")
                lblVlEncampacao.Caption = VB6Methods.Format6(ri.vlEncampacao, "####,###,###,##0.00")
                lblVlAtualizacaoAcrescimo.Caption = VB6Methods.Format6(ri.vlAtualizacaoAcrescimo, "####,###,###,##0.00")
                lblVlAtualizacaoDecrescimo.Caption = VB6Methods.Format6(ri.vlAtualizacaoDecrescimo, "####,###,###,##0.00")
                lblVlAmortizacao.Caption = VB6Methods.Format6(ri.vlAmortizacao, "####,###,###,##0.00")
                lblVlCancelamento.Caption = VB6Methods.Format6(ri.vlCancelamento, "####,###,###,##0.00")
                lblVlSaldoAtual.Caption = VB6Methods.Format6(VB6Methods.Abs6(ri.vlSaldoAtual), "####,###,###,##0.00")

                ' A positive balance is marked "C", a negative one "D", and zero gets two spaces.
                ' For example, -1500.5 shows as 1500.50 with "D".
                If ri.vlSaldoAnterior <> 0 Then
                    lblVlSaldoAnteriorDC.Caption = If(ri.vlSaldoAnterior > 0, "C", "D")
                Else
                    lblVlSaldoAnteriorDC.Caption = "  "
                End If

                If ri.vlSaldoAtual <> 0 Then
                    lblVlSaldoAtualDC.Caption = If(ri.vlSaldoAtual > 0, "C", "D")
                Else
                    lblVlSaldoAtualDC.Caption = "  "
                End If

                ri = Nothing

            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes the current grid rows to a spreadsheet report (code 913). The steps are: three merged
    ''' title rows, a shaded header row of visible column titles, one row per record, the optional
    ''' summary block, and then footer and page setup. Each exit path restores the mouse pointer and
    ''' calls sbbButtonBar_Limpa, so after printing the form is cleared.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim intlinha As Integer
        Dim iCol As Short
        Dim iTotalColunas, i As Short
        Dim stCabecalho As String

        Const iCodRelatorio As Short = 913

        'VERIFICA SE EXISTE ALGUMA INFORMACAO PARA IMPRIMIR NA SAIDA RELATORIO:
        If glfGridDivida.Dados.Count = 0 Then
            supSMsgBox("Não existem registros a serem impressos!", vbInformation)
            Call sbbButtonBar_Limpa()

            Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Header and footer are written as tagged text; page number, date and time are
        ' placeholders that are filled in when the report is produced.
        stCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        stCabecalho &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & "<@Data@> <@Hora@>>"
        stCabecalho &= "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' If publishing the report's signers fails, the report is abandoned before any spreadsheet
        ' is started.
        If Not fugPublicarAssinantesRelatorio(iCodRelatorio, CShort(Val(mskcdUG.Text)), enuTipoSaidaRelatorio.enuExcel, stCabecalho) Then

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sbbButtonBar_Limpa()


            Exit Sub
        End If

        ' The body runs only when supXLSInicializaRelatorio returns -1.
        If supXLSInicializaRelatorio(iCodRelatorio, stCabecalho, False) = -1 Then

            intlinha = 1

            ' Conta total de colunas visíveis.
            iTotalColunas = 0

            ' Counts the visible columns so the title rows can be merged across the table's width.
            ' With the columns set in subMontaGrid, 13 of the 19 fields are visible.
            For i = 1 To glfGridDivida.TotalColunas
                If glfGridDivida.Coluna(i).Visivel Then
                    iTotalColunas = iTotalColunas + 1
                End If
            Next

            Call supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, intlinha, 1, "C")

            Call supXLSAgrupaCelulas(intlinha, 1, intlinha, iTotalColunas)

            ' intlinha is handed to supXLSPulaLinha after each block to move to the next row.
            Call supXLSPulaLinha(1, intlinha)

            Call supXLSImprimeCelula("Movimento da Dívida Fundada", intlinha, 1, "C")

            Call supXLSAgrupaCelulas(intlinha, 1, intlinha, iTotalColunas)

            Call supXLSPulaLinha(1, intlinha)

            Call supXLSImprimeCelula(mskDtDe.Text & " a " & mskDtAte.Text, intlinha, 1, "C")

            Call supXLSAgrupaCelulas(intlinha, 1, intlinha, iTotalColunas)

            Call supXLSPulaLinha(2, intlinha)

            iCol = 1

            ' Titles use the same alignment mapping as the data cells: AlinhamentoConteudo 2 gives
            ' "C", 1 gives "D", and anything else gives "E".
            For i = 1 To glfGridDivida.TotalColunas
                If glfGridDivida.Coluna(i).Visivel Then
                    Call supXLSImprimeCelula(glfGridDivida.Coluna(i).Titulo, intlinha, iCol, If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 2, "C", If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 1, "D", "E")), 0, XL_ESTILO.xlNormal, "", 0, 0, "C", 0, "", False, 0)
                    iCol = iCol + 1
                End If
            Next
            ' iCol has moved one past the last printed column, so iCol - 1 is the right edge for
            ' borders and fill.
            Call supXLSPoeBordas(intlinha, 1, intlinha, iCol - 1, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.xlLinhaInferior, 0, 0, 0, 0)
            Call supXLSPintaCelulas(intlinha, 1, intlinha, iCol - 1, 15, 0)
            Call supXLSPulaLinha(1, intlinha)

            glfGridDivida.Dados.MoveFirst()
            Do While Not glfGridDivida.Dados.EOF
                ' When glbRelatorioCancelado is set, the container jumps to its last record and no
                ' more cells are printed for it.
                If glbRelatorioCancelado Then
                    glfGridDivida.Dados.MoveLast()

                Else

                    iCol = 1
                    For i = 1 To glfGridDivida.TotalColunas
                        If glfGridDivida.Coluna(i).Visivel Then
                            ' Column widths are set again for every record, using the grid
                            ' column's Tamanho.
                            Call supXLSAjustaColuna(iCol, glfGridDivida.Coluna(i).Tamanho)

                            ' Date columns are sent as dates with a date cell format. All other
                            ' columns go through funRetornaValorCelula, which looks up Field(i) by
                            ' the same index as Coluna(i).
                            If glfGridDivida.Coluna(i).TipoColuna = enuGridColumnType.Date Then
                                Call supXLSImprimeCelula(glfGridDivida.Dados.Field(i).AsDate, intlinha, iCol, If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 2, "C", If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 1, "D", "E")), 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlDDMMYY, "", True, 0)
                            Else
                                Call supXLSImprimeCelula(funRetornaValorCelula(i), intlinha, iCol, If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 2, "C", If(glfGridDivida.Coluna(i).AlinhamentoConteudo = 1, "D", "E")), 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", True, 0)
                            End If

                            iCol = iCol + 1
                        End If
                    Next

                    Call supXLSPoeBordas(intlinha, 1, intlinha, iCol - 1, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.xlLinhaInferior, 0, 0, 0, 0)

                    Call supXLSPulaLinha(1, intlinha)

                    glfGridDivida.Dados.MoveNext()
                End If
            Loop

            ' The summary is printed only when the panel is visible, and its values are copied
            ' from the label captions rather than recomputed. Labels span columns 1 to 2 and
            ' values sit in column 3.
            If fraSaldos.Visible Then

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Resumo", intlinha, 1, "E", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 3)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)
                Call supXLSPintaCelulas(intlinha, 1, intlinha, 3, enuIndiceCores.Cinza15_xls, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Saldo Anterior (=)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                ' The balance rows append the C/D side label. Flow rows append three spaces
                ' instead, which keeps the values aligned in column 3.
                Call supXLSImprimeCelula(lblVlSaldoAnterior.Caption & " " & lblVlSaldoAnteriorDC.Caption, intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Inscrição (+)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlInscricao.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Encampação (+)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlEncampacao.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Atualização Acréscimo (+)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlAtualizacaoAcrescimo.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Atualização Decréscimo (-)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlAtualizacaoDecrescimo.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Amortização (-)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlAmortizacao.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Cancelamento (-)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlCancelamento.Caption & "   ", intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

                Call supXLSImprimeCelula("Saldo Atual (=)", intlinha, 1, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSAgrupaCelulas(intlinha, 1, intlinha, 2)
                Call supXLSImprimeCelula(lblVlSaldoAtual.Caption & " " & lblVlSaldoAtualDC.Caption, intlinha, 3, "D", 0, XL_ESTILO.xlNormal, "", 0, 0, "C", XL_FORMATO.xlNormal, "", False, 0)
                Call supXLSPoeBordas(intlinha, 1, intlinha, 3, XL_BORDAEXTERNA.xlBordaArvExtreInfEsq, 0, 0, XL_BORDAINTERNA.SemInterna, 0, 0, 0, 0)

                Call supXLSPulaLinha(1, intlinha)

            End If

            ' Adds the closing report information for the unit and the period. Both date fields
            ' are converted with CDate6 here.
            fugImprimeInformacaoAdicionalRelatorio(mskcdUG.Text, iCodRelatorio, enuTipoSaidaRelatorio.enuExcel, VB6Methods.CDate6(mskDtDe.Text), VB6Methods.CDate6(mskDtAte.Text), intlinha, iTotalColunas)

            Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 70)

            Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sbbButtonBar_Limpa()

        Else

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call sbbButtonBar_Limpa()

        End If

    End Sub

    ''' <summary>
    ''' Restores the initial state. The unit field is emptied and re-enabled, the action is reset to
    ''' all movements, and the dates cover the first and last day of glbExercicio. The balance panel
    ''' is hidden and its amounts reset to "0,00". The filter is cleared and rebuilt, and the grid
    ''' is emptied.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskcdUG.Text = ""
        cboAcao.ListIndex = 0
        mskDtDe.Text = "01/01/" & glbExercicio
        mskDtAte.Text = "31/12/" & glbExercicio
        fraSaldos.Visible = False
        lblVlSaldoAnterior.Caption = "0,00"
        lblVlInscricao.Caption = "0,00"
        lblVlEncampacao.Caption = "0,00"
        lblVlAtualizacaoAcrescimo.Caption = "0,00"
        lblVlAtualizacaoDecrescimo.Caption = "0,00"
        lblVlAmortizacao.Caption = "0,00"
        lblVlCancelamento.Caption = "0,00"
        lblVlSaldoAtual.Caption = "0,00"


        mskcdUG.Enabled = True

        glfFiltros.subClear()
        ' mskcdUG.Text was just emptied, so the filter is rebuilt with unit 0.
        Call glfFiltros.sub_Inicializa_LOA(trgFiltro, Val(mskcdUG.Text), GARMETIX.Financeira.Dominio.enuCamposDoFiltro.enuTodosCampos, Me, True, enuPosicaoDados.enuPosicaoEspecifica, #1/1/1900#, False, glfCamposFiltro)
        glfGridDivida.Dados.DeleteAll()
        glfGridDivida.Atualiza()
        ' Returns focus to the unit field, the first input of the query flow.
        Call subVoltaCampo(mskcdUG)

    End Sub
    '============================================================================================
    ' Identifica formatacao de cada celula a ser impressa, de acordo com o formato do Container  
    '--------------------------------------------------------------------------------------------
    Private Function funRetornaValorCelula(ByVal parColuna As Short) As String

        ' Returns the cell text from the container field's data type. parColuna is a field index,
        ' matching the grid column index used by the caller. Currency gets the same signed mask as
        ' the vlMovimento column, and dates are written as dd/mm/yyyy.
        Select Case glfGridDivida.Dados.Field(parColuna).DataType
            Case SULibrary.enuContainerDataType.cdTCurrency
                funRetornaValorCelula = VB6Methods.Format6(glfGridDivida.Dados.Field(parColuna).AsCurrency, "#,###,###,###,##0.00;-#,###,###,###,##0.00")
            Case SULibrary.enuContainerDataType.cdTDate
                funRetornaValorCelula = VB6Methods.Format6(glfGridDivida.Dados.Field(parColuna).AsDate, "dd/mm/yyyy")
            Case Else
                funRetornaValorCelula = glfGridDivida.Dados.Field(parColuna).AsString
        End Select

    End Function

    ''' <summary>
    ''' Handles only the "Configura" event. It resets the shared report globals, sets report code
    ''' 913 (the same code used by Imprime), two title widths and one yes/no parameter accepting
    ''' "SN", and then opens the report configuration controller modally with daily period
    ''' selection.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Configura" Then

            'INICIALIZAÇÃO DOS DADOS NECESSÁRIOS PARA O FUNCIONAMENTO DO RELATÓRIO:
            Call supLimpaVariaveisRelatorio()

            glbcdRelatorio = 913

            glbdsTitulo1.Value = ""
            glbnrTitulo1 = 50

            glbdsTitulo2.Value = ""
            glbnrTitulo2 = 80

            glbdsParametro1.Value = "Numera Lançamentos S/N ?"
            glbcdValidaParametro1.Value = "SN"

            Dim frmCntrConfiguracaoRelatorio As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()

            frmCntrConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario

            '*** EXIBE FORMULÁRIO MODAL
            Call supAbreFormModal(CType(frmCntrConfiguracaoRelatorio, SULibrary.SUControlador), "", True)

        End If

    End Sub

End Class
