' Backs a chart-of-accounts occurrence form. Button handlers open a lookup, table or calendar
' dialog and copy the chosen value into a masked field, then send TAB so focus moves on as if the
' user had tabbed out. LostFocus maps a field identifier to that field's handler; several handlers
' enable, lock or reformat other controls, or load the vigência mask. The integrity functions each
' query the movement, CP or PA database for rows that reference a ledger account and report True
' (-1) when any are found. All of this code shares form-level glf fields, and several methods
' share the global glbSQL and glbSnapShot, so each query overwrites whatever was built there
' before.
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms

Partial Public Class clsPlanoContaOcorrencia
    Implements IContainerObjeto


#Region "Eventos"
    ''' <summary>
    ''' Lists the plan of accounts in force on the form's vigência date and allows one leaf pick
    ''' only. It returns True whether or not the user chose a row.
    ''' </summary>
    Private Function ClickButton_cdContaPassivoFinanceiro() As Boolean

        Dim objConsulta As New clsConsulta

        With objConsulta

            .Tipo = enuTipoConsulta.PlanoContas
            .DataVigencia = glfMskDtVigencia.Text
            .SelecaoMultipla = False
            .PermiteSelecionarNivelSuperior = False
            .MostraCodigoReduzido = True
            ' Accepts accounts whose superavit indicator is 1 or 2. It also accepts synthetic
            ' ('S') accounts that are hierarchy parents of at least one active (idSituacao = 0)
            ' account with indicator 1 or 2.
            .Where = " ((PPAOCOR.idindicadorsuperavit IN (1,2) ) OR " &
                "(PPAOCOR.idTipoConta = 'S' AND " &
                "PPAOCOR.cdContaContabil IN " &
                "(SELECT cdContaContabilPai " &
                "FROM PPAHierarquiaPlanoConta " &
                "WHERE cdContaContabil IN " &
                "(SELECT cdContaContabil FROM PPAPlanoContaOcorrencia PCO " &
                "WHERE PCO.idSituacao = 0 AND PCO.idIndicadorSuperavit IN (1,2) ))))"
            ' Consultar(0) is true only when a row was selected, so a cancelled lookup leaves the
            ' field untouched.
            If .Consultar(0) Then
                glfMskCdContaPassivoFinanceiro.Text = .Registros.FieldByName("cdContaContabil").AsInteger
                Call SendKeys("{TAB}", False)
            End If

        End With

        ClickButton_cdContaPassivoFinanceiro = True

    End Function
    ''' <summary>
    ''' Unlike the passivo financeiro lookup, this one lets the user pick higher-level accounts, and
    ''' the filter depends on where the current account sits in the hierarchy.
    ''' </summary>
    Private Function ClickButton_cdContaReduzida() As Boolean

        Dim objConsulta As New clsConsulta
        Dim strCdContaContabil As String = ""
        Dim strCdContaPai As String = ""
        With objConsulta

            .Tipo = enuTipoConsulta.PlanoContas
            .DataVigencia = glfMskDtVigencia.Text
            .SelecaoMultipla = False
            .PermiteSelecionarNivelSuperior = True
            .MostraCodigoReduzido = True

            ' Both code strings start empty and are read after this call, so the branches rely on
            ' funFilhoDeRedutora filling them. When it returns True, the lookup shows the direct
            ' children of strCdContaContabil.
            If funFilhoDeRedutora(strCdContaContabil, strCdContaPai) Then
                .Where = " (PPAOCOR.cdContaContabil IN" _
                       & " (SELECT cdContaContabil" _
                       & " FROM PPAHierarquiaPlanoConta" _
                       & " WHERE cdContaContabilPai = " & strCdContaContabil & "))"

            ElseIf strCdContaPai = "0" Then
                ' For a root account (parent "0"), this lists accounts without a reduced code (0)
                ' plus the reduced code the account already held at the latest occurrence on or
                ' before the change date. Both are limited to the same first level digit. Example:
                ' field text "00123" goes through Val to 123, so the subquery compares with 123.
                .Where = " (PPAOCOR.cdContaReduzida = 0 OR" _
                     & " PPAOCOR.cdContaReduzida = (SELECT TOP 1 cdContaReduzida" _
                     & " FROM PPAPlanoContaOCORRENCIA" _
                     & " WHERE cdContaContabil = " & CStr(CLng(Val(glfMskCdContaContabil.Text))) _
                     & " AND dtAlteracao <= " & funSQLAjustaData(glfMskDtAlteracao.Text) _
                     & " ORDER BY dtAlteracao desc)) AND SUBSTRING(PPAPlano.cdNivelContabil, 1, 1) = " & funRetornaNivel(glfMskCdNivelContabil.Text, 1)

            Else
                ' Any other parent: list the sibling accounts, meaning the children of
                ' strCdContaPai.
                .Where = " (PPAOCOR.cdContaContabil IN" _
                       & " (SELECT cdContaContabil" _
                       & " FROM PPAHierarquiaPlanoConta" _
                       & " WHERE cdContaContabilPai = " & strCdContaPai & "))"

            End If
            If .Consultar(0) Then
                ' The chosen row's cdContaContabil becomes the text of the reduced-account field.
                glfMskCdContaReduzida.Text = .Registros.FieldByName("cdContaContabil").AsInteger
                Call SendKeys("{TAB}", False)
            End If

        End With

        ClickButton_cdContaReduzida = True

    End Function
    ''' <summary>
    ''' funConsultaTabela returns the user's choice through the global glbItemSelect; an empty
    ''' string means nothing was chosen.
    ''' </summary>
    Private Function ClickButton_cdAplicacao() As Boolean

        Dim parTabela As String = "CodigoAplicacao"

        Call funConsultaTabela(parTabela, True)

        If glbItemSelect <> "" Then
            glfmskcdAplicacao.Text = glbItemSelect
            ' The global is cleared so a later lookup cannot pick up this selection again.
            glbItemSelect = VB6VariantMethods.Null6
            Call SendKeys("{TAB}", False)
        End If

        ClickButton_cdAplicacao = True

    End Function

    ''' <summary>
    ''' The calendar opens on the field's date, or on the global movement date when the field is
    ''' empty. CDate raises an error if the text is not a valid date.
    ''' </summary>
    Private Function ClickButton_mskDtAlteracao()

        Dim datData As Date

        If glfMskDtAlteracao.Text = "" Then
            datData = VariaveisGlobais.glbDtMovimento
        Else
            datData = CDate(glfMskDtAlteracao.Text)

        End If

        ' The popup is positioned from the data container and its parent plus fixed offsets. The
        ' call returns True only when a date was picked, and that date arrives in glbDtCalendario.
        If fugMostraTelaCalendario(glfGuiaDados.Parent.Top + glfGuiaDados.Top + 1350,
                             glfGuiaDados.Left + glfGuiaDados.Parent.Left + 100,
                             glfMskDtAlteracao.Top,
                             glfMskDtAlteracao.Left,
                             glfMskDtAlteracao.Width, datData, 0) Then

            glfMskDtAlteracao.Text = glbDtCalendario
        End If

        ClickButton_mskDtAlteracao = True

    End Function

    ''' <summary>
    ''' parCampo holds a PPAPlanoContaOcorrencia field constant. Fields without a case fall through
    ''' and return True, so they never block leaving the field.
    ''' </summary>
    Private Function LostFocus(ByRef parCampo As String) As Boolean Implements IContainerObjeto.LostFocus

        LostFocus = True

        Select Case parCampo
            Case PPAPlanoContaOcorrencia.dtAlteracao
                LostFocus = LostFocus_glfmskDtAlteracao()

            Case PPAPlanoContaOcorrencia.dsConta
                LostFocus = LostFocus_mskDSConta()

            Case PPAPlanoContaOcorrencia.idSistemaConta
                LostFocus = LostFocus_cboSistemaNatInf()

            Case PPAPlanoContaOcorrencia.idSubSistemaConta
                LostFocus = LostFocus_cboSubSistemaNatInf()

            Case PPAPlanoContaOcorrencia.idNaturezaSaldo
                LostFocus = LostFocus_glfCboNaturezaSaldo()

            Case PPAPlanoContaOcorrencia.idSituacao
                LostFocus = LostFocus_glfCboSituacao()

            Case PPAPlanoContaOcorrencia.cdUGVinculada
                LostFocus = LostFocus_mskUgVinculada()

            Case PPAPlanoContaOcorrencia.cdGrupoUG
                LostFocus = LostFocus_glfMskGrupoUG()

            Case PPAPlanoContaOcorrencia.cdFonteRecurso
                LostFocus = LostFocus_glfmskcdFonteRecurso()

            Case PPAPlanoContaOcorrencia.cdAplicacao
                LostFocus = LostFocus_glfmskcdAplicacao(False)

            Case PPAPlanoContaOcorrencia.idTipoContaTC
                LostFocus = LostFocus_glfcboTipoContaTCE()

            Case PPAPlanoContaOcorrencia.idTipoConta
                LostFocus = LostFocus_glfcboTipoConta(True)

            Case PPAPlanoContaOcorrencia.cdElencoPadraoTC
                LostFocus = LostFocus_glfmskCdElencoPadraoTC()

            Case PPAPlanoContaOcorrencia.cdOrgao
                LostFocus = LostFocus_glfmskcdOrgao()

            Case PPAPlanoContaOcorrencia.idSubtipoLancamento
                LostFocus = LostFocus_glfmskcdSubtipoLancamento()

            Case PPAPlanoContaOcorrencia.cdNivelContabil
                LostFocus = LostFocus_mskNivelContabil(True)

            Case PPAPlanoContaOcorrencia.cdContaContabil
                LostFocus = LostFocus_cdContaContabil(True)

            Case PPAPlanoContaOcorrencia.dtVigencia
                LostFocus = LostFocus_dtVigencia()

            Case PPAPlanoContaOcorrencia.idContaDeposito
                LostFocus = LostFocus_contaDeposito()
            Case PPAPlanoContaOcorrencia.cdOrigemDestino
                LostFocus = LostFocus_glfmskOrigemDestino()

            Case PPAPlanoContaOcorrencia.cdAplicacao
                LostFocus = LostFocus_glfmskcdAplicacao(False)

            Case PPAPlanoContaOcorrencia.idIndicadorSuperavit
                LostFocus = LostFocus_cboidSuperavitFinanceiro()

            Case PPAPlanoContaOcorrencia.cdContaPassivoFinanceiro
                LostFocus = LostFocus_cdContaPassivoFinanceiro()

            Case PPAPlanoContaOcorrencia.idOrigemConta
                LostFocus = LostFocus_glfCboOrigemConta()

            Case PPAPlanoContaOcorrencia.cdContaReduzida
                LostFocus = LostFocus_cdContaReduzida()
        End Select

    End Function

    ''' <summary>
    ''' Validates the situação combo first and stops with False if it fails. Once it passes, the
    ''' combo and its label are locked, so the situação is fixed for the rest of the edit.
    ''' </summary>
    Private Function LostFocus_glfCboSituacao() As Boolean

        If supValidaCampo(glfCboSituacao) = False Then
            Return False
        End If

        Call subConfigTipoConta(True)
        ' This runs after subConfigTipoConta because the tipo conta combo's enabled state, tested
        ' just below, depends on that configuration.
        Call subVoltaCampo(glfcboTipoConta)

        glfCboSituacao.Enabled = False
        glfLblSituacao.Enabled = False

        ' A disabled combo cannot take focus, so its lost-focus validation is run here directly. A
        ' failure there blocks leaving situação.
        If glfcboTipoConta.Enabled = False Then
            If LostFocus_glfcboTipoConta(False) = False Then
                Return False
            End If
        End If

        ' Normalises the nivel contábil: the mask is stripped, the digits are right-padded with
        ' zeros to the mask's digit count, and the mask is reapplied. For example, with four mask
        ' digits and an entry that strips to "12", the text becomes "1200" before masking. An
        ' empty field is left as it is.
        If glfMskCdNivelContabil.Text <> "" Then
            ' MaxLength is widened to the full mask length, separators included, so the re-masked
            ' text fits. LostFocus_dtVigencia had set it to the digit count only.
            glfMskCdNivelContabil.MaxLength = VB6Methods.Len6(glfMascaraContabil)
            glfMskCdNivelContabil.Text = supTiraMascara(glfMskCdNivelContabil.Text, glfNivelRetorno)
            glfMskCdNivelContabil.Text = Trim(glfMskCdNivelContabil.Text) &
                VB6Methods.String6((VB6Methods.Len6(supTiraMascara(glfMascaraContabil, glfNivelRetorno)) -
                       VB6Methods.Len6(glfMskCdNivelContabil.Text)), "0")
            glfMskCdNivelContabil.Text = supEditaMascara(glfMskCdNivelContabil.Text, glfMascaraContabil)
        End If

        LostFocus_glfCboSituacao = True

    End Function

    ''' <summary>
    ''' Acts only for groups flagged GrupoContaDepositoPR; for other groups it changes nothing and
    ''' returns True.
    ''' </summary>
    Private Function LostFocus_contaDeposito() As Boolean
        If glfGrupoAssunto.GrupoContaDepositoPR Then
            If glfchkDeposito.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                ' The fonte de recurso default is written only for a new account, so an existing
                ' account keeps its stored value. Only the enabled state follows the checkbox.
                If glfContaNova Then glfMskCdFonteRecurso.Text = "0"
                glfMskCdFonteRecurso.Enabled = False
            ElseIf glfchkDeposito.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If glfContaNova Then glfMskCdFonteRecurso.Text = "94"
                ' Once the box is checked, the field stays locked when contabilização is UG
                ' descentralizada.
                glfMskCdFonteRecurso.Enabled = Not funVerificaBloqueiaUGDescentralizada()
            End If
        End If

        LostFocus_contaDeposito = True
    End Function

    ''' <summary>
    ''' Loads the vigência whose dtReferencia equals the typed date. It returns False, leaving the
    ''' previous mask and vigência id in place, when no such row exists.
    ''' </summary>
    Private Function LostFocus_dtVigencia() As Boolean

        Dim strMascaraSemPonto As String

        strMascaraSemPonto = ""

        LostFocus_dtVigencia = False

        If glfVigenciaBD.CarregaRegistro("dtReferencia = " & funSQLAjustaData(glfMskDtVigencia.Text), True, False) Then
            ' The stored mask's 9 digit placeholders are kept as #. With dots removed, the mask's
            ' length is the number of level digits; for example, 9.9.99 becomes #.#.##, which
            ' gives 4.
            glfMascaraContabil = Replace(glfVigenciaNegocio.funRetornaMascara(), "9", "#")

            strMascaraSemPonto = Replace(glfMascaraContabil, ".", "")
            glfMskCdNivelContabil.MaxLength = VB6Methods.Len6(strMascaraSemPonto)

            glfPlanoContaFuncionamento.dtVigencia = glfVigenciaBD.Dados.FieldByName("dtReferencia").AsDate
            glfIdVigencia = glfVigenciaBD.Dados.FieldByName("idPlanoContavigencia").AsInteger

            LostFocus_dtVigencia = True
        End If

    End Function

