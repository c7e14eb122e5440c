' Manages the grouping and level choices for a summary programme report, for either a PPA or an
' LDO context. Each grouping combo, when left, appends SQL column and ORDER BY fragments to the
' shared strings locCamposSelect and locStrOrderby. It updates the flags for Ação, Natureza and
' Fonte, which enable or disable the detail and origin-of-resources checkboxes. It sets the level
' field msknrNivel from the Natureza grouping and from the Natureza filter. Form_Load resets this
' shared state, and the first Form_Paint runs the clear routine once. Both switch the PPA and LDO
' frames by module and year.
Imports GARMETIX.Financeira.PLAplicacao.Definicoes
Imports GARMETIX.Financeira.Comum
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PLAplicacao
Imports SULibrary
Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when grouping combo Index loses focus. The fragment order in locCamposSelect and
    ''' locStrOrderby follows the order in which combos are left, so the report columns come out in
    ''' that order.
    ''' </summary>
    Private Sub ComboAgrup_Leave(ByRef Index As Short)

        Dim i As Short

        ' Nothing happens unless supValidaCampo accepts the combo.
        If supValidaCampo(ComboAgrup(Index)) Then

            ' The first combo with no selection goes to supCampoPreenchido and does not append any
            ' SQL.
            If Index = 0 And ComboAgrup(Index).ListIndex = -1 Then
                supCampoPreenchido(ComboAgrup(Index))
            Else
                ' Skipped while the Limpa button is executing, so clearing the form does not
                ' append fragments or change flags.
                If Not sbbButtonBar.Buttons("Limpa").IsExecuting Then
                    'tratamento para ajuste de selects

                    If glfdtAno1 >= 2010 Then

                        ' From 2010 on, this branch also handles Fonte de Recursos, and Natureza
                        ' sets its flag and disables the origin checkbox; the pre-2010 branch does
                        ' neither.
                        Select Case ComboAgrup(Index).Text

                            Case "Órgão"

                                ' Every fragment ends in ", " so the next one can be appended
                                ' directly.
                                locCamposSelect = locCamposSelect & "Org.cdOrgao, cast(Org.dsOrgaoUnidade as varchar) as dsOrgao, "
                                locStrOrderby = locStrOrderby & "Org.cdOrgao, dsOrgao, "

                            Case "Unidade"

                                locCamposSelect = locCamposSelect & "Uni.cdUnidade, cast(Uni.dsOrgaoUnidade as varchar) as dsUnidade, "
                                locStrOrderby = locStrOrderby & "Uni.cdUnidade, dsUnidade, "

                            Case "3º Nível"

                                ' The third-level description is cast to varchar and aliased, and
                                ' the ORDER BY uses that alias.
                                locCamposSelect = locCamposSelect & "Dep.cdDepartamento, cast(Dep.dsOrgaoUnidade as varchar) as dsDepartamento, "
                                locStrOrderby = locStrOrderby & "Dep.cdDepartamento, dsDepartamento, "
                            Case "Função"

                                locCamposSelect = locCamposSelect & "Fun.cdfuncao, Fun.dsfuncao, "
                                locStrOrderby = locStrOrderby & "Fun.cdfuncao, Fun.dsfuncao, "

                            Case "Subfunção"

                                ' Subfunção takes its columns from the sub alias, using cdPrograma
                                ' and dsPrograma as written.
                                locCamposSelect = locCamposSelect & "sub.cdPrograma, Sub.dsPrograma, "
                                locStrOrderby = locStrOrderby & "sub.cdPrograma, Sub.dsPrograma, "

                            Case "Programa"

                                locCamposSelect = locCamposSelect & "prog.cdPrograma, prog.dsPrograma, "
                                locStrOrderby = locStrOrderby & "prog.cdPrograma, prog.dsPrograma, "

                            Case "Ação"

                                ' Builds a dotted code of destination, project and subproject,
                                ' padding the last two to 3 digits by prefixing '000' and keeping
                                ' the rightmost 3, then capping at 9 characters; e.g. destination
                                ' 2, project 5, subproject 1 gives '2.005.001'.
                                locCamposSelect = locCamposSelect & _
                               "left ( cast ( acao.cdDestino as VARCHAR ) + cast ('.' as varchar) +  right( cast ('000' as varchar) + cast(acao.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) + right( cast ('000' as varchar) + cast(acao.cdSubprojetoSubatividade as varchar), 3), 9) as cdProjetoAtividade, acao.dsProjetoAtividade, "

                                ' Orders by the computed alias, because the expression has no
                                ' column name of its own.
                                locStrOrderby = locStrOrderby & "cdProjetoAtividade, acao.dsProjetoAtividade, "
                                ' Grouping by Ação enables the per-action detail option; the
                                ' cascade below disables it again.
                                chkImprimirDetalhamentoAcao.Enabled = True
                                locSelecionouAcao = True


                            Case "Natureza da Despesa"

                                locCamposSelect = locCamposSelect & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "
                                locStrOrderby = locStrOrderby & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "
                                locSelecionouNatureza = True
                                ' Natureza or Fonte grouping forces the origin-of-resources option
                                ' off and disabled; it is re-enabled only when both flags are
                                ' cleared and the year is 2010 or later.
                                chkImprimirOrigemRecursos.Value = 0
                                chkImprimirOrigemRecursos.Enabled = False

                            Case "Fonte de Recursos"

                                locCamposSelect = locCamposSelect & "FonteRecurso.cdFonteRecurso, fonteRecurso.dsFonteRecurso, "
                                locStrOrderby = locStrOrderby & "FonteRecurso.cdFonteRecurso, fonteRecurso.dsFonteRecurso, "
                                locSelecionouFonte = True
                                chkImprimirOrigemRecursos.Value = 0
                                chkImprimirOrigemRecursos.Enabled = False
                        End Select

                    Else


                        ' Before 2010 there is no Fonte de Recursos case, and Natureza here only
                        ' appends SQL, leaving locSelecionouNatureza and the origin checkbox
                        ' untouched.
                        Select Case ComboAgrup(Index).Text

                            Case "Órgão"

                                locCamposSelect = locCamposSelect & "Org.cdOrgao, cast(Org.dsOrgaoUnidade as varchar) as dsOrgao, "
                                locStrOrderby = locStrOrderby & "Org.cdOrgao, dsOrgao, "

                            Case "Unidade"

                                locCamposSelect = locCamposSelect & "Uni.cdUnidade, cast(Uni.dsOrgaoUnidade as varchar) as dsUnidade, "
                                locStrOrderby = locStrOrderby & "Uni.cdUnidade, dsUnidade, "

                            Case "3º Nível"

                                locCamposSelect = locCamposSelect & "Dep.cdDepartamento, cast(Dep.dsOrgaoUnidade as varchar) as dsDepartamento, "
                                locStrOrderby = locStrOrderby & "Dep.cdDepartamento, dsDepartamento, "
                            Case "Função"

                                locCamposSelect = locCamposSelect & "Fun.cdfuncao, Fun.dsfuncao, "
                                locStrOrderby = locStrOrderby & "Fun.cdfuncao, Fun.dsfuncao, "

                            Case "Subfunção"

                                locCamposSelect = locCamposSelect & "sub.cdPrograma, Sub.dsPrograma, "
                                locStrOrderby = locStrOrderby & "sub.cdPrograma, Sub.dsPrograma, "

                            Case "Programa"

                                locCamposSelect = locCamposSelect & "prog.cdPrograma, prog.dsPrograma, "
                                locStrOrderby = locStrOrderby & "prog.cdPrograma, prog.dsPrograma, "

                            Case "Ação"

                                locCamposSelect = locCamposSelect & _
                               "left ( cast ( acao.cdDestino as VARCHAR ) + cast ('.' as varchar) +  right( cast ('000' as varchar) + cast(acao.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) + right( cast ('000' as varchar) + cast(acao.cdSubprojetoSubatividade as varchar), 3), 9) as cdProjetoAtividade, acao.dsProjetoAtividade, "

                                locStrOrderby = locStrOrderby & "cdProjetoAtividade, acao.dsProjetoAtividade, "
                                chkImprimirDetalhamentoAcao.Enabled = True
                                locSelecionouAcao = True


                            Case "Natureza da Despesa"

                                locCamposSelect = locCamposSelect & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "
                                locStrOrderby = locStrOrderby & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "

                        End Select


                    End If

                    ' Records which combo now holds the chosen grouping, using the item's ItemData
                    ' as the index into locAgrupamento.
                    If ComboAgrup(Index).ListIndex > -1 Then
                        locAgrupamento(ComboAgrup(Index).ItemData(ComboAgrup(Index).ListIndex)).nrCombo = Index
                    End If
                    ' The last combo (Index 8, since locIndice is 9) skips this step; changing any
                    ' earlier combo releases the groupings held by later combos.
                    If Index < locIndice Then
                        If Index + 1 <> locIndice Then
                            ' Grouping slot i is matched by position to combo i-1, so clearing
                            ' that combo undoes the flags its text had set.
                            For i = 1 To locColunas
                                If locAgrupamento(i).nrCombo > Index Then
                                    locAgrupamento(i).nrCombo = -1

                                    'acerto para bug ao modificar combo após haver agrupado Natureza

                                    If i - 1 >= Index Then

                                        Select Case ComboAgrup(i - 1).Text
                                            Case "Natureza da Despesa"
                                                locSelecionouNatureza = False
                                                If Not locSelecionouNatureza Then
                                                    If Not locSelecionouFonte Then
                                                        If glfdtAno1 >= 2010 Then
                                                            chkImprimirOrigemRecursos.Enabled = True
                                                        End If
                                                    End If
                                                End If
                                            Case "Fonte de Recursos"
                                                locSelecionouFonte = False
                                                If Not locSelecionouNatureza Then
                                                    If Not locSelecionouFonte Then
                                                        If glfdtAno1 >= 2010 Then
                                                            chkImprimirOrigemRecursos.Enabled = True
                                                        End If
                                                    End If
                                                End If
                                            Case "Ação"
                                                locSelecionouAcao = False
                                                chkImprimirDetalhamentoAcao.Enabled = False
                                                chkImprimirDetalhamentoAcao.Value = 0
                                        End Select


                                        ComboAgrup(i - 1).Clear()
                                    End If
                                End If

                            Next i

                            ' Refills the next combo only if it has been emptied, so an untouched
                            ' following combo keeps its list.
                            If ComboAgrup(Index + 1).ListCount = 0 Then
                                subCarregaCombo(Index + 1)
                            End If
                        End If
                    End If

                    ' Because And binds tighter than Or, this holds whenever Natureza is grouped
                    ' and the filter has no Natureza field, and the level then becomes 7.
                    If chkImprimirOrigemRecursos.Enabled = True And locPossuiNaturezaFiltro = False And locSelecionouNatureza = True Or locSelecionouNatureza = True And locPossuiNaturezaFiltro = False Then
                        msknrNivel.Text = "7"
                    ElseIf chkImprimirOrigemRecursos.Enabled = True And locPossuiNaturezaFiltro = True Or locSelecionouNatureza = True And locPossuiNaturezaFiltro = True Then
                        Dim funcaoFiltro As String = ""

                        ' funGeraWhere is called for the Natureza field before the loop reads
                        ' CamposUtilizadosNoFiltro.
                        Call objFiltro.funGeraWhere(funcaoFiltro, enuCamposDoFiltro.Natureza, False, "", enuFormulario.Nenhum)

                        Dim pos As Short

                        ' For each filtered content, the first all-zero segment gives its level:
                        ' character 2 for level 1, then two-character pairs starting at 3, 5, 7,
                        ' 9, 11 and 13 for levels 2 to 7. E.g. '31200...' has '1' at 2, '20' at
                        ' 3-4 and '00' at 5-6, giving level 3.
                        For pos = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
                            objFiltroRegistro = objFiltro.CamposUtilizadosNoFiltro.Item(pos)
                            If Val(Mid(objFiltroRegistro.Conteudo, 2, 1)) = 0 Then
                                ' locNivelMaisAnalitico only rises across filter entries and
                                ' calls; Form_Load is where it is reset to 0.
                                If locNivelMaisAnalitico < 1 Then
                                    locNivelMaisAnalitico = 1
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 3, 2)) = 0 Then
                                If locNivelMaisAnalitico < 2 Then
                                    locNivelMaisAnalitico = 2
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 5, 2)) = 0 Then
                                If locNivelMaisAnalitico < 3 Then
                                    locNivelMaisAnalitico = 3
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 7, 2)) = 0 Then
                                If locNivelMaisAnalitico < 4 Then
                                    locNivelMaisAnalitico = 4
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 9, 2)) = 0 Then
                                If locNivelMaisAnalitico < 5 Then
                                    locNivelMaisAnalitico = 5
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 11, 2)) = 0 Then
                                If locNivelMaisAnalitico < 6 Then
                                    locNivelMaisAnalitico = 6
                                End If
                            ElseIf Val(Mid(objFiltroRegistro.Conteudo, 13, 2)) = 0 Then
                                If locNivelMaisAnalitico < 7 Then
                                    locNivelMaisAnalitico = 7
                                End If
                            End If
                        Next
                        ' The numeric level is written into the masked text field through implicit
                        ' conversion.
                        msknrNivel.Text = locNivelMaisAnalitico
                    Else
                        ' With no Natureza involvement, the level is cleared only when the origin
                        ' checkbox is disabled.
                        If chkImprimirOrigemRecursos.Enabled = False Then
                            msknrNivel.Clear()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scans all nine combos (0 to 8) for a Natureza grouping. If one is found, the level fields
    ''' are enabled and their value kept; otherwise they are disabled and cleared.
    ''' </summary>
    Private Sub subAjusteCampoNivel()

        Dim i As Short

        locSelecionouNatureza = False

        For i = 0 To 8
            If ComboAgrup(i).Text = "Natureza da Despesa" Then
                locSelecionouNatureza = True
                Exit For
            End If
        Next

        If locSelecionouNatureza = True Then
            Call SubNivel(True, False)
        Else
            Call SubNivel(False, True)
        End If
    End Sub


    ''' <summary>
    ''' Both parameters are Object and are converted late-bound to Boolean, both for the test and
    ''' for the Enabled assignments.
    ''' </summary>
    Private Sub SubNivel(ByVal parEnabled As Object, ByVal parLimpaCampo As Object)

        If parLimpaCampo Then
            msknrNivel.Clear()
        End If
        msknrNivel.Enabled = parEnabled
        spnnrNivel.Enabled = parEnabled
    End Sub

    Private Sub Form_Load()



        ' Registers the report parameters and page header used for this form's printout.
        Call funParametrosRelatorio("ORcetil", 722, 126, "I", "Proposta de Programa Social - Ações", "<@                                           @> Proposta de Programa Social - Identificação de Ações Folha: " & ChrW(14) & "#### ", "<@                                                   @>", "")

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        Call supCentralizaForm(Me)

        ' Resets the shared SQL fragments and selection flags, so a freshly loaded form starts
        ' with no grouping.
        locIndentacao = " --> "
        locCamposSelect = ""
        locStrOrderby = ""
        locSelecionouNatureza = False
        locSelecionouFonte = False
        locSelecionouAcao = False
        locExibirValoresOrigem = False
        locNivelMaisAnalitico = 0

        ' Nine grouping combos; locColunas is the upper bound of the grouping slots walked in
        ' ComboAgrup_Leave.
        locIndice = 9
        locColunas = locIndice - 1
        locLimpou = False

        Call subInicializaCombos()

        Me.Visible = True
        glfinFimProcesso = False

        ' In the LDO module, the PPA frame is hidden and the reference date comes from
        ' glbDadosLDO. Reference years before 2010 disable the version, accumulated-data and
        ' position options.
        If glbIdModulo = "PLLDO" Then
            fraPPA.Visible = False
            fraLDO.Top = 600
            mskDtReferencia.TabIndex = 1
            mskDtReferencia.Text = glbDadosLDO.DtAnoReferencia

            If Val(mskDtReferencia.Text) < 2010 Then

                optPosicaoInicialEspecificaAtual(0).Enabled = False
                optPosicaoInicialEspecificaAtual(1).Enabled = False
                optPosicaoInicialEspecificaAtual(2).Enabled = False

                fraDadosVersao.Enabled = False
                mskNrVersao.Enabled = False
                chkListarDadosAcumulados.Enabled = False
                fraDadosReferencia.Enabled = False
                mskDtReferenciaAtualizada.Enabled = False
                fraPosicaoDados.Enabled = False

            Else

                optPosicaoInicialEspecificaAtual(0).Enabled = True
                optPosicaoInicialEspecificaAtual(1).Enabled = True
                optPosicaoInicialEspecificaAtual(2).Enabled = True

                fraDadosVersao.Enabled = True
                mskNrVersao.Enabled = True
                chkListarDadosAcumulados.Enabled = True
                fraDadosReferencia.Enabled = True
                mskDtReferenciaAtualizada.Enabled = True
                fraPosicaoDados.Enabled = True

            End If

            chkImprimeLDO.Visible = True

        Else
            ' In the PPA context, the key field shows the current PPA and all version and position
            ' options are enabled.
            fraPPA.Visible = True
            mskNrVersao.Enabled = False
            fraLDO.Visible = False
            ocxcdChavePrimaria.Visible = True
            chkImprimeLDO.Visible = False

            ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
            ocxcdChavePrimaria.Description = glbDadosPPA.Descricao

            optPosicaoInicialEspecificaAtual(0).Enabled = True
            optPosicaoInicialEspecificaAtual(1).Enabled = True
            optPosicaoInicialEspecificaAtual(2).Enabled = True
            fraDadosVersao.Enabled = True
            mskNrVersao.Enabled = True
            chkListarDadosAcumulados.Enabled = True
            fraDadosReferencia.Enabled = True
            mskDtReferenciaAtualizada.Enabled = True
            fraPosicaoDados.Enabled = True
            optPosicaoInicialEspecificaAtual(0).TabStop = True

        End If


        SSTab1.Tab = 0
        ' Starts with no Natureza field assumed in the filter, which selects the first branch of
        ' the level logic in ComboAgrup_Leave.
        locPossuiNaturezaFiltro = False

    End Sub

    ''' <summary>
    ''' Runs its body only on the first paint, guarded by locLimpou. It repeats the LDO layout
    ''' against the date now in the field, then runs the Limpa handler and the click handler of the
    ''' first position option.
    ''' </summary>
    Private Sub Form_Paint()

        If Not locLimpou Then
            If glbIdModulo = "PLLDO" Then

                fraPPA.Visible = False
                fraLDO.Top = 600
                mskDtReferencia.TabIndex = 1
                chkImprimeLDO.Visible = True

                If Val(mskDtReferencia.Text) < 2010 Then

                    optPosicaoInicialEspecificaAtual(0).Enabled = False
                    optPosicaoInicialEspecificaAtual(1).Enabled = False
                    optPosicaoInicialEspecificaAtual(2).Enabled = False

                    fraDadosVersao.Enabled = False
                    mskNrVersao.Enabled = False
                    chkListarDadosAcumulados.Enabled = False
                    fraDadosReferencia.Enabled = False
                    mskDtReferenciaAtualizada.Enabled = False
                    fraPosicaoDados.Enabled = False

                Else

                    optPosicaoInicialEspecificaAtual(0).Enabled = True
                    optPosicaoInicialEspecificaAtual(1).Enabled = True
                    optPosicaoInicialEspecificaAtual(2).Enabled = True

                    fraDadosVersao.Enabled = True
                    mskNrVersao.Enabled = True
                    chkListarDadosAcumulados.Enabled = True
                    fraDadosReferencia.Enabled = True
                    mskDtReferenciaAtualizada.Enabled = True
                    fraPosicaoDados.Enabled = True

                    ' Only the year-2010-or-later LDO branch re-enables the reference-date field
                    ' here.
                    mskDtReferencia.Enabled = True
                    optPosicaoInicialEspecificaAtual(0).TabStop = True

                End If

                Call supVoltaCampo(mskDtReferencia)


            End If

            sbbButtonBar_Limpa()
            Call optPosicaoInicialEspecificaAtual_Click(0)


            ' Set last, so that repaints triggered by the calls above do not run this block again.
            locLimpou = True
        End If


    End Sub

    ''' <summary>
    ''' In the PPA module, opens the group lookup with a validity date of January 1 of glfDtInicio;
    ''' otherwise it uses the LDO lookup keyed on the reference date typed on the form.
    ''' </summary>
    Private Sub mskCdGrupoUG_ButtonClick() Handles mskcdGrupoUG.ButtonClick
        If glbModuloPPA Then
            clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & glfDtInicio
            clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdGrupoUG, enuTipoPPAGrupoUnidadeGestora.Codigo, "")
        Else
            Call subConsultaUGVigenciaLDO(mskcdGrupoUG, mskDtReferencia.Text, enuTipoPPAGrupoUnidadeGestora.Codigo)
        End If
    End Sub

End Class
