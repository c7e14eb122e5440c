' Maintains, for integration type 1 and a chosen fiscal year, the level layout of each
' accounting-entry information code. That layout is a count of at most two levels plus, for each
' level, a reference type (accounting fact, functional indicator, lotação or local contábil), a
' reference code and a one-letter option. The user fills the year, then the entry code, then the
' level count. Each field's Leave handler validates and locks it before the grid is loaded from
' ICESTRUTURALOTACAONIVEIS or built empty. The grid has no storage of its own: its Fetch event
' reads glfTabelaCampo and CellValidate writes back to it, so both must stay in step with the
' grid's row count. Saving rewrites the header and level rows inside one transaction and deletes
' matching ICLOTACAO rows, and a work table created when the year is accepted feeds the
' reference-type lookup until unload.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Public Class frmEstruturaLotacaoContabil


    Private snpParametrosIntegracao As DAORecordset
    ''' <summary>
    ''' Receives the single header row that subMontaGrid reads for the current year and entry code;
    ''' it is opened and closed inside that method.
    ''' </summary>
    Private snpICESTRUTURALOTACAO As DAORecordset
    Private snpICEstruturaLotacaoNiveis As DAORecordset

    ''' <summary>
    ''' Row buffer behind the virtual grid, indexed from 1 with element 0 left unused, so UBound6
    ''' equals the number of grid rows. campo1 holds the level number, campo2 the reference type (a
    ''' letter from the database or the full name from the work table), campo3 the reference code,
    ''' campo4 its description, campo5 the option letter, and campo7 a code copied from an existing
    ''' structure that locks the code column.
    ''' </summary>
    Private glfTabelaCampo() As typQualquer
    ''' <summary>
    ''' Form-level loop counter shared by several methods; each method resets it in its own For, so
    ''' it carries no meaning between calls.
    ''' </summary>
    Private glfIndice As Short
    ''' <summary>
    ''' Set True (-1) by subMontaGrid when no header row exists and 0 when one does; Grava uses it
    ''' to choose between INSERT and UPDATE.
    ''' </summary>
    Private glfInIncluir As Short
    ''' <summary>
    ''' Organogram code returned by BuscaOrganogramaContabilNovo for the accepted year; every Nivel
    ''' lookup and lotação validation is scoped to it, so it must be set before the grid is edited.
    ''' </summary>
    Private glfCdOrganogramaContabil As Short
    ''' <summary>
    ''' Name of the per-session work table that lists reference types; it is created in
    ''' CriaTabelaTemp and dropped in Form_Unload.
    ''' </summary>
    Private glfTabelaWork As String
    ''' <summary>
    ''' True only during Form_Load, so that the first subLimpaForm call returns before moving focus.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Creates a uniquely named one-column work table and fills it with the four reference-type
    ''' names that the grid lookup and CellValidate search by prefix. The name is "Work" plus the
    ''' Timer6 value formatted to six digits, so a value of 45296 gives "Work045296".
    ''' </summary>
    Public Sub CriaTabelaTemp()
        glfTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
        ' The DDL column type depends on glbPlataforma: varchar when it is 2, text(30) otherwise.
        If glbPlataforma = 2 Then
            glbSQL = "CREATE TABLE " & glfTabelaWork & " ("
            glbSQL = glbSQL & "nmTabela varchar (30))"
        Else
            glbSQL = "CREATE TABLE " & glfTabelaWork & " ("
            glbSQL = glbSQL & "nmTabela text (30))"
        End If
        ' The outcome of each statement is not checked here, so a failed CREATE still lets the
        ' INSERTs run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If

        ' The rows are matched by their leading letters elsewhere: 'F' for the fact, 'I' for the
        ' indicator, and both 'Lotação' and 'Local Contabil' start with 'L', which is why
        ' CellValidate uses the prefix 'Local' to pick the latter.
        glbSQL = "INSERT INTO " & glfTabelaWork & "(nmTabela) " & "VALUES ('Fato Contábil')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO " & glfTabelaWork & "(nmTabela) " & "VALUES ('Indicador Funcional')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO " & glfTabelaWork & "(nmTabela) " & "VALUES ('Lotação')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO " & glfTabelaWork & "(nmTabela) " & "VALUES ('Local Contabil')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Returns cdTipoIntegracao from the ICTipo row flagged with inIntegracaoPadrao = -1, reading
    ''' only the first row found, and returns 0 when there is none.
    ''' </summary>
    Public Function RetornaIntegracaoPadrao() As Short
        Dim parSQL As String
        Dim cdTipoIntegracao As Short
        cdTipoIntegracao = 0
        parSQL = "SELECT cdTipoIntegracao FROM ICTipo WHERE inIntegracaoPadrao = -1"
        If (Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                cdTipoIntegracao = glbSnapShot("cdTipoIntegracao").Value
            End If
            glbSnapShot.Close()
        End If
        RetornaIntegracaoPadrao = cdTipoIntegracao
    End Function


    ''' <summary>
    ''' Opens the generic table lookup over existing structures and, once the user picks a row,
    ''' loads its year, entry code and level count into the header fields. supConsultaTabela is
    ''' driven entirely by the glb* globals set here.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click()
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The lookup connects through the database name when glbPlataforma is 1, and through
            ' the ODBC connect string otherwise; the other global is cleared so that only one of
            ' them applies.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Estrutura da Referência Contábil"

            glbNomeTabela = "ICESTRUTURALOTACAO"
            glbCampo = "@ICESTRUTURALOTACAO.CdTipoIntegracao " & _
                       "ICTIPO.nrAnoExercicio " & _
                       "ICTIPO.dsTipoIntegracao " & _
                       "ICESTRUTURALOTACAO.cdNivelEstruturaLancamento " & _
                       "ICESTRUTURALANCAMENTO.dsNivelEstruturaLancamento " & _
                       "ICESTRUTURALOTACAO.nrNiveisLotacao " & _
                       "Nivel.dsNivel"

            glbNomeColunas = "[Integração Contábil] " & _
                             "[Ano] " & _
                             "[Descrição] " & _
                             "[Informação do Lançamento] " & _
                             "[Descrição] " & _
                             "[Níveis de Referência] " & _
                             "[Descrição]"

            glbTamanhoColunas = "20 6 30 23 20 18 20"

            ' Lists the four columns handed back from the chosen row. The year, entry code and
            ' level count are then taken from glbItemSelect and supRetiraRetorno below.
            glbRetorno = "CdTipoIntegracao nrAnoExercicio cdNivelEstruturaLancamento nrNiveisLotacao"
            glbMensagemConsulta = "Não foram encontrados dados."

            ' The list is limited to integration type 1, entry codes other than 11, and register
            ' rows whose cdTpRegistro is not 7 and whose dsConteudo is 'SIM'. DISTINCT is needed
            ' because the join to ICEstruturaLancamentoRegistro can repeat a structure once per
            ' matching register row.
            glbSQL = "SELECT  DISTINCT ICESTRUTURALOTACAO.CdTipoIntegracao," & _
                     " ICTIPO.nrAnoExercicio," & _
                     " ICTIPO.dsTipoIntegracao," & _
                     " ICESTRUTURALOTACAO.cdNivelEstruturaLancamento," & _
                     " ICESTRUTURALANCAMENTO.dsNivelEstruturaLancamento," & _
                     " ICESTRUTURALOTACAO.nrNiveisLotacao," & _
                     " Nivel.dsNivel" & _
                     " FROM ICESTRUTURALOTACAO," & _
                     " ICTIPO," & _
                     " ICESTRUTURALANCAMENTO," & _
                     " Nivel," & _
                     " ICEstruturaLancamentoRegistro" & _
                     " WHERE ICESTRUTURALOTACAO.CdTipoIntegracao = ICTIPO.CdTipoIntegracao" & _
                     "   AND ICESTRUTURALOTACAO.CdTipoIntegracao = ICESTRUTURALANCAMENTO.CdTipoIntegracao" & _
                     "   AND ICESTRUTURALOTACAO.cdNivelEstruturaLancamento = ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento" & _
                     "   AND ICESTRUTURALOTACAO.nrNiveisLotacao = Nivel.CdNivel" & _
                     "   AND Nivel.cdorganograma = ICTIPO.cdorganogramaContabil" & _
                     "   AND ICESTRUTURALOTACAO.cdNivelEstruturaLancamento <> 11" & _
                     " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICESTRUTURALANCAMENTO.cdTipoIntegracao " & _
                     " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento " & _
                     " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1 " & _
                     " AND ICEstruturaLancamentoRegistro.cdTpRegistro <> 7" & _
                     " AND ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'" & _
                     " AND ICESTRUTURALOTACAO.CdTipoIntegracao = 1 " & _
                     " ORDER BY " & _
                     " ICESTRUTURALOTACAO.CdTipoIntegracao, " & _
                     " ICESTRUTURALOTACAO.cdNivelEstruturaLancamento, " & _
                     " ICESTRUTURALOTACAO.nrNiveisLotacao "

            glbParametro = ""
            glbParametro1 = ""

            frmConsultaTabela.Width = 9500
            glbItemSelect = ""

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' The form is cleared before loading so that stale grid rows and descriptions from
                ' a previous structure are discarded.
                subLimpaForm()

                ' The two supRetiraRetorno calls fill the year and then the entry code, and what
                ' remains in glbItemSelect is used as the level count, so this order follows the
                ' order of glbRetorno after its first column.
                mskNrAnoExercicio.Text = CShort(supRetiraRetorno())
                mskNivelLancamento.Text = CShort(supRetiraRetorno())
                mskNrNivel.Text = glbItemSelect

                ' The TAB keystrokes move focus out of the filled fields so that their Leave
                ' handlers run the same validation and grid load as manual entry.
                SendKeys("{TAB}", False)

                supVoltaCampo(mskNrAnoExercicio)

                SendKeys("{TAB}", False)
                SendKeys("{TAB}", False)


                DoEvents6()

            End If

            DoEvents6()

            ' Focus returns to the first header field that is still editable after those Leave
            ' handlers have locked the ones they accepted.
            If mskNrAnoExercicio.Enabled Then
                supVoltaCampo(mskNrAnoExercicio)
            ElseIf mskNivelLancamento.Enabled Then
                supVoltaCampo(mskNivelLancamento)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Enter()

    End Sub
    Private Sub CmdBotaoConsultaEspecifica_MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)

    End Sub

    ''' <summary>
    ''' Blocks closing the form until every entry code from 4 to 21 has at least one level row for
    ''' the current year, and then drops the work table.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Indexed by entry code from 0 to 21; a non-zero slot marks a code that has level rows.
        Dim flaNivel(21) As Short

        Try

            ' With no year chosen there is nothing to check, so the form closes without dropping
            ' the work table.
            If Val(mskNrAnoExercicio.Text) = 0 Then
                Exit Sub
            End If


            glbSQL = "Select * FROM ICTipo "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Sub
            Else
                glbSnapShot.Close()
            End If


            ' Collects the distinct entry codes that already have level rows for this year and
            ' type.
            glbSQL = "Select distinct cdNivelEstruturaLancamento FROM ICESTRUTURALOTACAONIVEIS "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " AND cdtpRegistro = 0"
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            Do While Not glbSnapShot.EOF
                glbParametro = glbParametro & glbSnapShot("cdNivelEstruturaLancamento").Value & "-"
                ' Each code stores itself in its own slot. A code above 21 would be outside the
                ' array and would reach the error handler.
                flaNivel(glbSnapShot("cdNivelEstruturaLancamento").Value) = glbSnapShot("cdNivelEstruturaLancamento").Value
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            glbParametro1 = ""
            ' Every code in 4 to 21 with an empty slot is listed. For example, if only 7 and 9
            ' lack rows, glbParametro1 becomes "7,9" and the message uses the plural wording
            ' because of the comma.
            For intIndice As Short = 4 To 21
                If flaNivel(intIndice) = 0 Then
                    glbParametro1 = glbParametro1 & intIndice & ","
                End If
            Next

            If glbParametro1 <> "" Then
                ' Removes the trailing comma left by the loop.
                glbParametro1 = Mid(glbParametro1, 1, Len6(glbParametro1) - 1)
                ' Setting Cancel keeps the form open so the user can complete the missing
                ' structures.
                Cancel = True
                supSMsgBox("Todas as Informações de Lançamento devem ter pelo menos 1 nível informado." & vbCr & _
                           If(InStr(glbParametro1, ",") > 0, "Níveis não informados: ", " Nível não informado: ") & glbParametro1, vbExclamation)
                Exit Sub
            End If

            ' The work table is dropped only after the completeness check passes; if the form
            ' stays open, the table stays available to the lookups.
            glbSQL = "Drop Table " & glfTabelaWork
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for the entry code. It lists register-backed codes for type 1 and leaves out 5, 12,
    ''' 16 and 20, which mskNivelLancamento_Leave treats as read-only.
    ''' </summary>
    Private Sub mskNivelLancamento_ButtonClick() Handles mskNivelLancamento.ButtonClick
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Informação do Lançamento"

            glbNomeTabela = "ICESTRUTURALANCAMENTO"
            glbCampo = "@ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento dsLegendalTela"

            glbNomeColunas = "[Código] [Descrição]"

            glbRetorno = "cdNivelEstruturaLancamento"

            glbSQL = "SELECT DISTINCT ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento,ICESTRUTURALANCAMENTO.dsLegendalTela " & _
                     " FROM ICESTRUTURALANCAMENTO,ICEstruturaLancamentoRegistro" & _
                     " WHERE ICESTRUTURALANCAMENTO.cdTipoIntegracao = ICEstruturaLancamentoRegistro.cdTipoIntegracao" & _
                     " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento" & _
                     " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1 " & _
                     " AND ICEstruturaLancamentoRegistro.cdTpRegistro <> 7" & _
                     " AND ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'" & _
                     " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento not in(5,12,16,20)" & _
                     " order by ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskNivelLancamento.Text = glbItemSelect

                ' Clears the shared selection so that a later lookup that is cancelled does not
                ' see this value.
                glbItemSelect = VB6VariantMethods.Null6

                ' Tabbing out fires mskNivelLancamento_Leave, which validates the code and builds
                ' the grid.
                SendKeys("{TAB}", False)

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Validates the entry code against the register rows for the chosen year, sets the buttons and
    ''' grid editability from it, then locks the field and builds the grid.
    ''' </summary>
    Private Sub mskNivelLancamento_Leave() Handles mskNivelLancamento.Leave
        Try
            If Not supValidaCampo(mskNivelLancamento) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNivelLancamento) Then
                Exit Sub
            End If

            ' The description is cleared first so that an empty description after the query means
            ' the code was not found for this year.
            mskNivelLancamento.Description = ""

            glbSQL = "SELECT DISTINCT ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento,ICESTRUTURALANCAMENTO.dsNivelEstruturaLancamento " & _
                     " FROM ICESTRUTURALANCAMENTO, ICEstruturaLancamentoRegistro" & _
                     " WHERE ICESTRUTURALANCAMENTO.cdTipoIntegracao = ICEstruturaLancamentoRegistro.cdTipoIntegracao"

            ' Both Val calls turn empty or non-numeric text into 0, which matches no row and so
            ' leads to the not-registered message.
            glbSQL = glbSQL & " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text) & _
                     " AND ICESTRUTURALANCAMENTO.cdNivelEstruturaLancamento = ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento" & _
                     " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"

            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = " & Val(mskNrAnoExercicio.Text) & _
                     " AND ICEstruturaLancamentoRegistro.cdTpRegistro <> 7" & _
                     " AND ICEstruturaLancamentoRegistro.dsConteudo = 'SIM'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                mskNivelLancamento.Description = glbSnapShot("dsNivelEstruturaLancamento").Value
            End If

            glbSnapShot.Close()

            If Trim(mskNivelLancamento.Description) = "" Then
                supSMsgBox("Informação do Lançamento não cadastrada!", vbExclamation)
                supVoltaCampo(mskNivelLancamento)
                Exit Sub
            End If

            ' These four codes can be viewed but not saved or deleted: both buttons are disabled,
            ' the label is shown and the grid is locked. The test compares the text exactly, so
            ' only these plain digit strings trigger it.
            If mskNivelLancamento.Text = "5" Or mskNivelLancamento.Text = "12" Or mskNivelLancamento.Text = "16" Or mskNivelLancamento.Text = "20" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
                lblPorCategoriaEconomica.Visible = True
                tgrnrCampo.Enabled = False
            Else
                ' For any other code, the Save and Delete buttons follow the permission checks.
                sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
                lblPorCategoriaEconomica.Visible = False
                tgrnrCampo.Enabled = True
            End If

            ' The field is locked before subMontaGrid runs, which also changes how subLimpaForm
            ' later clears the form.
            mskNivelLancamento.Enabled = False

            subMontaGrid()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Lookup for the fiscal year over ICTIPO rows of integration type 1, ordered by year.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles mskNrAnoExercicio.ButtonClick
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Ano do Exercício"

            glbNomeTabela = "ICTIPO"
            glbCampo = "dsTipoIntegracao @nrAnoExercicio"

            glbNomeColunas = "[Descrição] [Ano do Exercício]"

            glbTamanhoColunas = "40 15"

            glbRetorno = "nrAnoExercicio"

            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " ORDER BY nrAnoExercicio"

            glbItemSelect = ""

            supConsultaTabela("", Nothing)
            DoEvents6()
            ' Concatenating with an empty string lets a Null selection compare as empty instead of
            ' raising an error.
            If Trim(glbItemSelect & "") <> "" Then

                mskNrAnoExercicio.Text = glbItemSelect

                SendKeys("{TAB}", False)

            Else
                supVoltaCampo(mskNrAnoExercicio)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' When the year is empty on entry, it is prefilled with the latest year of the default type-1
    ''' integration; with no such row the field stays empty.
    ''' </summary>
    Private Sub msknrAnoExercicio_Enter() Handles mskNrAnoExercicio.Enter

        Try

            If Trim(mskNrAnoExercicio.Text) = "" Then

                glbSQL = "Select * from IcTipo"
                glbSQL = glbSQL & " where cdTipoIntegracao = 1"
                glbSQL = glbSQL & " and inIntegracaoPadrao = -1 "
                glbSQL = glbSQL & " order by nrAnoExercicio desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                End If

                If Not glbSnapShot.EOF Then
                    mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
                End If

                glbSnapShot.Close()

            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Accepts the year only if an ICTIPO row exists for type 1. It then loads the year's
    ''' organogram, creates the work table and locks the field, so these steps run once for each
    ''' accepted year.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles mskNrAnoExercicio.Leave
        Try
            If Not supValidaCampo(mskNrAnoExercicio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNrAnoExercicio) Then
                Exit Sub
            End If

            glbSQL = "SELECT 1 FROM ICTIPO "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1 "
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Ano do Exercício não cadastrado!", vbExclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            Else
                glbSnapShot.Close()
            End If

            ' The organogram must be loaded here because the Nivel lookups and ProcuraNivel checks
            ' in the grid depend on it.
            glfCdOrganogramaContabil = BuscaOrganogramaContabilNovo(1, mskNrAnoExercicio.Text)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            CriaTabelaTemp()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            mskNrAnoExercicio.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a level count of at most 2 and builds that many blank grid rows, with row 1 preset
    ''' as the accounting fact.
    ''' </summary>
    Private Sub mskNrNivel_Leave() Handles mskNrNivel.Leave

        Try

            If Not supValidaCampo(mskNrNivel) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskNrNivel) Then
                Exit Sub
            End If

            If Val(mskNrNivel.Text) > 2 Then
                supSMsgBox("Número de níveis não pode ser maior que 2.", vbExclamation)
                supVoltaCampo(mskNrNivel)
                Exit Sub
            End If

            ' Once the count is accepted, all three header fields are locked; only subLimpaForm
            ' unlocks them again.
            mskNrNivel.Enabled = False
            mskNivelLancamento.Enabled = False
            mskNrAnoExercicio.Enabled = False

            ' ReDim Preserve grows the buffer one slot at a time while keeping element 0 unused.
            ' For example, a count of 2 gives rows 1 and 2 with campo1 equal to 1 and 2, and
            ' campo2 of row 1 set to "Fato Contábil".
            For glfIndice = 1 To CShort(mskNrNivel.Text)
                ReDim Preserve glfTabelaCampo(glfIndice)

                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1 = glfIndice

                If glfIndice = 1 Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = "Fato Contábil"
                End If
            Next

            ' The grid row count mirrors UBound6 of the buffer. When there is a second row, the
            ' cursor is placed on its type column, since row 1 is fixed.
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            If UBound6(glfTabelaCampo, 1) > 1 Then
                tgrnrCampo.RowIndex = 2
            End If
            tgrnrCampo.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only on clicks in the current row. A click on column 6 of a row whose campo3 holds a
    ''' positive code opens the sequence lookup for that indicator.
    ''' </summary>
    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        Try

            If Row <> tgrnrCampo.RowIndex Then
                Exit Sub
            End If

            If col = 6 And Val(glfTabelaCampo(Row).campo3) > 0 Then

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Indicador Funcional Sequência"

                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "[nrSequencia][dsSequencia]"

                glbNomeColunas = "[Código] [Descrição]"

                glbRetorno = "nrSequencia"

                glbSQL = "SELECT * FROM IndicadorFuncionalSequencia "
                glbSQL = glbSQL & " WHERE cdIndicador =" & Val(glfTabelaCampo(tgrnrCampo.RowIndex).campo3)
                glbSQL = glbSQL & " ORDER BY dsSequencia"

                supConsultaTabela("", Nothing)

            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes the structure for the current year and entry code, together with its level rows and
    ''' related ICLOTACAO rows, after date, confirmation and authorization checks. Errors go to the
    ''' TrataErro label.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo TrataErro

        ' An empty description means no entry code was validated, so focus goes back to that
        ' field.
        If Trim(mskNivelLancamento.Description) = "" Then
            supVoltaCampo(mskNivelLancamento)
            Exit Sub
        End If

        ' This is a string comparison against the four-digit year of glbDtRef; with four-digit
        ' years on both sides it gives the same order as a numeric comparison, and an earlier year
        ' stops the deletion.
        If mskNrAnoExercicio.Text < Format6(glbDtRef, "YYYY", 0, 0) Then
            supSMsgBox("Não é possível excluir o Código com Ano do Exercício menor do que o ano de competência!", vbExclamation)
            Exit Sub
        Else
            ' This only informs the user that related lotação rows will also be removed; it does
            ' not stop the deletion.
            If funProcuraLotacao() = -1 Then
                supSMsgBox("Existe Lotação cadastrada para esta Estrutura, estas serão excluidas também.", vbInformation)
            End If
        End If

        If supConfirmaExclusao() Then

            ' Authorization is checked only after the user has confirmed.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            ' All three deletes run in one transaction, and any failure rolls everything back and
            ' leaves the method.
            supBeginTrans()

            glbSQL = "DELETE FROM ICESTRUTURALOTACAONIVEIS "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND cdtpRegistro = 0"
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            glbSQL = "DELETE FROM ICESTRUTURALOTACAO "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND cdtpRegistro = 0"
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            ' Unlike the two deletes above, this one has no cdtpRegistro condition, so it removes
            ' ICLOTACAO rows of every register type for this year and entry code.
            glbSQL = "DELETE FROM ICLOTACAO "
            glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supLogAtualizacao(sbbButtonBar.Menu, "EXC ICESTRUTURALOTACAONIVEIS-cdTipoIntegracao:1 cdNivelEstruturaLancamento:" & mskNivelLancamento.Text)

            supCommitTrans()

        End If

        ' The form is cleared whether or not the user confirmed the deletion.
        supLimpaForm(Me)
        Exit Sub

TrataErro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the recovery: 1 repeats the failing statement with Resume, and 2
        ' clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select

    End Sub

    ''' <summary>
    ''' Validates the grid buffer, then writes the header, replaces all level rows and deletes the
    ''' ICLOTACAO rows for this year and entry code in one transaction. Every exit path before the
    ''' transaction leaves the data unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo TRATAERRO

        ' The description is reloaded from ICEstruturalancamento so that a save cannot go ahead
        ' with an entry code that no longer resolves.
        mskNivelLancamento.Description = BuscaDescricao_2("ICEstruturalancamento", 1, "cdtipoIntegracao", mskNivelLancamento.Text, "cdNivelEstruturaLancamento", "dsLegendalTela")
        If Trim(mskNivelLancamento.Description) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Exit Sub
        End If

        ' A row 1 whose level number is "0" counts as an unfilled grid.
        If UBound6(glfTabelaCampo, 1) > 0 Then
            If glfTabelaCampo(1).campo1 = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                supVoltaCampo(tgrnrCampo)
                Exit Sub
            End If
        End If

        ' flaFatoContabil is reused as a flag by several checks. Here it stays True unless at
        ' least one row has an option letter in campo5.
        Dim flaFatoContabil As Short
        flaFatoContabil = True
        For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
            If Trim(glfTabelaCampo(glfIndice).campo5) <> "" Then
                flaFatoContabil = False
            End If
        Next

        If flaFatoContabil Then
            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If

        ' Every row must have a reference type.
        flaFatoContabil = False

        For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
            If Trim(glfTabelaCampo(glfIndice).campo2) = "" Then
                flaFatoContabil = True
            End If
        Next

        If flaFatoContabil Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        End If

        ' One pass both requires at least one fact row and revalidates codes. Indicator rows are
        ' checked against IndicadorFuncional, and lotação rows against the organogram's levels
        ' through ProcuraNivel. The first failing row is focused on its code column.
        flaFatoContabil = False
        For glfIndice = 1 To UBound6(glfTabelaCampo, 1)
            If UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 1)) = "F" Then
                flaFatoContabil = True
            End If

            If UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 1)) = "I" Then
                glfTabelaCampo(glfIndice).campo4 = BuscaDescricao("IndicadorFuncional", glfTabelaCampo(glfIndice).campo3, "cdIndicador", "dsIndicador", "")
                If glfTabelaCampo(glfIndice).campo4 = "" Then
                    supSMsgBox("Indicador Funcional não cadastrado!", vbExclamation)
                    tgrnrCampo.RowIndex = glfIndice
                    tgrnrCampo.ColumnIndex = 3
                    supVoltaCampo(tgrnrCampo)
                    Exit Sub
                End If
            End If

            If UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 3)) = "LOT" Then
                glfTabelaCampo(glfIndice).campo4 = ProcuraNivel(glfCdOrganogramaContabil, glfTabelaCampo(glfIndice).campo3)
                If glfTabelaCampo(glfIndice).campo4 = "" Then
                    supSMsgBox("Nível não cadastrado!", vbExclamation)
                    tgrnrCampo.RowIndex = glfIndice
                    tgrnrCampo.ColumnIndex = 3
                    supVoltaCampo(tgrnrCampo)
                    Exit Sub
                End If
            End If
        Next

        If flaFatoContabil = False Then
            supSMsgBox("Fato Contábil obrigatório em um dos níveis. Este é o relacionamento com as verbas!", vbExclamation)
            tgrnrCampo.RowIndex = 1
            tgrnrCampo.ColumnIndex = 2
            supVoltaCampo(tgrnrCampo)
            Exit Sub
        Else
            ' When lotação rows exist for this entry code, the save deletes them, so the user must
            ' confirm with Yes.
            If funProcuraLotacao() = -1 Then

                If supFMsgBox("Existe Lotação cadastrada para esta Estrutura, estas serão excluidas devido a alteração efetuada - Confirma a gravação?", vbYesNo + vbQuestion, 0) <> vbYes Then
                    supVoltaCampo(tgrnrCampo)
                    Exit Sub
                End If
            End If
        End If


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        supBeginTrans()

        Dim flaAcao As Short

        ' glfInIncluir comes from subMontaGrid. flaAcao records INSERT (0) or UPDATE (-1) only so
        ' that the log line can say INC or ALT.
        If glfInIncluir Then
            glbSQL = "INSERT INTO ICESTRUTURALOTACAO ("
            glbSQL = glbSQL & "CdTipoIntegracao, "
            glbSQL = glbSQL & "cdtpRegistro, "
            glbSQL = glbSQL & "cdNivelEstruturaLancamento, "
            glbSQL = glbSQL & "nrNiveisLotacao, "
            glbSQL = glbSQL & "cdOrganograma, "
            glbSQL = glbSQL & "nrAnoExercicio"
            glbSQL = glbSQL & ") VALUES ("
            glbSQL = glbSQL & "1, "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Val(mskNivelLancamento.Text) & ", "
            glbSQL = glbSQL & Val(mskNrNivel.Text) & ", "
            glbSQL = glbSQL & glfCdOrganogramaContabil & ", "
            glbSQL = glbSQL & Val(mskNrAnoExercicio.Text)
            glbSQL = glbSQL & ")"
            flaAcao = 0
        Else
            glbSQL = "UPDATE ICESTRUTURALOTACAO SET "
            glbSQL = glbSQL & "nrNiveisLotacao = " & Val(mskNrNivel.Text)
            glbSQL = glbSQL & ",cdOrganograma = " & glfCdOrganogramaContabil
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND cdtpRegistro = 0"
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

            flaAcao = -1
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supRollback()
            GoTo Finaliza
        End If

        ' Level rows are replaced as a whole: all existing rows for the key are deleted and every
        ' buffer row is inserted again, so rows removed from the grid disappear.
        glbSQL = "DELETE FROM ICESTRUTURALOTACAONIVEIS "
        glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1 "
        glbSQL = glbSQL & " AND cdtpRegistro = 0"
        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supRollback()
            GoTo Finaliza
        End If

        For glfIndice = 1 To UBound6(glfTabelaCampo, 1)

            ' Only rows with a positive level number are written, which skips rows that were never
            ' numbered.
            If glfTabelaCampo(glfIndice).campo1 > 0 Then

                glbSQL = "INSERT INTO ICESTRUTURALOTACAONIVEIS ("
                glbSQL = glbSQL & "cdTipoIntegracao, "
                glbSQL = glbSQL & "cdtpRegistro, "
                glbSQL = glbSQL & "cdNivelEstruturaLancamento, "
                glbSQL = glbSQL & "cdNivelLotacao, "
                glbSQL = glbSQL & "tpReferencia, "
                glbSQL = glbSQL & "cdReferencia, "
                glbSQL = glbSQL & "inMascara, "
                glbSQL = glbSQL & "nrAnoExercicio"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & "1,"
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & Val(mskNivelLancamento.Text) & ","

                glbSQL = glbSQL & Val(glfTabelaCampo(glfIndice).campo1) & ","
                ' Maps the display name to the stored tpReferencia: a name starting with F is
                ' stored as 'E', one starting with LOC as 'C', and anything else as its first
                ' letter. For example, "Local Contabil" gives 'C', "Lotação" gives 'L' and
                ' "Indicador Funcional" gives 'I'; subMontaGrid turns 'E' back into 'F' when
                ' loading.
                If UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 1)) = "F" Then
                    glbSQL = glbSQL & "'E',"
                ElseIf UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 3)) = "LOC" Then
                    glbSQL = glbSQL & "'C', "
                Else
                    glbSQL = glbSQL & "'" & UCase(Mid(glfTabelaCampo(glfIndice).campo2, 1, 1)) & "', "
                End If
                glbSQL = glbSQL & Val(glfTabelaCampo(glfIndice).campo3) & ","
                ' inMascara takes the uppercased first letter of campo5 after TrataNulo is applied
                ' with "S" as its second argument.
                glbSQL = glbSQL & "'" & UCase(Mid(TrataNulo(glfTabelaCampo(glfIndice).campo5, "S"), 1, 1)) & "', "
                glbSQL = glbSQL & Val(mskNrAnoExercicio.Text)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    GoTo Finaliza
                End If
            End If

        Next glfIndice

        ' ICLOTACAO rows of register type 0 for this year and entry code are deleted on every
        ' save, which matches the warning shown earlier.
        glbSQL = "DELETE FROM ICLOTACAO "
        glbSQL = glbSQL & "WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND cdtpRegistro = 0"
        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            supRollback()
            GoTo Finaliza
        End If

        supLogAtualizacao(sbbButtonBar.Menu, If(flaAcao = -1, "ALT", "INC") & " ICESTRUTURALOTACAONIVEIS-cdTipoIntegracao:1, cdNivelEstruturaLancamento:" & mskNivelLancamento.Text)

        supCommitTrans()

' Reached both after a commit and after a rollback, so the form is cleared in either case.
Finaliza:
        supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TRATAERRO:

        supTrataErro(Err, vbNullString)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Call subLimpaForm()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form, enables lookup buttons on the type and code columns, and prefills the year
    ''' from the default integration. If no default integration exists, it sends Ctrl+F4 to close
    ''' the form.
    ''' </summary>
    Private Sub Form_Load()
        Dim parIntegracao As Short
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Makes the subLimpaForm call below return before moving focus, while the form is
            ' still loading.
            glfPrimeiraVez = True

            Call ajustaPropriedadesPadrao(Me)

            Call subLimpaForm()

            tgrnrCampo.ColumnButton(2) = True

            tgrnrCampo.ColumnButton(3) = True

            glbSQL = "SELECT * FROM ICTIPO "
            glbSQL = glbSQL & " WHERE inIntegracaoPadrao = -1 "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Sub
            End If

            ' Only the first default-integration row is read for the year.
            If Not glbSnapShot.EOF Then
                Me.mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
            Else
                parIntegracao = 0
                glbSnapShot.Close()
                supSMsgBox("Integração Contábil padrão não cadastrada.", vbExclamation)
                SendKeys("^{F4}", False)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            glbSnapShot.Close()

            If parIntegracao Then

                glbSQL = "SELECT cdTipoIntegracao, dsTipoIntegracao, nrAnoExercicio "
                glbSQL = glbSQL & " FROM ICTIPO WHERE nrAnoExercicio = " & Format6(Now, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND cdTipoIntegracao = " & parIntegracao
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    mskNrAnoExercicio.Text = glbSnapShot("nrAnoExercicio").Value
                End If

                glbSnapShot.Close()

            End If

            ' Tabbing out of the prefilled year fires its Leave validation, which also creates the
            ' work table.
            SendKeys("{TAB}", False)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one empty element to the buffer and grows the grid to match, keeping the rule that the
    ''' grid row count equals UBound6.
    ''' </summary>
    Private Sub subIncluiNovaLinha()

        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Resets the buffer and grid and disables both buttons, then clears fields according to how
    ''' far the user has got. While the entry code is still editable, the year and entry code are
    ''' cleared. Once it is locked, only the level count is cleared and the entry code is reopened,
    ''' which keeps the year and its work table.
    ''' </summary>
    Private Sub subLimpaForm()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        ' ReDim to 0 leaves only the unused slot, so UBound6 is 0 and the grid has no rows.
        ReDim glfTabelaCampo(0)
        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)

        If mskNivelLancamento.Enabled Then
            mskNivelLancamento.Clear()
            mskNivelLancamento.Description = ""

            mskNrAnoExercicio.Clear()
            mskNrAnoExercicio.Enabled = True

            ' During Form_Load this returns before focus is moved and before the label is hidden.
            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                Exit Sub
            End If

        Else
            mskNrNivel.Clear()
            mskNrNivel.Enabled = True
        End If

        glfPrimeiraVez = False

        mskNivelLancamento.Enabled = True
        lblPorCategoriaEconomica.Visible = False

        If mskNrAnoExercicio.Enabled Then
            supVoltaCampo(mskNrAnoExercicio)
        Else
            supVoltaCampo(mskNivelLancamento)
        End If


    End Sub

    ''' <summary>
    ''' Reads the header row for the current year and entry code to decide between new and existing.
    ''' For an existing structure it rebuilds the buffer from its level rows. It then adjusts the
    ''' code column style and locks the grid if any lotação exists for the entry code.
    ''' </summary>
    Private Sub subMontaGrid()

        glbSQL = "SELECT TOP 1 * FROM ICESTRUTURALOTACAO  "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)
        glbSQL = glbSQL & "   AND cdtpRegistro = 0"
        glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpICESTRUTURALOTACAO) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The default is a new structure; finding a header row switches to edit mode, fills the
        ' level count if it is still empty, and locks that field.
        glfInIncluir = True
        tgrnrCampo.Enabled = True
        If Not snpICESTRUTURALOTACAO.EOF Then
            If Val(mskNrNivel.Text) = 0 Then
                mskNrNivel.Text = snpICESTRUTURALOTACAO("nrNiveisLotacao").Value
            End If
            mskNrNivel.Enabled = False
            glfInIncluir = 0
            SendKeys("{TAB}", False)
        End If
        snpICESTRUTURALOTACAO.Close()

        'Carrega grid com as categorias

        If Not glfInIncluir = -1 Then

            glbSQL = "SELECT * FROM ICESTRUTURALOTACAONIVEIS"
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(mskNrAnoExercicio.Text)
            glbSQL = glbSQL & " AND cdtpRegistro = 0"
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)
            glbSQL = glbSQL & " ORDER BY cdNivelLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'Carrega grid com as categorias

            ReDim glfTabelaCampo(0)
            ' Rebuilds the buffer in cdNivelLotacao order. A stored 'E' becomes 'F' so that Fetch
            ' displays "Fato Contábil". Indicator and lotação rows get their code and a freshly
            ' looked-up description, while other types leave campo3 and campo4 empty.
            Do While Not snpWork.EOF

                ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo1 = snpWork("cdNivelLotacao").Value
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = snpWork("TpReferencia").Value

                If glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = "E" Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = "F"
                End If

                If glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = "I" Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = snpWork("cdReferencia").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = BuscaDescricao("IndicadorFuncional", snpWork("cdReferencia").Value, "cdIndicador", "dsIndicador", "")
                ElseIf glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo2 = "L" Then
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo3 = snpWork("cdReferencia").Value
                    glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo4 = ProcuraNivel(glfCdOrganogramaContabil, snpWork("cdReferencia").Value)
                End If

                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).campo5 = snpWork("inMascara").Value

                snpWork.MoveNext()
            Loop

            snpWork.Close()

        End If

        ' The grid is sized only when rows were loaded; a new structure keeps whatever
        ' mskNrNivel_Leave built.
        If UBound6(glfTabelaCampo, 1) <> 0 Then
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
            tgrnrCampo.RowIndex = tgrnrCampo.Rows
            tgrnrCampo.ColumnIndex = 2
        End If

        tgrnrCampo.Refresh(0)

        tgrnrCampo.RowIndex = 1

        supTGPosicionaUltimaLinha(tgrnrCampo)

        ' With exactly two rows, this checks whether other type-1 level rows already use the
        ' second row's type with a positive code and sets the code column style from the result.
        ' The style values are passed through unchanged.
        If UBound6(glfTabelaCampo, 1) = 2 Then
            'Se a segunda categoria for indicador funcional, usuário não podera
            'utilizar lookup para Códigos.

            glbSQL = "SELECT * FROM ICESTRUTURALOTACAONIVEIS"
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"

            If UCase(Trim(Strings.Left(glfTabelaCampo(2).campo2, 3))) = "LOT" Then
                glbSQL = glbSQL & "   AND tpReferencia = 'L'"
            Else
                glbSQL = glbSQL & "   AND tpReferencia = 'I'"
            End If
            glbSQL = glbSQL & "   AND cdReferencia > 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            End If

            tgrnrCampo.ColumnStyle(3) = 8225
            If glbSnapShot.RecordCount > 1 Then
                If Not ((UCase(Trim(Strings.Left(glfTabelaCampo(2).campo2, 1))) = "I") Or (UCase(Trim(Strings.Left(glfTabelaCampo(2).campo2, 1))) = "L")) Then
                    tgrnrCampo.ColumnStyle(3) = 33
                End If
            End If
            glbSnapShot.Close()

        End If

        ' If any ICLOTACAO row exists for this entry code in any year, the structure becomes
        ' read-only: the grid and both buttons are disabled.
        glbSQL = "SELECT TOP 1 * FROM ICLOTACAO  "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & "   AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            sbbButtonBar.ButtonEnabled("Grava") = False
            tgrnrCampo.Enabled = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If

        glbSnapShot.Close()

    End Sub
    ''' <summary>
    ''' Returns dsLabelTela of the first type-1, register-0 level row with the given level number,
    ''' or an empty string when there is none or the query fails.
    ''' </summary>
    Private Function funProcuraCampo(ByVal parCampo As Object) As String
        funProcuraCampo = ""
        glbSQL = "SELECT * FROM ICESTRUTURALOTACAONIVEIS "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND cdtpRegistro = 0"
        glbSQL = glbSQL & " AND cdNivelLotacao = " & Val(parCampo)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funProcuraCampo = glbSnapShot("dsLabelTela").Value
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Returns -1 when at least one ICLOTACAO row of register type 0 exists for the current entry
    ''' code, in any year, and 0 otherwise or when the query fails.
    ''' </summary>
    Private Function funProcuraLotacao() As Short
        funProcuraLotacao = 0

        glbSQL = "SELECT TOP 1 * FROM ICLOTACAO  "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND cdtpRegistro = 0"
        glbSQL = glbSQL & " AND cdNivelEstruturaLancamento = " & Val(mskNivelLancamento.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            funProcuraLotacao = -1
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Handles the cell lookup button. Row 1 is fixed as the fact level and rejects it. Column 2
    ''' offers the reference types, and column 3 offers codes only for indicator or lotação rows.
    ''' </summary>
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try

            If tgrnrCampo.RowIndex = 1 Then
                supSMsgBox("Tipo de Referência <Fato Contábil> não permite alteração. Nível obrigatório!", vbExclamation)
                Exit Sub
            End If

            If tgrnrCampo.ColumnIndex = 3 Then
                ' Other types have no code list, so the column 3 button does nothing for them.
                If Not (UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "I" Or UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "L") Then
                    Exit Sub
                End If
            End If

            If tgrnrCampo.ColumnIndex = 2 Then

                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Tipo de Referência"

                glbNomeTabela = glfTabelaWork
                glbCampo = "[nmTabela]"

                glbNomeColunas = "[Tipo]"

                glbRetorno = "nmTabela"

                ' Fact names are left out of the list, so the fact type can come only from row 1's
                ' preset value.
                glbSQL = "SELECT * FROM " & glfTabelaWork
                glbSQL = glbSQL & " WHERE mid(nmTabela,1,1) <> 'F'"

                DoEvents6()
                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    tgrnrCampo.Text = glbItemSelect

                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                End If
            End If

            If tgrnrCampo.ColumnIndex = 3 Then
                If glbPlataforma = 1 Then
                    glbConnect = ""
                    glbNomeDatabase = glbDataBaseEmpresa.Name
                Else
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                End If

                glbTituloConsulta = "Referência"

                ' Indicator rows list only indicators flagged as required per employee, the same
                ' rule CellValidate enforces. Lotação rows list the levels of the year's
                ' organogram.
                If UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "I" Then
                    glbNomeTabela = "IndicadorFuncional"
                    glbCampo = "cdIndicador dsIndicador"

                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdIndicador"

                    glbSQL = "SELECT * FROM IndicadorFuncional WHERE inObrigatorioFuncionario = -1 ORDER BY dsIndicador"
                Else
                    glbNomeTabela = "Nivel"
                    glbCampo = "cdNivel dsNivel"

                    glbNomeColunas = "[Código] [Descrição]"

                    glbRetorno = "cdNivel"

                    glbSQL = "SELECT * FROM Nivel WHERE CdOrganograma = " & glfCdOrganogramaContabil
                End If

                DoEvents6()
                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    tgrnrCampo.Text = glbItemSelect

                    SendKeys("{TAB}", False)

                    glbItemSelect = VB6VariantMethods.Null6

                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Redirects the grid cursor away from cells that are not edited here. The level number column
    ''' goes to the type column, fact rows jump straight to the option column, the description
    ''' column goes to the code column, and a code copied into campo7 skips the code column.
    ''' </summary>
    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Try
            If tgrnrCampo.ColumnIndex = 1 Then
                tgrnrCampo.ColumnIndex = 2
            End If

            If glfTabelaCampo(tgrnrCampo.RowIndex).campo2 = "Fato Contábil" Then
                tgrnrCampo.ColumnIndex = 5
            End If

            If tgrnrCampo.ColumnIndex = 4 Then
                tgrnrCampo.ColumnIndex = 3
            End If

            If tgrnrCampo.ColumnIndex = 3 And Trim(glfTabelaCampo(tgrnrCampo.RowIndex).campo7) <> "" Then
                tgrnrCampo.ColumnIndex = 5
            End If


            If tgrnrCampo.ColumnIndex = 3 Then
                tgrnrCampo.Refresh(0)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual-grid callback that supplies each cell from the buffer using the 1-based row index.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try
            Select Case col
                Case 1
                    Value = Trim(glfTabelaCampo(Row).campo1)

                ' Value is taken before the expansion below, so a row loaded with a single letter
                ' shows that letter on this fetch and the full name on later ones. A stored 'C' is
                ' not expanded.
                Case 2
                    Value = glfTabelaCampo(Row).campo2

                    Select Case glfTabelaCampo(Row).campo2
                        Case "F"
                            glfTabelaCampo(Row).campo2 = "Fato Contábil"

                        Case "L"
                            glfTabelaCampo(Row).campo2 = "Lotação"

                        Case "I"
                            glfTabelaCampo(Row).campo2 = "Indicador Funcional"
                    End Select

                Case 3
                    Value = glfTabelaCampo(Row).campo3

                Case 4
                    Value = glfTabelaCampo(Row).campo4

                Case 5
                    Value = glfTabelaCampo(Row).campo5
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        Try
            If tgrnrCampo.ColumnIndex = 3 Then
                If UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "I" Or UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "L" Then
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
    ''' <summary>
    ''' Zeroing the key blocks all typing in row 1, which is fixed as the fact level.
    ''' </summary>
    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            If tgrnrCampo.RowIndex = 1 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' When the cursor is in the code column, this switches the style of columns 3 and 5 according
    ''' to whether the current row is an indicator or lotação row. The style numbers are passed
    ''' through as they are.
    ''' </summary>
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try
            If tgrnrCampo.RowIndex - 1 < 0 Then
                Exit Sub
            End If

            If tgrnrCampo.ColumnIndex = 3 Then
                If UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "I" Or UCase(Strings.Left(glfTabelaCampo(tgrnrCampo.RowIndex).campo2, 1)) = "L" Then
                    tgrnrCampo.ColumnStyle(3) = 34
                    tgrnrCampo.ColumnStyle(5) = 34
                Else
                    tgrnrCampo.ColumnStyle(3) = 8226
                    tgrnrCampo.ColumnStyle(5) = 8226
                End If
                tgrnrCampo.Refresh(0)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cell and copies the accepted value into the buffer; setting Cancel keeps
    ''' the edit open. Column 2 sets the reference type, column 3 the code and column 5 the option
    ''' letter, each with cross-row rules.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo1, 1))) = "F" Then
                Exit Sub
            End If

            ' Row 1's type is preset as the fact and is not validated.
            If Row = 1 And col = 2 Then
                Exit Sub
            End If

            Dim intIndice As Short

            Select Case col
                Case 2 'Fato contábil

                    ' Typing a value starting with 'A' clears the row's type, code, description
                    ' and copied code.
                    If UCase(Trim(Strings.Left(Value, 1))) = "A" Then
                        glfTabelaCampo(Row).campo2 = ""
                        glfTabelaCampo(Row).campo3 = ""
                        glfTabelaCampo(Row).campo4 = ""
                        glfTabelaCampo(Row).campo7 = ""
                    Else

                        If UCase(Trim(Strings.Left(Value, 1))) = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' Changing the type empties the code and description, since they
                            ' belonged to the old type.
                            If Value <> glfTabelaCampo(Row).campo2 Then
                                glfTabelaCampo(Row).campo3 = ""
                                glfTabelaCampo(Row).campo4 = ""
                            End If
                        End If

                        ' Accepted leading letters are F, L, I, G and C. The name stored in campo2
                        ' comes from the work table: 'LOC' or 'C' match the row starting with
                        ' 'Local', and any other letter matches rows by first letter.
                        If UCase(Trim(Strings.Left(Value, 1))) = "F" Or UCase(Trim(Strings.Left(Value, 1))) = "L" Or UCase(Trim(Strings.Left(Value, 1))) = "I" Or UCase(Trim(Strings.Left(Value, 1))) = "G" Or UCase(Trim(Strings.Left(Value, 1))) = "C" Then

                            glbSQL = "SELECT * FROM " & glfTabelaWork

                            '080720 - Foi alterado para poder trazer a informação com Fato contábil para o Local Contábil do organograma
                            'da contabilidade e seja feita a relação direta

                            If (UCase(Trim(Strings.Left(Value, 3))) = "LOC") Or (UCase(Trim(Strings.Left(Value, 1))) = "C") Then
                                glbSQL = glbSQL & " WHERE mid(nmTabela,1,5) = 'Local'"
                            Else
                                glbSQL = glbSQL & " WHERE mid(nmTabela,1,1) = '" & UCase(Mid(Value, 1, 1)) & "'"
                            End If

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            End If

                            If glbSnapShot.EOF Then
                                supSMsgBox("Tipo de Referência não cadastrado!", vbExclamation)
                                Cancel = True
                                glbSnapShot.Close()
                                Exit Sub
                            End If

                            glfTabelaCampo(Row).campo2 = glbSnapShot("nmTabela").Value
                            glbSnapShot.Close()

                            If UCase(Trim(Strings.Left(Value, 1))) = "F" Then
                                glfTabelaCampo(Row).campo3 = ""
                                glfTabelaCampo(Row).campo4 = ""
                                glfTabelaCampo(Row).campo7 = ""
                            End If

                        Else
                            supSMsgBox("Integração Contábil não cadastrado! Os válido são F, L, I e G.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' In a single-level structure the option is set to "i" automatically.
                        If mskNrNivel.Text = "1" Then
                            glfTabelaCampo(Row).campo5 = "i"
                            tgrnrCampo.Refresh(0)
                        End If

                    End If

                    ' The same type may not appear on two rows; the comparison uses the cell's
                    ' column text, case-insensitively.
                    For intIndice = 1 To UBound6(glfTabelaCampo, 1)
                        If (UCase(Trim(glfTabelaCampo(intIndice).campo2)) = UCase(Trim(tgrnrCampo.ColumnText(col)))) And (intIndice <> Row) Then
                            supSMsgBox("Tipo de Referência já informado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' A second lotação row is allowed when it directly follows the other lotação
                    ' row, or when the row just before it is also a lotação. Any other repeat is
                    ' rejected.
                    If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "L" Then
                        For intIndice = 1 To UBound6(glfTabelaCampo, 1)
                            If (UCase(Trim(Strings.Left(glfTabelaCampo(intIndice).campo2, 1))) = "L") And (UCase(Trim(Strings.Left(Value, 1))) = "L") And (intIndice <> Row) Then
                                '160720 - Colocado para aceitar lançamentos com Lotação, sendo o próximo um Indicador Funcional e já Existindo 
                                '         uma Lotação, porém com Verbas de Folha.
                                If Not (Row - 1 = intIndice) Then
                                    If Not UCase(Trim(Strings.Left(glfTabelaCampo(Row - 1).campo2, 1))) = "L" Then
                                        supSMsgBox("Para repetir um nível de lotação o nível da estrutura contábil anterior deve ser uma lotação de nível menor!", vbExclamation)
                                        Cancel = True
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' A lotação or indicator row without a code takes the cdReferencia of the
                    ' first matching level row in any type-1 structure. Storing it in campo7 as
                    ' well makes ColumnChange skip the code column for that row.
                    If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "I" Or UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "L" Or UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "F" Then
                        If (UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 3))) = "LOT") Or (UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 3))) = "IND") Then
                            If glfTabelaCampo(Row).campo3 = "" Then
                                glbSQL = "SELECT * FROM ICESTRUTURALOTACAONIVEIS"
                                glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"

                                If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 3))) = "LOT" Then
                                    glbSQL = glbSQL & "   AND tpReferencia = 'L'"
                                Else
                                    glbSQL = glbSQL & "   AND tpReferencia = 'I'"
                                End If
                                glbSQL = glbSQL & "   AND cdReferencia > 0"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                End If

                                If Not glbSnapShot.EOF Then
                                    glfTabelaCampo(Row).campo3 = glbSnapShot("cdReferencia").Value
                                    glfTabelaCampo(Row).campo7 = glbSnapShot("cdReferencia").Value
                                Else
                                    glfTabelaCampo(Row).campo7 = ""
                                End If
                                glbSnapShot.Close()
                            End If
                        End If
                    End If

                    ' Indicator and lotação rows get the code-entry style. Other types get the
                    ' other style and lose their option letter unless it is "I".
                    If UCase(Trim(Strings.Left(Value, 1))) = "I" Or UCase(Trim(Strings.Left(Value, 1))) = "L" Then
                        tgrnrCampo.ColumnStyle(3) = 33
                    Else
                        If glfTabelaCampo(Row).campo5 <> "I" Then
                            glfTabelaCampo(Row).campo5 = ""
                        End If
                        tgrnrCampo.ColumnStyle(3) = 8225
                    End If
                    tgrnrCampo.Refresh(0)

                Case 3 'Código do nível / Descrição da Categoria Econômica
                    ' The indicator must exist and be flagged as required per employee; otherwise
                    ' the edit is cancelled.
                    If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "I" Then 'Indicador Funcional -----------------------------------------------
                        glbSQL = "SELECT dsIndicador FROM IndicadorFuncional "
                        glbSQL = glbSQL & " WHERE inObrigatorioFuncionario = -1"
                        glbSQL = glbSQL & " AND cdIndicador = " & Val(Value)

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        End If

                        If Not glbSnapShot.EOF Then
                            glfTabelaCampo(Row).campo4 = glbSnapShot("dsIndicador").Value
                        End If

                        glbSnapShot.Close()

                        If glfTabelaCampo(Row).campo4 = "" Then
                            supSMsgBox("Indicador Funcional é obrigatório por funcionário!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    Else

                        ' A lotação code that repeats the type must be greater than the other
                        ' lotação's code when it directly follows it, or greater than the previous
                        ' row's lotação code, unless the previous row is a fact or an indicator.
                        ' For example, with row 1 as lotação code 2, a row 2 value of 1 is
                        ' rejected and 3 is accepted.
                        If UCase(Trim(Strings.Left(glfTabelaCampo(Row).campo2, 1))) = "L" Then
                            For intIndice = 1 To UBound6(glfTabelaCampo, 1)
                                If (UCase(Trim(Strings.Left(glfTabelaCampo(intIndice).campo2, 1))) = "L") And (intIndice <> Row) Then
                                    '080720 - Colocada condição para repetir código da Lotação anterior quando existe entre lançamentos de valores fixos
                                    If Not ((Val(Value) > Val(glfTabelaCampo(intIndice).campo3)) And Row = intIndice + 1) Then
                                        If Not ((UCase(Trim(Strings.Left(glfTabelaCampo(Row - 1).campo2, 1))) = "L") And (Val(Value) > Val(glfTabelaCampo(Row - 1).campo3))) Then
                                            If Not ((UCase(Trim(Strings.Left(glfTabelaCampo(Row - 1).campo2, 1))) = "F") Or (UCase(Trim(Strings.Left(glfTabelaCampo(Row - 1).campo2, 1))) = "I")) Then
                                                supSMsgBox("Nível de lotação deve ser maior que nível anterior!", vbExclamation)
                                                Cancel = True
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                        ' Every non-indicator code must resolve to a level of the year's
                        ' organogram through ProcuraNivel.
                        glfTabelaCampo(Row).campo4 = ProcuraNivel(glfCdOrganogramaContabil, Value)
                        If glfTabelaCampo(Row).campo4 = "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                    ' The code is stored only after all checks pass.
                    glfTabelaCampo(Row).campo3 = Value

                Case 5
                    ' The option letter is uppercased before any comparison, and 'A' clears it.
                    Value = UCase(Value)

                    If UCase(Trim(Strings.Left(Value, 1))) = "A" Then
                        glfTabelaCampo(Row).campo5 = ""
                    Else
                        If Mid(Trim(Value), 1, 1) = "I" And Mid(Trim(Value), 1, 1) = "C" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfTabelaCampo(Row).campo5 = Value
                        End If
                    End If

                    ' Row is compared with the level-count text by implicit conversion. On the
                    ' last level, G and T are rejected. Above it, only G, T, A or empty are
                    ' allowed. For example, with two levels row 1 may take G and row 2 may not.
                    If Row = mskNrNivel.Text Then

                        If Value = "G" Or Value = "T" Then
                            supSMsgBox("Opção inválida para último Nível!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        Exit Select
                    ElseIf Row < mskNrNivel.Text Then
                        If Not (Value = "G") And Not (Value = "") And Not (Value = "A") And Not (Value = "T") Then
                            supSMsgBox("Opção inválida para Nível superior!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' A non-empty option letter may appear on only one row.
                    If Value <> "" Then
                        For intIndice = 1 To UBound6(glfTabelaCampo, 1)
                            If glfTabelaCampo(intIndice).campo5 <> "" Then
                                If (Value = glfTabelaCampo(intIndice).campo5) And (intIndice <> Row) Then
                                    supSMsgBox("Opção já informada em um dos níveis!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If

            End Select

            tgrnrCampo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
