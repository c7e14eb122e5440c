' Handles the screen events of a controller that moves data such as positions (Cargo) and
' registration numbers (matrícula) from one company to a destination company, and that keeps table
' correspondences in the TransferenciaEmpresa table. Field-leave handlers check input, tab clicks
' choose which grid is shown and where focus goes, and toolbar handlers delete correspondences,
' print them or start the transfer. Lookups work through shared glb* globals: these are set before
' supConsultaTabela runs, and glbItemSelect is read after it returns. MatriculaLivre builds a
' temporary table of vacant registration numbers in the destination database, then either shows it
' as a lookup or returns its lowest value.
Imports SULibrary.clsString
Imports Microsoft.VisualBasic.ControlChars
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUPRINT
Imports SULibrary.modNLS
Imports SULibrary.modSUString
Imports SULibrary.clsSQL
Imports SULibrary.clsNLS
Imports SULibrary.clsDatabase
Imports SULibrary.clsException
Imports SULibrary.clsRegistry
Imports SULibrary.clsRecordset
Imports VBLibrary.Compatibility.Data.VB6Call
Imports VBLibrary
Imports VBLibrary.VB6Math
Imports VBLibrary.VB6File
Imports VBLibrary.VB6Array
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6String
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6DateTime
Imports VBLibrary.VBRUN.ConstantsObsolete
Imports VBLibrary.VB6.Classes
Imports VBLibrary.VB6.Structures
Imports VBLibrary.ADO
Imports VBLibrary.DAO
Imports VBLibrary.VB6UserControls
Imports VBLibrary.VB6Variant
Imports VBLibrary.VB6Conversion
Imports GP.Comum
Imports VBLibrary.GoToStatement
Imports VBLibrary.VB6Properties
Imports VBLibrary.VB6Graphics
Imports VBLibrary.VB6Enums.ConstantsScaleMode
Imports VBLibrary.ControlCategoryCSFE
Imports VBLibrary.VB6Forms
Imports VBLibrary.VB6Data
Imports VBLibrary.CommonDialogClass
Imports VBLibrary.VB6Clipboard
Imports VBLibrary.VB6API
Imports VBLibrary.VB6Resources
Imports VBLibrary.VB6Geometry
Imports SULibrary

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs when focus leaves the table combo. A failed supValidaCampo ends the handler before the
    ''' empty-text check and VerificaTabelas are reached.
    ''' </summary>
    Public Sub cboTabelas_Leave()

        Try
            If Not supValidaCampo(cboTabelas) Then Exit Sub

            ' An empty selection is passed to supCampoPreenchido, but VerificaTabelas still runs
            ' afterwards.
            If cboTabelas.Text = "" Then
                supCampoPreenchido(cboTabelas)
            End If

            VerificaTabelas()


        Catch Ex As Exception
            ' Every handler here passes errors to supTrataErro with the VB Err object, not the
            ' caught exception.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtnmFiltro_leave()

        supCampoPreenchido(txtnmFiltro)

    End Sub

    Public Sub chkEmitir_Leave()
        Try
            ' Validates only while the checkbox itself is the active control. If focus has already
            ' moved elsewhere, the handler exits silently.
            If Me.Form.ActiveControl6 Is chkEmitir Then Else Exit Sub
            supValidaCampo(chkEmitir)
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Opens a lookup of active positions (Cargo) read from the destination company's database, not
    ''' the current one.
    ''' </summary>
    Public Sub mskCdFuncao_ButtonClick()


        Try

            ' A destination company code of zero means none was chosen, so the lookup cannot point
            ' at the right database.
            If glfCdEmpresa = 0 Then
                supSMsgBox("Falta informar a Empresa Destino!", vbExclamation)
                Exit Sub
            End If

            ' Points the shared lookup globals at the destination ODBC connection. glbCampo and
            ' glbNomeColunas pair the columns shown with their headers, and glbRetorno names the
            ' columns passed back.
            glbNomeDatabase = ""
            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect
            glbTituloConsulta = "Cargo (Empresa: " & glfCdEmpresa & ")"
            glbNomeTabela = "Cargo"
            glbCampo = "[cdCargo][dsCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCargo dsCargo"

            ' Positions with a deactivation date are left out, and the list is sorted by
            ' description.
            glbSQL = "Select * from Cargo "
            glbSQL = glbSQL & " where  dtDesativacao is null"
            glbSQL = glbSQL & " order by dsCargo"
            supConsultaTabela("", Nothing)

            ' Switches glbConnect back to the current company's connection after the lookup, so
            ' later lookups do not read the destination database.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbParametro = "0"
            glbParametro1 = "0"

            ' A non-empty glbItemSelect means a row was picked. supRetiraRetorno yields the code,
            ' the selected text becomes the description, and a TAB keystroke moves focus to the
            ' next field.
            If Not glbItemSelect = "" Then 'Retirei o item da consulta.
                mskCdFuncao.Text = supRetiraRetorno()
                mskCdFuncao.Description = glbItemSelect
                SendKeys("{TAB}", False)
            End If

            ' Restores the default mouse pointer after the lookup.
            Screen6.MousePointer = vbDefault
        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Runs on every tab change: it may reload data and then moves focus to the proper control of
    ''' the new tab.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try
            ' On tab 1, if VerificaCalculoFechadoTrans(False) is false and any of the four scope
            ' options is set, CarregaCargoFaixa reloads the data. The option values are combined
            ' with Or before the final AndAlso.
            If picTabs.Tab = 1 AndAlso Not VerificaCalculoFechadoTrans(False) AndAlso (OptGeral.Value Or OptFilial.Value Or OptMatricula.Value Or optLotacao.Value) Then
                CarregaCargoFaixa()
            End If

            Select Case picTabs.Tab

                Case 0
                    ' Tab 0 puts focus on whichever of the simulate/update options is set.
                    If OptSimular.Value Then

                        supVoltaCampo(OptSimular)

                    Else
                        supVoltaCampo(OptAtualizar)
                    End If

                Case 1
                    ' Tab 1 places the cursor on the last row of the grid that matches the chosen
                    ' scope. OptGeral has no grid, so focus is left as it is.
                    If OptFilial.Value Then
                        supTGPosicionaUltimaLinha(TrgFilial)
                    ElseIf OptMatricula.Value Then
                        supTGPosicionaUltimaLinha(TrgMatricula)
                    ElseIf optLotacao.Value Then
                        supTGPosicionaUltimaLinha(trgLotacao)
                    End If

                Case 2
                    ' On tab 2, the table combo index decides which one of five grids is visible
                    ' and enabled. Indexes 0 to 15 each map to exactly one grid; for example,
                    ' index 4 shows TrgCorr and hides the others. Any other index leaves the grids
                    ' unchanged.
                    Select Case cboTabelas.ListIndex
                        Case 0, 11 'Situação Funcional
                            trgCorr1.Visible = True
                            trgCorr1.Enabled = True
                            TrgCorr.Visible = False
                            trgFaixa.Visible = False
                            trgPeriodo.Visible = False
                            trgLinhaTrans.Visible = False
                            TrgCorr.Enabled = False
                            trgFaixa.Enabled = False
                            trgPeriodo.Enabled = False
                            trgLinhaTrans.Enabled = False
                        Case 1, 3 To 7, 10, 12 To 15
                            TrgCorr.Visible = True
                            TrgCorr.Enabled = True
                            trgCorr1.Visible = False
                            trgFaixa.Visible = False
                            trgPeriodo.Visible = False
                            trgLinhaTrans.Visible = False
                            trgCorr1.Enabled = False
                            trgFaixa.Enabled = False
                            trgPeriodo.Enabled = False
                            trgLinhaTrans.Enabled = False
                        Case 2
                            TrgCorr.Visible = False
                            TrgCorr.Enabled = False
                            trgCorr1.Visible = False
                            trgFaixa.Visible = True
                            trgPeriodo.Visible = False
                            trgLinhaTrans.Visible = False
                            trgCorr1.Enabled = False
                            trgFaixa.Enabled = True
                            trgPeriodo.Enabled = False
                            trgLinhaTrans.Enabled = False
                        Case 8
                            TrgCorr.Visible = False
                            TrgCorr.Enabled = False
                            trgCorr1.Visible = False
                            trgFaixa.Visible = False
                            trgPeriodo.Visible = True
                            trgLinhaTrans.Visible = False
                            trgCorr1.Enabled = False
                            trgFaixa.Enabled = False
                            trgPeriodo.Enabled = True
                            trgLinhaTrans.Enabled = False
                        Case 9
                            TrgCorr.Visible = False
                            TrgCorr.Enabled = False
                            trgCorr1.Visible = False
                            trgFaixa.Visible = False
                            trgPeriodo.Visible = False
                            trgLinhaTrans.Visible = True
                            trgCorr1.Enabled = False
                            trgFaixa.Enabled = False
                            trgPeriodo.Enabled = False
                            trgLinhaTrans.Enabled = True

                    End Select
                    ' Moves focus to the grid just shown. Index 2 moves focus only when chkcarrega
                    ' can take it. Any unmapped index, such as -1 when nothing is selected, sends
                    ' focus to mskcdFiltro.
                    Select Case cboTabelas.ListIndex
                        Case 0, 11 'Situação Funcional
                            supVoltaCampo(trgCorr1)

                        Case 1, 3 To 7, 10, 12 To 15
                            supVoltaCampo(TrgCorr)

                        Case 2 'Faixa Salarial
                            If chkcarrega.Visible And chkcarrega.Enabled Then
                                supVoltaCampo(chkcarrega)
                            End If

                        Case 8 'Período de Férias
                            supVoltaCampo(trgPeriodo)
                        Case 9
                            supVoltaCampo(trgLinhaTrans)
                        Case Else
                            supVoltaCampo(mskcdFiltro)

                    End Select
                ' Tab 3 starts at the branch (filial) code field.
                Case 3
                    supVoltaCampo(mskCdFilial)
            End Select

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Deletes correspondence rows of the correspondent entered in mskcdFiltro, either all of them
    ''' or those of one table.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()


        Try
            'Exclusão de Arquivo
            If Val(mskcdEmpresa.Text) = 0 Then
                TrocaTab(picTabs, 0)
                supSMsgBox("Empresa deverá ser informada devido ao relacionamento das tabelas!", vbExclamation)
                supVoltaCampo(mskcdEmpresa)
                Exit Sub
            End If

            ' Stores the entered company code in the shared glfCdEmpresa before the authorization
            ' check.
            glfCdEmpresa = Me.mskcdEmpresa.Text

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' Any answer other than Yes deletes only the rows of the chosen table, with CdTipo =
            ' 1. For example, correspondent "12" and combo index 3 give WHERE cdCorrespondente =
            ' 12 AND cdTabela = 3 AND CdTipo = 1. Yes deletes every row of the correspondent,
            ' whatever its table or type.
            If supFMsgBox("Deseja excluir Todas tabelas desta correspondência? Se a resposta for sim todas serão excluidas, caso contrário será só a tabela indicada será eliminada.", vbQuestion + VbYesNo, 0) <> vbYes Then

                supCreateRecordset("DELETE" + vbCrLf + _
                            "FROM TransferenciaEmpresa" + vbCrLf + _
                            "WHERE cdCorrespondente = " & Val(Me.mskcdFiltro.Text) & vbCrLf + _
                            vbTab + "AND cdTabela = " & Me.cboTabelas.ListIndex & vbCrLf + _
                            vbTab + "AND CdTipo = 1", _
                            0, _
                            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TypeExecuteSQL, glbPlataforma)

                ' Resets the in-memory arrays after a single-table delete. For the salary-range
                ' table (index 2), focus also returns to the combo.
                InicializaArrays()

                If Me.cboTabelas.ListIndex = 2 Then supVoltaCampo(cboTabelas)
            Else

                supCreateRecordset("DELETE FROM TransferenciaEmpresa WHERE cdCorrespondente = " & Val(Me.mskcdFiltro.Text) _
                , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TypeExecuteSQL, glbPlataforma)


                supVoltaCampo(mskcdFiltro)
            End If

            ' Both delete paths end by enabling the Transfere button again.
            sbbButtonBar.Buttons("Transfere").Enabled = True

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub sbbButtonBar_Imprime()


        Try

            ' Raises the shared print-control flag before the report is started.
            glfControleImp = True



            ' The report header is a series of "<@ ... @>" segments: company name, title,
            ' reference month as mm/yyyy, and a blank segment. If initialization fails, nothing is
            ' printed.
            If Not supInicializaRelatorio(179, _
                                    "<@" & glbNomeEmpresa & "@>" & _
                                    "<@ Relação das Correspondêcias " & _
                                    "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                    "@><@ @>", Nothing) Then Exit Sub

            ' ImprimeCorrespondecia writes the body between report start and finish, and
            ' supFinalizaRelatorio closes it.
            ImprimeCorrespondecia()


            supFinalizaRelatorio(Nothing)


        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sends custom toolbar events to their handlers. Only "Transfere" is handled; any other name
    ''' is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Transfere"

                    cmdTransfere_click()


            End Select

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Called for each grid cell being drawn. Setting ReferenceRow first makes ColumnText read the
    ''' row being drawn rather than the current one.
    ''' </summary>
    Public Sub trgFaixa_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        Try

            trgFaixa.ReferenceRow = Row

            ' When column 1's text evaluates as true, that column's scrollbar is turned off.
            If trgFaixa.ColumnText(1) Then
                trgFaixa.Column(1).Scrollbar = SUControls.SUGridScrollBar.SUScrollOff
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Lets the user pick a vacant registration number in the destination company and stores it
    ''' with its check digit.
    ''' </summary>
    Public Sub txtCdMatriculaIni_ButtonClick()

        Try

            ' With parMostraConsulta True, MatriculaLivre shows the vacancy lookup and then
            ' returns 0. The user's choice therefore arrives through glbItemSelect, not the return
            ' value.
            glbRetorno = CStr(MatriculaLivre(0, 0, True, 0))

            If Not glbItemSelect = "" Then
                ' The check-digit rule depends on shared settings. One fixed inscription number
                ' uses modulo 11 on the last five digits. Otherwise glfInModuloCalculoDigito = 10
                ' selects modulo 10, and any other value selects modulo 11, both with glfPesos and
                ' glfInDVResto.
                If glfNroInscricaoTalraTor = "76002641000147" Then
                    glfDigito = CShort(supCalculaDigitoModulo11(Strings.Right(CStr(glbItemSelect), 5), False))
                ElseIf glfInModuloCalculoDigito = 10 Then
                    glfDigito = CalculaDigitoModulo10(CStr(glbItemSelect), glfPesos, glfInDVResto, 0)
                Else
                    glfDigito = CalculaDigitoModulo11(CStr(glbItemSelect), glfPesos, glfInDVResto, 0)
                End If
                ' The field shows the bare number, while glfCdMatriculaInicial keeps the number
                ' with its digit appended: "123" with digit 4 becomes 1234. MatriculaLivre later
                ' strips that last character again.
                txtCdMatriculaIni.Text = glbItemSelect
                glfCdMatriculaInicial = glbItemSelect & glfDigito
            End If

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Collects vacant registration numbers in a temporary table. They are the number after the
    ''' highest existing one, gaps between existing numbers, and numbers above them. Numbers already
    ''' used in other rows of glfMatricula are skipped. Stored cdMatricula values end with a check
    ''' digit, so every comparison first drops the last character. campo5 entries drop their last
    ''' two characters.
    ''' </summary>
    Private Function MatriculaLivre(ByVal parLimite As Double, ByVal parIndex As Short, ByVal parMostraConsulta As Boolean, ByVal parLimiteTela As Double) As Double

        Dim WorkTable As String
        Dim objRecordsetMatricula As DAORecordset
        Dim objRecordsetMatriculaAux As DAORecordset

        Dim intNumero As Integer

        Dim boAchou As Boolean
        Dim intIndex As Short

        Dim intConta As Short

        Try

            DoEvents6()

            ' The work table is named from Timer6 formatted to six digits; for example, 3725 gives
            ' WRK003725. It is created in the destination database with a number column and a
            ' description column.
            WorkTable = "WRK" & Format6(Timer6(), "000000", 0, 0)


            'Cria Tabela Temporária.
            If Not supCreateRecordset("CREATE TABLE [" & WorkTable & "] (" & vbCrLf & _
                    vbTab & "cdMatricula INTEGER" & vbCrLf & _
                    vbTab & vbTab & ",descricao VARCHAR(20))", 0, _
                           glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma) Then Exit Function

            ' Reads existing numbers at or above parLimite in ascending order. With parLimite 0,
            ' that is every employee.
            If Not supCreateRecordset("SELECT cdMatricula" & vbCrLf & _
                                "FROM Funcionario" & vbCrLf & _
                                "WHERE cdMatricula >= " & Val(parLimite) & vbCrLf & _
                                "ORDER BY cdMatricula", _
                    128, _
                    glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeOpenRecordset, glbPlataforma, objRecordsetMatricula) Then Exit Function

            Try

                ' MoveLast is needed because a DAO recordset reports a full RecordCount only after
                ' it has been walked to the end. It also places the highest number on the current
                ' record.
                If objRecordsetMatricula.RecordCount > 0 Then
                    objRecordsetMatricula.MoveLast(0)
                End If

                If objRecordsetMatricula.RecordCount > 0 Then
                    ' Highest stored 1234 gives bare number 123, so 124 is the first candidate.
                    ' With no employees, the start is 1, or glfCdMatriculaInicial without its
                    ' digit.
                    intNumero = CInt(Mid(objRecordsetMatricula("cdMatricula").Value, 1, Len6(objRecordsetMatricula("cdMatricula").Value) - 1)) + 1
                Else
                    If glfCdMatriculaInicial = 0 Then
                        intNumero = 1
                    Else
                        intNumero = CInt(Mid(glfCdMatriculaInicial, 1, Len6(glfCdMatriculaInicial) - 1))
                    End If
                End If

                ' Skips the candidate if another grid row (not parIndex) already holds it.
                boAchou = False
                For intIndex = 1 To UBound6(glfMatricula, 1)
                    If intIndex <> parIndex Then
                        If Val(glfMatricula(intIndex).campo5) > 0 Then
                            If CInt(Mid(glfMatricula(intIndex).campo5, 1, CInt(Len6(glfMatricula(intIndex).campo5) - 2))) = intNumero Then
                                boAchou = True
                                Exit For
                            End If
                        End If
                    End If
                Next

                ' An unused candidate is recorded as the largest vacant number.
                If Not boAchou Then
                    'Incui Matrícula Livre
                    If Not supCreateRecordset("INSERT INTO " & WorkTable & " " & vbCrLf & _
                            "(" & vbCrLf & _
                                vbTab & "cdMatricula" & vbCrLf & _
                                vbTab & ",descricao" & vbCrLf & _
                            ")" & vbCrLf & _
                            "VALUES " & vbCrLf & _
                            "(" & vbCrLf & _
                                vbTab & intNumero & vbCrLf & _
                                vbTab & ",'Maior Número Vago'" & vbCrLf & _
                            ")", _
                            0, _
                            glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma) Then Exit Function
                End If


                ' With a positive limit, the recordset is reopened on numbers at or below it.
                ' Otherwise the same full recordset is scanned from its start.
                If parLimite > 0 Then


                    If Not supCreateRecordset("SELECT " & vbCrLf & _
                                    "cdMatricula" & vbCrLf & _
                                "FROM Funcionario" & vbCrLf & _
                                "WHERE cdMatricula <= " & Val(parLimite) & vbCrLf & _
                                "ORDER BY cdMatricula", _
                                128, _
                                glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeOpenRecordset, glbPlataforma, objRecordsetMatricula) Then Exit Function

                End If

                ' Scanning starts at the lowest existing bare number, without +1, so it can be
                ' compared with each stored number in turn.
                If objRecordsetMatricula.RecordCount > 0 Then
                    objRecordsetMatricula.MoveFirst()
                    intNumero = CInt(Mid(objRecordsetMatricula("cdMatricula").Value, 1, Len6(objRecordsetMatricula("cdMatricula").Value) - 1))
                Else
                    If glfCdMatriculaInicial = 0 Then
                        intNumero = 1
                    Else
                        intNumero = CInt(Mid(glfCdMatriculaInicial, 1, Len6(glfCdMatriculaInicial) - 1))
                    End If

                End If


                ' EOF after MoveFirst means the recordset is empty. In that case consecutive
                ' numbers are added, skipping those held in the grid.
                If objRecordsetMatricula.EOF Then

                    intConta = 0

                    Do While True

                        'Parte 2.
                        boAchou = False
                        For intIndex = 1 To UBound6(glfMatricula, 1)
                            If intIndex <> parIndex Then
                                If Val(glfMatricula(intIndex).campo5) > 0 Then
                                    If CInt(Mid(glfMatricula(intIndex).campo5, 1, CInt(Len6(glfMatricula(intIndex).campo5) - 2))) = intNumero Then

                                        boAchou = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        If Not boAchou Then
                            'Incui Matrícula Livre
                            intConta = intConta + 1
                            If Not supCreateRecordset("INSERT INTO " & WorkTable & " " & vbCrLf & _
                                    "(" & vbCrLf & _
                                        vbTab & "cdMatricula" & vbCrLf & _
                                        vbTab & ",descricao" & vbCrLf & _
                                    ")" & vbCrLf & _
                                    "VALUES " & vbCrLf & _
                                    "(" & vbCrLf & _
                                        vbTab & intNumero & vbCrLf & _
                                        vbTab & ",'Número Vago'" & vbCrLf & _
                                    ")", _
                                    0, _
                                    glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma) Then Exit Function
                        End If

                        'Para os primeiros 5 números vazios encontrados
                        If intConta > 5 Then
                            ' Exits once intConta passes 5, so six numbers are inserted on this
                            ' path.
                            Exit Do
                        End If

                        intNumero = intNumero + 1
                    Loop

                Else

                    ' Walks existing numbers to find gaps. For stored 1011, 1031, 1051 (bare 101,
                    ' 103, 105), equal values advance the record, while 102 and 104 fall below the
                    ' current record and are treated as gaps. intNumero goes up on every pass, the
                    ' record only on a match.
                    Do While Not objRecordsetMatricula.EOF

                        'Caso exista mais de 1 matrícula disposnível entre matrículas
                        'inclui elas
                        If intNumero < CInt(Mid(objRecordsetMatricula("cdMatricula").Value, 1, Len6(objRecordsetMatricula("cdMatricula").Value) - 1)) Then
                            'Parte 1
                            boAchou = False
                            ' This grid check skips rows with empty campo5 and the grid's current
                            ' row, not parIndex.
                            For intIndex = 1 To UBound6(glfMatricula, 1)
                                If glfMatricula(intIndex).campo5 <> "" Then
                                    If intIndex <> TrgMatricula.RowIndex Then
                                        If CInt(Mid(glfMatricula(intIndex).campo5, 1, CInt(Len6(glfMatricula(intIndex).campo5) - 2))) = intNumero Then

                                            boAchou = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next

                            ' A gap number already present in MatriculaInclusao is not offered,
                            ' and only gaps actually inserted count toward intConta.
                            If Not boAchou Then

                                'Contabiliza somente Matriculas Livres se Faltarem dados
                                If Not supCreateRecordset("SELECT " & vbCrLf & _
                                                "cdMatricula" & vbCrLf & _
                                            "FROM MatriculaInclusao" & vbCrLf & _
                                            "WHERE cdMatricula = " & intNumero, _
                                            0, _
                                            glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeOpenRecordset, glbPlataforma, objRecordsetMatriculaAux) Then Exit Function

                                Try
                                    If objRecordsetMatriculaAux.EOF Then

                                        'Incui Matrícula Livre
                                        If Not supCreateRecordset("INSERT INTO " & WorkTable & " " & vbCrLf & _
                                                        "(" & vbCrLf & _
                                                            vbTab & "cdMatricula" & vbCrLf & _
                                                            vbTab & ",descricao" & vbCrLf & _
                                                        ")" & vbCrLf & _
                                                        "VALUES " & vbCrLf & _
                                                        "(" & vbCrLf & _
                                                            vbTab & intNumero & vbCrLf & _
                                                            vbTab & ",'Número Vago'" & vbCrLf & _
                                                        ")", _
                                                        0, _
                                                        glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma) Then Exit Function

                                        intConta = intConta + 1
                                    End If
                                Finally
                                    ' Closes the auxiliary recordset after each gap check, even if
                                    ' the insert failed.
                                    objRecordsetMatriculaAux.Close()
                                End Try

                                'Se forem encontrados 5 números vagos, pára a pesquisa
                                If intConta = 5 Then
                                    ' Gap scanning stops at five inserted gaps.
                                    Exit Do
                                End If

                            End If

                        Else
                            objRecordsetMatricula.MoveNext()
                        End If

                        intNumero = intNumero + 1
                    Loop

                End If

            Finally
                ' Closes the main recordset on every path out of the scan.
                objRecordsetMatricula.Close()
            End Try

            ' If fewer than five gaps were found, numbers above intNumero are added until intConta
            ' passes 5. intNumero is incremented before each test, so the first value tried is
            ' intNumero + 1. The empty-table path already leaves intConta above 5 and skips this
            ' loop.
            If intConta < 5 Then

                Do

                    boAchou = False
                    intNumero = intNumero + 1

                    For intIndex = 1 To UBound6(glfMatricula, 1)
                        If intIndex <> parIndex Then
                            If Val(glfMatricula(intIndex).campo5) > 0 Then
                                If CInt(Mid(glfMatricula(intIndex).campo5, 1, CInt(Len6(glfMatricula(intIndex).campo5) - 2))) = intNumero Then

                                    boAchou = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If Not boAchou Then
                        intConta = intConta + 1
                        'Incui Matrícula Livre
                        If Not supCreateRecordset("INSERT INTO " & WorkTable & " " & vbCrLf & _
                                        "(" & vbCrLf & _
                                            vbTab & "cdMatricula" & vbCrLf & _
                                            vbTab & ",descricao" & vbCrLf & _
                                        ")" & vbCrLf & _
                                        "VALUES " & vbCrLf & _
                                        "(" & vbCrLf & _
                                            vbTab & intNumero & vbCrLf & _
                                            vbTab & ",'Número Vago'" & vbCrLf & _
                                        ")", _
                                        0, _
                                        glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma) Then Exit Function
                    End If

                Loop Until intConta > 5

            End If

            ' The lookup reads the whole work table, since glbSQL is empty. It runs on the
            ' destination connection and stores the user's choice in glbItemSelect.
            If parMostraConsulta Then

                glbNomeDatabase = ""
                glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                glbTituloConsulta = "Matrículas Vagas"
                glbNomeTabela = WorkTable
                glbCampo = "@[cdMatricula] [descricao]"
                glbNomeColunas = "[Número][Vago]"
                glbTamanhoColunas = "10 20"
                glbRetorno = "cdMatricula"
                glbSQL = ""
                supConsultaTabela("", Nothing)

            Else
                'Recupera Matrícula Livre
                If Not supCreateRecordset("SELECT " & vbCrLf & _
                                    "cdMatricula " & vbCrLf & _
                                "FROM " & WorkTable & " " & vbCrLf & _
                                "ORDER BY cdMatricula", _
                                128, _
                                glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeOpenRecordset, glbPlataforma, objRecordsetMatricula) Then Exit Function

                ' Without the lookup, the lowest number in the work table is returned.
                Try
                    If Not objRecordsetMatricula.EOF Then
                        MatriculaLivre = objRecordsetMatricula("cdMatricula").Value
                        Exit Function
                    End If
                Finally
                    objRecordsetMatricula.Close()
                End Try
            End If

            ' Reached after the lookup or when the work table is empty. Early Exit Function paths
            ' also leave the function's default 0.
            MatriculaLivre = 0

        Finally
            ' Runs on every exit, including failed statements, so the work table never outlives
            ' the call. IF EXISTS covers the case where the table was never created.
            supCreateRecordset("DROP TABLE IF EXISTS " & WorkTable, 128, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TypeExecuteSQL, glbPlataforma)
        End Try

    End Function
    ''' <summary>
    ''' Only sets the shared glfCancela flag; nothing else happens here.
    ''' </summary>
    Public Sub cmdCancela_Click()

        Try
            glfCancela = True

        Catch Ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
