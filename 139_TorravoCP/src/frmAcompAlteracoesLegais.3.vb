' Handles the toolbar, tab and grid events of the legal-amendment tracking form and computes the
' totals shown on its tab index 2. Toolbar clicks are mapped to process codes passed to
' subExecutarProcesso, and the archive button picks between deleting and rejecting by the current
' record's idStatus. Selecting tab index 2 calls subCarregaTotais once for PPA and once for LDO.
' Each run sums the estimated-revenue and project/activity item tables per exercise year, then
' calls subCalculaValorAcumulado, which reads the same sums through temporary views, and finally
' refreshes the totals grids. Every step reads the current row of snpDadosAlteracoes and writes
' the shared glfvlTotal arrays, so that recordset must be positioned on the wanted amendment.
Imports SULibrary

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm

#Region " Atributos "

    ''' <summary>
    ''' Tab control whose Click handler loads the totals when tab index 2 is selected.
    ''' </summary>
    Public WithEvents SSTabAlteracaoLegal As SUControls.SUSSTab
    ''' <summary>
    ''' Toolbar; its OutrosEventos handler finds which button is executing and starts the matching
    ''' process.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    ''' <summary>
    ''' The Tag of its selected node is the key passed to funCarregarDados to reload the form after
    ''' the legal basis is changed.
    ''' </summary>
    Public WithEvents tvwSituacoes As SUControls.SUTreeView

#End Region

#Region " Controles "

