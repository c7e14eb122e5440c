' Collects the filters for a planning-report annex: a PPA key, a data position (initial, a
' specific version or alteration, or a reference date), a managing-unit group, an institutional
' classification and a program. It then writes a spreadsheet with one page per program covering
' its description, codes, responsible unit, objective, justification, indicator metas and
' estimated cost. The print path runs in a fixed order: subParametroRelatorio loads the layout
' settings, subViewsPPA creates the PPA views, funMontaSql selects the programs and
' subImprimeRelatorio writes the sheet, after which the views are dropped. The view suffix in
' locnmView, the row cursors locLinhaXLS and locLinAux, and the third-level flags and masks are
' shared form state that these steps read and update.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUControls
Imports SULibrary
Imports SULibrary.modGeneric
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmPPASPAnexoII
    ''' <summary>
    ''' A justification longer than this many characters is not written in one cell;
    ''' subImprimeRelatorio hands it to MontaCelulaJustificativa, which splits it across rows.
    ''' </summary>
    Private Const NumMaxCaractersCelula As Short = 1079
    ''' <summary>
    ''' Last column merged for each closing comment line in ImprimeComentarioFinal.
    ''' </summary>
    Private Const locColunaXLS As Short = 4

    ''' <summary>
    ''' Filled by funProcuraGrupoUG from the group field; funMontaSql uses its Consolidado flag and
    ''' unit list to restrict the programs.
    ''' </summary>
    Private clsPPAGrupoUnidadeGestora        As objPPAGrupoUnidadeGestora

    Private snpPPA                           As DAORecordset
    Private snpPPADefinicao                  As DAORecordset
    Private snpConfiguracaoRelatorio         As DAORecordset
    ''' <summary>
    ''' Program rows the print loop walks; the per-program metas and cost queries read cdPrograma
    ''' from its current row.
    ''' </summary>
    Private snpProgramas                     As DAORecordset
    ''' <summary>
    ''' Indicator rows of the current program, opened and closed once per program inside the print
    ''' loop.
    ''' </summary>
    Private snpIndicadores                   As DAORecordset

    ''' <summary>
    ''' First year of the selected PPA; it feeds the report title, the cost query's pre-2010 rule
    ''' and the four forecast year columns.
    ''' </summary>
    Private LocAnoInicio                     As Short
    Private LocAnoFim                        As Short
    ''' <summary>
    ''' Also the PPA start year; comparing it with 2010 switches the form between the version-based
    ''' rules and the legal-alteration rules.
    ''' </summary>
    Private glfDtInicio                      As Short
    ''' <summary>
    ''' Version passed to funVerificaFrameConsiderarDados and used by the legal-basis header to look
    ''' up status and PPAVersao data.
    ''' </summary>
    Private locVersao                        As Integer
    ''' <summary>
    ''' Suffix returned by funCriaViewsPPA; every Query... view name in the SQL builders is this
    ''' suffix appended to a fixed prefix.
    ''' </summary>
    Private locnmView                        As String
    ''' <summary>
    ''' Last reference date accepted by supValidaData; the leave handler compares it with the last
    ''' approved alteration.
    ''' </summary>
    Private locdtReferencia                  As String
    Private locDsUnidade                     As String
    ''' <summary>
    ''' Secondary row cursor: the start of the forecast block while metas print, then the row where
    ''' the cost line and the next program begin.
    ''' </summary>
    Private locLinAux                        As Integer
    Private loccdRelatorio                   As Short
    ''' <summary>
    ''' Blank rows skipped before the closing comments, loaded from the report configuration.
    ''' </summary>
    Private locnrSaltoLinhas                 As Short
    Private locdsComentario1                 As String
    Private locdsComentario2                 As String
    Private locdsComentario3                 As String
    Private locidImprimeRodape               As String
    Private locNrMargemSuperior              As Short
    Private locNrMargemEsquerda              As Short
    Private loccdPPA                         As Short
    Private glfExecutou                      As Boolean
    ''' <summary>
    ''' MaxLength for the classification field without separators, computed once in
    ''' CarregaInformacaoPadrao and reapplied on each Enter.
    ''' </summary>
    Private locTamanhoMax                    As Short
    ''' <summary>
    ''' Resolved version for program and classification lookups; 0 means not yet resolved, so the
    ''' Enter handlers query it again.
    ''' </summary>
    Private glfVersao                        As Integer
    ''' <summary>
    ''' First four digits typed in the program field, kept so mskcdPrograma_Change can revert a
    ''' fifth digit that is not the all-programs code.
    ''' </summary>
    Private glfPrograma                      As Short
    Private glfinFimProcesso                 As Boolean
    ''' <summary>
    ''' Current spreadsheet row; supXLSPulaLinha is called with it to move down before the next
    ''' write.
    ''' </summary>
    Private locLinhaXLS                      As Integer
    Private glfTituloTerceiroNivel           As String
    Private glfUsaTerceiroNivel              As Boolean
    ''' <summary>
    ''' Zero string whose length is the department digit count, for example "00" for two digits;
    ''' used in masks, SQL padding and Format6.
    ''' </summary>
    Private glfMascaraTerceiroNivel          As String
    Private glfMascaraUnidade                As String
    ''' <summary>
    ''' Sheet orientation reported for the user; it picks the font size of the legal-basis header
    ''' line.
    ''' </summary>
    Private glfTipoPlanilha                  As TipoPlanilhaEnu

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optPosicaoDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optPosicaoDados_000, optPosicaoDados_001, optPosicaoDados_002})
        optConsiderarDados = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optConsiderarDados_000, optConsiderarDados_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Loads the third-level usage flag and the unit and department masks, starting from the global
    ''' defaults and overriding them from the parameters of the PPA in the key field.
    ''' </summary>
    Private Sub subUsaTerceiroNivel()
        Dim snpParametro     As DAORecordset

        glfUsaTerceiroNivel = glbUsaDepartamento
        glfMascaraTerceiroNivel = glbMascaraDepartamento
        glfMascaraUnidade = glbMascaraUnidade

        ' When no parameters are found the global defaults set above stay in force.
        If funBuscaParametrosPPAVigente(ocxcdChavePrimaria.Text, snpParametro) = True Then

            If snpParametro.EOF = False Then
                ' Concatenation binds tighter than the comparison, so a null flag turns into text
                ' and simply compares unequal to sCHARSIM.
                glfUsaTerceiroNivel = "" & snpParametro("IdUsaDepartamento").Value = sCHARSIM

                ' A count of spaces turned into zeros makes a zero mask of that length; for
                ' example, a value of 3 gives "000".
                glfMascaraUnidade = Replace(Space(snpParametro("nrMascaraUnidade").Value), " ", "0")

                ' A null or zero department length leaves no department mask instead of an empty
                ' zero string.
                If If(IsNull(snpParametro("nrMascaraDepartamento").Value), 0, snpParametro("nrMascaraDepartamento").Value) > 0 Then
                    glfMascaraTerceiroNivel = Replace(Space(snpParametro("nrMascaraDepartamento").Value), " ", "0")
                Else
                    glfMascaraTerceiroNivel = sCHARLIVRE
                End If
            End If

            snpParametro.Close()
        End If

    End Sub

    ''' <summary>
    ''' Writes up to three configured comment lines after the last program, each in its own merged
    ''' row, skipping blank ones.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim NumLinhas  As Short
        Dim TamString  As Short

        ' Nothing is written, not even the skipped rows, unless at least one comment has non-blank
        ' text.
        If Trim(locdsComentario1) <> sCHARLIVRE Or Trim(locdsComentario2) <> sCHARLIVRE Or Trim(locdsComentario3) <> sCHARLIVRE Then
            TamString = Len6(RTrim(locdsComentario1))
            TamString = If(TamString > Len6(RTrim(locdsComentario2)), TamString, Len6(RTrim(locdsComentario2)))
            TamString = If(TamString > Len6(RTrim(locdsComentario3)), TamString, Len6(RTrim(locdsComentario3)))
            NumLinhas = 1 + ((6 - Int(TamString / 20)) * 10)
            ' Skips the configured number of rows before the first comment.
            For i As Short = 1 To locnrSaltoLinhas
                Call supXLSPulaLinha(1, locLinhaXLS)
            Next

            If Trim(locdsComentario1) <> sCHARLIVRE Then
                Call supXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locColunaXLS, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario2) <> sCHARLIVRE Then
                Call supXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locColunaXLS, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario3) <> sCHARLIVRE Then
                Call supXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locColunaXLS, 0, False)
                Call supXLSPulaLinha(1, locLinhaXLS)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the report configuration form modally for this report's code, so the comments, margins
    ''' and line skips read by subParametroRelatorio can be edited.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Call supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        Call supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
    End Sub
    ''' <summary>
    ''' Refreshes the considered-data frame in mode 1, the same mode used when the specific-version
    ''' option is chosen, but only for a positive version on a PPA starting in 2010 or later.
    ''' </summary>
    Private Sub chkListarDadosAcumulados_Click() Handles chkListarDadosAcumulados.Click
        If Val(mskNrVersao.Text) > 0 AndAlso glfDtInicio >= 2010 Then
            Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 1)
        End If
    End Sub

    Private Sub Form_Activate()
        Call supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Registers this screen as report 606 with its titles, applies help ids, permissions and
    ''' layout, and marks the form so the first paint clears it.
    ''' </summary>
    Private Sub Form_Load()

        loccdRelatorio = 606
        Call funParametrosRelatorio("ORcetil", _
                                    loccdRelatorio, _
                                    126, _
                                    "I", _
                                    "Anexo II - Desc. Prog. Gov./Metas/Custos", _
                                    String6(38, " ") & "<@                                                       @>", _
                                    String6(39, " ") & "Relatório Resumido da Execução Orçamentária", _
                                    String6(39, " ") & "Demonstrativo dos Restos a Pagar por Poder e Órgão")

        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        glfinFimProcesso = False
        ' The tag is a one-shot flag: Form_Paint clears the form the first time it sees it and
        ' then blanks the tag.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint()
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        glfinFimProcesso = True
    End Sub

    Public Function funConsultaClassificacaoInstitucional(ByVal parAbreJanelaConsulta As Boolean, _
                                                      ByVal parCdClassificacaoInstitucional As SUControls.SUMask, _
                                                      ByVal parcdChavePrimaria As Short, _
                                                      ByVal parnrVersao As Integer, _
                                                      ByVal parExercicio As Short, _
                                                      ByVal parClickButton As Boolean, Optional ByVal parLabelClassificacaoInstitucional As VBLibrary.VB6Label = Nothing) As Boolean
        Dim locRetorno As Boolean
        Dim locNrRetorno As String
        Dim locNrCodigo As String
        Dim locdsOrgaoUnidade As String
        locRetorno = False
        locNrCodigo = ""
        Try
            ' Reloads the masks first, because both the all-code comparison and the SQL padding
            ' depend on them.
            Call subTrataTerceiroNivel()

            If parAbreJanelaConsulta Then
                If parCdClassificacaoInstitucional.Text <> sCHARLIVRE Then
                    parCdClassificacaoInstitucional.Text = ""
                End If
            Else
                If Not supValidaCampo(parCdClassificacaoInstitucional) Then
                    Return locRetorno
                End If

                If Not supCampoPreenchido(parCdClassificacaoInstitucional) Then
                    Return locRetorno
                Else

                    If glfUsaTerceiroNivel Then
                        ' Builds the undotted all code; with a unit mask "000" and no third level
                        ' this gives "99999".
                        locNrCodigo = "99" & Replace(glfMascaraUnidade, "0", "9") & Replace(glfMascaraTerceiroNivel, "0", "9")
                    Else
                        locNrCodigo = "99" & Replace(glfMascaraUnidade, "0", "9")
                    End If

                    ' Separators are stripped before the comparison so that a dotted entry such as
                    ' "99.999" also matches the undotted all code.
                    parCdClassificacaoInstitucional.Text = Replace(parCdClassificacaoInstitucional.Text, cgPONTO, sCHARLIVRE)

                    If parCdClassificacaoInstitucional.Text = locNrCodigo Then

                        If parLabelClassificacaoInstitucional Is Nothing Then
                            parCdClassificacaoInstitucional.Description = "Todos"
                        Else
                            parLabelClassificacaoInstitucional.Caption = "Todos"
                        End If

                        If glfUsaTerceiroNivel Then
                            parCdClassificacaoInstitucional.MaxLength = 0
                            parCdClassificacaoInstitucional.Text = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9") & sCHARPONTO & Replace(glfMascaraTerceiroNivel, cgZERO, "9")
                        Else
                            parCdClassificacaoInstitucional.MaxLength = 0
                            parCdClassificacaoInstitucional.Text = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9")
                        End If

                        ' MaxLength is tightened to the dotted text so the formatted "all" value
                        ' fits exactly.
                        parCdClassificacaoInstitucional.MaxLength = Len6(parCdClassificacaoInstitucional.Text)

                        locRetorno = True
                        Return locRetorno
                    End If
                End If
            End If

            glbSQL = "Select nrClassificacaoInstitucional , ClassificacaoInstitucional,dsOrgaoUnidade from ("
            glbSQL = glbSQL & " select "
            glbSQL = glbSQL & "  left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
            glbSQL = glbSQL & "  from("
            glbSQL = glbSQL & "     select left("
            ' Builds a dotted code from a two-digit organ, the unit padded to the unit-mask length
            ' and the department padded to the department-mask length. A segment equal to "."
            ' followed by its all-zero mask is blanked; for example, organ 3, unit 12 and
            ' department 0 with masks "000" and "00" give "03.012" followed by spaces.
            glbSQL = glbSQL & "                      right('000' +cast(cdOrgao   as varchar) ,2)+ "
            glbSQL = glbSQL & "        replace('.' + right('000' +cast(cdUnidade  as varchar) ," & Len6(glfMascaraUnidade) & " ) ,'." & glfMascaraUnidade & "' , '    ') +"
            glbSQL = glbSQL & "        replace('.' + right('000' +cast(cdDepartamento   as varchar) ," & Len6(glfMascaraTerceiroNivel) & " ) ,'." & glfMascaraTerceiroNivel & "', '   ') "
            glbSQL = glbSQL & "        ,15) as ClassificacaoInstitucional"
            glbSQL = glbSQL & "        ,dsOrgaoUnidade from PPAORGAOUNIDADE A"
            ' Before 2010 the rows belong to the given key, version and exercise; afterwards they
            ' come from key 0, version 0, keeping for each organ, unit and department the latest
            ' change dated before 31 December of the start year.
            If glfDtInicio < 2010 Then

                glbSQL = glbSQL & "        Where A.cdChavePrimaria = " & parcdChavePrimaria
                glbSQL = glbSQL & "        and A.nrVersao = " & parnrVersao
                glbSQL = glbSQL & "        and A.dtExercicio = " & parExercicio
            Else
                glbSQL = glbSQL & "        Where A.cdChavePrimaria = 0"
                glbSQL = glbSQL & "        and A.nrVersao = 0"
                glbSQL = glbSQL & " AND A.dtAlteracao = (SELECT MAX(dtAlteracao) from " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade where cdChavePrimaria = 0 and cdOrgao = A.cdOrgao "
                glbSQL = glbSQL & " AND cdUnidade = A.cdUnidade and cdDepartamento = a.cdDepartamento and dtAlteracao < " & supRetornaDataSQL(CStr(DateSerial(glfDtInicio, 12, 31))) & ")"
            End If
            glbSQL = glbSQL & " )preInstitucional"
            glbSQL = glbSQL & " )Institucional"
            ' The prefix is made by turning zeros into spaces, right-trimming and turning spaces
            ' back into zeros, which drops only trailing zeros. For example, "030120" becomes
            ' "03012", so all departments of unit 012 match; quotes are doubled for the SQL
            ' literal.
            glbSQL = glbSQL & " WHERE nrClassificacaoInstitucional like '" & Replace(Replace(RTrim(Replace(Replace(parCdClassificacaoInstitucional.Text, cgPONTO, ""), cgZERO, " ")), " ", cgZERO), "'", "''") & "%'"

            If parAbreJanelaConsulta Then

                ' Drops any earlier view of this user first; the result is ignored because the
                ' view may not exist. The user code is zero-padded to three digits in the name.
                If Not supCreateRecordset("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0), _
                                          128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                End If

                glbSQL = "CREATE VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0) & " AS " & glbSQL

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                    Return locRetorno
                End If

                glbSQL = "SELECT nrClassificacaoInstitucional, ClassificacaoInstitucional, dsOrgaoUnidade"
                glbSQL = glbSQL & " FROM funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0)

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = sCHARLIVRE
                Else
                    parLabelClassificacaoInstitucional.Caption = sCHARLIVRE
                End If

                ' Platform 1 is addressed by database name; others use the ODBC connect string.
                If glbPlataforma <> 1 Then
                    glbConnect = glbDataBasePAODBC.Connect
                Else
                    glbConnect = sCHARLIVRE
                    glbNomeDatabase = glbNomeDataBasePA
                End If

                glbTituloConsulta = "Classificação Institucional"
                glbNomeTabela = "Institucional" 'nome da tabela que tem a PK
                glbNomeTabela = "Agencia"                                      'nome da tabela que tem a PK
                glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"              'Campos+Descrição Campos no formato : [CAMPO] [DESCRIÇÃO CAMPOS]
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                glbRetorno = "ClassificacaoInstitucional dsOrgaoUnidade"
                glbMensagemConsulta = "Classificação Institucional não cadastrada!"

                Call sugConsultaTabela(glbSQL)

                ' supRetiraRetorno hands back the fields in the order listed in glbRetorno, so the
                ' code comes first and the description second.
                If glbItemSelect <> sCHARLIVRE Then
                    locNrRetorno = supRetiraRetorno()
                    parCdClassificacaoInstitucional.MaxLength = Len6(locNrRetorno)
                    parCdClassificacaoInstitucional.Text = locNrRetorno

                    locdsOrgaoUnidade = supRetiraRetorno()

                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = locdsOrgaoUnidade
                    Else
                        parLabelClassificacaoInstitucional.Caption = locdsOrgaoUnidade
                    End If

                    ' Clears the selection so the next lookup does not see this result, then drops
                    ' the per-user view.
                    glbItemSelect = Null6
                    locRetorno = True

                    If Not supCreateRecordset("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000", 0, 0), _
                                              128, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) Then
                    End If
                End If
            Else

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    Return locRetorno
                End If

                ' Only the first matching row is used; on a prefix such as "03" that is the first
                ' classification of organ 03 returned.
                If Not glbSnapShot.EOF Then


                    parCdClassificacaoInstitucional.MaxLength = Len6(Trim(glbSnapShot("ClassificacaoInstitucional").Value))

                    parCdClassificacaoInstitucional.Text = Trim(glbSnapShot("ClassificacaoInstitucional").Value)

                    parCdClassificacaoInstitucional.Text = Trim(glbSnapShot("ClassificacaoInstitucional").Value)

                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = glbSnapShot("dsOrgaoUnidade").Value
                    Else
                        parLabelClassificacaoInstitucional.Caption = glbSnapShot("dsOrgaoUnidade").Value
                    End If


                    locRetorno = True
                    Return locRetorno
                End If

                ' No match: the field and its description are cleared and focus goes back to the
                ' field.
                parCdClassificacaoInstitucional.Clear()

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = sCHARLIVRE
                Else
                    parLabelClassificacaoInstitucional.Caption = sCHARLIVRE
                End If


                Call supSMsgBox("Classificação Institucional não cadastrada!", 48)
                Call supVoltaCampo(parCdClassificacaoInstitucional)
            End If

        Catch Exc As Exception
            ' Any exception is reported as a translated error and the function returns False.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), CRITICO)
        End Try

        Return locRetorno
    End Function

    ''' <summary>
    ''' Looks up the managing-unit group typed in mskcdGrupoUG for the current PPA and loads it into
    ''' clsPPAGrupoUnidadeGestora, which funMontaSql later reads.
    ''' </summary>
    Public Function funProcuraGrupoUG() As Boolean

        funProcuraGrupoUG = sCHARFALSO

        loccdPPA = ocxcdChavePrimaria.Text

        'Não foi selecionado nenhum grupo de unidades gestoras
        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = sCHARLIVRE, 0, mskcdGrupoUG.Text))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = sCHARLIVRE, 0, mskcdGrupoUG.Text)

        'Verifica se Grupo de Unidade Gestora existe
        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) Then
            Call supVoltaCampo(mskcdGrupoUG)
            Exit Function
        End If

        If clsPPAGrupoUnidadeGestora.ExisteRegistro = sCHARVERDADEIRO Then
            txtdsGrupoUG.Caption = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
            mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
        Else 'Não Encontrou Grupo Unidade Gestora
            mskcdGrupoUG.Clear()
            txtdsGrupoUG.Caption = sCHARLIVRE
            Call supSMsgBox("Unidade Gestora não cadastrada!", 48)
            Call supVoltaCampo(mskcdGrupoUG)
            Exit Function
        End If

        'Preencho com zeros a esquerda
        mskcdGrupoUG.Text = Format6(Val(mskcdGrupoUG.Text), "0000", 0, 0)

    End Function

    ''' <summary>
    ''' Like subUsaTerceiroNivel, but it also loads the third-level title and rebuilds the
    ''' department mask only when the PPA uses the third level; otherwise the global department mask
    ''' stays.
    ''' </summary>
    Private Sub subTrataTerceiroNivel()
        Dim snpParametro     As DAORecordset

        glfUsaTerceiroNivel = glbUsaDepartamento
        glfMascaraUnidade = glbMascaraUnidade

        glfMascaraTerceiroNivel = glbMascaraDepartamento
        glfTituloTerceiroNivel = Trim(glbNomeDepartamento)


        If funBuscaParametrosPPAVigente(ocxcdChavePrimaria.Text, snpParametro) = True Then

            If snpParametro.EOF = False Then
                glfUsaTerceiroNivel = (snpParametro("IdUsaDepartamento").Value = sCHARSIM)

                ' String6 repeats the zero character n times, for example 3 gives "000".
                glfMascaraUnidade = String6(CInt(snpParametro("nrMascaraUnidade").Value), cgZERO)

                If glfUsaTerceiroNivel Then
                    glfMascaraTerceiroNivel = String6(CInt(snpParametro("nrMascaraDepartamento").Value), cgZERO)
                    glfTituloTerceiroNivel = If(IsNull(snpParametro("dsDepartamento").Value), glfTituloTerceiroNivel, Trim(snpParametro("dsDepartamento").Value))
                End If

            End If

            snpParametro.Close()
        End If
    End Sub

    ''' <summary>
    ''' Puts the filter fields into their "all" state: the all-nines classification with separators,
    ''' program "99999" and the current group.
    ''' </summary>
    Private Sub CarregaInformacaoPadrao()

        Call subTrataTerceiroNivel()

        lblClassificacaoInstitucional.Caption = cgTODOS
        If glfUsaTerceiroNivel Then
            mskClassificacaoInstitucional.MaxLength = sCHARL0
            mskClassificacaoInstitucional.Text = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9") & sCHARPONTO & Replace(glfMascaraTerceiroNivel, cgZERO, "9")
        Else
            mskClassificacaoInstitucional.MaxLength = sCHARL0
            mskClassificacaoInstitucional.Text = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9")
        End If

        ' Runs only once per form instance, so later calls keep the first MaxLength. Without a
        ' third level and a unit mask "000", the text "99.999" has length 6 and the result is 5,
        ' which is the length of the undotted "99999".
        If glfExecutou = sCHARFALSO Then
            locTamanhoMax = Len6(mskClassificacaoInstitucional.Text) - If(glfUsaTerceiroNivel, glfMascaraTerceiroNivel, 1)
            mskClassificacaoInstitucional.MaxLength = locTamanhoMax
            glfExecutou = sCHARVERDADEIRO
        End If

        ' "99999" is the all-programs code that funMontaSql and mskcdPrograma_Leave test for.
        mskcdPrograma.Mask = "#####0"
        mskcdPrograma.Text = "99999"
        lbldsPrograma.Caption = cgTODOS

        'Procura pelo grupo de unidades gestoras
        Call funProcuraGrupoUG()

    End Sub
    ''' <summary>
    ''' Opens the group lookup with a validity date of 1 January of the PPA start year.
    ''' </summary>
    Private Sub mskCdGrupoUG_ButtonClick() Handles mskcdGrupoUG.ButtonClick

        clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CStr(glfDtInicio)

        'Consulta geral ,com consolidado
        Call clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdGrupoUG, enuTipoPPAGrupoUnidadeGestora.SOLICITANTE, "")

    End Sub

    ''' <summary>
    ''' Revalidates and reloads the group object whenever the field is left; sbbButtonBar_Imprime
    ''' also calls this before building the SQL.
    ''' </summary>
    Private Sub mskCdGrupoUG_Leave() Handles mskcdGrupoUG.Leave
        If supValidaCampo(mskcdGrupoUG) Then
            Call funProcuraGrupoUG()
        End If
    End Sub

    'PROGRAMA
    Private Sub mskcdPrograma_Change() Handles mskcdPrograma.Change

        Dim Programa                As Short

        If Len6(mskcdPrograma.Text) > 4 Then
            Programa = Mid(mskcdPrograma.Text, 5, Len6(mskcdPrograma.Text))

            If Val(Mid(mskcdPrograma.Text, 1, 4)) = 9999 And Programa = 9 Then
                lbldsPrograma.Caption = cgTODOS
            Else
                mskcdPrograma.Text = glfPrograma
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Opens the program lookup against views built for the current data position; the views exist
    ''' only for the duration of the lookup.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick  'Programa

        ' The PPA key is passed to the lookup through glbItemSelect, which also carries the
        ' selection back.
        glbItemSelect = ocxcdChavePrimaria.Text
        glbWhere = sCHARLIVRE

        ' Before 2010 the lookup is limited to the resolved version and to rows not marked as
        ' excluded.
        If glfDtInicio < 2010 Then

            glbWhere = " nrVersao = " & glfVersao

            glbWhere = glbWhere & " And idOperacao <> 'E'"
        End If

        If optPosicaoDados(0).Value = sCHARVERDADEIRO Then '* INICIAL
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.Inicial, #1/1/1900#, 0, False)
        ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then  '* ESPECIFICA
            If chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.Especifica, #1/1/1900#, 0, False)
            Else
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.Atualizada, #1/1/1900#, 0, False)
            End If
        Else '* REFERENCIA
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, sCHARL0, enuPosicaoDados.Referencia, #1/1/1900#, 0, False)
        End If

        ' The views are dropped right after the lookup, whether or not a program was chosen.
        Call subConsultaCadastro("PPAPrograma", locnmView, glfDtInicio, False)

        Call subExcluiViewsPPA(locnmView)

        If glbItemSelect <> sCHARLIVRE Then
            mskcdPrograma.Text = glbItemSelect
            glbItemSelect = Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Resolves glfVersao the first time the field gets focus: 1 for the initial position, the
    ''' typed version for a specific position, and otherwise the version of the most recent approved
    ''' change (status 1).
    ''' </summary>
    Private Sub mskCdPrograma_Enter() Handles mskcdPrograma.Enter
        Dim snpVersao As DAORecordset

        If glfVersao = 0 Then
            If optPosicaoDados(0).Value = sCHARVERDADEIRO Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                glbSQL = "SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                glbSQL = glbSQL & " GROUP BY nrVersao"
                ' Sorting by the latest change date in descending order puts the newest approved
                ' version first, and only that row is read.
                glbSQL = glbSQL & " ORDER BY dtAlteracao DESC"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVersao) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpVersao.EOF Then
                    glfVersao = snpVersao("nrVersao").Value
                End If
                snpVersao.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Widens the mask to five digits once four are present, so that "99999" can be typed. It
    ''' records the four-digit code for any other entry and keeps a four-digit mask while fewer than
    ''' four characters are present.
    ''' </summary>
    Private Sub mskcdPrograma_KeyPress(ByRef KeyAscii As Short) Handles mskcdPrograma.KeyPress

        Dim pLetra As String
        pLetra = sCHARLIVRE


        If Len6(mskcdPrograma.Text) >= 4 Then
            pLetra = CStr(Chr6(KeyAscii))
            mskcdPrograma.Mask = "####0"

            If Mid(mskcdPrograma.Text, 1, 4) = "9999" And pLetra = "9" Then
                lbldsPrograma.Caption = cgTODOS
            Else
                glfPrograma = Mid(mskcdPrograma.Text, 1, 4)
            End If
        Else
            mskcdPrograma.Mask = "###0"
        End If

    End Sub

    ''' <summary>
    ''' Validates the typed program through funConsistePrograma. For the initial and reference
    ''' positions the version field is filled with glfVersao just for the check and cleared again
    ''' after a successful check.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave

        If optPosicaoDados(0).Value = sCHARVERDADEIRO Or optPosicaoDados(2).Value = sCHARVERDADEIRO Then
            mskNrVersao.Text = glfVersao
        End If

        ' Views are created, and dropped again after the check, only when a specific program is
        ' typed; the all code needs no lookup.
        If mskcdPrograma.Text <> "99999" Then

            If optPosicaoDados(0).Value = sCHARVERDADEIRO Then '* INICIAL
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.Inicial, #1/1/1900#, 0, False)
            ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then  '* ESPECIFICA
                If chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.Especifica, #1/1/1900#, 0, False)
                Else
                    locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, enuPosicaoDados.Atualizada, #1/1/1900#, 0, False)
                End If
            Else '* REFERENCIA
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, sCHARL0, enuPosicaoDados.Referencia, #1/1/1900#, 0, False)
            End If
        End If

        If funConsistePrograma(ocxcdChavePrimaria.Text, mskNrVersao, locnmView, mskcdPrograma, lbldsPrograma, glfDtInicio) = sCHARVERDADEIRO Then
            If optPosicaoDados(0).Value = sCHARVERDADEIRO Or optPosicaoDados(2).Value = sCHARVERDADEIRO Then
                mskNrVersao.Text = sCHARLIVRE
            End If

            If mskcdPrograma.Text <> "99999" Then
                Call subExcluiViewsPPA(locnmView)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lookup mode of funConsultaClassificacaoInstitucional, using the resolved version and the PPA
    ''' start year as the exercise.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_ButtonClick() Handles mskClassificacaoInstitucional.ButtonClick
        Call funConsultaClassificacaoInstitucional(True, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, LocAnoInicio, True, lblClassificacaoInstitucional)

    End Sub

    ''' <summary>
    ''' Shows the code without separators while editing, restores the undotted MaxLength and
    ''' resolves glfVersao with the same rules as the program field.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Enter() Handles mskClassificacaoInstitucional.Enter
        Dim snpVersao As DAORecordset
        mskClassificacaoInstitucional.Text = Replace(mskClassificacaoInstitucional.Text, ".", "")
        mskClassificacaoInstitucional.MaxLength = locTamanhoMax

        If glfVersao = 0 Then
            If optPosicaoDados(0).Value = sCHARVERDADEIRO Then
                glfVersao = 1
            ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then
                glfVersao = Val(mskNrVersao.Text)
            Else
                glbSQL = "SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text
                glbSQL = glbSQL & " GROUP BY nrVersao"
                glbSQL = glbSQL & " ORDER BY dtAlteracao DESC"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVersao) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpVersao.EOF Then
                    glfVersao = snpVersao("nrVersao").Value
                End If
                snpVersao.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Accepts only the digits 0 to 9 and the period (code 46); any other key is discarded by
    ''' setting it to 0.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_KeyPress(ByRef KeyAscii As Short) Handles mskClassificacaoInstitucional.KeyPress
        If (KeyAscii < Asc(CStr(0)) Or KeyAscii > Asc(CStr(9))) And KeyAscii <> 46 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Validation mode of funConsultaClassificacaoInstitucional, which also reformats the all code
    ''' with separators.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Leave() Handles mskClassificacaoInstitucional.Leave
        Call funConsultaClassificacaoInstitucional(False, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, LocAnoInicio, False, lblClassificacaoInstitucional)
    End Sub

    ''' <summary>
    ''' Opens the calendar next to the field, starting at the typed date or at 1/1/1900 when the
    ''' text is not a date.
    ''' </summary>
    Private Sub mskDtReferencia_ButtonClick() Handles mskDtReferencia.ButtonClick
        Dim lxTmpDate As Date

        If IsDate6(mskDtReferencia.Text) Then
            lxTmpDate = CDate6(mskDtReferencia.Text)
        Else
            lxTmpDate = #1/1/1900#
        End If

        Call sugMostraCalendario(Me.Top + mskDtReferencia.Top, _
                                 Me.Left + mskDtReferencia.Left, _
                                 lxTmpDate, _
                                 Today)
    End Sub

    ''' <summary>
    ''' Proposes today's date when the field is entered empty.
    ''' </summary>
    Private Sub mskDtReferencia_Enter() Handles mskDtReferencia.Enter
        If mskDtReferencia.Text = sCHARLIVRE Then
            mskDtReferencia.Text = CStr(Today)
            Call supValidaData(mskDtReferencia, locdtReferencia)
        End If
    End Sub

    ''' <summary>
    ''' Accepts the reference date only if it is valid and not earlier than the latest approved
    ''' alteration of the PPA.
    ''' </summary>
    Private Sub mskDtReferencia_Leave() Handles mskDtReferencia.Leave
        Dim lbmErro As Boolean
        Dim lbDtReferencia       As String
        Dim snpDtAlteracao       As DAORecordset

        If supValidaCampo(mskDtReferencia) Then
            If supCampoPreenchido(mskDtReferencia) Then
                lbDtReferencia = locdtReferencia
                lbmErro = supValidaData(mskDtReferencia, lbDtReferencia)

                locdtReferencia = lbDtReferencia

                If lbmErro = False Then
                    Call supVoltaCampo(mskDtReferencia)
                    Exit Sub
                End If

                'SELECIONA A DATA DA ÚLTIMA ALTERAÇÃO LEGAL
                glbSQL = "SELECT MAX(dtAlteracao) as DataAlteracao FROM PPAVersao"
                glbSQL = glbSQL & " WHERE idStatusPPA = 1"
                glbSQL = glbSQL & " AND cdChaveprimaria = " & ocxcdChavePrimaria.Text

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpDtAlteracao) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpDtAlteracao.EOF Then
                    If Not IsNull(snpDtAlteracao("DataAlteracao").Value) Then
                        ' A positive day difference means the approval is later than the
                        ' reference; for example, a reference of 10/03 and an approval on 15/03
                        ' give 5 and are rejected.
                        If DateDiff6("d", locdtReferencia, snpDtAlteracao("DataAlteracao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            Call supSMsgBox("Data de Referência não poderá ser inferior a data da última alteração aprovada (" & snpDtAlteracao("DataAlteracao").Value & ")!", 48)
                            snpDtAlteracao.Close()
                            Call supVoltaCampo(mskDtReferencia)
                            Exit Sub
                        End If
                    End If
                End If
                snpDtAlteracao.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Before 2010 a version lookup is opened; from 2010 on the legal-alteration window is shown
    ''' and its selection is copied back from glbItemSelect.
    ''' </summary>
    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        If glfDtInicio < 2010 Then
            Call funTrataClickButtonNrVersao(mskNrVersao, CInt(ocxcdChavePrimaria.Text))
        Else
            Call frmParametroConsultaAlteracaoLegal.MostraJanela(Me, CShort(ocxcdChavePrimaria.Text))
            If glbItemSelect <> sCHARLIVRE Then
                mskNrVersao.Text = supRetiraRetorno()
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Once the version is consistent, the field is disabled for a non-positive version, for a
    ''' pre-2010 PPA, or when the frame check in mode 1 returns True.
    ''' </summary>
    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave
        If funConsisteVersao(Val(ocxcdChavePrimaria.Text), mskNrVersao, lblStatus) = sCHARVERDADEIRO Then
            If Val(mskNrVersao.Text) <= 0 OrElse glfDtInicio < 2010 OrElse funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 1) Then
                mskNrVersao.Enabled = sCHARFALSO
            End If
        End If
    End Sub

    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick
        Call funTrataClickButtonCdPPA(ocxcdChavePrimaria)
    End Sub

    ''' <summary>
    ''' Loads the PPA description and years, locks the key field and adapts the version and
    ''' considered-data controls to the PPA start year.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave
        Dim snpPPA As DAORecordset

        If funTrataPreLostFocusCdPPA(ocxcdChavePrimaria, lblPPA) Then

            glbSQL = "SELECT dsPPA, dtInicioPPA, dtFinalPPA FROM PPA"
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPPA) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpPPA.EOF Then

                lblPPA.Caption = snpPPA("dsPPA").Value
                glfDtInicio = snpPPA("dtInicioPPA").Value
                LocAnoInicio = snpPPA("dtInicioPPA").Value
                LocAnoFim = snpPPA("dtFinalPPA").Value
                ocxcdChavePrimaria.Enabled = sCHARFALSO
                ' Pre-2010 PPAs have no accumulated listing or considered-data choice, so both are
                ' cleared and disabled.
                If snpPPA("dtInicioPPA").Value < 2010 Then
                    chkListarDadosAcumulados.Enabled = sCHARFALSO
                    fraConsiderarDados.Enabled = False
                    optConsiderarDados(0).Value = sCHARFALSO
                    optConsiderarDados(1).Value = sCHARFALSO
                    fraDadosVersao.Caption = "Dados da Versão"
                Else
                    If optPosicaoDados(1).Value = sCHARVERDADEIRO Then
                        chkListarDadosAcumulados.Enabled = sCHARVERDADEIRO
                    End If
                    fraDadosVersao.Caption = "Dados da Alteração Legal"
                    ' If the frame check fails, the handler stops here and the version reset and
                    ' third-level reload below are skipped.
                    If funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 0) = sCHARFALSO Then
                        snpPPA.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpPPA.Close()

            ' After post-processing succeeds, the version is cleared and the third-level settings
            ' are reloaded for the new PPA.
            If funTrataPosLostFocusCdPPA(ocxcdChavePrimaria, mskNrVersao) = sCHARVERDADEIRO Then
                mskNrVersao.Text = sCHARLIVRE
                Call subUsaTerceiroNivel()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the version or reference-date inputs for the chosen position and refreshes the
    ''' considered-data frame with the matching mode (0, 1 or 2) on 2010+ PPAs.
    ''' </summary>
    Private Sub optPosicaoDados_Click(ByRef Index As Short)
        Dim snpVersao As DAORecordset

        If optPosicaoDados(0).Value = sCHARVERDADEIRO Then
            fraDadosReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Text = sCHARLIVRE

            fraDadosVersao.Enabled = sCHARFALSO
            mskNrVersao.Enabled = sCHARFALSO
            mskNrVersao.Text = sCHARLIVRE
            lblStatus.Caption = sCHARLIVRE
            chkListarDadosAcumulados.Enabled = sCHARFALSO
            If glfDtInicio >= 2010 Then

                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 0)

            End If
        ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then
            fraDadosReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Text = sCHARLIVRE

            fraDadosVersao.Enabled = sCHARVERDADEIRO
            mskNrVersao.Enabled = sCHARVERDADEIRO
            If glfDtInicio >= 2010 Then
                chkListarDadosAcumulados.Enabled = sCHARVERDADEIRO
            End If

            ' The specific position proposes the highest version of the PPA as its default.
            glbSQL = "SELECT MAX(nrVersao) AS nrVersaoAtualPPA FROM PPAVersao WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVersao) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpVersao.EOF Then
                mskNrVersao.Text = snpVersao("nrVersaoAtualPPA").Value
            End If

            snpVersao.Close()

            If Val(mskNrVersao.Text) > 0 AndAlso glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 1)
            End If
        Else
            fraDadosVersao.Enabled = sCHARFALSO
            mskNrVersao.Enabled = sCHARFALSO
            mskNrVersao.Text = sCHARLIVRE
            lblStatus.Caption = sCHARLIVRE
            chkListarDadosAcumulados.Enabled = sCHARFALSO

            fraDadosReferencia.Enabled = sCHARVERDADEIRO
            mskDtReferencia.Enabled = sCHARVERDADEIRO
            If glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 2)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Repeats the position handling of the click handler when leaving the option, but only after
    ''' supValidaCampo accepts the control.
    ''' </summary>
    Private Sub optPosicaoDados_Leave(ByRef Index As Short)

        Dim snpVersao As DAORecordset

        If supValidaCampo(optPosicaoDados(Index)) = sCHARFALSO Then
            Exit Sub
        End If

        If optPosicaoDados(0).Value = sCHARVERDADEIRO Then
            fraDadosReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Text = sCHARLIVRE

            fraDadosVersao.Enabled = sCHARFALSO
            mskNrVersao.Enabled = sCHARFALSO
            mskNrVersao.Text = sCHARLIVRE
            lblStatus.Caption = sCHARLIVRE
            chkListarDadosAcumulados.Enabled = sCHARFALSO

            If glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 0)

            End If
        ElseIf optPosicaoDados(1).Value = sCHARVERDADEIRO Then
            fraDadosReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Enabled = sCHARFALSO
            mskDtReferencia.Text = sCHARLIVRE


            fraDadosVersao.Enabled = sCHARVERDADEIRO
            mskNrVersao.Enabled = sCHARVERDADEIRO
            If glfDtInicio >= 2010 Then
                chkListarDadosAcumulados.Enabled = sCHARVERDADEIRO
            End If

            glbSQL = "SELECT MAX(nrVersao) AS nrVersaoAtualPPA FROM PPAVersao WHERE cdChavePrimaria = " & ocxcdChavePrimaria.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpVersao) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpVersao.EOF Then
                mskNrVersao.Text = snpVersao("nrVersaoAtualPPA").Value
            End If

            snpVersao.Close()

            If Val(mskNrVersao.Text) > 0 AndAlso glfDtInicio >= 2010 Then
                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 1)
            End If
        Else
            fraDadosVersao.Enabled = sCHARFALSO
            mskNrVersao.Enabled = sCHARFALSO
            mskNrVersao.Text = sCHARLIVRE
            lblStatus.Caption = sCHARLIVRE
            chkListarDadosAcumulados.Enabled = sCHARFALSO

            fraDadosReferencia.Enabled = sCHARVERDADEIRO
            mskDtReferencia.Enabled = sCHARVERDADEIRO

            If glfDtInicio >= 2010 Then

                Call funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 2)

            End If

        End If
    End Sub


    ''' <summary>
    ''' Loads comment lines, skip count, footer flag and margins for this report; with no
    ''' configuration row the previous values remain.
    ''' </summary>
    Private Sub subParametroRelatorio()
        'Pega os parâmetros do Relatório a ser impresso
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio WHERE cdRelatorio = " & loccdRelatorio
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpConfiguracaoRelatorio) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not snpConfiguracaoRelatorio.EOF Then
            locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
            locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
            locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
            locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
            ' A stored value of 1 means the footer is printed.
            locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, sCHARSIM, sCHARNAO)
            locNrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
            locNrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
        End If
        snpConfiguracaoRelatorio.Close()
    End Sub

    ''' <summary>
    ''' Maps the selected position option to 0, 1 or 2. A checked option converts to -1, so
    ''' subtracting -1 times its weight adds the weight; for example, with option 2 checked the
    ''' result is 0 - 0 - (-2) = 2. With nothing checked the result is 0.
    ''' </summary>
    Private Function funValueOptPosicaoDados() As Short
        funValueOptPosicaoDados = CInt(optPosicaoDados(0).Value) * 0 - _
CInt(optPosicaoDados(1).Value) * 1 - _
CInt(optPosicaoDados(2).Value) * 2

        Return funValueOptPosicaoDados
    End Function

    ''' <summary>
    ''' Creates the PPA views for the selected position and stores their suffix in locnmView for the
    ''' SQL builders and the later drop.
    ''' </summary>
    Private Sub subViewsPPA()
        Select Case funValueOptPosicaoDados()
            Case 0 '* INICIAL
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.Inicial, #1/1/1900#, 0, False)
            Case 1 '* ESPECIFICA
                ' A specific version with the accumulated box checked uses the updated position
                ' instead of the specific one.
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, mskNrVersao.Text, If(chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbChecked, enuPosicaoDados.Atualizada, enuPosicaoDados.Especifica), #1/1/1900#, 0, False)
            Case 2 '* REFERENCIA
                ' The reference position takes its cut-off date from the reference-date field.
                locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, sCHARL0, enuPosicaoDados.Referencia, CDate(mskDtReferencia.Text), 0, False)
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Builds the program query from the current views and filters. Each program is listed once
    ''' even when several definitions match, and the result is ordered by program code.
    ''' </summary>
    Private Function funMontaSql() As String
        Dim locCdUnidadeOr As String
        Dim locCdUnidadeOrBanco As String
        Dim pos As Short
        Dim locunica As String
        Dim locdepto As String

        funMontaSql = sCHARLIVRE
        locCdUnidadeOr = sCHARLIVRE
        locCdUnidadeOrBanco = sCHARLIVRE
        pos = 0

        funMontaSql = sCHARLIVRE

        funMontaSql = funMontaSql & "  SELECT DISTINCT Def.cdChavePrimaria"
        funMontaSql = funMontaSql & "                 ,Prog.cdMacroObjetivo"
        funMontaSql = funMontaSql & "                 ,Prog.cdTipoPrograma"
        funMontaSql = funMontaSql & "                 ,Prog.dsPrograma"
        funMontaSql = funMontaSql & "                 ,Prog.cdPrograma"
        funMontaSql = funMontaSql & "                 ,Prog.dsObjetivo"
        funMontaSql = funMontaSql & "                 , CAST(Prog.dsJustificativa AS VARCHAR (3000)) AS dsJustificativaProg"

        funMontaSql = funMontaSql & "                 ,Prog.dtInicial "
        funMontaSql = funMontaSql & "                 ,Prog.dtFinal"

        funMontaSql = funMontaSql & "                 ,Prog.cdOrgao"
        funMontaSql = funMontaSql & "                 ,Prog.cdUnidade"
        funMontaSql = funMontaSql & "                 ,Prog.cdDepartamento"
        funMontaSql = funMontaSql & "  FROM QueryPPAPrograma" & locnmView & " Prog"
        funMontaSql = funMontaSql & "       INNER JOIN QueryPPADefinicaoProjAtividade" & locnmView & " Def"
        funMontaSql = funMontaSql & "                  ON Def.cdPrograma = Prog.cdPrograma"

        funMontaSql = funMontaSql & "  WHERE"
        ' The operation option filters by change kind; with none selected, rows marked as excluded
        ' are left out.
        If optAlteracaoProg.Value = sCHARVERDADEIRO Then
            funMontaSql = funMontaSql & " Def.idOperacao = 'A'"
        ElseIf optInclusao.Value = sCHARVERDADEIRO Then
            funMontaSql = funMontaSql & " Def.idOperacao = 'I'"
        ElseIf optExclusao.Value = sCHARVERDADEIRO Then
            funMontaSql = funMontaSql & " Def.idOperacao = 'E'"
        Else
            funMontaSql = funMontaSql & " Def.idOperacao <> 'E'"
        End If

        ' The accumulated listing on a specific version applies no record-type filter; otherwise
        ' the considered-data choice picks the record type, and the default is type 0.
        If optPosicaoDados(1).Value And chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbChecked Then

        ElseIf optConsiderarDados(0).Value Then

            funMontaSql = funMontaSql & "  AND Def.idTipoRegistro = " & cgEnviadoLeg
        ElseIf optConsiderarDados(1).Value Then
            funMontaSql = funMontaSql & " AND Def.idTipoRegistro = " & cgAlteracaoLeg
        Else

            funMontaSql = funMontaSql & " AND Def.idTipoRegistro = 0"
        End If

        'BUSCA PROGRAMAS QUE FAZEM PARTE DO GRUPO DE UNIDADE GESTORA SELECIONADA
        If Not clsPPAGrupoUnidadeGestora.Consolidado Then

            ' A non-consolidated group restricts definitions to its own managing units.
            funMontaSql = funMontaSql & " AND Def.cdUnidadeGestora in " & clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora

        End If
        If glfUsaTerceiroNivel Then
            locCdUnidadeOr = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9") & sCHARPONTO & Replace(glfMascaraTerceiroNivel, cgZERO, "9")
        Else
            locCdUnidadeOr = "99" & sCHARPONTO & Replace(glfMascaraUnidade, cgZERO, "9")
        End If

        ' The classification filter applies only when the field differs from the dotted all code.
        If locCdUnidadeOr <> mskClassificacaoInstitucional.Text Then
            locCdUnidadeOr = mskClassificacaoInstitucional.Text

            ' Splits the dotted code into organ, unit and department. For "03.012.05" the organ is
            ' "03", the unit "012" and the department "05"; for "03.012" the department is absent;
            ' for text without a period the whole text is taken as the organ.
            If InStr(locCdUnidadeOr, sCHARPONTO) > 0 Then
                locCdUnidadeOrBanco = Mid(locCdUnidadeOr, sCHARL1, InStr(locCdUnidadeOr, sCHARPONTO) - sCHARL1)

                pos = InStr(locCdUnidadeOr, sCHARPONTO)

                locCdUnidadeOr = Mid(locCdUnidadeOr, pos + sCHARL1, Len6(locCdUnidadeOr))
            Else
                locCdUnidadeOrBanco = locCdUnidadeOr
            End If

            If pos > sCHARL0 Then
                pos = InStr(locCdUnidadeOr, sCHARPONTO)
                If pos > sCHARL0 Then
                    locdepto = Mid(locCdUnidadeOr, sCHARL1, InStr(locCdUnidadeOr, sCHARPONTO) - sCHARL1)
                    locCdUnidadeOr = Mid(locCdUnidadeOr, pos + sCHARL1, Len6(locCdUnidadeOr))
                Else
                    locdepto = locCdUnidadeOr
                End If
            Else
                locCdUnidadeOr = Nothing
                locdepto = Nothing
            End If

            If pos > sCHARL0 Then
                locunica = locCdUnidadeOr
                locCdUnidadeOr = Nothing
            End If

            funMontaSql = funMontaSql & " AND Prog.cdOrgao = " & Val(locCdUnidadeOrBanco)

            If locdepto <> Nothing Then
                funMontaSql = funMontaSql & " AND Prog.cdUnidade = " & Val(locdepto)
            End If

            ' The department filter is added only when the PPA uses a third level.
            If glfUsaTerceiroNivel And locunica <> Nothing Then
                funMontaSql = funMontaSql & "AND Prog.cdDepartamento = " & Val(locunica)
            End If
        End If

        If Trim(mskcdPrograma.Text) <> "99999" Then
            funMontaSql = funMontaSql & " AND Prog.cdprograma = " & Val(mskcdPrograma.Text)
        End If
        funMontaSql = funMontaSql & "  ORDER BY Prog.cdPrograma"

        Return funMontaSql
    End Function

    ''' <summary>
    ''' Print entry point: checks the version or reference date required by the position, then runs
    ''' settings, views, query and printing in that order, and drops the views on both the normal
    ''' and the error path.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        On Error GoTo Erro_sbbButtonBar_Click
        If optPosicaoDados(1).Value = sCHARVERDADEIRO Then
            If supCampoPreenchido(mskNrVersao) = sCHARFALSO Then
                Exit Sub
            End If

        ElseIf optPosicaoDados(2).Value = sCHARVERDADEIRO Then

            If supCampoPreenchido(mskDtReferencia) = sCHARFALSO Then

                Exit Sub
            End If
        End If

        ' Reloads the group object so the SQL reflects the group code currently shown.
        mskCdGrupoUG_Leave()

        Call subParametroRelatorio()

        Call subViewsPPA()

        glbSQL = Nothing

        glbSQL = funMontaSql()

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpProgramas) Then
            GoTo Erro_sbbButtonBar_Click
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Tipo Planilha Relatorio - H-Horizontal ; V-Vertical
        glfTipoPlanilha = FunTipoPlanilha()

        'Programas
        If snpProgramas.EOF = True Then
            Call supSMsgBox("Não existem dados para impressão com as opções selecionadas!", 48)
        Else
            Call subImprimeRelatorio()
        End If

        snpProgramas.Close()

        Call subExcluiViewsPPA(locnmView)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supLimpaForm(Me)
        Exit Sub

