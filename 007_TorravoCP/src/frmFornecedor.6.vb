' Partial supplier-registration form that handles field exits, keystroke filters, a bank-account
' grid and the supplier block/unblock buttons. Field exits pass a field identifier to
' glfFornecedor.LostFocus, and a failure returns focus to the field. Lookups put their choice in
' the global glbItemSelect, which is read and then reset to Null6, and SendKeys Tab moves on. Grid
' cell validation moves the grid's Dados cursor to the edited row, validates, writes related
' columns and restores the cursor. The block buttons depend on a cached permission check and on
' whether an open block exists for the supplier code.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    ' Cache que controla a permissão do usuário à tela de bloqueio/desbloqueio de fornecedor


    ' Serviços

#Region "Métodos para guardar dados do Fornecedor"

    ''' <summary>
    ''' When the name fails validation, focus is sent back. Separately, an empty trade-name field
    ''' gets the trimmed name, but only if the name is 30 characters or fewer; a 40-character name
    ''' leaves the trade name blank.
    ''' </summary>
    Private Sub txtnmFornecedor_Leave() Handles txtnmFornecedor.Leave

        If (Not glfFornecedor.LostFocus(typCadastroFornecedor.nmFornecedor)) Then
            Call supVoltaCampo(txtnmFornecedor)
        End If

        If txtNmFantasia.Text = "" And Len6(txtnmFornecedor.Text) < 31 Then
            txtNmFantasia.Text = Trim(txtnmFornecedor.Text)
        End If
    End Sub

    Private Sub txtnmLogradouroLocalExtra_Leave() Handles txtnmLogradouroLocalExtra.Leave
        glfFornecedor.LostFocus(typCadastroFornecedor.NmLogradouro)
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the first test is the digit range 48–57. Digits, parentheses,
    ''' hyphen and backspace (8) pass, and any other key is discarded by setting KeyAscii to 0.
    ''' </summary>
    Private Sub txtnrFax_KeyPress(ByRef KeyAscii As Short) Handles txtnrFax.KeyPress
        ' Não permite que o usuário informe Letras no Fax
        If Not (KeyAscii > 47 And KeyAscii < 58 _
            Or KeyAscii = Asc("(") _
            Or KeyAscii = Asc(")") _
            Or KeyAscii = 8 _
            Or KeyAscii = Asc("-")) Then
            KeyAscii = 0
        End If
    End Sub
    Private Sub txtnrFax_Leave() Handles txtnrFax.Leave
        ' Faz a validação do Fax
        Call supValidaCampo(txtnrFax)
    End Sub

    ''' <summary>
    ''' The digit-only filter applies only while the caption is exactly "Inscr. Estadual:"; with any
    ''' other caption every key is accepted.
    ''' </summary>
    Private Sub txtnrInscricaoEstadual_KeyPress(ByRef KeyAscii As Short) Handles txtnrInscricaoEstadual.KeyPress

        If (txtnrInscricaoEstadual.Caption = "Inscr. Estadual:") Then

            If Not ((KeyAscii > 47 And KeyAscii < 58) _
                    Or KeyAscii = 8) Then
                KeyAscii = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Precedence groups the first test as (type not 3 And not 4) OrElse filled, so types 3 and 4
    ''' go on only when the field has text. The inner test applies to types 6 or 7 from 2005 on when
    ''' glbUFPrefeitura is "SC". There the document mask is hidden and non-numeric text sends focus
    ''' back.
    ''' </summary>
    Private Sub txtnrInscricaoEstadual_Leave() Handles txtnrInscricaoEstadual.Leave
        If supValidaCampo(txtnrInscricaoEstadual) = True Then
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) <> 3 _
                And cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) <> 4 _
                OrElse supCampoPreenchido(txtnrInscricaoEstadual) Then
                If (cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 6 _
                    Or cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 7) _
                And Year(glbDtMovimento) >= 2005 _
                And glbUFPrefeitura = "SC" _
                AndAlso supCampoPreenchido(txtnrInscricaoEstadual) Then
                    msknrDocumento.Visible = False
                    If Not IsNumeric6(txtnrInscricaoEstadual.Text) Then
                        If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = 6 Then
                            Call supSMsgBox("Número do documento deverá ser numérico!", 64)
                        Else
                            Call supSMsgBox("Número do documento deverá ser numérico!", 64)
                        End If
                        Call supVoltaCampo(txtnrInscricaoEstadual)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the state-registration filter, a caption other than "Inscr. Municipal:" makes the
    ''' whole condition false, so every key, backspace included, is discarded.
    ''' </summary>
    Private Sub txtNrInscricaoMunicipal_KeyPress(ByRef KeyAscii As Short) Handles txtNrInscricaoMunicipal.KeyPress
        If Not (txtNrInscricaoMunicipal.Caption = "Inscr. Municipal:" _
                  And ((KeyAscii > 47 And KeyAscii < 58) _
                  Or KeyAscii = 8)) Then
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtnrLogradouro_Leave() Handles txtnrLogradouro.Leave
        glfFornecedor.LostFocus(typCadastroFornecedor.NrLogradouro)
    End Sub

    Private Sub txtnrLogradouroLocalExtra_Leave() Handles txtnrLogradouroLocalExtra.Leave
        glfFornecedor.LostFocus(typCadastroFornecedor.nrLogradouroLocalExtra)
    End Sub

    Private Sub txtnrTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtnrTelefone.KeyPress
        ' Não permite que o usuário informe Letras no Telefone
        If Not (KeyAscii > 47 And KeyAscii < 58 _
            Or KeyAscii = Asc("(") _
            Or KeyAscii = Asc(")") _
            Or KeyAscii = 8 _
            Or KeyAscii = Asc("-")) Then
            KeyAscii = 0
        End If
    End Sub
    Private Sub txtnrTelefone_Leave() Handles txtnrTelefone.Leave
        glfFornecedor.LostFocus(typCadastroFornecedor.nrTelefone)

    End Sub

    ''' <summary>
    ''' funConsultaTabela leaves the chosen UF in glbItemSelect, and an empty value means nothing
    ''' was picked. It is reset to Null6 so a later lookup cannot reuse a stale choice.
    ''' </summary>
    Private Sub txtsgUnidadeLocalExtra_ButtonClick() Handles txtsgUnidadeLocalExtra.ButtonClick
        Call funConsultaTabela("UnidadeFederacao", True)

        If CBool(glbItemSelect <> "") Then
            txtsgUnidadeLocalExtra.Text = CStr(glbItemSelect)
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub txtsgUnidadeLocalExtra_Leave() Handles txtsgUnidadeLocalExtra.Leave
        glfFornecedor.LostFocus(typCadastroFornecedor.sgUF)
    End Sub

#End Region

    ''' <summary>
    ''' Integrity is checked on every activation, not only on load; when it fails, the message
    ''' filled into lfsMsg is shown and the form closes.
    ''' </summary>
    Private Sub frmFornecedor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Cria um objeto descritor de mensagem
        Dim lfsMsg As String = Nothing

        ' Se a integridade da tabela não puder ser mantida...
        If Not glfFornecedor.ValidaIntegridadeCadastro(lfsMsg) Then
            ' Não pode manter a integridade da tabela
            Call supSMsgBox(lfsMsg, 48)
            Call SugFechaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Consultar returns Nothing when no bank is chosen, and the active cell is then left
    ''' unchanged.
    ''' </summary>
    Private Sub SubConsultarBanco()
        Dim lBanco = glfBancoServico.Consultar(True, glbDataBasePAODBC)
        If lBanco Is Nothing Then Exit Sub
        glfGridContaBancaria.PreencheCelulaAtiva(lBanco.CodigoBacen)
        SendKeys("{TAB}", False)
    End Sub

    ''' <summary>
    ''' The bank must be above zero before its agencies are searched. The agency code goes into the
    ''' active cell and its digit into dgAgencia, and any exception is only written to the console.
    ''' </summary>
    Private Sub SubConsultarAgencia()
        Try
            ' Verifica se o banco foi informado
            If Not ValidaBancoNaoInformado(glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger) Then Exit Sub
            Dim lAgencia = funArgumentosDePesquisa(glfGridContaBancaria.Dados.FieldByName("cdBanco").Value, True)
            If lAgencia Is Nothing Then Exit Sub
            glfGridContaBancaria.PreencheCelulaAtiva(lAgencia.Codigo)
            glfGridContaBancaria.Dados.FieldByName("dgAgencia").AsString = lAgencia.Digito
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        Catch ex As Exception
             Console.WriteLine(ex)
        End Try
    End Sub

    ''' <summary>
    ''' glbWhere narrows the lookup to the row's bank; bank 104 gives "cdBancoBacen = 104".
    ''' </summary>
    Private Sub SubConsultarTipoConta()
        glbWhere = "cdBancoBacen = " & glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger
        Call funConsultaTabela("TipoContaCorrente", True)
        If (CBool(glbItemSelect <> "")) Then
            glfGridContaBancaria.PreencheCelulaAtiva(glbItemSelect)
            glbItemSelect = Null6 : SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Lookup buttons on other columns do nothing.
    ''' </summary>
    Private Sub glfGridContaBancaria_ClickButton(ColumnName As String) Handles glfGridContaBancaria.ClickButton
        Select Case ColumnName
            Case "cdBanco"
                SubConsultarBanco()
            Case "cdAgencia"
                SubConsultarAgencia()
            Case "cdTipoContaCorrente"
                SubConsultarTipoConta()
        End Select
    End Sub

    ''' <summary>
    ''' On success, the name that procuraBanco fills in NmBanco is copied to the row's dsBanco
    ''' column.
    ''' </summary>
    Private Function FunValidarBanco(parCodigoBanco As Integer) As Boolean
        Dim NmBanco As String
        ' validar banco
        If Not procuraBanco(parCodigoBanco, NmBanco) Then
            supSMsgBox(String.Format("Banco {0} não cadastrado.", parCodigoBanco), 48)
            Return False
        End If
        glfGridContaBancaria.Dados.FieldByName("dsBanco").AsString = NmBanco
        Return True
    End Function

    ''' <summary>
    ''' Bank 998 with agency 0 is accepted without a lookup. Otherwise the value procuraAgencia
    ''' fills in lNmAgencia is written to dgAgencia. Any exception returns False with no message.
    ''' </summary>
    Private Function FunValidarAgencia(parAgencia As Integer) As Boolean
        Try
            ' Verifica se o banco foi informado
            If Not ValidaBancoNaoInformado(glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger) Then Return False
            Dim lBanco As Integer = glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger
            If lBanco = 998 AndAlso parAgencia = 0 Then Return True
            Dim lNmAgencia As String
            If Not procuraAgencia(lBanco, parAgencia, lNmAgencia) Then
                supSMsgBox(String.Format("Agência {0} não cadastrada!", parAgencia), 48)
                Return False
            End If
            glfGridContaBancaria.Dados.FieldByName("dgAgencia").AsString = lNmAgencia
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Type 0 is rejected only for bank 104 while glbUsaAudesp is set, and negative values pass
    ''' both checks. A positive type must match a TipoContaCorrente row for the same cdBancoBacen;
    ''' for example, type 0 on bank 1 returns True.
    ''' </summary>
    Private Function FunValidarTipoContaCorrente(parTipoContaCorrente As Integer) As Boolean
        If parTipoContaCorrente = 0 AndAlso glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger = 104 And glbUsaAudesp Then
            supSMsgBox("Tipo de conta corrente não informado!", 48)
            Return False
        End If

        If parTipoContaCorrente > 0 _
            AndAlso Not supExisteSQL("SELECT 1 FROM TipoContaCorrente" _
            & String.Format(" WHERE cdBancoBacen = {0}", glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger) _
            & String.Format("   AND cdTipoContaCorrente = {0}", parTipoContaCorrente) _
                                        , enuOP.OP_DIF, glbDataBaseCPODBC) Then
            supSMsgBox("Tipo de conta corrente não cadastrado!", 48)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Choosing 0 clears the paired number column; every value returns True.
    ''' </summary>
    Private Function FunValidarDepositoIdentificado(paridDeposito As Integer) As Boolean
        If paridDeposito = 0 Then
            glfGridContaBancaria.Dados.FieldByName("cdDepositoIdentificado").AsString = ""
        End If
        Return True
    End Function

    ''' <summary>
    ''' Pairs with the previous check: a non-blank number is refused while the row's
    ''' idDepositoIdentificado is 0.
    ''' </summary>
    Private Function FunValidarNumeroDepositoIdentificado(parNumero As String) As Boolean
        If Not String.IsNullOrWhiteSpace(parNumero) AndAlso glfGridContaBancaria.Dados.FieldByName("idDepositoIdentificado").AsInteger = 0 Then
            supSMsgBox("Não é possível informar o número quando o Tipo do SIAFI é '0-Não Usa'.", 64)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The validators read and write through FieldByName, so Dados is moved to the edited row
    ''' first. Val turns "12a" into 12 and "abc" into 0. AtualizaLinha then shows columns written on
    ''' the side, such as dsBanco, and LoadIndex restores the saved position.
    ''' </summary>
    Private Sub glfGridContaBancaria_ValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGridContaBancaria.ValidateCell
        ' salvando index para nao impactar na carga
        glfGridContaBancaria.Dados.SaveIndex()
        glfGridContaBancaria.Dados.Index = Row

        Select Case ColumnName
            Case "cdBanco"
                Cancel = Not FunValidarBanco(CInt(Val(Value)))
            Case "cdAgencia"
                Cancel = Not FunValidarAgencia(CInt(Val(Value)))
            Case "cdTipoContaCorrente"
                Cancel = Not FunValidarTipoContaCorrente(CInt(Val(Value)))
            Case "idDepositoIdentificado"
                Cancel = Not FunValidarDepositoIdentificado(CInt(Val(Value)))
            Case "cdDepositoIdentificado"
                Cancel = Not FunValidarNumeroDepositoIdentificado(Value)
        End Select

        ' atualizando tela
        glfGridContaBancaria.AtualizaLinha(Row)

        ' voltando index que estava
        glfGridContaBancaria.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' All four service fields used elsewhere in the form are created here; the lookups and
    ''' ExisteBloqueio depend on them.
    ''' </summary>
    Private Sub SubInicializarServicos()
        glfBloqueioServico = New BloqueioFornecedorServico(False)
        glfFornecedorServico = New FornecedorServico(False)
        glfBancoServico = New BancoServico(False)
        glfAgenciaServico = New AgenciaServico(False)
    End Sub

    ''' <summary>
    ''' The cached value is stored under CACHE_PERMISSAO_USUARIO, which serves as both group and
    ''' key. Only a cache miss runs fugUsuarioPossuiAcesso for the block form, and SubLimparCache
    ''' removes the entry.
    ''' </summary>
    Private Function FunUsuarioPossuiPermissaoAcesso() As Boolean
        Dim lPermissao As Boolean = Nothing

        If Not clsCacheSistema.TryGetValor(CACHE_PERMISSAO_USUARIO, CACHE_PERMISSAO_USUARIO, lPermissao) Then
            ' Não está em cache, então vai lá no Oracle fazer a consulta completa
            lPermissao = fugUsuarioPossuiAcesso(glbSistema, enuFormulario.mdlFornecedorBloqueio, True)

            ' E guarda no cache para da próxima vez não necessitar ir ao Oracle
            clsCacheSistema.GuardaValor(CACHE_PERMISSAO_USUARIO, CACHE_PERMISSAO_USUARIO, lPermissao)
        End If

        ' Retorna
        Return lPermissao
    End Function

    ''' <summary>
    ''' Without permission the method leaves the buttons in their current state. With an open block
    ''' only "Desbloqueia Credor" is enabled; otherwise only "Bloqueia Credor" is enabled.
    ''' </summary>
    Private Sub SubTratarBotoesBloqueio()
        Try
            If Not FunUsuarioPossuiPermissaoAcesso() Then Exit Sub

            ' The mask text is converted to Integer for ExisteBloqueio, and a non-numeric code
            ' throws into the Catch below.
            If ExisteBloqueio(mskcdFornecedor.Text) Then
                ' Fornecedor bloqueado, não pode mais ser bloqueado
                sbbButtonBar.ButtonEnabled("Bloqueia Credor") = False
                sbbButtonBar.ButtonEnabled("Desbloqueia Credor") = True
            Else
                ' Fornecedor desbloqueado, não pode mais ser desbloqueado
                sbbButtonBar.ButtonEnabled("Bloqueia Credor") = True
                sbbButtonBar.ButtonEnabled("Desbloqueia Credor") = False
            End If
        Catch ex As Exception
            Call sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After this, the next permission check queries again instead of using the cached answer.
    ''' </summary>
    Private Sub SubLimparCache()
        clsCacheSistema.LimparCacheFuncionalidade(CACHE_PERMISSAO_USUARIO)
    End Sub

    ''' <summary>
    ''' Only the exact text "Bloqueia Credor" gives Bloqueado, and any other event gives
    ''' Desbloqueado. A non-numeric supplier code makes CInt throw, which is handled by the Catch.
    ''' </summary>
    Private Sub SubBloquearDesbloquear(ByVal parEvento As String)
        Try
            Dim lBloqueioViewModel As New BloqueioFornecedorViewModel With {
                .CodigoUnidadeGestora = CShort(glbCdUgCriacao),
                .CodigoFornecedor = CInt(mskcdFornecedor.Text),
                .Status = If(parEvento = "Bloqueia Credor", StatusBloqueioFornecedor.Bloqueado, StatusBloqueioFornecedor.Desbloqueado)
            }

            ' Prepara a abertura do formulário
            If Not fugPreparaAberturaFormulario(glbSistema, enuFormulario.mdlFornecedorBloqueio, True, True, True) Then
                Exit Sub
            End If

            ' Tentar mostrar tela de bloqueio
            If Not frmBloqueioFornecedor.MostraTela(lBloqueioViewModel) Then Exit Sub
            ' The buttons are refreshed only when MostraTela returns True, so the new block state
            ' decides which one is enabled.
            SubTratarBotoesBloqueio()

        Catch ex As Exception
            Call sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A block counts as existing when the service returns any open record for the creation UG and
    ''' supplier.
    ''' </summary>
    Private Function ExisteBloqueio(ByVal parCdFornecedor As Integer) As Boolean
        Return glfBloqueioServico.ObterEmAbertoPorFornecedor(CShort(glbCdUgCriacao), parCdFornecedor, glbDataBasePAODBC) IsNot Nothing
    End Function

    ''' <summary>
    ''' Zero or negative codes show a warning and return False, which stops both the agency lookup
    ''' and the agency validation.
    ''' </summary>
    Private Function ValidaBancoNaoInformado(ByVal parCdBanco As Integer) As Boolean
        If parCdBanco <= 0 Then
            supSMsgBox("Informe um banco válido.", 48)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only ASCII letters and backspace pass, and lowercase is turned into uppercase; 'a' (97)
    ''' becomes 'A' (65), while digits and accented letters are discarded.
    ''' </summary>
    Private Sub txtsgUnidadeLocalExtra_KeyPress(ByRef keyAscii As Short) Handles txtsgUnidadeLocalExtra.KeyPress

        ' Se o caractere digitado não é um Backspace
        If (keyAscii <> 8) Then
            ' Se não é letra...
            If (keyAscii < Asc("A")) OrElse _
               (keyAscii > Asc("Z") AndAlso keyAscii < Asc("a")) OrElse _
               (keyAscii > Asc("z")) Then
                ' Cancela o caractere digitado
                keyAscii = 0
                ' Se for letra
            Else
                ' Converte para Maiúscula
                keyAscii = CShort(Asc(UCase(Chr(keyAscii))))
            End If
        End If

    End Sub


End Class
