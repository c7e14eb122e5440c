' Edits the type 1 integration setup, one ICTIPO row per exercise month and year, and copies or
' deletes the matching per-period rows of the related IC tables. Form_Load puts the newest period
' in the period field and sends TAB, so the field's Leave handler validates the period and
' subLeitura fills the controls. Grava updates or inserts the ICTIPO row and the
' ParametrosIntegracaoGPCP row in one transaction. Copia duplicates a period into another through
' temporary tables, and Exclui clears the period and the later months of its year, then rebuilds
' the period from the month before. Most steps share glbSQL and glbSnapShot, so each result must
' be read before the next query replaces it.
Option Explicit On

Imports VB = Microsoft.VisualBasic

#Region "Imports dos TypesLibrary"
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORMS
Imports GP.Comum.modComum
Imports GP.Comum.modComum.Comum
#End Region

Partial Public Class frmTipoIntegracaoIC
    Inherits frmBase

    Dim snpParametrosIntegracao As DAORecordset
    ''' <summary>
    ''' Holds the type 1 ICTIPO row of the period on screen. subLeitura opens it, reads it again
    ''' near its end to set the buttons, and does not close it there.
    ''' </summary>
    Dim snpTipoIntegracao As DAORecordset
    ''' <summary>
    ''' A nonzero value makes Grava build an INSERT into ICTIPO; zero makes it build an UPDATE of
    ''' the period on screen. subLeitura sets it to zero whenever it loads an existing row.
    ''' </summary>
    Dim glfInIncluir As Short
    ''' <summary>
    ''' This field and the next keep the cdOrganogramaContabil and cdNivelEstruturaTipoDespesa
    ''' values that subLeitura last loaded. subLimpaForm resets both to 0.
    ''' </summary>
    Dim glfCdOrganogramaAnt As Short
    Dim glfCdNivelQuebraAnt As Short
    Dim glfCdIndicadorAnt As Short
    ''' <summary>
    ''' Filled by txtdsCaminho_Leave when it splits a program path at its last backslash into a
    ''' directory part and a file part.
    ''' </summary>
    Dim glfNmDiretorio As String
    Dim glfNmArquivo As String

#Region "Variável Público Módulo"
    ''' <summary>
    ''' Rows shown by the copy grid. trgCamposCopia_Fetch serves columns 1 to 5 of an entry from its
    ''' campo1 to campo5 members.
    ''' </summary>
    Private glfTabelaCopia() As typQualquer