' On error the message is shown, the views are dropped and the spreadsheet is finalized before the
' form is cleared.
Erro_sbbButtonBar_Click:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), CRITICO)
        Call subExcluiViewsPPA(locnmView)
        Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        Call supLimpaForm(Me)
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Writes the spreadsheet: report header tags, title rows and column widths, then for each
    ''' program a fixed sequence of blocks followed by a page break. The closing comments and the
    ''' page setup come after the last program.
    ''' </summary>
    Public Sub subImprimeRelatorio()
        Dim locNumString               As String
        Dim loctamanho                 As Short
        Dim locJustificativa           As String
        Dim locDsJustificativaPRog     As String
        Dim locsdepartamento           As String
        Dim locCdUnidadeOr             As String

        ' Layout tags read by the report engine; the page header and footer tags are appended
        ' below.
        locNumString = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:1><REPETE:07>"

        ' Numero da Pagina
        locNumString = locNumString & "<CABECALHODIREITO=" & _
                      "Página: <@PaginaAtual@> de <@PaginaFinal@>" & vbCr & _
                      "<@Data@> <@Hora@>" & ">"

        'Rodapé Notas de Rodapé
        locNumString = locNumString & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">" & ">"

        ' fugPublicaTB receives the exercise year range and the group code, so the group field
        ' must hold a number here.
        locNumString = fugPublicaTB(locNumString, CShort(glbExercicio), 4, 1, 23, CStr(CDate6("01/01/" & CStr(glbExercicio))), CStr(CDate6("31/12/" & CStr(glbExercicio))), CShort(mskcdGrupoUG.Text))

        'Inicializacao do XLS e Imprime o Cabeçalho da Empresa
        If (Not supXLSInicializaRelatorio(loccdRelatorio, locNumString, True)) = 0 Then

            locLinhaXLS = 1
            'Cabeçalho
            Call ImprimeCabecalhoPPA()

            'Dimensiona as colunas
            Call supXLSAjustaColuna(1, 50)
            ' Column 2 gets width 0; it holds the "Nº" labels printed next to the codes.
            Call supXLSAjustaColuna(2, 0)
            Call supXLSAjustaColuna(3, 10)
            Call supXLSAjustaColuna(4, 10)
            Call supXLSAjustaColuna(5, 12)

            Do While snpProgramas.EOF = sCHARFALSO

                Call ImprimeCabecalhoFundamentoLegal()

                locJustificativa = sCHARLIVRE

                Call supXLSImprimeCelula("PROGRAMA", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSPulaLinha(1, locLinhaXLS)
                Call supXLSImprimeCelula(Trim(snpProgramas("dsPrograma").Value), _
                                         locLinhaXLS, 1, "J", 0, 0, _
                                         "", 0, 0, "S", 0, "", False, 0)

                Call supXLSAjustaLinha(locLinhaXLS, 50)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)

                Call supXLSPulaLinha(2, locLinhaXLS)
                Call supXLSImprimeCelula("CÓDIGO DO PROGRAMA", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSImprimeCelula("Nº", locLinhaXLS, 2, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)

                Call supXLSImprimeCelula(snpProgramas("cdPrograma"), locLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 99, "###0", False, 0)

                Call supXLSPulaLinha(2, locLinhaXLS)
                Call supXLSImprimeCelula("UNIDADE RESPONSÁVEL PELO PROGRAMA", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSPulaLinha(1, locLinhaXLS)
                'Imprime Unidade gestora e seu departamento
                If snpProgramas("cdDepartamento").Value <> sCHARL0 Then
                    locCdUnidadeOr = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & locnmView, "cdOrgao@cdUnidade@cdDepartamento" _
                                                        , snpProgramas("cdOrgao").Value & "@" &
                                                          snpProgramas("cdUnidade").Value & "@" &
                                                          snpProgramas("cdDepartamento").Value, "dsOrgaoUnidade")
                Else
                    If snpProgramas("cdUnidade").Value <> sCHARL0 Then
                        locCdUnidadeOr = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & locnmView, "cdOrgao@cdUnidade@cdDepartamento" _
                                                        , snpProgramas("cdOrgao").Value & "@" &
                                                          snpProgramas("cdUnidade").Value & "@" &
                                                           "0", "dsOrgaoUnidade")
                    ElseIf snpProgramas("cdOrgao").Value <> sCHARL0 Then
                        locCdUnidadeOr = funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "QueryPPAOrgaoUnidade" & locnmView, "cdOrgao@cdUnidade@cdDepartamento" _
                                                        , snpProgramas("cdOrgao").Value & "@" & _
                                                           "0@0", "dsOrgaoUnidade")
                    End If
                End If
                Call supXLSImprimeCelula(Trim(locCdUnidadeOr), locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

                Call supXLSPulaLinha(2, locLinhaXLS)
                Call supXLSImprimeCelula("CÓDIGO DA UNIDADE RESPONSÁVEL PELO PROGRAMA", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSImprimeCelula("Nº", locLinhaXLS, 2, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                If glfUsaTerceiroNivel Then
                    locsdepartamento = Format6(snpProgramas("cdOrgao").Value, "00", 0, 0) & sCHARPONTO & _
                                       Format6(snpProgramas("cdUnidade").Value, glfMascaraUnidade, 0, 0) & sCHARPONTO & _
                                       Format6(snpProgramas("cdDepartamento").Value, glfMascaraTerceiroNivel, 0, 0)
                Else
                    locsdepartamento = Format6(snpProgramas("cdOrgao").Value, "00", 0, 0) & sCHARPONTO & _
                                       Format6(snpProgramas("cdUnidade").Value, glfMascaraUnidade, 0, 0)
                End If

                ' The leading apostrophe keeps the dotted code as text in the spreadsheet instead
                ' of a number.
                Call supXLSImprimeCelula("'" & locsdepartamento, locLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)

                Call supXLSPulaLinha(2, locLinhaXLS)
                Call supXLSImprimeCelula("OBJETIVO", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSPulaLinha(1, locLinhaXLS)
                ' Tabs and line breaks are removed so the text wraps inside one merged cell.
                locJustificativa = Replace(Replace(Replace(Trim(snpProgramas("dsObjetivo").Value), Chr(9), ""), Chr(10), ""), Chr(13), "")
                Call supXLSImprimeCelula(locJustificativa, locLinhaXLS, 1, "J", 0, 0, "", 0, 0, "S", 0, "", False, 0)
                Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
                ' Row height is raised only for objectives longer than 70 characters.
                If Len6(locJustificativa) > 70 Then
                    Call supXLSAjustaLinha(locLinhaXLS, CalculaAltura(CShort(Len6(locJustificativa))))
                End If

                Call supXLSPulaLinha(1, locLinhaXLS)
                Call supXLSImprimeCelula("JUSTIFICATIVA", locLinhaXLS, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
                Call supXLSPulaLinha(1, locLinhaXLS)

                locDsJustificativaPRog = Replace(Replace(Replace(Trim(snpProgramas("DsJustificativaPRog").Value), Chr(9), ""), Chr(10), ""), Chr(13), "")

                loctamanho = Len6(locDsJustificativaPRog)

                If loctamanho > NumMaxCaractersCelula Then 'começar o programa uma nova coluna
                    Call MontaCelulaJustificativa(locDsJustificativaPRog, loctamanho)
                Else
                    Call ImprimeJustificativa(loctamanho, locDsJustificativaPRog)
                End If


                Call supXLSPulaLinha(1, locLinhaXLS)

                ' Reset so that a program without metas prints its cost at the current row.
                locLinAux = 0

                'ImprimeMetaPrograma

                glbSQL = Nothing

                glbSQL = funMontaSQLMetasPrograma()

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpIndicadores) Then
                    Exit Sub
                End If

                ' When indicators exist, subImprimeMetasPrograma moves locLinAux below its
                ' forecast block.
                If snpIndicadores.EOF = sCHARFALSO Then

                    Call subImprimeMetasPrograma()

                    snpIndicadores.Close()
                End If

                'IMPRIME CUSTO ESTIMADO DO PROGRAMA
                If locLinAux = 0 Then
                    locLinAux = locLinhaXLS
                End If

                glbSQL = Nothing

                glbSQL = funMontaSQLCustoEstimadoPrograma()

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If

                If glbSnapShot.EOF = sCHARFALSO Then

                    Call subImprimeCustostimadoPrograma()
                    glbSnapShot.Close()
                End If

                Call supXLSPulaLinha(1, locLinAux)

                ' The next program continues from the row after the cost line.
                locLinhaXLS = locLinAux

                snpProgramas.MoveNext()

                'CONDIÇÃO NECESSÁRIO, POIS OCORRERA A CRIAÇÃO DE UMA PAGINA A MAIS NO FINAL DO PROCESSO DE IMPRESSÃO
                If snpProgramas.EOF = sCHARFALSO Then
                    Call supXLSNovaPagina(locLinhaXLS)
                End If
            Loop
            Call ImprimeComentarioFinal()

            Call supXLSAjustaPagina(glbNrMargemEsquerda, glbNrMargemDireita, _
                                    glbNrMargemSuperior, glbNrMargemInferior, _
                                    glbNrMargemCabecSuperior, glbNrMargemCabecInferior, _
                                    glbNrOrientacao, _
                                    100)

            Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        End If

    End Sub

    ''' <summary>
    ''' Asks the user service for the sheet orientation configured for the authenticated user.
    ''' </summary>
    Private Function FunTipoPlanilha() As TipoPlanilhaEnu
        Dim lObjUsuarioServico As GARMETIX.Financeira.Aplicacao.IUsuarioServico = New GARMETIX.Financeira.Aplicacao.UsuarioServico(False)
        Return lObjUsuarioServico.ObterTipoPlanilha(glbcdUsuarioAutentica, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Writes the cost line at locLinAux with the label shaded across columns 1 to 5 and the total
    ''' in column 5 merged with column 4; a null total prints as 0.
    ''' </summary>
    Private Sub subImprimeCustostimadoPrograma()
        Call supXLSImprimeCelula("CUSTO TOTAL ESTIMADO PARA O PROGRAMA", locLinAux, 1, "E", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSPintaCelulas(locLinAux, 1, locLinAux, 5, 15, 0)
        Call supXLSImprimeCelula(If(IsNull(glbSnapShot("totalValor").Value), 0, glbSnapShot("totalValor")), _
                                 locLinAux, 5, "D", 0, 0, "", 0, 0, "", 7, "", False, 0)
        Call supXLSAgrupaCelulas(locLinAux, 4, locLinAux, 5, 0, True)
    End Sub
    ''' <summary>
    ''' Sums the item values of the current program, joining each item to its organ, unit and
    ''' department row and managing unit. The operation and record-type filters must stay in step
    ''' with funMontaSql so the cost covers the same rows.
    ''' </summary>
    Private Function funMontaSQLCustoEstimadoPrograma() As String
        Dim lxSelect As String

        lxSelect = Nothing

        lxSelect = lxSelect & " SELECT SUM(Valor) as TotalValor"
        lxSelect = lxSelect & " FROM QueryPPADefinicaoProjAtividadeItens" & locnmView & " Def"
        lxSelect = lxSelect & "     ,QueryPPAOrgaoUnidade" & locnmView & " OrUn"
        lxSelect = lxSelect & " WHERE cdPrograma = " & snpProgramas("cdPrograma").Value
        lxSelect = lxSelect & "       AND Def.cdOrgao = OrUn.cdOrgao "
        lxSelect = lxSelect & "       AND Def.cdUnidade = OrUn.cdUnidade"
        lxSelect = lxSelect & "       AND Def.cdDepartamento = OrUn.cdDepartamento"
        ' Pre-2010 views keep one unit row per exercise, so the item year must match it.
        If LocAnoInicio < 2010 Then
            lxSelect = lxSelect & "    AND orUn.DtExercicio = Def.DtAnoExercicio "
        End If
        lxSelect = lxSelect & "       AND Def.cdUGClassificacaoInstitucional = OrUn.cdUnidadeGestora"
        If optAlteracaoProg.Value = sCHARVERDADEIRO Then
            lxSelect = lxSelect & "    AND Def.idOperacao = 'A'"
        ElseIf optInclusao.Value = sCHARVERDADEIRO Then
            lxSelect = lxSelect & "    AND Def.idOperacao = 'I'"
        ElseIf optExclusao.Value = sCHARVERDADEIRO Then
            lxSelect = lxSelect & "    AND Def.idOperacao = 'E'"
        Else
            lxSelect = lxSelect & "    AND Def.idOperacao <> 'E'"
        End If

        If optPosicaoDados(1).Value And chkListarDadosAcumulados.Value = VBRUN.CheckBoxConstants.vbChecked Then

        ElseIf optConsiderarDados(0).Value Then

            lxSelect = lxSelect & "    AND Def.idTipoRegistro = " & cgEnviadoLeg
        ElseIf optConsiderarDados(1).Value Then
            lxSelect = lxSelect & "    AND Def.idTipoRegistro = " & cgAlteracaoLeg
        Else

            lxSelect = lxSelect & "    AND Def.idTipoRegistro = 0"
        End If
        funMontaSQLCustoEstimadoPrograma = lxSelect

    End Function
    ''' <summary>
    ''' Writes two tables for the current program. The current and target index table starts at
    ''' locLinhaXLS, and the four-year forecast table starts at locLinhaXLS + RecordCount + 2. For
    ''' example, with data from row 30 and 3 indicators, the forecast title goes to row 35, leaving
    ''' rows 33 and 34 empty.
    ''' </summary>
    Private Sub subImprimeMetasPrograma()

        Call supXLSImprimeCelula("METAS", locLinhaXLS, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 48, 0)

        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("Indicadores", locLinhaXLS, 1, "C", 0, 1, "", 0, 0, "C", 0, "", False, 0)
        Call supXLSImprimeCelula("Unidade", locLinhaXLS, 3, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula("Índice", locLinhaXLS, 4, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula("Índice", locLinhaXLS, 5, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)

        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0, False)
        Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 15, 0)

        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("de Medida", locLinhaXLS, 3, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula("Recente", locLinhaXLS, 4, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula("Futuro", locLinhaXLS, 5, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        ' Merges the "Indicadores" header down across both header rows.
        Call supXLSAgrupaCelulas(locLinhaXLS - 1, 1, locLinhaXLS, 1, 0, False)
        Call supXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 15, 0)
        Call supXLSPulaLinha(1, locLinhaXLS)
        locLinAux = snpIndicadores.RecordCount
        locLinAux = locLinhaXLS + locLinAux + 2

        Call supXLSImprimeCelula("PREVISÃO DA EVOLUÇÃO DOS INDICADORES POR EXERCÍCIO", locLinAux, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinAux, 1, locLinAux, 5, 0, False)
        Call supXLSPintaCelulas(locLinAux, 1, locLinAux, 5, 48, 0)
        Call supXLSPulaLinha(1, locLinAux)
        Call supXLSImprimeCelula("Indicadores", locLinAux, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        ' The forecast columns are the PPA start year and the three following years.
        Call supXLSImprimeCelula(LocAnoInicio, locLinAux, 2, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula(LocAnoInicio + 1, locLinAux, 3, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula(LocAnoInicio + 2, locLinAux, 4, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSImprimeCelula(LocAnoInicio + 3, locLinAux, 5, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)

        Call supXLSPintaCelulas(locLinAux, 1, locLinAux, 5, 15, 0)
        Call supXLSPulaLinha(1, locLinAux)

        ' Each indicator writes one row in each table, advancing both cursors together.
        Do While snpIndicadores.EOF = sCHARFALSO
            Call supXLSImprimeCelula(snpIndicadores("dsIndicador"), _
                                     locLinhaXLS, 1, "E", 0, 0, "", 0, 0, "", 0, "", True, 0)
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 2, 0, False)

            ' The unit column shows the measurement symbol and falls back to the unit description
            ' when the symbol is null.
            If IsNull(snpIndicadores("dsSimbolo").Value) Then
                locDsUnidade = snpIndicadores("dsUnidade").Value
            Else
                locDsUnidade = snpIndicadores("dsSimbolo").Value
            End If

            Call supXLSImprimeCelula("'" & locDsUnidade, locLinhaXLS, 3, "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndiceAtual"), _
                                     locLinhaXLS, 4, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndicePrevisto"), _
                                     locLinhaXLS, 5, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSPulaLinha(1, locLinhaXLS)
            Call supXLSImprimeCelula(snpIndicadores("dsIndicador"), locLinAux, 1, _
                                     "E", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndiceAno1"), locLinAux, 2, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndiceAno2"), locLinAux, 3, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndiceAno3"), locLinAux, 4, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSImprimeCelula(snpIndicadores("nrIndiceAno4"), locLinAux, 5, "C", 0, 0, "", 0, 0, "", 99, "##0.00", False, 0)
            Call supXLSPulaLinha(1, locLinAux)
            snpIndicadores.MoveNext()
        Loop

    End Sub
    ''' <summary>
    ''' Selects the current program's indicators with their measurement units.
    ''' </summary>
    Private Function funMontaSQLMetasPrograma() As String

        Dim lxSelect As String

        lxSelect = Nothing

        lxSelect = lxSelect & " SELECT * FROM QueryPPAIndicadores" & locnmView & " as P"
        lxSelect = lxSelect & "               LEFT JOIN PPAUnidadesMedida"
        lxSelect = lxSelect & "                      ON PPAUnidadesMedida.cdCodigo = P.cdUnidade"
        lxSelect = lxSelect & " WHERE cdPrograma = " & snpProgramas("cdPrograma").Value

        If Val(glfDtInicio) >= 2010 Then
            ' From 2010 on only the latest base year not after the PPA start year is kept; with
            ' none the filter uses year 0.
            lxSelect = lxSelect & " AND dtAnoBase = COALESCE((SELECT MAX(dtAnoBase) FROM QueryPPAIndicadores" & locnmView & " WHERE dtAnoBase <= " & glfDtInicio & " AND cdPrograma = " & snpProgramas("cdPrograma").Value & "),0)"
        End If

        funMontaSQLMetasPrograma = lxSelect

    End Function


    ''' <summary>
    ''' Splits an over-long justification into rows. The first row ends at the last cgPONTO found
    ''' within the first NumMaxCaractersCelula characters, and the rest follows on the next row. For
    ''' example, 1500 characters with that mark at position 1000 give a 1000-character row and a
    ''' 500-character row.
    ''' </summary>
    Private Sub MontaCelulaJustificativa(ByVal parExpressao As String, _
                                         ByVal parTamanho As Short)
        Dim locExpressao       As String
        Dim locTamanhoExpressao As Short
        Dim loctamanhoExREST   As Short
        Dim locExpressaoREST   As String
        Dim locposEspaco       As Integer
        Dim locControlaProcess As Short

        locExpressao = Strings.Left(parExpressao, NumMaxCaractersCelula)
        locControlaProcess = 0

        ' InStrR gives 0 when there is no mark, so the first piece is then empty.
        locposEspaco = InStrR(locExpressao, cgPONTO, 0)

        locExpressao = Strings.Left(locExpressao, locposEspaco)
        locTamanhoExpressao = Len6(locExpressao)

        locExpressaoREST = Strings.Right(parExpressao, Len6(parExpressao) - locTamanhoExpressao)
        loctamanhoExREST = Len6(locExpressaoREST)

        Do While loctamanhoExREST > 0
            Call ImprimeJustificativa(locTamanhoExpressao, locExpressao)

            If loctamanhoExREST > parTamanho Then
                locExpressao = Strings.Left(locExpressaoREST, parTamanho)
                locTamanhoExpressao = Len6(locExpressao)

                locExpressaoREST = Strings.Right(locExpressao, Len6(locExpressao) - (Len6(locExpressaoREST) - Len6(locExpressao)))

                loctamanhoExREST = Len6(locExpressaoREST)
            Else
                locExpressao = locExpressaoREST

                locTamanhoExpressao = Len6(locExpressao)

                ' The first pass over the remainder records its length; on the next pass the same
                ' length stops the loop, so the remainder is printed once.
                If locTamanhoExpressao <> locControlaProcess Then
                    locControlaProcess = locTamanhoExpressao
                Else
                    loctamanhoExREST = 0
                End If

            End If

            Call supXLSPulaLinha(1, locLinhaXLS)
        Loop


    End Sub

    ''' <summary>
    ''' Returns the position of the last occurrence of sFind, or 0 when it is absent; for example,
    ''' "a.b.c" searched for "." gives 4.
    ''' </summary>
    Function InStrR(ByVal sTarget As String, ByVal sFind As String, _
                    ByVal iCompare As Integer) As Integer
        Dim iTemp As Integer
        Dim iLast As Integer

        iTemp = InStr(1, sTarget, sFind, iCompare)

        Do While iTemp <> 0
            iLast = iTemp
            iTemp = InStr(iLast + 1, sTarget, sFind, iCompare)
        Loop

        InStrR = iLast
    End Function
    ''' <summary>
    ''' Writes text justified and wrapped in columns 1 to 5 merged. The row height is 37 plus
    ''' CalculaAlturaCelula, since subtracting a negative adds it; for 500 characters that is 37 +
    ''' 47 = 84.
    ''' </summary>
    Public Sub ImprimeJustificativa(ByVal parTamanhoExpressao As Short, ByVal parExpressao As String)


        Call supXLSImprimeCelula(parExpressao, locLinhaXLS, 1, "J", 0, 0, "", 0, 0, "S", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        If parTamanhoExpressao > 1 Then
            Call supXLSAjustaLinha(locLinhaXLS, 37 - -CalculaAlturaCelula(parTamanhoExpressao))
        End If

    End Sub
    ''' <summary>
    ''' Allows 9.35 height units per 100 characters; for 500 characters this is 46.75, which rounds
    ''' to 47 on conversion to Short.
    ''' </summary>
    Public Function CalculaAlturaCelula(ByVal parTamanho As Short) As Short
        CalculaAlturaCelula = (parTamanho / 100) * 9.35
    End Function

    ''' <summary>
    ''' Resets every filter to its default (group 9999 consolidated, initial position, the current
    ''' PPA from the global data, "all" classification and program), unless focus is in the version
    ''' field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        'Tratamento de limpar para não limpar depois de digitar a versão
        If ActiveControl6 IsNot mskNrVersao Then

            glfDtInicio = sCHARL0
            ocxcdChavePrimaria.Enabled = sCHARVERDADEIRO

            lblPPA.Caption = sCHARLIVRE

            lblStatus.Caption = sCHARLIVRE

            mskNrVersao.Text = sCHARLIVRE

            mskDtReferencia.Text = sCHARLIVRE
            locdtReferencia = sCHARLIVRE

            mskcdGrupoUG.Text = "9999"
            txtdsGrupoUG.Caption = "CONSOLIDADO"

            mskClassificacaoInstitucional.Text = sCHARLIVRE
            lblClassificacaoInstitucional.Caption = sCHARLIVRE
            mskcdPrograma.Text = sCHARLIVRE
            lbldsPrograma.Caption = sCHARLIVRE

            glfVersao = 0
            optPosicaoDados(0).Value = sCHARVERDADEIRO

            ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
            If glbDadosPPA.DataInicial < 2010 Then
                fraConsiderarDados.Enabled = sCHARFALSO
                optConsiderarDados(0).Value = sCHARFALSO
                optConsiderarDados(1).Value = sCHARFALSO
            Else
                fraDadosVersao.Caption = "Dados da Alteração Legal"
                ' If the frame check fails, the reset stops before the option defaults and
                ' CarregaInformacaoPadrao run.
                If funVerificaFrameConsiderarDados(Me, CShort(ocxcdChavePrimaria.Text), locVersao, 0) = sCHARFALSO Then
                    Exit Sub
                End If
            End If
            optInicial.Value = sCHARVERDADEIRO
            optAlteracaoProg.Value = sCHARFALSO
            optInclusao.Value = sCHARFALSO
            optExclusao.Value = sCHARFALSO
            sbbButtonBar.ButtonEnabled("Imprime") = sCHARVERDADEIRO


            Call CarregaInformacaoPadrao()
            Call supVoltaCampo(ocxcdChavePrimaria)
        End If
    End Sub

    ''' <summary>
    ''' Writes the title rows from row 2 down. The considered-data line is added only when one of
    ''' those options is chosen, and the block ends with a blank row.
    ''' </summary>
    Public Sub ImprimeCabecalhoPPA()
        'Linha 2 
        locLinhaXLS = 2
        Call supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        'Linha 3 
        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("Planejamento Orçamentário - PPA", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        'Linha 5 
        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("Anexo II - Descrição dos Programas Governamentais/Metas/Custos", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)

        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("PPA " & LocAnoInicio & " à " & LocAnoFim, locLinhaXLS, 1, "C", 0, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        Call supXLSPulaLinha(1, locLinhaXLS)
        If optConsiderarDados(0).Value = sCHARVERDADEIRO Then
            Call supXLSImprimeCelula("Dados Enviados ao Legislativo", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
            Call supXLSPulaLinha(1, locLinhaXLS)
        ElseIf optConsiderarDados(1).Value = sCHARVERDADEIRO Then
            Call supXLSImprimeCelula("Dados Aprovados pelo Legislativo", locLinhaXLS, 1, "C", 0, 0, "", 0, 0, "", 0, "", False, 0)
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
            Call supXLSPulaLinha(1, locLinhaXLS)
        End If
        Call supXLSPulaLinha(1, locLinhaXLS)
    End Sub

    ''' <summary>
    ''' Routes the button bar's extra "Configura" event to the configuration form and reports any
    ''' exception.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select

        Catch Exc As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), CRITICO)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the per-program header: on 2010+ PPAs a line with situation, legal basis, date and
    ''' type, then the group and classification lines.
    ''' </summary>
    Public Sub ImprimeCabecalhoFundamentoLegal()
        Dim snpPPAVersao      As DAORecordset
        Dim loadesPPA         As String
        Dim locFundamento     As String
        Dim locTipo           As String
        Dim locData           As String
        Dim lbtamanho         As Integer
        ' The horizontal sheet uses the smaller font so the long line fits the width.
        If glfTipoPlanilha = TipoPlanilhaEnu.Horizontal Then
            lbtamanho = 9
        Else
            lbtamanho = 10
        End If

        If glfDtInicio >= 2010 Then

            loadesPPA = "Situação: " & funBuscaStatusPPA(ocxcdChavePrimaria.Text, locVersao)

            glbSQL = "SELECT dtalteracao, NRFUNDAMENTOLEGAL, NRFUNDAMENTOLEGALLDO, IDFUNDAMENTOLEGAL, idFundamentoLegalleippa,idFundamentoLegalleildo , idFundamentoLegalLDO ,idStatusPPA, NRFUNDAMENTOLEGALLEIPPA, NRFUNDAMENTOLEGALLEILDO"
            glbSQL = glbSQL & " FROM PPAVERSAO"
            If glbModuloLDO Then
                ' In the LDO module the key field is matched against the reference year instead of
                ' the PPA key.
                glbSQL = glbSQL & " WHERE dtAnoReferencia = " & ocxcdChavePrimaria.Text
            Else
                glbSQL = glbSQL & " WHERE cdChaveprimaria = " & ocxcdChavePrimaria.Text
            End If
            glbSQL = glbSQL & " AND NRVERSAO = " & locVersao

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpPPAVersao) Then
                Exit Sub
            End If

            If snpPPAVersao.EOF = sCHARFALSO Then

                locData = "Data: " & Format6(snpPPAVersao("dtAlteracao").Value, "dd/mm/yyyy", 0, 0)

                ' Approved, legislated and LDO-tramitation versions report the law fields; any
                ' other status reports the base legal-basis fields. The PPA module flag picks the
                ' PPA or LDO variant of either pair.
                If snpPPAVersao("idStatusPPA").Value = enuStatusPPA.Aprovada Or _
                   snpPPAVersao("idStatusPPA").Value = enuStatusPPA.Legislada Or _
                   snpPPAVersao("idStatusPPA").Value = enuStatusPPA.TramitacaoLDO Then

                    If glbModuloPPA = sCHARVERDADEIRO Then
                        locFundamento = "Fundamento Legal: " & snpPPAVersao("nrFundamentoLegalLeiPPA").Value
                        locTipo = "Tipo: " & funRetornaTipoFundamentoLegal(snpPPAVersao("idFundamentoLegalLeiPPA").Value)
                    Else
                        locFundamento = "Fundamento Legal: " & snpPPAVersao("nrFundamentoLegalLeiLDO").Value
                        locTipo = "Tipo: " & funRetornaTipoFundamentoLegal(snpPPAVersao("idFundamentoLegalLeiLDO").Value)
                    End If

                Else
                    If glbModuloPPA = sCHARVERDADEIRO Then
                        locFundamento = "Fundamento Legal: " & snpPPAVersao("nrFundamentoLegal").Value
                        locTipo = "Tipo: " & funRetornaTipoFundamentoLegal(snpPPAVersao("idFundamentoLegal").Value)
                    Else
                        locFundamento = "Fundamento Legal: " & snpPPAVersao("nrFundamentoLegalLDO").Value
                        locTipo = "Tipo: " & funRetornaTipoFundamentoLegal(snpPPAVersao("idFundamentoLegalLDO").Value)
                    End If


                End If
            End If

            snpPPAVersao.Close()


            Call supXLSImprimeCelula(loadesPPA & Space(10) & locFundamento & Space(10) & locData & Space(5) & locTipo, locLinhaXLS, 1, "E", lbtamanho, 1, "", 0, 0, "", 0, "", False, 0)
            Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
            Call supXLSPulaLinha(1, locLinhaXLS)

        End If

        Call supXLSImprimeCelula("Unidade Gestora: " & mskcdGrupoUG.Text & "-" & txtdsGrupoUG.Caption, locLinhaXLS, 1, "E", 10, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        Call supXLSPulaLinha(1, locLinhaXLS)
        Call supXLSImprimeCelula("Classificação Institucional: " & mskClassificacaoInstitucional.Text & "-" & lblClassificacaoInstitucional.Caption, locLinhaXLS, 1, "E", 10, 1, "", 0, 0, "", 0, "", False, 0)
        Call supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 5, 0, False)
        Call supXLSPulaLinha(1, locLinhaXLS)

        Call supXLSPulaLinha(1, locLinhaXLS)

    End Sub

End Class
