' Calculates a net movement total for the form and prints per-source summaries of it, with
' optional filters by resource source and application code. funCarregarExcessoArrecadacao builds
' one query that either fills txtvlExcesso directly or is returned as SQL for the report path. On
' that path subCarregarDadosFonteRecurso loads the SQL into a container, and
' subImprimirFonteRecurso prints one line per source. The flag locValorExcessoAlterado gates the
' loader: callers set it to True before calling, and the field path recomputes it from the filter
' boxes. The "all" sentinels and locUsaCodAplicacao must be set before the query is built, which
' subConfigurarDadosInicial ensures by calling their setup routines first.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.SUContainer
Imports Torravo.CP.modConstantesGerais
Imports SUControls.SUUIConstants
Imports SULibrary.modSUMsg
Imports GARMETIX.Financeira.CP.Dominio
Imports SUControls.CacheResources
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

#Region "Declarações: Gerais"

#Region "Declarações: Variáveis locais relativas à rotina"

#End Region

#End Region

#Region "Funções: Carregar"
    ''' <summary>
    ''' Does nothing unless locValorExcessoAlterado is True. With parCarregar False it resets the
    ''' field to manual entry instead of querying. With EnumParaRelatorio it returns the SQL text,
    ''' grouped per source. With any other type it runs the query and writes the single total into
    ''' txtvlExcesso.
    ''' </summary>
    Private Function funCarregarExcessoArrecadacao(parCarregar As Boolean, parTipoSQL As EnumTipoSQL)
        Dim parCodAplicacao As Integer
        Dim parFonteRecurso As Integer

        If locValorExcessoAlterado Then
            If parCarregar Then
                ' -1 means "no filter"; only values above -1 add a WHERE clause further down.
                parCodAplicacao = -1
                parFonteRecurso = -1

                ' The box counts as unfiltered when it is empty or still holds the all-nines
                ' sentinel from subCarregarMascaraFonteECodAplicacao, and it is ignored entirely
                ' when application codes are not in use.
                If (locUsaCodAplicacao And _
                    (mskCodigoAplicacaoGrupo.Text <> CStr(locTodasCodigoAplicacao) And _
                    mskCodigoAplicacaoGrupo.Text <> "")) Then
                    parCodAplicacao = CInt(Val(mskCodigoAplicacaoGrupo.Text))
                End If

                If (mskFonteRecursoGrupo.Text <> CStr(locTodasFonteRecurso) And _
                    mskFonteRecursoGrupo.Text <> "") Then
                    parFonteRecurso = CInt(Val(mskFonteRecursoGrupo.Text))
                End If

                ' The field is locked while the value comes from the query; only the parCarregar
                ' False branch unlocks it again.
                txtvlExcesso.Enabled = False
                Dim rsDAO As DAORecordset
                locExcesso = Decimal.Zero

                glbSQL = "SELECT "

                ' Report mode adds the grouping columns in front of SomaValor so each row carries
                ' its source (and application) key.
                If parTipoSQL = EnumTipoSQL.EnumParaRelatorio Then
                    glbSQL = glbSQL & " Desp.cdFonteRecurso,"
                    If locUsaCodAplicacao Then
                        glbSQL = glbSQL & " CA.cdAplicacao,CA.nmAplicacao,"
                    End If
                End If

                ' Net total = sum of the first set of movement types minus the second set, both
                ' limited to months up to mskdtMesInicial. Example: a 402 row of 1000 in month 2
                ' and a 406 row of 300 in month 3 with month 3 entered give 700.
                glbSQL = glbSQL & " (SUM(IIF((M.cdTipoMovimento IN(402,403,404,410)) AND Month(M.dtMovimento) <= " & Val(mskdtMesInicial.Text) & ", vlMovimento,0)) -"

                glbSQL = glbSQL & " SUM(IIF((M.cdTipoMovimento IN (406,407,408,409)) AND " _
                       & "Month(dtMovimento) <= " & Val(mskdtMesInicial.Text) & ", vlMovimento,0))) AS SomaValor"

                glbSQL = glbSQL & " FROM Movimento M"

                glbSQL = glbSQL & " INNER JOIN DESPESA Desp on M.cdDespesa = Desp.cdDespesa"
                glbSQL = glbSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA " _
                       & "ON CA.idCodigoAplicacao = M.cdAplicacao"

                ' The range also admits type 405, but it matches neither IIF list, so it adds zero
                ' to SomaValor.
                glbSQL = glbSQL & " WHERE M.cdTipoMovimento BETWEEN 402 AND 410"


                glbSQL = glbSQL & " AND Month(M.dtMovimento) <= " & Val(mskdtMesInicial.Text)
                ' The ementa list depends on glbUFPrefeitura and the year of glbDtMovimento; any
                ' other state or an earlier year falls to the Else list.
                If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2005) Then
                    glbSQL = glbSQL & " AND (M.cdEmenta IN(3,4,9,10,15,16))"
                ElseIf (glbUFPrefeitura = "SC" And Year(glbDtMovimento) >= 2005) Then
                    glbSQL = glbSQL & " AND (M.cdEmenta IN(15,54,58,85))"
                ElseIf (glbUFPrefeitura = "ES" And Year(glbDtMovimento) >= 2005) Then
                    glbSQL = glbSQL & " AND (M.cdEmenta = 2)"
                Else
                    glbSQL = glbSQL & " AND (M.cdEmenta IN(15, 54, 64))"
                End If

                If (parFonteRecurso > -1) Then
                    ' Group type 0 matches the code itself or any source listed in the group with
                    ' that code; 1 matches the single source only; any other value (including -1)
                    ' matches only the group's members.
                    If (locTipoGrupoFonteRecurso = 0) Then

                        glbSQL = glbSQL & " AND ((Desp.cdFonteRecurso = " & parFonteRecurso & ")" & _
                                 " OR "
                        glbSQL = glbSQL & " (Desp.cdFonteRecurso IN " & _
                            "(SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " & _
                            "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                        glbSQL = glbSQL & " WHERE cdGrupoFonteRecurso = " & parFonteRecurso & "))) "
                    ElseIf (locTipoGrupoFonteRecurso = 1) Then
                        glbSQL = glbSQL & " AND ((Desp.cdFonteRecurso = " & parFonteRecurso & "))"
                    Else
                        glbSQL = glbSQL & " and(Desp.cdFonteRecurso IN " & _
                                "(SELECT QueryGrupoFonteRecurso_FonteRecurso.cdFonteRecurso " & _
                                "  FROM QueryGrupoFonteRecurso_FonteRecurso "
                        glbSQL = glbSQL & " WHERE cdGrupoFonteRecurso = " & parFonteRecurso & ")) "
                    End If
                End If

                If (parCodAplicacao > -1) Then
                    ' Same three-way rule as for sources. The group subquery yields application
                    ' ids, maps them to their cdAplicacao, and then expands back to every id
                    ' sharing those codes, so all rows for a grouped code are included.
                    If (locTipoGrupoCodAplicacao = 0) Then
                        glbSQL = glbSQL & " AND ((CA.cdAplicacao = " & parCodAplicacao & ") OR "

                        glbSQL = glbSQL & "         (CA.idCodigoAplicacao IN ("
                        glbSQL = glbSQL & "                                   SELECT CA2.idCodigoAplicacao "
                        glbSQL = glbSQL & "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2 "
                        glbSQL = glbSQL & "                                    WHERE CA2.cdAplicacao in ( "
                        glbSQL = glbSQL & "                                                          SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3 "
                        glbSQL = glbSQL & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                        glbSQL = glbSQL & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                        glbSQL = glbSQL & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                        glbSQL = glbSQL & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & parCodAplicacao & "  "
                        glbSQL = glbSQL & "                                                                                            )"
                        glbSQL = glbSQL & "                                                         )  "
                        glbSQL = glbSQL & "                                  ))) "

                    ElseIf (locTipoGrupoCodAplicacao = 1) Then


                        glbSQL = glbSQL & " AND ((CA.cdAplicacao = " & parCodAplicacao & "))  "
                    Else
                        glbSQL = glbSQL & " AND     (CA.idCodigoAplicacao IN ("
                        glbSQL = glbSQL & "                                   SELECT CA2.idCodigoAplicacao "
                        glbSQL = glbSQL & "                                     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA2 "
                        glbSQL = glbSQL & "                                    WHERE CA2.cdAplicacao in ( "
                        glbSQL = glbSQL & "                                                          SELECT CA3.cdAplicacao from " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA3 "
                        glbSQL = glbSQL & "                                                           WHERE   CA3.idCodigoAplicacao IN (  "
                        glbSQL = glbSQL & "                                                                                             SELECT GrupoCodigoAplicacao_CodigoAplicacao.cdAplicacao  "
                        glbSQL = glbSQL & "                                                                                               FROM GrupoCodigoAplicacao_CodigoAplicacao  "
                        glbSQL = glbSQL & "                                                                                              WHERE cdGrupoCodigoAplicacao = " & parCodAplicacao & "  "
                        glbSQL = glbSQL & "                                                                                            )"
                        glbSQL = glbSQL & "                                                         )  "
                        glbSQL = glbSQL & "                                  )) "

                    End If
                End If

                ' GROUP BY and ORDER BY must list the same optional CA columns added to the
                ' SELECT, so both blocks test locUsaCodAplicacao the same way.
                If parTipoSQL = EnumTipoSQL.EnumParaRelatorio Then
                    glbSQL = glbSQL & " GROUP BY Desp.cdFonteRecurso"
                    If locUsaCodAplicacao Then
                        glbSQL = glbSQL & " ,CA.cdAplicacao,CA.nmAplicacao"
                    End If

                    glbSQL = glbSQL & " ORDER BY Desp.cdFonteRecurso"

                    If locUsaCodAplicacao Then
                        glbSQL = glbSQL & " ,CA.cdAplicacao"
                    End If

                    ' The caller runs this SQL itself; nothing is executed here in report mode.
                    Return glbSQL
                Else

                    ' Recomputes the gate flag from the current filters, so after this call it
                    ' stays True only if a source or application filter is set.
                    subExessoAlterado()


                    ' On failure only the mouse pointer is restored and txtvlExcesso keeps its
                    ' previous text.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuForwardOnly, glbPlataforma, rsDAO) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Else
                        If Not rsDAO.EOF Then
                            ' An aggregate with no GROUP BY returns one row even when nothing
                            ' matches, with SomaValor NULL; in that case locExcesso, zeroed above,
                            ' is shown instead.
                            txtvlExcesso.Text = If(IsNull(rsDAO("SomaValor").Value), VB6Methods.Format6(locExcesso, "####,###,###,##0.00", 0, 0), VB6Methods.Format6(rsDAO("SomaValor").Value, "####,###,###,##0.00", 0, 0))

                            txtvlExcesso.Text = txtvlExcesso.Text

                            ' A loaded value marks the entry as automatic only for exercises after
                            ' 2013, the same threshold that enables the filter frame.
                            If glbExercicio > 2013 Then
                                locAutomatico = "S"
                            End If
                        End If
                        rsDAO.Close()
                    End If
                End If
            Else
                ' Manual mode: the user types the value, and the flag is cleared so later calls do
                ' nothing until a caller sets it again.
                txtvlExcesso.Text = "0"
                txtvlExcesso.Enabled = True
                locAutomatico = "N"
                locValorExcessoAlterado = False
            End If
        End If
    End Function

    ''' <summary>
    ''' When disabling, the group types go back to -1 and both boxes back to their all-nines
    ''' sentinel, so the query builder treats them as unfiltered.
    ''' </summary>
    Private Sub HabilitarDesabilitar(parTipo As Boolean)
        mskFonteRecursoGrupo.Enabled = parTipo
        mskCodigoAplicacaoGrupo.Enabled = parTipo
        btnGrupoFonteRecurso.Enabled = parTipo
        btnGrupoCodigoAplicacao.Enabled = parTipo
        If Not parTipo Then
            locTipoGrupoFonteRecurso = -1
            locTipoGrupoCodAplicacao = -1
            mskFonteRecursoGrupo.Text = CStr(locTodasFonteRecurso)
            lblDsFonteRecurso.Caption = " Todas"
            mskCodigoAplicacaoGrupo.Text = CStr(locTodasCodigoAplicacao)
            lblDsCodigoAplicacao.Caption = " Todas"
        End If
    End Sub

    Private Sub subExessoAlterado()
        Dim parCodAplicacao As Integer = -1
        Dim parFonteRecurso As Integer = -1

        If locUsaCodAplicacao And (mskCodigoAplicacaoGrupo.Text <> locTodasCodigoAplicacao And mskCodigoAplicacaoGrupo.Text <> "") Then
            parCodAplicacao = CInt(Val(mskCodigoAplicacaoGrupo.Text))
        End If

        If mskFonteRecursoGrupo.Text <> locTodasFonteRecurso And mskFonteRecursoGrupo.Text <> "" Then
            parFonteRecurso = CInt(Val(mskFonteRecursoGrupo.Text))
        End If

        ' True when at least one filter box holds a specific code, e.g. source 100 with
        ' application "all" gives True.
        locValorExcessoAlterado = parCodAplicacao > -1 Or parFonteRecurso > -1
    End Sub

    ''' <summary>
    ''' For exercises after 2013, masks and frame layout are set before the first load, because the
    ''' loader reads the sentinels and locUsaCodAplicacao. Otherwise the filter frame is hidden, the
    ''' form shrinks, and the value stays manual.
    ''' </summary>
    Private Sub subConfigurarDadosInicial()
        If glbExercicio > 2013 Then
            subCarregarMascaraFonteECodAplicacao()
            subConfigurarFrameFonteRecurso()
            ' The month limit used in the query defaults to the month of glbDtMovimento.
            mskdtMesInicial.Text = CStr(Month(glbDtMovimento))
            txtAutomatico.MaxLength = 1
            txtAutomatico.Text = "S"
            ' The flag must be True or the load below would return immediately.
            locValorExcessoAlterado = True
            funCarregarExcessoArrecadacao(True, EnumTipoSQL.EnumParaCampo)
        Else
            ' Layout for older exercises: hidden frames get zero height, and the value controls
            ' move up to the rows they leave free.
            frameFonteRecurso.Visible = False
            txtAutomatico.Visible = False
            frameFonteRecurso.Height = 0
            Frame3D2.Height = 700

            lblAutomatico.Visible = False
            FrameArrecAcumulada.Visible = False
            Frame3D2.Top = FrameArrecAcumulada.Top
            txtvlExcesso.Top = txtAutomatico.Top
            lblValor.Top = txtAutomatico.Top
            Me.Height = 3500
            txtAutomatico.Text = "N"
        End If

    End Sub

    ''' <summary>
    ''' Builds an "all" sentinel with one 9 per non-dot mask character. The loop stops one character
    ''' short and the starting 9 stands for the last one: a mask "99.999" gives 9 plus four more,
    ''' i.e. 99999.
    ''' </summary>
    Private Sub subCarregarMascaraFonteECodAplicacao()
        Dim count As Short

        locTodasFonteRecurso = 9
        For count = 1 To VB6Methods.Len6(glbMascaraFonteRecurso) - 1
            If Mid$(glbMascaraFonteRecurso, count, 1) <> "." Then
                locTodasFonteRecurso = (locTodasFonteRecurso & "9")
            End If
        Next

        locTodasCodigoAplicacao = 9
        For count = 1 To VB6Methods.Len6(glbMascaraAplicacao) - 1
            If Mid$(glbMascaraAplicacao, count, 1) <> "." Then
                locTodasCodigoAplicacao = (locTodasCodigoAplicacao & "9")
            End If
        Next

        ' MaxLength follows the sentinel length, so the box can hold exactly as many digits as the
        ' mask has.
        mskFonteRecursoGrupo.MaxLength = VB6Methods.Len6(locTodasFonteRecurso)
        mskFonteRecursoGrupo.Mask = glbMascaraFonteRecurso
        mskFonteRecursoGrupo.Text = CStr(locTodasFonteRecurso)
        lblDsFonteRecurso.Caption = " Todas"
        mskCodigoAplicacaoGrupo.Mask = glbMascaraAplicacao
        mskCodigoAplicacaoGrupo.Text = CStr(locTodasCodigoAplicacao)
        lblDsCodigoAplicacao.Caption = " Todas"
    End Sub


    ''' <summary>
    ''' The first Select sets whether application filters apply and their label text; the second
    ''' sizes the frame and form and hides the application controls when they are not used. Any
    ''' value outside the three cases leaves all of these unchanged.
    ''' </summary>
    Private Sub subConfigurarFrameFonteRecurso()
        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.CodigoAplicacao
                locUsaCodAplicacao = True
                locCodAplicacaostr = "Cód. de Aplicação"
            Case enuidAplicacao.DetalhamentoFonte
                locUsaCodAplicacao = True
                locCodAplicacaostr = "Detalhamento da Fonte"
            Case enuidAplicacao.NaoUtiliza
                locUsaCodAplicacao = False
        End Select

        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.CodigoAplicacao
                frameFonteRecurso.Height = 1095
                Me.Height = 6000
                mskCodigoAplicacaoGrupo.Caption = "Cód. de Aplicação / Grupo:"
            Case enuidAplicacao.DetalhamentoFonte
                frameFonteRecurso.Height = 1095
                Me.Height = 6000
                mskCodigoAplicacaoGrupo.Caption = "Detalhamento da Fonte:"
            Case enuidAplicacao.NaoUtiliza
                frameFonteRecurso.Height = 624.057
                Me.Height = 5500
                mskCodigoAplicacaoGrupo.Visible = False
                btnGrupoCodigoAplicacao.Visible = False
        End Select
    End Sub

#End Region

#Region "Funções: Imprimir"
    ''' <summary>
    ''' Refills the container that matches parTipo and then prints it; parValor is used only by the
    ''' fill routine for the two real-excess types.
    ''' </summary>
    Private Sub subCarregarDadosFonteRecurso(parTipo As EnumTipoFonteRecurso, parValor As Decimal)
        If parTipo = EnumTipoFonteRecurso.EnumMenosExcessoJaUtilizado Then
            ' Clearing rows and fields lets CarregaSQL_Mvto rebuild the container with the report
            ' query's columns.
            locFonteRecursoExcessoArrecadacao.DeleteAll()
            locFonteRecursoExcessoArrecadacao.DeleteFields()
            ' Set before the call so the loader does not return without building SQL.
            locValorExcessoAlterado = True

            CarregaSQL_Mvto(CStr(funCarregarExcessoArrecadacao(True, EnumTipoSQL.EnumParaRelatorio)), locFonteRecursoExcessoArrecadacao, False)

            subImprimirFonteRecurso(parTipo, locFonteRecursoExcessoArrecadacao)
        ElseIf parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar Or parTipo = EnumTipoFonteRecurso.ExcessoArrecadacaoReal Then
            locContFonteRecurso.DeleteAll()
            locContFonteRecurso.DeleteFields()

            locContFonteRecursoRateio.DeleteAll()
            locContFonteRecursoRateio.DeleteFields()

            subCarregarContainerFonteRecursoExcessoReal(parTipo, parValor)

            ' Printing reads from the cursor position, so the container is rewound after filling.
            locContFonteRecurso.MoveFirst()

            subImprimirFonteRecurso(parTipo, locContFonteRecurso)

            subImprimirTotalRateio(parTipo)
        End If

    End Sub
    ''' <summary>
    ''' Prints a header and one line per source with its summed Somavalor; when application codes
    ''' are in use, each source's application lines follow, and for PR the rateio lines are printed
    ''' as well.
    ''' </summary>
    Private Sub subImprimirFonteRecurso(parTipo As EnumTipoFonteRecurso, parContainer As clsContainer)
        Dim parFonteRecurso As String = ""
        Dim parValor As Decimal
        Dim parCodAplicacao As Boolean


        Dim nFonteRecursoNova As Boolean = True
        Dim cdFonteRecurso As String = ""
        Dim ParValorString As String = ""

        If Not parContainer.EOF Then
            parCodAplicacao = False
            ' parCodAplicacao becomes True only when rows with a nonzero cdAplicacao add up to a
            ' nonzero sum; it tells subImprimirCodAplicacao whether there is anything to detail.
            If locUsaCodAplicacao = True Then
                parContainer.FilterFields = "cdAplicacao"
                parContainer.FilterComparisonOperator("cdAplicacao") = enuContainerComparisonOperator.EnumNotEqual
                parContainer.Filter.FieldByName("cdAplicacao").AsInteger = 0
                parCodAplicacao = (parContainer.FilterSum("Somavalor") <> 0)
            End If

            ' The first header needs at least 14 free lines, otherwise it starts on a new page.
            If Not glbLinhasRestantes >= 14 Then
                supNovaPagina()
                subCabecalhoResumo(parTipo)
            Else
                subCabecalhoResumo(parTipo)
            End If

            Do While Not parContainer.EOF
                ' Later sources break the page below 12 free lines; the first pass skips this
                ' because its header was just printed.
                If (Not glbLinhasRestantes >= 12) Then
                    If Not nFonteRecursoNova Then
                        supNovaPagina()
                        subCabecalhoResumo(parTipo)
                    End If
                End If

                nFonteRecursoNova = False

                ' Each source line starts as 207 blanks, and supMontaLinha places the text and the
                ' value into it.
                locLinha = VB6Methods.String6(207, " ")

                ' The filter is set to the current row's source so FilterSum totals all of that
                ' source's rows, e.g. several application rows of one source.
                parContainer.FilterFields = "cdFonteRecurso"
                parContainer.FilterComparisonOperator("cdFonteRecurso") = enuContainerComparisonOperator.EnumEqual
                parContainer.Filter.FieldByName("cdFonteRecurso").AsInteger = parContainer.FieldByName("cdFonteRecurso").AsInteger

                parFonteRecurso = VB6Methods.Format6(parContainer.FieldByName("cdFonteRecurso").AsInteger, glbMascaraFonteRecurso, 0, 0)
                parFonteRecurso = parFonteRecurso & " " & Mid$(funBuscaFonteRecurso(parContainer.FieldByName("cdFonteRecurso").AsInteger, False, False, 0, ""), 1, 50)
                supMontaLinha(locLinha, parFonteRecurso, 120, "E", 30)
                parValor = 0

                ' All three types sum the same column the same way; they differ only in how the
                ' container was filled.
                If parTipo = EnumTipoFonteRecurso.EnumMenosExcessoJaUtilizado Then
                    parValor = parContainer.FilterSum("Somavalor")
                    ParValorString = funAjustaValoresFormatados(funFormat(parValor, "#####" & "." & "###" & "." & "##0" & "," & "00"))
                    supMontaLinha(locLinha, ParValorString, 25, "D", 92)
                ElseIf parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar Then
                    parValor = parContainer.FilterSum("Somavalor")
                    ParValorString = funAjustaValoresFormatados(funFormat(parValor, "#####" & "." & "###" & "." & "##0" & "," & "00"))
                    supMontaLinha(locLinha, ParValorString, 25, "D", 92)
                Else
                    'O valor deve ser calculado na função subCarregarContainerFonteRecursoExcessoReal
                    parValor = parContainer.FilterSum("Somavalor")
                    ParValorString =
                        funAjustaValoresFormatados(funFormat(parValor, "#####" & "." & "###" & "." & "##0" & "," & "00"))
                    supMontaLinha(locLinha, ParValorString, 25, "D", 92)
                End If

                supImprimeLinha(locLinha, "")

                If locUsaCodAplicacao Then
                    'codigo de aplicacao quando exibir
                    If ((parTipo = EnumTipoFonteRecurso.ExcessoArrecadacaoReal Or parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar) And glbUFPrefeitura = "PR") Then
                        cdFonteRecurso = Trim(VB6Methods.Str6(parContainer.FieldByName("cdFonteRecurso").AsInteger))
                        subImprimirRateioPR(cdFonteRecurso)
                    End If
                    ' This branch does not call MoveNext, so the loop only ends if
                    ' subImprimirCodAplicacao moves parContainer past this source's rows.
                    subImprimirCodAplicacao(parContainer.FieldByName("cdFonteRecurso").AsInteger, parTipo, parContainer, parCodAplicacao)
                ElseIf (parTipo = EnumTipoFonteRecurso.ExcessoArrecadacaoReal Or parTipo = EnumTipoFonteRecurso.ExcessoReal_A_Utilizar) And glbUFPrefeitura = "PR" Then
                    cdFonteRecurso = Trim(VB6Methods.Str6(parContainer.FieldByName("cdFonteRecurso").AsInteger))
                    subImprimirRateioPR(cdFonteRecurso)
                    ' Without application codes, the report query groups by source only, giving
                    ' one row per source, so a single MoveNext reaches the next source.
                    parContainer.MoveNext()
                Else
                    parContainer.MoveNext()
                End If
            Loop

            ' Adds a blank line after the list when no application detail was printed, then one
            ' more follows in every case.
            If (Not locUsaCodAplicacao) Then
                supImprimeLinha(locLinha, "")
            End If

        End If

        supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Removes a leading thousands separator left by the format mask, keeping any minus sign:
    ''' ".123.456,78" becomes "123.456,78" and "-.500,00" becomes "-500,00"; other text is returned
    ''' as it is.
    ''' </summary>
    Private Function funAjustaValoresFormatados(parValor As String) As String

        Dim parValorComparado As String = parValor

        funAjustaValoresFormatados = ""

        If Mid(parValorComparado, 1, 1) = "." Then
            funAjustaValoresFormatados = Mid(parValorComparado, 2, VB6Methods.Len6(parValorComparado) - 1)
        ElseIf Mid(parValorComparado, 1, 1) = "-" And (Mid(parValorComparado, 2, 1) = ".") Then
            funAjustaValoresFormatados = Mid(parValorComparado, 1, 1) & Mid(parValorComparado, 3, VB6Methods.Len6(parValorComparado) - 2)
        Else
            funAjustaValoresFormatados = parValorComparado
        End If

    End Function

#End Region
End Class
