' Derives the five tax-incidence codes (codIncCP, codIncIRRF, codIncFGTS, codIncSIND, codIncCPRP)
' for the payroll item in mskcdVerba, writes them into the matching mask fields, and checks that
' item against incidence conflicts and restitution rules. RubricaAtualizaCampos drives the
' classification in three stages. It first takes item-specific codes from
' RubricaClassificaPersonalizada. It then fills any field still at its default from
' glfclseSocialRubrica, using each base code listed in lstVerbaIncidenciaPositivo. Finally it
' decides field by field whether the computed value replaces the one on screen.
' RubricaIncidenciaCriticaINCLUI checks a new incidence against all five fields in a fixed order,
' and the two validation functions query the company database through supCreateRecordset.
Imports GP.DAO
Imports GP.DAO.Comum
Imports SULibrary
Imports SUControls
Imports Torravo.GP.ExtensaoMetodos
Imports VB6 = VBLibrary.VB6SpecialMethods


Partial Public Class clrVerba
    Inherits SUControlador


    ''' <summary>
    ''' Supplies every classification check used here (VerificaVerbaDestino,
    ''' VerificaFundoPrevidencia, RetornaVerbaOrigem, VerificaBeneficiarioPensao,
    ''' RubricaClassificaIncidencia, IncidenciaTributaria_PermiteAlterar); it must be assigned
    ''' before any method below runs, since they all call it directly.
    ''' </summary>
    Private WithEvents glfclseSocialRubrica As clseSocialRubrica

    ''' <summary>
    ''' Holds the codIncCPRP value; RubricaAtualizaCampos sets its Text, Tag and Description the
    ''' same way as the other four incidence masks.
    ''' </summary>
    Public WithEvents mskCodIncCPRP As SUControls.ISUMask
    ''' <summary>
    ''' Each item is expected to carry a base code right after the first "- " in its text;
    ''' RubricaAtualizaCampos reads up to four characters there and converts them to Int16.
    ''' </summary>
    Public WithEvents lstVerbaIncidenciaPositivo As SUControls.ISUListBox


    ''' <summary>
    ''' Returns the item-specific code for the field named by parCampo as a string, with "0" meaning
    ''' no specific code. Checks run in a fixed order and the first match wins, so an item found by
    ''' VerificaVerbaDestino takes priority over any fund flag. Every check reads mskcdVerba.Text
    ''' and none reads a list row, so the caller gets the same result for each row it loops over.
    ''' </summary>
    Private Function RubricaClassificaPersonalizada(ByVal parCampo As String) As String
        '------------------------------------------------------------------------------
        'Função Classifica a Verba de Base de Cálculo + 3 tipos de Incidências.
        'Personaliza as classificações conforme a marcação da verba.
        'Marcações no mesmo campo em planos diferentes são join.
        'Retorno: valor da classificação.
        '------------------------------------------------------------------------------

        RubricaClassificaPersonalizada = "0"

        ' Only four field names have a Case; any other name, including "codIncFGTS", falls through
        ' and keeps the "0" set above.
        Select Case parCampo

            ' Order here: explicit item lists first, then fund flags for code 31 before 32, and
            ' within each code the origin item (RetornaVerbaOrigem with True) before the item
            ' itself (False). Example: an item whose origin has the 31 flag and which itself has
            ' the 32 flag gets "31".
            Case "codIncCP"

                '---------------------------------------------
                'Tributações de Base de Cálculo especificas
                '---------------------------------------------
                If glfclseSocialRubrica.VerificaVerbaDestino("1110,1160,1309", mskcdVerba.Text) Then
                    ' Example: an item found in the list "1110,1160,1309" returns "31" without any
                    ' fund flag being consulted.
                    RubricaClassificaPersonalizada = "31"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1111", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "32"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1004,1166", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "51"
                Else
                    '--------------------------------------------
                    'Tributações de Base de Cálculo por Parametro
                    '--------------------------------------------

                    If (glfclseSocialRubrica.VerificaFundoPrevidencia(glfclseSocialRubrica.RetornaVerbaOrigem(mskcdVerba.Text),
                                                                      31, True) > 0) Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Oficial
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "31"
                    ElseIf glfclseSocialRubrica.VerificaFundoPrevidencia(mskcdVerba.Text,
                                                                         31, False) > 0 Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Personalizada
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "31"
                    ElseIf (glfclseSocialRubrica.VerificaFundoPrevidencia(glfclseSocialRubrica.RetornaVerbaOrigem(mskcdVerba.Text),
                                                                          32, True) > 0) Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Oficial
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "32"
                    ElseIf glfclseSocialRubrica.VerificaFundoPrevidencia(mskcdVerba.Text,
                                                                         32, False) > 0 Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Personalizada
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "32"
                    End If
                End If
            ' Every path in this branch assigns a value and ends in "79" when nothing matches, so
            ' codIncIRRF never comes back as "0" from here; RubricaAtualizaCampos treats "79" as
            ' not yet classified and retries it.
            Case "codIncIRRF"

                '---------------------------------------------
                'Tributações de Base de Cálculo especificas
                '---------------------------------------------
                If glfclseSocialRubrica.VerificaVerbaDestino("1114", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "31"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1116", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "32"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1115", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "33"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1364", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "35"
                ElseIf mskcdVerba.Text = "1127" Or                      'Dependentes Imposto de Renda em Atraso
                        mskcdVerba.Text = "1334" Or                      'Dependentes IR Atraso (2)
                        mskcdVerba.Text = "1441" Then                   'Dependentes Art.640
                    ' These comparisons use the raw mask text, so the item code must equal the
                    ' literal exactly; Or evaluates all three comparisons, which has no side
                    ' effects here.
                    RubricaClassificaPersonalizada = "41"
                ElseIf mskcdVerba.Text = "1128" Then                    'Valor Bruto do Imposto de Renda em Atraso
                    RubricaClassificaPersonalizada = "42"
                ElseIf mskcdVerba.Text = "1161" Then                    'IRRF Atraso
                    RubricaClassificaPersonalizada = "43"
                Else

                    '----------------------------------------------------------------------------------------------
                    'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Oficial - Fundo Complementar
                    '-----------------------------------------------------------------------------------------------
                    If (glfclseSocialRubrica.VerificaFundoPrevidencia(glfclseSocialRubrica.RetornaVerbaOrigem(
                                                                      mskcdVerba.Text), 46, True) > 0) Then
                        '----------------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Oficial - Fundo Complementar
                        '-----------------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "46"

                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Personalizada - Fundo Complementar
                        '--------------------------------------------------------------------------------------
                    ElseIf glfclseSocialRubrica.VerificaFundoPrevidencia(mskcdVerba.Text, 46, False) > 0 Then
                        RubricaClassificaPersonalizada = "46"

                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base - Fundo Assistencial
                        '--------------------------------------------------------------------------------------
                    ElseIf (glfclseSocialRubrica.VerificaFundoPrevidencia(
                            glfclseSocialRubrica.RetornaVerbaOrigem(mskcdVerba.Text), 47, True) > 0) Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Oficial - Fundo Assistencial
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "47"

                    ElseIf glfclseSocialRubrica.VerificaFundoPrevidencia(mskcdVerba.Text, 47, False) > 0 Then
                        '--------------------------------------------------------------------------------------
                        'Função verifica se a Flag de Fundo de Previdencia está habilitado por Base para Personalizada - Fundo Assistencial
                        '--------------------------------------------------------------------------------------
                        RubricaClassificaPersonalizada = "47"
                    ElseIf glfclseSocialRubrica.VerificaBeneficiarioPensao(mskcdVerba.Text, 51) Then
                        ' The pension-beneficiary checks for 51, 52 and 53 are only reached when
                        ' no 46 or 47 fund flag is set for the item or its origin; within those
                        ' fund checks the origin is tested before the item, so an origin flagged
                        ' 46 wins even if the item carries 47.
                        RubricaClassificaPersonalizada = "51"
                    ElseIf glfclseSocialRubrica.VerificaBeneficiarioPensao(mskcdVerba.Text, 52) Then
                        RubricaClassificaPersonalizada = "52"
                    ElseIf glfclseSocialRubrica.VerificaBeneficiarioPensao(mskcdVerba.Text, 53) Then
                        RubricaClassificaPersonalizada = "53"
                    ElseIf mskcdVerba.Text = "1158" Then                    'CPRB (Contribuição Previdenciária sobre Receita Bruta)
                        RubricaClassificaPersonalizada = "56"
                    ElseIf mskcdVerba.Text = "1299" Then                    '13esSalario Gerado por Salário Mat.Afastadas
                        RubricaClassificaPersonalizada = "57"
                    ElseIf mskcdVerba.Text = "1197" Then                    'Lei Complementar nº 150/2015.
                        RubricaClassificaPersonalizada = "58"
                    ElseIf mskcdVerba.Text = "1377" Then                    'Gratificação Natalina
                        RubricaClassificaPersonalizada = "70"
                    ElseIf mskcdVerba.Text = "13773" Then                   'Gratificação Natalina Proporcional
                        RubricaClassificaPersonalizada = "71"
                    ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1144,1145,1148,1246,1247,1249", mskcdVerba.Text) Then
                        'Verbas: Primeira Adição de Férias (1/3),
                        '        Segunda Adição de Férias (1/3),
                        '        Férias Proporcionais,
                        '        Primeira Adição de Férias (1/3) Proporcional e
                        '        Segundo Adição de Férias (1/3) Proporcional
                        RubricaClassificaPersonalizada = "74"
                    ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1095,1096,1318,1317,1264,1307", mskcdVerba.Text) Then
                        'Verbas com referência à Gratificação 13º
                        RubricaClassificaPersonalizada = "75"
                    Else
                        ' Fallback for any item matching none of the rules above; it is also the
                        ' value RubricaAtualizaCampos starts codIncIRRF from.
                        RubricaClassificaPersonalizada = "79"
                    End If
                End If

            ' The only specific rule is the list "1009"; any other item keeps "0", leaving the
            ' field to the base-code lookup in RubricaAtualizaCampos.
            Case "codIncSIND"
                'Parcela Referente à Contribuição Confederativa.
                If glfclseSocialRubrica.VerificaVerbaDestino("1009", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "31"
                End If

            ' Codes 11 and 12 come from the first two lists and 31 and 32 from the next two; with
            ' no match the result stays "0".
            Case "codIncCPRP"

                'Parcela correspondente à remuneração de servidor público.
                If glfclseSocialRubrica.VerificaVerbaDestino("3125,3162", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "11"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("3126", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "12"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1112,1163", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "31"
                ElseIf glfclseSocialRubrica.VerificaVerbaDestino("1113", mskcdVerba.Text) Then
                    RubricaClassificaPersonalizada = "32"
                End If

        End Select

    End Function

    ''' <summary>
    ''' Returns True when adding incidence parIncidencia conflicts with a field already set, and
    ''' shows one critical message naming that field. RubricaIncidenciaInclusao is called for CP,
    ''' IRRF, FGTS, SIND and CPRP in that order, each with the field's current screen text. A result
    ''' of -1 is treated as a conflict and ends the chain, so later fields are not checked and at
    ''' most one message appears.
    ''' </summary>
    Private Function RubricaIncidenciaCriticaINCLUI(ByVal parIncidencia As Int16, ByVal parDescricao As String) As Boolean
        '--------------------------------------------------------------------------------------
        'Função Critica as Verbas de Incidência de eSocial.
        'Verba não pode ser configurada com dois tipos de incidência.
        'exceto em Não tributável. 
        '--------------------------------------------------------------------------------------
        Dim lclCodigoExiste As Int16
        ' Stays False when no field reports -1, so the caller sees no conflict.
        Dim lclRetorno As Boolean = False

        lclCodigoExiste = RubricaIncidenciaInclusao("codIncCP", mskPrevidencia.Text, parIncidencia)

        If lclCodigoExiste = -1 Then
            lclRetorno = True
            ' parDescricao is cut to its first 45 characters and trimmed; for example, a
            ' 60-character description shows only characters 1 to 45 inside the fixed text.
            supSMsgBox(" A incidência " & Trim(Mid(parDescricao, 1, 45)) &
                       " gera conflito com a Incidência Tributária de Previdência.", vbCritical)
        Else
            ' Reached only when the CP check did not return -1; each nested Else adds the next
            ' field in the same way.
            lclCodigoExiste = RubricaIncidenciaInclusao("codIncIRRF", mskIRRF.Text, parIncidencia)

            If lclCodigoExiste = -1 Then
                lclRetorno = True
                supSMsgBox(" A incidência " & Trim(Mid(parDescricao, 1, 45)) &
                           " gera conflito com a Incidência Tributária de IRRF.", vbCritical)
            Else
                lclCodigoExiste = RubricaIncidenciaInclusao("codIncFGTS", mskFGTS.Text, parIncidencia)

                If lclCodigoExiste = -1 Then
                    lclRetorno = True
                    supSMsgBox(" A incidência " & Trim(Mid(parDescricao, 1, 45)) &
                               " gera conflito com a Incidência Tributária de FGTS.", vbCritical)
                Else
                    lclCodigoExiste = RubricaIncidenciaInclusao("codIncSIND", mskSindical.Text, parIncidencia)

                    If lclCodigoExiste = -1 Then
                        lclRetorno = True
                        supSMsgBox(" A incidência " & Trim(Mid(parDescricao, 1, 45)) &
                                   " gera conflito com a Incidência Tributária de Contribuição Sindical.", vbCritical)
                    Else
                        lclCodigoExiste = RubricaIncidenciaInclusao("codIncCPRP", mskCodIncCPRP.Text, parIncidencia)
                        If lclCodigoExiste = -1 Then
                            lclRetorno = True
                            supSMsgBox(" A incidência " & Trim(Mid(parDescricao, 1, 45)) &
                                   " gera conflito com a Incidência Tributária de Contribuição Sindical.", vbCritical)
                        End If
                    End If

                End If

            End If

        End If

        RubricaIncidenciaCriticaINCLUI = lclRetorno

    End Function


    ''' <summary>
    ''' Recomputes the five incidence masks from the current item and its base list, then refreshes
    ''' each mask's Tag and Description. The stages run in order: item-specific codes, then a
    ''' per-row fallback for fields still at their default, then a per-field rule that decides
    ''' whether to overwrite the screen. With an empty list neither loop runs, and the computed
    ''' values stay at their initial defaults.
    ''' </summary>
    Private Sub RubricaAtualizaCampos()
        ' r is Int16, so both loops assume the list holds fewer than 32768 rows.
        Dim r As Int16
        Dim lclciBase As Int16

        ' "0" means unclassified for every field except IRRF, which starts at "79", matching the
        ' IRRF fallback of RubricaClassificaPersonalizada.
        Dim lclIncBase As String = "0"
        Dim lclIncIRRFBase As String = "79"
        Dim lclIncFGTSBase As String = "0"
        Dim lclIncSindicalBase As String = "0"
        Dim lclIncPRBase As String = "0"

        '--------------------------------------------------------
        'Classificação por Baseformula Pesquisa a mais 1.
        'Caso a classificação verifique o campo Base principal.
        '--------------------------------------------------------
        For r = 0 To CInt(lstVerbaIncidenciaPositivo.ListCount) - 1
            ' Extracts the base code from the row: InStr finds "- ", Mid takes four characters
            ' after it and Trim drops padding. Example: "Salário Base - 1001" gives "1001" and
            ' lclciBase 1001; non-numeric text there makes CShort throw.
            lclciBase = CShort(Trim(Mid(lstVerbaIncidenciaPositivo.List(r), InStr(lstVerbaIncidenciaPositivo.List(r), "- ") + 2, 4)))
            '---------------------------------------------------------------------------------------
            'Classificação Personalizada conta individual Incidência Previdenciaria na principal.
            '---------------------------------------------------------------------------------------
            lclIncBase = RubricaClassificaPersonalizada("codIncCP")

            '---------------------------------------------------------------------------------------
            'Classificação Personalizada conta individual Incidência IRRF na principal.
            '---------------------------------------------------------------------------------------
            lclIncIRRFBase = RubricaClassificaPersonalizada("codIncIRRF")

            '---------------------------------------------------------------------------------------
            'Classificação Personalizada conta individual Incidência FGTS na principal.
            '---------------------------------------------------------------------------------------
            lclIncFGTSBase = RubricaClassificaPersonalizada("codIncFGTS")

            '---------------------------------------------------------------------------------------
            'Classificação Personalizada conta individual Incidência Sindical na principal.
            '---------------------------------------------------------------------------------------
            lclIncSindicalBase = RubricaClassificaPersonalizada("codIncSIND")

            '---------------------------------------------------------------------------------------
            'Classificação Personalizada conta individual Incidência Previdencia Remuneração do Servidor Público na principal.
            '---------------------------------------------------------------------------------------
            lclIncPRBase = RubricaClassificaPersonalizada("codIncCPRP")

        Next

        '--------------------------------------------------------
        'Pesquisa Base Classificação.
        'Caso a classificação verifique o campo Base Secundária.
        '--------------------------------------------------------
        For r = 0 To CInt(lstVerbaIncidenciaPositivo.ListCount) - 1
            ' Same parsing as in the first loop; here lclciBase goes to
            ' RubricaClassificaIncidencia so each row can supply a code for fields still
            ' unclassified.
            lclciBase = CShort(Trim(Mid(lstVerbaIncidenciaPositivo.List(r), InStr(lstVerbaIncidenciaPositivo.List(r), "- ") + 2, 4)))

            '---------------------------------------------------------------------------------------
            'Classificação Padrão conta individual Incidencia Previdenciaria na Secundária.
            '---------------------------------------------------------------------------------------
            If lclIncBase = "0" Then
                ' A field is filled only while it is still "0", so the first row that yields a
                ' non-zero code wins. Example: rows giving 0, then 11, then 12 leave "11". The
                ' Integer result becomes a String on assignment.
                lclIncBase = CInt(glfclseSocialRubrica.RubricaClassificaIncidencia("codIncCP",
                                                                                mskcdVerba.Text, lclciBase))
            End If

            '---------------------------------------------------------------------------------------
            'Classificação Padrão conta individual Incidencia IRRF na Secundária.
            '---------------------------------------------------------------------------------------
            If lclIncIRRFBase = "0" OrElse lclIncIRRFBase = "79" Then
                ' IRRF is also retried while it is "79", so a later row can replace the generic
                ' fallback. Example: rows giving 79, then 11 leave "11". A row returning 0 turns
                ' "79" into "0", and the next row tries again.
                lclIncIRRFBase = CInt(glfclseSocialRubrica.RubricaClassificaIncidencia("codIncIRRF",
                                                                                    mskcdVerba.Text, lclciBase))
            End If

            '---------------------------------------------------------------------------------------
            'Classificação Padrão conta individual Incidencia FGTS na Secundária.
            '---------------------------------------------------------------------------------------
            If lclIncFGTSBase = "0" Then
                ' codIncFGTS always reaches this loop as "0", because
                ' RubricaClassificaPersonalizada has no case for it, so its value comes only from
                ' the base rows.
                lclIncFGTSBase = CInt(glfclseSocialRubrica.RubricaClassificaIncidencia("codIncFGTS",
                                                                                    mskcdVerba.Text, lclciBase))
            End If

            '---------------------------------------------------------------------------------------
            'Classificação Padrão conta individual Incidencia Sindical na Secundária.
            '---------------------------------------------------------------------------------------
            If lclIncSindicalBase = "0" Then
                lclIncSindicalBase = CInt(glfclseSocialRubrica.RubricaClassificaIncidencia("codIncSIND",
                                                                                        mskcdVerba.Text, lclciBase))
            End If

            '---------------------------------------------------------------------------------------
            'Classificação Padrão conta individual Incidencia Previdencia Remuneração do servidor Público na Secundária.
            '---------------------------------------------------------------------------------------
            If lclIncPRBase = "0" Then
                lclIncPRBase = CInt(glfclseSocialRubrica.RubricaClassificaIncidencia("codIncCPRP",
                                                                                        mskcdVerba.Text, lclciBase))
            End If
        Next

        '----------------------------------------------------------------------------------
        'Classificação culminando as diferencias de Baseformulas.
        '----------------------------------------------------------------------------------

        '-------------------------------------------------------------------
        'Caso o campo não pode ser alterado, a rotina volta o valor padrão.
        '-------------------------------------------------------------------
        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCP", VB6.ByVal6(mskPrevidencia.Text)) = False Then
            ' When IncidenciaTributaria_PermiteAlterar says the field may not be changed, the
            ' computed value is forced in, even "0".
            mskPrevidencia.Text = lclIncBase
        Else
            Dim previdencia As Int16 = 0

            ' TryParse leaves previdencia at 0 for text that is not a number, so a non-numeric or
            ' zero result keeps the value on screen.
            Integer.TryParse(lclIncBase, previdencia)

            ' Only a positive computed code overrides an editable field, so "0" never clears what
            ' the user typed.
            If (previdencia > 0) Then
                mskPrevidencia.Text = lclIncBase
            End If
        End If

        ' Tag stores the item ID looked up for the field's current text, and a zero or empty text
        ' is looked up as "00". Description is then read from that ID, so Tag must hold a value
        ' CInt can convert.
        mskPrevidencia.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCP"), If(Val(mskPrevidencia.Text) = 0, "00", mskPrevidencia.Text))
        mskPrevidencia.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(mskPrevidencia.Tag))

        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncIRRF", VB6.ByVal6(mskIRRF.Text)) = False Then
            mskIRRF.Text = lclIncIRRFBase
        Else

            Dim imposto_de_renda As Int16 = 0

            Integer.TryParse(lclIncIRRFBase, imposto_de_renda)

            ' Because "79" is positive, the IRRF fallback replaces an editable value whenever no
            ' other code was found.
            If (imposto_de_renda > 0) Then
                mskIRRF.Text = lclIncIRRFBase
            End If

        End If

        ' IRRF and codIncCPRP look up a zero value as "0", while CP, FGTS and SIND use "00".
        mskIRRF.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncIRRF"), If(Val(mskIRRF.Text) = 0, "0", mskIRRF.Text))
        mskIRRF.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(mskIRRF.Tag))

        '-----------------------------------------
        'Rubrica FGTS Recolhimento não permite 0. 
        'Validação conforme o S-1000.
        '-----------------------------------------
        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncFGTS", VB6.ByVal6(mskFGTS.Text)) = False Then
            mskFGTS.Text = lclIncFGTSBase
        Else
            ' For FGTS an editable value is replaced only when it is exactly "0", whatever the
            ' computed code is; any other user value, such as "11", is kept.
            If mskFGTS.Text = "0" Then
                mskFGTS.Text = lclIncFGTSBase
            End If
        End If
        ' Tag and Description are refreshed after Text is settled, so they describe the final
        ' value.
        mskFGTS.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncFGTS"), If(Val(mskFGTS.Text) = 0, "00", mskFGTS.Text))
        mskFGTS.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(mskFGTS.Tag))

        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncSIND", VB6.ByVal6(mskSindical.Text)) = False Then
            mskSindical.Text = lclIncSindicalBase
        Else
            ' Same rule as FGTS: only an exact "0" on screen is replaced.
            If mskSindical.Text = "0" Then
                mskSindical.Text = lclIncSindicalBase
            End If
        End If
        mskSindical.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncSIND"), If(Val(mskSindical.Text) = 0, "00", mskSindical.Text))
        mskSindical.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(mskSindical.Tag))

        If glfclseSocialRubrica.IncidenciaTributaria_PermiteAlterar("codIncCPRP", VB6.ByVal6(mskCodIncCPRP.Text)) = False Then
            mskCodIncCPRP.Text = lclIncPRBase
        Else

            Dim previdenciane As Int16 = 0

            Integer.TryParse(lclIncPRBase, previdenciane)

            ' codIncCPRP follows the codIncCP rule, where only a positive computed code overrides
            ' an editable value.
            If (previdenciane > 0) Then
                mskCodIncCPRP.Text = lclIncPRBase
            End If

        End If

        mskCodIncCPRP.Tag = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("codIncCPRP"), If(Val(mskCodIncCPRP.Text) = 0, "0", mskCodIncCPRP.Text))
        mskCodIncCPRP.Description = glfclseSocialValida.RetornaCampoitemDS(CInt(mskCodIncCPRP.Tag))

    End Sub

