' Distributes the vacancy total of a quadro de vagas record across a cargo's levels for a validity
' period that starts at a month/year competence. The user picks a cargo, then a quadro de vagas
' for that cargo, then the start competence. Each field's Leave handler checks its value against
' the database, and mskDtIni_Leave is the only caller of CarregaGrade: it loads the level grid and
' locks the three key fields. Grid edits keep the distributed and remaining totals current, and
' removed saved rows are queued until Grava. Grava and Exclui run inside one transaction and then
' reset the form through InicializaForm.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrQuadroVagasNivel : Inherits SUControlador

    ''' <summary>
    ''' Grid wrapper that holds the level rows. Its field names (nrNivel, dsNivel, QT_VAGAS, ID) are
    ''' the column names defined in InicializaGrade, and its ClickButton and ValidateCell events are
    ''' handled below.
    ''' </summary>
    Public WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' One recordset shared by every query in this class. Each supCreateRecordset call passes it as
    ''' the output argument, so a handler must read what it needs before the next query reuses it.
    ''' </summary>
    Private snpWork As DAORecordset
    ''' <summary>
    ''' Holds the selected cargo, quadro and level-period IDs between handlers and builds the SQL
    ''' used here. It is created in Form_Load before InicializaGrade, because InicializaForm writes
    ''' to its ID properties.
    ''' </summary>
    Private glfQuadroVagas As clsQuadroVagas
    ''' <summary>
    ''' IDs of saved grid rows deleted by the user, each followed by ";" (for example "12;40;").
    ''' trgGrade_RowDelete appends to it, Grava consumes it, and InicializaForm and Limpa empty it.
    ''' </summary>
    Private glfIDExcluidos As String = ""

    ''' <summary>
    ''' Exposes glfQuadroVagas; it has no value until Form_Load has run.
    ''' </summary>
    Public ReadOnly Property QuadroVagas As clsQuadroVagas
        Get
            Return glfQuadroVagas
        End Get
    End Property
    ''' <summary>
    ''' Returns the form to its empty state: no grid rows, no pending deletions, all key fields
    ''' editable and every ID in QuadroVagas set to 0. Grava stays disabled until CarregaGrade
    ''' enables it, so nothing can be saved before a period is chosen. Grava and Exclui call this
    ''' after a commit.
    ''' </summary>
    Private Sub InicializaForm()

        glfGrid.Dados.DeleteAll()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        ' Clearing the queue here keeps deletions pending from an earlier record from being
        ' applied when the next record is saved.
        glfIDExcluidos = ""

        mskCdCargo.Clear()
        mskCdCargo.Enabled = True
        mskQdoVagas.Clear()
        mskQdoVagas.Enabled = True
        mskDtIni.Enabled = True
        mskDtIni.Clear()
        mskDtFim.Clear()
        mskQtdQdroVagas.Text = "0"
        mskQtdVagasDist.Text = "0"
        mskQtdVagasADist.Text = "0"

        ' Zeroing the IDs matters because later lookups and saves read them. For example, Grava
        ' treats ID_QuadroVagasNivel = 0 as a new period and reads the new ID back afterwards.
        QuadroVagas.ID_Cargo = 0
        QuadroVagas.ID_QuadroVagas = 0
        QuadroVagas.ID_QuadroVagasNivel = 0

        glfGrid.Atualiza()

    End Sub
    ''' <summary>
    ''' Builds a new grid wrapper bound to trgGrade and defines its four columns, then calls
    ''' InicializaForm. Form_Load therefore must have created glfQuadroVagas before this runs.
    ''' </summary>
    Private Sub InicializaGrade()

        trgGrade.Clear()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        ' The change-cell exit mode is set only when supAmbienteDesktop is true; other
        ' environments keep the grid's own setting.
        If supAmbienteDesktop() Then
            trgGrade.ExitMode = SUGridSelectionExitMode.supGridSelChangeCell
        End If

        ' Level number. It is the only column with a lookup button, which glfGrid_ButtonClick
        ' serves, and it is required. Its value is checked in glfGrid_CellValidate.
        glfGrid.AdicionaColuna("nrNivel", enuGridColumnType.Letra, "Nível")
        With glfGrid.ColunaPorNome("nrNivel")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 10
            .TipoColuna = enuGridColumnType.Letra
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignmentCenter
        End With

        ' Read-only description, filled only by code: from the level lookup in CellValidate or
        ' from the query in CarregaGrade.
        glfGrid.AdicionaColuna("dsNivel", enuGridColumnType.Letra, "Descrição")
        With glfGrid.ColunaPorNome("dsNivel")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 80
            .TipoColuna = enuGridColumnType.Letra
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignmentLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignmentLeft
        End With

        ' Vacancy count per level. Each validated edit re-sums this column into mskQtdVagasDist
        ' and mskQtdVagasADist.
        glfGrid.AdicionaColuna("QT_VAGAS", enuGridColumnType.Numerico, "Quantidade")
        With glfGrid.ColunaPorNome("QT_VAGAS")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Tamanho = 16
            .TipoColuna = enuGridColumnType.Numerico
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignmentCenter
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignmentCenter
        End With

        ' Hidden database ID of a saved row, 0 for a row typed in. Grava passes it to
        ' GravaQuadroVagasNivelRateio, and trgGrade_RowDelete queues it only when it is greater
        ' than 0.
        glfGrid.AdicionaColuna("ID", enuGridColumnType.Numerico, "ID")
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.Numerico
        End With

        glfGrid.MontaGrid()

        Me.InicializaForm()

        trgGrade.Enabled = True

    End Sub
    ''' <summary>
    ''' Entry point for the form. Creating glfQuadroVagas first is required, because InicializaGrade
    ''' ends in InicializaForm, which sets its ID properties.
    ''' </summary>
    Public Sub Form_Load()

        Try

            glfQuadroVagas = New clsQuadroVagas
            ajustaPropriedadesPadrao(Form)
            InicializaGrade()

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Reloads the grid with the level rows for the current QuadroVagas state and computes the
    ''' totals. For example, rows of 3 and 5 vacancies against a quadro of 10 give 8 distributed and
    ''' 2 still to distribute. If the query fails, the grid stays empty and the buttons keep their
    ''' state.
    ''' </summary>
    Private Sub CarregaGrade()
        Try
            trgGrade.Clear()
            glfGrid.Dados.DeleteAll()

            If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasNivelRateio, _
                          512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            ' Saving and deleting are enabled only once a period's rows have loaded, and only as
            ' far as the form's permission checks allow.
            sbbButtonBar.Buttons("Grava").Enabled = (supPermiteGravacao(Me.Form, False, False))
            sbbButtonBar.Buttons("Exclui").Enabled = (supPermiteExclusao(Me.Form, False, False))

            ' Declared Short, so the running sum of QT_VAGAS is held in 16 bits.
            Dim intSomaVagas As Short = 0

            ' An empty result still gets one blank row, so the user has a row to type the first
            ' level into.
            If snpWork.EOF Then
                glfGrid.Dados.Insert()
            Else
                Do Until snpWork.EOF
                    glfGrid.Dados.Insert()
                    glfGrid.Dados.Fields("ID").AsInteger = snpWork("id").Value
                    glfGrid.Dados.Fields("nrNivel").AsString = snpWork("nrNivel").Value
                    glfGrid.Dados.Fields("dsNivel").AsString = snpWork("dsNivel").Value
                    glfGrid.Dados.Fields("QT_VAGAS").AsString = snpWork("QT_VAGAS").Value
                    intSomaVagas += snpWork("QT_VAGAS").Value
                    snpWork.MoveNext()
                Loop
            End If

            snpWork.Close()

            mskQtdVagasDist.Text = CStr(intSomaVagas)
            ' Val turns the quadro total text into a number, so an empty or non-numeric field
            ' counts as 0 and the remainder becomes minus the sum.
            mskQtdVagasADist.Text = Val(mskQtdQdroVagas.Text) - intSomaVagas

            glfGrid.Dados.MoveLast()
            glfGrid.Atualiza()

            ' Puts the grid and its data cursor on the first row, so that Dados.Index matches the
            ' visible selection.
            If trgGrade.Rows > 0 Then
                trgGrade.RowIndex = 1
                glfGrid.Dados.Index = trgGrade.RowIndex
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), False), MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the cargo lookup. The glb* globals set here configure supConsultaTabela, and the
    ''' selected values are read back with supRetiraRetorno in the order of the names in glbRetorno:
    ''' code, then description, then type.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Cargo"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo] @[dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdCargo dsCargo dsTipoCargo"
            glbSQL = "SELECT C.cdCargo, C.dsCargo, T.dsTipocargo" & vbNewLine & _
                     "                        FROM Cargo C" & vbNewLine & _
                     "                  INNER JOIN TipoCargo T ON T.cdTipoCargo = C.tpCargo" & vbNewLine & _
                     "                    ORDER BY dsCargo"
            supConsultaTabela("", Nothing)
            mskCdCargo.Description = ""
            supVoltaCampo(mskCdCargo)

            If glbItemSelect <> "" Then
                mskCdCargo.Text = supRetiraRetorno()
                ' The description shows the cargo name and its type joined by "  -  ", the same
                ' format mskCdCargo_Leave builds from its own query.
                mskCdCargo.Description = supRetiraRetorno() & "  -  " & supRetiraRetorno()
                ' Tab moves focus off the field, which lets mskCdCargo_Leave run on the chosen
                ' code and set QuadroVagas.ID_Cargo.
                modRotinas.SendKeys("{Tab}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Confirms that the typed cargo code exists and stores its ID in QuadroVagas.ID_Cargo, which
    ''' mskQdoVagas_ButtonClick uses to filter the quadro lookup. An empty field exits without a
    ''' query.
    ''' </summary>
    Public Sub mskCdCargo_Leave()
        Try

            If Not supValidaCampo(mskCdCargo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskCdCargo) Then
                Exit Sub
            End If

            ' Val reduces the text to a number before it goes into the SQL, so the WHERE clause
            ' always receives a numeric literal.
            If Not supCreateRecordset("SELECT C.ID, C.cdCargo, C.dsCargo, C.tpCargo, T.dsTipocargo" & vbNewLine & _
                                  "                        FROM Cargo C " & vbNewLine & _
                                  "                  INNER JOIN TipoCargo T ON T.cdTipoCargo = C.tpCargo " & vbNewLine & _
                                  "                       WHERE cdCargo = " & Val(mskCdCargo.Text), _
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            ' An unknown code shows a message and returns focus to the field, leaving ID_Cargo as
            ' it was.
            If snpWork.EOF Then
                supSMsgBox("Cargo não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            QuadroVagas.ID_Cargo = snpWork("id").Value
            mskCdCargo.Description = snpWork("dsCargo").Value & "  -  " & snpWork("dsTipoCargo").Value
            snpWork.Close()

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the quadro de vagas lookup filtered by QuadroVagas.ID_Cargo. The three return values
    ''' arrive in glbRetorno order: ID, then competence, then vacancy total.
    ''' </summary>
    Public Sub mskQdoVagas_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Quadro de Vagas"
            glbNomeTabela = "Quadro de Vagas"
            glbCampo = "@[Dt_Historico] [Qt_Vagas] [ANODOCTOLEGAL] [NRDOCTOLEGAL] [INICIOVIGENCIA] [DSTPMOVATO] [DSTPDOCTOLEGAL]"
            glbNomeColunas = "[Competência] [Qtde] [Ano] [Nro Doc.] [Vigência] [Tipo Movimento] [Tipo Documento]"
            glbTamanhoColunas = "14 7 4 8 14 30 30"
            glbRetorno = "ID Dt_Historico Qt_Vagas"
            glbSQL = QuadroVagas.RetornaSQLConsultaQuadroVagas(QuadroVagas.ID_Cargo)

            supConsultaTabela("", Nothing)
            ' Resetting the ID before reading the selection means a cancelled lookup leaves it at
            ' 0, and the Tab below is then skipped.
            QuadroVagas.ID_QuadroVagas = 0

            If glbItemSelect <> "" Then
                ' CShort converts the returned ID text, so the ID has to fit in a 16-bit value.
                QuadroVagas.ID_QuadroVagas = CShort(supRetiraRetorno())
                mskQdoVagas.Text = supRetiraRetorno()
                mskQtdQdroVagas.Text = supRetiraRetorno()
            End If

            supVoltaCampo(mskQdoVagas)

            If QuadroVagas.ID_QuadroVagas > 0 Then
                modRotinas.SendKeys("{Tab}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resolves a typed competence to its quadro de vagas record and loads the ID and vacancy total
    ''' that CarregaGrade and Grava later compare against. An empty field exits without a query.
    ''' </summary>
    Public Sub mskQdoVagas_Leave()
        Try

            If Not supValidaCampo(mskQdoVagas) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskQdoVagas) Then
                Exit Sub
            End If

            If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasPorCompetencia(mskQdoVagas.Text), _
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF Then
                supSMsgBox("Quadro de vagas não cadastrado nesta competência.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            QuadroVagas.ID_QuadroVagas = snpWork("id").Value
            mskQtdQdroVagas.Text = snpWork("QT_VAGAS").Value
            snpWork.Close()

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the start competence in four steps, then loads the grid. First it must not precede
    ''' the quadro's competence. Next, no quadro record may exist at a competence checked by
    ''' RetornaSQLVerificaDataQuadroVagas. Then the existing period for this start is looked up, and
    ''' finally the start must not overlap another validity period. The first failing step shows a
    ''' message and returns focus here.
    ''' </summary>
    Public Sub mskDtIni_Leave()
        Try

            If Not supValidaCampo(mskDtIni) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskDtIni) Then
                Exit Sub
            End If

            ' Both month/year texts are normalised before comparing: the slashes are removed, the
            ' digits are reformatted as 00/0000, and "01/" is prefixed, so each becomes the first
            ' day of its month. This lets the comparison work whether or not the user typed the
            ' slash.
            If VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtIni.Text, "/", ""), "00/0000", 0, 0)) < VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskQdoVagas.Text, "/", ""), "00/0000", 0, 0)) Then
                supSMsgBox("A competência Validade de não pode ser menor que a competência do Quadro de Vagas!", MsgBoxStyle.Information)
                supVoltaCampo(mskDtIni)
                Exit Sub
            End If

            If Not supCreateRecordset(QuadroVagas.RetornaSQLVerificaDataQuadroVagas(mskQdoVagas.Text, mskDtIni.Text), _
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                supSMsgBox("Existe lançamento no quadro de vagas na competência " & VB6Methods.Format6(snpWork("DT_INI").Value, "mm/yyyy", 0, 0) & "." & vbCr & _
                            "Portando a competência Validade de deve ser menor que essa competência!", MsgBoxStyle.Information)
                supVoltaCampo(mskDtIni)
                Exit Sub
            End If

            ' If a period already starts at this competence, its ID and end are loaded, so Grava
            ' updates it; otherwise ID_QuadroVagasNivel becomes 0 and Grava creates one.
            If Not supCreateRecordset(Me.QuadroVagas.RetornaSqlQuadroVagasNivel(mskDtIni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                Me.QuadroVagas.ID_QuadroVagasNivel = snpWork("id").Value
                mskDtFim.Text = snpWork("DT_FIM").Value
            Else
                Me.QuadroVagas.ID_QuadroVagasNivel = 0
                mskDtFim.Clear()
            End If

            If Not supCreateRecordset(Me.QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagasNivel(mskDtIni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                supSMsgBox("A compentência Validade de conflitou com o período de " & VB6Methods.Format6(snpWork("DT_INICIO").Value, "mm/yyyy", 0, 0) & " até " & VB6Methods.Format6(snpWork("DT_FIM").Value, "mm/yyyy", 0, 0), MsgBoxStyle.Information)
                supVoltaCampo(mskDtIni)
                Exit Sub
            End If

            ' Only after every check passes are the rows loaded and the three key fields locked,
            ' so grid edits cannot drift from the cargo, quadro and period they belong to. Limpa
            ' or InicializaForm unlock them.
            CarregaGrade()
            mskCdCargo.Enabled = False
            mskQdoVagas.Enabled = False
            mskDtIni.Enabled = False

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the optional end competence. A filled end must not precede the start or fall inside
    ''' another period. A further query, RetornaSQLVerificaDatasValidadeQuadroVagas, can bound the
    ''' end by that record's DT_FIM, and it can also fill an empty end.
    ''' </summary>
    Public Sub mskDtFim_Leave()
        Try

            If Me.mskDtFim.Text <> "" Then
                ' Uses the same month/year to first-of-month conversion as mskDtIni_Leave, so both
                ' fields are compared as dates and not as text.
                If VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtFim.Text, "/", ""), "00/0000", 0, 0)) < VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtIni.Text, "/", ""), "00/0000", 0, 0)) Then
                    supSMsgBox("A competência Validade até não pode ser menor que a competência Validade de!", MsgBoxStyle.Information)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                If Not supCreateRecordset(Me.QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagasNivel(mskDtFim.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                If Not snpWork.EOF Then
                    supSMsgBox("A competência Validade até deve ser menor que " & VB6Methods.Format6(snpWork("DT_INICIO").Value, "mm/yyyy", 0, 0) & ". Já existe lançamento nesse período!", MsgBoxStyle.Information)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If
            End If

            If Not supCreateRecordset(Me.QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagas(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If Not snpWork.EOF Then
                ' A null DT_FIM skips the bound entirely, so the end stays free or empty.
                If Not IsNull(snpWork("DT_FIM").Value) Then
                    If mskDtFim.Text <> "" Then
                        ' The typed end, taken as the first day of its month, must be strictly
                        ' before DT_FIM; an end equal to it is rejected.
                        If VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtFim.Text, "/", ""), "00/0000", 0, 0)) >= snpWork("DT_FIM").Value Then
                            supSMsgBox("A competência Validade até deve ser menor que a competência do próximo lançamento de quadro de vagas (" & VB6Methods.Format6(snpWork("DT_FIM").Value, "mm/yyyy", 0, 0) & ")", MsgBoxStyle.Information)
                            supVoltaCampo(mskDtFim)
                            Exit Sub
                        End If
                    Else
                        ' With no end typed, the field is filled with DT_FIM minus one month, so
                        ' the period closes in the month before that next record.
                        mskDtFim.Text = VB6VariantMethods.DateAdd6("m", -1, snpWork("DT_FIM").Value)
                    End If
                End If
            End If

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Searches saved level periods, filtered by whatever cargo, quadro and start competence are
    ''' typed. It then reloads all ten return values in glbRetorno order: cargo ID, code, name and
    ''' type; quadro ID, competence and total; period ID, start and end.
    ''' </summary>
    Public Sub sbbButtonBar_Consulta()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Quadro Vagas Nível"
            glbNomeTabela = "QUADRO_VAGAS_NIVEL"
            glbCampo = "@cdCargo dsCargo DT_HISTORICO DT_INICIO DT_FIM"
            glbTamanhoColunas = "7 30 11 11 11"
            glbNomeColunas = "[Cargo] [Descrição] [Competência] [Validade De] [Validade Até] "
            glbRetorno = "IDF_CARGO CDCARGO DSCARGO DSTIPOCARGO IDF_QUADRO_VAGAS DT_HISTORICO QT_VAGAS IDF_QUADRO_VAGAS_NIVEL DT_INICIO DT_FIM"
            glbSQL = Me.QuadroVagas.RetornaSQLConsultaQuadroVagasNivel(mskCdCargo.Text, mskQdoVagas.Text, mskDtIni.Text)
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' The key fields are unlocked before they are refilled, so that the Leave handlers can
            ' run on the loaded values.
            mskCdCargo.Enabled = True
            mskQdoVagas.Enabled = True
            mskDtIni.Enabled = True
            supVoltaCampo(mskCdCargo)

            If glbItemSelect <> "" Then
                Me.QuadroVagas.ID_Cargo = supRetiraRetorno()
                mskCdCargo.Text = supRetiraRetorno()
                mskCdCargo.Description = supRetiraRetorno() & "  -  " & supRetiraRetorno()

                Me.QuadroVagas.ID_QuadroVagas = supRetiraRetorno()
                mskQdoVagas.Text = supRetiraRetorno()
                mskQtdQdroVagas.Text = supRetiraRetorno()

                Me.QuadroVagas.ID_QuadroVagasNivel = supRetiraRetorno()
                mskDtIni.Text = supRetiraRetorno()
                mskDtFim.Text = supRetiraRetorno()

                ' Each Tab moves focus on from the current field. This is how the Leave handlers,
                ' including mskDtIni_Leave, which alone loads the grid, run for the record just
                ' selected.
                modRotinas.SendKeys("{TAB}", False)
                modRotinas.SendKeys("{TAB}", False)
                modRotinas.SendKeys("{TAB}", False)
                modRotinas.SendKeys("{TAB}", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' After confirmation, deletes the whole level period given by QuadroVagas.ID_QuadroVagasNivel
    ''' inside a transaction, then resets the form. If the delete fails, it rolls back and keeps the
    ''' form as it was.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            If Not supConfirmaExclusao() Then
                Exit Sub
            End If

            supBeginTrans()

            If Not Me.QuadroVagas.ExcluiQuadroVagasNivel(QuadroVagas.ID_QuadroVagasNivel) Then
                supSMsgBox("Erro na exclusão dos dados do quadro de vagas", MsgBoxStyle.Critical)
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

            Me.InicializaForm()
            supVoltaCampo(mskCdCargo)

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Clears one step of the selection at a time, starting with the latest filled key field. With
    ''' a start competence present, only the period fields are reset and the cargo and quadro stay.
    ''' Without it, the quadro is cleared. Without either, the cargo is cleared. The grid, pending
    ''' deletions and save/delete buttons are reset in every case.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            glfGrid.Dados.DeleteAll()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            glfIDExcluidos = ""

            If mskDtIni.Text <> "" Then
                Me.QuadroVagas.ID_QuadroVagasNivel = 0
                mskDtIni.Clear()
                mskDtFim.Clear()
                mskQtdVagasDist.Text = "0"
                mskQtdVagasADist.Text = "0"
                mskDtIni.Enabled = True
                supVoltaCampo(mskDtIni)
            ElseIf mskQdoVagas.Text <> "" Then
                Me.QuadroVagas.ID_QuadroVagas = 0
                mskQdoVagas.Clear()
                mskQtdQdroVagas.Text = "0"
                mskQdoVagas.Enabled = True
                supVoltaCampo(mskQdoVagas)
            Else
                Me.QuadroVagas.ID_Cargo = 0
                ' The cargo field is set to the text "0" rather than cleared, unlike the other key
                ' fields.
                mskCdCargo.Text = "0"
                mskCdCargo.Description = ""
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
            End If

            glfGrid.Atualiza()

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Saves the period and its level rows in one transaction. It refuses if the distributed total
    ''' exceeds the quadro total. Otherwise it applies the queued deletions, saves the period header
    ''' and resolves its ID, saves each grid row that has a level and vacancies, and calls
    ''' AjustarValidadeAteQuadroVagasNivel. On success the form is reset.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim intI, intJ As Short
        Dim strIDExcluidos As String = ""
        Dim datDataIni, datDataFim As Date
        Try

            ' Both totals go through Val, so for example 12 distributed against a quadro of 10 is
            ' rejected before any database change.
            If Val(mskQtdVagasDist.Text) > Val(mskQtdQdroVagas.Text) Then
                supSMsgBox("Soma das vagas distribuídas nos níveis é maior que quantidade informada no quadro de vagas", MsgBoxStyle.Critical)
                supVoltaCampo(glfGrid.Grid)
                Exit Sub
            End If

            supBeginTrans()

            If glfIDExcluidos <> "" Then
                strIDExcluidos = glfIDExcluidos
                ' Splits the queued ID list at each ";". For "12;40;", the first pass takes
                ' Mid(...,1,2) = "12" and deletes it, and the rest becomes "40;". The second pass
                ' deletes 40 and leaves "", which ends the loop. Any deletion failure rolls back
                ' the whole save.
                While InStr(strIDExcluidos, ";") > 0
                    intJ = InStr(strIDExcluidos, ";")
                    ' The ID text is converted into intI, a Short.
                    intI = Mid(strIDExcluidos, 1, intJ - 1)
                    If Not QuadroVagas.ExcluiQuadroVagasNivelRateio(intI) Then
                        supSMsgBox("Erro na exclusão dos dados de quadro de vagas por nível", MsgBoxStyle.Critical)
                        supRollback()
                        Exit Sub
                    End If
                    strIDExcluidos = Mid(strIDExcluidos, intJ + 1, VB6Methods.Len6(strIDExcluidos) - intJ)
                End While
            End If

            ' The start competence is converted to the first day of its month, in the same way as
            ' in mskDtIni_Leave.
            datDataIni = VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtIni.Text, "/", ""), "00/0000", 0, 0))
            ' This literal is the value passed when the end competence field is empty; otherwise
            ' the end is converted like the start.
            datDataFim = #12/30/1899#
            If mskDtFim.Text <> "" Then
                datDataFim = VB6Methods.CDate6("01/" & VB6Methods.Format6(Replace(mskDtFim.Text, "/", ""), "00/0000", 0, 0))
            End If

            If QuadroVagas.GravaQuadroVagasNivel(QuadroVagas.ID_QuadroVagasNivel, QuadroVagas.ID_QuadroVagas, datDataIni, datDataFim) Then
                'grava os cargos por levels
                If Me.QuadroVagas.ID_QuadroVagasNivel = 0 Then
                    ' A new header has no ID yet, so it is read back by start competence before
                    ' any level row can be linked to it. If no row is found, the ID stays 0 and
                    ' the rows are skipped.
                    locSQL = Me.QuadroVagas.RetornaSqlQuadroVagasNivel(mskDtIni.Text)
                    If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    Me.QuadroVagas.ID_QuadroVagasNivel = 0
                    If Not snpWork.EOF Then
                        Me.QuadroVagas.ID_QuadroVagasNivel = snpWork("id").Value
                    End If
                End If

                If Me.QuadroVagas.ID_QuadroVagasNivel > 0 Then
                    glfGrid.Dados.MoveFirst()
                    While Not glfGrid.Dados.EOF
                        ' Rows with a level or vacancy count of 0, such as the blank row
                        ' CarregaGrade adds to an empty grid, are skipped rather than saved.
                        If glfGrid.Dados.Fields("nrNivel").AsInteger > 0 And _
                            glfGrid.Dados.Fields("QT_VAGAS").AsInteger > 0 Then
                            If Not Me.QuadroVagas.GravaQuadroVagasNivelRateio(glfGrid.Dados.Fields("ID").AsInteger, _
                                                                              Me.QuadroVagas.ID_QuadroVagasNivel, _
                                                                              glfGrid.Dados.Fields("nrNivel").AsInteger, _
                                                                              glfGrid.Dados.Fields("QT_VAGAS").AsInteger) Then
                                supSMsgBox("Erro atualizando dos dados de distribuição do nível (" & glfGrid.Dados.Fields("nrNivel").AsString & ")", MsgBoxStyle.Critical)
                                supRollback()
                                Exit Sub
                            End If
                        End If
                        glfGrid.Dados.MoveNext()
                    End While

                    ' Runs after every row is saved and before the commit, so it belongs to the
                    ' same transaction.
                    Me.QuadroVagas.AjustarValidadeAteQuadroVagasNivel()

                End If
            End If

            supCommitTrans()

            Me.InicializaForm()
            supVoltaCampo(mskCdCargo)

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Serves the lookup button of the nrNivel column. It first syncs the data cursor to the
    ''' clicked grid row, then lists the distinct levels above 0 defined for the typed cargo and
    ''' writes the chosen level into the active cell.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
        Try

            glfGrid.Dados.Index = trgGrade.RowIndex
            trgGrade.Refresh(trgGrade.RowIndex)

            If ColumnName = "nrNivel" Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                glbNomeDatabase = ""
                ' The global settings below must be set on every call, because other lookups in
                ' this class overwrite the same glb* variables.
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Nível Salarial"
                glbNomeTabela = "CargoSalarioFaixa"
                glbCampo = "[nrNivelCargo][dsNivelCargo]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "30 30"
                glbRetorno = "nrNivelCargo"
                glbSQL = String.Format("SELECT DISTINCT nrNivelCargo, dsNivelCargo" & vbNewLine & _
                                       "                             FROM CargoSalarioFaixa" & vbNewLine & _
                                       "                            WHERE cdCargo      = {0} " & vbNewLine & _
                                       "                              AND nrNivelCargo > 0", Val(mskCdCargo.Text))
                supConsultaTabela("", Nothing)
                If glbItemSelect <> "" Then
                    glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                    ' Tab leaves the cell, so the new level goes through glfGrid_CellValidate like
                    ' a typed one.
                    modRotinas.SendKeys("{TAB}", True)
                End If
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates a grid cell. A level must be unique in the grid and defined for the cargo, and
    ''' then its description is filled in. A vacancy count triggers a recount of all rows into the
    ''' two total fields. Setting Cancel rejects the value.
    ''' </summary>
    Public Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try

            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "nrNivel"
                    Dim blnNivelDuplicdo As Boolean = False
                    ' Scans every row. A match counts only on a different index, so re-entering
                    ' the same level on its own row is accepted.
                    glfGrid.Dados.MoveFirst()
                    While Not glfGrid.Dados.EOF And Not blnNivelDuplicdo
                        blnNivelDuplicdo = (glfGrid.Dados.Fields("nrNivel").AsString = Value And glfGrid.Dados.Index <> Row)
                        glfGrid.Dados.MoveNext()
                    End While
                    If blnNivelDuplicdo Then
                        supSMsgBox("Nível já possui lançamento!", MsgBoxStyle.Information)
                        Cancel = True
                        Exit Sub
                    End If

                    'validar na tabela de competência do cargo salario faixa
                    If Not supCreateRecordset(String.Format("SELECT DISTINCT nrNivelCargo, dsNivelCargo " & vbNewLine & _
                                                        "                                 FROM CargoSalarioFaixa " & vbNewLine & _
                                                        "                                WHERE cdCargo      = {0} " & vbNewLine & _
                                                        "                                  AND nrNivelCargo = {1}", _
                                                        Val(mskCdCargo.Text), Val(Value)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    ' The duplicate scan moved the cursor, so it is set back to the edited row
                    ' before the description is written.
                    glfGrid.Dados.Index = Row
                    If Not snpWork.EOF Then
                        glfGrid.Dados.Fields("dsNivel").AsString = snpWork("dsNivelCargo").Value
                    Else
                        supSMsgBox("Nível não cadastrado neste cargo!", MsgBoxStyle.Information)
                        Cancel = True
                        Exit Sub
                    End If

                Case "QT_VAGAS"
                    Dim intVagasNiveis As Integer = 0
                    ' The new value is stored in the row before summing, because the cell edit is
                    ' not yet in Dados. For example, other rows of 3 and 4 plus a new 5 against a
                    ' total of 10 give 12 distributed and -2 remaining, which Grava later refuses.
                    glfGrid.Dados.Fields("QT_VAGAS").AsInteger = Value
                    glfGrid.Dados.MoveFirst()
                    While Not glfGrid.Dados.EOF
                        intVagasNiveis += glfGrid.Dados.Fields("QT_VAGAS").AsInteger
                        glfGrid.Dados.MoveNext()
                    End While
                    mskQtdVagasDist.Text = intVagasNiveis
                    mskQtdVagasADist.Text = Val(mskQtdQdroVagas.Text) - intVagasNiveis
            End Select

            ' Redraws the edited row so the filled description or stored quantity appears.
            glfGrid.AtualizaLinha(Row)

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation and, for a row already saved (ID above 0), queues its ID so that Grava
    ''' deletes it inside its transaction. A row with ID 0 is not queued.
    ''' </summary>
    Public Sub trgGrade_RowDelete(Row As Integer)

        Try
            If supConfirmaExclusao() Then
                glfGrid.Dados.Index = Row
                If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                    glfIDExcluidos &= glfGrid.Dados.Fields("ID").AsString & ";"
                End If
            End If

        Catch excErro As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the form interface to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' The members above read and drive these control references. Only the glfGrid handlers in this
    ''' class carry Handles clauses; the other handlers are plain public methods.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskCdCargo As SUControls.ISUMask
    Public WithEvents mskQdoVagas As SUControls.ISUMask
    Public WithEvents mskDtIni As SUControls.ISUMask
    Public WithEvents mskDtFim As SUControls.ISUMask
    Public WithEvents mskQtdQdroVagas As SUControls.ISUMask
    Public WithEvents mskQtdVagasDist As SUControls.ISUMask
    Public WithEvents mskQtdVagasADist As SUControls.ISUMask
    Public WithEvents trgGrade As SUControls.ISUGrid
End Class
