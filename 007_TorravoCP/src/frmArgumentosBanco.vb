' Shows a modal filter dialog for choosing a bank account. The user can narrow the search by bank,
' agency and account, resource source, application code and accounting level. Form_Load takes the
' caller's filter from the shared glbWhere and loads the year's parameters. The Consulta handler
' turns the filled fields, plus that filter, back into glbWhere and opens the search screen
' through funConsultaTabela. The form unloads when an item is chosen, or always in the
' product-driven mode. The accounting-level lookup stores the chosen account in
' glfCdContaContabilPai, and Consulta later uses it to filter by the account hierarchy.
Imports CP.Cripto
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Aplicacao
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmArgumentosBanco
   Inherits SUControls.SUForm

   ''' <summary>
   ''' Loaded in Form_Load for 1 January of the exercise year and read for the source-of-resource
   ''' and application-code masks.
   ''' </summary>
   Private glfParametrosMovimento As clsParametrosPL
   Private glfmascaracdAplicacao As String = ""
   Private glfMascaraFonteRecurso As String = ""
   ''' <summary>
   ''' The caller's filter, taken from glbWhere on load; Consulta appends it last and the level
   ''' lookup rewrites its aliases.
   ''' </summary>
   Private glfWhere As String = ""
   ''' <summary>
   ''' Set only by a successful accounting-level lookup on leave; Consulta uses it as the parent in
   ''' the hierarchy subquery.
   ''' </summary>
   Private glfCdContaContabilPai As Integer
   ''' <summary>
   ''' An all-nines number as long as the source-of-resource mask, meaning "every source" instead of
   ''' one code.
   ''' </summary>
   Private locTodasFonteRecurso As Integer
   ''' <summary>
   ''' Holds a parenthesised UG list used in SQL IN clauses; FunObterUG fills and caches it when
   ''' empty.
   ''' </summary>
   Private glfUG As String = ""
   Private glfConsideraContasDesativadas As Boolean
   Private glfPesquisaContaBancaria As PesquisaContaBancaria
   Private glfProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel
   ''' <summary>
   ''' When True, Form_Load runs the search at once and the form unloads after it whether or not
   ''' something was picked.
   ''' </summary>
   Private glfConsultaSemPreencherTela As Boolean = False

   ''' <summary>
   ''' Restricts lookups to the given UG list; the product filter stays empty.
   ''' </summary>
   Public Sub MostraTelaModal(ByVal parUnidadeGestora As String, ByVal parConsideraContasDesativadas As Boolean)
      glfUG = parUnidadeGestora
      glfConsideraContasDesativadas = parConsideraContasDesativadas
      Me.Show(vbModal, Nothing)
   End Sub

   ''' <summary>
   ''' Product-driven mode: glfUG is left as is, so FunObterUG falls back to every active UG unless
   ''' a value is already set.
   ''' </summary>
   Public Sub MostraTelaModal(ByVal parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel, ByVal parConsideraContasDesativadas As Boolean)
      Me.glfProdutoFinanceiroViewModel = parProdutoFinanceiroViewModel
      Me.glfConsideraContasDesativadas = parConsideraContasDesativadas
      glfConsultaSemPreencherTela = True
      Me.Show(vbModal, Nothing)
   End Sub

   Private Sub Form_Load() Handles Me.Load
      Call supAtribuiPermissaoBotoes(Me)
      Call supCentralizaForm(Me)
      Call supTornaLabelTransparente(Me)

      ' Copies the caller's filter and clears the global so Consulta can rebuild glbWhere without
      ' it mixing in.
      glfWhere = glbWhere
      glbWhere = ""

      glfParametrosMovimento = New clsParametrosPL
      Call glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)

      Me.glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
      Me.glfmascaracdAplicacao = ""
      Me.mskCodigoAplicacao.Visible = False
      ' Application code wins over source detailing when both are enabled; with neither, the field
      ' stays hidden and the mask stays empty.
      If glfParametrosMovimento.UtilizaCodigoAplicacao Then
         Me.glfmascaracdAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
         Me.mskCodigoAplicacao.Caption = "Código de Aplicação:"
         Me.mskCodigoAplicacao.Visible = True
      ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR Then
         Me.glfmascaracdAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
         Me.mskCodigoAplicacao.Caption = "Detalhamento da Fonte:"
         Me.mskCodigoAplicacao.Visible = True
      End If
      Me.mskCdFonteRecurso.Mask = Me.glfMascaraFonteRecurso
      ' Implicit string and number conversions build the sentinel, e.g. a mask of length 4 gives
      ' 9, 99, 999, 9999.
      Me.locTodasFonteRecurso = 9
      For i As Short = 1 To Len(glfParametrosMovimento.MascaraFonteRecursos) - 1
         Me.locTodasFonteRecurso = Me.locTodasFonteRecurso & "9"
      Next

      ' Must be created before the automatic search below, because Consulta reads its bank, agency
      ' and account.
      glfPesquisaContaBancaria = New PesquisaContaBancaria(mskCdBanco, mskCdAgencia, Nothing, mskcdContaCorrente, Nothing, TipoConsultaContaBancaria.ContaContabil, FunObterUG(), True) With {.SomenteCadastroAtivo = Not Me.glfConsideraContasDesativadas}
      If Me.glfConsultaSemPreencherTela Then
         Call sbbButtonBar_Consulta()
      End If

      ' Makes the first Paint clear the form once.
      Me.Tag = "#LIMPAR#"
   End Sub

   Private Function FunObterUG() As String

      ' An empty list "()" counts as blank, so it gets replaced with all active UGs.
      glfUG = Replace(glfUG, "()", "")

      If String.IsNullOrWhiteSpace(glfUG) Then
         Dim servicoUnidadeGestora = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico(False)
         ' The result is cached in glfUG, so later calls reuse the same list.
         glfUG = String.Format("({0})", servicoUnidadeGestora.ObterListaTodasUGsAtivas(glbDatabaseMvtoODBC))
      End If

      Return glfUG
   End Function

   ''' <summary>
   ''' The date is ByRef: a value on or before 1/1/1900 is replaced by 1 January of the exercise
   ''' year and written back to the caller. Returns the mask of the plan valid on that date with "9"
   ''' turned into "#", or "" when no plan record is found.
   ''' </summary>
   Private Function funRetornaMascaraContaContabil(Optional ByRef parDataVigencia As Date = #1/1/1900#) As String
      Dim locObjBancoDados As clsObjBancoDados = New clsObjBancoDados()
      Dim locPRLContaContabilVigencia As clsPlanoContaVigencia
      Dim locMascara As String

      locPRLContaContabilVigencia = New clsPlanoContaVigencia

      If parDataVigencia <= #1/1/1900# Then
         parDataVigencia = CDate("01/01/" & CStr(glbExercicio))
      End If

      With locObjBancoDados
         Call .Inicializar(locPRLContaContabilVigencia, GARMETIX.Financeira.Dominio.enuBancoFinanceira.cpFinanceiro)

         If Not .CarregaRegistro("dtReferencia <= " & funSQLAjustaData(parDataVigencia), True, False) Then
            locMascara = ""
         Else
            locMascara = Replace(locPRLContaContabilVigencia.funRetornaMascara(), "9", "#")
         End If
      End With

      funRetornaMascaraContaContabil = locMascara
   End Function

   Private Sub mskCdNivelContabil_ButtonClick() Handles mskCdNivelContabil.ButtonClick
      Dim locRST As clsContainer = New clsContainer
      Dim locWhere As String

      ' Rewrites the caller's ContaContabil-based filter into the PPAOCOR/PPAPLANO aliases used by
      ' subBuscaPlano. The specific columns are replaced before the generic "ContaContabil." rule
      ' so they are not turned into PPAPLANO first.
      locWhere = glfWhere
      locWhere = Replace(locWhere, "CONTACONTABIL.cdUGVinculada", "PPAOCOR.cdUGVinculada")
      locWhere = Replace(locWhere, "ContaContabil.cdUGVinculada", "PPAOCOR.cdUGVinculada")
      locWhere = locWhere.Replace("ContaContabil.ID_PRODUTO_FINANCEIRO", "PPAOCOR.ID_PRODUTO_FINANCEIRO")
      locWhere = Replace(locWhere, "CONTACONTABIL.", "PPAPLANO.")
      locWhere = Replace(locWhere, "ContaContabil.", "PPAPLANO.")
      ' Replace compares case-sensitively by default, so these two lines act only on text spelled
      ' "PPAPlano.", not on "PPAPLANO." produced above.
      locWhere = Replace(locWhere, "PPAPlano.cdContaContabil", "PPAOCOR.cdContaContabil")
      locWhere = Replace(locWhere, "PPAPlano.", "")
      ' Must run before the next line, e.g. "ContaContabil.idContaContabil" becomes
      ' "PPAPLANO.idContaContabil", then "PPAPLANO.idTipoConta", then "PPAOCOR.idTipoConta".
      locWhere = Replace(locWhere, "idContaContabil", "idTipoConta")
      locWhere = Replace(locWhere, "PPAPLANO.idTipoConta", "PPAOCOR.idTipoConta")
      locWhere = Replace(locWhere, "PPAPLANO.idContaCorrente", "PPAOCOR.idContaCorrente")
      If glfConsideraContasDesativadas Then
         If Trim(locWhere) <> "" Then
            locWhere = locWhere & " AND "
         End If
         ' Keeps active accounts (situation 0) and accounts deactivated (situation 1) after the
         ' start of the exercise year.
         locWhere = locWhere & " (PPAOcor.idSituacao = 0 OR (PPAOcor.idSituacao = 1 AND PPAOcor.dtAlteracao > " & funSQLAjustaData("01/01/" & CStr(glbExercicio)) & "))"
      End If
      Call subBuscaPlano(locWhere, CDate("01/01/" & CStr(glbExercicio)), locRST, CDate("31/12/" & CStr(glbExercicio)), True, True, False, glfConsideraContasDesativadas)

      If Not locRST.EOF Then
         ' Dots are stripped because Leave re-applies the mask from plain digits.
         Me.mskCdNivelContabil.Text = Replace(locRST.FieldByName("cdNivelContabil").AsString, ".", "")
         Call SendKeys("{TAB}", False)
      End If

      locRST = Nothing
   End Sub
   Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick
      Dim locTabela As String

      locTabela = "FonteRecurso"
      Call funConsultaTabela(locTabela, True)

      If glbItemSelect <> "" Then
         Me.mskCdFonteRecurso.Text = supRetiraRetorno()
         ' Resets the shared selection so later checks of glbItemSelect do not see this pick
         ' again.
         glbItemSelect = VB6VariantMethods.Null6
         Call SendKeys("{TAB}", False)
      End If
   End Sub

   Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave
      If Trim(Me.mskCdFonteRecurso.Text) <> "" Then
         ' The all-nines sentinel skips the lookup and shows "Todas"; Consulta then adds no source
         ' filter.
         If Val(Me.mskCdFonteRecurso.Text) = Me.locTodasFonteRecurso Then
            Me.mskCdFonteRecurso.Description = "Todas"
         Else
            Me.mskCdFonteRecurso.Description = funBuscaFonteRecurso(CInt(Val(Me.mskCdFonteRecurso.Text)), True, False, 0, "")
            ' An empty description is treated as an unknown code.
            If Me.mskCdFonteRecurso.Description = "" Then
               Call supVoltaCampo(Me.mskCdFonteRecurso)
            End If
         End If
      End If
   End Sub

   Private Sub mskCdNivelContabil_Enter() Handles mskCdNivelContabil.Enter
      Dim locMascara As String
      Dim locIndice As Integer
      Dim locDataVigenciaAtual As Date

      ' The 1900 sentinel makes funRetornaMascaraContaContabil use the start of the exercise year.
      locDataVigenciaAtual = #1/1/1900#
      locMascara = funRetornaMascaraContaContabil(locDataVigenciaAtual)

      locMascara = Replace(locMascara, ".", "")

      Me.mskCdNivelContabil.Text = supTiraMascara(Me.mskCdNivelContabil.Text, locIndice)
      ' MaxLength is the digit count without separators, so the user types only digits here.
      Me.mskCdNivelContabil.MaxLength = Len(locMascara)
   End Sub

   Private Sub mskCdNivelContabil_Leave() Handles mskCdNivelContabil.Leave
      Dim locIndice As Integer
      Dim locNivelAuxiliar As Object
      Dim locMascara As String
      Dim locSQL As String
      Dim locRST As DAORecordset = Nothing

      locNivelAuxiliar = Nothing
      locMascara = ""
      locSQL = ""

      ' Val is coerced to Boolean, so empty or zero input skips validation and lookup.
      If Val(Me.mskCdNivelContabil.Text) Then
         If supValidaCampo(Me.mskCdNivelContabil) Then
            Dim locDataVigenciaAtual As Date

            locDataVigenciaAtual = #1/1/1900#
            locMascara = funRetornaMascaraContaContabil(locDataVigenciaAtual)
            locNivelAuxiliar = Split(locMascara, ".")

            Me.mskCdNivelContabil.Text = supTiraMascara(Me.mskCdNivelContabil.Text, locIndice)
            ' Right-pads with zeros to the mask's digit count. For mask "#.#.##.##", input "112"
            ' becomes "112000".
            Me.mskCdNivelContabil.Text = Trim(Me.mskCdNivelContabil.Text) & StrDup(Len(supTiraMascara(locMascara, locIndice)) - Len(Me.mskCdNivelContabil.Text), "0")
            ' UBound of the split equals the number of dots, e.g. 3, giving room for the
            ' separators the mask adds (6 + 3 = 9).
            Me.mskCdNivelContabil.MaxLength = Me.mskCdNivelContabil.MaxLength + UBound(locNivelAuxiliar)
            Me.mskCdNivelContabil.Text = supEditaMascara(Me.mskCdNivelContabil.Text, locMascara)

            locSQL = "          SELECT PPAOCOR.dsConta, PPAOCOR.cdContaContabil "
            locSQL = locSQL & " FROM PPAPlanoContaOCORRENCIA PPAOCOR,"
            locSQL = locSQL & "      PPAPlanoConta PPAPlano,"
            locSQL = locSQL & "      PPAPlanoContaNIVEL PPANIVEL, "
            locSQL = locSQL & "      PPAPlanoContaVIGENCIA PPAVIG "
            locSQL = locSQL & " WHERE PPAOCOR.cdContaContabil = PPAPlano.cdContaContabil AND "
            locSQL = locSQL & "       PPAPlano.idPlanoContaNivel = PPANIVEL.idPlanoContaNivel AND "
            locSQL = locSQL & "       PPAVIG.idPlanoContaVigencia = PPANIVEL.idPlanoContaVigencia AND "
            locSQL = locSQL & "       PPAPlano.cdNivelContabil = '" & Replace(Me.mskCdNivelContabil.Text, "'", "''") & "' AND "
            locSQL = locSQL & "       PPAVIG.idPlanoContaVigencia =  " & fugBuscaVigenciaPlanoConta(CDate("01/01/" & CStr(glbExercicio))) & " AND "
            ' Picks each account's latest occurrence dated on or before 31 December of the
            ' exercise year.
            locSQL = locSQL & "       PPAOCOR.dtAlteracao = (SELECT MAX(dtAlteracao) "
            locSQL = locSQL & "                              FROM PPAPlanoContaOCORRENCIA PPAOC "
            locSQL = locSQL & "                             WHERE PPAOC.cdContaContabil  = PPAOCOR.cdContaContabil"
            locSQL = locSQL & "                               AND PPAOC.dtAlteracao <= " & funSQLAjustaData("31/12/" & CStr(glbExercicio)) & ")"
            ' 9999 also accepts accounts not tied to a particular UG.
            locSQL = locSQL & "       AND (cdUGVinculada in " & FunObterUG() & " OR cdUGVinculada = 9999)"
            If glfConsideraContasDesativadas Then
               locSQL = locSQL & " AND (idSituacao = 0 OR (idSituacao = 1 AND dtAlteracao > " & funSQLAjustaData("01/01/" & CStr(glbExercicio)) & "))"
            End If
            ' A nonzero return skips both outcomes, so no description is shown and no error
            ' message appears.
            If supCreateRecordset(locSQL, CInt(0), glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SomenteLeitura, glbPlataforma, locRST) = 0 Then
               If Not (locRST.EOF) Then
                  Me.mskCdNivelContabil.Description = CStr(locRST.Fields(CStr("dsConta")).Value)
                  Me.glfCdContaContabilPai = CInt(locRST.Fields(CStr("cdContaContabil")).Value)
               Else
                  Call supSMsgBox("Nível Contábil não está cadastrado ou o mesmo não é válido.", MB_ICONINFORMATION + MB_OK)
                  Call supVoltaCampo(Me.mskCdNivelContabil)
               End If
            End If
         End If
      End If
   End Sub


   Private Sub mskCodigoAplicacao_ButtonClick() Handles mskCodigoAplicacao.ButtonClick
      Dim locTabela As String

      locTabela = "CodigoAplicacao"
      Call funConsultaTabela(locTabela, True)

      If glbItemSelect <> "" Then
         ' Unlike the source field, the raw selection is written without supRetiraRetorno.
         Me.mskCodigoAplicacao.Text = CType(glbItemSelect, String)
         glbItemSelect = VB6VariantMethods.Null6
         Call supVoltaCampo(Me.mskCodigoAplicacao)
         Call SendKeys("{TAB}", False)
      End If
   End Sub

   Private Sub mskCodigoAplicacao_Enter() Handles mskCodigoAplicacao.Enter
      Dim locIndice As Integer

      Me.mskCodigoAplicacao.Text = supTiraMascara(Me.mskCodigoAplicacao.Text, locIndice)
      Me.mskCodigoAplicacao.MaxLength = Len(Me.glfmascaracdAplicacao)
   End Sub

   Private Sub mskCodigoAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskCodigoAplicacao.KeyPress
      Call supDigitaMascara(Me.mskCodigoAplicacao, KeyAscii, Me.glfmascaracdAplicacao)

      ' After supDigitaMascara, only codes 48 to 58 and backspace (8) remain; setting KeyAscii to
      ' 0 drops any other key.
      If KeyAscii < 48 Or KeyAscii > 58 Then
         If KeyAscii <> 8 Then
            KeyAscii = 0
         End If
      End If
   End Sub

   Private Sub mskCodigoAplicacao_Leave() Handles mskCodigoAplicacao.Leave
      If supValidaCampo(Me.mskCodigoAplicacao) Then
         If Me.mskCodigoAplicacao.Text <> "" Then
            ' Runs only when the field passes validation and is not empty.
            Call funTrataLostFocusCdAplicacao(Me.mskCodigoAplicacao, Nothing, -1, -1, False, 0, True, True, True)
         End If
      End If
   End Sub


   Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
      ' The base condition is always present, so every later filter is joined with " AND ".
      glbWhere = "idContaContabil = 'A'"

      If Me.glfPesquisaContaBancaria.Banco IsNot Nothing AndAlso Me.glfPesquisaContaBancaria.Banco.CodigoBacen > 0 Then
         glbWhere = glbWhere & " AND ContaCorrente.cdBanco = " & CStr(CInt(Me.glfPesquisaContaBancaria.Banco.CodigoBacen))
      End If
      If Me.glfPesquisaContaBancaria.Agencia IsNot Nothing AndAlso Me.glfPesquisaContaBancaria.Agencia.Codigo > 0 Then
         glbWhere = glbWhere & " AND ContaCorrente.cdAgencia = " & Me.glfPesquisaContaBancaria.Agencia.Codigo
      End If
      If Me.glfPesquisaContaBancaria.ContaBancaria IsNot Nothing Then
         glbWhere = glbWhere & " AND ContaCorrente.cdContaCorrente = " & funSQLAjustaString(Me.glfPesquisaContaBancaria.ContaBancaria.ContaCorrente)
      End If

      If Trim(Me.mskCdFonteRecurso.Text) <> "" Then
         If Val(Me.mskCdFonteRecurso.Text) <> Me.locTodasFonteRecurso Then
            glbWhere = glbWhere & " AND ContaContabil.cdFonteRecurso = " & Val(Me.mskCdFonteRecurso.Text)
         End If
      End If

      ' Dots are removed before the code is mapped to its stored identifier through
      ' fugRetornaidCdAplicacao.
      If Val(Me.mskCodigoAplicacao.Text) Then
         glbWhere = glbWhere & " AND ContaContabil.cdAplicacao = " & fugRetornaidCdAplicacao(CInt(Replace(Me.mskCodigoAplicacao.Text, ".", "")), 0)
      End If

      ' Restricts to accounts below the parent found on leave; if the level was typed but its
      ' lookup failed, the parent is still 0 or a previous value.
      If Val(Me.mskCdNivelContabil.Text) Then
         glbWhere = glbWhere & " AND ContaContabil.cdContaContabil IN (SELECT cdContaContabil FROM " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaPlanoConta"
         glbWhere = glbWhere & "                                        WHERE cdContaContabilPai = " & Val(Me.glfCdContaContabilPai) & ")"
      End If

      If Me.glfProdutoFinanceiroViewModel IsNot Nothing Then
         glbWhere = glbWhere & " AND ContaContabil.ID_PRODUTO_FINANCEIRO = " & Me.glfProdutoFinanceiroViewModel.Id
      End If

      ' The caller's original filter is appended last.
      glbWhere = glbWhere & " AND " & glfWhere

      Dim locTabela As String

      If Me.glfConsideraContasDesativadas Then
         locTabela = "ContaBancoDesativada"
         ' With deactivated accounts allowed, the second argument evaluates to False.
         Call funConsultaTabela(locTabela, Not glfConsideraContasDesativadas) '---- Chamada da tela de pesquisa.
      Else
         locTabela = "ContaBanco"
         Call funConsultaTabela(locTabela, True) '---- Chamada da tela de pesquisa.
      End If

      ' Cleared so the filter does not carry over to the next search screen that reads glbWhere.
      glbWhere = ""

      ' A pick closes the form. With nothing picked, product mode still closes the form, while
      ' normal mode clears the fields for another try.
      If glbItemSelect <> "" Then
         VB6Methods.Unload6(Me)
      Else
         If Me.glfConsultaSemPreencherTela Then
            VB6Methods.Unload6(Me)
         Else
            Call sbbButtonBar_Limpa()
         End If
      End If
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Me.glfPesquisaContaBancaria.Limpar()
      Me.mskCdFonteRecurso.Clear()
      Me.mskCdFonteRecurso.Description = ""
      Me.mskCodigoAplicacao.Clear()
      Me.mskCodigoAplicacao.Description = ""
      Me.mskCdNivelContabil.Clear()
      Me.mskCdNivelContabil.Description = ""

      ' Focus returns to the bank field to start a new search.
      Call supVoltaCampo(Me.mskCdBanco)
   End Sub


   Private Sub frmArgumentosBanco_Paint() Handles Me.Paint
      ' The Tag set at the end of Form_Load makes this run once; resetting it stops later repaints
      ' from clearing the user's input.
      If Me.Tag = "#LIMPAR#" Then
         Me.Tag = ""
         Call supLimpaForm(Nothing)
      End If
   End Sub

End Class