#Region "Categoria Desconto"

    ''' <summary>
    ''' Valida se possui Verba com Tipo Restituição
    ''' </summary>
    Private Function funValidaCategoriaDesconto(ByVal parcdVerba As Int16) As Boolean
        ' Returns True when parcdVerba is registered as a restitution item in
        ' TIPO_RESTITUICAO_PGTO_IND, else False. The recordset is read only when
        ' supCreateRecordset returns 0; any other return leaves the result False.
        Dim lclrs As VBLibrary.DAORecordset
        Dim lclStrSql As String
        funValidaCategoriaDesconto = False

        lclStrSql = " SELECT TOP 1 CD_VERBA_RESTITUICAO FROM TIPO_RESTITUICAO_PGTO_IND "

        ' The item code is concatenated into the SQL as a number; TOP 1 limits the read to a
        ' single row, since only existence matters.
        If supCreateRecordset(lclStrSql & " WHERE CD_VERBA_RESTITUICAO = " & parcdVerba, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Forward, modSUSQL.glbPlataforma, lclrs) = 0 Then
            ' EOF being False means at least one row matched.
            If lclrs.EOF = False Then
                funValidaCategoriaDesconto = True
                lclrs.Close()
            Else
                lclrs.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Verifica se Possui uma Verba em Tipo Restituição
    ''' </summary>
    Private Function funValidaVerbaTipoRestitiuicao(ByVal parcdVerba As Int16, ByVal parcdFormula As Int16) As Boolean
        ' Returns True, after showing a critical message, when parcdVerba is a restitution item
        ' but formula parcdFormula does not fit the required shape. It returns False when the item
        ' is not a restitution item, when the formula fits, or when a query call does not return
        ' 0. True therefore means the caller should reject the item.
        Dim LClrs As VBLibrary.DAORecordset, lclrsR As VBLibrary.DAORecordset
        funValidaVerbaTipoRestitiuicao = False

        Dim lclStrSql As String
        lclStrSql = " SELECT TOP 1 CD_VERBA_RESTITUICAO FROM TIPO_RESTITUICAO_PGTO_IND "

        If supCreateRecordset(lclStrSql & " WHERE CD_VERBA_RESTITUICAO = " & parcdVerba, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Forward, modSUSQL.glbPlataforma, LClrs) = 0 Then
            If LClrs.EOF = False Then
                ' The query finds the item only when all of these hold: category 'D'; a stage-1
                ' row with VI or VM; a stage-2 row with CT, VM or VL; a stage-3 CT row whose
                ' constant has value 100; exactly three Baseformula rows; and formula code
                ' parcdFormula. Example: those three rows plus a fourth fail the count of 3.
                If supCreateRecordset("SELECT TOP 1 Ve.Cdverba, Ve.Dsabreviada From Verba Ve" &
                                      " WHERE  Ve.Tpcategoria = 'D'" &
                                      "     AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula As Baseformulatemp" &
                                      "     Where Cdetapa = 1" &
                                      "        AND Tplancamento IN ('VI', 'VM')" &
                                      "        AND Baseformulatemp.Cdformula = Ve.Cdformula)" &
                                      "        AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo" &
                                      "                       Where Bfo.cdFormula = Ve.cdFormula" &
                                      "                       AND Bfo.Cdetapa = 2" &
                                      "                       AND Bfo.Tplancamento in('CT','VM','VL'))" &
                                      "        AND EXISTS(SELECT Cdetapa, Tplancamento From Baseformula Bfo" &
                                      "                       INNER JOIN Constantecalculo Cca" &
                                      "                       ON Bfo.Cdconteudo = Cca.Cdconstante" &
                                      "                       Where Bfo.cdFormula = Ve.cdFormula" &
                                      "                       AND Bfo.Cdetapa = 3" &
                                      "                       AND Bfo.Tplancamento = 'CT'" &
                                      "                       AND Cca.Vlconstante = 100)" &
                                      "                       AND Coalesce((SELECT Count(*) From Baseformula" &
                                      "                       WHERE  Baseformula.Cdformula = Ve.Cdformula), 0) = 3" &
                                      "        AND VE.CdFormula = " & parcdFormula, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Forward, modSUSQL.glbPlataforma, lclrsR) = 0 Then
                    ' No row means the formula breaks at least one rule; the message lists all
                    ' three stage rules, since the query does not say which one failed.
                    If lclrsR.EOF Then
                        supSMsgBox("A Verba deve possuir uma Fórmula que segue as seguintes regras:" & vbCr &
                                   "1ª parcela deve possuir uma Verba com Valor Integral (VI) ou Valor Mensal (VM);" & vbCr &
                                   "2ª parcela deve possuir um Lançamento com CT, VM ou VL que indicará o limite máximo de desconto;" & vbCr &
                                   "3ª parcela deve possuir uma Constante de Cálculo (CT) com valor 100." & vbCr, MsgBoxStyle.Critical)
                        ' True reports the failed rule to the caller.
                        funValidaVerbaTipoRestitiuicao = True
                    Else
                        lclrsR.Close()
                    End If
                End If
            Else
                LClrs.Close()
            End If
        End If

    End Function

#End Region


End Class