#Region " sbbButtonBar "

    ''' <summary>
    ''' Tests the buttons in a fixed order and runs the process for the first one flagged
    ''' IsExecuting. The event argument is not consulted, and if no listed button is executing
    ''' nothing happens.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        If sbbButtonBar.Buttons(ACAO_AL_ENVIA_LEGISLATIVO).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpEnviaLegislativo)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_APROVA).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpAprova)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_REABRE).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpReabreAlteracao)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_REVISA).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpAnalistaRevisa)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_ARQUIVA).IsExecuting Then
            ' Archiving depends on the amendment's status: status 0 deletes the amendment, status
            ' SPE rejects it, and any other status runs no process.
            If snpDadosAlteracoes("idStatus").Value = 0 Then
                'cadastro/Crítica
                subExecutarProcesso(enuidProcessos.cpExcluirAlteracaoLegal)
            ElseIf snpDadosAlteracoes("idStatus").Value = enuStatusPreProjeto.SPE Then
                'enviado ao Legislativo
                subExecutarProcesso(enuidProcessos.cpRejeitarPELegislativo)
            End If
        ElseIf sbbButtonBar.Buttons(ACAO_AL_CONCLUI).IsExecuting Then
            'conclui
            subExecutarProcesso(enuidProcessos.cpConclui)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_PROPRIEDADES).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpPropriedades)
        ElseIf sbbButtonBar.Buttons(ACAO_AL_ALTERAFUNDAMENTOLEGAL).IsExecuting Then
            subExecutarProcesso(enuidProcessos.cpAltFundamentoLegal)
            ' After the legal basis changes, the form reloads from the node selected in
            ' tvwSituacoes. Any exception, such as the one raised when no node is selected, is
            ' swallowed and the displayed data stays as it was.
            Try
                funCarregarDados(tvwSituacoes.SelectedNode.Tag, False)
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region " SSTabAlteracaoLegal "

    ''' <summary>
    ''' Fills one set of totals, PPA when parInPPA is True or LDO otherwise. Entry n of
    ''' glfvlTotalAlteracaoLegal* holds year parDtAnon, with vlValores(1) the signed revenue sum and
    ''' vlValores(2) the item Valor sum, while subCalculaValorAcumulado fills the matching
    ''' glfvlTotalAcumulado* entries. For LDO, parDtAno1 and parDtAno2 are overwritten from the
    ''' record's reference year, so caller values only matter for PPA.
    ''' </summary>
    Private Sub subCarregaTotais(ByVal parInPPA As Boolean, _
                                 ByRef parDtAno1 As Short, ByRef parDtAno2 As Short, ByVal parDtAno3 As Short, ByVal parDtAno4 As Short)
        Dim snpAuxiliar As VBLibrary.DAORecordset

        If parInPPA Then
            ' Re-dimensions the arrays on every call. PPA uses entries 1 to 4 and LDO entries 1
            ' and 2, so these upper bounds must match the year entries written below.
            VBLibrary.VB6ArrayMethods.Redim6(glfvlTotalAlteracaoLegalPPA, 0, 4)
            VBLibrary.VB6ArrayMethods.Redim6(glfvlTotalAcumuladoPPA, 0, 4)
        Else
            VBLibrary.VB6ArrayMethods.Redim6(glfvlTotalAlteracaoLegalLDO, 0, 2)
            VBLibrary.VB6ArrayMethods.Redim6(glfvlTotalAcumuladoLDO, 0, 2)
        End If

        ' No query runs when there is no current amendment or when it does not alter the plan
        ' being loaded. Only the LDO "Não" case refreshes grids 2 and 3, so they show the
        ' re-dimensioned arrays.
        If snpDadosAlteracoes.EOF Then
        ElseIf parInPPA And snpDadosAlteracoes("idAlteraPPA").Value = "Não" Then
        ElseIf Not parInPPA And snpDadosAlteracoes("idAlteraLDO").Value = "Não" Then
            trgTotaisAlteracaoLegal(2).Refresh(0)
            trgTotaisAlteracaoLegal(3).Refresh(0)
        Else

            ' LDO years come from the amendment: the reference year, plus the following year when
            ' glbModuloPPA is set. parDtAno3 and parDtAno4 keep what the caller passed (0 from the
            ' tab handler), so Ano3 and Ano4 match only rows with exercise year 0 and are never
            ' stored for LDO.
            If Not parInPPA Then
                parDtAno1 = snpDadosAlteracoes("DtAnoReferencia").Value
                If glbModuloPPA Then
                    parDtAno2 = snpDadosAlteracoes("DtAnoReferencia").Value + 1
                End If
            End If

            '###################
            'Vigente
            '--------------------
            glbSQL = " SELECT  " & " "
            ' Each AnoN column adds direct plus indirect revenue for exercise year parDtAnoN. It
            ' keeps the sign for the tpdOutrasDeducoes deduction type and negates every other
            ' type, and COALESCE turns an empty sum into 0. Example: for year 2024, a
            ' tpdOutrasDeducoes row with 100 and 50 and a row of another type with 30 and 20 give
            ' Ano1 = 150 - 50 = 100.
            glbSQL = glbSQL & " COALESCE( "
            glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno1)
            glbSQL = glbSQL & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
            glbSQL = glbSQL & "                      THEN vlReceitaDireta+vlReceitaIndireta"
            glbSQL = glbSQL & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
            glbSQL = glbSQL & "            ELSE 0 " & "END  ), 0 ) As Ano1 ,"
            glbSQL = glbSQL & " COALESCE( "
            glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno2)
            glbSQL = glbSQL & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
            glbSQL = glbSQL & "                      THEN vlReceitaDireta+vlReceitaIndireta"
            glbSQL = glbSQL & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
            glbSQL = glbSQL & "            ELSE 0 " & "END  ), 0 ) As Ano2 ,"
            glbSQL = glbSQL & " COALESCE( "
            glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno3)
            glbSQL = glbSQL & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
            glbSQL = glbSQL & "                      THEN vlReceitaDireta+vlReceitaIndireta"
            glbSQL = glbSQL & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
            glbSQL = glbSQL & "            ELSE 0 " & "END  ), 0 ) As Ano3 ,"
            glbSQL = glbSQL & " COALESCE( "
            glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno4)
            glbSQL = glbSQL & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
            glbSQL = glbSQL & "                      THEN vlReceitaDireta+vlReceitaIndireta"
            glbSQL = glbSQL & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
            glbSQL = glbSQL & "            ELSE 0 " & "END  ), 0 ) As Ano4"
            ' PPA rows are scoped by the amendment's primary key. LDO rows are scoped by its
            ' reference year, widened to the next year when glbModuloPPA is set so that both LDO
            ' years are summed.
            If parInPPA Then
                glbSQL = glbSQL & " FROM PPAEstimativaReceita "
                glbSQL = glbSQL & " WHERE cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value
            Else
                glbSQL = glbSQL & " FROM LDOEstimativaReceita "
                If glbModuloPPA Then
                    glbSQL = glbSQL & " WHERE dtAnoReferencia in( " & snpDadosAlteracoes("DtAnoReferencia").Value & ", " & parDtAno2 & ")"
                Else
                    glbSQL = glbSQL & " WHERE dtAnoReferencia = " & snpDadosAlteracoes("DtAnoReferencia").Value
                End If
            End If
            glbSQL = glbSQL & " AND nrVersao = " & snpDadosAlteracoes("nrVersao").Value
            ' Amendments in status APR or CON are totalled from trKit rows, all others from
            ' trNormal rows. Rows with idOperacao 'E' are left out of the sum.
            glbSQL = glbSQL & " AND idTipoRegistro = " & If(snpDadosAlteracoes("idStatus").Value = enuStatusPreProjeto.APR Or _
                                                            snpDadosAlteracoes("idStatus").Value = enuStatusPreProjeto.CON,
                                                            enuTipoRegistro.trKit, enuTipoRegistro.trNormal)
            glbSQL = glbSQL & " AND idOperacao <> 'E'"
            ' The nested steps run only when supCreateRecordset reports success. A failure here
            ' skips the item query, the accumulated totals and the grid refresh.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CrsFwdRO, glbPlataforma, snpAuxiliar)) = 0 Then
                ' The aggregate query yields a single row, and vlValores(1) of each year entry
                ' receives that year's signed revenue sum.
                If Not snpAuxiliar.EOF Then
                    If parInPPA Then
                        glfvlTotalAlteracaoLegalPPA(1).vlValores(1) = snpAuxiliar("Ano1").Value
                        glfvlTotalAlteracaoLegalPPA(2).vlValores(1) = snpAuxiliar("ano2").Value
                        glfvlTotalAlteracaoLegalPPA(3).vlValores(1) = snpAuxiliar("ano3").Value
                        glfvlTotalAlteracaoLegalPPA(4).vlValores(1) = snpAuxiliar("ano4").Value
                    Else
                        glfvlTotalAlteracaoLegalLDO(1).vlValores(1) = snpAuxiliar("Ano1").Value
                        glfvlTotalAlteracaoLegalLDO(2).vlValores(1) = snpAuxiliar("ano2").Value
                    End If
                End If
                snpAuxiliar.Close()

                '###################
                'Vigente Acumulado
                '--------------------
                glbSQL = " SELECT  " & " "
                ' Same year split as above, but summing the plain Valor of the project/activity
                ' item rows with no sign rule; the result goes into vlValores(2).
                glbSQL = glbSQL & " COALESCE( "
                glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno1)
                glbSQL = glbSQL & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano1 ,"
                glbSQL = glbSQL & " COALESCE( "
                glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno2)
                glbSQL = glbSQL & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano2 ,"
                glbSQL = glbSQL & " COALESCE( "
                glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno3)
                glbSQL = glbSQL & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano3 ,"
                glbSQL = glbSQL & " COALESCE( "
                glbSQL = glbSQL & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno4)
                glbSQL = glbSQL & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano4"
                If parInPPA Then
                    glbSQL = glbSQL & " FROM PPADefinicaoProjAtividadeItens "
                    glbSQL = glbSQL & " WHERE cdChavePrimaria = " & snpDadosAlteracoes("cdChavePrimaria").Value
                Else
                    glbSQL = glbSQL & " FROM LDODefinicaoProjAtividadeItens "
                    If glbModuloPPA Then
                        glbSQL = glbSQL & " WHERE dtAnoReferencia in( " & snpDadosAlteracoes("DtAnoReferencia").Value & ", " & parDtAno2 & ")"
                    Else
                        glbSQL = glbSQL & " WHERE dtAnoReferencia = " & snpDadosAlteracoes("DtAnoReferencia").Value
                    End If
                End If
                glbSQL = glbSQL & " AND nrVersao = " & snpDadosAlteracoes("nrVersao").Value
                glbSQL = glbSQL & " AND idTipoRegistro = " & If(snpDadosAlteracoes("idStatus").Value = enuStatusPreProjeto.APR Or _
                                                                snpDadosAlteracoes("idStatus").Value = enuStatusPreProjeto.CON,
                                                                enuTipoRegistro.trKit, enuTipoRegistro.trNormal)
                glbSQL = glbSQL & " AND idOperacao <> 'E'"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CrsFwdRO, glbPlataforma, snpAuxiliar)) = 0 Then
                    If Not snpAuxiliar.EOF Then
                        If parInPPA Then
                            glfvlTotalAlteracaoLegalPPA(1).vlValores(2) = snpAuxiliar("Ano1").Value
                            glfvlTotalAlteracaoLegalPPA(2).vlValores(2) = snpAuxiliar("ano2").Value
                            glfvlTotalAlteracaoLegalPPA(3).vlValores(2) = snpAuxiliar("ano3").Value
                            glfvlTotalAlteracaoLegalPPA(4).vlValores(2) = snpAuxiliar("ano4").Value
                        Else
                            glfvlTotalAlteracaoLegalLDO(1).vlValores(2) = snpAuxiliar("Ano1").Value
                            glfvlTotalAlteracaoLegalLDO(2).vlValores(2) = snpAuxiliar("ano2").Value
                        End If
                    End If
                    snpAuxiliar.Close()

                    '####################################################################################################################################
                    '## Calcula os valores Acumulados
                    '####################################################################################################################################
                    subCalculaValorAcumulado(parInPPA, snpDadosAlteracoes("DtAnoReferencia").Value, parDtAno1, parDtAno2, parDtAno3, parDtAno4)
                    ' Accumulated totals are computed per reference year: once for the amendment's
                    ' year, and for LDO with glbModuloPPA a second time for the following year,
                    ' which lands in LDO entry 2. Example: reference year 2024 gives parDtAno1 =
                    ' 2024 and parDtAno2 = 2025. The first call fills entry 1 from Ano1, and the
                    ' second call, with 2025, fills entry 2 from Ano2.
                    If Not parInPPA And glbModuloPPA Then subCalculaValorAcumulado(parInPPA, snpDadosAlteracoes("DtAnoReferencia").Value + 1, parDtAno1, parDtAno2, parDtAno3, parDtAno4)

                    ' Grids are refreshed only after both the current and accumulated values are
                    ' in the arrays: grids 0 and 1 for PPA, grids 2 and 3 for LDO.
                    If parInPPA Then
                        trgTotaisAlteracaoLegal(0).Refresh(0)
                        trgTotaisAlteracaoLegal(1).Refresh(0)
                    Else
                        trgTotaisAlteracaoLegal(3).Refresh(0)
                        trgTotaisAlteracaoLegal(2).Refresh(0)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the glfvlTotalAcumulado* entries for one reference year by running the same two sums
    ''' against views built for the legislative data position. The suffix returned by
    ''' funCriaViewsPPA or funCriaViewsLDO is appended to the Query* source names, so version and
    ''' year scoping come from the views rather than from WHERE clauses. PPA writes all four year
    ''' entries. LDO writes only the entry for parDtAnoReferencia: entry 1 when it equals the
    ''' amendment's reference year, entry 2 otherwise.
    ''' </summary>
    Private Sub subCalculaValorAcumulado(ByVal parInPPA As Boolean, ByVal parDtAnoReferencia As Short, _
                                         ByVal parDtAno1 As Short, ByVal parDtAno2 As Short, ByVal parDtAno3 As Short, ByVal parDtAno4 As Short)

        Dim strSQLAuxiliar As String
        Dim snpAuxiliar As VBLibrary.DAORecordset
        Dim strViewsLDO_PPA As String

        strSQLAuxiliar = ""
        strViewsLDO_PPA = ""
        If parInPPA Then
            ' PPA views are keyed by the amendment's primary key and version. LDO views are keyed
            ' by the reference year passed in, which lets subCarregaTotais request the following
            ' year on a second call.
            strViewsLDO_PPA = funCriaViewsPPA(snpDadosAlteracoes("cdChavePrimaria").Value, _
                                              snpDadosAlteracoes("nrVersao").Value, _
                                              enuPosicaoDados.pdrLegislativo, #12/30/1899#, Nothing, False)
        Else
            strViewsLDO_PPA = funCriaViewsLDO(parDtAnoReferencia, _
                                              snpDadosAlteracoes("nrVersao").Value, _
                                              enuPosicaoDados.pdrLegislativo, #12/30/1899#, Nothing, False)
        End If
        strSQLAuxiliar = " SELECT  " & " "
        strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
        strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno1)
        strSQLAuxiliar = strSQLAuxiliar & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
        strSQLAuxiliar = strSQLAuxiliar & "                      THEN vlReceitaDireta+vlReceitaIndireta"
        strSQLAuxiliar = strSQLAuxiliar & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
        strSQLAuxiliar = strSQLAuxiliar & "            ELSE 0 " & "END  ), 0 ) As Ano1 ,"
        strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
        strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno2)
        strSQLAuxiliar = strSQLAuxiliar & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
        strSQLAuxiliar = strSQLAuxiliar & "                      THEN vlReceitaDireta+vlReceitaIndireta"
        strSQLAuxiliar = strSQLAuxiliar & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
        strSQLAuxiliar = strSQLAuxiliar & "            ELSE 0 " & "END  ), 0 ) As Ano2 ,"
        strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
        strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno3)
        strSQLAuxiliar = strSQLAuxiliar & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
        strSQLAuxiliar = strSQLAuxiliar & "                      THEN vlReceitaDireta+vlReceitaIndireta"
        strSQLAuxiliar = strSQLAuxiliar & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
        strSQLAuxiliar = strSQLAuxiliar & "            ELSE 0 " & "END  ), 0 ) As Ano3 ,"
        strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
        strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno4)
        strSQLAuxiliar = strSQLAuxiliar & "            THEN CASE WHEN idTipoDeducao = " & CStr(Val(enuTipoDeducao.tpdOutrasDeducoes))
        strSQLAuxiliar = strSQLAuxiliar & "                      THEN vlReceitaDireta+vlReceitaIndireta"
        strSQLAuxiliar = strSQLAuxiliar & "                      ELSE (vlReceitaDireta+vlReceitaIndireta) * -1 " & "END"
        strSQLAuxiliar = strSQLAuxiliar & "            ELSE 0 " & "END  ), 0 ) As Ano4"
        If parInPPA Then
            strSQLAuxiliar = strSQLAuxiliar & " FROM QueryPPAEstimativaReceita" & strViewsLDO_PPA
        Else
            strSQLAuxiliar = strSQLAuxiliar & " FROM QueryLDOEstimativaReceita" & strViewsLDO_PPA
        End If
        ' Only the idOperacao filter is added here; unlike the current-version query, there is no
        ' idTipoRegistro condition.
        strSQLAuxiliar = strSQLAuxiliar & " WHERE idOperacao <> 'E'"
        If (Not supCreateRecordset(strSQLAuxiliar, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CrsFwdRO, glbPlataforma, snpAuxiliar)) = 0 Then
            If Not snpAuxiliar.EOF Then
                If parInPPA Then
                    glfvlTotalAcumuladoPPA(1).vlValores(1) = snpAuxiliar("Ano1").Value
                    glfvlTotalAcumuladoPPA(2).vlValores(1) = snpAuxiliar("ano2").Value
                    glfvlTotalAcumuladoPPA(3).vlValores(1) = snpAuxiliar("ano3").Value
                    glfvlTotalAcumuladoPPA(4).vlValores(1) = snpAuxiliar("ano4").Value
                Else
                    ' For LDO the row carries all year columns, but only the requested year's
                    ' column is kept: Ano1 for the amendment's reference year, Ano2 for any other
                    ' year.
                    If parDtAnoReferencia = snpDadosAlteracoes("DtAnoReferencia").Value Then
                        glfvlTotalAcumuladoLDO(1).vlValores(1) = snpAuxiliar("Ano1").Value
                    Else
                        glfvlTotalAcumuladoLDO(2).vlValores(1) = snpAuxiliar("ano2").Value
                    End If
                End If
            End If
            snpAuxiliar.Close()

            ' A second sum over the item views fills vlValores(2), using the same entry selection
            ' as the revenue sum.
            strSQLAuxiliar = " SELECT  " & " "
            strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
            strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno1)
            strSQLAuxiliar = strSQLAuxiliar & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano1 ,"
            strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
            strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno2)
            strSQLAuxiliar = strSQLAuxiliar & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano2 ,"
            strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
            strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno3)
            strSQLAuxiliar = strSQLAuxiliar & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano3 ,"
            strSQLAuxiliar = strSQLAuxiliar & " COALESCE( "
            strSQLAuxiliar = strSQLAuxiliar & " SUM ( CASE WHEN dtAnoExercicio = " & CStr(parDtAno4)
            strSQLAuxiliar = strSQLAuxiliar & "            THEN Valor ELSE 0 " & "END  ), 0 ) As Ano4"
            If parInPPA Then
                strSQLAuxiliar = strSQLAuxiliar & " FROM QueryPPADefinicaoProjAtividadeItens" & strViewsLDO_PPA
            Else
                strSQLAuxiliar = strSQLAuxiliar & " FROM QueryLDODefinicaoProjAtividadeItens" & strViewsLDO_PPA
            End If
            strSQLAuxiliar = strSQLAuxiliar & " WHERE idOperacao <> 'E'"
            If (Not supCreateRecordset(strSQLAuxiliar, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.CrsFwdRO, glbPlataforma, snpAuxiliar)) = 0 Then

                If Not snpAuxiliar.EOF Then
                    If parInPPA Then
                        glfvlTotalAcumuladoPPA(1).vlValores(2) = snpAuxiliar("Ano1").Value
                        glfvlTotalAcumuladoPPA(2).vlValores(2) = snpAuxiliar("ano2").Value
                        glfvlTotalAcumuladoPPA(3).vlValores(2) = snpAuxiliar("ano3").Value
                        glfvlTotalAcumuladoPPA(4).vlValores(2) = snpAuxiliar("ano4").Value
                    Else
                        If parDtAnoReferencia = snpDadosAlteracoes("DtAnoReferencia").Value Then
                            glfvlTotalAcumuladoLDO(1).vlValores(2) = snpAuxiliar("Ano1").Value
                        Else
                            glfvlTotalAcumuladoLDO(2).vlValores(2) = snpAuxiliar("ano2").Value
                        End If
                    End If
                End If
                snpAuxiliar.Close()

                '#######################################################################################
                'Fecha as views
                '#######################################################################################
                subExcluiViewsPPA(strViewsLDO_PPA)
                ' Both drop routines receive the suffix, whichever module created the views. This
                ' point is reached only when both recordsets were created.
                subExcluiViewsLDO(strViewsLDO_PPA)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Totals are recomputed each time tab index 2 is clicked: PPA with the form's glfdtAno1 to
    ''' glfdtAno4 years, then LDO with zeros. The LDO run takes its years from the amendment itself,
    ''' and the zeros passed ByRef are temporaries that discard its assignments.
    ''' </summary>
    Private Sub SSTabAlteracaoLegal_Click(ByRef PreviousTab As Short) Handles SSTabAlteracaoLegal.Click
        If SSTabAlteracaoLegal.Tab = 2 Then
            subCarregaTotais(True, glfdtAno1, glfdtAno2, glfdtAno3, glfdtAno4)
            subCarregaTotais(False, 0, 0, 0, 0)
        End If
    End Sub

#End Region

#End Region

#Region " RowChange "
    ''' <summary>
    ''' Moving to another row of the amendments grid reloads the amendment details.
    ''' </summary>
    Private Sub trgDados_RowChange() Handles trgDados.RowChange
        subCarregaDadosAlteracao()
    End Sub

    ''' <summary>
    ''' Moving to another row of the history grid reloads the history details.
    ''' </summary>
    Private Sub trgHistoricos_RowChange() Handles trgHistoricos.RowChange
        subCarregaDadosHistorico()
    End Sub
#End Region

End Class
