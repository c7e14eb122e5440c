' Looks up and validates the codes typed into filter fields: expense natures, accounting levels
' (all accounts, accounts in the retention groups, accounts in the bank groups) and economic
' categories for expense or revenue. Each public function branches on parConsulta. When it is
' True, a clsConsulta search dialog opens and the chosen record's code and description are copied
' into the ByRef parameters. When it is False, the typed code is checked against the mask, its X
' placeholders become "_" wildcards, and the code is looked up in the database. A wildcard code
' gets a "multiple levels" label and its X characters back. Validity dates come from the exercise
' year in glbExercicio, and funConsultaCategoria_LOA also works through the shared glbSQL and
' glbSnapShot globals.
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary
Imports VBLibrary


Partial Public Class clsFiltro
    Implements IDisposable

#Region "Variáveis Privadas"
#End Region

#Region "Consultas Local"

    ''' <summary>
    ''' Returns True only when parCodigo and parDescricao were filled, either from the dialog or
    ''' from a successful typed lookup; every other exit leaves the result False.
    ''' </summary>
    Public Function funConsultaNaturezaDespesa(ByVal parConsulta As Boolean, _
            ByRef parCodigo As String, _
            ByRef parDescricao As String, _
            Optional ByVal parPermiteMultiplosNiveis As Boolean = True, _
            Optional ByRef parTipo As Short = 0 _
        ) As Boolean

        Dim locConsulta As clsConsulta
        Dim locRetorno As Boolean = False

        If parConsulta Then
            locConsulta = New clsConsulta
            With locConsulta
                .Tipo = enuTipoConsulta.NaturezaDespesa
                ' The dialog shows natures valid on January 1 of the exercise year in
                ' glbExercicio.
                .DataVigencia = CDate("01/01/" & glbExercicio)
                .SelecaoMultipla = False
                ' Consultar(0) returns False when no record is chosen, so the parameters keep
                ' their values and the result stays False.
                If .Consultar(0) Then
                    parCodigo = supTiraMascara(.Registros.FieldByName("cdNaturezaDespesa").AsString)
                    parDescricao = .Registros.FieldByName("dsNaturezaDespesa").AsString
                    locRetorno = True
                End If
            End With
        Else
            ' A code that fails the expense field's mask check ends the function with False,
            ' before any lookup or message.
            If funFormataMascaraNivel(enuCamposDoFiltro.despDespesa, parCodigo) = False Then
                Exit Function
            End If

            ' Each X placeholder becomes "_" only when multiple levels are allowed. With the flag
            ' off, X stays, the InStr test below finds no underscore, and the single-nature
            ' description is built.
            If parPermiteMultiplosNiveis Then
                parCodigo = Replace(parCodigo, "X", "_")
            End If
            ' parTipo is passed straight through by reference, so any value the lookup writes back
            ' reaches the caller.
            Dim locDescricao As String = fugRetornaDescricaoNaturezaDespesa(parCodigo, False, #12/30/1899#, parTipo)
            ' An empty description is treated as "not registered". The description is cleared, a
            ' warning is shown, the code is trimmed by funRetiraNivelAnalitico, and the result
            ' stays False.
            If locDescricao = "" Then
                parDescricao = ""
                supSMsgBox("Natureza da Despesa não cadastrada.", vbExclamation)
                parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                Exit Function
            Else
                ' An exact code gets a description built from both the code and the stored text. A
                ' wildcard code gets the fixed multi-level label, and its underscores go back to X
                ' so the field shows the form the user typed.
                If InStr(parCodigo, "_") = 0 Then
                    parDescricao = funMontaDescricaoToolTipNaturezaDespesa(parCodigo, locDescricao)
                Else
                    parDescricao = "Múltiplos Níveis"
                    parCodigo = Replace(parCodigo, "_", "X")
                End If
            End If
            locRetorno = True
        End If
        funConsultaNaturezaDespesa = locRetorno
    End Function

    ''' <summary>
    ''' Dialog path: the whole chart of accounts, with an empty Where. Typed path: the code must
    ''' pass two mask checks, and then the account level is matched by prefix.
    ''' </summary>
    Public Function funConsultaNivelContabil(
            ByVal parConsulta As Boolean,
            ByRef parCodigo As String,
            ByRef parDescricao As String
        ) As Boolean


        funConsultaNivelContabil = False

        Dim locConsulta As New clsConsulta
        Dim locFiltro As String = ""
        Dim locRegistro As New clsContainer

        If parConsulta Then
            With locConsulta
                .Caption = "Nível Contábil"
                .Tipo = enuTipoConsulta.PlanoContas
                .DataVigencia = VB6Methods.CDate6("01/01/" & glbExercicio)
                .SelecaoMultipla = False
                .MostraCodigoReduzido = True
                .Where = locFiltro
                If .Consultar(0) Then
                    ' locTamanho is the number of mask characters left after removing the dots.
                    ' For example, a dotless mask of 9 characters pads NIVEL "311" with 8 zeros
                    ' and keeps 7 characters, giving "3110000".
                    Dim locTamanho As Short = VB6Methods.Len6(Replace(glbMascaraContabil, ".", ""))
                    parCodigo = Left(.Registros.FieldByName("NIVEL").AsString & VB6Methods.String6(locTamanho - 1, "0"), locTamanho - 2)
                    parDescricao = .Registros.FieldByName("dsConta").AsString
                    ' Sends a Tab keystroke to the active window, so focus moves past the field
                    ' once a choice has been made.
                    SendKeys("{TAB}", False)
                    funConsultaNivelContabil = True
                End If
            End With
            locConsulta = Nothing
        Else
            ' Both mask checks must succeed in this order. The first failure returns False with no
            ' message from this function.
            If funFormataMascaraNivel(enuCamposDoFiltro.ctbNivelContabil, parCodigo) = False Then
                funConsultaNivelContabil = False
                Exit Function
            End If
            If funFormataMascaraNivel(enuCamposDoFiltro.balanceteNivelContabil, parCodigo) = False Then
                funConsultaNivelContabil = False
                Exit Function
            End If

            ' Turns the user's X placeholders into the SQL LIKE single-character wildcard.
            parCodigo = Replace(parCodigo, "X", "_")

            ' Only the first 24 characters are used. Single quotes are doubled so the text stays
            ' one SQL literal, and the trailing % matches any level that starts with the pattern.
            ' For example, "31_1" becomes like '31_1%'.
            locFiltro = "PC.cdNivelContabil like '" & Replace(Mid(parCodigo, 1, 24), "'", "''") & "%'"
            ' The matching accounts are loaded into locRegistro as of the last day of the exercise
            ' year.
            sugCarregaCamposPlano("PCO.DSCONTA, PCO.idTipoConta, PCO.cdContaContabil, cdNivelContabil", _
                            VB6Methods.CDate6("31/12/" & glbExercicio), _
                            locFiltro, locRegistro, False, False, False)
            ' No matching account: the description is cleared, the warning is shown, and False is
            ' returned.
            If locRegistro.EOF Then
                parDescricao = ""
                supSMsgBox("M2218 - Conta Contábil não cadastrada.", vbExclamation)
                locRegistro = Nothing
                funConsultaNivelContabil = False
                Exit Function
            Else
                ' With no wildcard, both the description and the code come from the first returned
                ' row, so parCodigo is replaced by the stored level text.
                If InStr(parCodigo, "_") = 0 Then
                    VB6SpecialMethods.AutoNew6(Of clsContainer)(locRegistro)
                    parDescricao = locRegistro.FieldByName("dsConta").AsString
                    parCodigo = locRegistro.FieldByName("cdNivelContabil").AsString
                Else
                    ' With a wildcard, the multi-level label is used and X is restored, keeping
                    ' the pattern the user typed.
                    parDescricao = "Múltiplos Níveis Contábeis"
                    parCodigo = Replace(parCodigo, "_", "X")
                End If
                funConsultaNivelContabil = True
            End If
            locRegistro = Nothing
        End If
    End Function

    ''' <summary>
    ''' Same flow as funConsultaNivelContabil, but both paths only accept accounts that belong to
    ''' the TitulosARestituir and Retencoes groups.
    ''' </summary>
    Public Function funConsultaNivelContabilRetencoes(
            ByVal parConsulta As Boolean,
            ByRef parCodigo As String,
            ByRef parDescricao As String
        ) As Boolean


        Dim locContasContabeis As String
        Dim locConsulta As New clsConsulta
        Dim locFiltro As String = ""
        Dim locRegistro As New clsContainer

        ' Fills locContasContabeis before the branch so both filters can use it. The value is
        ' spliced into IN (...), so it has to be a comma-separated list valid in SQL.
        fugRetornaContaContabilVariosGrupos(VB6Methods.Array6(enuCodigoGruposAssuntoPlano.TitulosARestituir, enuCodigoGruposAssuntoPlano.Retencoes),
                                            VB6Methods.CDate6("31/12/" & glbExercicio), UnidadeGestora, 0, "", "A", locContasContabeis, False)
        If parConsulta Then
            ' Accepts an analytic ('A') account from the list that is linked to UG 9999 or to the
            ' current UG. It also accepts a synthetic ('S') account that has at least one child in
            ' PPAHierarquiaPlanoConta that is analytic, is in the list, belongs to glbCdUgCriacao
            ' and is linked to 9999 or to the UG set.
            locFiltro = "((PPAPlano.cdContaContabil in (" & locContasContabeis & ")"
            locFiltro = locFiltro & " AND PPAOCOR.idTipoConta = 'A'"
            locFiltro = locFiltro & " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & Val(UnidadeGestora) & "))"
            locFiltro = locFiltro & " OR (PPAOcor.idTipoConta = 'S'"
            locFiltro = locFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            locFiltro = locFiltro & "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            locFiltro = locFiltro & "                   AND CC.cdContaContabil in (" & locContasContabeis & ")"
            locFiltro = locFiltro & "                   AND idTipoConta = 'A'"
            locFiltro = locFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            ' The parentheses opened since the first line of the filter are closed here.
            ' ObterFiltroUnidadeGestoraSQL's result follows IN directly, so it has to supply its
            ' own parentheses.
            locFiltro = locFiltro & String.Format("                  AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada IN {0}))))", ObterFiltroUnidadeGestoraSQL())

            With locConsulta
                .Caption = "Nível Contábil"
                .Tipo = enuTipoConsulta.PlanoContas
                .DataVigencia = VB6Methods.CDate6("01/01/" & glbExercicio)
                .SelecaoMultipla = False
                .MostraCodigoReduzido = True
                .Where = locFiltro
                ' When no record is chosen, execution falls through to the final Return False.
                If .Consultar(0) Then
                    Dim locTamanho As Short = VB6Methods.Len6(Replace(glbMascaraContabil, ".", ""))
                    parCodigo = Left(.Registros.FieldByName("NIVEL").AsString & VB6Methods.String6(locTamanho - 1, "0"), locTamanho - 2)
                    parDescricao = .Registros.FieldByName("dsConta").AsString
                    SendKeys("{TAB}", False)
                    Return True
                End If
            End With
            locConsulta = Nothing
        Else
            ' Unlike the general level lookup, this path uses only the retention field's mask
            ' check and does not cut the code to 24 characters.
            If funFormataMascaraNivel(enuCamposDoFiltro.retNivelContabil, parCodigo) = False Then
                Return False
            End If


            parCodigo = Replace(parCodigo, "X", "_")

            ' The prefix match is ANDed with the same group restriction used by the dialog. The
            ' aliases here are PC and PCO, the ones used in every sugCarregaCamposPlano filter in
            ' this class.
            locFiltro = "PC.cdNivelContabil like '" & Replace(parCodigo, "'", "''") & "%'"

            locFiltro = locFiltro & " AND ((PC.cdContaContabil in (" & locContasContabeis & ")"
            locFiltro = locFiltro & " AND PCO.idTipoConta = 'A'"
            locFiltro = locFiltro & " AND (PCO.cdUGVinculada = 9999 OR PCO.cdUGVinculada = " & Val(UnidadeGestora) & "))"
            locFiltro = locFiltro & " OR (PCO.idTipoConta = 'S'"
            locFiltro = locFiltro & "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC"
            locFiltro = locFiltro & "                 WHERE DD.cdContaContabilPai = PCO.cdContaContabil And CC.cdContaContabil = DD.cdContaContabil"
            locFiltro = locFiltro & "                   AND CC.cdContaContabil in (" & locContasContabeis & ")"
            locFiltro = locFiltro & "                   AND idTipoConta = 'A'"
            locFiltro = locFiltro & "                   AND cdUnidadeGestora = " & Val(glbCdUgCriacao)
            locFiltro = locFiltro & String.Format("                  AND (CC.cdUGVinculada = 9999 OR CC.cdUGVinculada IN {0}))))", ObterFiltroUnidadeGestoraSQL())

            sugCarregaCamposPlano("PCO.DSCONTA, PCO.idTipoConta, PCO.cdContaContabil, cdNivelContabil", _
                            VB6Methods.CDate6("31/12/" & glbExercicio), _
                            locFiltro, locRegistro, False, False, False)
            ' An empty result means the account either does not exist or falls outside the
            ' retention groups, and the message names both causes.
            If locRegistro.EOF Then
                parDescricao = ""
                supSMsgBox("Conta Contábil não cadastrada ou a mesma não pertence aos grupos de retenções.", vbExclamation)
                Return False
            Else
                If InStr(parCodigo, "_") = 0 Then
                    VB6SpecialMethods.AutoNew6(Of clsContainer)(locRegistro)
                    parDescricao = locRegistro.FieldByName("dsConta").AsString
                    parCodigo = locRegistro.FieldByName("cdNivelContabil").AsString
                Else
                    parDescricao = "Múltiplos Níveis Contábeis"
                    parCodigo = Replace(parCodigo, "_", "X")
                End If
                Return True
            End If
        End If
        ' Reached only when the dialog closes without a selection.
        Return False
    End Function

    ''' <summary>
    ''' Bank version of the level lookup: both paths only accept accounts linked to subject groups 1
    ''' and 2 in DATAVIEW_GRUPO_ASSUNTO.
    ''' </summary>
    Public Function funConsultaNivelContabilBanco(
            ByVal parConsulta As Boolean,
            ByRef parCodigo As String,
            ByRef parDescricao As String
        ) As Boolean


        Dim locConsulta As New clsConsulta
        Dim locFiltro As String = ""
        Dim locRegistro As New clsContainer

        If parConsulta Then
            ' The view is read from a database whose name joins glbPrefixoSql, "CPE" and the
            ' exercise year, so each year's database is queried.
            locFiltro = " EXISTS (SELECT 1 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO Grupo"
            locFiltro = locFiltro & "         WHERE cdGrupoAssunto in (1,2)"
            locFiltro = locFiltro & "           AND Grupo.cdContaContabil = PPAPlano.cdContaContabil)"

            With locConsulta
                .Caption = "Nível Contábil"
                .Tipo = enuTipoConsulta.PlanoContas
                .DataVigencia = VB6Methods.CDate6("01/01/" & glbExercicio)
                .SelecaoMultipla = False
                .MostraCodigoReduzido = True
                .Where = locFiltro
                If .Consultar(0) Then
                    Dim locTamanho As Short = VB6Methods.Len6(Replace(glbMascaraContabil, ".", ""))
                    parCodigo = Left(.Registros.FieldByName("NIVEL").AsString & VB6Methods.String6(locTamanho - 1, "0"), locTamanho - 2)
                    parDescricao = .Registros.FieldByName("dsConta").AsString
                    SendKeys("{TAB}", False)
                    Return True
                End If
            End With
            locConsulta = Nothing
        Else
            If funFormataMascaraNivel(enuCamposDoFiltro.banNivelContabil, parCodigo) = False Then
                Return False
            End If


            parCodigo = Replace(parCodigo, "X", "_")

            ' The prefix match is cut to 24 characters and quote-escaped, and an EXISTS on the
            ' view keeps only group 1 and 2 accounts.
            locFiltro = "PC.cdNivelContabil like '" & Replace(Mid(parCodigo, 1, 24), "'", "''") & "%'"
            locFiltro = locFiltro & " AND EXISTS (SELECT 1 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_GRUPO_ASSUNTO Grupo"
            locFiltro = locFiltro & "              WHERE Grupo.cdContaContabil = PC.cdContaContabil"
            locFiltro = locFiltro & "                AND Grupo.cdGrupoAssunto in (1,2))"
            sugCarregaCamposPlano("PCO.DSCONTA, PCO.idTipoConta, PCO.cdContaContabil, cdNivelContabil", _
                            VB6Methods.CDate6("31/12/" & glbExercicio), _
                            locFiltro, locRegistro, False, False, False)
            If locRegistro.EOF Then
                parDescricao = ""
                supSMsgBox("Conta Contábil não cadastrada ou a mesma não pertence aos grupos 1-Bancos Conta Movimento e 2-Bancos Aplicação Financeira.", vbExclamation)
                Return False
            Else
                If InStr(parCodigo, "_") = 0 Then
                    VB6SpecialMethods.AutoNew6(Of clsContainer)(locRegistro)
                    parDescricao = locRegistro.FieldByName("dsConta").AsString
                    parCodigo = locRegistro.FieldByName("cdNivelContabil").AsString
                Else
                    parDescricao = "Múltiplos Níveis Contábeis"
                    parCodigo = Replace(parCodigo, "_", "X")
                End If
                Return True
            End If
        End If
        ' Reached only when the dialog closes without a selection.
        Return False
    End Function

    'Método que monta o SQL para consultar as contas de Receita
    'Método refenciado no elemento de Receita da Tela de Filtro
    ' Parametros
    '           parConteudo    => String, Código que será utilizado para preencher o Like na clausula Where.
    '           parConsulta    => Boolean, Flag que identifica o ambiente da tela. se for consulta retorna True, se for update retorna False.
    '           parTipoCategoria => Determina o tipo de natureza a ser tratado (despesa ou receita).
    ' Retorno
    '           String Contento o SQL montado
    Private Function funMontaSqlConsultaCategoriaLOCAL(ByVal parConteudo As String, ByVal parConsulta As Boolean, _
                                                       ByVal parTipoCategoria As enumTipoCategoriaEconomica) As String
        ' Any exception while building the SQL makes the function return an empty string.
        Try
            Dim locRetorno As String = ""
            Dim locNatureza_Receita As Boolean = (parTipoCategoria = enumTipoCategoriaEconomica.catreceita)
            Dim locNatureza_Despesa As Boolean = (parTipoCategoria = enumTipoCategoriaEconomica.catdespesa)

            locRetorno = ""
            ' nrCategoria is Categoria with its dots removed, cut to the length of the revenue or
            ' expense mask. TOP 1 is added only for validation, where parConsulta is False.
            locRetorno = locRetorno & " SELECT " & If(parConsulta = False, " TOP 1", "") & " left(replace(Categoria , '.' , '')," & If(locNatureza_Receita, VB6Methods.Len6(glfMascaraReceita), VB6Methods.Len6(glfMascaraDespesa)) & ") AS nrCategoria , Categoria , dsCatEconomica "
            locRetorno = locRetorno & " FROM ("
            locRetorno = locRetorno & "     SELECT "
            ' The inner source depends on the settings. Expense with glfExibirTodosRegistros reads
            ' a view without a database prefix. Otherwise expense and revenue use the PPA database
            ' functions, evaluated on the last day of the exercise year.
            If parTipoCategoria = enumTipoCategoriaEconomica.catdespesa Then
                If glfExibirTodosRegistros Then
                    locRetorno = locRetorno & "cdNaturezaDespesa as Categoria, "
                    locRetorno = locRetorno & "dsNaturezaDespesa as dsCatEconomica "
                    locRetorno = locRetorno & " FROM "
                    locRetorno = locRetorno & "DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO "
                Else
                    locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) as Categoria, "
                    locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa , '12/31/" & glbExercicio & "') as dsCatEconomica "
                    locRetorno = locRetorno & " FROM "
                    locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa "
                End If
            Else
                locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaReceita(idNaturezaReceita) as Categoria, "
                locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.funRetornadsIdNatReceita(idNaturezaReceita , '12/31/" & glbExercicio & "') as dsCatEconomica "
                locRetorno = locRetorno & " FROM "
                locRetorno = locRetorno & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita "
            End If
            ' preConsulta names the inner source table, and Consulta names the derived table that
            ' the outer SELECT reads.
            locRetorno = locRetorno & " preConsulta "
            locRetorno = locRetorno & "     ) Consulta "
            ' The LIKE pattern compares against the dotless Categoria, so the pattern built below
            ' has no dots either.
            locRetorno = locRetorno & " WHERE replace(Categoria , '.' , '') like '"
            If parTipoCategoria = enumTipoCategoriaEconomica.catreceita Then
                If parConsulta = True Then
                    locRetorno = locRetorno & Replace(funRetiraNivelAnalitico(parConteudo, locNatureza_Receita), "'", "''") & "%'"
                Else
                    ' Validation pattern: dots are removed, the code is padded with zeros and cut
                    ' to 12 characters in this branch. For example, "3.1.90" gives
                    ' "319000000000%".
                    locRetorno = locRetorno & Replace(Left(Replace(parConteudo, ".", "") & _
                                                    "000000000000000000", If(locNatureza_Receita, 12, 14)), "'", "''") & "%'"
                End If
            Else
                If parConsulta = True Then
                    ' In the non-revenue branch, the flag picks 12 characters for expense and 14
                    ' for any other category type.
                    locRetorno = locRetorno & Replace(funRetiraNivelAnalitico(parConteudo, locNatureza_Despesa), "'", "''") & "%'"
                Else
                    locRetorno = locRetorno & Replace(Left(Replace(parConteudo, ".", "") & _
                                                    "000000000000000000", If(locNatureza_Despesa, 12, 14)), "'", "''") & "%'"
                End If
            End If
            Return locRetorno
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The expense or revenue choice comes from locTipoCategoriaLOA. The code is padded with zeros
    ''' first, so the typed-path SQL compares a full-length prefix.
    ''' </summary>
    Public Function funConsultaCategoria_LOA(ByVal parConsulta As Boolean, _
            ByRef parCodigo As String, _
            ByRef parDescricao As String _
        ) As Boolean

        funConsultaCategoria_LOA = False

        parCodigo = parCodigo & "0000000000000000000000"


        ' The SQL goes into the shared glbSQL before branching, and supCreateRecordset below reads
        ' it from there.
        glbSQL = funMontaSqlConsultaCategoriaLOCAL(parCodigo, parConsulta, locTipoCategoriaLOA) & " ORDER BY categoria"

        If parConsulta Then
            If locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                Dim locConsulta As New clsConsulta
                With locConsulta
                    .Tipo = enuTipoConsulta.NaturezaDespesa
                    .DataVigencia = CDate("01/01/" & glbExercicio)
                    .SelecaoMultipla = False
                    ' Only the expense dialog uses glfExibirTodosRegistros to decide whether
                    ' deactivated records are listed.
                    .ConsideraRegistrosDesativados = glfExibirTodosRegistros
                    If .Consultar(0) Then
                        parCodigo = supTiraMascara(.Registros.FieldByName("cdNaturezaDespesa").AsString)
                        parDescricao = .Registros.FieldByName("dsNaturezaDespesa").AsString
                        funConsultaCategoria_LOA = True
                    End If
                End With
                locConsulta = Nothing
            Else
                Dim locConsulta As New clsConsulta
                With locConsulta
                    .Tipo = enuTipoConsulta.NaturezaReceita
                    .DataVigencia = CDate("01/01/" & glbExercicio)
                    .SelecaoMultipla = False
                    If .Consultar(0) Then
                        parCodigo = supTiraMascara(.Registros.FieldByName("cdNaturezaReceita").AsString)
                        parDescricao = .Registros.FieldByName("dsNaturezaReceita").AsString
                        funConsultaCategoria_LOA = True
                    End If
                End With
                locConsulta = Nothing
            End If
        Else
            ' Expense with every record shown runs on glbDatabaseMvto; everything else runs on
            ' glbDatabaseCP. If the recordset cannot be created, the function exits with False.
            If glfExibirTodosRegistros AndAlso locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa Then
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
            Else
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
            End If
            ' The rows are read through the global glbSnapShot, which supCreateRecordset fills
            ' just above.
            With glbSnapShot
                If Not .EOF Then
                    ' A Null description becomes empty, and a row with an empty description is
                    ' reported as not registered.
                    parDescricao = If(IsNull(.Fields("dsCatEconomica").Value) = True, "", .Fields("dsCatEconomica").Value)
                    If parDescricao = "" Then
                        supSMsgBox(If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Natureza da Despesa", "Natureza da Receita") & " não cadastrada.", vbExclamation)
                        parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                        Exit Function
                    Else
                        ' The returned code is the dotless, mask-length nrCategoria, not the
                        ' zero-padded input.
                        parCodigo = .Fields("nrCategoria").Value
                        funConsultaCategoria_LOA = True
                    End If
                Else
                    parDescricao = ""
                    ' A code with a numeric value of zero, such as the zero padding alone, asks
                    ' the user to enter a nature. Any other code with no matching row is reported
                    ' as not registered.
                    If Val(parCodigo) = 0 Then
                        supSMsgBox("Informe a " & If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Natureza da Despesa.", "Natureza da Receita."), vbExclamation)
                    Else
                        supSMsgBox(If(locTipoCategoriaLOA = enumTipoCategoriaEconomica.catdespesa, "Natureza da Despesa", "Natureza da Receita") & " não cadastrada.", vbExclamation)
                    End If
                    ' The code is trimmed with funRetiraNivelAnalitico before the function leaves
                    ' with False.
                    parCodigo = funRetiraNivelAnalitico(parCodigo, True)
                    Exit Function
                End If
            End With
        End If
    End Function
#End Region

End Class
