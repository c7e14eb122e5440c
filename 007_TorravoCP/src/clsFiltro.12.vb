' Resolves and validates codes that are typed or picked for filter fields: creditor activity,
' movement record type, competence year, ementa and several kinds of ledger account. Each public
' function takes a consult flag plus code and description, fills them when the value is found, and
' returns True only on success, showing a message box for most rejections. The ledger-account
' functions build SQL filter text from glbExercicio, glbCdUgCriacao, UnidadeGestora and
' UnidadeGestoraTela. With the flag set, that filter goes to subBuscaPlano for a search; otherwise
' one code is checked through sugCarregaCamposPlano and must be analytic ('A'). Two private
' helpers supply the parenthesised UG list for IN clauses and a bank-details suffix for
' descriptions.
Imports SULibrary
Imports SULibrary.NumericoString
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Data.Common

Partial Public Class clsFiltro
    Implements IDisposable


    ''' ---------------------------------------------------------------------------
    ''' <summary>Seleciona a consulta de Atividade do Credor e consiste se é válido</summary>
    '''  -----------------------------------------------------------------------------
    Public Function fugConsultaAtividadeCredorFiltro(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean


        Dim strDescricao As String = ""
        Dim intCodigo As Integer

        ' Val reads leading digits and yields 0 for empty or non-numeric text, so "12ab" gives 12
        ' and "" gives 0; a code of zero or less skips the lookup and the function returns False
        ' with no message.
        intCodigo = Val(parCodigo)

        ' The code is handed to the activity search first; the check below runs on intCodigo, so
        ' the search changes the outcome only if it changes that value.
        If parConsulta Then fugConsultaAtividadeCredor(intCodigo)

        If intCodigo > 0 Then

            ' An empty or blank description is what marks the activity as not registered.
            strDescricao = fugRetornaAtividadeCredor(intCodigo)

            If Trim(strDescricao) = "" Then
                supSMsgBox("Atividade não cadastrada.", 64)
            Else
                ' The code is written back in normalised form, so " 007" comes back as "7".
                parCodigo = intCodigo
                parDescricao = strDescricao
                ' The result stays at its default False on every other path.
                fugConsultaAtividadeCredorFiltro = True
            End If
        End If


    End Function

    ''' ---------------------------------------------------------------------------
    ''' <summary>Seleciona a consulta de tipo de registro de movimento e consiste se é válido</summary>
    '''  -----------------------------------------------------------------------------
    Public Function fugConsultaTipoRegistroMovimentoFiltro(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBuscaSistema = New clsContainer
        Dim intCodigo As Integer

        ' The same Val rule applies here: blank or non-numeric input gives 0 and ends silently
        ' with False.
        intCodigo = Val(parCodigo)

        If parConsulta Then fugConsultaTipoRegistroMovimento(intCodigo)

        If intCodigo > 0 Then
            ' The container works as a cursor, and EOF means no row matched the code.
            objBuscaSistema = fugRetornaTipoRegistroMovimento(intCodigo)

            If objBuscaSistema.EOF Then
                supSMsgBox("Tipo do Registro não cadastrado.", 48)
                ' The jump skips the True assignment, so an unknown type returns False after the
                ' warning.
                GoTo fimFUNCAO
            Else
                ' Code and description come from the stored Valor and Descricao fields rather than
                ' from the typed text.
                parCodigo = objBuscaSistema.FieldByName("Valor").AsInteger
                parDescricao = objBuscaSistema.FieldByName("Descricao").AsString
            End If
            ' Reached only when a row was found.
            fugConsultaTipoRegistroMovimentoFiltro = True
        End If

fimFUNCAO:
        objBuscaSistema = Nothing


    End Function

    ''' <summary>
    ''' Only the year range is checked; the code and description are passed by value and never
    ''' written, and in consultation mode every value is accepted.
    ''' </summary>
    Public Function funConsultaAnoCompetencia(ByVal parConsulta As Boolean, ByVal parCodigo As String, ByVal parDescricao As String) As Boolean

        Dim objBuscaSistema As New clsContainer

        If parConsulta = False Then
            ' Accepts years from 1900 up to glbExercicio inclusive; a year one above glbExercicio
            ' fails, as do 1899 and empty text, which Val turns into 0.
            If Val(parCodigo) < 1900 Or Val(parCodigo) > glbExercicio Then
                supSMsgBox("Ano de Competência Inválido.", 64)
                Exit Function
            End If
        End If

        funConsultaAnoCompetencia = True

    End Function

    ''' ---------------------------------------------------------------------------
    ''' <summary>Seleciona a consulta de emenda e consiste se é válido</summary>
    '''  -----------------------------------------------------------------------------
    Public Function funConsultaEmenta(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim intCodigo As Integer
        Dim objBuscaSistema As New clsContainer

        If parConsulta Then

            ' intCodigo is 0 when passed to the search, and whatever it holds afterwards is used
            ' for the lookup. If the search returns False, nothing is written, yet the function
            ' still reaches the True result below.
            If fugConsultaCodigoEmenta(intCodigo) Then
                objBuscaSistema = fugRetornaCodigoEmenta(intCodigo)
                parDescricao = objBuscaSistema.FieldByName("dsEmenta").AsString
                parCodigo = intCodigo
            End If

        Else

            ' The typed code goes in as text; a missing row returns False with no message, unlike
            ' the other lookups.
            objBuscaSistema = fugRetornaCodigoEmenta(parCodigo)
            If objBuscaSistema.EOF Then GoTo fimFUNCAO
            parDescricao = objBuscaSistema.FieldByName("dsEmenta").AsString

        End If

        ' Reached from both modes, including when nothing was picked in the search.
        funConsultaEmenta = True

fimFUNCAO:
        objBuscaSistema = Nothing

    End Function

    ''' ---------------------------------------------------------------------------
    ''' <summary>Função que monta o filtro UG para comparacao em consultas a plano de conta.
    ''' Caso a UG venha sem parenteses o metodo acrescenta automaticamente os parenteses no filtro
    ''' </summary>
    '''  -----------------------------------------------------------------------------
    Private Function ObterFiltroUnidadeGestoraSQL() As String
        Dim filtroUG As String

        filtroUG = UnidadeGestora

        ' Any "(" anywhere counts as already parenthesised. "12" becomes "(12)" and "12,15"
        ' becomes "(12,15)", while "(12,15)" is returned unchanged; the result is placed after an
        ' IN keyword.
        If InStr(UnidadeGestora, "(") = 0 Then
            filtroUG = "(" & filtroUG & ")"
        End If

        Return filtroUG
    End Function

    Public Function funConsultaContaContabilRetencao(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBuscaSistema As New clsContainer
        Dim strFiltro As String
        Dim strConta As String = ""

        ' Retention accounts must belong to one of these two generic groups; the same array drives
        ' both the search list and the group-membership check in validation.
        Dim GrupoAssuntoPlanoArray = Array6(enuCodigoGruposAssuntoPlano.GenericoEmpenhoLiquidacaoPagamento, enuCodigoGruposAssuntoPlano.GenericoEmpenhoLiquidacaoPagamentoSFP)

        funConsultaContaContabilRetencao = False

        ' The description is cleared up front so every failure path leaves it empty.
        parDescricao = ""

        If parConsulta Then
            ' The group's account codes are collected into strConta as of the exercise's last day,
            ' and the text in strConta is then spliced into the IN (...) lists below.
            fugRetornaContaContabilVariosGrupos(GrupoAssuntoPlanoArray, CDate6("31/12/" & glbExercicio), UnidadeGestora, 0, "", "A", strConta)
            'Include de Conta Analitica
            strFiltro = "((PPAOCOR.cdContaContabil in (" & strConta & ")"
            ' Intended shape: (analytic accounts in the list for the creating UG) OR (synthetic
            ' accounts with at least one such analytic child through PPAHierarquiaPlanoConta), so
            ' the search also shows parents of eligible accounts.
            strFiltro = strFiltro & " AND idTipoConta = 'A'"
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' When the screen UG is "9999", the UG-link test is left out; otherwise an account
            ' linked to 9999 or to any UG in the list qualifies.
            If UnidadeGestoraTela <> "9999" Then
                strFiltro = strFiltro & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada IN " & ObterFiltroUnidadeGestoraSQL() & "))"
            End If
            'Include de Conta Sintetica, na primeira PPAPlanoContaOcorrencia
            strFiltro = strFiltro & " OR (PPAOcor.idTipoConta = 'S'"
            strFiltro = strFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            strFiltro = strFiltro & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            strFiltro = strFiltro & "                   AND CC.cdContaContabil in (" & strConta & ")"
            strFiltro = strFiltro & "                   AND idTipoConta = 'A'"
            strFiltro = strFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            If UnidadeGestoraTela <> "9999" Then
                strFiltro = strFiltro & " AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada IN " & ObterFiltroUnidadeGestoraSQL() & ")"
            End If
            strFiltro = strFiltro & "               )))"

            ' The search covers the whole exercise, from its first day to its last.
            subBuscaPlano(strFiltro, CDate6("01/01/" & glbExercicio), objBuscaSistema, CDate6("31/12/" & glbExercicio), False, True, False, False)

            ' An empty search result clears the code and returns False without a message.
            If objBuscaSistema.EOF Then
                parCodigo = ""
                GoTo fimFUNCAO
            End If

            parCodigo = objBuscaSistema.FieldByName("cdContaContabil").AsInteger
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString

        Else

            ' Only the literal "0" is treated as blank; empty or non-numeric text reaches the
            ' query and becomes 0 through Val.
            If parCodigo = "0" Then
                supSMsgBox("Informe a Conta Contábil!", 48)
                GoTo fimFUNCAO
            End If

            ' Validation tests one code in the creating UG under alias PCO, with the same UG-link
            ' rule as the search.
            strFiltro = "PCO.cdContaContabil = " & Val(parCodigo)
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            If UnidadeGestoraTela <> "9999" Then
                strFiltro = strFiltro & " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada IN " & ObterFiltroUnidadeGestoraSQL() & ")"
            End If
            ' Loads level, description, type and situation as of the exercise's last day.
            sugCarregaCamposPlano("cdNivelContabil, dsConta, idTipoConta, idSituacao", CDate6("31/12/" & glbExercicio), strFiltro, objBuscaSistema, False, False, False)

            If objBuscaSistema.EOF Then
                supSMsgBox("M2218 - Conta Contábil não cadastrada.", 48)
                GoTo fimFUNCAO
            End If

            ' Synthetic accounts can appear in the search tree but are rejected here, so only
            ' analytic accounts validate.
            If objBuscaSistema.FieldByName("idTipoConta").AsString = "S" Then
                supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", 48)
                GoTo fimFUNCAO
            End If

            ' A True result from the group check ends the function with False; the account must
            ' belong to one of the retention groups.
            If fugMensagemContaNaoPertenceGrupo(GrupoAssuntoPlanoArray, CDate6("31/12/" & glbExercicio), ObterFiltroUnidadeGestoraSQL(), Val(parCodigo), True, "A") Then
                GoTo fimFUNCAO
            End If

            ' For example, dsConta "Retencoes" with idSituacao 1 and level "2.1" gives "Retencoes
            ' (DESATIVADA) - 2.1"; any other situation omits the marker.
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString & IIf(objBuscaSistema.FieldByName("idSituacao").AsInteger = 1, " (DESATIVADA)", "") & " - " & objBuscaSistema.FieldByName("cdNivelContabil").AsString

        End If

        ' Reached only on the success paths of either mode.
        funConsultaContaContabilRetencao = True

