' Looks up and shows data for one document, chosen by type code, reference date, managing unit and
' legal-basis number, all read from the form's masked boxes. When the legal-basis combo loses
' focus, cboIdFundamentoLegal_Leave checks the inputs and fills the amount labels through the
' per-type routines such as subAtualizaValoresLOA. It then calls subCarregaDocumentos and
' subVerificaDocumento, which looks for a HistoricoDocumentos row and sets the buttons from what
' it finds. Every query is built in the shared glbSQL string, so each routine overwrites whatever
' the previous one left there. cmdAlterar_Click reopens the same HistoricoDocumentos row to edit
' the stored document.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports CP.Geral

Imports GARMETIX.Financeira.Dominio


Partial Public Class frmSelecao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the idFundamentoLegal already stored in HistoricoDocumentos for the current type,
    ''' date, unit and legal-basis number, or -1 when no row matches or the query cannot be opened,
    ''' so callers must treat -1 as "not used yet".
    ''' </summary>
    Function funProcuraidFundamentoLegal() As Short
        Dim locAux As Short
        Dim locRS As DAORecordset

        locAux = -1
        'Procurar ID Fundamento Legal se já utilizado
        glbSQL = "select idFundamentoLegal "
        glbSQL = glbSQL + "  from HistoricoDocumentos "
        glbSQL = glbSQL + " where cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
        ' The date goes in as an ISO literal, e.g. a typed 15/03/2021 becomes '2021-03-15'.
        glbSQL = glbSQL + "   and dtReferencia = '" & Format6(mskdtReferencia.Text, "yyyy-mm-dd", 0, 0) & "'"
        glbSQL = glbSQL + "   and cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' Doubling single quotes keeps the text literal closed, e.g. 12'A becomes '12''A'.
        glbSQL = glbSQL + "   and cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, locRS) = True Then
            If locRS.RecordCount > 0 Then
                ' Only the first row is read; if several history rows match, the rest are ignored.
                locAux = locRS!idFundamentoLegal.Value
            Else
                locAux = -1
            End If
            locRS.Close()
        End If

        funProcuraidFundamentoLegal = locAux

    End Function

    ''' <summary>
    ''' Reads the TIPO column of FUNDAMENTO_LEGAL for the typed number, with no unit filter, and
    ''' returns whatever supValorSQL yields for it as a Short.
    ''' </summary>
    Function funBuscaidFundamentoLegal() As Short
        Dim locAux As Short

        'Buscar ID Fundamento Legal quando já utilizado
        glbSQL = "select TIPO "
        glbSQL = glbSQL + "  from FUNDAMENTO_LEGAL "
        glbSQL = glbSQL + " where NR_FUNDAMENTO_LEGAL = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
        locAux = supValorSQL(glbSQL, 512, glbDataBasePAODBC, "TIPO", 0)

        funBuscaidFundamentoLegal = locAux
    End Function

    ''' <summary>
    ''' Asks FundamentoLegalServico for the view model matching unit, number, id and the form's
    ''' locCdEmenta, and returns its Descricao, or an empty string when nothing is found.
    ''' </summary>
    Private Function funObterDescricaoFundamentoLegal(ByVal parnrFundamentoLegal As String, ByVal paridFundamentoLegal As Integer, ByVal parcdUnidadeGestora As Short) As String
        Dim objFundamentoLegalServico As New GARMETIX.Financeira.PL.Aplicacao.EmentaServico(False)
        Dim locFundamentoLegalViewModel As GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalViewModel
        Dim locFundamentoLegalServico As New GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalServico(False)

        locFundamentoLegalViewModel = locFundamentoLegalServico.Obter(parcdUnidadeGestora, parnrFundamentoLegal, paridFundamentoLegal, locCdEmenta, glbDataBasePAODBC)

        If Not locFundamentoLegalViewModel Is Nothing Then
            funObterDescricaoFundamentoLegal = locFundamentoLegalViewModel.Descricao
        Else
            funObterDescricaoFundamentoLegal = ""
        End If

    End Function

    ''' <summary>
    ''' Switches the tab control to the second page and fills lblPrevisto and lblOrcado. For type 6
    ''' the revenue total goes to lblOrcado and the expense total to lblPrevisto; for other types
    ''' the order is reversed.
    ''' </summary>
    Private Sub subAtualizaValoresLOA()
        Dim locRSLocal As DAORecordset

        'Mostra os dados da quarta aba do SSTAB - Dotação
        '09/02/2000 - Liberação dos campos
        SSTabSelecao.TabVisible(0) = False
        SSTabSelecao.TabVisible(1) = True
        SSPanPagina0.Enabled = False
        SSPanPagina1.Enabled = True
        SSTabSelecao.Height = 3200
        Me.Height = 5250
        'Carrega ano-exercício
        lblAnoOrcamento.Visible = True
        lblAno.Visible = True
        lblAno.Caption = Year(VariaveisGlobais.glbDtMovimento)
        '01/09/2000 - Previsto de Resultado Primário
        lblPrevisto.Caption = "0,00"
        lblOrcado.Caption = "0,00"
        Dim SaldoReceita As Decimal
        If Val(mskCdTipoDocto.Text) = 6 Then
            ' Type 6 nets revenue movements: 409 adds and 410 subtracts, e.g. 409 of 1000 and 410
            ' of 200 give 800.
            glbSQL = "SELECT SUM(IIF(cdTipoMovimento = 409, vlMovimento, vlMovimento * -1)) As ReceitaPrevista"
            glbSQL += " FROM Movimento"
            glbSQL += " WHERE cdTipoMovimento IN(409, 410)"
            ' Unit code 9999 drops the unit filter, so the sum covers every unit.
            If Val(mskcdUG.Text) <> 9999 Then
                glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If
            glbSQL += " AND nrfundamentolegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
            ' The chosen combo item's ItemData narrows the sum to one legal-basis id; with nothing
            ' selected, every id is summed.
            If cboIdFundamentoLegal.ListIndex >= 0 Then
                glbSQL += " AND idFundamentoLegal = " & cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, locRSLocal) Then
                Exit Sub
            End If
            If Not locRSLocal.EOF Then
                ' SUM returns NULL when no rows match, so NULL is turned into zero before
                ' formatting.
                SaldoReceita = IIf(IsNull(locRSLocal!ReceitaPrevista.Value), 0, locRSLocal!ReceitaPrevista.Value)
            End If
            locRSLocal.Close()
            lblOrcado.Caption = Format6(SaldoReceita, "###,###,###,###,##0.00", 0, 0)
        Else
            ' Other types read the totals from the revenue balance view without filtering by unit
            ' or legal basis.
            glbSQL = "SELECT SUM(vlReceitaPrevistaLiquida) as ReceitaPrevista, "
            glbSQL += "SUM(vlReceitaArrecadadaLiquida) as ReceitaArrecadada "
            glbSQL += "FROM dataview_saldo_receita SaldoReceita"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, locRSLocal) Then
                Exit Sub
            End If
            If Not locRSLocal.EOF Then
                SaldoReceita = IIf(IsNull(locRSLocal!ReceitaPrevista.Value), 0, locRSLocal!ReceitaPrevista.Value)
            End If
            locRSLocal.Close()
            lblPrevisto.Caption = Format6(SaldoReceita, "###,###,###,###,##0.00", 0, 0)
        End If
        'Situação da Dotação Original do Orçamento
        If glbTipoInstituicao <> 6 Then
            If Val(mskCdTipoDocto.Text) = 6 Then
                ' Movements 402, 403 and 404 add to the budgeted amount, and 406, 407 and 408
                ' subtract from it.
                glbSQL = "SELECT SUM(IIF(cdTipoMovimento IN(402, 403, 404), vlMovimento, vlMovimento * -1)) As Orcado"
                glbSQL += " FROM Movimento "
                glbSQL += " WHERE cdTipoMovimento IN(402, 403, 404, 406, 407, 408)"
                If Val(mskcdUG.Text) <> 9999 Then
                    glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If
                glbSQL += " AND nrfundamentolegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
                If cboIdFundamentoLegal.ListIndex >= 0 Then
                    glbSQL += " AND idFundamentoLegal = " & cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex)
                End If
            Else
                glbSQL = "SELECT SUM(vlOrcadoMenosEstorno) as Orcado,"
                glbSQL += " SUM(vlCreditoSuplementarMenosEstorno) as Suplementado,"
                glbSQL += " SUM(vlEmpenhadoLiquido) as Empenhado,"
                glbSQL += " SUM(vlReservaDeDotacaoMenosEstorno) as Reservado"
                glbSQL += " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa"
            End If
        Else
            If Val(mskCdTipoDocto.Text) = 6 Then
                glbSQL = "SELECT SUM(IIF(cdTipoMovimento IN(402, 403, 404), vlMovimento, vlMovimento * -1)) As Orcado"
                glbSQL += " FROM Movimento, OrgaoUnidade "
                glbSQL += " WHERE Movimento.cdDespesa = OrgaoUnidade.cdDepartamento"
                glbSQL += " AND cdTipoMovimento IN(402, 403, 404, 406, 407, 408)"
                glbSQL += " AND nrfundamentolegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
                If cboIdFundamentoLegal.ListIndex >= 0 Then
                    glbSQL += " AND idFundamentoLegal = " & cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex)
                End If
                glbSQL += " AND Mid(OrgaoUnidade.cdNivelOrganograma,1,3) <> 132"
            Else
                glbSQL = "SELECT SUM(vlOrcadoMenosEstorno) as Orcado,"
                glbSQL += " SUM(vlCreditoSuplementarMenosEstorno) as Suplementado,"
                glbSQL += " SUM(vlEmpenhadoLiquido) as Empenhado,"
                glbSQL += " SUM(vlReservaDeDotacaoMenosEstorno) as Reservado"
                glbSQL += " FROM DATAVIEW_SALDO_DESPESA SaldoDespesa, OrgaoUnidade"
                glbSQL += " WHERE SaldoDespesa.cdDespesa = OrgaoUnidade.cdDepartamento"
                glbSQL += " AND Mid(OrgaoUnidade.cdNivelOrganograma,1,3) <> 132"
            End If
        End If

        Dim SaldoDespesa As Decimal
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, locRSLocal) Then
            Exit Sub
        End If
        If Not locRSLocal.EOF Then
            ' Only the Orcado column is read from this result.
            SaldoDespesa = IIf(IsNull(locRSLocal!Orcado.Value), 0, locRSLocal!Orcado.Value)
        End If
        locRSLocal.Close()
        ' The label chosen here depends on the type code read again from the box, so it must match
        ' the branch taken for the revenue total above.
        If Val(mskCdTipoDocto.Text) = 6 Then
            lblPrevisto.Caption = Format6(SaldoDespesa, "###,###,###,###,##0.00", 0, 0)
        Else
            lblOrcado.Caption = Format6(SaldoDespesa, "###,###,###,###,##0.00", 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Updates dsCompactado on the matching HistoricoDocumentos row: an empty parArquivo writes -1,
    ''' any other value writes 0. Returns True when supCreateRecordset reports success.
    ''' </summary>
    Private Function subVerificaCompactado(ByVal parArquivo As String) As Boolean
        Dim locAuxRetorno As Boolean

        locAuxRetorno = False

        ' Atualizar Flag Compactado em True/False, de acordo com a PRESENÇA/AUSÊNCIA de arquivo compactado
        glbSQL = "Update HistoricoDocumentos Set dsCompactado = "
        If parArquivo = "" Then
            glbSQL += " -1"
        Else
            glbSQL += " 0"
        End If

        ' Here the date is sent through CONVERT with style 102, e.g. 2021/03/15, unlike the ISO
        ' literal used in funProcuraidFundamentoLegal.
        glbSQL = glbSQL + " WHERE dtReferencia =  CONVERT(DATETIME, '" & Format6(mskdtReferencia.Text, "YYYY/MM/DD", 0, 0) & "', 102)"
        glbSQL = glbSQL + " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
        glbSQL = glbSQL + " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL + " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsOpenDynamic, glbPlataforma) = True Then
            locAuxRetorno = True
        End If

        subVerificaCompactado = locAuxRetorno

    End Function

    ''' <summary>
    ''' Looks for an existing history record and sets the path box and the command buttons from the
    ''' result. Nothing changes when the query cannot be opened.
    ''' </summary>
    Private Sub subVerificaDocumento()
        Dim locRSLocal As DAORecordset
        Dim locArquivo As String

        glbSQL = "SELECT * FROM HistoricoDocumentos"
        glbSQL += " WHERE dtReferencia =  CONVERT(DATETIME, '" & Format6(mskdtReferencia.Text, "YYYY/MM/DD", 0, 0) & "', 102)"
        glbSQL += " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
        glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' The legal-basis number is part of the key only for types 2, 4 and 6; for other types,
        ' date, type and unit alone select the row.
        If Val(mskCdTipoDocto.Text) = 2 Or Val(mskCdTipoDocto.Text) = 4 Or Val(mskCdTipoDocto.Text) = 6 Then
            glbSQL = glbSQL + " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
        End If

        locArquivo = ""
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma, locRSLocal) = True Then
            If Not locRSLocal.EOF Then
                ' Dir6 gives an empty name when the stored path finds no file, so the path box is
                ' filled only when the file exists.
                locArquivo = Dir6(locRSLocal!dsCaminhoArquivo.Value, vbNormal)
                If locArquivo = "" Then
                    txtCaminhoDocumento.Text = ""
                Else
                    txtCaminhoDocumento.Text = locRSLocal!dsCaminhoArquivo.Value
                End If
                ' Verificar FLAG de documento compactado
                Call subVerificaCompactado(locArquivo)
                ' Record found: the path box is hidden and Consultar and Alterar are enabled
                ' instead of Criar.
                txtCaminhoDocumento.Visible = False
                cmdConsultar.Enabled = True
                cmdCriar.Enabled = False
                cmdSelecionar.Enabled = True
                cmdAlterar.Enabled = True
            Else
                ' No record: the path box is shown so a new document path can be given, and only
                ' Criar and Selecionar are enabled.
                txtCaminhoDocumento.Visible = True
                cmdConsultar.Enabled = False
                cmdCriar.Enabled = True
                cmdSelecionar.Enabled = True
                cmdAlterar.Enabled = False
            End If
            locRSLocal.Close()
        End If
    End Sub

    Private Sub cboIdFundamentoLegal_Change() Handles cboIdFundamentoLegal.Change
        glbGenericas.CompletaComboBox(cboIdFundamentoLegal)
    End Sub

    ''' <summary>
    ''' Validates the selection chain before loading data; each failed check jumps back to the
    ''' second tab and puts focus on the field to fix.
    ''' </summary>
    Private Sub cboIdFundamentoLegal_Leave() Handles cboIdFundamentoLegal.Leave
        Dim locRSLocal As DAORecordset
        If supValidaCampo(cboIdFundamentoLegal) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskCdTipoDocto) = False Then
            Exit Sub
        End If
        ' Ver se tem que pedir o F.L
        If Val(mskCdTipoDocto.Text) = 5 Or Val(mskCdTipoDocto.Text) = 6 Then
            ' For types 5 and 6 a legal-basis number of "0" or blank means none is needed, so the
            ' combo is disabled and nothing more is loaded.
            If (Trim(msknrFundamentoLegal.Text) = "0" Or Trim(msknrFundamentoLegal.Text) = "") Then
                cboIdFundamentoLegal.Enabled = False
                lblIdFundamentoLegal.Enabled = False
                Exit Sub
            End If
        End If
        If supCampoPreenchido(msknrFundamentoLegal) = False Then
            SSTabSelecao.Tab = 1
            SSPanPagina1.Enabled = True
            supVoltaCampo(msknrFundamentoLegal)
            Exit Sub
        End If
        If supCampoPreenchido(cboIdFundamentoLegal) = False Then
            SSTabSelecao.Tab = 1
            SSPanPagina1.Enabled = True
            supVoltaCampo(cboIdFundamentoLegal)
            Exit Sub
        End If
        Try
            If (Val(mskCdTipoDocto.Text) = 1 Or Val(mskCdTipoDocto.Text) = 2 Or Val(mskCdTipoDocto.Text) = 3 Or Val(mskCdTipoDocto.Text) = 4) Then
                ' Types 1 to 4 accept only legal-basis kinds whose ItemData is 1 or 11.
                If (cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex) <> 1) And (cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex) <> 11) Then
                    supSMsgBox("Tipo de Fundamento Legal não permitido!", 48)
                    SSTabSelecao.Tab = 1
                    SSPanPagina1.Enabled = True
                    supVoltaCampo(cboIdFundamentoLegal)
                    Exit Sub
                End If
            End If
            If Val(mskCdTipoDocto.Text) = 5 Or Val(mskCdTipoDocto.Text) = 6 Then
                If Val(mskCdTipoDocto.Text) = 5 Or Val(mskCdTipoDocto.Text) = 6 Then
                    glbSQL = "SELECT TOP 1 DESCRICAO FROM FUNDAMENTO_LEGAL "
                    ' The lookup is fixed to unit 0 whatever unit was typed, and it matches by
                    ' number and by the combo's kind.
                    glbSQL = glbSQL + " WHERE CD_UNIDADE_GESTORA = " & Val(0)
                    glbSQL = glbSQL + " AND NR_FUNDAMENTO_LEGAL = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
                    glbSQL = glbSQL + " AND TIPO = " & cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex)
                    If supConsultaSQL(glbSQL, 512, glbDataBasePAODBC, locRSLocal) = False Then
                        Exit Sub
                    End If
                End If
                If locRSLocal.EOF Then
                    locRSLocal.Close()
                    supSMsgBox("Fundamento Legal não cadastrado!", 48)
                    SSTabSelecao.Tab = 1
                    SSPanPagina1.Enabled = True
                    supVoltaCampo(cboIdFundamentoLegal)
                    Exit Sub
                Else
                    lbldsFundamentoLegal.Caption = locRSLocal!DESCRICAO.Value
                    locRSLocal.Close()
                End If
                ' Once the legal basis is confirmed for types 5 and 6, the combo is locked so the
                ' loaded amounts stay tied to it.
                cboIdFundamentoLegal.Enabled = False
                lblIdFundamentoLegal.Enabled = False
            End If
            ' Each type has its own amount routine; types 1 and 3 load none and go straight to the
            ' document checks.
            If Val(mskCdTipoDocto.Text) = 2 Then
                Call subAtualizaValoresPPA()
            ElseIf Val(mskCdTipoDocto.Text) = 4 Then
                Call subAtualizaValoresLDO()
            ElseIf Val(mskCdTipoDocto.Text) = 5 Or Val(mskCdTipoDocto.Text) = 6 Then
                Call subAtualizaValoresLOA()
            End If
            ' subVerificaDocumento runs after subCarregaDocumentos, so the button states it sets
            ' are the final ones.
            Call subCarregaDocumentos()
            Call subVerificaDocumento()
            ' Grava is enabled in both cases; only Exclui depends on locDocExiste being nonzero.
            If locDocExiste <> 0 Then
                sbbButtonBar.ButtonEnabled("Grava") = True
                sbbButtonBar.ButtonEnabled("Exclui") = True
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
            ' On success the form moves to the third tab and the mouse pointer is reset to
            ' default.
            SSTabSelecao.Tab = 2
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Catch excpErro As Exception
            ' Errors are shown through supRetornaErroTraduzido using the VB Err object, not the
            ' caught exception.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Reopens the history row for the current key and hands its document, extension, file-exists
    ''' flag and compressed flag to subAlterarDocumento.
    ''' </summary>
    Private Sub cmdAlterar_Click() Handles cmdAlterar.Click
        Dim locRS As DAORecordset
        Dim locArquivo As String
        Try
            If Not supConsultaSQL("SELECT * FROM HistoricoDocumentos" & _
                     " WHERE dtReferencia =  " & funSQLAjustaData_SQLSemConversao(mskdtReferencia.Text) & _
                     " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text) & _
                     " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & _
                     " AND cdFundamentoLegal = " & funSQLAjustaString_SQLSemConversao(msknrFundamentoLegal.Text), 512, glbDataBasePAODBC, locRS) Then Return
            ' Proceeds only when a row exists and its cdTipoDocumento is filled.
            If Not locRS.EOF AndAlso Not IsNull6(locRS("cdTipoDocumento").Value) Then
                ' A pending output file that differs from the shown path is copied over it first,
                ' so the edit starts from the newest file.
                If locnmArquivoSaida <> "" And locnmArquivoSaida <> txtCaminhoDocumento.Text Then
                    Call subCopiaArquivoSemMSG(locnmArquivoSaida, txtCaminhoDocumento.Text)
                End If
                locArquivo = Dir6(locRS("dsCaminhoArquivo").Value, vbNormal)
                ' The fourth argument is 1 when the stored path finds a file and 0 when it does
                ' not.
                Call subAlterarDocumento(Me, locRS("dsDocumento"), locRS("dsExtensaoArquivo").Value, _
                                         If(locArquivo = "", 0, 1), locRS("dsCompactado").Value)
            End If
            locRS.Close()
        Catch excpErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
