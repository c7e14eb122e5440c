' Maintains which sequence number is assigned to each code of one chosen reference table, for each
' functional indicator that is not mandatory per employee; the assignments are stored as rows of
' IndicadorFuncionalInstalacao. The user picks an indicator by typing it, by lookup or with the
' first/previous/next/last buttons, then picks a table in cboTabela, plus an organogram level when
' the table is Lotação. CarregaGrid then fills the shared glfSequencia array, which the virtual
' grid trgSequencia reads through its Fetch event and edits in column 3. Grava replaces the
' indicator's whole configuration inside one transaction, Exclui deletes it, and Imprime reads it
' back with descriptions into a report. The combo position is used as the table number everywhere,
' so CarregaCombo, glfTabelas and the Select Case blocks in CarregaGrid and LeTabelas must keep
' the same order.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrParamIndicadorFuncional
    Inherits SUControlador

    '-- Definição de Controles
    Public WithEvents Tabela As SUControls.ISULabel
    ''' <summary>
    ''' Indicator code; every query below reads it through Val, so an empty or non-numeric text
    ''' becomes 0.
    ''' </summary>
    Public WithEvents mskcdIndicador As SUControls.ISUMask
    ''' <summary>
    ''' Its ListIndex (0 to 7) is the table number saved as nrTabela; -1 means nothing is selected.
    ''' </summary>
    Public WithEvents cboTabela As SUControls.ISUComboBox
    ''' <summary>
    ''' Virtual grid: row n shows glfSequencia(n), and column 3 (the sequence) is the one the user
    ''' edits.
    ''' </summary>
    Public WithEvents trgSequencia As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Organogram level, used only for the Lotação table (index 6); it holds "0" for every other
    ''' table and is saved as nrNivelOrganograma.
    ''' </summary>
    Public WithEvents msknrNivel As SUControls.ISUMask
    Public WithEvents lblDsIndicador As SUControls.ISULabel
    Public WithEvents cmdIndicadorAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdPrimeiroIndicador As SUControls.ISUCommandButton
    Public WithEvents cmdProximoIndicador As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoIndicador As SUControls.ISUCommandButton

    '-- Variáveis globais ao formulário
    Private glfDescricoes() As Object
    ''' <summary>
    ''' Table names by nrTabela, filled by CarregaCombo and printed as the report heading.
    ''' </summary>
    Dim glfTabelas() As String
    ''' <summary>
    ''' Filled by CarregaIndicadores: row i holds a sequence number in column 0 and its codes in
    ''' columns 1 onward.
    ''' </summary>
    Dim glfIndicadorSeqVinculada(,) As Double
    ''' <summary>
    ''' Set to True only while the sequence lookup in trgSequencia_ButtonClick is open.
    ''' </summary>
    Dim glfConsulta As Boolean
    ''' <summary>
    ''' Grid rows: slot 0 is never shown and slots 1..UBound map to grid rows; campo1 is the code,
    ''' campo2 its description, campo3 the assigned sequence and campo4 that sequence's description.
    ''' </summary>
    Dim glfSequencia() As typQualquer


    ''' <summary>
    ''' Returns the description of a sequence of the indicator in mskcdIndicador, or an empty string
    ''' when the number is 0, the query fails or no row matches; a 0 returns "" without touching the
    ''' database.
    ''' </summary>
    Private Function BuscaDescricaoSeq(CodigoSequencia As Object) As String
        Dim sqlIndicadorSequencia As DAORecordset

        If Val(CodigoSequencia) = 0 Then
            BuscaDescricaoSeq = ""
            Exit Function
        End If

        'SELECIONA A DESCRIÇÃO DA SEQUÊNCIA
        If Not supCreateRecordset("SELECT dsSequencia " & _
                            "FROM IndicadorFuncionalSequencia " & _
                            "WHERE cdIndicador = " & Val(mskcdIndicador.Text) & " " & _
                            "AND nrSequencia = " & Val(CodigoSequencia), _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlIndicadorSequencia) Then
            BuscaDescricaoSeq = ""
            Exit Function
        End If
        ' The Finally closes the recordset on both the found and not-found paths, including the
        ' early Exit Function.
        Try
            If Not sqlIndicadorSequencia.EOF Then
                BuscaDescricaoSeq = sqlIndicadorSequencia("dsSequencia").Value
                Exit Function
            End If
        Finally
            sqlIndicadorSequencia.Close()
        End Try
        BuscaDescricaoSeq = ""
    End Function


    ''' <summary>
    ''' Rebuilds the combo list and glfTabelas in the same order, so ListIndex n and glfTabelas(n)
    ''' describe the same table; Limpa_form empties the combo, so this has to run again after it.
    ''' </summary>
    Private Sub CarregaCombo()
        ' ReDim discards the previous names; bounds 0 to 7 give eight entries, one per combo item.
        ReDim glfTabelas(7)
        Dim glfCodigoCombo(7) As Object


        cboTabela.Clear()
        cboTabela.AddItem("Funcionário", 0)
        glfCodigoCombo(0) = "Funcionario"

        cboTabela.AddItem("Vínculo", 1)
        glfCodigoCombo(1) = "Vinculoempregaticio"

        cboTabela.AddItem("Tipo Cargo/emprego", 2)
        glfCodigoCombo(2) = "TipoCargo"

        cboTabela.AddItem("Local De Trabalho", 3)
        glfCodigoCombo(3) = "Local"

        cboTabela.AddItem("Local Contábil", 4)
        glfCodigoCombo(4) = "LocalContabil"

        cboTabela.AddItem("Cargo", 5)
        glfCodigoCombo(5) = "Cargo"

        cboTabela.AddItem("Lotação Principal", 6)
        glfCodigoCombo(6) = "Lotacao"

        cboTabela.AddItem("Situação Contrato", 7)
        glfCodigoCombo(7) = "SituacaoContrato"

        ' These names are what the report prints for a stored nrTabela, so they must follow the
        ' combo order above.
        glfTabelas(0) = "Funcionario"
        glfTabelas(1) = "Vinculoempregaticio"
        glfTabelas(2) = "TipoCargo"
        glfTabelas(3) = "Local"
        glfTabelas(4) = "LocalContabil"
        glfTabelas(5) = "Cargo"
        glfTabelas(6) = "Lotacao"
        glfTabelas(7) = "SituacaoContrato"
    End Sub


    ''' <summary>
    ''' Lists every code of the selected table in the grid, together with the sequence already saved
    ''' for that code under the current indicator and the description of that sequence.
    ''' </summary>
    Private Sub CarregaGrid()
        Dim sqlTabela As DAORecordset
        Dim SQL As String

        '###############################################################
        '-- Carrega Grid para a tabela Selecionada
        '###############################################################
        Select Case cboTabela.ListIndex
            ' No selection or the Funcionário table: the grid is left with just the unused slot 0,
            ' so Rows is 0, but saving stays enabled, and a save then only deletes the stored
            ' rows.
            Case -1, 0
                glfSequencia = New typQualquer(0) {}
                trgSequencia.Rows = VB6ArrayMethods.UBound6(glfSequencia, 1)
                trgSequencia.Refresh(0)
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub

            Case 1
                SQL = " SELECT CdVinculoEmpregaticio AS Codigo, dsVinculoEmpregaticio AS Descricao FROM VinculoEmpregaticio ORDER BY cdVinculoempregaticio "

            Case 2
                SQL = " SELECT CdTipoCargo AS Codigo, dstipoCargo AS Descricao FROM TipoCargo ORDER BY CdTipoCargo "

            Case 3
                SQL = " SELECT CdLocal AS Codigo, dsLocal AS Descricao FROM Local ORDER BY CdLocal "

            Case 4
                SQL = " SELECT cdLocalContabil AS Codigo, DsLocalContabil AS Descricao FROM  LocalContabil ORDER BY cdLocalContabil "

            Case 5
                SQL = " SELECT cdCargo AS Codigo, dsCargo AS Descricao FROM Cargo ORDER BY cdCargo "

            ' Lotação is limited to the main organogram and the level in msknrNivel, so for this
            ' table the grid is loaded from msknrNivel_Leave after the level is validated.
            Case 6
                SQL = "SELECT " & _
                    "cdLotacao AS Codigo " & _
                    ",NmLotacao AS Descricao " & _
                    "FROM Lotacao " & _
                    "WHERE cdOrganograma = " & glbcdOrganogramaPrincipal & " " & _
                    "AND NrNivel = " & Val(msknrNivel.Text) & " " & _
                    "ORDER BY cdLotacao"

            Case 7
                SQL = " SELECT cdSituacaoContrato AS Codigo, dsSituacaoContrato AS Descricao FROM SituacaoContrato ORDER BY cdSituacaoContrato "
        End Select

        '###############################################################
        '-- Carrega vetor de tabelas
        '###############################################################
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlTabela) Then Exit Sub
        Try
            ' Restarts from the single unused slot 0; each record then appends one slot, so after
            ' three records the array is 0..3 and the grid shows 3 rows.
            ReDim glfSequencia(0)
            trgSequencia.Rows = 0
            With sqlTabela
                Do While Not .EOF
                    '----------------------------------------------------------------------
                    ReDim Preserve glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1) + 1)
                    '----------------------------------------------------------------------
                    glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1)).campo1 = sqlTabela("Codigo").Value
                    glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1)).campo2 = sqlTabela("Descricao").Value
                    ' Two more queries per code: the stored sequence (0 when none) and, from it,
                    ' the sequence description, which is empty for 0.
                    glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1)).campo3 = RetornaIndicadorSequencia(sqlTabela("Codigo").Value)
                    glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1)).campo4 = funBuscaDescricaoSequenciaIndicador(mskcdIndicador.Text, Val(glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1)).campo3))
                    '----------------------------------------------------------------------
                    .MoveNext()
                Loop
            End With
        Finally
            sqlTabela.Close()
        End Try

        trgSequencia.Rows = VB6ArrayMethods.UBound6(glfSequencia, 1)
        trgSequencia.Refresh(0)
        sbbButtonBar.Buttons("Grava").Enabled = True

        ' Once the table has codes, the table choice is locked; Limpa or loading another indicator
        ' makes the combo usable again.
        If trgSequencia.Rows >= 1 Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
            cboTabela.Enabled = False
        End If

        ' Puts the cursor on the first row and moves focus to the grid.
        trgSequencia.RowIndex = 1
        supVoltaCampo(trgSequencia)
    End Sub


    ''' <summary>
    ''' Groups the stored codes of the current indicator and table by sequence into
    ''' glfIndicadorSeqVinculada. QtdeCodigos fixes the last row index, so it must be at least the
    ''' number of distinct sequences; only the column count can grow, because ReDim Preserve can
    ''' change just the last dimension.
    ''' </summary>
    Private Sub CarregaIndicadores(QtdeCodigos As Object)
        Dim Indicador As DAORecordset
        Dim Sequencia As Object
        Dim Codigo As Short

        '############################################################
        '-- CARA A SEQUENCIA DE IDICADORES CONFIGURADOS
        '############################################################
        If Not supCreateRecordset("SELECT * " & _
                             "FROM IndicadorFuncionalInstalacao " & _
                             "WHERE cdIndicador = " & Val(mskcdIndicador.Text) & " " & _
                             "AND nrTabela = " & cboTabela.ListIndex & " " & _
                             "ORDER BY nrSequencia " & _
                             "	,NrCodigo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, Indicador) Then Exit Sub

        Dim I As Short
        I = 0

        ReDim glfIndicadorSeqVinculada(QtdeCodigos, 1)

        ' -1 matches no stored sequence number, so the first record always opens row 1.
        Sequencia = -1

        Try
            With Indicador
                Do While Not .EOF
                    '---------------------------------------------------------------
                    If Sequencia <> Indicador("nrSequencia").Value Then       ' Se Codigo != do Read
                        I = I + 1
                        glfIndicadorSeqVinculada(I, 0) = Indicador("nrSequencia").Value
                        Sequencia = Indicador("nrSequencia").Value
                        Codigo = 1
                    End If

                    ' Widens every row by one column when a group has more codes than any earlier
                    ' group.
                    If Codigo > VB6ArrayMethods.UBound6(glfIndicadorSeqVinculada, 2) Then
                        ReDim Preserve glfIndicadorSeqVinculada(VB6ArrayMethods.UBound6(glfIndicadorSeqVinculada, 1), VB6ArrayMethods.UBound6(glfIndicadorSeqVinculada, 2) + 1)
                    End If

                    glfIndicadorSeqVinculada(I, Codigo) = Indicador("nrCodigo").Value
                    Codigo = Codigo + 1
                    '---------------------------------------------------------------
                    .MoveNext()
                Loop
            End With
        Finally
            Indicador.Close()
        End Try
        '############################################################
    End Sub


    ''' <summary>
    ''' Looks up a sequence description for any indicator code passed in; returns "" when the query
    ''' fails or no row exists, which trgSequencia_CellValidate treats as an invalid sequence. It
    ''' opens the shared snpWork recordset and closes it before returning, as funExistenciaNivel and
    ''' mskcdIndicador_Leave also do.
    ''' </summary>
    Public Function funBuscaDescricaoSequenciaIndicador(cdIndicador As Object,
                                                        nrSequencia As Short) As String

        '-- SELECIONA A DESCRIÇÃO DA SEQUÊNCIA DO INDICADOR
        If Not supCreateRecordset("SELECT dsSequencia " & _
                              "FROM IndicadorFuncionalSequencia " & _
                              "WHERE cdIndicador = " & Val(cdIndicador) & " " & _
                              "AND nrSequencia = " & nrSequencia, _
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            funBuscaDescricaoSequenciaIndicador = ""
            Exit Function
        End If
        Try
            If Not snpWork.EOF Then
                funBuscaDescricaoSequenciaIndicador = snpWork("dsSequencia").Value
                Exit Function
            End If
        Finally
            snpWork.Close()
        End Try

        funBuscaDescricaoSequenciaIndicador = ""
    End Function


    ''' <summary>
    ''' Any table except Lotação loads the grid at once with level 0 and the level field locked;
    ''' Lotação clears and enables the level and waits, and msknrNivel_Leave loads the grid after
    ''' validating it.
    ''' </summary>
    Public Sub cboTabela_Click()
        Try

            If cboTabela.ListIndex <> -1 Then

                If cboTabela.ListIndex <> 6 Then
                    msknrNivel.Text = "0"
                    msknrNivel.Enabled = False
                    CarregaGrid()
                Else
                    msknrNivel.Clear()
                    msknrNivel.Enabled = True
                    Call supVoltaCampo(msknrNivel)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the generic lookup: the glb* values set below configure supConsultaTabela, which
    ''' leaves the chosen code in glbItemSelect, empty when nothing was chosen.
    ''' </summary>
    Public Sub mskcdIndicador_ButtonClick()
        Dim sqlIdicador As DAORecordset
        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "cdIndicador @dsIndicador"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"

            glbSQL = "SELECT * FROM IndicadorFuncional "
            ' Indicators mandatory per employee are excluded here, as they are in the navigation
            ' buttons and in mskcdIndicador_Leave.
            glbSQL += "WHERE inObrigatorioFuncionario = 0 "
            glbSQL += "ORDER BY dsIndicador"

            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                '-- IndicadorFuncional 
                If Not supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncional WHERE cdIndicador = " & Val(CStr(glbItemSelect)), _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlIdicador) Then Exit Sub
                Try
                    If Not sqlIdicador.EOF Then
                        lblDsIndicador.Caption = sqlIdicador("dsIndicador").Value
                    End If
                Finally
                    sqlIdicador.Close()
                End Try

                ' Only the code, description and combo are set here; the grid is not reloaded
                ' until a table is chosen in cboTabela.
                mskcdIndicador.Text = glbItemSelect
                CarregaCombo()

                cboTabela.Enabled = True

                supVoltaCampo(cboTabela)
            Else
                supVoltaCampo(mskcdIndicador)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Level lookup, active only for Lotação; glbParametro passes the main organogram code to
    ''' ConsultaTabela.
    ''' </summary>
    Public Sub msknrNivel_ButtonClick()
        Try
            If cboTabela.ListIndex = 6 Then

                glbParametro = glbcdOrganogramaPrincipal

                ConsultaTabela("Nivel", "")

                If glbItemSelect <> "" Then
                    msknrNivel.Text = glbItemSelect
                    ' Shows the level description next to the field.
                    msknrNivel.Description = BuscaDescricao("Nivel",
                                                            msknrNivel.Text, "cdNivel", "dsNivel",
                                                            "")
                    supVoltaCampo(msknrNivel)
                Else
                    supVoltaCampo(msknrNivel)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Validates the level for Lotação, loads the grid, widens the code column for deeper levels
    ''' and then locks the level so the listed codes keep matching it.
    ''' </summary>
    Public Sub msknrNivel_Leave()
        Try
            If Not cboTabela.ListIndex = 6 Then
                Exit Sub
            End If

            If Not supValidaCampo(msknrNivel) Then
                Exit Sub
            End If

            '-- Se nível estiver preenchido
            If cboTabela.ListIndex = 6 _
                    AndAlso Not supCampoPreenchido(msknrNivel) Then
                Exit Sub
            End If

            '# VALIDA NÍVEL DA LOTAÇÃO #############################
            If Not funExistenciaNivel() Then
                supSMsgBox("Nível da Lotação inválido.", vbExclamation)
                supVoltaCampo(msknrNivel)
                Exit Sub
            End If
            '########################################################

            CarregaGrid()

            ' Column 1 width grows by 3 per level above 2: levels 1 and 2 give 10, level 5 gives
            ' 19 and level 11 gives 37; any other text keeps the current width.
            Dim Valor As Short
            Valor = 10

            If msknrNivel.Text = "1" Then
                trgSequencia.Column.Item(1).Width = Valor
            ElseIf msknrNivel.Text = "2" Then
                trgSequencia.Column.Item(1).Width = Valor
            ElseIf msknrNivel.Text = "3" Then
                trgSequencia.Column.Item(1).Width = Valor + 3
            ElseIf msknrNivel.Text = "4" Then
                trgSequencia.Column.Item(1).Width = Valor + 6
            ElseIf msknrNivel.Text = "5" Then
                trgSequencia.Column.Item(1).Width = Valor + 9
            ElseIf msknrNivel.Text = "6" Then
                trgSequencia.Column.Item(1).Width = Valor + 12
            ElseIf msknrNivel.Text = "7" Then
                trgSequencia.Column.Item(1).Width = Valor + 15
            ElseIf msknrNivel.Text = "8" Then
                trgSequencia.Column.Item(1).Width = Valor + 18
            ElseIf msknrNivel.Text = "9" Then
                trgSequencia.Column.Item(1).Width = Valor + 21
            ElseIf msknrNivel.Text = "10" Then
                trgSequencia.Column.Item(1).Width = Valor + 24
            ElseIf msknrNivel.Text = "11" Then
                trgSequencia.Column.Item(1).Width = Valor + 27
            End If

            msknrNivel.Description = BuscaDescricao("Nivel",
                                                    msknrNivel.Text, "cdNivel", "dsNivel",
                                                    "")
            ' Locking the level keeps the loaded grid and the saved nrNivelOrganograma consistent;
            ' choosing Lotação again in cboTabela enables it.
            msknrNivel.Enabled = False
            supVoltaCampo(trgSequencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' True when the level in msknrNivel exists in the main organogram; False also when the query
    ''' cannot be opened.
    ''' </summary>
    Public Function funExistenciaNivel() As Boolean

        '-- Nivel
        If Not supCreateRecordset("SELECT * " & _
                             "FROM Nivel " & _
                             "WHERE CdOrganograma = " & glbcdOrganogramaPrincipal & " " & _
                             "	AND cdNivel = " & Val(msknrNivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            funExistenciaNivel = False
            Exit Function
        End If
        Try
            funExistenciaNivel = Not snpWork.EOF
        Finally
            snpWork.Close()
        End Try
    End Function


    ''' <summary>
    ''' Deletes the indicator's whole configuration, for every table, after the permission,
    ''' authorization and confirmation checks have all passed.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            If Not supPermiteExclusao(MyBase.Form, False, True) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            If Not supConfirmaExclusao() Then Exit Sub

            Dim SQL As String
            SQL = "DELETE FROM IndicadorFuncionalInstalacao " & _
                  "WHERE CdIndicador = " & Val(mskcdIndicador.Text)

            ' Delete, log and DeletaFiltroResultadoCod run in one transaction: a failed delete
            ' rolls back and leaves the form as it is, and any exception rolls back and is passed
            ' up to the outer handler.
            supBeginTrans()
            Try
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC IndicadorInstalacao-cdIndicador:" & mskcdIndicador.Text)
                Call DeletaFiltroResultadoCod(0, 0, 46)
                supCommitTrans()

            Catch
                supRollback()
                Throw
            End Try

            ' Only after the commit is the grid emptied and the form cleared.
            sbbButtonBar.Buttons("Exclui").Enabled = False

            trgSequencia.Rows = 0

            ReDim glfSequencia(0)
            trgSequencia.Refresh(0)

            supLimpaForm(MyBase.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Saves by replacement: all rows of the indicator are deleted and one row is inserted per grid
    ''' line whose sequence is not 0, all in one transaction, so a failure at any insert rolls back
    ''' to the previous configuration.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Not supPermiteGravacao(MyBase.Form, False, True) Then Exit Sub
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim SQL As String
            SQL = "DELETE FROM IndicadorFuncionalInstalacao " & _
                  "WHERE CdIndicador = " & Val(mskcdIndicador.Text)

            supBeginTrans()
            Try
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                Dim I As Integer

                ' Starts at 1 because slot 0 of glfSequencia is never a grid row.
                For I = 1 To VB6ArrayMethods.UBound6(glfSequencia, 1)
                    ' A sequence of 0 or empty means the code is not assigned and is not stored;
                    ' codes 5 (sequence 2) and 7 (sequence 0) give a single row with nrSequencia 2
                    ' and nrCodigo 5.
                    If Val(glfSequencia(I).campo3) <> 0 Then
                        '------------------------------------------
                        SQL = "INSERT INTO IndicadorFuncionalInstalacao ("
                        SQL += "CdIndicador, "
                        SQL += "nrTabela, "
                        SQL += "nrSequencia,"
                        SQL += "nrCodigo,"
                        SQL += "nrNivelOrganograma"
                        SQL += ") "
                        SQL += " VALUES ("
                        SQL += Val(mskcdIndicador.Text) & ", "
                        ' The combo position is stored as the table number.
                        SQL += cboTabela.ListIndex & ", "
                        SQL += CShort(glfSequencia(I).campo3) & ", "
                        SQL += Val(glfSequencia(I).campo1) & ", "
                        ' The level is "0" for tables other than Lotação, because cboTabela_Click
                        ' sets it so.
                        SQL += CStr(Val(msknrNivel.Text))
                        SQL += ")"

                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecuteSQL, glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                        '------------------------------------------
                    End If
                Next

                Call supLogAtualizacao(sbbButtonBar.Menu, "INC IndicadorInstalacao-cdIndicador:" & mskcdIndicador.Text)
                Call DeletaFiltroResultadoCod(0, 0, 46)
                supCommitTrans()

            Catch ex As Exception
                supRollback()
                Throw
            End Try

            ' The form is cleared after a successful save; on an early Exit Sub it keeps its
            ' contents.
            supLimpaForm(MyBase.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the indicator's configuration: one heading with the table name, then each sequence
    ''' with its description, followed by its codes and their descriptions.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim sqlIndicador As DAORecordset
        Dim Sequencia As String = ""
        Try

            If Val(mskcdIndicador.Text) = 0 Then
                supSMsgBox("Selecione o Indicador que deseja imprimir.", vbExclamation)
                Exit Sub
            End If

            ' The inner join keeps only installed codes whose sequence exists in
            ' IndicadorFuncionalSequencia; ordering by sequence and code groups the lines for the
            ' loop below.
            If Not supCreateRecordset("SELECT " & _
                                  "	IndicadorFuncionalSequencia.cdIndicador " & _
                                  "	,IndicadorFuncionalInstalacao.nrSequencia " & _
                                  "	,IndicadorFuncionalSequencia.dsSequencia " & _
                                  "	,IndicadorFuncionalInstalacao.nrTabela " & _
                                  "	,IndicadorFuncionalInstalacao.nrCodigo " & _
                                  "FROM IndicadorFuncionalInstalacao,IndicadorFuncionalSequencia " & _
                                  "WHERE IndicadorFuncionalSequencia.nrSequencia = IndicadorFuncionalInstalacao.nrSequencia " & _
                                  "	AND IndicadorFuncionalInstalacao.cdIndicador = IndicadorFuncionalSequencia.cdIndicador " & _
                                  "	AND IndicadorFuncionalInstalacao.cdIndicador = " & Val(mskcdIndicador.Text) & " " & _
                                  "ORDER BY IndicadorFuncionalSequencia.CdIndicador " & _
                                  "	,IndicadorFuncionalSequencia.nrSequencia " & _
                                  "	,IndicadorFuncionalInstalacao.nrCodigo", _
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlIndicador) Then Exit Sub
            Try

                If sqlIndicador.EOF Then
                    supSMsgBox("Não há dados para o indicador selecionado.", vbExclamation)
                    Exit Sub
                End If

                ' The header is built from the company name and the reference date formatted as
                ' mm/yyyy.
                If Not supInicializaRelatorio(215, "<@" & glbNomeEmpresa & "@> <@ @> <@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then Exit Sub

                supImprimeLinha(UCase(lblDsIndicador.Caption), "")
                ' The table comes from the first record; Grava stores a single nrTabela per
                ' indicator, so it holds for the rest. glfTabelas is filled by CarregaCombo in
                ' Form_Load.
                supImprimeLinha(Space(5) & glfTabelas(sqlIndicador("nrtabela").Value()), "")

                ' Builds glfDescricoes for that table so each code can be printed with its
                ' description.
                LeTabelas(sqlIndicador("nrtabela").Value())

                Do Until sqlIndicador.EOF
                    ' Stops reading when the report is cancelled; supFinalizaRelatorio is still
                    ' called after the loop.
                    If glbRelatorioCancelado Then Exit Do

                    ' Sequencia starts empty, so the first record always prints a heading; later
                    ' headings appear when nrSequencia changes, each preceded by a blank line.
                    If Sequencia <> CStr(sqlIndicador("nrSequencia").Value) Then
                        supImprimeLinha(" ", "")
                        Sequencia = sqlIndicador("nrSequencia").Value()
                        supImprimeLinha(Space(10) & sqlIndicador("nrSequencia").Value & "  -  " & sqlIndicador("dsSequencia").Value, "")
                    End If

                    'NrCodigo
                    supImprimeLinha(Space(15) & sqlIndicador("nrCodigo").Value & " - " & glfDescricoes(sqlIndicador("nrCodigo").Value()), "")

                    sqlIndicador.MoveNext()
                Loop
            Finally
                sqlIndicador.Close()
            End Try

            Call supFinalizaRelatorio(Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            '------------------------------------
            Call Limpa_form()          'rotina que limpa variáveis e seta botões
            ' This Finally clears the form and returns focus on every exit, including the message
            ' and error paths.
            Call supVoltaCampo(mskcdIndicador)
            '------------------------------------
        End Try
    End Sub


    ''' <summary>
    ''' Moves to the previous indicator that is not mandatory per employee; the button is disabled
    ''' while the query runs.
    ''' </summary>
    Public Sub cmdIndicadorAnterior_Click()
        Dim sqlProximo As DAORecordset
        Dim SQL As String

        Try
            cmdIndicadorAnterior.Enabled = False

            ' For code 0 or 1 there is nothing smaller to move to, so the first indicator is
            ' loaded instead.
            If mskcdIndicador.Text = "0" Or mskcdIndicador.Text = "1" Then
                SQL = "SELECT TOP 1 * " & _
                            "FROM IndicadorFuncional " & _
                            "WHERE inObrigatorioFuncionario = 0 " & _
                            "ORDER BY CdIndicador"
            Else
                ' Takes the highest code below the current one; when none exists the subquery
                ' gives NULL, IN matches nothing and the recordset is empty, so the current
                ' indicator stays.
                SQL = "SELECT * " & _
                            "FROM IndicadorFuncional " & _
                            "WHERE CdIndicador IN (" & vbCrLf & _
                        	"		SELECT max(cdIndicador)" & vbCrLf & _
                        	"		FROM IndicadorFuncional" & vbCrLf & _
                        	"		WHERE CdIndicador < " & Val(mskcdIndicador.Text) & vbCrLf & _
                        	"			AND inObrigatorioFuncionario = 0)"
            End If

            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlProximo) Then Exit Sub
            Try
                If sqlProximo.EOF Then
                    cmdIndicadorAnterior.Enabled = True
                    Exit Sub
                End If
                mskcdIndicador.Text = sqlProximo("cdIndicador").Value
                lblDsIndicador.Caption = sqlProximo("dsIndicador").Value
                CarregaCombo()

                ' When the main window caption does not contain "ÓRGÃO DEMONSTRAÇÃO", codes above
                ' 999 can't be saved or deleted; otherwise Grava and Exclui follow the user's
                ' permissions.
                If InStr(UCase(mdiPrincipal.Caption), "ÓRGÃO DEMONSTRAÇÃO") = 0 And Val(mskcdIndicador.Text) > 999 Then
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    sbbButtonBar.Buttons("Grava").Enabled = False
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
                End If

            Finally
                sqlProximo.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            '------------------------------------
            sbbButtonBar.Buttons("Limpa").Enabled = True
            ' The code field is enabled only so supVoltaCampo can focus it and is disabled again
            ' at the end, so after navigating the code can't be typed until Limpa.
            mskcdIndicador.Enabled = True
            supVoltaCampo(mskcdIndicador)
            cmdIndicadorAnterior.Enabled = True
            mskcdIndicador.Enabled = False
            '------------------------------------
        End Try
    End Sub

    ''' <summary>
    ''' Empties the array and turns Grava and Exclui off before Limpa_form resets the rest of the
    ''' form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            ReDim glfSequencia(0)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Limpa_form()
            supVoltaCampo(mskcdIndicador)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the lowest indicator that is not mandatory per employee; like the other navigation
    ''' buttons it refills the combo but does not load a grid.
    ''' </summary>
    Public Sub cmdPrimeiroIndicador_Click()
        Dim sqlPrimeiro As DAORecordset

        Try
            cmdPrimeiroIndicador.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                                  "FROM IndicadorFuncional " & _
                                  "WHERE inObrigatorioFuncionario = 0 " & _
                                  "ORDER BY CdIndicador", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlPrimeiro) Then Exit Sub
            Try
                If sqlPrimeiro.EOF Then
                    cmdPrimeiroIndicador.Enabled = True
                    Exit Sub
                End If
                mskcdIndicador.Text = sqlPrimeiro("cdIndicador").Value
                lblDsIndicador.Caption = sqlPrimeiro("dsIndicador").Value

            Finally
                sqlPrimeiro.Close()
            End Try

            ' Same rule as in cmdIndicadorAnterior_Click: codes above 999 are read-only unless the
            ' caption contains "ÓRGÃO DEMONSTRAÇÃO".
            If InStr(UCase(mdiPrincipal.Caption), "ÓRGÃO DEMONSTRAÇÃO") = 0 And Val(mskcdIndicador.Text) > 999 Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar.Buttons("Grava").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)
            End If
            CarregaCombo()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            '------------------------------------
            sbbButtonBar.Buttons("Limpa").Enabled = True
            ' Enabling the field lets supVoltaCampo focus it; the final disable locks the code
            ' field until Limpa.
            mskcdIndicador.Enabled = False
            mskcdIndicador.Enabled = True
            supVoltaCampo(mskcdIndicador)
            cmdPrimeiroIndicador.Enabled = True
            mskcdIndicador.Enabled = False
            '------------------------------------
        End Try
    End Sub


    ''' <summary>
    ''' Loads the next higher indicator that is not mandatory per employee; an empty result keeps
    ''' the current one.
    ''' </summary>
    Public Sub cmdProximoIndicador_Click()
        Dim sqlProximo As DAORecordset

        Try
            cmdProximoIndicador.Enabled = False

            If Not supCreateRecordset("SELECT TOP 1 * " & _
                              "FROM IndicadorFuncional " & _
                              "WHERE CdIndicador > " & Val(mskcdIndicador.Text) & " " & _
                              "	AND inObrigatorioFuncionario = 0 " & _
                              "ORDER BY CdIndicador", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlProximo) Then Exit Sub
            Try
                If sqlProximo.EOF Then
                    cmdProximoIndicador.Enabled = True
                    Exit Sub
                End If
                CarregaCombo()
                mskcdIndicador.Text = sqlProximo("cdIndicador").Value
                lblDsIndicador.Caption = sqlProximo("dsIndicador").Value
            Finally
                sqlProximo.Close()
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            '------------------------------------
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = True
            supVoltaCampo(mskcdIndicador)
            cmdProximoIndicador.Enabled = True
            mskcdIndicador.Enabled = False
            '------------------------------------
        End Try
    End Sub

    ''' <summary>
    ''' Loads the highest indicator that is not mandatory per employee, using descending order and
    ''' TOP 1.
    ''' </summary>
    Public Sub cmdUltimoIndicador_Click()
        Dim sqlProximo As DAORecordset

        Try
            cmdUltimoIndicador.Enabled = False
            If Not supCreateRecordset("SELECT TOP 1 * " & _
                              "FROM IndicadorFuncional " & _
                              "WHERE inObrigatorioFuncionario = 0 " & _
                              "ORDER BY CdIndicador DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlProximo) Then Exit Sub
            Try
                If sqlProximo.EOF Then
                    cmdUltimoIndicador.Enabled = True
                    Exit Sub
                End If
                CarregaCombo()
                mskcdIndicador.Text = sqlProximo("cdIndicador").Value
                lblDsIndicador.Caption = sqlProximo("dsIndicador").Value
            Finally
                sqlProximo.Close()
            End Try
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            '------------------------------------
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdIndicador.Enabled = True
            supVoltaCampo(mskcdIndicador)
            mskcdIndicador.Enabled = False
            cmdUltimoIndicador.Enabled = True
            '------------------------------------
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row's sequence assignment, but refuses when any employee already
    ''' has a row for this indicator in IndicadorFuncionalFuncionario.
    ''' </summary>
    Private Sub excluilinha()

        Dim sqlCheca As DAORecordset
        If trgSequencia.RowIndex > 0 Then

            ' Verifica se TEM FUNCIONARIO cadastrada
            If Not supCreateRecordset("SELECT CdIndicador " & _
                        "FROM IndicadorFuncionalFuncionario " & _
                        "WHERE CdIndicador = " & Val(mskcdIndicador.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlCheca) Then Exit Sub

            Try
                ' glbParametro carries the count out of the Try block; any count above 0 blocks
                ' the removal.
                glbParametro = sqlCheca.RecordCount
            Finally
                sqlCheca.Close()
            End Try

            ' Retorna ao campo se não exclui
            If Val(glbParametro) > 0 Then
                supSMsgBox("Existe funcionário cadastrado para esta sequência.", vbExclamation)
                Call supVoltaCampo(trgSequencia)
            Else
                Dim i As Integer
                ' Only campo3 and campo4 move up; codes and descriptions stay on their rows. With
                ' rows 1..3 and row 2 removed, row 3's sequence moves to row 2 and slot 3 is
                ' dropped.
                For i = trgSequencia.RowIndex + 1 To trgSequencia.Rows 'verifica todos os casos em que existe uma proxima linha,desloca as proximas para uma posição menor
                    glfSequencia(i - 1).campo3 = glfSequencia(i).campo3
                    glfSequencia(i - 1).campo4 = glfSequencia(i).campo4
                Next

                ReDim Preserve glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1) - 1)  'retira uma posição do vetor

                ' An emptied array gets a blank row back, so the grid does not end up with zero
                ' rows here.
                If VB6ArrayMethods.UBound6(glfSequencia, 1) = 0 Then     'verifica se vetores com valores
                    IncluiNovaLinha()                                 '  se não coloca uma linha vazia
                Else
                    trgSequencia.Rows = VB6ArrayMethods.UBound6(glfSequencia, 1)
                    trgSequencia.Refresh(0)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The form is only prepared when the Empresa table has a row; otherwise it returns before
    ''' clearing the form and filling the combo.
    ''' </summary>
    Public Sub Form_Load()
        Dim sqlEmpresa As DAORecordset

        Try

            ' formatação form
            ajustaPropriedadesPadrao(MyBase.Form)
            If Not supCreateRecordset("SELECT TOP 1 NmEmpresa FROM Empresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlEmpresa) Then Exit Sub
            Try
                If sqlEmpresa.EOF Then Exit Sub
            Finally
                '----------
                sqlEmpresa.Close()
                '----------
            End Try

            ' Limpa_form empties the combo, so CarregaCombo has to come after it.
            Limpa_form()
            CarregaCombo()

            ' Gives the sequence column its lookup button, handled by trgSequencia_ButtonClick.
            trgSequencia.Column(3).HelpButton = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Appends one empty slot and sets the grid row count to the new upper bound, e.g. from 0 to 1
    ''' on an array holding only slot 0.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        ReDim Preserve glfSequencia(VB6ArrayMethods.UBound6(glfSequencia, 1) + 1)
        trgSequencia.Rows = VB6ArrayMethods.UBound6(glfSequencia, 1)
        trgSequencia.Refresh(0)
    End Sub


    ''' <summary>
    ''' Loads the typed indicator: its description, the table and level saved for it, and the grid.
    ''' </summary>
    Private Sub Leitura()
        Dim sqlIdicadorFuncionalInstalacao As DAORecordset
        Dim sqlIndicador As DAORecordset

        '-- Carrega IndicadorFuncional
        If Not supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncional WHERE CdIndicador = " & Val(mskcdIndicador.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlIndicador) Then Exit Sub

        ' The combo is refilled before ListIndex is set from the stored table below.
        CarregaCombo()
        cboTabela.Enabled = True
        Try

            If sqlIndicador.EOF Then
                lblDsIndicador.Caption = ""
                supSMsgBox("Indicador não cadastrado.", vbExclamation)
                supVoltaCampo(mskcdIndicador)
            Else
                lblDsIndicador.Caption = sqlIndicador("dsIndicador").Value

                '-- Carrega IndicadorFuncionalInstalacao
                If Not supCreateRecordset("SELECT * FROM IndicadorFuncionalInstalacao WHERE CdIndicador = " & Val(mskcdIndicador.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlIdicadorFuncionalInstalacao) Then Exit Sub
                Try
                    If Not sqlIdicadorFuncionalInstalacao.EOF Then
                        ' The first stored row decides the table and level; both fields are then
                        ' locked because the saved configuration belongs to that table.
                        cboTabela.ListIndex = sqlIdicadorFuncionalInstalacao("nrtabela").Value
                        cboTabela.Enabled = False

                        msknrNivel.Text = sqlIdicadorFuncionalInstalacao("nrNivelOrganograma").Value
                        msknrNivel.Enabled = False
                    Else

                        ' No configuration yet: focus goes to the combo so the user picks the
                        ' table there.
                        supVoltaCampo(cboTabela)

                    End If
                Finally
                    sqlIdicadorFuncionalInstalacao.Close()
                End Try
                CarregaGrid()

            End If

        Finally
            sqlIndicador.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Sizes glfSequencia to the number of sequences of the current indicator; MoveLast then
    ''' MoveFirst make RecordCount cover every record before it is used as the array bound.
    ''' </summary>
    Private Sub LeNivel()
        Dim sqlSequencia As DAORecordset

        '# SEQUENCIA ###################################################
        If Not supCreateRecordset("SELECT nrSequencia, DsSequencia " & _
                              "FROM IndicadorFuncionalSequencia " & _
                              "WHERE cdIndicador = " & Val(mskcdIndicador.Text), _
                             0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlSequencia) Then Exit Sub
        Try
            ReDim glfSequencia(0)
            If Not sqlSequencia.EOF Then
                sqlSequencia.MoveLast(0)
                sqlSequencia.MoveFirst()

                ReDim glfSequencia(sqlSequencia.RecordCount)

                Dim I As Integer

                ' The loop only advances the cursor; nothing is copied into the slots, so the grid
                ' shows RecordCount blank rows.
                For I = 1 To sqlSequencia.RecordCount
                    sqlSequencia.MoveNext()
                Next I

                trgSequencia.Rows = VB6ArrayMethods.UBound6(glfSequencia, 1)
                trgSequencia.Refresh(0)

            Else                             'verifica se está vazio para colocar uma linha em branco para preenchimento
                ' No sequences: a single blank row is added for input.
                IncluiNovaLinha()
                trgSequencia.Refresh(0)
            End If
        Finally
            sqlSequencia.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Fills glfDescricoes for one table using the same queries as CarregaGrid, so a change to one
    ''' Select Case must be repeated in the other; tables -1 and 0 leave the current array
    ''' untouched.
    ''' </summary>
    Private Sub LeTabelas(ByVal Tabela As Object)
        Dim SQL As String
        Dim sqlConsulta As DAORecordset


        '-- Prepara consulta de acordo com a Tabela
        Select Case Tabela
            Case -1, 0
                Exit Sub
            Case 1
                SQL = " SELECT CdVinculoEmpregaticio AS Codigo, dsVinculoEmpregaticio AS Descricao FROM VinculoEmpregaticio ORDER BY cdVinculoempregaticio "
            Case 2
                SQL = " SELECT CdTipoCargo AS Codigo, dstipoCargo AS Descricao FROM TipoCargo ORDER BY CdTipoCargo "
            Case 3
                SQL = " SELECT CdLocal AS Codigo, dsLocal AS Descricao FROM Local ORDER BY CdLocal "
            Case 4
                SQL = " SELECT cdLocalContabil AS Codigo, DsLocalContabil AS Descricao FROM LocalContabil ORDER BY cdLocalContabil "
            Case 5
                SQL = " SELECT cdCargo AS Codigo, dsCargo AS Descricao FROM Cargo ORDER BY cdCargo "
            Case 6
                SQL = "SELECT " & _
                    "cdLotacao AS Codigo " & _
                    ",NmLotacao AS Descricao " & _
                    "FROM Lotacao " & _
                    "WHERE cdOrganograma = " & glbcdOrganogramaPrincipal & " " & _
                    "AND NrNivel = " & Val(msknrNivel.Text) & " " & _
                    "ORDER BY cdLotacao"
            Case 7
                SQL = " SELECT cdSituacaoContrato AS Codigo, dsSituacaoContrato AS Descricao FROM SituacaoContrato ORDER BY cdSituacaoContrato "
        End Select

        '-- Carrega vetor de tabelas
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, sqlConsulta) Then Exit Sub

        Try
            ' Rows are ordered by code, so the last record holds the highest code, which becomes
            ' the upper bound; codes are used as indexes directly, so codes 1, 4 and 9 give slots
            ' 0..9 with 1, 4 and 9 filled.
            sqlConsulta.MoveLast(0)
            ReDim glfDescricoes(sqlConsulta("Codigo").Value())

            sqlConsulta.MoveFirst()
            Do Until sqlConsulta.EOF
                glfDescricoes(sqlConsulta("Codigo").Value()) = sqlConsulta("Descricao").Value
                sqlConsulta.MoveNext()
            Loop
        Finally
            sqlConsulta.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to its initial state: empty grid and array, no indicator, both buttons off,
    ''' combo emptied but enabled, level "0" and locked, and the code column back to width 10.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            ReDim glfSequencia(0)
            trgSequencia.Rows = 0
            trgSequencia.Refresh(0)

            mskcdIndicador.Clear()
            lblDsIndicador.Caption = ""
            msknrNivel.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            mskcdIndicador.Enabled = True

            cboTabela.Clear()

            msknrNivel.Enabled = False
            msknrNivel.Text = "0"
            cboTabela.Enabled = True

            trgSequencia.Column.Item(1).Width = 10


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving towards one of the navigation buttons skips validation, so their click handlers run
    ''' without this handler loading the typed code first.
    ''' </summary>
    Public Sub mskcdIndicador_Leave()
        Try

            If MyBase.Form.ActiveControl6 Is cmdProximoIndicador Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdIndicadorAnterior Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdPrimeiroIndicador Then Exit Sub
            If MyBase.Form.ActiveControl6 Is cmdUltimoIndicador Then Exit Sub

            If Not supValidaCampo(mskcdIndicador) Then Exit Sub

            ' se campo vazio - Para qdo botao não for acionado
            If mskcdIndicador.Text = "" Then
                lblDsIndicador.Caption = ""
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            ' Verifica se é um indicador obrigatório
            If Not supCreateRecordset("SELECT TOP 1 * FROM IndicadorFuncional WHERE cdIndicador = " & Val(mskcdIndicador.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub
            Try
                If snpWork.EOF = False Then
                    If snpWork("inObrigatorioFuncionario").Value <> 0 Then
                        supSMsgBox("Indicador obrigatório por funcionário.", vbExclamation)
                        supVoltaCampo(mskcdIndicador)
                        Exit Sub
                    End If
                End If
            Finally
                snpWork.Close()
            End Try

            ' The level is reset before Leitura, which sets it again from the stored configuration
            ' when there is one.
            msknrNivel.Text = "0"
            msknrNivel.Description = ""

            Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the sequence number stored for one code of the current indicator and table, or 0
    ''' when there is none or the query fails; CarregaGrid uses it for campo3.
    ''' </summary>
    Private Function RetornaIndicadorSequencia(ByVal Codigo As Object) As Short
        Dim snpIndicadorSequencia As DAORecordset

        '-- SELECIONA A DESCRIÇÃO DA SEQUÊNCIA
        If Not supCreateRecordset("SELECT nrSequencia " & _
                                "FROM IndicadorFuncionalInstalacao " & _
                                "WHERE cdIndicador = " & Val(mskcdIndicador.Text) & " " & _
                                "	AND nrTabela = " & cboTabela.ListIndex & " " & _
                                "	AND NrCodigo = " & Val(Codigo), _
                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpIndicadorSequencia) Then
            RetornaIndicadorSequencia = 0
            Exit Function
        End If

        Try
            If Not snpIndicadorSequencia.EOF Then
                RetornaIndicadorSequencia = snpIndicadorSequencia("nrSequencia").Value
                Exit Function
            End If
        Finally
            snpIndicadorSequencia.Close()
        End Try

        RetornaIndicadorSequencia = 0
    End Function

    ''' <summary>
    ''' Enables Exclui according to permission except for codes above 999 when the caption lacks
    ''' "ÓRGÃO DEMONSTRAÇÃO"; it never disables the button.
    ''' </summary>
    Private Sub TestaLido()

        ' permite exclusão  obrigatórios
        If Not (InStr(UCase(mdiPrincipal.Caption), "ÓRGÃO DEMONSTRAÇÃO") = 0 And Val(mskcdIndicador.Text) > 999) Then
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
        End If

    End Sub

    ''' <summary>
    ''' Cell edits are passed to supTGCellChange, except on an empty grid.
    ''' </summary>
    Public Sub trgSequencia_CellChange()

        Try
            If trgSequencia.Rows = 0 Then Exit Sub

            supTGCellChange(trgSequencia)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Only the sequence column has a lookup; it lists the sequences of the current indicator and
    ''' returns both number and description.
    ''' </summary>
    Public Sub trgSequencia_ButtonClick()
        Dim Index As String
        Dim segunda As String
        Try

            glbItemSelect = ""

            Select Case trgSequencia.ColumnIndex
                Case 3
                    glbTituloConsulta = "Indicador Funcional Sequência"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "[nrSequencia][dsSequencia]"
                    glbNomeColunas = "[Sequência] [Descrição]"
                    glbRetorno = "nrSequencia dsSequencia"
                    glbSQL = "Select * from IndicadorFuncionalSequencia where Cdindicador = " & Val(mskcdIndicador.Text)
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glfConsulta = True
                    Call supConsultaTabela("", Nothing)
                    glfConsulta = False

                    trgSequencia.ColumnIndex = 3
                    ' supRetiraRetorno is read twice in the order given in glbRetorno: first
                    ' nrSequencia, then dsSequencia.
                    Index = supRetiraRetorno()
                    segunda = supRetiraRetorno()
                    glbItemSelect = Index
                    ' The description goes straight into the array, while the number is handed to
                    ' supTGItemSelect through glbItemSelect.
                    glfSequencia(trgSequencia.RowIndex).campo4 = segunda
            End Select

            If glbItemSelect <> "" Then
                supTGItemSelect(trgSequencia)
                ' Sends TAB to move off the cell, then resets glbItemSelect.
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor on column 3, the column the user edits; an empty grid is left alone.
    ''' </summary>
    Public Sub trgSequencia_ColumnChange()
        Try

            If trgSequencia.Rows = 0 Then Exit Sub

            Select Case trgSequencia.ColumnIndex
                Case 1
                    trgSequencia.ColumnIndex = 3
                Case 2
                    trgSequencia.ColumnIndex = 3
                Case 4
                    trgSequencia.ColumnIndex = 3
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Virtual grid read: row n and column c come from glfSequencia(n), with columns 1 to 4 mapped
    ''' to campo1 to campo4 and trimmed.
    ''' </summary>
    Public Sub trgSequencia_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencia.Fetch
        Try

            Select Case col
                Case 1
                    Value = Trim(glfSequencia(Row).campo1)
                Case 2
                    Value = Trim(glfSequencia(Row).campo2)
                Case 3
                    Value = Trim(glfSequencia(Row).campo3)
                Case 4
                    Value = Trim(glfSequencia(Row).campo4)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Focus entering the grid always lands on the sequence column.
    ''' </summary>
    Public Sub trgSequencia_Enter()
        Try
            supTGGotFocus(trgSequencia)
            trgSequencia.ColumnIndex = 3

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank slot at the end, but only when Row is within the array; a row past the upper
    ''' bound is ignored.
    ''' </summary>
    Public Sub trgSequencia_RowInsert(ByVal Row As Integer)
        Try
            If Row > VB6ArrayMethods.UBound6(glfSequencia, 1) Then Exit Sub

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row deletion follows the Exclui button: it only runs when that button is enabled, which
    ''' CarregaGrid does once a table with codes is loaded.
    ''' </summary>
    Public Sub trgSequencia_RowDelete(ByVal Row As Integer)

        Try

            If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgSequencia_RowChange()
        Try

            If trgSequencia.Rows = 0 Then Exit Sub


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 3 edits: the typed sequence is stored and its description looked up for the current
    ''' indicator. An unknown sequence other than 0 shows a message, redraws the row and cancels the
    ''' edit; 0 is accepted and means the code is not saved by Grava.
    ''' </summary>
    Public Sub trgSequencia_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSequencia.CellValidate


        Try
            If Not supValidaCampo(trgSequencia) Then Exit Sub

            Select Case col
                Case 3
                    glfSequencia(Row).campo3 = Value
                    glfSequencia(Row).campo4 = funBuscaDescricaoSequenciaIndicador(mskcdIndicador.Text, Value)
                    If glfSequencia(Row).campo4 = "" And Value <> "0" Then
                        supSMsgBox("Sequência inválida.", vbExclamation)
                        trgSequencia.Refresh(trgSequencia.RowIndex)
                        Cancel = True
                        Exit Sub
                    End If
                    trgSequencia.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the bound form to SUControlador, which exposes it to the handlers above as
    ''' MyBase.Form.
    ''' </summary>
    Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
