' Controller for a form that distributes the vacancies of a job position's vacancy table (quadro
' de vagas) across lotações for a validity period. The user chooses a cargo, then a quadro
' competence, then a start competence. Each Leave handler checks the value against the database
' and stores the matching ID in QuadroVagas, and the start-date handler loads the distribution
' grid and locks the three key fields. Grid edits keep the distributed and remaining totals
' current, and deleted saved rows are queued in glfIDExcluidos. Grava applies the queued
' deletions, the header and one rateio per filled row inside a single transaction. Form_Load must
' run first because it creates QuadroVagas and the grid, and every query shares the snpWork
' recordset.
Imports SULibrary
Imports GP.Comum
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Drives an ISUForm passed to the base constructor. The form's controls are the public WithEvents
''' fields declared at the end of the class.
''' </summary>
Public Class clrQuadroVagasLotacao
    Inherits SUControlador

    ''' <summary>
    ''' Single recordset reused by every supCreateRecordset call in the class. Each new query
    ''' replaces it, so a result must be fully read before the next lookup.
    ''' </summary>
    Private snpWork As DAORecordset

    ''' <summary>
    ''' Holds the three IDs chosen so far (cargo, quadro de vagas, lotação header) and supplies the
    ''' SQL and save/delete operations. It is created in Form_Load.
    ''' </summary>
    Private glfQuadroVagas As clsQuadroVagas
    ''' <summary>
    ''' Wrapper around trgGrade. It is declared WithEvents so its ClickButton and ValidateCell
    ''' events reach glfGrid_ButtonClick and glfGrid_CellValidate. It is rebuilt by InicializaGrade.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Semicolon-terminated list of saved rateio IDs removed from the grid, for example "12;15;".
    ''' trgGrade_RowDelete appends to it, Grava consumes it and InicializaForm empties it.
    ''' </summary>
    Private glfIDExcluidos As String = ""
    ''' <summary>
    ''' Lotação level read from InstalacaoGeral at load. Both the lotação lookup and the cell
    ''' validation only accept lotações with this NRNIVEL.
    ''' </summary>
    Private glfNrNivelLotacao As Short

    Public ReadOnly Property QuadroVagas() As clsQuadroVagas
        Get
            ' Returns the same instance created in Form_Load, which the handlers use to share IDs
            ' between steps.
            Return glfQuadroVagas
        End Get
    End Property

    ''' <summary>
    ''' Returns the form to its starting state: empty grid, Grava/Exclui disabled, key fields
    ''' enabled and empty, counters at zero and all three IDs at zero. Runs after grid setup and
    ''' after each successful Grava or Exclui.
    ''' </summary>
    Private Sub InicializaForm()

        glfGrid.Dados.DeleteAll()

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        ' Pending deletions are dropped here so a later Grava cannot delete rateio rows that
        ' belong to a previously loaded record.
        glfIDExcluidos = ""

        mskCdCargo.Clear()
        mskCdCargo.Enabled = True

        mskQdoVagas.Clear()
        mskQdoVagas.Enabled = True

        mskDtIni.Enabled = True
        mskDtIni.Clear()
        mskDtFim.Clear()

        ' The counters start as "0" so the Val arithmetic in CarregaGrade and CellValidate always
        ' has a number to work with.
        mskQtdQdroVagas.Text = "0"
        mskQtdVagasDist.Text = "0"
        mskQtdVagasADist.Text = "0"

        ' With ID_QuadroVagasLotacao back at 0, the next Grava treats the record as new and looks
        ' up its ID after saving the header.
        QuadroVagas.ID_Cargo = 0
        QuadroVagas.ID_QuadroVagas = 0
        QuadroVagas.ID_QuadroVagasLotacao = 0

        'atualiza a grade
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' Builds a fresh clsGridData bound to trgGrade with five columns. Three are visible (editable
    ''' lotação code with a lookup button, read-only description, editable quantity) and two are
    ''' hidden IDs. Ends by calling InicializaForm, which needs glfGrid to exist already.
    ''' </summary>
    Private Sub InicializaGrade()

        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        ' Keeps an empty row in place when the user leaves the grid, so the blank row inserted by
        ' CarregaGrade survives.
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        'Zerando o problema HORRIVEL de sair do grid pela esquerda
        'e o conteudo do mesmo estar CTRL+DEL-ado de forma automatica
        If supAmbienteDesktop() Then CObj(trgGrade).ExitMode = SUGridSelectionExitMode.SUGridExitWithArrow

        'local
        glfGrid.AdicionaColuna("cdLotacao", enuGridColumnType.SUGridText, "Lotação")
        ' cdLotacao is the only column with a lookup button, which is why glfGrid_ButtonClick only
        ' handles this name. Its edits are checked for duplicates and existence in
        ' glfGrid_CellValidate.
        With glfGrid.ColunaPorNome("cdLotacao")
            .Editavel = True
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .Tamanho = 50
            .TipoColuna = enuGridColumnType.SUGridText
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
        End With
        'local Descricao
        glfGrid.AdicionaColuna("dsLotacao", enuGridColumnType.SUGridText, "Descrição")
        ' Description is filled by code only, from the lotação lookup or validation, never typed
        ' by the user.
        With glfGrid.ColunaPorNome("dsLotacao")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 60
            .TipoColuna = enuGridColumnType.SUGridText
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
        End With

        glfGrid.AdicionaColuna("QT_VAGAS", enuGridColumnType.SUGridNumeric, "Quantidade")
        ' Editing this column triggers the total recalculation in glfGrid_CellValidate.
        With glfGrid.ColunaPorNome("QT_VAGAS")
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Tamanho = 16
            .TipoColuna = enuGridColumnType.SUGridNumeric
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
        End With

        'IDFs
        glfGrid.AdicionaColuna("ID", enuGridColumnType.SUGridNumeric, "ID")
        ' Database ID of an existing rateio row, or 0 for a new row. Grava passes it to
        ' GravaQuadroVagasLotacaoRateio, and trgGrade_RowDelete queues it only when it is above 0.
        With glfGrid.ColunaPorNome("ID")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.SUGridNumeric
        End With

        glfGrid.AdicionaColuna("IDF_LOTACAO", enuGridColumnType.SUGridNumeric, "IDF_LOTACAO")
        ' Hidden lotação ID filled by the lookup or by validation. Grava skips rows where it is
        ' still 0.
        With glfGrid.ColunaPorNome("IDF_LOTACAO")
            .Editavel = False
            .Visivel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .TipoColuna = enuGridColumnType.SUGridNumeric
        End With

        ' MontaGrid must come after every AdicionaColuna call. InicializaForm then clears the data
        ' and refreshes the grid that was just built.
        glfGrid.MontaGrid()

        InicializaForm()
        trgGrade.Enabled = True

    End Sub

    ''' <summary>
    ''' Creates QuadroVagas, reads the lotação level, applies default form properties and builds the
    ''' grid, in that order. If the InstalacaoGeral query cannot be created, the method returns
    ''' before the grid is built.
    ''' </summary>
    Public Sub Form_Load()

        Try

            glfQuadroVagas = New clsQuadroVagas

            'verifica o nivel de lotacao da empresa padrao Torravo
            If Not supCreateRecordset("SELECT nrNivelQuadroLotacao FROM InstalacaoGeral", 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            ' Stays 0 when InstalacaoGeral has no row, so later lookups filter on NRNIVEL = 0.
            glfNrNivelLotacao = 0
            If Not snpWork.EOF Then glfNrNivelLotacao = snpWork("nrNivelQuadroLotacao").Value

            ajustaPropriedadesPadrao(Form)

            InicializaGrade()

        Catch e As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the rateio rows for the current QuadroVagas selection and recomputes the totals. For
    ''' example, a quadro of 10 with rows of 4 and 3 shows 7 distributed and 3 left to distribute.
    ''' Grava/Exclui become enabled, subject to the user's permissions, only once the query
    ''' succeeds.
    ''' </summary>
    Private Sub CarregaGrade()

        Try

            trgGrade.Clear()

            ' The data is emptied first so that a reload replaces the rows instead of appending to
            ' them.
            glfGrid.Dados.DeleteAll()

            If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasLotacaoRateio, 512, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form)

            Dim locTotal As Short = 0
            With snpWork
                Try
                    ' With no saved rows, one blank row is inserted so the user can start typing a
                    ' lotação.
                    If .EOF Then
                        glfGrid.Dados.Insert()
                    Else
                        Do While Not .EOF
                            glfGrid.Dados.Insert()
                            glfGrid.Dados.Fields("ID").AsInteger = .Fields("id").Value
                            glfGrid.Dados.Fields("IDF_LOTACAO").AsString = .Fields("IDF_LOTACAO").Value
                            glfGrid.Dados.Fields("CDLOTACAO").AsString = .Fields("cdLotacao").Value
                            glfGrid.Dados.Fields("DSLOTACAO").AsString = .Fields("dsLotacao").Value
                            glfGrid.Dados.Fields("QT_VAGAS").AsString = .Fields("QT_VAGAS").Value
                            locTotal += .Fields("QT_VAGAS").Value
                            .MoveNext()
                        Loop
                    End If
                Finally
                    ' The Finally block closes the recordset even if copying a field into the grid
                    ' throws.
                    .Close()
                End Try
            End With

            mskQtdVagasDist.Text = locTotal

            ' The remaining count can go negative when the distribution exceeds the quadro; Grava
            ' refuses to save in that case.
            mskQtdVagasADist.Text = Val(mskQtdQdroVagas.Text) - locTotal

            ' After the refresh, the first grid row is selected and the data cursor is aligned to
            ' it, so later edits address the row the user sees.
            glfGrid.Dados.MoveLast()
            glfGrid.Atualiza()

            If trgGrade.Rows > 0 Then
                trgGrade.RowIndex = 1
                glfGrid.Dados.Index = trgGrade.RowIndex
            End If
        Catch ex As Exception
            ' Load errors are shown as a translated message box instead of going through
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup, which is configured entirely through the glb* globals read by
    ''' supConsultaTabela. The values come back through supRetiraRetorno in glbRetorno order: code,
    ''' description, type. ID_Cargo is not set here; the Tab moves focus on so mskCdCargo_Leave
    ''' resolves it.
    ''' </summary>
    Public Sub mskCdCargo_ButtonClick()

        Try

            Screen6.MousePointer = vbHourglass

            ' An empty database name plus the company connection string makes the lookup run
            ' against the company database.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Cargo"

            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo] @[dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "6 50"
            glbRetorno = "cdCargo dsCargo dsTipoCargo"
            glbSQL = "SELECT C.cdCargo, C.dsCargo, T.dsTipocargo " & _
                     " FROM Cargo C INNER JOIN TipoCargo T ON T.cdTipoCargo = C.tpCargo " & _
                     " ORDER BY dsCargo"
            supConsultaTabela()

            mskCdCargo.Description = ""

            supVoltaCampo(mskCdCargo)

            If glbItemSelect <> "" Then
                mskCdCargo.Text = supRetiraRetorno()
                ' The second and third returned values (dsCargo and dsTipoCargo) are joined with "
                ' - " for the description.
                mskCdCargo.Description = supRetiraRetorno() & "  -  " & supRetiraRetorno()
                SendKeys("{Tab}")
            End If

            Screen6.MousePointer = vbDefault

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Resolves the typed code to a cargo. Val turns non-numeric text into 0. On success it stores
    ''' ID_Cargo, which mskQdoVagas_ButtonClick needs to list the quadros of this cargo.
    ''' </summary>
    Public Sub mskCdCargo_Leave()

        Try

            If Not supValidaCampo(mskCdCargo) Then Exit Sub
            If Not supCampoPreenchido(mskCdCargo) Then Exit Sub

            If Not supCreateRecordset(
                $"SELECT 
                    C.ID
                    ,C.cdCargo
                    ,C.dsCargo
                    ,C.tpCargo
                    ,T.dsTipocargo 
                FROM Cargo C
                INNER JOIN TipoCargo T 
                    ON T.cdTipoCargo = C.tpCargo 
                WHERE cdCargo = {Val(mskCdCargo.Text)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub

            With snpWork
                Try
                    ' When the cargo is not found, the message is shown, focus returns and
                    ' ID_Cargo keeps whatever value it had before.
                    If .EOF Then
                        supSMsgBox("Cargo não cadastrado.", vbExclamation)
                        supVoltaCampo(mskCdCargo)
                        Screen6.MousePointer = vbDefault
                    Else

                        QuadroVagas.ID_Cargo = .Fields("id").Value
                        ' The description is built the same way as in the lookup, so both paths
                        ' display the same text.
                        mskCdCargo.Description = .Fields("dsCargo").Value & "  -  " & .Fields("dsTipoCargo").Value

                    End If
                Finally
                    .Close()
                End Try
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Lists the quadros of ID_Cargo. glbRetorno order (ID, Dt_Historico, Qt_Vagas) fixes the order
    ''' of the three supRetiraRetorno reads. The ID is reset to 0 first, so a cancelled lookup
    ''' leaves no stale quadro and sends no Tab.
    ''' </summary>
    Public Sub mskQdoVagas_ButtonClick()

        Try

            Screen6.MousePointer = vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Quadro de Vagas"

            glbNomeTabela = "Quadro de Vagas"
            glbCampo = "@[Dt_Historico] [Qt_Vagas] [ANODOCTOLEGAL] [NRDOCTOLEGAL] [INICIOVIGENCIA] [DSTPMOVATO] [DSTPDOCTOLEGAL]"
            glbNomeColunas = "[Competência] [Qtde] [Ano] [Nro Doc.] [Vigência] [Tipo Movimento] [Tipo Documento]"
            glbTamanhoColunas = "14 7 4 8 14 30 30"
            glbRetorno = "ID Dt_Historico Qt_Vagas"
            glbSQL = QuadroVagas.RetornaSQLConsultaQuadroVagas(QuadroVagas.ID_Cargo)
            supConsultaTabela()

            QuadroVagas.ID_QuadroVagas = 0

            If glbItemSelect <> "" Then
                QuadroVagas.ID_QuadroVagas = CShort(supRetiraRetorno())
                mskQdoVagas.Text = supRetiraRetorno()
                mskQtdQdroVagas.Text = supRetiraRetorno()
            End If

            supVoltaCampo(mskQdoVagas)

            ' Moves on only when a quadro was actually picked.
            If QuadroVagas.ID_QuadroVagas > 0 Then SendKeys("{Tab}")

            Screen6.MousePointer = vbDefault

        Catch e As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Resolves a typed competence to a quadro ID and its vacancy count, which becomes the limit
    ''' checked by Grava. When nothing is found, focus goes back to the cargo field rather than this
    ''' one.
    ''' </summary>
    Public Sub mskQdoVagas_Leave()

        Try

            If Not supValidaCampo(mskQdoVagas) Then Exit Sub
            If Not supCampoPreenchido(mskQdoVagas) Then Exit Sub

            If Not supCreateRecordset(QuadroVagas.RetornaSQLQuadroVagasPorCompetencia(mskQdoVagas.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub

            With snpWork
                Try
                    If .EOF Then
                        supSMsgBox("Quadro de vagas não cadastrado nesta competência.", vbExclamation)
                        supVoltaCampo(mskCdCargo)
                        Screen6.MousePointer = vbDefault
                    Else
                        QuadroVagas.ID_QuadroVagas = .Fields("id").Value
                        mskQtdQdroVagas.Text = .Fields("QT_VAGAS").Value
                    End If
                Finally
                    .Close()
                End Try
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Runs four checks in sequence; any failure returns focus to mskDtIni and stops. Only when all
    ''' pass is the grid loaded and the three key fields disabled, which fixes the selection used by
    ''' Grava and Exclui.
    ''' </summary>
    Public Sub mskDtIni_Leave()

        Try

            If Not supValidaCampo(mskDtIni) Then Exit Sub
            If Not supCampoPreenchido(mskDtIni) Then Exit Sub

            'verifica a data inicio e fim da vigencia
            If CDate6("01/" & Format6(Replace(mskDtIni.Text, "/", ""), "00/0000")) < CDate6("01/" & Format6(Replace(mskQdoVagas.Text, "/", ""), "00/0000")) Then
                ' Reached when Validade de is earlier than the quadro competence. Both texts
                ' become first-of-month dates by removing "/", formatting as 00/0000 and prefixing
                ' "01/", so only month and year are compared.
                supSMsgBox("A competência Validade de não pode ser menor que a competência do Quadro de Vagas!", vbInformation)
                supVoltaCampo(mskDtIni)
                Exit Sub
            End If

            ' Any returned row is a quadro de vagas entry whose competence Validade de must stay
            ' before; its DT_INI is shown in the message.
            If Not supCreateRecordset(QuadroVagas.RetornaSQLVerificaDataQuadroVagas(mskQdoVagas.Text, mskDtIni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            With snpWork
                If Not .EOF Then
                    'traz os dados da vigencia anterior
                    supSMsgBox("Existe lançamento no quadro de vagas na competência " & Format6(snpWork.Fields("DT_INI").Value, "mm/yyyy") & "." & vbCr & "Portando a competência Validade de deve ser menor que essa competência!", vbInformation)
                    supVoltaCampo(mskDtIni)
                    Exit Sub
                End If
            End With

            ' If a lotação header already exists for this start competence, its ID and end are
            ' loaded and later saves update it. Otherwise the ID is 0 and the end is cleared, so
            ' Grava treats it as new.
            If Not supCreateRecordset(QuadroVagas.RetornaSqlQuadroVagasLotacao(mskDtIni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            With snpWork
                If Not .EOF Then
                    QuadroVagas.ID_QuadroVagasLotacao = .Fields("id").Value
                    mskDtFim.Text = .Fields("DT_FIM").Value
                Else
                    QuadroVagas.ID_QuadroVagasLotacao = 0
                    mskDtFim.Clear()
                End If
            End With

            'Verifica o conflito de vigencia das lotacoes
            If Not supCreateRecordset(QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagasLotacao(mskDtIni.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            ' A returned row is an existing lotação validity period, DT_INICIO to DT_FIM, that
            ' conflicts with the start competence.
            With snpWork
                If Not .EOF Then
                    'traz os dados da vigencia anterior
                    supSMsgBox("A compentência Validade de conflitou com o período de " & Format6(.Fields("DT_INICIO").Value, "mm/yyyy") & " até " & Format6(.Fields("DT_FIM").Value, "mm/yyyy"), vbInformation)
                    supVoltaCampo(mskDtIni)
                    Exit Sub
                End If
            End With

            ' The grid is loaded only after every check passes. The key fields stay locked until
            ' Limpa, Consulta or a reset re-enables them.
            CarregaGrade()
            mskCdCargo.Enabled = False
            mskQdoVagas.Enabled = False
            mskDtIni.Enabled = False
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Validates the optional end competence. When filled, it must not be before the start or
    ''' inside another lotação period. Then, against the next quadro entry's DT_FIM, a filled end
    ''' must be earlier, and an empty end is set to one month before it. For example, a next entry
    ''' in month 07 yields month 06.
    ''' </summary>
    Public Sub mskDtFim_Leave()

        Try

            If mskDtFim.Text <> "" Then
                If CDate6("01/" & Format6(Replace(mskDtFim.Text, "/", ""), "00/0000")) < CDate6("01/" & Format6(Replace(mskDtIni.Text, "/", ""), "00/0000")) Then
                    supSMsgBox("A competência Validade até não pode ser menor que a competência Validade de!", vbInformation)
                    supVoltaCampo(mskDtFim)
                    Exit Sub
                End If

                'Verifica o conflito de vigencia das lotacoes
                locSQL = QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagasLotacao(mskDtFim.Text)
                ' A returned row means the end competence falls in a period that already has a
                ' lotação entry; DT_INICIO is shown as the limit.
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
                With snpWork
                    If Not .EOF Then
                        'traz os dados da vigencia anterior
                        supSMsgBox("A competência Validade até deve ser menor que " & Format6(.Fields("DT_INICIO").Value, "mm/yyyy") & ". Já existe lançamento nesse período!", vbInformation)
                        supVoltaCampo(mskDtFim)
                        Exit Sub
                    End If
                End With
            End If

            'Verifica o conflito de vigencia do quadro de vagas
            locSQL = QuadroVagas.RetornaSQLVerificaDatasValidadeQuadroVagas()
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
            With snpWork
                If Not .EOF Then
                    ' A null DT_FIM means no following quadro entry exists, so there is nothing to
                    ' compare or fill.
                    If Not IsNull(.Fields("DT_FIM").Value) Then
                        If mskDtFim.Text <> "" Then
                            If CDate6("01/" & Format6(Replace(mskDtFim.Text, "/", ""), "00/0000")) >= .Fields("DT_FIM").Value Then
                                supSMsgBox("A competência Validade até deve ser menor que a competência do próximo lançamento de quadro de vagas (" & Format6(.Fields("DT_FIM").Value, "mm/yyyy") & ")", vbInformation)
                                supVoltaCampo(mskDtFim)
                                Exit Sub
                            End If
                        Else
                            ' DateAdd6 with "m" and -1 gives the month just before the next entry.
                            mskDtFim.Text = VB6VariantMethods.DateAdd6("m", -1, .Fields("DT_FIM").Value)
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Searches saved distributions filtered by the current text of the three key fields. The ten
    ''' return values are read in glbRetorno order into the cargo, quadro and lotação-header fields
    ''' and IDs. The four Tabs move focus on from the cargo field so the Leave handlers, including
    ''' mskDtIni_Leave with its grid load, can run on the loaded values.
    ''' </summary>
    Public Sub sbbButtonBar_Consulta()

        Try

            Screen6.MousePointer = vbHourglass

            glbTituloConsulta = "Quadro Vagas Lotação"

            glbNomeTabela = "QUADRO_VAGAS_LOTACAO"
            glbCampo = "@cdCargo dsCargo DT_HISTORICO DT_INICIO DT_FIM"
            glbTamanhoColunas = "7 30 11 11 11"
            glbNomeColunas = "[Cargo] [Descrição] [Competência] [Validade De] [Validade Até] "
            glbRetorno = "IDF_CARGO CDCARGO DSCARGO DSTIPOCARGO IDF_QUADRO_VAGAS DT_HISTORICO QT_VAGAS IDF_QUADRO_VAGAS_LOTACAO DT_INICIO DT_FIM"
            glbSQL = QuadroVagas.RetornaSQLConsultaQuadroVagasLotacao(mskCdCargo.Text, mskQdoVagas.Text, mskDtIni.Text)

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela()

            ' The fields are re-enabled before the focus call because a previous load in
            ' mskDtIni_Leave left them disabled.
            mskCdCargo.Enabled = True
            mskQdoVagas.Enabled = True
            mskDtIni.Enabled = True

            supVoltaCampo(mskCdCargo)
            If glbItemSelect <> "" Then

                'Cargo
                QuadroVagas.ID_Cargo = supRetiraRetorno()
                mskCdCargo.Text = supRetiraRetorno()
                ' Returns three and four are joined as "description - type", matching the format
                ' used by the cargo lookup.
                mskCdCargo.Description = supRetiraRetorno() & "  -  " & supRetiraRetorno()

                'quadro de vagas
                QuadroVagas.ID_QuadroVagas = supRetiraRetorno()
                mskQdoVagas.Text = supRetiraRetorno()
                mskQtdQdroVagas.Text = supRetiraRetorno()

                'quadro de vagas
                QuadroVagas.ID_QuadroVagasLotacao = supRetiraRetorno()
                mskDtIni.Text = supRetiraRetorno()
                mskDtFim.Text = supRetiraRetorno()

                SendKeys("{TAB}")
                SendKeys("{TAB}")
                SendKeys("{TAB}")
                SendKeys("{TAB}")

            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current lotação header by ID_QuadroVagasLotacao inside a transaction. A False
    ''' result rolls back and shows a message. An exception rolls back and is rethrown to the outer
    ''' handler. The form is reset only after a commit.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If Not supConfirmaExclusao() Then Exit Sub

            supBeginTrans()

            Try

                If Not QuadroVagas.ExcluiQuadroVagasLotacao(QuadroVagas.ID_QuadroVagasLotacao) Then
                    supSMsgBox("Erro na exclusão dos dados do quadro de vagas", vbCritical)
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch e As Exception

                supRollback()
                ' Rethrowing skips the reset below and lets supTrataErro report the error.
                Throw

            End Try

            InicializaForm()

            supVoltaCampo(mskCdCargo)
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Clears one level per press, innermost filled level first: dates, then quadro, then cargo.
    ''' With all three filled, three presses are needed to reach the cargo. The grid is always
    ''' emptied and Grava/Exclui disabled, so saving requires reloading through mskDtIni_Leave.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        'implementado para tratar os quatro niveis de limpa do sbb
        Try

            'implementado para tratar os quatro niveis de limpa do sbb
            glfGrid.Dados.DeleteAll()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' At the dates level the quadro stays selected, so mskQtdQdroVagas keeps its count and
            ' only the distribution counters are zeroed.
            If mskDtIni.Text <> "" Then

                QuadroVagas.ID_QuadroVagasLotacao = 0
                mskDtIni.Clear()
                mskDtFim.Clear()

                mskQtdVagasDist.Text = "0"
                mskQtdVagasADist.Text = "0"
                mskDtIni.Enabled = True
                supVoltaCampo(mskDtIni)

            ElseIf mskQdoVagas.Text <> "" Then

                QuadroVagas.ID_QuadroVagas = 0
                mskQdoVagas.Clear()
                mskQtdQdroVagas.Text = "0"
                mskQdoVagas.Enabled = True
                supVoltaCampo(mskQdoVagas)

            Else

                QuadroVagas.ID_Cargo = 0
                ' At the cargo level the code is set to the text "0" rather than being cleared.
                mskCdCargo.Text = "0"
                mskCdCargo.Description = ""
                mskCdCargo.Enabled = True
                supVoltaCampo(mskCdCargo)
            End If
            'atualiza o grid
            glfGrid.Atualiza()
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Refuses to save when the distributed total exceeds the quadro. Inside one transaction it
    ''' deletes the queued rows, saves the header, looks up a new header's ID, saves each filled row
    ''' and adjusts validity. It commits and then resets the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            ' Compares the two counters as numbers: with a quadro of 10, a total of 12 is refused,
            ' while 10 is accepted.
            If Val(mskQtdVagasDist.Text) > Val(mskQtdQdroVagas.Text) Then
                supSMsgBox("Soma das vagas distribuídas nas lotações é maior que quantidade informada no quadro de vagas", vbCritical)
                supVoltaCampo(glfGrid.Grid)
                Exit Sub
            End If

            supBeginTrans()

            Try

                'Excluir lotacao
                If glfIDExcluidos <> "" Then
                    ' Walks the queue by taking the text before each ";". For "12;15;" that gives
                    ' 12 and then 15. The loop ends when no ";" remains, so the list must be
                    ' ";"-terminated, as trgGrade_RowDelete builds it.
                    Dim locIDVaga As String = glfIDExcluidos
                    Dim locIndice As Short
                    Dim locIDQdroVagasLotacaoRateio As Short

                    Do While InStr(locIDVaga, ";") > 0
                        locIndice = InStr(locIDVaga, ";")
                        locIDQdroVagasLotacaoRateio = Mid(locIDVaga, 1, locIndice - 1)
                        If Not QuadroVagas.ExcluiQuadroVagasLotacaoRateio(locIDQdroVagasLotacaoRateio) Then
                            supSMsgBox("Erro na exclusão dos dados de quadro de vagas por lotação", vbCritical)
                            supRollback()
                            Exit Sub
                        End If
                        ' Keeps only the text after the separator just consumed.
                        locIDVaga = Mid(locIDVaga, locIndice + 1, Len6(locIDVaga) - locIndice)
                    Loop

                End If

                ' The start competence is converted to its first-of-month date in the same way as
                ' the Leave checks.
                Dim locDtIni As Date = CDate6("01/" & Format6(Replace(mskDtIni.Text, "/", ""), "00/0000"))
                ' This value is passed to GravaQuadroVagasLotacao when Validade até is empty.
                Dim locDtFim As Date = #1/1/1900#

                If mskDtFim.Text <> "" Then
                    locDtFim = CDate6("01/" & Format6(Replace(mskDtFim.Text, "/", ""), "00/0000"))
                End If
                'grava o quadro de vagas por lotacao
                If QuadroVagas.GravaQuadroVagasLotacao(QuadroVagas.ID_QuadroVagasLotacao, QuadroVagas.ID_QuadroVagas, locDtIni, locDtFim) Then

                    ' For a new header, the ID is read back by start competence so the rateio rows
                    ' can reference it.
                    If QuadroVagas.ID_QuadroVagasLotacao = 0 Then
                        locSQL = QuadroVagas.RetornaSqlQuadroVagasLotacao(mskDtIni.Text)
                        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub
                        QuadroVagas.ID_QuadroVagasLotacao = 0
                        If Not snpWork.EOF Then
                            QuadroVagas.ID_QuadroVagasLotacao = snpWork("id").Value
                        End If
                    End If

                    'Rateio
                    If QuadroVagas.ID_QuadroVagasLotacao > 0 Then
                        ' Each grid row is visited from the first one, including rows loaded from
                        ' the database and rows added by the user.
                        glfGrid.Dados.MoveFirst()
                        Do While Not glfGrid.Dados.EOF
                            ' Rows without a lotação ID or with zero vacancies, such as the blank
                            ' starter row, are not saved.
                            If glfGrid.Dados.Fields("IDF_LOTACAO").AsInteger > 0 And glfGrid.Dados.Fields("QT_VAGAS").AsInteger > 0 Then
                                ' The row ID is 0 for new rows and the saved ID for loaded rows,
                                ' and the header ID ties each row to the lotação header.
                                If Not QuadroVagas.GravaQuadroVagasLotacaoRateio(glfGrid.Dados.Fields("ID").AsInteger, QuadroVagas.ID_QuadroVagasLotacao, glfGrid.Dados.Fields("IDF_LOTACAO").AsInteger, glfGrid.Dados.Fields("QT_VAGAS").AsInteger) Then
                                    supSMsgBox("Erro atualizando dos dados de distribuição de lotação (" & glfGrid.Dados.Fields("CDLOTACAO").AsString & ")", vbCritical)
                                    supRollback()
                                    Exit Sub
                                End If
                            End If
                            glfGrid.Dados.MoveNext()
                        Loop

                        'Ajustando o final da vigencia
                        QuadroVagas.AjustarValidadeAteQuadroVagasLotacao()
                    End If


                End If

                ' Commit is reached only when no save step reported a failure or threw.
                supCommitTrans()

            Catch e As Exception

                supRollback()
                Throw

            End Try

            InicializaForm()

            supVoltaCampo(mskCdCargo)
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Aligns the data cursor with the grid's current row before writing, so the lookup result
    ''' lands on the row being edited. The lookup lists lotações of level glfNrNivelLotacao. Return
    ''' order CDLOTACAO, ID, NMLOTACAO means the code goes into the active cell and the ID into
    ''' IDF_LOTACAO.
    ''' </summary>
    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton

        Try

            glfGrid.Dados.Index = trgGrade.RowIndex
            trgGrade.Refresh(trgGrade.RowIndex)

            Select Case ColumnName

                Case "cdLotacao"
                    Screen6.MousePointer = vbHourglass

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Lotação"

                    glbNomeTabela = "Lotacao"
                    glbCampo = "[cdLotacao][nmLotacao]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "30 30"
                    glbRetorno = "CDLOTACAO ID NMLOTACAO"
                    glbSQL = "Select A.ID, A.CDLOTACAO, A.NMLOTACAO  " & _
                             " FROM LOTACAO A " & _
                             " INNER JOIN EMPRESA B On B.CDORGANOGRAMA = A.CDORGANOGRAMA" & _
                             " WHERE NRNIVEL =" & glfNrNivelLotacao

                    supConsultaTabela()

                    If glbItemSelect <> "" Then
                        glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                        glfGrid.Dados.Fields("IDF_LOTACAO").AsInteger = supRetiraRetorno()
                    End If

                    Screen6.MousePointer = vbDefault
            End Select
        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel to True rejects the edit. A lotação code must not repeat on another row and
    ''' must exist at the configured level; it then fills the hidden ID and the description. A
    ''' quantity edit stores the value and recomputes both counters. Finally the edited row is
    ''' redrawn.
    ''' </summary>
    Public Sub glfGrid_CellValidate(
                                    ByVal Row As Integer, _
                                    ByVal col As Short, _
                                    ByVal ColumnName As String, _
                                    ByVal Value As String, _
                                    ByRef Cancel As Boolean _
                                   ) Handles glfGrid.ValidateCell
        Try

            glfGrid.Dados.Index = Row

            Select Case ColumnName

                Case "cdLotacao"

                    Dim locTem As Boolean = False

                    ' The scan moves the data cursor, which is why the cursor is set back to Row
                    ' before the found values are written.
                    glfGrid.Dados.MoveFirst()
                    Do While Not glfGrid.Dados.EOF And Not locTem
                        ' A match on a different row is a duplicate; for example, the same code on
                        ' rows 1 and 3 is rejected while editing row 3.
                        locTem = glfGrid.Dados.Fields("CDLOTACAO").AsString = Value And glfGrid.Dados.Index <> Row
                        glfGrid.Dados.MoveNext()
                    Loop

                    If locTem Then
                        supSMsgBox("Lotação já possui lançamento!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Single quotes in the typed code are doubled before being placed in the SQL
                    ' string literal.
                    If Not supCreateRecordset("Select A.ID, A.CDLOTACAO, A.NMLOTACAO  " & _
                             " FROM LOTACAO A " & _
                             " INNER JOIN EMPRESA B On B.CDORGANOGRAMA = A.CDORGANOGRAMA" & _
                             " WHERE A.CDLOTACAO = '" & Replace(Value, "'", "''") & "'" & _
                             "   AND A.NRNIVEL =" & glfNrNivelLotacao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, snpWork) Then Exit Sub

                    glfGrid.Dados.Index = Row
                    If Not snpWork.EOF Then
                        glfGrid.Dados.Fields("IDF_LOTACAO").AsInteger = snpWork("id").Value
                        glfGrid.Dados.Fields("dsLotacao").AsString = snpWork("nmLotacao").Value
                    Else
                        supSMsgBox("Lotação não cadastrada!", vbInformation)
                        Cancel = True
                        Exit Sub
                    End If

                Case "QT_VAGAS"
                    Dim locSoma As Integer = 0

                    ' The new value is stored before summing so the total uses it instead of the
                    ' old one. For example, rows 4 and 3 with the 3 changed to 5 and a quadro of
                    ' 10 give 9 distributed and 1 remaining.
                    glfGrid.Dados.Fields("QT_VAGAS").AsInteger = Value
                    'recalcula a soma da distribuicao das vagas
                    glfGrid.Dados.MoveFirst()
                    Do While Not glfGrid.Dados.EOF
                        locSoma = locSoma + glfGrid.Dados.Fields("QT_VAGAS").AsInteger
                        glfGrid.Dados.MoveNext()
                    Loop
                    mskQtdVagasDist.Text = locSoma
                    mskQtdVagasADist.Text = Val(mskQtdQdroVagas.Text) - locSoma

            End Select

            glfGrid.AtualizaLinha(Row)

        Catch ex As Exception
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Only after confirmation, queues the ID of a row that already exists in the database. New
    ''' rows have ID 0 and need no deletion. The rows are actually deleted only when Grava commits.
    ''' </summary>
    Public Sub trgGrade_RowDelete(Row As Integer)
        Try
            If supConfirmaExclusao() Then
                glfGrid.Dados.Index = Row
                If glfGrid.Dados.Fields("ID").AsInteger > 0 Then
                    glfIDExcluidos = glfIDExcluidos & glfGrid.Dados.Fields("ID").AsString & ";"
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Public Sub New(ByVal parForm As ISUForm)
        ' The form is handed to SUControlador, from which Form and the sup* helpers used above are
        ' reached.
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' These fields must already reference the form's controls when Form_Load runs, since
    ''' InicializaGrade and InicializaForm use trgGrade, sbbButtonBar and the mask fields.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskCdCargo As ISUMask
    Public WithEvents mskQdoVagas As ISUMask
    Public WithEvents mskDtIni As ISUMask
    Public WithEvents mskDtFim As ISUMask
    Public WithEvents mskQtdQdroVagas As ISUMask
    Public WithEvents mskQtdVagasDist As ISUMask
    Public WithEvents mskQtdVagasADist As ISUMask
    Public WithEvents trgGrade As ISUGrid
End Class
