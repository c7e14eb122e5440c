' Resets a report-selection form for either the LDO module or the PPA module, and builds the
' grouping levels that shape the report query. The clear handler zeroes the shared year and
' selection state and, in the LDO module, looks up the PPA period that covers the reference year.
' It then rebuilds the grouping list through subInicializaCombos, which fills locAgrupamento and
' loads the first combo via subCarregaCombo. subCarregaCombo is called with the combo that
' changed; it turns the combo texts into SELECT and ORDER BY fragments in combo order and clears
' and disables every later combo. glfdtAno1, glbUsaDepartamento and locIndice must be set before
' the combos are loaded, because they decide which grouping entries exist and how many combos are
' visited.
Imports SUSQL
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Support
Imports VisualBasic6_Support

Partial Public Class frmProgResumidoPPA
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns the text up to, but not including, the first carriage return; text without one is
    ''' returned unchanged. Each prefix that still holds no Chr(13) overwrites locRetorno2, so the
    ''' last one kept is the longest clean prefix. Example: "AB" &amp; Chr(13) &amp; "C" keeps "A",
    ''' then "AB", and stops growing at the third prefix, giving "AB". A string that starts with
    ''' Chr(13) yields "".
    ''' </summary>
    Private Function funRetiraEnter(parDescricao) As String
        Dim locRetorno As String
        Dim locRetorno2 As String
        Dim locIndice As Integer
        Dim locNLetras As Integer

        locRetorno = ""
        locRetorno2 = ""
        locRetorno = parDescricao

        '/*** RETIRA ENTER DO FINAL DA STRING. */
        If InStr(locRetorno, Chr(13)) > 0 Then
            locNLetras = Len6(locRetorno)
            For locIndice = 1 To locNLetras
                If InStr(Left(locRetorno, locIndice), Chr(13)) = 0 Then
                    locRetorno2 = Left(locRetorno, locIndice)
                End If
            Next

            locRetorno = locRetorno2
        End If

        funRetiraEnter = locRetorno
    End Function


    ''' <summary>
    ''' Restores the form to its initial state. locLimpou stays False for the whole reset and
    ''' becomes True only at the end, so it shows whether a reset has completed.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Screen6.MousePointer = vbDefault
        locLimpou = False
        locSelecionouNatureza = False
        locSelecionouFonte = False
        locSelecionouAcao = False
        msknrNivel.Clear()
        ' glfdtAno1 is zeroed before subInicializaCombos runs below. As a result the grouping list
        ' is rebuilt without the "Fonte de Recursos" entry, and that method does not disable the
        ' print checkboxes, because it adds the entry only for years of 2010 or later.
        glfdtAno1 = 0
        glfdtAno2 = 0
        glfdtAno3 = 0
        glfdtAno4 = 0
        ' Taken from the array as it stood before subInicializaCombos rebuilds it further down, so
        ' locColunas reflects the previous grouping list, not the new one.
        locIndice = UBound6(locAgrupamento, 1)
        locColunas = locIndice - 1
        locCamposSelect = ""
        locStrGroupby = ""
        locStrOrderby = ""
        locNivelMaisAnalitico = 0
        chkImprimirOrigemRecursos.Enabled = True
        chkImprimirOrigemRecursos.Value = vbUnchecked
        chkImprimirDetalhamentoAcao.Enabled = False
        chkImprimirDetalhamentoAcao.Value = vbUnchecked
        mskcdGrupoUG.Enabled = True
        mskcdGrupoUG.Text = glbCdUgCriacao
        objFiltro.UnidadeGestora = Trim(mskcdGrupoUG.Text)

        ' In the LDO module the PPA covering the year currently in mskDtReferencia is looked up;
        ' this runs before mskDtReferencia is reloaded from glbDadosLDO below.
        If glbModuloLDO = True Then
            FunRetornaPPA()
        End If

        trgSelecao.Clear()
        trgSelecao.Enabled = False
        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Empties every grouping combo before the list is rebuilt, so subCarregaCombo(0) starts
        ' from an empty first combo.
        For locIndiceCombo As Short = 0 To ComboAgrup.UBound
            ComboAgrup(locIndiceCombo).Clear()
        Next locIndiceCombo

        Call subInicializaCombos()
        optPosicaoInicialEspecificaAtual(0).Value = True
        optPosicaoInicialEspecificaAtual(1).Value = False
        optPosicaoInicialEspecificaAtual(2).Value = False
        SSTab1.Tab = 0

        ' LDO branch: the reference year comes from glbDadosLDO and decides which version and
        ' position options are usable; any other module works from the PPA held in glbDadosPPA.
        If glbIdModulo = "PLLDO" Then
            fraConsiderarDados.Enabled = True
            mskNrVersao.Text = ""
            mskNrVersao.Description = ""
            optConsiderarDados(0).Enabled = True
            optConsiderarDados(1).Enabled = True
            ocxcdChavePrimaria.Enabled = False
            mskDtReferencia.Enabled = True
            mskDtReferencia.Clear()
            fraLDO.Enabled = True
            chkImprimeLDO.Enabled = True
            chkImprimeLDO.Value = vbUnchecked
            glfVersaoPPA = Nothing
            mskDtReferencia.Text = ""
            fraLDO.Top = 600
            mskDtReferencia.TabIndex = 1
            mskDtReferencia.Text = CInt(glbDadosLDO.DtAnoReferencia)
            ' Years before 2010 disable the position, version and reference-date controls. From
            ' 2010 on they are enabled and supVoltaCampo is called on the reference year field.
            ' Example: a reference year of 2009 leaves all three position options disabled.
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
                If fraLDO.Enabled = True AndAlso mskDtReferencia.Enabled = True Then supVoltaCampo(mskDtReferencia)
            End If
            chkImprimeLDO.Visible = True
        Else
            mskDtReferencia.Enabled = False
            ocxcdChavePrimaria.Enabled = True
            ocxcdChavePrimaria.Text = ""
            mskNrVersao.Description = ""
            glfVersaoPPA = Nothing
            mskNrVersao.Enabled = False
            mskNrVersao.Text = ""
            fraDadosVersao.Enabled = False
            mskDtReferenciaAtualizada.Clear()
            mskDtReferenciaAtualizada.Enabled = False
            fraDadosReferencia.Enabled = False
            fraPPA.Visible = True
            mskNrVersao.Enabled = False
            fraLDO.Visible = False
            ocxcdChavePrimaria.Visible = True
            chkImprimeLDO.Visible = False
            ' Loads the PPA held in glbDadosPPA into the key field, then subVoltaCampo is called
            ' on it.
            ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
            ocxcdChavePrimaria.Description = glbDadosPPA.Descricao
            fraPPA.Enabled = True
            ocxcdChavePrimaria.Enabled = True
            optPosicaoInicialEspecificaAtual(0).TabStop = True
            Call subVoltaCampo(ocxcdChavePrimaria)
        End If

        ' Hides the PPA frame in the LDO module; the Else branch above made it visible for the
        ' other modules.
        If glbIdModulo = "PLLDO" Then
            fraPPA.Visible = 0
        End If

        ' After a reset neither data option is selected and the grouping frame stays disabled.
        optConsiderarDados(0).Value = False
        optConsiderarDados(1).Value = False
        FraAgrupamento.Enabled = False
        locPossuiNaturezaFiltro = False
        locLimpou = True
    End Sub
    ''' <summary>
    ''' Finds the PPA whose start and end years enclose the reference year and stores its key, its
    ''' bounds and its highest version number in the glf fields. Returns True only when such a PPA
    ''' row exists and the version query could be run; otherwise it returns False.
    ''' </summary>
    Private Function FunRetornaPPA() As Boolean
        Dim retorno As Boolean

        glbSQL = "Select PPA.cdChavePrimaria, Left(dsPPA, 150) as dsPPA, dtInicioPPA, dtFinalPPA"
        glbSQL = glbSQL & " FROM PPA"
        ' Val turns the reference text into a number, so a non-numeric field compares as 0.
        glbSQL = glbSQL & " WHERE dtInicioPPA <= " & Val(mskDtReferencia.Text) & " AND dtFinalPPA >= " & Val(mskDtReferencia.Text)

        ' The comparison with 0 holds when supCreateRecordset reports success, so the lookup runs
        ' only when snpPPA was opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, StaticRecordset, glbPlataforma, snpPPA)) = 0 Then
            If Not snpPPA.EOF() Then
                glfChavePrimariaPPA = snpPPA("cdChavePrimaria").Value
                glfdtInicioPPA = snpPPA("dtInicioPPA").Value
                glfdtFinalPPA = snpPPA("dtFinalPPA").Value

                ' The highest NrVersao recorded for this PPA becomes glfVersaoPPA. The result
                ' arrives in the shared glbSnapShot recordset, which is closed right after it is
                ' read.
                glbSQL = "Select Max(Nrversao) as NrVersao from PPAVersao WHERE cdChavePrimaria = " & glfChavePrimariaPPA
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, StaticRecordset, glbPlataforma) Then
                    ' A failed version query jumps to the error message in the Else block, and the
                    ' function returns False.
                    GoTo TrataErro
                End If

                If Not glbSnapShot.EOF() Then
                    glfVersaoPPA = glbSnapShot("nrVersao").Value
                End If

                glbSnapShot.Close()

                retorno = True
            End If

            snpPPA.Close()
        Else
TrataErro:
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End If

        Return retorno
    End Function
    ''' <summary>
    ''' Only the "Configura" event is handled; any other event name is ignored. Errors raised by the
    ''' configuration routine are shown as a critical message and do not propagate.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Loads combo parComboNro and rebuilds the SELECT column list and the ORDER BY list from the
    ''' combo texts, in combo order. The loop index does two jobs: it picks entry locIndiceCombo of
    ''' locAgrupamento and combo locIndiceCombo - 1. With locIndice entries it therefore visits
    ''' combos 0 to locIndice - 1. Every combo after parComboNro is then cleared and disabled, so
    ''' changing one level discards all deeper levels.
    ''' </summary>
    Private Sub subCarregaCombo(parComboNro As Short)
        Dim locIndiceCombo As Short
        locCamposSelect = ""
        locStrOrderby = ""

        For locIndiceCombo = 1 To locIndice
            '/***************************************************************/
            '/* DE ACORDO COM A COMBO/LINHA, CARREGA COMBOS DE AGRUPAMENTO. */
            '/*************************************************************/

            If parComboNro = 0 Then
                ' Combo 0 lists every grouping; later combos list only entries whose nrCombo is
                ' still -1. ItemData holds the entry's position in locAgrupamento.
                ComboAgrup(parComboNro).AddItem(locAgrupamento(locIndiceCombo).dsDescricao, -1)
                ComboAgrup(parComboNro).ItemData(ComboAgrup(parComboNro).NewIndex) = locIndiceCombo
            Else
                If locAgrupamento(locIndiceCombo).nrCombo = -1 Then
                    ComboAgrup(parComboNro).AddItem(locAgrupamento(locIndiceCombo).dsDescricao, -1)
                    ComboAgrup(parComboNro).ItemData(ComboAgrup(parComboNro).NewIndex) = locIndiceCombo
                End If
            End If

            ' From 2010 on "Fonte de Recursos" is a valid grouping; the branch for earlier years
            ' has the same cases without it.
            If glfdtAno1 >= 2010 Then '/* PPA 2010 */
                Select Case ComboAgrup(locIndiceCombo - 1).Text
                    Case "Órgão"

                        locCamposSelect = locCamposSelect & "Org.cdOrgao, cast(Org.dsOrgaoUnidade as nvarchar(150)) as dsOrgao, "
                        locStrOrderby = locStrOrderby & "Org.cdOrgao, dsOrgao, "

                    Case "Unidade"

                        locCamposSelect = locCamposSelect & "Uni.cdUnidade, cast(Uni.dsOrgaoUnidade as nvarchar(150)) as dsUnidade, "
                        locStrOrderby = locStrOrderby & "Uni.cdUnidade, dsUnidade, "

                    Case "3º Nível"

                        locCamposSelect = locCamposSelect & "Dep.cdDepartamento, cast(Dep.dsOrgaoUnidade as nvarchar(150)) as dsDepartamento, "
                        locStrOrderby = locStrOrderby & "Dep.cdDepartamento, dsDepartamento, "

                    Case "Função"

                        locCamposSelect = locCamposSelect & "Fun.cdfuncao, Fun.dsfuncao, "
                        locStrOrderby = locStrOrderby & "Fun.cdfuncao, Fun.dsfuncao, "

                    Case "Subfunção"

                        locCamposSelect = locCamposSelect & "Sub.cdPrograma, Sub.dsPrograma, "
                        locStrOrderby = locStrOrderby & "sub.cdPrograma, Sub.dsPrograma, "

                    Case "Programa"

                        locCamposSelect = locCamposSelect & "prog.cdPrograma, prog.dsPrograma , "
                        locStrOrderby = locStrOrderby & "prog.cdPrograma, prog.dsPrograma, "

                    Case "Ação"

                        ' Builds the action code as the destination, a dot, the project number
                        ' padded to three digits, a dot and the subproject padded to three digits,
                        ' cut to 9 characters. Example: destination 1, project 7 and subproject 12
                        ' give "1.007.012". The alias cdProjetoAtividade lets ORDER BY sort by
                        ' this composed code.
                        locCamposSelect = locCamposSelect & "left ( cast ( acao.cdDestino as VARCHAR ) + cast ('.' as varchar) +  right( cast ('000' as varchar) + cast(acao.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) + right( cast ('000' as varchar) + cast(acao.cdSubprojetoSubatividade as varchar), 3), 9) as cdProjetoAtividade, acao.dsProjetoAtividade, "
                        locStrOrderby = locStrOrderby & "cdProjetoAtividade, acao.dsProjetoAtividade, "

                    Case "Natureza da Despesa"

                        locCamposSelect = locCamposSelect & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "
                        locStrOrderby = locStrOrderby & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "

                    Case "Fonte de Recursos"

                        locCamposSelect = locCamposSelect & "FonteRecurso.cdFonteRecurso, fonteRecurso.dsFonteRecurso, "
                        locStrOrderby = locStrOrderby & "FonteRecurso.cdFonteRecurso, fonteRecurso.dsFonteRecurso, "

                End Select
            Else
                Select Case ComboAgrup(locIndiceCombo - 1).Text
                    Case "Órgão"

                        locCamposSelect = locCamposSelect & "Org.cdOrgao, cast(Org.dsOrgaoUnidade as nvarchar(150)) as dsOrgao, "
                        locStrOrderby = locStrOrderby & "Org.cdOrgao, dsOrgao, "

                    Case "Unidade"

                        locCamposSelect = locCamposSelect & "Uni.cdUnidade, cast(Uni.dsOrgaoUnidade as nvarchar(150)) as dsUnidade, "
                        locStrOrderby = locStrOrderby & "Uni.cdUnidade, dsUnidade, "

                    Case "3º Nível"

                        locCamposSelect = locCamposSelect & "Dep.cdDepartamento, cast(Dep.dsOrgaoUnidade as nvarchar(150)) as dsDepartamento, "
                        locStrOrderby = locStrOrderby & "Dep.cdDepartamento, dsDepartamento, "

                    Case "Função"

                        locCamposSelect = locCamposSelect & "Fun.cdfuncao, Fun.dsfuncao, "
                        locStrOrderby = locStrOrderby & "Fun.cdfuncao, Fun.dsfuncao, "

                    Case "Subfunção"

                        locCamposSelect = locCamposSelect & "Sub.cdPrograma, Sub.dsPrograma, "
                        locStrOrderby = locStrOrderby & "sub.cdPrograma, Sub.dsPrograma, "

                    Case "Programa"

                        locCamposSelect = locCamposSelect & "prog.cdPrograma, prog.dsPrograma , "
                        locStrOrderby = locStrOrderby & "prog.cdPrograma, prog.dsPrograma, "

                    Case "Ação"

                        locCamposSelect = locCamposSelect & "left ( cast ( acao.cdDestino as VARCHAR ) + cast ('.' as varchar) +  right( cast ('000' as varchar) + cast(acao.cdProjetoAtividade as varchar), 3) + cast ('.' as varchar) + right( cast ('000' as varchar) + cast(acao.cdSubprojetoSubatividade as varchar), 3), 9) as cdProjetoAtividade, acao.dsProjetoAtividade, "
                        locStrOrderby = locStrOrderby & "cdProjetoAtividade, acao.dsProjetoAtividade, "

                    Case "Natureza da Despesa"

                        locCamposSelect = locCamposSelect & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "
                        locStrOrderby = locStrOrderby & "Natureza.cdNaturezaDespesa, Natureza.dsNaturezaDespesa, "

                End Select
            End If

            ' Combos after the one just loaded are reset. If such a combo held "Natureza da
            ' Despesa", "Fonte de Recursos" or "Ação", the matching selection flag is cleared and
            ' the related print option is enabled again. The origin-of-resources option is
            ' re-enabled only for years of 2010 or later.
            If locIndiceCombo - 1 > parComboNro Then

                Select Case ComboAgrup(locIndiceCombo - 1).Text
                    Case "Natureza da Despesa"
                        locSelecionouNatureza = False

                        If locSelecionouNatureza = False AndAlso locSelecionouFonte = False AndAlso glfdtAno1 >= 2010 Then
                            chkImprimirOrigemRecursos.Enabled = True
                        End If

                    Case "Fonte de Recursos"
                        locSelecionouFonte = False

                        If locSelecionouNatureza = False AndAlso locSelecionouFonte = False AndAlso glfdtAno1 >= 2010 Then
                            chkImprimirOrigemRecursos.Enabled = True
                        End If

                    Case "Ação"

                        locSelecionouAcao = False
                        chkImprimirDetalhamentoAcao.Enabled = True

                End Select

                ComboAgrup(locIndiceCombo - 1).Clear()
                ComboAgrup(locIndiceCombo - 1).Enabled = False
            End If
        Next locIndiceCombo

        ' Preselects the sixth entry of combo 0. With the "3º Nível" entry present, that is
        ' "Programa" (Órgão, Unidade, 3º Nível, Função, Subfunção, Programa); without it, the
        ' sixth entry is "Ação".
        If parComboNro = 0 Then
            ComboAgrup(parComboNro).ListIndex = 5
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds locAgrupamento, the list of grouping levels, then enables only the first combo and
    ''' loads it. Position 0 of the array is not used; entries start at 1.
    ''' </summary>
    Private Sub subInicializaCombos()
        Dim locNrCombos As Short
        locNrCombos = 0
        '/* LIMPA E SETA PROPRIEDADES AO CHAMAR FORM. */

        If glfdtAno1 >= 2010 OrElse glfdtAno1 = 0 Then

            ReDim locAgrupamento(10)

        Else
            ReDim locAgrupamento(9)

            chkImprimirOrigemRecursos.Enabled = False
            chkImprimirDetalhamentoAcao.Enabled = False

        End If

        locNrCombos = locNrCombos + 1
        ' cdIndice is a fixed code for each grouping kind and does not depend on position. When
        ' optional entries are left out, positions shift but the codes stay the same.
        locAgrupamento(locNrCombos).cdIndice = 0
        locAgrupamento(locNrCombos).dsDescricao = "Órgão"
        locAgrupamento(locNrCombos).nrCombo = -1

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 1
        locAgrupamento(locNrCombos).dsDescricao = "Unidade"
        locAgrupamento(locNrCombos).nrCombo = -1

        ' Adding this entry shifts every later entry one position up, which changes what ListIndex
        ' 5 selects in subCarregaCombo.
        If glbUsaDepartamento = True Then
            locNrCombos = locNrCombos + 1
            locAgrupamento(locNrCombos).cdIndice = 2
            locAgrupamento(locNrCombos).dsDescricao = "3º Nível"
            locAgrupamento(locNrCombos).nrCombo = -1
        End If

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 3
        locAgrupamento(locNrCombos).dsDescricao = "Função"
        locAgrupamento(locNrCombos).nrCombo = -1

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 4
        locAgrupamento(locNrCombos).dsDescricao = "Subfunção"
        locAgrupamento(locNrCombos).nrCombo = -1

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 5
        locAgrupamento(locNrCombos).dsDescricao = "Programa"
        locAgrupamento(locNrCombos).nrCombo = -1

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 6
        locAgrupamento(locNrCombos).dsDescricao = "Ação"
        locAgrupamento(locNrCombos).nrCombo = -1

        locNrCombos = locNrCombos + 1
        locAgrupamento(locNrCombos).cdIndice = 7
        locAgrupamento(locNrCombos).dsDescricao = "Natureza da Despesa"
        locAgrupamento(locNrCombos).nrCombo = -1

        If glfdtAno1 >= 2010 Then
            locNrCombos = locNrCombos + 1
            locAgrupamento(locNrCombos).cdIndice = 8
            locAgrupamento(locNrCombos).dsDescricao = "Fonte de Recursos"
            locAgrupamento(locNrCombos).nrCombo = -1

        End If
        ' Trims the array to the entries actually added and records that count in locIndice, which
        ' bounds the loop in subCarregaCombo. Example: a year of 2012 with the third level gives 9
        ' entries; a year of 0 without it gives 7.
        ReDim Preserve locAgrupamento(locNrCombos)
        locIndice = locNrCombos

        ' Nine combos, 0 to 8, are addressed here; only the first accepts input after
        ' initialization.
        ComboAgrup(0).Enabled = True
        ComboAgrup(1).Enabled = False
        ComboAgrup(2).Enabled = False
        ComboAgrup(3).Enabled = False
        ComboAgrup(4).Enabled = False
        ComboAgrup(5).Enabled = False
        ComboAgrup(6).Enabled = False
        ComboAgrup(7).Enabled = False
        ComboAgrup(8).Enabled = False

        Call subCarregaCombo(0)

    End Sub
End Class