#End Region

    ''' <summary>
    ''' Copies the rows of one integration type and origin year in parTabelaWorkCopia into the
    ''' destination year, staging them in parTabelaWork. SELECT INTO creates the work table, UPDATE
    ''' restamps type and year, INSERT appends the rows back to the source table, and DROP removes
    ''' the work table. Returns -1 only when all four commands succeed. Any failing command exits
    ''' with the default 0 and leaves the earlier commands' effects in place. parTabelaWork must not
    ''' exist beforehand, because SELECT INTO creates it.
    ''' </summary>
    Private Function funCopiaTabelaIC(ByVal parTabelaWork As String, ByVal parTabelaWorkCopia As String, ByVal parCdTipoIntegracao As Short, ByVal parNrAnoExercicioOrigem As Short, ByVal parNrAnoExercicioDestino As Short, Optional ByVal parCdNivelEstruturaLancamento As String = "") As Short
        Dim strFiltro As String = ""

        ' An optional structure level narrows the copy. It is appended without quotes, so it must
        ' be numeric text such as "3".
        If parCdNivelEstruturaLancamento <> "" Then
            strFiltro = " AND cdNivelEstruturaLancamento = " & parCdNivelEstruturaLancamento
        End If

        glbSQL = "SELECT * INTO " & parTabelaWork & " FROM " & parTabelaWorkCopia & " WHERE cdTipoIntegracao = " & parCdTipoIntegracao & " AND nrAnoExercicio = " & parNrAnoExercicioOrigem & strFiltro
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Function

        glbSQL = "UPDATE " & parTabelaWork & " SET cdTipoIntegracao = " & parCdTipoIntegracao & ", nrAnoExercicio = " & parNrAnoExercicioDestino
        ' For ICTIPO the copy is also renamed and demoted. The description becomes the type label
        ' plus the destination year, for example "Integração CP 2026" for type 1. The default
        ' flag, organogram and integration level are reset to 0. The label is written into
        ' txtdsTipo as a side effect, and any other type code keeps whatever text txtdsTipo
        ' already holds.
        If UCase(parTabelaWorkCopia) = "ICTIPO" Then
            If parCdTipoIntegracao = 1 Then
                txtdsTipo.Text = "Integração CP"
            ElseIf parCdTipoIntegracao = 2 Then
                txtdsTipo.Text = "Integração Benner"
            End If
            ' Single quotes in the description are doubled so the text stays inside the SQL
            ' literal.
            glbSQL = glbSQL & ", dsTipoIntegracao ='" & Replace(txtdsTipo.Text, "'", "''") & " " & parNrAnoExercicioDestino & "'"
            glbSQL &= ", inIntegracaoPadrao = 0 "
            glbSQL &= ", cdOrganogramaContabil = 0 "
            glbSQL &= ", nrNivelIntegracao = 0 "
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Function

        glbSQL = "INSERT INTO " & parTabelaWorkCopia & " SELECT * FROM " & parTabelaWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Function

        glbSQL = "DROP TABLE " & parTabelaWork
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Function

        funCopiaTabelaIC = -1
    End Function

    ''' <summary>
    ''' Returns the dsLegendalTela column of the ICEstruturaLancamento row for the given type and
    ''' level. It returns an empty string when no row matches and Nothing when the query itself
    ''' fails. The row is read through snpWork, which is closed before returning.
    ''' </summary>
    Public Function funBuscaDescricaoEstrutura(ByVal parTipoIntegracao As Short, ByVal parNivel As Short) As String
        glbSQL = "SELECT * FROM ICEstruturaLancamento WHERE cdTipoIntegracao = "
        glbSQL &= parTipoIntegracao
        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & parNivel
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Function

        If Not snpWork.EOF Then
            funBuscaDescricaoEstrutura = snpWork("dsLegendalTela").Value
        Else
            funBuscaDescricaoEstrutura = ""
        End If
        snpWork.Close()
    End Function

    ''' <summary>
    ''' Blanks cdTipoDespesa in each ICEvento row that still holds the previous level. The level is
    ''' turned into text, its quotes are doubled by supDuplicaAspas, and it is placed between double
    ''' quotes in the WHERE clause.
    ''' </summary>
    Private Sub subAlteraEventoContabil(ByVal parNivelAnt As Short)
        glbSQL = "UPDATE ICEvento SET cdTipoDespesa = ''"
        glbSQL = glbSQL & " WHERE cdTipoDespesa = """ & supDuplicaAspas(CStr(parNivelAnt)) & """"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Reports whether any ICEvento row still uses the previous level as its cdTipoDespesa, but
    ''' only when the level changes. If parNivelEstruturaAtual converts to the same number as
    ''' parNivelEstruturaAnt, no query runs and the default False is returned.
    ''' parNivelEstruturaAtual must be numeric text, because CShort raises on anything else.
    ''' </summary>
    Public Function funPossuiEvento(ByVal parNivelEstruturaAtual As String, ByVal parNivelEstruturaAnt As Short) As Boolean
        If CShort(parNivelEstruturaAtual) <> parNivelEstruturaAnt Then
            glbSQL = "SELECT * FROM ICEvento "
            glbSQL = glbSQL & " WHERE cdTipoDespesa = """ & supDuplicaAspas(CStr(parNivelEstruturaAnt)) & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Function

            If Not snpWork.EOF Then
                funPossuiEvento = True
            Else
                funPossuiEvento = False
            End If
            snpWork.Close()
        End If
    End Function

    ''' <summary>
    ''' Takes the year of the reference date glbDtRef as the current exercise. For example, a
    ''' reference date in March 2025 yields 2025.
    ''' </summary>
    Private Function subExercicioAtual() As Short
        subExercicioAtual = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
    End Function

    ''' <summary>
    ''' Asks glbGenericas to complete the combo text from the list items as the user types.
    ''' </summary>
    Private Sub cboidIntegracao_Change() Handles cboidIntegracao.Change
        Try
            glbGenericas.CompletaComboBox(cboidIntegracao)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub cboidIntegracao_Enter() Handles cboidIntegracao.Enter
    End Sub

    ''' <summary>
    ''' Only item 2, "Integra via rede" in the list built by subLeitura, uses a path. Any other
    ''' choice disables and empties the path field, so Grava then writes an empty dsCaminho.
    ''' </summary>
    Private Sub cboidIntegracao_Leave() Handles cboidIntegracao.Leave
        Try
            If Not supValidaCampo(cboidIntegracao) Then Exit Sub
            If Not supCampoPreenchido(cboidIntegracao) Then Exit Sub

            If cboidIntegracao.ListIndex = 2 Then
                txtdsCaminho.Enabled = True
            Else
                txtdsCaminho.Enabled = False
                txtdsCaminho.Text = ""
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Item 1, "Indicador Funcional", is the only reference kind that takes an indicator code. Any
    ''' other choice disables the indicator field and clears the text that Grava would write to
    ''' cdIndicador.
    ''' </summary>
    Private Sub cboLocContabil_Click() Handles cboLocContabil.Click
        Try
            If cboLocContabil.ListIndex = 1 Then
                txtIndicadoFuncional.DisableCaptionDescription = False
                txtIndicadoFuncional.Enabled = True
            Else
                txtIndicadoFuncional.DisableCaptionDescription = True
                txtIndicadoFuncional.Enabled = False
                txtIndicadoFuncional.Text = ""
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With the indicator reference chosen, focus moves on to the indicator field. This is skipped
    ''' when the user left the combo for the button bar or the combo is disabled, so a toolbar click
    ''' is not interrupted.
    ''' </summary>
    Private Sub cboLocContabil_Leave() Handles cboLocContabil.Leave
        Try
            If cboLocContabil.ListIndex = 1 Then
                If Me.ActiveControl6 Is sbbButtonBar Then Exit Sub
                If Not cboLocContabil.Enabled Then Exit Sub
                supVoltaCampo(txtIndicadoFuncional)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Delete is switched on at each activation. subLeitura and subLimpaForm later set it from the
    ''' period's situation.
    ''' </summary>
    Private Sub Form_Activate()
        Try
            sbbButtonBar.ButtonEnabled("Exclui") = True
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup over the type 1 ICTipo periods, newest first. The lookup takes its
    ''' title, columns and SQL from the glb globals set here and returns the chosen MesAno value in
    ''' glbItemSelect.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles mskNrAnoExercicio.ButtonClick
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Data] [Situação]"
            glbRetorno = "MesAno"
            ' The month is padded by prefixing '0' and keeping the rightmost seven characters.
            ' Month 3 of 2025 gives '03/2025'. Month 12 gives '012/2025', whose right seven
            ' characters are '12/2025'.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao FROM ICTipo"
            glbSQL &= " WHERE cdTipoIntegracao = 1"
            glbSQL &= " ORDER BY nrAnoExercicio Desc, nrMesExercicio Desc"
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was cancelled, and focus returns to the
            ' field. After a choice, TAB is sent so the Leave handler validates and loads the
            ' period.
            If glbItemSelect <> "" Then
                mskNrAnoExercicio.Text = VB6Methods.Format6(glbItemSelect, "MMYYYY", 0, 0)
            Else
                supVoltaCampo(mskNrAnoExercicio)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the period field is entered empty, it is prefilled with the nrAnoExercicio of the type
    ''' 1 row flagged -1 as default, highest year first. The call without a recordset argument
    ''' leaves its rows in glbSnapShot, which is read and closed here.
    ''' </summary>
    Private Sub msknrAnoExercicio_Enter() Handles mskNrAnoExercicio.Enter
        Try
            If Trim(mskNrAnoExercicio.Text) = "" Then
                glbSQL = "Select * from IcTipo"
                glbSQL &= " where cdTipoIntegracao = 1"
                glbSQL &= " and inIntegracaoPadrao = -1 "
                glbSQL &= " order by nrAnoExercicio desc"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)
                If Not glbSnapShot.EOF Then
                    mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
                End If
                glbSnapShot.Close()
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed period and loads it. An empty field clears the whole form. Periods
    ''' outside the two date limits are refused, and so is a period with no type 1 ICTIPO row. On
    ''' success, subLeitura fills the form and the field is disabled, so the period cannot change
    ''' until subLimpaForm enables it again.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles mskNrAnoExercicio.Leave
        Try
            If Not supValidaCampo(mskNrAnoExercicio) Then Exit Sub
            If Not supCampoPreenchido(mskNrAnoExercicio) Then
                supLimpaForm(Me)
                Exit Sub
            End If

            ' The text is rebuilt as a first-of-month date and formatted as yyyymm so it can be
            ' compared with the limits as a number. For example, "032025" becomes "03/2025", then
            ' "01/03/2025", then 202503, which lies between 175302 and 251201.
            If CDbl(VB6Methods.Format6("01/" & VB6Methods.Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If

            If CDbl(VB6Methods.Format6("01/" & VB6Methods.Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & VB6Methods.Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If

            ' A second year check strips the month digits from the raw text. Five characters such
            ' as "32025" are kept from position 2, and six such as "032025" from position 3,
            ' giving "2025" either way.
            If CDbl(If(VB6Methods.Len6(mskNrAnoExercicio.Text) = 5, Mid(mskNrAnoExercicio.Text, 2), Mid(mskNrAnoExercicio.Text, 3))) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & VB6Methods.Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", 48)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If

            glbSQL = "SELECT inSituacao FROM ICTIPO "
            glbSQL &= "WHERE cdTipoIntegracao = 1"
            ' Month and year come from the formatted text read as a dd/mm/yyyy date. Most period
            ' queries in this form repeat this same conversion.
            glbSQL = glbSQL & " AND nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Mês e Ano do Exercício não cadastrado.", 48)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If
            glbSnapShot.Close()

            subLeitura()
            mskNrAnoExercicio.Enabled = False
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Copia button, using the period on screen as the origin. The origin year may not
    ''' be later than the current calendar year. The loop shows the period picker modally and takes
    ''' the destination from glbMesAnoExercicio. A destination with no type 1 ICTIPO row is copied
    ''' directly, and an open one ('A') is replaced only after the user confirms.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Dim rsTipo As DAORecordset
        Try
            Dim intMesOrigem, intAnoOrigem, intMesDestino, intAnoDestino As Short

            Select Case parEvento
                Case "Copia"
                    glbMesAnoExercicio = ""
                    If Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))) > Year(Today) Then
                        supSMsgBox("A cópia só pode ser realizada de períodos do Exercício atual.", 48)
                        Exit Sub
                    End If

                    If Not supCampoPreenchido(mskNrAnoExercicio) Then Exit Sub

                    Do
                        glbMesAnoExercicio = ""
                        glbMesAnoExercicioAtual = mskNrAnoExercicio.FormattedText
                        IntegracaoContabilForms.frmMesAnoExercicio.Show(1, Nothing)
                        ' An empty answer means the picker was cancelled, and Exit Select leaves
                        ' both the loop and the Select.
                        If glbMesAnoExercicio = "" Then Exit Select

                        ' Origin and destination are split into month and year shorts. For
                        ' example, "03/2025" gives month 3 and year 2025.
                        intMesOrigem = CShort(Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "mm/yyyy", 0, 0))))
                        intAnoOrigem = CShort(Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "mm/yyyy", 0, 0))))
                        Dim strMesAnoDestino As String = VB6Methods.Format6(glbMesAnoExercicio, "mm/yyyy", 0, 0)
                        intMesDestino = CShort(Month(CDate(VB6Methods.Format6(strMesAnoDestino, "mm/yyyy", 0, 0))))
                        intAnoDestino = CShort(Year(CDate(VB6Methods.Format6(strMesAnoDestino, "mm/yyyy", 0, 0))))

                        glbSQL = "SELECT nrMesExercicio,nrAnoExercicio,inSituacao FROM ICTIPO "
                        glbSQL &= "WHERE cdTipoIntegracao = 1 "
                        glbSQL = glbSQL & " AND nrMesExercicio = " & intMesDestino
                        glbSQL = glbSQL & " AND nrAnoExercicio = " & intAnoDestino
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsTipo) Then Exit Sub

                        ' This query's row count, the number of ICTIPO rows with a non-empty
                        ' situation, stays in glbSnapShot. It is passed to subCopiaRegistro as
                        ' parinSituacao, where zero makes the copy restart organogram numbering at
                        ' 1.
                        glbSQL = "SELECT 1 FROM ICtipo"
                        glbSQL &= " WHERE inSituacao <> ''"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

                        If rsTipo.EOF Then
                            InstanciaProgressoCria("", 1, False, "Iniciando Cópia do Registro.", " ", "Verificando...", "", False)
                            subCopiaRegistro(intMesOrigem, intAnoOrigem, intMesDestino, intAnoDestino, CShort(glbSnapShot.RecordCount))
                            InstanciaProgressoDestroi()
                            subLimpaForm()
                            supSMsgBox("Término do processo de cópia.", 48)
                            supVoltaCampo(mskNrAnoExercicio)
                            Exit Do
                        ElseIf rsTipo("INSITUACAO").Value = "A" Then
                            ' Style 52 asks a Yes/No question with a warning icon, and 6 is the
                            ' Yes answer. On Yes, the destination period is first deleted from
                            ' every copied table, so the copy does not add a second set of rows.
                            If supFMsgBox("Mês e Ano do Exercício já existe, deseja continuar a cópia?", 52, 0) = 6 Then
                                InstanciaProgressoCria("", 1, False, "Iniciando Cópia do Registro.", " ", "Verificando...", "", False)
                                subDeletaRegistro(intMesDestino, intAnoDestino)
                                subCopiaRegistro(intMesOrigem, intAnoOrigem, intMesDestino, intAnoDestino, CShort(glbSnapShot.RecordCount))
                                InstanciaProgressoDestroi()
                                subLimpaForm()
                                supSMsgBox("Término do processo de cópia.", 48)
                                supVoltaCampo(mskNrAnoExercicio)
                            End If
                            Exit Do
                        ElseIf rsTipo("INSITUACAO").Value = "E" Then
                            supSMsgBox("Mês e Ano do Exercício já está Encerrado.", 48)
                        ElseIf rsTipo("INSITUACAO").Value = "F" Then
                            supSMsgBox("Mês e Ano do Exercício já está Fechado.", 48)
                        Else
                            Exit Do
                        End If
                    Loop

                    rsTipo.Close()
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one period (parMesExercicio/parAnoExercicio) into another
    ''' (parMesExercicioCop/parAnoExercicioCop) across nine IC tables, one batch per table. Each
    ''' batch selects the origin rows into a temporary table, sets their period columns and inserts
    ''' them back into the source table. A failing batch ends the copy at that table. Callers either
    ''' delete the destination with subDeletaRegistro first or copy only when the destination has no
    ''' type 1 ICTIPO row.
    ''' </summary>
    Private Sub subCopiaRegistro(ByVal parMesExercicio As Short, ByVal parAnoExercicio As Short, ByVal parMesExercicioCop As Short, ByVal parAnoExercicioCop As Short, ByVal parinSituacao As Short)
        Dim intCdOrganograma As Short
        Dim intSemSituacao As Short
        Dim vntAnoExercicioCop As Object = parAnoExercicioCop
        Dim vntMesExercicioCop As Object = parMesExercicioCop
        Dim vntNomeTabela As Object = Nothing

        ' intSemSituacao becomes -1 when no ICTIPO row anywhere has a non-empty situation. It is
        ' read before the copy adds the new 'A' row and decides the ICCfgCategoriaEconomica
        ' cleanup at the end.
        glbSQL = "SELECT inSituacao FROM ICTIPO"
        glbSQL &= " WHERE inSituacao <> ''"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            intSemSituacao = -1
        End If
        glbSnapShot.Close()

        'ICTIPO
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        ' Each temporary name is "TMP" plus the seconds since midnight as six digits; for example,
        ' 45296.7 seconds gives TMP045297. Steps within the same second produce the same name, so
        ' each table is dropped before the next name is made.
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICTIPO", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICTipo"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        ' The copied period row loses its closing date and gets situation 'A' and the destination
        ' month and year.
        glbSQL &= " UPDATE " & vntNomeTabela & " SET dtEncerramento = NULL, "
        ' Organogram numbering: if the destination year is later than the origin year, or
        ' parinSituacao is 0, the copy uses organogram 1. Otherwise it uses the highest
        ' cdOrganograma of the origin year plus 1. For example, copying 03/2025 to 04/2025 with
        ' organograms 1 and 2 in 2025 gives 3, while 12/2025 to 01/2026 gives 1. A missing or NULL
        ' maximum counts as 1, giving 2.
        If vntAnoExercicioCop > parAnoExercicio Or parinSituacao = 0 Then
            glbSQL &= " cdOrganogramaContabil = 1,"
        Else
            If Not supCreateRecordset("SELECT MAX(cdOrganograma) As cdOrganograma FROM ICLotacaoOrganograma Where nrAnoExercicio = " & parAnoExercicio, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                If IsNull(glbSnapShot("cdOrganograma").Value) Then
                    intCdOrganograma = 1
                Else
                    intCdOrganograma = CShort(glbSnapShot("cdOrganograma").Value)
                End If
            Else
                intCdOrganograma = 1
            End If
            glbSnapShot.Close()
            glbSQL = glbSQL & " cdOrganogramaContabil = " & (intCdOrganograma + 1) & ","
        End If
        glbSQL &= " inSituacao = 'A', nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        ' INSERT with SELECT * depends on the temporary table having the source's columns in the
        ' same order, which SELECT INTO from that table provides.
        glbSQL &= " INSERT INTO ICTIPO SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICESTRUTURALANCAMENTO
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICESTRUTURALANCAMENTO", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICESTRUTURALANCAMENTO"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICESTRUTURALANCAMENTO SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICESTRUTURALANCAMENTOCODIGO
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICESTRUTURALANCAMENTOCODIGO", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICESTRUTURALANCAMENTOCODIGO"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICESTRUTURALANCAMENTOCODIGO SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICEstruturaLancamentoRegistro
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICEstruturaLancamentoRegistro", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICEstruturaLancamentoRegistro"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICEstruturaLancamentoRegistro SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICLotacaoOrganograma
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICLotacaoOrganograma", "", "", False)
        ' Only the organogram rows named by the origin period's cdOrganogramaContabil are copied.
        ' The subquery picks that ICTipo row by month and year alone.
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio
        glbSQL &= " AND cdOrganograma = ("
        glbSQL &= " SELECT cdOrganogramaContabil FROM ICTipo"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ");"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET "
        ' Applies the same rule as the ICTIPO step, so the copied organogram number matches the
        ' cdOrganogramaContabil just written to the new ICTIPO row. ICLotacaoOrganograma has not
        ' changed since that step, so the maximum is the same. If no row comes back,
        ' intCdOrganograma keeps the value from the ICTIPO step.
        If vntAnoExercicioCop > parAnoExercicio Or parinSituacao = 0 Then
            glbSQL &= " cdOrganograma = 1,"
        Else
            If Not supCreateRecordset("SELECT MAX(cdOrganograma) As cdOrganograma FROM ICLotacaoOrganograma Where nrAnoExercicio = " & parAnoExercicio, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                If IsNull(glbSnapShot("cdOrganograma").Value) Then
                    intCdOrganograma = 1
                Else
                    intCdOrganograma = CShort(glbSnapShot("cdOrganograma").Value)
                End If
            End If
            glbSnapShot.Close()
            glbSQL = glbSQL & " cdOrganograma = " & (intCdOrganograma + 1) & ","
        End If
        glbSQL &= " nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICLotacaoOrganograma SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICLocalContabil
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICLocalContabil", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICLocalContabil"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICLocalContabil SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICEVENTO
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICEVENTO", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICEVENTO"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICEVENTO SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICLotacao
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICLotacao", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICLotacao"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICLotacao SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        subDestroiTabelaTemp(vntNomeTabela)

        'ICCategoriaEconomica
        vntNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        InstanciaProgressoCria(" ", 1, False, "Copiando Exercício...", "ICCategoriaEconomica", "", "", False)
        glbSQL = "SELECT * INTO " & vntNomeTabela & " FROM ICCategoriaEconomica"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " UPDATE " & vntNomeTabela & " SET nrAnoExercicio = " & vntAnoExercicioCop & ", nrMesExercicio = " & vntMesExercicioCop & "; "
        glbSQL &= " INSERT INTO ICCategoriaEconomica SELECT * FROM " & vntNomeTabela
        If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub

        ' When no ICTIPO row had a situation before this copy, every ICCfgCategoriaEconomica row
        ' except the two listed codes is deleted. The ICCategoriaEconomica temporary table is
        ' dropped only after this cleanup.
        If intSemSituacao = -1 Then
            glbSQL = "Delete * from ICCfgCategoriaEconomica"
            glbSQL &= " where cdCategoriaEconomica not in ('3190','3191')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        End If
        subDestroiTabelaTemp(vntNomeTabela)
    End Sub

    ''' <summary>
    ''' Lookup of the organograms in ICLotacaoOrganograma for the period on screen, one row per code
    ''' labelled "Organograma N", highest first. The chosen code fills the field and a matching
    ''' description.
    ''' </summary>
    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Organograma Contábil"
            glbNomeTabela = "ICLotacaoOrganograma"
            glbCampo = "@cdOrganograma nmLotacao"
            glbTamanhoColunas = "10 15"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"
            glbSQL = "SELECT distinct cdOrganograma, 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao  FROm ICLotacaoOrganograma "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL &= " ORDER BY cdOrganograma Desc "
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = CStr(glbItemSelect)
                mskcdOrganograma.Description = "Organograma " & glbItemSelect
            Else
                supVoltaCampo(mskcdOrganograma)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles delete. After the authorisation check, a field value not above the year of glbDtRef
    ''' is refused. On confirmation, a transaction starts. If a type 1 ICTIPO row exists for the
    ''' period, the period and all later months of the same year are removed from six tables. Then
    ''' the period is emptied and rebuilt as a copy of the previous month. Any failed range delete
    ''' rolls back and exits.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

            ' Val reads the whole field text as one number, and that number is compared with the
            ' year of the reference date.
            If Val(mskNrAnoExercicio.Text) <= Year(CDate(glbDtRef)) Then
                supSMsgBox("A Integração Contábil com o Ano do Exercício menor ou igual ao Ano de Competência não pode ser excluída.", 48)
                Exit Sub
            End If

            If supFMsgBox("Confirma a exclusão dos dados da Integração Contábil da competência " & mskNrAnoExercicio.FormattedText & "?", 52, 0) = 6 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                supBeginTrans()

                glbSQL = "Select * from ICTipo"
                glbSQL &= " where cdTipoIntegracao = 1"
                glbSQL = glbSQL & " AND nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                    supRollback()
                    Exit Sub
                End If

                ' Range deletes use nrMesExercicio >= month within the same year. For 05/2025 they
                ' remove months 5 to 12 of 2025 and leave earlier months and other years alone.
                If Not snpWork.EOF Then
                    glbSQL = "DELETE * FROM ICLotacaoOrganograma "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE * FROM ICLocalContabil "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE * FROM ICEVENTO "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE * FROM ICLotacao "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE * FROM ICCategoriaEconomica "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    glbSQL = "DELETE * FROM ICMovimento "
                    glbSQL = glbSQL & "WHERE nrMesExercicio >= " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' ICTipo uses > instead, so the period's own row survives this step and is
                    ' removed by subDeletaRegistro below. The structure tables are not in the
                    ' range deletes at all; only their rows for this period go, through
                    ' subDeletaRegistro.
                    glbSQL = "DELETE * FROM ICTipo "
                    glbSQL = glbSQL & "WHERE nrMesExercicio > " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    glbSQL = glbSQL & "  AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If
                End If
                snpWork.Close()

                ' The period is emptied in all nine tables and refilled from the month before.
                ' DateAdd of -1 month turns 05/2025 into 04/2025 and 01/2025 into 12/2024; in the
                ' second case the later destination year makes the copy use organogram 1.
                ' parinSituacao is fixed at 1, so within one year the organogram becomes the
                ' origin year's maximum plus 1.
                subDeletaRegistro(CShort(Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))), CShort(Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))))
                subCopiaRegistro(CShort(Month(CDate(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, mskNrAnoExercicio.FormattedText), "dd/mm/yyyy", 0, 0)))), CShort(Year(CDate(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, mskNrAnoExercicio.FormattedText), "dd/mm/yyyy", 0, 0)))), CShort(Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))), CShort(Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))), 1)

                InstanciaProgressoDestroi()
                supSMsgBox("A exclusão dos dados foi concluída com sucesso.", 64)
                supLimpaForm(Me)
                ' The commit runs after the success message and the form reset.
                supCommitTrans()
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one period from the nine tables that subCopiaRegistro fills, in a single batch. The
    ''' ICTipo delete here filters only on month and year, not on integration type.
    ''' </summary>
    Private Sub subDeletaRegistro(ByVal parMesExercicio As Short, ByVal parAnoExercicio As Short)
        glbSQL = "DELETE FROM ICTipo "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICESTRUTURALANCAMENTO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICESTRUTURALANCAMENTOCODIGO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICEstruturaLancamentoRegistro "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICLotacaoOrganograma "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICLocalContabil "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICEVENTO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICLOTACAO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        glbSQL &= " DELETE FROM ICCategoriaEconomica "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & parMesExercicio
        glbSQL = glbSQL & " AND nrAnoExercicio = " & parAnoExercicio & ";"
        supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Saves the form. Required fields are checked first, plus the indicator when the reference is
    ''' "Indicador Funcional" and the path for combo item 2. For organogram codes above 100, the
    ''' Nivel table must show a break level and a "Local Contábil" level. The ICTIPO row and
    ''' ParametrosIntegracaoGPCP are then written inside one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim intPosLocalContabil As Short
        On Error GoTo TrataErro
        Dim intAlteracao As Short
        Dim strReferencia As String = ""

        If Not supCampoPreenchido(txtdsTipo) Then Exit Sub
        If Not supCampoPreenchido(mskNrAnoExercicio) Then Exit Sub
        If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub
        If Not supCampoPreenchido(mskNrNivel) Then Exit Sub

        If cboLocContabil.ListIndex = Procura_listindex(cboLocContabil, "Indicador Funcional") Then
            If Not supCampoPreenchido(txtIndicadoFuncional) Then Exit Sub
        End If

        If cboidIntegracao.ListIndex = 2 Then
            If Not supCampoPreenchido(txtdsCaminho) Then Exit Sub
        End If

        ' For codes above 100, the positive cdOrganogramaQuebra row that sorts first supplies
        ' cdNivelQuebra. A missing row or a value of 0 leaves glbParametro at "0", and the save is
        ' refused.
        If Val(mskcdOrganograma.Text) > 100 Then
            glbSQL = "SELECT * FROM Nivel"
            glbSQL = glbSQL & " WHERE cdOrganograma =" & mskcdOrganograma.Text
            glbSQL &= "   AND cdOrganogramaQuebra > 0"
            glbSQL &= " ORDER BY cdOrganogramaQuebra DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

            glbParametro = "0"
            If Not glbSnapShot.EOF Then
                glbParametro = glbSnapShot("cdNivelQuebra").Value
            End If
            glbSnapShot.Close()

            If glbParametro = "0" Then
                supSMsgBox("Organograma e Nível devem estar no Organograma Contábil!", 48)
                Exit Sub
            End If

            ' Levels are read in cdNivel order, limited to break 0 or the break found. Each pass
            ' stores supTiraMascara's result for that level's mask in glbParametro. When "Local
            ' Contábil" is reached, intPosLocalContabil is one past the length of the previous
            ' level's value, or 1 if it is the first level. If it is never reached,
            ' intPosLocalContabil stays 0 and the save is refused.
            glbSQL = "SELECT * FROM Nivel"
            glbSQL = glbSQL & " WHERE cdOrganograma =" & mskcdOrganograma.Text
            If CDbl(glbParametro) > 0 Then
                glbSQL = glbSQL & "   AND (cdNivelQuebra = 0 or cdNivelQuebra = " & glbParametro & ")"
            End If
            glbSQL &= " ORDER BY cdNivel "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

            glbParametro = ""
            Do While Not glbSnapShot.EOF
                If glbSnapShot("dsNivel").Value = "Local Contábil" Then
                    intPosLocalContabil = VB6Methods.Len6(glbParametro) + 1
                    Exit Do
                End If
                glbParametro = supTiraMascara(glbSnapShot("dsMascara").Value, glbItemSelect)
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            If intPosLocalContabil = 0 Then
                supSMsgBox("Local Contábil deve estar no Organograma Contábil!", 48)
                Exit Sub
            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        supBeginTrans()

        ' inReferencia takes "I" for item 1, "V" for item 2, and a single space otherwise. The
        ' space is stored already quoted as "' '" so the INSERT can append it unchanged. The
        ' UPDATE turns it back into " " before quoting, so both write ' '.
        If cboLocContabil.ListIndex = 1 Then
            strReferencia = "I"
        ElseIf cboLocContabil.ListIndex = 2 Then
            strReferencia = "V"
        Else
            strReferencia = "' '"
        End If

        If glfInIncluir Then
            glbSQL = "INSERT INTO ICTIPO ("
            glbSQL &= "cdTipoIntegracao, "
            glbSQL &= "dsTipoIntegracao, "
            glbSQL &= "cdOrganogramaContabil,"
            glbSQL &= "cdNivelEstruturaTipoDespesa,"
            glbSQL &= "inIntegracaoPadrao,"
            glbSQL &= "nrNivelIntegracao,"
            glbSQL &= "nrNivelTotalizacao,"
            glbSQL &= "nrNivelCCusto,"
            glbSQL &= "cdCodigoNivelObrPatronal,"
            glbSQL &= "dsCaminhoExe,"
            glbSQL &= "nrMesExercicio,"
            glbSQL &= "nrAnoExercicio,"
            glbSQL &= "inReferencia"
            ' cdIndicador is listed and given a value only when the indicator reference is chosen,
            ' which keeps the column list and the value list the same length.
            If cboLocContabil.ListIndex = 1 Then
                glbSQL &= ",cdIndicador"
            End If
            glbSQL &= ", inAjustaLiquidoLocalDespesaInformada"
            glbSQL &= ", inFeriasAnaliticas"
            glbSQL &= ") VALUES ("
            ' A new row gets type 1, 0 for cdNivelEstruturaTipoDespesa, 1 for inIntegracaoPadrao,
            ' 0 for nrNivelTotalizacao and nrNivelCCusto, and a single space for
            ' cdCodigoNivelObrPatronal.
            glbSQL &= "1, "
            glbSQL = glbSQL & "'" & Replace(txtdsTipo.Text, "'", "''") & "', "
            glbSQL = glbSQL & mskcdOrganograma.Text & ", "
            glbSQL &= "0,"
            glbSQL &= "1,"
            glbSQL = glbSQL & mskNrNivel.Text & ","
            glbSQL &= "0,"
            glbSQL &= "0,"
            glbSQL &= "' ',"
            ' The path passes through TrataNulo, has its quotes doubled by supDuplicaAspas and is
            ' written between double quotes.
            glbSQL = glbSQL & """" & supDuplicaAspas(TrataNulo(txtdsCaminho.Text, "S")) & ""","
            glbSQL = glbSQL & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))) & ","
            glbSQL = glbSQL & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))) & ","
            If strReferencia = "' '" Then
                glbSQL &= strReferencia
            Else
                glbSQL = glbSQL & "'" & strReferencia & "'"
            End If
            If cboLocContabil.ListIndex = 1 Then
                glbSQL = glbSQL & "," & txtIndicadoFuncional.Text
            End If
            ' A checked box is stored as -1 and an unchecked one as 0, the values subLeitura maps
            ' back onto the boxes.
            glbSQL = glbSQL & "," & If(chkAjustarLiquidoLocalDespesaInformada.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
            glbSQL = glbSQL & "," & If(chkFeriasAnaliticas.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
            glbSQL &= ")"
            intAlteracao = 0
        Else
            If strReferencia = "' '" Then
                strReferencia = " "
            End If
            glbSQL = "UPDATE ICTIPO SET "
            glbSQL = glbSQL & "dsTipoIntegracao = '" & Replace(txtdsTipo.Text, "'", "''") & "', "
            glbSQL = glbSQL & "cdOrganogramaContabil = " & mskcdOrganograma.Text & ", "
            glbSQL &= "inIntegracaoPadrao = 1,"
            ' The update writes cdIndicador as quoted text in every case, an empty string when no
            ' indicator is set.
            glbSQL = glbSQL & "cdIndicador = '" & txtIndicadoFuncional.Text & "',"
            glbSQL = glbSQL & "nrNivelIntegracao = " & mskNrNivel.Text & ","
            glbSQL = glbSQL & "inReferencia = '" & strReferencia & "',"
            glbSQL = glbSQL & "dsCaminhoExe = """ & supDuplicaAspas(TrataNulo(txtdsCaminho.Text, "S")) & """"
            glbSQL = glbSQL & ", inAjustaLiquidoLocalDespesaInformada = " & If(chkAjustarLiquidoLocalDespesaInformada.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
            glbSQL = glbSQL & ", inFeriasAnaliticas = " & If(chkFeriasAnaliticas.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
            ' The update targets only the type 1 row of the period on screen.
            glbSQL &= " WHERE cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            intAlteracao = -1
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then
            supRollback()
        Else
            ' The parameter table is updated without a WHERE clause, so every row receives the
            ' values; subLeitura inserts a row when the table is empty. Combo items map to
            ' idIntegracao in reverse order: item 1 ("Integra via arquivo") becomes 3, item 2
            ' ("Integra via rede") becomes 2, and item 3 ("Não integra") becomes 1.
            glbSQL = "UPDATE ParametrosIntegracaoGPCP SET "
            If cboidIntegracao.ListIndex = 1 Then
                glbSQL = glbSQL & "idIntegracao = " & 3
            ElseIf cboidIntegracao.ListIndex = 2 Then
                glbSQL = glbSQL & "idIntegracao = " & 2
            ElseIf cboidIntegracao.ListIndex = 3 Then
                glbSQL = glbSQL & "idIntegracao = " & 1
            End If
            glbSQL &= ",dsCaminho ='" & Replace("" & TrataNulo(txtdsCaminho.Text, "S"), "'", "''") & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo ErroGravacao

            ' The log entry records ALT for an update and INC for an insert, both for type 1.
            supLogAtualizacao(sbbButtonBar.Menu, If(intAlteracao = -1, "ALT", "INC") & " ICTIPO-cdTipoIntegracao:1")
            supCommitTrans()
        End If

        ' The form is cleared both after a commit and after a rolled-back ICTIPO save.
        supLimpaForm(Me)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

' Reached when the parameter update fails. A supVerificaErro result of 1 retries the failing
' statement with Resume, and 2 clears the form. Any other result repeats the same check once more
' and then leaves.
ErroGravacao:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Select Case supVerificaErro(Err())
                    Case 1
                        Resume
                    Case 2
                        supLimpaForm(Me)
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
        End Select

' Runtime errors after On Error GoTo TrataErro land here and are passed to supTrataErro.
TrataErro:
        supTrataErro(Err(), Nothing)
    End Sub

    ''' <summary>
    ''' The Clear button turns off saving and copying, resets the controls, and returns focus to the
    ''' period field so a new period can be chosen.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Copia") = False
            subLimpaForm()
            supVoltaCampo(mskNrAnoExercicio)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the newest type 1 period, highest year then highest month, and shows it as MM/YYYY;
    ''' month 3 and year 2025 give "03/2025". The TAB key then leaves the field, so its Leave
    ''' handler validates and loads the period through subLeitura. With no period stored, the form
    ''' stays empty.
    ''' </summary>
    Private Sub Form_Load()
        Dim rsTipo As DAORecordset
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me)

            glbSQL = "SELECT cdTipoIntegracao, nrAnoExercicio, nrMesExercicio FROM ICTIPO "
            glbSQL &= " WHERE cdTipoIntegracao = 1 "
            glbSQL &= " ORDER BY nrAnoExercicio DESC,nrMesExercicio DESC "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsTipo) Then Exit Sub

            If Not rsTipo.EOF Then
                subLimpaForm()
                mskNrAnoExercicio.Text = VB6Methods.Format6(VB6Methods.Format6(rsTipo("nrMesExercicio").Value, "00", 0, 0) & "/" & VB6Methods.Format6(rsTipo("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
                modRotinas.SendKeys("{TAB}", False)
            End If
            rsTipo.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Before closing, looks in TipoIntegracao for a type 1 row flagged -1 as default, and closes
    ''' without asking if none is returned. Otherwise the loop looks for a row whose flag is truthy.
    ''' If none is found, a message is shown and Cancel is set to -1 to keep the form open.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Dim intPadrao As Short
        Try
            glbSQL = "SELECT *  FROM TipoIntegracao WHERE inIntegracaoPadrao = -1 AND cdTipoIntegracao = 1"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                If glbSnapShot("inIntegracaoPadrao").Value Then
                    intPadrao = -1
                    Exit Do
                End If
                glbSnapShot.MoveNext()
            Loop

            If Not intPadrao Then
                supSMsgBox("Selecione uma Integração Padrão!", 48)
                Cancel = -1
            End If
            glbSnapShot.Close()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the period in mskNrAnoExercicio into the controls and sets the buttons.
    ''' snpTipoIntegracao supplies description, organogram, indicator and situation. rsTipo, read
    ''' later with all columns, supplies the reference combo and the two check boxes. Both reads
    ''' take the period row as existing, which msknrAnoExercicio_Leave checks before calling.
    ''' </summary>
    Private Sub subLeitura()
        Dim rsTipo As DAORecordset
        Dim rsEvento As DAORecordset
        Dim rsLocalContabil As DAORecordset

        glfCdIndicadorAnt = 0

        glbSQL = "SELECT cdTipoIntegracao,dsTipoIntegracao,cdOrganogramaContabil,cdNivelEstruturaTipoDespesa,inGeraRateio,vlMaximoRateio,inIntegracaoPadrao,nrNivelIntegracao"
        glbSQL &= " ,nrNivelTotalizacao,nrNivelCCusto,cdCodigoNivelObrPatronal,dsCaminhoExe,nrAnoExercicio,cdUnidadeGestoraPM,inReferencia,cdIndicador,nrMesExercicio"
        ' Coalesce turns a NULL situation into '', which the button logic at the end handles like
        ' a closed or finished period.
        glbSQL &= " ,Coalesce(inSituacao,'') as inSituacao,dsMascaraOrganograma,inOpcaoFiltragemFolha,dtEncerramento,inOpcaoFiltragemProvisao,dsMascaraCatEconomica FROM ICTIPO WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpTipoIntegracao) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        sbbButtonBar.ButtonEnabled("Grava") = False

        ' Both combos are refilled on every read. Their item positions are the indexes that every
        ' other handler in this form tests.
        cboidIntegracao.Clear()
        cboLocContabil.Clear()
        cboidIntegracao.AddItem(" ", -1)
        cboidIntegracao.AddItem("Integra via arquivo", -1)
        cboidIntegracao.AddItem("Integra via rede", -1)
        cboidIntegracao.AddItem("Não integra", -1)
        cboLocContabil.AddItem(" ", -1)
        cboLocContabil.AddItem("Indicador Funcional", -1)
        cboLocContabil.AddItem("Vínculo Empregatício", -1)

        glfInIncluir = 0
        txtdsTipo.Text = snpTipoIntegracao("dsTipoIntegracao").Value
        txtdsTipo.DisableCaptionDescription = True
        mskNrAnoExercicio.Text = snpTipoIntegracao("nrAnoExercicio").Value
        mskcdOrganograma.Text = snpTipoIntegracao("cdOrganogramaContabil").Value

        ' The indicator is shown only when the reference is 'I' and cdIndicador is positive.
        If snpTipoIntegracao("inReferencia").Value = "I" And snpTipoIntegracao("cdIndicador").Value > 0 Then
            txtIndicadoFuncional.Text = snpTipoIntegracao("cdIndicador").Value
            txtIndicadoFuncional.Description = BuscaDescricao("IndicadorFuncional", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", "dsIndicador", "")
        End If

        ' A positive organogram code gets its "Organograma N" label from ICLotacaoOrganograma for
        ' this period; 0 clears the field.
        If Val(mskcdOrganograma.Text) > 0 Then
            glbSQL = "SELECT 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao  FROm ICLotacaoOrganograma "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL &= " ORDER BY cdOrganograma Desc "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                mskcdOrganograma.Description = glbSnapShot("nmLotacao").Value
            End If
        Else
            mskcdOrganograma.Clear()
        End If

        glfCdOrganogramaAnt = snpTipoIntegracao("cdOrganogramaContabil").Value
        glfCdNivelQuebraAnt = snpTipoIntegracao("cdNivelEstruturaTipoDespesa").Value

        ' The level field is set to 3 on every read, whatever is stored, and Grava writes it back
        ' as nrNivelIntegracao.
        mskNrNivel.Text = "3"

        glbSQL = "SELECT * FROM ICEvento WHERE cdTipoDespesa <> ' '"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
        If Not glbSnapShot.EOF Then
            glbSQL = "SELECT * FROM ICTipo WHERE inIntegracaoPadrao = -1 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub
        End If
        glbSnapShot.Close()

        ' When the parameter table is empty, a row with idIntegracao 0 is inserted, giving Grava's
        ' unfiltered UPDATE a row to change. Stored values map back to combo items: 1 selects item
        ' 3, 3 selects item 1, and 2 selects item 2.
        glbSQL = "SELECT * FROM ParametrosIntegracaoGPCP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Sub

        txtdsCaminho.Text = " "
        If glbSnapShot.EOF Then
            cboidIntegracao.ListIndex = 0
            glbSQL = "INSERT INTO ParametrosIntegracaoGPCP (idIntegracao) VALUES (0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then Exit Sub
        ElseIf glbSnapShot("idIntegracao").Value = 1 Then
            cboidIntegracao.ListIndex = 3
        ElseIf glbSnapShot("idIntegracao").Value = 3 Then
            cboidIntegracao.ListIndex = 1
        ElseIf glbSnapShot("idIntegracao").Value = 2 Then
            cboidIntegracao.ListIndex = 2
        End If

        glbSQL = "SELECT * FROM ICTIPO "
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsTipo) Then Exit Sub

        If Not rsTipo.EOF Then
            ' inReferencia ' ', 'I' and 'V' select items 0, 1 and 2. 'I' also enables the
            ' indicator field.
            If rsTipo("inReferencia").Value = " " Then
                cboLocContabil.ListIndex = 0
            ElseIf rsTipo("inReferencia").Value = "I" Then
                cboLocContabil.ListIndex = 1
                txtIndicadoFuncional.DisableCaptionDescription = False
                txtIndicadoFuncional.Enabled = True
            ElseIf rsTipo("inReferencia").Value = "V" Then
                cboLocContabil.ListIndex = 2
            End If
        End If

        ' Item 2 enables the path field; every other index, including -1, clears it.
        If cboidIntegracao.ListIndex = 2 Then
            txtdsCaminho.Enabled = True
        ElseIf cboidIntegracao.ListIndex <> 4 Then
            txtdsCaminho.Clear()
        End If

        ' glbSnapShot still holds the ParametrosIntegracaoGPCP row here, because the ICTIPO read
        ' in between went into rsTipo, so the stored dsCaminho is shown.
        If Not glbSnapShot.EOF Then
            txtdsCaminho.Text = glbSnapShot("dsCaminho").Value
        End If
        glbSnapShot.Close()

        ' If any ICEVENTO or ICLocalContabil row of the period has a nonzero cdReferencia, the
        ' reference combo and indicator are locked. A label then explains that the reference can
        ' no longer change.
        glbSQL = "SELECT cdReferencia from ICEVENTO "
        glbSQL = glbSQL & " WHERE  nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL &= " AND cdReferencia <> 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsEvento) Then Exit Sub

        glbSQL = "SELECT cdReferencia from ICLocalContabil"
        glbSQL = glbSQL & " WHERE  nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
        glbSQL &= " AND cdReferencia <> 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsLocalContabil) Then Exit Sub

        If Not rsEvento.EOF Or Not rsLocalContabil.EOF Then
            lbLocContabil.Enabled = False
            cboLocContabil.Enabled = False
            txtIndicadoFuncional.Enabled = False
            txtIndicadoFuncional.DisableCaptionDescription = True
            lblReferencia.Caption = "Não é possível alterar a Referência para Categoria Econômica e Local Contábil, pois já existem dados cadastrados."
            lblReferencia.Visible = True
        End If
        rsLocalContabil.Close()
        rsEvento.Close()

        ' rsTipo was read with SELECT *, so it carries the two flags that snpTipoIntegracao's
        ' column list leaves out. A stored -1 checks the box.
        chkAjustarLiquidoLocalDespesaInformada.Value = If(rsTipo("inAjustaLiquidoLocalDespesaInformada").Value = -1, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)
        chkFeriasAnaliticas.Value = If(rsTipo("inFeriasAnaliticas").Value = -1, VBRUN.CheckBoxConstants.vbChecked, VBRUN.CheckBoxConstants.vbUnchecked)

        If cboLocContabil.Enabled Then
            supVoltaCampo(cboLocContabil)
        End If

        ' Grava and Exclui are enabled only for a period whose situation is not 'F', 'E' or empty,
        ' and then only as supPermiteGravacao and supPermiteExclusao allow. Copia is enabled for
        ' any loaded period.
        If snpTipoIntegracao("INSITUACAO").Value = "F" Or snpTipoIntegracao("INSITUACAO").Value = "E" Or snpTipoIntegracao("INSITUACAO").Value = "" Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Else
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        End If

        If mskNrAnoExercicio.Text = "12009" Then
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

        sbbButtonBar.ButtonEnabled("Copia") = True
    End Sub

    ''' <summary>
    ''' Returns the form to its empty state. All three action buttons are turned off and the fields
    ''' cleared. The period field is enabled again, the stored organogram and level values are
    ''' reset, and neither combo has a selection.
    ''' </summary>
    Private Sub subLimpaForm()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonEnabled("Copia") = False

        txtdsTipo.Clear()
        txtdsTipo.DisableCaptionDescription = False
        mskNrAnoExercicio.Clear()
        mskNrAnoExercicio.Enabled = True
        txtIndicadoFuncional.Clear()
        txtIndicadoFuncional.Enabled = False
        mskcdOrganograma.Clear()
        mskcdOrganograma.Enabled = False
        mskcdOrganograma.Description = ""
        mskNrNivel.Clear()
        mskNrNivel.Description = ""
        lblFormaIntegração.Enabled = True
        cboidIntegracao.Enabled = True
        txtdsCaminho.Clear()
        txtdsCaminho.Caption = "Caminho do Banco de Dados do CP:"

        glfCdOrganogramaAnt = 0
        glfCdNivelQuebraAnt = 0

        chkAjustarLiquidoLocalDespesaInformada.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkFeriasAnaliticas.Value = VBRUN.CheckBoxConstants.vbUnchecked

        lbLocContabil.Enabled = True
        cboLocContabil.Enabled = True
        lblReferencia.Visible = False

        mskNrAnoExercicio.TabStop = True
        cboLocContabil.TabStop = False
        mskcdOrganograma.TabStop = True
        mskNrNivel.TabStop = False
        cboidIntegracao.TabStop = True

        cboidIntegracao.ListIndex = -1
        cboLocContabil.ListIndex = -1
    End Sub

    ''' <summary>
    ''' Checks that the typed organogram exists in ICLotacaoOrganograma for the period on screen,
    ''' and shows its label if so. An unknown code is blanked and focus returns to the field. The
    ''' code is placed without quotes, so it must be numeric.
    ''' </summary>
    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Try
            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub
            If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub

            glbSQL = "SELECT 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao  FROm ICLotacaoOrganograma "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(CDate(VB6Methods.Format6(mskNrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0)))
            glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL &= " ORDER BY cdOrganograma Desc "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                mskcdOrganograma.Description = glbSnapShot("nmLotacao").Value
            Else
                supSMsgBox("Código do Organograma inválido.", 48)
                mskcdOrganograma.Text = ""
                supVoltaCampo(mskcdOrganograma)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the dsLabelTela text of the VariavelCampo row with type 1 and the given number. It
    ''' returns an empty string when there is no such row or the query fails. PCampo is placed
    ''' without quotes, so it must be numeric text.
    ''' </summary>
    Private Function funProcuraCampo(ByVal PCampo As String) As String
        funProcuraCampo = ""
        glbSQL = "SELECT * FROM VariavelCampo WHERE cdVariavelTipo = 1 AND nrVariavelCampo = " & PCampo
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funProcuraCampo = glbSnapShot("dsLabelTela").Value
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns -1 when the system catalogue query returns any row for the given table name, and 0
    ''' otherwise. On Error Resume Next lets a failing query fall back to 0.
    ''' </summary>
    Private Function funProcuraTabela(ByVal PnmTabela As String) As Short
        funProcuraTabela = 0
        On Error Resume Next
        glbSQL = "SELECT syscolumns.name as name "
        glbSQL &= " FROM syscolumns, sysobjects"
        glbSQL = glbSQL & " WHERE sysobjects.name = """ & supDuplicaAspas(PnmTabela) & """"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            funProcuraTabela = -1
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Supplies cell text to the copy grid. Columns 1 to 5 read campo1 to campo5 of
    ''' glfTabelaCopia(Row), and any other column leaves Value as passed in.
    ''' </summary>
    Private Sub trgCamposCopia_Fetch(ByVal Row As Integer, ByVal col As Short, ByRef Value As String)
        Try
            Select Case col
                Case 1
                    Value = glfTabelaCopia(Row).campo1
                Case 2
                    Value = glfTabelaCopia(Row).campo2
                Case 3
                    Value = glfTabelaCopia(Row).campo3
                Case 4
                    Value = glfTabelaCopia(Row).campo4
                Case 5
                    Value = glfTabelaCopia(Row).campo5
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' For item 2, the directory picker frmCaminhoArquivo is shown modally with its file list
    ''' hidden, and the chosen directory is copied into the field. The file list is made visible
    ''' again before the picker unloads. When the combo holds exactly two items, an executable is
    ''' chosen through funSelecionaArquivo instead, and a cancelled choice empties the field.
    ''' </summary>
    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick
        Dim lngFlags As Integer
        Dim strTitulo As String = ""
        Dim intIndiceFiltro As Short
        Dim strFiltro As String = ""
        Dim intAcao As Short
        Try
            VB6Methods.DoEvents6()
            If cboidIntegracao.ListIndex = 2 Then
                frmCaminhoArquivo.filArquivo.Visible = False
                frmCaminhoArquivo.lblArquivo.Visible = False
                frmCaminhoArquivo.Show(1, Nothing)
                txtdsCaminho.Text = frmCaminhoArquivo.dirDiretorio.Path
                frmCaminhoArquivo.filArquivo.Visible = True
                frmCaminhoArquivo.lblArquivo.Visible = True
                VB6Methods.Unload6(frmCaminhoArquivo)
            ElseIf cboidIntegracao.ListCount = 2 Then
                lngFlags = 2048
                strTitulo = "Nome do Executável"
                intIndiceFiltro = 1
                strFiltro = "Executável (*.Exe)|*.Exe |"
                intAcao = 2
                If Not funSelecionaArquivo(lngFlags, "Exe", "*.Exe", strTitulo, intIndiceFiltro, strFiltro, intAcao) Then
                    txtdsCaminho.Text = ""
                Else
                    txtdsCaminho.Text = cmd.FileName
                End If
            End If
            supVoltaCampo(txtdsCaminho)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the file dialog cmd with the given settings until the chosen name contains "Exe" or
    ''' "Pif", searched case-insensitively anywhere in the path. Returns 0 when the dialog raises an
    ''' error, which cancelling does because CancelError is on, or when no name comes back;
    ''' otherwise it returns -1. For pAction other than 2, the file must also exist on disk.
    ''' </summary>
    Private Function funSelecionaArquivo(ByVal pFlags As Integer, ByVal pDefaultExt As String, ByVal pFilename As String, ByVal pDialogTitle As String, ByVal pFilterIndex As Short, ByVal pFilter As String, ByVal pAction As Short) As Short
        funSelecionaArquivo = -1
        Do
            On Error Resume Next
            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            cmd.Action = pAction
            If Err.Number <> 0 Then
                funSelecionaArquivo = 0
                Exit Function
            End If
            If cmd.FileName = "" Then
                funSelecionaArquivo = 0
                Exit Function
            End If
            If InStr(1, cmd.FileName, "Exe", CompareMethod.Text) <= 0 And InStr(1, cmd.FileName, "Pif", CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de .Exe ou .Pif.", 64)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        If pAction <> 2 Then
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                funSelecionaArquivo = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Lets through only backspace, tab, '-', '.', digits, ':', letters, '\' and '_'. Any other key
    ''' is discarded by setting KeyAscii to 0, so spaces and other punctuation cannot be typed.
    ''' </summary>
    Private Sub txtdsCaminho_KeyPress(ByRef KeyAscii As Short) Handles txtdsCaminho.KeyPress
        Try
            Select Case KeyAscii
                Case 8, 9, 45, 46, 48 To 57, 58, 65 To 90, 92, 95, 97 To 122
                Case Else
                    KeyAscii = 0
            End Select
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the path on leaving the field. For item 2, it must name an existing directory.
    ''' When the combo text is "Programa específico", the path must contain ".exe" and is split into
    ''' glfNmDiretorio and glfNmArquivo; for example, "C:\CP\prog.exe" gives "C:\CP\" and
    ''' "prog.exe". A file name starting with "." is refused. Dir with the normal attribute returns
    ''' the first file found in the directory, so an empty or missing directory is refused.
    ''' </summary>
    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave
        If Not supValidaCampo(txtdsCaminho) Then Exit Sub
        If Trim(txtdsCaminho.Text) = "" Then Exit Sub

        On Error GoTo TrataErro

        If cboidIntegracao.ListIndex = 2 Then
            If VB6Methods.Dir6(txtdsCaminho.Text, FileAttribute.Directory) = "" Then
                supSMsgBox("Caminho/Arquivo não encontrado!", 48)
                supVoltaCampo(txtdsCaminho)
            End If
            Exit Sub
        End If

        If cboidIntegracao.Text = "Programa específico" Then
            If InStr(1, txtdsCaminho.Text, ".exe", CompareMethod.Text) <= 0 Then
                supSMsgBox("Extensão do arquivo difere de .Exe!", 48)
                supVoltaCampo(txtdsCaminho)
                Exit Sub
            End If

            glfNmDiretorio = ""
            glfNmArquivo = ""
            ' Scanning backwards, the first position from which InStr finds a backslash is the
            ' last backslash. Without any backslash, the whole text becomes the file name.
            For intPosicao As Short = VB6Methods.Len6(txtdsCaminho.Text) To 1 Step -1
                If InStr(intPosicao, txtdsCaminho.Text, "\", CompareMethod.Text) > 0 Then
                    glfNmDiretorio = Mid(txtdsCaminho.Text, 1, InStr(intPosicao, txtdsCaminho.Text, "\", CompareMethod.Text))
                    glfNmArquivo = Mid(txtdsCaminho.Text, VB6Methods.Len6(glfNmDiretorio) + 1, VB6Methods.Len6(txtdsCaminho.Text))
                    Exit For
                End If
            Next

            If glfNmArquivo = "" Then
                glfNmArquivo = txtdsCaminho.Text
            End If

            If VB.Left(glfNmArquivo, 1) = "." Or VB.Left(glfNmArquivo, 2) = "\." Then
                supSMsgBox("Nome do arquivo inválido!", 64)
                supVoltaCampo(txtdsCaminho)
                Exit Sub
            End If

            On Error Resume Next
            If VB6Methods.Dir6(glfNmDiretorio, FileAttribute.Normal) = "" Then
                supSMsgBox("Caminho do Banco de Dados CP inválido!", 48)
                supVoltaCampo(txtdsCaminho)
            End If
        End If
        Exit Sub

' A supVerificaErro result of 1 retries the failed statement, and 2 returns focus to the path
' field.
TrataErro:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                supVoltaCampo(txtdsCaminho)
        End Select
    End Sub

    ''' <summary>
    ''' The result of the filled check is ignored, so leaving the description field is not blocked
    ''' here.
    ''' </summary>
    Private Sub txtdsTipo_Leave() Handles txtdsTipo.Leave
        Try
            If Not supValidaCampo(txtdsTipo) Then Exit Sub
            supCampoPreenchido(txtdsTipo)
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Indicator lookup over IndicadorFuncional, ordered by code. The chosen code fills the field,
    ''' and BuscaDescricao supplies its description.
    ''' </summary>
    Private Sub txtIndicadoFuncional_ButtonClick() Handles txtIndicadoFuncional.ButtonClick
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "cdIndicador @dsIndicador"
            glbTamanhoColunas = "10 15"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "SELECT cdIndicador,dsIndicador FROM IndicadorFuncional "
            glbSQL &= " ORDER BY cdIndicador"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                txtIndicadoFuncional.Text = CStr(glbItemSelect)
                txtIndicadoFuncional.Description = BuscaDescricao("IndicadorFuncional", CStr(glbItemSelect), "cdIndicador", "dsIndicador", "")
            Else
                supVoltaCampo(txtIndicadoFuncional)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms that the typed code exists in IndicadorFuncional before fetching its description.
    ''' An unknown code shows a message and returns focus. The code is placed without quotes, so it
    ''' must be numeric.
    ''' </summary>
    Private Sub txtIndicadoFuncional_Leave() Handles txtIndicadoFuncional.Leave
        Dim rsIndicador As DAORecordset
        Try
            If Not supValidaCampo(txtIndicadoFuncional) Then Exit Sub
            If Not supCampoPreenchido(txtIndicadoFuncional) Then Exit Sub

            glbSQL = "SELECT cdIndicador FROM IndicadorFuncional "
            glbSQL = glbSQL & "WHERE cdIndicador = " & txtIndicadoFuncional.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rsIndicador) Then Exit Sub

            If rsIndicador.EOF Then
                supSMsgBox("Indicador Funcional não cadastrado!", 48)
                supVoltaCampo(txtIndicadoFuncional)
                Exit Sub
            End If

            txtIndicadoFuncional.Description = BuscaDescricao("IndicadorFuncional", txtIndicadoFuncional.Text, "cdIndicador", "dsIndicador", "")
            rsIndicador.Close()
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Drops a temporary table created by subCopiaRegistro, sending the DROP as a command.
    ''' </summary>
    Private Sub subDestroiTabelaTemp(ByVal parNomeTabela As String)
        glbSQL = "Drop Table " & parNomeTabela
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