fimFUNCAO:

    End Function

    ''' ---------------------------------------------------------------------------
    ''' <summary>Obter os dados bancários com base na conta contábbil</summary>
    Private Function funObterDadosContaBancaria(ByVal parcdContaContabil As Integer) As String

        Dim rstContaCorrente As DAORecordset

        Dim stSQL As String
        Dim stDados As String = ""

        ' The integer account code is concatenated directly into the WHERE clause.
        stSQL = "SELECT cdBanco, cdAgencia, cdContaCorrente, dgContaCorrente" & _
                    " FROM ContaCorrente" & _
                    " WHERE cdContaContabil = " & parcdContaContabil

        ' A failed query and an unmatched account both yield an empty string, so the caller's
        ' description gains nothing.
        If Not supConsultaSQL(stSQL, 512, glbDataBaseCPODBC, rstContaCorrente) Then
            funObterDadosContaBancaria = ""
            Exit Function
        End If

        ' Only the first matching row is used.
        If Not rstContaCorrente.EOF Then
            ' The leading newline puts bank data on its own line. Bank 1, agency 1234, account
            ' 5678 and digit 9 give "Banco: 1 - Agência: 1234 - Conta: 5678-9"; a blank digit
            ' drops the hyphen.
            stDados = vbNewLine
            stDados &= "Banco: " & rstContaCorrente("cdBanco").Value & " - "
            stDados &= "Agência: " & rstContaCorrente("cdAgencia").Value & " - "
            stDados &= "Conta: " & rstContaCorrente("cdContaCorrente").Value
            stDados &= If(Trim(rstContaCorrente("dgContaCorrente").Value) <> "", "-" & rstContaCorrente("dgContaCorrente").Value, "")
        End If
        rstContaCorrente.Close()

        Return stDados

    End Function

    Public Function funConsultaContaContabilBanco(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBuscaSistema As New clsContainer
        Dim strFiltro As String
        Dim strConta As String = ""

        ' Bank accounts are drawn from three groups; this array feeds both the search list and the
        ' group check.
        Dim GrupoAssuntoPlanoArray = Array6(enuCodigoGruposAssuntoPlano.GenericoExtraOrcamentario, enuCodigoGruposAssuntoPlano.GenericoVinculacaoPagamento,
                                            enuCodigoGruposAssuntoPlano.GenericoOrigemRepasse)

        funConsultaContaContabilBanco = False

        parDescricao = ""

        If parConsulta Then

            ' The group codes are collected into strConta and reused in both IN lists of the
            ' filter below.
            fugRetornaContaContabilVariosGrupos(GrupoAssuntoPlanoArray, CDate6("31/12/" & glbExercicio), UnidadeGestora, 0, "", "A", strConta)

            'Include de Conta Analitica
            strFiltro = "((PPAOCOR.cdContaContabil in (" & strConta & ")"
            strFiltro = strFiltro & " AND idTipoConta = 'A'"
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            If UnidadeGestoraTela <> "9999" Then
                ' This function uses the same UG-link rule as the retention lookup, written with
                ' String.Format.
                strFiltro = strFiltro & String.Format(" AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada IN {0}))", ObterFiltroUnidadeGestoraSQL())
            End If
            'Include de Conta Sintetica, na primeira PPAPlanoContaOcorrencia
            strFiltro = strFiltro & " OR (PPAOcor.idTipoConta = 'S'"
            strFiltro = strFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            strFiltro = strFiltro & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            strFiltro = strFiltro & "                   AND CC.cdContaContabil in (" & strConta & ")"
            strFiltro = strFiltro & "                   AND idTipoConta = 'A'"
            strFiltro = strFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            If UnidadeGestoraTela <> "9999" Then
                strFiltro = strFiltro & String.Format("              AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada IN {0})", ObterFiltroUnidadeGestoraSQL())
            End If
            strFiltro = strFiltro & "               )))"

            ' As in the retention lookup, the search spans the exercise, and an empty result
            ' clears the code and returns False.
            subBuscaPlano(strFiltro, CDate6("01/01/" & glbExercicio), objBuscaSistema, CDate6("31/12/" & glbExercicio), False, True, False, False)

            If objBuscaSistema.EOF Then
                parCodigo = ""
                GoTo fimFUNCAO
            End If

            parCodigo = objBuscaSistema.FieldByName("cdContaContabil").AsInteger
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString

        Else

            ' Only "0" is rejected here as missing input.
            If parCodigo = "0" Then
                supSMsgBox("Informe a Conta Contábil!", 48)
                GoTo fimFUNCAO
            End If

            ' The single-code validation filter mirrors the retention version.
            strFiltro = "PCO.cdContaContabil = " & Val(parCodigo)
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            If UnidadeGestoraTela <> "9999" Then
                strFiltro = strFiltro & String.Format(" AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada IN {0})", ObterFiltroUnidadeGestoraSQL())
            End If
            sugCarregaCamposPlano("cdNivelContabil, dsConta, idTipoConta, idSituacao", CDate6("31/12/" & glbExercicio), strFiltro, objBuscaSistema, False, False, False)

            If objBuscaSistema.EOF Then
                supSMsgBox("M2218 - Conta Contábil não cadastrada.", 48)
                GoTo fimFUNCAO
            End If

            ' Synthetic accounts are refused even though the search can list them.
            If objBuscaSistema.FieldByName("idTipoConta").AsString = "S" Then
                supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", 48)
                GoTo fimFUNCAO
            End If

            ' The group check uses the three bank groups and the parenthesised UG list.
            If fugMensagemContaNaoPertenceGrupo(GrupoAssuntoPlanoArray, CDate6("31/12/" & glbExercicio), ObterFiltroUnidadeGestoraSQL(), Val(parCodigo), True, "A") Then
                GoTo fimFUNCAO
            End If

            ' The description is built in three steps, then the bank suffix is appended.
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString

            parDescricao &= IIf(objBuscaSistema.FieldByName("idSituacao").AsInteger = 1, " (DESATIVADA)", "")

            ' After this line, parCodigo is passed as text to the Integer parameter of
            ' funObterDadosContaBancaria and converted implicitly.
            parDescricao &= " - " & objBuscaSistema.FieldByName("cdNivelContabil").AsString

            ' Obter os dados bancários com base na conta contábbil
            parDescricao &= funObterDadosContaBancaria(parCodigo)

        End If

        funConsultaContaContabilBanco = True

fimFUNCAO:

    End Function

    ''' <summary>
    ''' Unlike the lookups above, this one has no group restriction.
    ''' </summary>
    Public Function funConsultaContaContabilTodas(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBuscaSistema As New clsContainer
        Dim strFiltro As String

        funConsultaContaContabilTodas = False

        parDescricao = ""

        If parConsulta Then

            'Include de Conta Analitica
            strFiltro = "(("
            strFiltro = strFiltro & " idTipoConta = 'A'"
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' The UG link is compared by equality with Val(UnidadeGestora), and UnidadeGestoraTela
            ' is not consulted; Val reads only leading digits, so "12,15" gives 12 and "(12)"
            ' gives 0.
            strFiltro = strFiltro & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & Val(UnidadeGestora) & "))"
            'Include de Conta Sintetica, na primeira PPAPlanoContaOcorrencia
            strFiltro = strFiltro & " OR (PPAOcor.idTipoConta = 'S'"
            strFiltro = strFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            strFiltro = strFiltro & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            strFiltro = strFiltro & "                   AND idTipoConta = 'A'"
            strFiltro = strFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            strFiltro = strFiltro & "                   AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada = " & Val(UnidadeGestora) & "))))"

            ' With no account list, the search shows every analytic account that passes the UG
            ' tests, plus every synthetic parent of such accounts.
            subBuscaPlano(strFiltro, CDate6("01/01/" & glbExercicio), objBuscaSistema, CDate6("31/12/" & glbExercicio), False, True, False, False)

            If objBuscaSistema.EOF Then
                parCodigo = ""
                GoTo fimFUNCAO
            End If

            parCodigo = objBuscaSistema.FieldByName("cdContaContabil").AsInteger
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString

        Else

            If parCodigo = "0" Then
                supSMsgBox("Informe a Conta Contábil!", 48)
                GoTo fimFUNCAO
            End If

            strFiltro = "PCO.cdContaContabil = " & Val(parCodigo)
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            strFiltro = strFiltro & " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Val(UnidadeGestora) & ")"
            ' cdNivelContabil is not loaded, so the description gets no level suffix here.
            sugCarregaCamposPlano("dsConta, idTipoConta, idSituacao", CDate6("31/12/" & glbExercicio), strFiltro, objBuscaSistema, False, False, False)

            If objBuscaSistema.EOF Then
                supSMsgBox("M2218 - Conta Contábil não cadastrada!", 48)
                GoTo fimFUNCAO
            End If

            ' The only type rule is that the account is not synthetic, since there is no group
            ' check.
            If objBuscaSistema.FieldByName("idTipoConta").AsString = "S" Then
                supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", 48)
                GoTo fimFUNCAO
            End If

            ' The description is dsConta, plus " (DESATIVADA)" when idSituacao is 1.
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString & IIf(objBuscaSistema.FieldByName("idSituacao").AsInteger = 1, " (DESATIVADA)", "")

        End If

        funConsultaContaContabilTodas = True

fimFUNCAO:

    End Function

    Public Function funConsultaContaContabilDivida(ByVal parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim objBuscaSistema As New clsContainer
        Dim strFiltro As String

        ' The debt-revenue group's account list is fetched before the mode check, so it is loaded
        ' in both modes.
        Dim intGrupo = enuCodigoGruposAssuntoPlano.ReceitaDivida
        Dim strCodigoContas = fugRetornaContasGrupo(intGrupo, CDate6("31/12/" & glbExercicio))
        Dim strConta As String = ""

        funConsultaContaContabilDivida = False

        parDescricao = ""

        If parConsulta Then

            ' The same analytic-or-synthetic-parent filter is used, restricted to the debt group's
            ' accounts and using the equality UG rule.
            strFiltro = "((PPAOCOR.cdContaContabil in (" & strCodigoContas & ")"
            strFiltro = strFiltro & " AND idTipoConta = 'A'"
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            strFiltro = strFiltro & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & Val(UnidadeGestora) & "))"

            'Include de Conta Sintetica, na primeira PPAPlanoContaOcorrencia
            strFiltro = strFiltro & " OR (PPAOcor.idTipoConta = 'S'"
            strFiltro = strFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            strFiltro = strFiltro & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            strFiltro = strFiltro & "                   AND CC.cdContaContabil in (" & strCodigoContas & ")"
            strFiltro = strFiltro & "                   AND idTipoConta = 'A'"
            strFiltro = strFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            strFiltro = strFiltro & "                   AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada = " & Val(UnidadeGestora) & "))))"

            ' An empty search result clears the code and returns False without a message.
            subBuscaPlano(strFiltro, CDate6("01/01/" & glbExercicio), objBuscaSistema, CDate6("31/12/" & glbExercicio), False, True, False, False)

            If objBuscaSistema.EOF Then
                parCodigo = ""
                GoTo fimFUNCAO
            End If

            parCodigo = objBuscaSistema.FieldByName("cdContaContabil").AsInteger
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString

        Else

            ' Only "0" counts as missing input.
            If parCodigo = "0" Then
                supSMsgBox("Informe a Conta Contábil!", 48)
                GoTo fimFUNCAO
            End If

            strFiltro = "PCO.cdContaContabil = " & Val(parCodigo)
            strFiltro = strFiltro & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            strFiltro = strFiltro & " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Val(UnidadeGestora) & ")"

            ' As in the other validations, this reads one row as of the exercise's last day.
            sugCarregaCamposPlano("dsConta, idTipoConta, idSituacao", CDate6("31/12/" & glbExercicio), strFiltro, objBuscaSistema, False, False, False)

            If objBuscaSistema.EOF Then
                supSMsgBox("M2218 - Conta Contábil não cadastrada!", 48)
                GoTo fimFUNCAO
            End If

            If objBuscaSistema.FieldByName("idTipoConta").AsString = "S" Then
                supSMsgBox("M2219 - Conta Contábil não pode ser Sintética!", 48)
                GoTo fimFUNCAO
            End If

            ' The group check receives CStr(Val(UnidadeGestora)), a single number, instead of the
            ' parenthesised list that the retention and bank lookups pass.
            If fugMensagemContaNaoPertenceGrupo(Array6(enuCodigoGruposAssuntoPlano.ReceitaDivida), CDate6("31/12/" & glbExercicio), CStr(Val(UnidadeGestora)), Val(parCodigo), True, "A") Then
                GoTo fimFUNCAO
            End If

            ' There is no level suffix here, only the optional deactivated marker.
            parDescricao = objBuscaSistema.FieldByName("dsConta").AsString & IIf(objBuscaSistema.FieldByName("idSituacao").AsInteger = 1, " (DESATIVADA)", "")

        End If

        funConsultaContaContabilDivida = True

fimFUNCAO:
        objBuscaSistema = Nothing

    End Function

End Class
