' These methods look up and check the codes typed into a filter's lookup fields. Most take a
' consult flag, a code passed by reference and a description: when the flag is True they open a
' selection screen, otherwise they check the typed code, and on success they write back the
' normalized code and its description and return True. Lookups go through fug* helpers, SQL loaded
' into an SULibrary.clsContainer, or application services, and a message box reports a code that
' was not found. The unit lookups pass their restriction to the selection screen through the
' shared globals glbWhere and glbItemSelect. Two private helpers turn codes into SQL LIKE patterns
' or masked level codes.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports GARMETIX.Financeira.Aplicacao
Imports System.Linq
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio


Partial Public Class clsFiltro
    Implements IDisposable


    ''' <summary>
    ''' Builds a quoted LIKE pattern from an action code. After the dots are removed, character 1 is
    ''' the project/activity digit, characters 2-4 are the sub-project and characters 5-7 are the
    ''' sub-activity, which is read only when glfUtilizaSubProjetoSubAtividade is on. With the flag
    ''' on, "1.002.000" becomes "1002000" and gives "'1002%'", or "'1002000%'" when
    ''' parExecutandoValidacao is True.
    ''' </summary>
    Private Function funObterSQLValorAcao(parValor As String, parExecutandoValidacao As Boolean) As String

        Dim palValor As String = ""
        Dim pslCodigoSubProjeto As String = ""
        Dim pslCodigoSubAtividade As String = ""

        ' Dots are removed first so that the Mid positions below count digits only, whatever mask
        ' the caller used.
        palValor = Replace(parValor, ".", "")
        Dim pslProjetoAtividade As String = Mid(palValor, 1, 1)
        pslCodigoSubProjeto = Mid(palValor, 2, 3)
        ' With the flag off the sub-activity stays "", so the append below adds nothing.
        If glfUtilizaSubProjetoSubAtividade Then
            pslCodigoSubAtividade = Mid(palValor, 5, 3)
        End If

        palValor = pslProjetoAtividade
        ' A "000" segment is left out so the pattern matches every sub-project under the action.
        ' During validation the full code is kept instead, so the pattern matches that exact code
        ' as a prefix.
        If (pslCodigoSubProjeto <> "000") Or parExecutandoValidacao Then
            palValor = palValor & pslCodigoSubProjeto
        End If

        If (pslCodigoSubAtividade <> "000") Or parExecutandoValidacao Then
            palValor = palValor & pslCodigoSubAtividade
        End If

        ' Single quotes are doubled and the result carries its own quotes and trailing %, ready to
        ' follow LIKE in a SQL statement.
        funObterSQLValorAcao = "'" & Replace(palValor, "'", "''") & "%'"

    End Function

    ''' <summary>
    ''' Returns True in consult mode only when fugConsultaEmpenho reports a selection, and in check
    ''' mode only when fugRetornaEmpenho finds at least one row. Otherwise it returns the default
    ''' False. It shares every step with funEmpenhoCC except the final argument of those helpers,
    ''' which is False here.
    ''' </summary>
    Public Function funEmpenho(parConsulta As Boolean, ByRef parCodigo As String, parDescricao As String) As Boolean

        Dim psbContinua As Boolean
        Dim pslWhere As String = ""

        ' The unit is filled only when blank, so a unit that was set earlier is kept and used by
        ' later calls as well.
        If UnidadeGestora = "" Then UnidadeGestora = glbCdUgCriacao
        pslWhere = funRetornaValorInformado(enuCamposDoFiltro.NumeroEmpenho, True)
        ' The restriction is wrapped in parentheses so that it stays one term even if it holds
        ' several conditions. An empty restriction is passed unchanged.
        If pslWhere <> "" Then pslWhere = "(" & pslWhere & ")"
        Dim lRegistros As New SULibrary.clsContainer
        If parConsulta Then
            If fugConsultaEmpenho(UnidadeGestora, 0, parCodigo, pslWhere, False) Then
                funEmpenho = True
            End If
        Else
            lRegistros = fugRetornaEmpenho(UnidadeGestora, 0, parCodigo, pslWhere, False)
            If lRegistros.EOF Then
                Call supSMsgBox("Empenho não cadastrado.", MsgBoxStyle.Information)
            Else
                funEmpenho = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Same flow as funEmpenho, except that True is passed as the final argument to both empenho
    ''' helpers.
    ''' </summary>
    Public Function funEmpenhoCC(parConsulta As Boolean, ByRef parCodigo As String, ByVal parDescricao As String) As Boolean

        Dim psbContinua As Boolean
        Dim pslWhere As String = ""

        If UnidadeGestora = "" Then UnidadeGestora = glbCdUgCriacao
        pslWhere = funRetornaValorInformado(enuCamposDoFiltro.NumeroEmpenho, True)
        If pslWhere <> "" Then pslWhere = "(" & pslWhere & ")"

        Dim lRegistros As New SULibrary.clsContainer
        If parConsulta Then
            If fugConsultaEmpenho(UnidadeGestora, 0, parCodigo, pslWhere, True) Then
                funEmpenhoCC = True
            End If
        Else
            lRegistros = fugRetornaEmpenho(UnidadeGestora, 0, parCodigo, pslWhere, True)
            If lRegistros.EOF Then
                Call supSMsgBox("Empenho não cadastrado.", MsgBoxStyle.Information)
            Else
                funEmpenhoCC = True
            End If
        End If
    End Function

    ''' <summary>
    ''' In consult mode the restriction goes to the unit selection screen through glbWhere, and the
    ''' picked code comes back in glbItemSelect. Consult mode reaches the True result even when
    ''' nothing is picked. Only check mode can return False, which it does when the description
    ''' comes back blank.
    ''' </summary>
    Public Function funConsultaUnidadeConcessora(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim pslWhere As String

        pslWhere = funRetornaValorInformado(enuCamposDoFiltro.UgConcedente, True)
        If pslWhere <> "" Then pslWhere = "(" & pslWhere & ")"
        If parConsulta Then
            glbWhere = pslWhere
            funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then

                parCodigo = glbItemSelect
                ' Val turns non-numeric text into 0, so a bad code still makes a lookup and simply
                ' finds no unit.
                parDescricao = funBuscaDadosOrgaoUnidade(0, Val(parCodigo), 0, pslWhere, -1)
                ' glbItemSelect is cleared so a later screen does not read this selection again.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
        Else

            parDescricao = funBuscaDadosOrgaoUnidade(0, Val(parCodigo), 0, pslWhere, -1)
            If Trim(parDescricao) = "" Then
                Call supSMsgBox("Unidade Concessora não cadastrada.", MsgBoxStyle.Information)
                ' Jumps past the True assignment, so the result stays False.
                GoTo funConsultaUnidadeConcessora_Sair_Label
            End If

        End If
        funConsultaUnidadeConcessora = True
funConsultaUnidadeConcessora_Sair_Label:

    End Function


    ''' <summary>
    ''' Works the same way as funConsultaUnidadeConcessora, using the receiving-unit restriction and
    ''' leaving through Exit Function instead of a label.
    ''' </summary>
    Public Function funConsultaUnidadeRecebedora(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim pslWhere As String

        pslWhere = funRetornaValorInformado(enuCamposDoFiltro.UgRecebedora, True)
        If pslWhere <> "" Then pslWhere = "(" & pslWhere & ")"

        If parConsulta Then
            glbWhere = pslWhere
            funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then

                parCodigo = glbItemSelect
                parDescricao = funBuscaDadosOrgaoUnidade(0, Val(parCodigo), 0, pslWhere, -1)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
        Else
            parDescricao = funBuscaDadosOrgaoUnidade(0, Val(parCodigo), 0, pslWhere, -1)
            If Trim(parDescricao) = "" Then
                Call supSMsgBox("Unidade Recebedora não cadastrada.", MsgBoxStyle.Information)
                funConsultaUnidadeRecebedora = False
                Exit Function
            End If

        End If
        funConsultaUnidadeRecebedora = True

    End Function

    ''' <summary>
    ''' Val followed by Int turns the text into a whole number: "12abc" gives 12, "3.7" gives 3 and
    ''' "" gives 0. A code with no matching row returns False and shows no message. On a match
    ''' parCodigo is rewritten as plain digits, so " 007" comes back as "7".
    ''' </summary>
    Public Function ConsultaFatoContabil(ByVal parConsulta As Boolean,
                                          ByRef parCodigo As String,
                                          ByRef parDescricao As String) As Boolean

        Dim plConsulta As Boolean = False
        Dim plCodigo As Integer = CInt(Int(Val(parCodigo)))
        If parConsulta Then
            If Not (modConsultas.fugConsultaFatoContabil(plCodigo)) Then
                ConsultaFatoContabil = False
                Exit Function
            End If
        End If
        Dim lRegistros As New SULibrary.clsContainer
        modContainer.CarregaSQL("SELECT nmFatoContabil" & _
                                "  FROM PPAFatoContabil" & _
                                " WHERE cdFatoContabil = " & plCodigo,
                                lRegistros)
        If lRegistros.EOF Then
            plConsulta = False
        Else
            parCodigo = CStr(plCodigo)
            parDescricao = lRegistros.FieldByName("nmFatoContabil").Value
            plConsulta = True
        End If
        lRegistros = Nothing
        ConsultaFatoContabil = plConsulta
    End Function

    ''' <summary>
    ''' Same flow as ConsultaFatoContabil. Here the SQL IIF returns the plain name when idEstorno is
    ''' 0 and the name prefixed with "Estorno de " otherwise, so reversal events show that prefix in
    ''' the description.
    ''' </summary>
    Public Function ConsultaFatoContabilAlteracaoOrcamentaria(ByVal parConsulta As Boolean,
                                                               ByRef parCodigo As String,
                                                               ByRef parDescricao As String) As Boolean

        Dim plConsulta As Boolean = False
        Dim plCodigo As Integer = CInt(Int(Val(parCodigo)))
        If parConsulta Then
            If Not (modConsultas.fugConsultaFatoContabilAlteracaoOrcamentaria(plCodigo)) Then
                ConsultaFatoContabilAlteracaoOrcamentaria = False
                Exit Function
            End If
        End If
        Dim lRegistros As New SULibrary.clsContainer
        modContainer.CarregaSQL("SELECT IIF(idEstorno = 0, nmFatoContabil, 'Estorno de ' + nmFatoContabil) as nmFatoContabil" & _
                                    "  FROM PPAFatoContabil" & _
                                    " WHERE cdFatoContabil = " & plCodigo,
                                    lRegistros)
        If lRegistros.EOF Then
            plConsulta = False
        Else
            parCodigo = CStr(plCodigo)
            parDescricao = lRegistros.FieldByName("nmFatoContabil").Value
            plConsulta = True
        End If
        lRegistros = Nothing
        ConsultaFatoContabilAlteracaoOrcamentaria = plConsulta
    End Function

    ''' <summary>
    ''' Same flow as ConsultaFatoContabil, but the row comes from fugRetornaSistemaOrigem and the
    ''' description is read from its "Descricao" column.
    ''' </summary>
    Public Function ConsultaSistemaOrigem(ByVal parConsulta As Boolean,
                                           ByRef parCodigo As String,
                                           ByRef parDescricao As String) As Boolean

        Dim plConsulta As Boolean = False
        Dim plCodigo As Integer = CInt(Int(Val(parCodigo)))
        If parConsulta Then

            If Not (modConsultas.fugConsultaSistemaOrigem(plCodigo)) Then
                ConsultaSistemaOrigem = False
                Exit Function
            End If

        End If
        Dim lRegistros As New SULibrary.clsContainer
        lRegistros = fugRetornaSistemaOrigem(plCodigo)

        If lRegistros.EOF Then
            plConsulta = False
        Else
            parCodigo = CStr(plCodigo)
            parDescricao = lRegistros.FieldByName("Descricao").Value
            plConsulta = True
        End If

        lRegistros = Nothing
        ConsultaSistemaOrigem = plConsulta

    End Function

    Public Function funConsultaUsuarioSistema(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        'Selecionar Usuario do Sistema
        Dim pliCodigo As Integer

        ' The description is cleared at entry, so every failure path returns an empty description.
        parDescricao = ""

        If parConsulta Then
            If Not (fugConsultaUsuarioSistema(pliCodigo)) Then
                funConsultaUsuarioSistema = False
                Exit Function
            End If
        Else
            ' A blank code fails silently. A non-blank one goes through CInt, which raises an
            ' exception for text that is not a number, unlike the Val used by other lookups.
            If Trim(parCodigo) = "" Then
                funConsultaUsuarioSistema = False
                Exit Function
            End If
            pliCodigo = CInt(parCodigo)
        End If

        ' A code of zero or less returns False without a message.
        If pliCodigo > 0 Then

            Dim lObjUsuario As UsuarioViewModel = CType(New GARMETIX.Financeira.Aplicacao.UsuarioServico(False), IUsuarioServico).ObterPorCdUsuarioSistema(pliCodigo, glbDatabaseMvtoODBC)
            If lObjUsuario IsNot Nothing Then
                parCodigo = CStr(pliCodigo)
                parDescricao = lObjUsuario.nmUsuarioSistema
                funConsultaUsuarioSistema = True
                Exit Function
            Else
                ' The description is still empty at this point, so the message appears whenever
                ' the user is not found.
                If parDescricao = "" Then
                    Call supSMsgBox("Usuário não cadastrado.", MsgBoxStyle.Information)
                End If

            End If
        End If

        funConsultaUsuarioSistema = False

    End Function

    ''' <summary>
    ''' Fetches the full list of MSC source complements from glbDataBasePAODBC and filters it in
    ''' memory by Valor. FirstOrDefault returns Nothing when no entry matches. The not-found text
    ''' comes from the service. Codes of zero or less, and blank typed codes, return False without a
    ''' message.
    ''' </summary>
    Public Function funConsultaComplementoFonte(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim pliCodigo As Integer

        parDescricao = ""


        If parConsulta Then
            If Not (fugConsultaComplementoFonte(pliCodigo)) Then
                funConsultaComplementoFonte = False
                Exit Function
            End If
        Else
            If Trim(parCodigo) = "" Then
                funConsultaComplementoFonte = False
                Exit Function
            End If
            pliCodigo = CInt(parCodigo)
        End If

        If pliCodigo > 0 Then


            Dim servico As IComplementoFonteServico = New ComplementoFonteServico(False)

            Dim lObjComplemento As ComplementoFonteViewModel =
                (From x In servico.ObterTodosComplementosMSC(glbDataBasePAODBC)
                 Where x.Valor = pliCodigo).FirstOrDefault

            If Not lObjComplemento Is Nothing Then
                parCodigo = CStr(pliCodigo)
                parDescricao = lObjComplemento.Descricao
                funConsultaComplementoFonte = True
                Exit Function
            Else
                If parDescricao = "" Then
                    Call supSMsgBox(servico.ObterMensagemCadastroInexistente, MsgBoxStyle.Information)

                End If

            End If
        End If

        funConsultaComplementoFonte = False

    End Function

    ''' <summary>
    ''' Same flow as funConsultaComplementoFonte, but it uses the revenue complement list and a
    ''' fixed not-found message.
    ''' </summary>
    Public Function funConsultaComplementoFonteReceita(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim pliCodigo As Integer

        parDescricao = ""


        If parConsulta Then
            If Not (fugConsultaComplementoFonteReceita(pliCodigo)) Then
                funConsultaComplementoFonteReceita = False
                Exit Function
            End If
        Else
            If Trim(parCodigo) = "" Then
                funConsultaComplementoFonteReceita = False
                Exit Function
            End If
            pliCodigo = CInt(parCodigo)
        End If

        If pliCodigo > 0 Then

            Dim lObjComplemento As ComplementoFonteViewModel =
                (From x In CType(New ComplementoFonteServico(False), IComplementoFonteServico).ObterTodosComplementosReceita(glbDataBasePAODBC)
                 Where x.Valor = pliCodigo).FirstOrDefault

            If Not lObjComplemento Is Nothing Then
                parCodigo = CStr(pliCodigo)
                parDescricao = lObjComplemento.Descricao
                funConsultaComplementoFonteReceita = True
                Exit Function
            Else
                If parDescricao = "" Then
                    Call supSMsgBox("Complemento da Fonte não cadastrado.", MsgBoxStyle.Information)

                End If

            End If
        End If

        funConsultaComplementoFonteReceita = False

    End Function

    ''' <summary>
    ''' Same flow as funConsultaComplementoFonte, but it uses the expense complement list and a
    ''' fixed not-found message.
    ''' </summary>
    Public Function funConsultaComplementoFonteDespesa(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim pliCodigo As Integer

        parDescricao = ""

        If parConsulta Then
            If Not (fugConsultaComplementoFonteDespesa(pliCodigo)) Then
                funConsultaComplementoFonteDespesa = False
                Exit Function
            End If
        Else
            If Trim(parCodigo) = "" Then
                funConsultaComplementoFonteDespesa = False
                Exit Function
            End If
            pliCodigo = CInt(parCodigo)
        End If

        If pliCodigo > 0 Then

            Dim lObjComplemento As ComplementoFonteViewModel =
                (From x In CType(New ComplementoFonteServico(False), IComplementoFonteServico).ObterTodosComplementosDespesa(glbDataBasePAODBC)
                 Where x.Valor = pliCodigo).FirstOrDefault

            If Not lObjComplemento Is Nothing Then
                parCodigo = CStr(pliCodigo)
                parDescricao = lObjComplemento.Descricao
                funConsultaComplementoFonteDespesa = True
                Exit Function
            Else
                If parDescricao = "" Then
                    Call supSMsgBox("Complemento da Fonte não cadastrado.", MsgBoxStyle.Information)

                End If

            End If
        End If

        funConsultaComplementoFonteDespesa = False

    End Function

    ''' <summary>
    ''' Same validation flow as the complement lookups, but the name is read from the
    ''' nmTipoContratacao column returned by fugRetornaTipoContratacao, and the not-found message
    ''' uses the exclamation style.
    ''' </summary>
    Public Function funConsultaTipoContratacao(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        Dim pliCodigo As Integer

        parDescricao = ""
        Dim plrRegistros As New SULibrary.clsContainer
        If parConsulta Then
            If Not (fugConsultaTipoContratacao(pliCodigo)) Then
                funConsultaTipoContratacao = False
                Exit Function
            End If
        Else
            If Trim(parCodigo) = "" Then
                funConsultaTipoContratacao = False
                Exit Function
            End If
            pliCodigo = CInt(parCodigo)
        End If

        If pliCodigo > 0 Then
            plrRegistros = fugRetornaTipoContratacao(pliCodigo)
            If Not plrRegistros.EOF Then
                parCodigo = CStr(pliCodigo)
                parDescricao = plrRegistros.FieldByName("nmTipoContratacao").AsString
                funConsultaTipoContratacao = True
                Exit Function
            Else
                If parDescricao = "" Then
                    Call supSMsgBox("Tipo da Contratação não cadastrado.", MsgBoxStyle.Exclamation)
                End If

            End If
        End If

        funConsultaTipoContratacao = False

    End Function

    ''' <summary>
    ''' Lays a partial code out on the level mask of its field's plan: the accounting mask, the
    ''' revenue mask or the expense mask. A field outside these cases returns False and leaves
    ''' parCodigo unchanged. In the result an X spreads to its neighbours within a segment, and any
    ''' character other than a digit, X or dot becomes Z.
    ''' </summary>
    Private Function funFormataMascaraNivel(parCampo As enuCamposDoFiltro, ByRef parCodigo As String) As Boolean
        Const cclCaracter = "X"
        Dim pslMascaraColuna As String = ""
        Dim psiQt, psiInd As Short
        Dim pslMascaraNivel As String = ""

        Select Case parCampo

            Case enuCamposDoFiltro.Acao
                pslMascaraNivel = glbMascaraContabil

            Case enuCamposDoFiltro.UnidadeReal
                pslMascaraNivel = glbMascaraContabil

            Case enuCamposDoFiltro.UnidadeOrcamentaria
                pslMascaraNivel = glbMascaraContabil

            Case enuCamposDoFiltro.Subelemento
                pslMascaraNivel = glbMascaraContabil

            Case enuCamposDoFiltro.codNaturezaReceita, enuCamposDoFiltro.Receita
                pslMascaraNivel = glbMascaraReceita

            Case enuCamposDoFiltro.ProjetoAtividade, enuCamposDoFiltro.CodigoConta,
                 enuCamposDoFiltro.modalidadeAplicacao,
                 enuCamposDoFiltro.elementoDespesa
                pslMascaraNivel = glbMascaraDespesa
            Case Else
                funFormataMascaraNivel = False
                Exit Function
        End Select

        pslMascaraColuna = pslMascaraNivel
        ' psiQt is the number of code positions in the mask, counting everything but the dots.
        psiQt = VBLibrary.VB6Methods.Len6(Replace(pslMascaraNivel, ".", ""))
        ' '#' becomes '@', the character placeholder of VB6-style format strings, so non-digit
        ' characters such as X keep their place when formatted.
        pslMascaraColuna = Replace(pslMascaraNivel, "#", "@")
        parCodigo = Replace(parCodigo, ".", "")
        ' The code is padded with zeros and cut to psiQt characters. With a mask such as "#.#.##",
        ' the code "3.1" becomes "31", then "3100", and is formatted as "3.1.00".
        parCodigo = Left(parCodigo & VBLibrary.VB6Methods.String6(psiQt - 1, "0"), psiQt)
        parCodigo = VBLibrary.VB6Methods.Format6(parCodigo, pslMascaraColuna, 0, 0)
        ' Lower-case x is raised to X so that the wildcard checks below see it.
        parCodigo = Replace(parCodigo, "x", "X")

        ' At each X, the previous character and the next one become X unless they are a dot.
        ' Because the next character is then seen as X on the following pass, an X spreads forward
        ' to the end of its segment but only one place backward: "12X45" becomes "1XXXX".
        For psiInd = 1 To VBLibrary.VB6Methods.Len6(parCodigo)
            If Mid(parCodigo, psiInd, 1) = cclCaracter Then

                If psiInd > 1 Then
                    If (Mid(parCodigo, psiInd - 1, 1) <> cclCaracter) And (Mid(parCodigo, psiInd - 1, 1) <> ".") Then
                        Mid(parCodigo, psiInd - 1, 1) = cclCaracter
                    End If
                End If

                If psiInd < VBLibrary.VB6Methods.Len6(parCodigo) Then
                    If (Mid(parCodigo, psiInd + 1, 1) <> cclCaracter) And (Mid(parCodigo, psiInd + 1, 1) <> ".") Then
                        Mid(parCodigo, psiInd + 1, 1) = cclCaracter
                    End If
                End If
            End If
            'retirar caracter indevido
            If InStr(1, "0123456789X.", Mid(parCodigo, psiInd, 1)) = 0 Then
                Mid(parCodigo, psiInd, 1) = Replace(Mid(parCodigo, psiInd, 1), Mid(parCodigo, psiInd, 1), "Z")
            End If
        Next psiInd
        funFormataMascaraNivel = True

    End Function

    ''' <summary>
    ''' Opens the taxable-event selection screen in consult mode, then looks up the description
    ''' through FatoGeradorSRV. A code of zero or less returns False without a message. CShort
    ''' raises an overflow error for codes above 32767.
    ''' </summary>
    Public Function fugConsultaFatoGeradorContribuicao(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim pliCodigo As Integer = CInt(Val(parCodigo))
        Dim lcontribuicao As New FatoGeradorSRV()
        If parConsulta Then
            'Chamar a tela de consulta
            lcontribuicao.ConsultaFatoGerador(pliCodigo)
        End If


        If pliCodigo > 0 Then

            parCodigo = CStr(pliCodigo)
            parDescricao = lcontribuicao.ObterDescricao(CShort(pliCodigo))

            ' An empty description means the event is not registered, so the result stays False.
            If parDescricao = "" Then
                Call supSMsgBox("Fato Gerador não cadastrado.", MsgBoxStyle.Information)
            Else
                fugConsultaFatoGeradorContribuicao = True
            End If
        End If
        lcontribuicao = Nothing

    End Function


    ''' <summary>
    ''' Reads every row from fugRetornaPoderOrgao_MSC and compares each Valor with the code. The
    ''' loop does not stop at a match. When the list has rows but none match, the result is False
    ''' and no message is shown.
    ''' </summary>
    Public Function funConsultaPoderOrgaoFiltro_MSC(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim lRegistros As New SULibrary.clsContainer
        Dim pliCodigo As Short

        ' CShort of Val raises an overflow error for values outside the Short range.
        pliCodigo = CShort(Val(parCodigo))
        If parConsulta Then
            fugConsultaPoderOrgao_MSC(pliCodigo)
        End If

        If pliCodigo > 0 Then

            lRegistros = fugRetornaPoderOrgao_MSC()

            If lRegistros.EOF Then
                Call supSMsgBox("Atributo não cadastrado.", MsgBoxStyle.Exclamation)
            Else
                Do While Not lRegistros.EOF
                    If lRegistros.FieldByName("Valor").AsInteger = pliCodigo Then
                        ' The Integer Valor is converted to text implicitly because Option Strict
                        ' is Off.
                        parCodigo = lRegistros.FieldByName("Valor").AsInteger
                        parDescricao = lRegistros.FieldByName("Descricao").AsString
                        funConsultaPoderOrgaoFiltro_MSC = True
                    End If
                    lRegistros.MoveNext()
                Loop
            End If
        End If
        lRegistros = Nothing

    End Function

    ''' <summary>
    ''' The code is kept as text and compared with each row's Valor ignoring case, and a matching
    ''' code is written back in upper case.
    ''' </summary>
    Public Function funConsultaDividaConsolidadaFiltro_MSC(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean

        Dim lRegistros As New SULibrary.clsContainer
        Dim pliCodigo As String = parCodigo

        If parConsulta Then
            fugConsultaDividaConsolidada_MSC(pliCodigo)
        End If

        ' Comparing a String with Nothing treats Nothing as "", so a blank code skips the lookup
        ' and returns False.
        If pliCodigo <> Nothing Then

            lRegistros = fugRetornaDividaConsolidada_MSC

            ' The typed code must be a substring of "SN": "s" passes, "X" shows the message, and
            ' "SN" also passes but then matches no row unless one has that Valor.
            If lRegistros.EOF Or InStr("SN", UCase(pliCodigo)) = 0 Then
                Call supSMsgBox("Atributo não cadastrado.", MsgBoxStyle.Exclamation)
            Else
                Do While Not lRegistros.EOF
                    If UCase(lRegistros.FieldByName("Valor").AsString) = UCase(pliCodigo) Then
                        parCodigo = UCase(lRegistros.FieldByName("Valor").AsString)
                        parDescricao = lRegistros.FieldByName("Descricao").AsString
                        funConsultaDividaConsolidadaFiltro_MSC = True
                    End If
                    lRegistros.MoveNext()
                Loop
            End If
        End If
        lRegistros = Nothing

    End Function

    ''' <summary>
    ''' Returns the fields used by the filter as a comma-separated list of prefix plus name, such as
    ''' "a.cdConta,a.nmConta". funGeraWhere is called with CamposDoFiltro before
    ''' CamposUtilizadosNoFiltro is read, and the where text it builds is discarded.
    ''' </summary>
    Public Function funRetornaCamposDoFiltro() As String
        Dim lCampo As New clsFiltroRegistro
        Dim lNomeCampos As String = ""
        Dim wherecampos As String = ""

        Call funGeraWhere(wherecampos, enuCamposDoFiltro.CamposDoFiltro, False, "", enuFormulario.Nenhum)
        Dim wCount As Short = CamposUtilizadosNoFiltro.Count

        ' A comma is written before every name except the first, so there is never a leading or
        ' trailing comma.
        For Each lCampo In CamposUtilizadosNoFiltro
            If lNomeCampos <> "" Then
                lNomeCampos = lNomeCampos & ","
            End If
            lNomeCampos = lNomeCampos & lCampo.Campo.PrefixoCampo + lCampo.Campo.nmCampo
        Next

        funRetornaCamposDoFiltro = lNomeCampos

    End Function

    'Consulta de Base Legal (Decreto)
    Public Function funConsultaBaseLegalContratacao(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        'Declarações
        Dim plfRegistros As New SULibrary.clsContainer
        ' Val returns a Double that is converted implicitly to Short, so a fractional code is
        ' rounded and a value out of range raises an overflow error.
        Dim pliCodigo As Short

        'Conversão de Tipos
        pliCodigo = Val(parCodigo)
        If parConsulta Then
            If Not (fugConsultaBaseLegalContratacao(pliCodigo)) Then
                funConsultaBaseLegalContratacao = False
                Exit Function
            End If
        End If

        ' The test is >= 0 rather than > 0, so a blank or non-numeric code still looks up code 0
        ' and shows "Código não encontrado." if there is no such row.
        If pliCodigo >= 0 Then
            plfRegistros = fugRetornaBaseLegalContratacao(pliCodigo)
            If plfRegistros.EOF Then
                Call supSMsgBox("Código não encontrado.", MsgBoxStyle.Exclamation)
            Else
                ' The code is written back from the CODIGO column of the row, converted from
                ' Integer to text.
                parCodigo = plfRegistros.FieldByName("CODIGO").AsInteger
                parDescricao = plfRegistros.FieldByName("DESCRICAO").AsString
                funConsultaBaseLegalContratacao = True
            End If
        End If

        plfRegistros = Nothing
    End Function

    'Consulta Identificação do Funcionário
    Public Function funConsultaIdentificadorDespesafuncionario(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        'Declarações
        Dim plfRegistros As New SULibrary.clsContainer
        ' The code stays text. A blank code skips both the lookup and the message and returns
        ' False.
        Dim pliCodigo As String

        'Conversão de Tipos
        pliCodigo = parCodigo
        If parConsulta Then
            If Not (fugConsultaIdentificadorDespesaFuncionario(pliCodigo)) Then
                funConsultaIdentificadorDespesafuncionario = False
                Exit Function
            End If
        End If

        If pliCodigo <> "" Then
            plfRegistros = fugRetornaIdentificadorDespesaFuncionario(pliCodigo)
            If plfRegistros.EOF Then
                Call supSMsgBox("Código não encontrado.", MsgBoxStyle.Exclamation)
            Else
                ' Both the code and the description are taken from the returned row, so the caller
                ' gets the code exactly as stored.
                parCodigo = plfRegistros.FieldByName("CODIGO").AsString
                parDescricao = plfRegistros.FieldByName("DESCRICAO").AsString
                funConsultaIdentificadorDespesafuncionario = True
            End If
        End If

        plfRegistros = Nothing
    End Function

    'Consulta Instrumento de Contrato
    Public Function funConsultaInstrumentoContratual(parConsulta As Boolean, ByRef parCodigo As String, ByRef parDescricao As String) As Boolean
        'Declarações
        Dim plfRegistros As New SULibrary.clsContainer
        ' Same text-code flow as funConsultaIdentificadorDespesafuncionario, using the
        ' contract-instrument helpers.
        Dim pliCodigo As String

        'Conversão de Tipos
        pliCodigo = parCodigo
        If parConsulta Then
            If Not (fugConsultaInstrumentoContratual(pliCodigo)) Then
                funConsultaInstrumentoContratual = False
                Exit Function
            End If
        End If

        ' Only a non-blank code is checked. A blank one returns False without a message.
        If pliCodigo <> "" Then
            plfRegistros = fugRetornaInstrumentoContratual(pliCodigo)
            If plfRegistros.EOF Then
                Call supSMsgBox("Código não encontrado.", MsgBoxStyle.Exclamation)
            Else
                parCodigo = plfRegistros.FieldByName("CODIGO").AsString
                parDescricao = plfRegistros.FieldByName("DESCRICAO").AsString
                funConsultaInstrumentoContratual = True
            End If
        End If

        plfRegistros = Nothing
    End Function

End Class