#End Region


#Region "Funções"
    ''' <summary>
    ''' Reads only the global parameter DTO, with no database access; the deposit handler uses it to
    ''' keep the fonte de recurso locked.
    ''' </summary>
    Public Function funVerificaBloqueiaUGDescentralizada() As Boolean
        Return glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.UG_Descentralizada
    End Function


#Region "Funções Integridade"
    ''' <summary>
    ''' Reads the first UG below code 9998, ordered by contabilização form and then by code, so the
    ''' row holds the smallest form in use. The result is True only when that smallest form is 2,
    ''' and False when there are no rows or the recordset fails to open.
    ''' </summary>
    Private Function funUGDescentralizada() As Boolean

        Dim strSQL As String

        Dim daoUG As DAORecordset

        funUGDescentralizada = False

        strSQL = "SELECT TOP 1 idFormaContabilizacao " &
                 "FROM UnidadeGestora " &
                 "WHERE cdUnidadeGestora < 9998 "

        ' Not of the result is 0 only when the result is -1 (True), so the block runs only when
        ' supCreateRecordset reports success. The same test is used in every integrity query
        ' below.
        If (Not supCreateRecordset(strSQL & " ORDER BY idFormaContabilizacao, cdUnidadeGestora", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.EOF = False Then
                funUGDescentralizada = (daoUG.Fields("idFormaContabilizacao").Value = 2)
            End If

            daoUG.Close()

        End If

    End Function

    ''' <summary>
    ''' Declared Short but assigned Booleans, so it returns 0 when the account is unused and -1 when
    ''' Movimento has rows for it. The UG filter is skipped when glfSalvaUGVinculada is "9999", so
    ''' every UG is searched.
    ''' </summary>
    Private Function funIntegridadeMovimentoUG(ByVal parContaContabil As Integer) As Short

        Dim daoUG As DAORecordset

        funIntegridadeMovimentoUG = False

        glbSQL = "SELECT cdContaContabil " &
                 "FROM Movimento"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parContaContabil

        If glfSalvaUGVinculada <> "9999" Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & glfSalvaUGVinculada
        End If


        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeMovimentoUG = True
            End If

            daoUG.Close()

        End If

    End Function

    ''' <summary>
    ''' Looks for non-cancelled cheques on the account that were issued or paid on or after the
    ''' change date. It returns -1 and sets parMensagem when the value comes back positive, and 0
    ''' otherwise.
    ''' </summary>
    Private Function funIntegridadeTabelaChequeBordero(ByVal parContaContabil As Integer,
                                                       ByVal pardtAlteracao As Date,
                                                       ByRef parMensagem As String) As Short

        Dim strsql As String
        strsql = ""

        strsql = "SELECT idDocumentoPagto" &
                 " FROM ChequeBordero"

        strsql = strsql &
                 " WHERE cdContaContabil = " & CStr(parContaContabil)

        strsql = strsql &
                 "   AND dtCancelamentoCheque IS NULL"

        strsql = strsql &
                 "   AND (dtEmissaoCheque >= " & funSQLAjustaData_SQLSemConversao(pardtAlteracao) & " OR dtPagamento >= " & funSQLAjustaData_SQLSemConversao(pardtAlteracao) & ")"

        ' supValorSQL returns 0 when no value is found, so the account then passes this check.
        Dim intQuantidade As Integer = CInt(supValorSQL(strsql, 512, glbDatabaseMvtoODBC, "idDocumentoPagto", 0))

        If intQuantidade > 0 Then
            ' A value of 1 gives the cheque message. Any larger value gives the ordem bancária
            ' message when OBE return processing is active, and the borderô message otherwise.
            If intQuantidade = 1 Then
                parMensagem = "Existem Cheques para esta Conta Contábil, não poderá ser excluída/desativada."
            Else
                If (glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE) Then
                    parMensagem = "Existem Ordens Bancárias para esta Conta Contábil, não poderá ser excluída/desativada."
                Else
                    parMensagem = "Existem Borderôs para esta Conta Contábil, não poderá ser excluída/desativada."
                End If
            End If
            Return -1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Returns True and the first referencing account in parContaUtilizada when an active account's
    ''' funcionamento links to parContaContabil. The direct vinculada link is checked first, then
    ''' the exclusion links.
    ''' </summary>
    Private Function funIntegridadeFuncionamento(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date, ByRef parContaUtilizada As String) As Boolean

        Dim strSQL As String
        Dim daoDados As DAORecordset

        funIntegridadeFuncionamento = False

        strSQL = "SELECT PPAPlanoContaOcorrencia.cdContaContabil"

        If (Not supCreateRecordset(strSQL & "  FROM PPAPlanoContaFuncionamento, PPAPlanoContaOcorrencia" &
                              " WHERE PPAPlanoContaOcorrencia.cdContaContabil = PPAPlanoContaFuncionamento.cdContaContabil" &
                              "   AND PPAPlanoContaOcorrencia.idSituacao = 0" &
                              "   AND PPAPlanoContaOcorrencia.dtAlteracao = (SELECT MAX(dtAlteracao)" &
                              "                                                FROM PPAPlanoContaOcorrencia Vigencia" &
                              "                                               Where Vigencia.cdContaContabil = PPAPlanoContaOcorrencia.cdContaContabil" &
                              "                                                 AND Vigencia.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")" &
                              "   AND cdContaContabilVinculada = " & CStr(parContaContabil), 0, glbDataBasePA, glbDataBasePAODBC, dbOpenForwardOnly, glbPlataforma, daoDados)) = 0 Then

            If daoDados.RecordCount > 0 Then
                funIntegridadeFuncionamento = True
                parContaUtilizada = daoDados.Fields("cdContaContabil").Value
            Else
                'contas integras com funcionamento exclusão
                If (Not supCreateRecordset(
                        " SELECT cdContaContabil " &
                        "FROM PPAPlanoContaFuncionamento " &
                        " WHERE idPlanoContaFuncionamento in( " &
                        "   SELECT idPlanoContaFuncionamento " &
                        "     FROM PPAPlanoContaFuncionamentoExc, PPAPlanoContaOcorrencia " &
                        "    WHERE cdContaContabilVinculadaExc = " & parContaContabil &
                        "      AND PPAPlanoContaOcorrencia.idSituacao = 0" &
                        "      AND PPAPlanoContaOcorrencia.dtAlteracao = (SELECT MAX(dtAlteracao)" &
                        "                                                   FROM PPAPlanoContaOcorrencia Vigencia" &
                        "                                                  Where Vigencia.cdContaContabil = PPAPlanoContaOcorrencia.cdContaContabil" &
                        "                                                    AND Vigencia.dtAlteracao <= " & funSQLAjustaData(pardtAlteracao) & ")" &
                        " )", 0, glbDataBasePA, glbDataBasePAODBC, dbOpenForwardOnly, glbPlataforma, daoDados)) = 0 Then

                    If daoDados.RecordCount > 0 Then
                        funIntegridadeFuncionamento = True
                        parContaUtilizada = daoDados.Fields("cdContaContabil").Value
                    Else
                        daoDados.Close()
                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Checks for any SaldoContaFinanceira row for the account, limited to parUGVinculada unless
    ''' that value is 9999. It returns -1 when a row is found and 0 otherwise.
    ''' </summary>
    Private Function funIntegridadeSaldoContaFinanc(ByVal parContaContabil As Integer, ByVal parUGVinculada As Integer) As Short

        Dim daoUG As DAORecordset

        funIntegridadeSaldoContaFinanc = False

        glbSQL = "SELECT cdContaContabil " &
                 "FROM SaldoContaFinanceira"
        glbSQL = glbSQL & " WHERE cdContaContabil = " & parContaContabil

        If Val(parUGVinculada) <> 9999 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parUGVinculada
        End If

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeSaldoContaFinanc = True
            End If

            daoUG.Close()

        End If

    End Function
    ''' <summary>
    ''' Matches the account against either the non-current or the current liability column of the
    ''' debt view, scoped to the creation UG group glbCdUgCriacao.
    ''' </summary>
    Private Function funIntegridadeDividaFundada(ByVal parContaContabil As Integer) As Short

        Dim daoUG As DAORecordset

        funIntegridadeDividaFundada = False

        glbSQL = "SELECT cdContaContabilPassivoNaoCirculante " &
                 "FROM DataView_Divida_Fundada " &
                 "WHERE cdGrupoUnidadeGestora = " & glbCdUgCriacao & " And (cdContaContabilPassivoNaoCirculante = " & parContaContabil & "  " &
                 " or cdContaContabilPassivoCirculante = " & parContaContabil & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeDividaFundada = True
            End If

            daoUG.Close()

        End If

    End Function

    ''' <summary>
    ''' Considers only rows with idConta = 1 that were liquidated on or after the change date. It
    ''' tests EOF rather than RecordCount, so one row is enough.
    ''' </summary>
    Private Function funIntegridadeRetencaoEmpenho(ByVal parContaContabil As Integer, ByVal parUGVinculada As Integer, ByVal pardtAlteracao As Date) As Short

        Dim daoUG As DAORecordset

        funIntegridadeRetencaoEmpenho = False

        glbSQL = "SELECT cdConta " &
                 "FROM RetencaoEmpenho"
        glbSQL = glbSQL & " WHERE idConta = 1 AND cdConta = " & parContaContabil

        If Val(parUGVinculada) <> 9999 Then
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parUGVinculada
        End If

        glbSQL = glbSQL & " AND dtLiquidacao >= " & funSQLAjustaData(pardtAlteracao)

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.EOF = False Then
                funIntegridadeRetencaoEmpenho = True
            End If

            daoUG.Close()

        End If

    End Function

    ''' <summary>
    ''' Blocks when the creation UG has an extra commitment on the account issued on or after the
    ''' change date. Earlier commitments are ignored.
    ''' </summary>
    Private Function funIntegridadeEmpenhoExtra(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date) As Short

        Dim daoUG As DAORecordset

        funIntegridadeEmpenhoExtra = False

        glbSQL = "SELECT cdContaContabil " &
                 "FROM EmpenhoExtra"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & glbCdUgCriacao & " And cdContaContabil = " & parContaContabil

        glbSQL = glbSQL & " AND dtEmissaoEmpenho >= " & funSQLAjustaData(pardtAlteracao)

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeEmpenhoExtra = True
            End If

            daoUG.Close()

        End If

    End Function

    ''' <summary>
    ''' Queries the CP database rather than the movement database, with no date filter, so any
    ''' launch type that uses the account counts.
    ''' </summary>
    Private Function funIntegridadeTipoLancamento(ByVal parContaContabil As Integer) As Short

        Dim daoUG As DAORecordset

        funIntegridadeTipoLancamento = False

        glbSQL = "SELECT cdContaContabil " &
                 "FROM TipoLancamento"
        glbSQL = glbSQL & " WHERE cdContaContabil= " & parContaContabil

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeTipoLancamento = True
            End If

            daoUG.Close()

        End If

    End Function
    ''' <summary>
    ''' Only rows with idTipo = 10 are checked. The account is matched against cdReduzido, and a
    ''' match returns -1.
    ''' </summary>
    Private Function funIntegridadeTabelaGastosSaude(ByVal parContaContabil As Integer) As Short

        Dim daoUG As DAORecordset

        funIntegridadeTabelaGastosSaude = 0

        glbSQL = "SELECT cdReduzido FROM relLRFGastosSaude "
        glbSQL &= " WHERE idTipo = 10 "
        glbSQL = glbSQL & "   AND cdReduzido = " & parContaContabil

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma, daoUG)) = 0 Then

            If daoUG.RecordCount > 0 Then
                funIntegridadeTabelaGastosSaude = True
            End If

            daoUG.Close()

        End If

    End Function
    ''' <summary>
    ''' No recordset variable is passed, so the result is read from the shared glbSnapShot. A match
    ''' on or after the change date returns -1, and the function returns 0 otherwise.
    ''' </summary>
    Private Function funIntegridadeTabelaOBE_Movimento(ByVal parContaContabil As Integer, ByVal pardtAlteracao As Date) As Short

        funIntegridadeTabelaOBE_Movimento = 0

        glbSQL = "SELECT 1 FROM OBE_Movimento "

        glbSQL = glbSQL &
                 " WHERE cdContaContabil = " & CStr(parContaContabil)

        glbSQL = glbSQL &
                 " AND dtGeracao >= " & funSQLAjustaData(pardtAlteracao)

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbOpenForwardOnly, glbPlataforma)) = 0 Then
            If glbSnapShot.RecordCount > 0 Then
                funIntegridadeTabelaOBE_Movimento = -1
            End If
            glbSnapShot.Close()
        End If

    End Function
#End Region

#End Region

End Class
