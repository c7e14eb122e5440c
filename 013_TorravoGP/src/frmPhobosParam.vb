' Loads and saves the single row of PhobosParametros. Form_Load calls Leitura, which maps each
' stored column onto a pair or trio of option buttons, the masked fields and a check box.
' sbbButtonBar_Grava maps the controls back by deleting every row and inserting one new row inside
' a transaction. The indicator fields open a picker on button click and fill their description on
' Leave. Both paths work through shared glb* globals that supConsultaTabela and supCreateRecordset
' read, so glbSQL and the connection globals must be set before each call, and results arrive
' either in a passed recordset or in glbSnapShot.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary


Friend Class frmPhobosParam
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Fills the controls from the first row only. On an empty table it sets defaults for the
    ''' lotação level, inclusão, online and badge, and leaves the other options as they were.
    ''' </summary>
    Private Sub Leitura()
        glbSQL = "Select * from PhobosParametros "

        Dim snpWork As DAORecordset


        ' The comparison with 0 holds when supCreateRecordset returns True (Not True is False,
        ' which equals 0), so the block runs only when the recordset opened into snpWork.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                mskNivelLotacao.Text = snpWork.Fields("cdNivelLotacao").Value
                ' inStatus 0 selects optInclusao and any other value selects optExclusao. The
                ' flags below follow the same two-way pattern: each tests one value and sends
                ' everything else to the opposite option.
                If snpWork.Fields("inStatus").Value = 0 Then
                    optInclusao.Value = True
                    optExclusao.Value = False
                Else
                    optInclusao.Value = False
                    optExclusao.Value = True
                End If

                ' inSistemaOnLine is a text flag: only 'S' means online, so 'N' or any other text
                ' selects optOff.
                If snpWork.Fields("inSistemaOnLine").Value = "S" Then
                    optOnline.Value = True
                    optOff.Value = False
                Else
                    optOnline.Value = False
                    optOff.Value = True
                End If

                If snpWork.Fields("inCracha").Value = 1 Then
                    optCrachaSim.Value = True
                    optCrachaNao.Value = False
                Else
                    optCrachaSim.Value = False
                    optCrachaNao.Value = True
                End If

                If snpWork.Fields("inHorEntrada").Value = 1 Then
                    optEntSim.Value = True
                    optEntNao.Value = False
                Else
                    optEntSim.Value = False
                    optEntNao.Value = True
                End If

                If snpWork.Fields("inHorAlmoco").Value = 1 Then
                    optAlmocoSim.Value = True
                    optAlmocoNao.Value = False
                Else
                    optAlmocoSim.Value = False
                    optAlmocoNao.Value = True
                End If

                If snpWork.Fields("inHorRetorno").Value = 1 Then
                    optRetornoSim.Value = True
                    optRetornoNao.Value = False
                Else
                    optRetornoSim.Value = False
                    optRetornoNao.Value = True
                End If


                If snpWork.Fields("inHorSaida").Value = 1 Then
                    optSaidaSim.Value = True
                    optSaidaNao.Value = False
                Else
                    optSaidaSim.Value = False
                    optSaidaNao.Value = True
                End If


                ' cdTipoHorario 0, 1 and 2 pick móvel, rígido and flexível; any other value leaves
                ' all three options as they were.
                If snpWork.Fields("cdTipoHorario").Value = 0 Then
                    optMovel.Value = True
                    optRigido.Value = False
                    optFlexivel.Value = False
                ElseIf snpWork.Fields("cdTipoHorario").Value = 1 Then
                    optMovel.Value = False
                    optRigido.Value = True
                    optFlexivel.Value = False
                ElseIf snpWork.Fields("cdTipoHorario").Value = 2 Then
                    optMovel.Value = False
                    optRigido.Value = False
                    optFlexivel.Value = True
                End If

                ' The code is always shown, but its description is looked up only when the code is
                ' nonzero, since 0 means no indicator; a zero code keeps the label's previous
                ' caption.
                mskIndicadorFuncional.Text = snpWork.Fields("cdIndicadorFuncional").Value
                If snpWork.Fields("cdIndicadorFuncional").Value <> 0 Then
                    lbldsIndicador.Caption = BuscaDescricao("IndicadorFuncional", snpWork.Fields("cdIndicadorFuncional").Value, "cdIndicador", "dsIndicador", "")
                End If

                mskIndicadorFuncionalFunc.Text = snpWork.Fields("cdIndicadorFuncionario").Value
                If snpWork.Fields("cdIndicadorFuncionario").Value <> 0 Then
                    lbldsIndicadorFuncionario.Caption = BuscaDescricao("IndicadorFuncional", snpWork.Fields("cdIndicadorFuncionario").Value, "cdIndicador", "dsIndicador", "")
                End If

                ' All three badge check-digit options are cleared first, so exactly one ends up
                ' set: 0 picks Não, 1 picks Sim, and any other value, such as the 2 that Grava
                ' writes, picks Cartão.
                optCrachaDVSim.Value = False
                optCrachaDVNao.Value = False
                optCrachaCartao.Value = False

                If snpWork.Fields("inCrachaDV").Value = 0 Then
                    optCrachaDVNao.Value = True
                ElseIf snpWork.Fields("inCrachaDV").Value = 1 Then
                    optCrachaDVSim.Value = True
                Else
                    optCrachaCartao.Value = True
                End If

                If snpWork.Fields("inGeraEscala").Value = 1 Then
                    optGerarEscala.Value = True
                    optNaoGerarEscala.Value = False
                Else
                    optGerarEscala.Value = False
                    optNaoGerarEscala.Value = True
                End If

                ' InMatricula holds -1 for checked, matching what Grava writes; 0 or any other
                ' value unchecks the box.
                If snpWork.Fields("InMatricula").Value = -1 Then
                    chkGerarMatriculaSeq.Value = VBRUN.CheckBoxConstants.vbChecked
                Else
                    chkGerarMatriculaSeq.Value = VBRUN.CheckBoxConstants.vbUnchecked
                End If
            Else
                mskNivelLotacao.Text = ""
                optInclusao.Value = True
                optOnline.Value = True
                optCrachaSim.Value = True
            End If
            snpWork.Close()
        End If

    End Sub

    Private Sub fraLocalizacao_DragDrop(ByVal Source As Object, ByVal x As Single, ByVal Y As Single)

    End Sub

    ''' <summary>
    ''' Opens the TipoCargo picker by filling the globals supConsultaTabela reads: table, field
    ''' list, column titles, widths, return fields and the ordered query. The chosen item is not
    ''' copied into any control.
    ''' </summary>
    Private Sub mskCargoConfianca_ButtonClick()

        Try

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Platform 1 passes the database by name with an empty connect string; any other
            ' platform passes the ODBC connect string with an empty name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Tipo Cargo"
            glbNomeTabela = "TipoCargo"
            glbCampo = "[cdTipoCargo][dsTipoCargo]"
            glbNomeColunas = "[Código][Descrição}"
            glbTamanhoColunas = "7 20"
            glbRetorno = "cdTipoCargo dsTipoCargo"
            glbSQL = "Select cdTipoCargo, dsTipoCargo  from TipoCargo"
            glbSQL = glbSQL & " order by cdTipoCargo"


            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs an unfiltered TipoCargo query and warns only when the table has no rows. No output
    ''' recordset is passed, so the result is read from glbSnapShot.
    ''' </summary>
    Private Sub mskCargoConfianca_Leave()

        Dim snpWork As DAORecordset

        Try

            glbSQL = "Select cdTipoCargo, dsTipoCargo  from TipoCargo"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                Call supSMsgBox("Tipo Cargo não Cadastrado!", 48)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Disables Grava whenever the form is about to unload; Cancel is not changed, so the unload
    ''' goes ahead.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskcd_Change()

    End Sub

    Private Sub Label1_Click()

    End Sub

    ''' <summary>
    ''' Shows a three-column picker (code, description, group) over IndicadorFuncional ordered by
    ''' code. The selected code goes into the field; an empty selection hands the field to
    ''' supVoltaCampo instead.
    ''' </summary>
    Private Sub mskIndicadorFuncional_ButtonClick() Handles mskIndicadorFuncional.ButtonClick



        Try
            ' DoEvents6 lets pending window messages run before the hourglass appears and the
            ' lookup opens.
            VB6Methods.DoEvents6()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Consulta Indicador Funcional"
            glbNomeTabela = "indicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador] [cdGrupoIndicador]"
            glbTamanhoColunas = "7 43 7"
            glbNomeColunas = "[Código] [Descrição] [Grupo Indicador]"
            glbRetorno = "cdIndicador"
            glbSQL = "SELECT * FROM indicadorFuncional"
            glbSQL = glbSQL & " ORDER BY cdIndicador"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskIndicadorFuncional.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskIndicadorFuncional)
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskIndicadorFuncional_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskIndicadorFuncional.KeyDown
        Try


            Select Case KeyCode

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Checks the code when the field is left. "0" clears the description without a query; any
    ''' other text is converted with Val and looked up, e.g. "12" becomes cdIndicador = 12.
    ''' </summary>
    Private Sub mskIndicadorFuncional_Leave() Handles mskIndicadorFuncional.Leave

        Try

            ' When supValidaCampo rejects the entry, neither the label nor the database is
            ' touched.
            If Not supValidaCampo(mskIndicadorFuncional) Then Exit Sub

            If mskIndicadorFuncional.Text = "0" Then
                lbldsIndicador.Caption = ""
            Else
                glbSQL = "Select * from IndicadorFuncional "
                glbSQL = glbSQL & " Where cdIndicador = " & Val(mskIndicadorFuncional.Text)


                ' snpWork here is not the local declared in Leitura; it is the same recordset that
                ' Form_Unload closes.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                '---Verifica a existencia do ID


                If snpWork.EOF Then
                    ' An unknown code shows a warning, hands the field to supVoltaCampo and closes
                    ' the recordset before leaving, so the old description stays in the label.
                    Call supSMsgBox("Indicador Funcional inválido!", 48)
                    Call supVoltaCampo(mskIndicadorFuncional)
                    snpWork.Close()
                    Exit Sub
                Else
                    lbldsIndicador.Caption = snpWork.Fields("dsIndicador").Value
                End If
                snpWork.Close()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Works like the picker above but for the employee indicator, with only two columns: the code
    ''' and a wider description.
    ''' </summary>
    Private Sub mskIndicadorFuncionalFunc_ButtonClick() Handles mskIndicadorFuncionalFunc.ButtonClick



        Try
            VB6Methods.DoEvents6()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Consulta Indicador Funcional"
            glbNomeTabela = "indicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "SELECT * FROM indicadorFuncional"
            glbSQL = glbSQL & " ORDER BY cdIndicador"

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskIndicadorFuncionalFunc.Text = glbItemSelect
            Else
                Call supVoltaCampo(mskIndicadorFuncionalFunc)
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskIndicadorFuncionalFunc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskIndicadorFuncionalFunc.KeyDown
        Try

            Select Case KeyCode

            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors mskIndicadorFuncional_Leave for the employee indicator and writes the description
    ''' into lbldsIndicadorFuncionario.
    ''' </summary>
    Private Sub mskIndicadorFuncionalFunc_Leave() Handles mskIndicadorFuncionalFunc.Leave

        Try
            If Not supValidaCampo(mskIndicadorFuncionalFunc) Then Exit Sub

            If mskIndicadorFuncionalFunc.Text = "0" Then
                lbldsIndicadorFuncionario.Caption = ""
            Else
                glbSQL = "Select * from IndicadorFuncional "
                glbSQL = glbSQL & " Where cdIndicador = " & Val(mskIndicadorFuncionalFunc.Text)


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then Exit Sub

                '---Verifica a existencia do ID


                If snpWork.EOF Then
                    Call supSMsgBox("Indicador Funcional inválido!", 48)
                    Call supVoltaCampo(mskIndicadorFuncionalFunc)
                    snpWork.Close()
                    Exit Sub
                Else
                    lbldsIndicadorFuncionario.Caption = snpWork.Fields("dsIndicador").Value
                End If

                snpWork.Close()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a lotação level only from 1 up to the highest nrNivel in lotacao. With a maximum of
    ''' 4, "3" passes while "5" and "0" are rejected.
    ''' </summary>
    Private Sub mskNivelLotacao_Leave() Handles mskNivelLotacao.Leave
        Dim cdNivel As Short

        Try

            If Not supValidaCampo(mskNivelLotacao) Then
                Exit Sub
            End If

            glbSQL = "Select MAX(nrNivel) As MaiorNivel from lotacao "


            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

            ' On an empty result cdNivel keeps its initial 0, so any positive entry exceeds it and
            ' is rejected.
            If glbSnapShot.EOF = False Then
                cdNivel = glbSnapShot.Fields("MaiorNivel").Value
            End If

            ' The text is compared with a Short, so VB compares the two as numbers; the separate
            ' test catches an entry of "0".
            If mskNivelLotacao.Text > cdNivel Or mskNivelLotacao.Text = "0" Then
                supSMsgBox("Número inválido!", 48)
                supVoltaCampo(mskNivelLotacao)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the user confirms and supVerificaAutorizacao allows the active button, deletes every
    ''' PhobosParametros row inside a transaction. On success the transaction is committed and the
    ''' form cleared; otherwise it is rolled back.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supFMsgBox("Confirma a exclusão?", 36, 0) = DialogResult.Yes Then
            On Error GoTo TratarErro
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE FROM  PhobosParametros"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

' supVerificaErro decides what follows: 1 re-runs the failing statement with Resume, 2 falls
' through to clear the form, and any other result exits and leaves the form as is.
TratarErro:
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me)
        End If

    End Sub


    ''' <summary>
    ''' Saves by replacing the whole table: all rows are deleted and one row is inserted in a single
    ''' transaction, so PhobosParametros holds at most one row afterwards. supPermiteGravacao must
    ''' pass and the lotação level must be filled first.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        If supPermiteGravacao(Me, False, True) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(mskNivelLotacao) = False Then
            Exit Sub
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo TratarErro

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()
        ' If the delete fails, the transaction is rolled back and no insert is tried.
        glbSQL = "DELETE FROM PhobosParametros"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) Then
            supRollback()
        Else
            ' Column names and values must stay in the same order, and the values reverse
            ' Leitura's mapping so a saved row reads back into the same controls.
            glbSQL = "INSERT INTO PhobosParametros ("
            glbSQL = glbSQL & "cdNivelLotacao,"
            glbSQL = glbSQL & "inStatus, "
            glbSQL = glbSQL & "inSistemaOnLine, "
            glbSQL = glbSQL & "inCracha, "
            glbSQL = glbSQL & "inHorEntrada, "
            glbSQL = glbSQL & "inHorAlmoco, "
            glbSQL = glbSQL & "inHorRetorno, "
            glbSQL = glbSQL & "inHorSaida, "
            glbSQL = glbSQL & "cdIndicadorFuncional,"
            glbSQL = glbSQL & "cdTipoHorario, "
            glbSQL = glbSQL & "cdIndicadorFuncionario, "
            glbSQL = glbSQL & "inCrachaDV, "
            glbSQL = glbSQL & "inGeraEscala, "
            glbSQL = glbSQL & "InMatricula "
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Val(mskNivelLotacao.Text)
            ' inStatus is 0 for inclusão and 1 otherwise, the reverse of the 1/0 used for the
            ' Sim/Não flags below.
            glbSQL = glbSQL & ", " & If(optInclusao.Value, 0, 1)
            If optOnline.Value = True Then
                glbSQL = glbSQL & ", 'S'"
            Else
                glbSQL = glbSQL & ", 'N'"
            End If
            glbSQL = glbSQL & ", " & If(optCrachaSim.Value, 1, 0)
            glbSQL = glbSQL & ", " & If(optEntSim.Value, 1, 0)
            glbSQL = glbSQL & ", " & If(optAlmocoSim.Value, 1, 0)
            glbSQL = glbSQL & ", " & If(optRetornoSim.Value, 1, 0)
            glbSQL = glbSQL & ", " & If(optSaidaSim.Value, 1, 0)
            glbSQL = glbSQL & ", " & Val(mskIndicadorFuncional.Text)
            ' cdTipoHorario is 0, 1 or 2 for móvel, rígido and flexível; when none is selected it
            ' falls back to 0.
            If optMovel.Value = True Then
                glbSQL = glbSQL & ", " & 0
            ElseIf optRigido.Value = True Then
                glbSQL = glbSQL & ", " & 1
            ElseIf optFlexivel.Value = True Then
                glbSQL = glbSQL & ", " & 2
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            glbSQL = glbSQL & ", " & Val(mskIndicadorFuncionalFunc.Text)
            ' Sim writes 1, Não writes 0, and anything else (the Cartão option) writes 2, which
            ' Leitura reads back into optCrachaCartao.
            glbSQL = glbSQL & ", " & If(optCrachaDVSim.Value, 1, If(optCrachaDVNao.Value, 0, 2))
            glbSQL = glbSQL & ", " & If(optGerarEscala.Value, 1, 0)
            ' A checked box stores -1 and an unchecked one stores 0, the values Leitura tests.
            glbSQL = glbSQL & ", " & If(chkGerarMatriculaSeq.Value = VBRUN.CheckBoxConstants.vbChecked, -1, 0)
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
            End If
        End If
        ' These steps run whether the insert was committed or rolled back: Grava is disabled and
        ' the form is closed through supFechaForm.
        sbbButtonBar.ButtonEnabled("Grava") = False

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supFechaForm()
        Exit Sub

TratarErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' 1 retries the failing statement with Resume, 2 clears the form, and any other result
        ' simply exits.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
        Exit Sub

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the pointer back to the default while the mouse moves over cmdCancelaProcesso.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByVal Button As Short, ByVal Shift As Short, ByVal x As Single, ByVal Y As Single)
        Try
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and then restores defaults: both indicator codes become "0", which their
    ''' Leave handlers treat as no indicator, and inclusão and online are selected.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Call LimpaFormNovo(Me)
            mskIndicadorFuncional.Text = "0"
            mskIndicadorFuncionalFunc.Text = "0"
            optInclusao.Value = True
            optOnline.Value = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Finds absences of the employee in sncFuncionario's current record (matrícula and contract)
    ''' that overlap PDataIni to PDataFim and whose motive has InPerdeFerias 'S' and
    ''' InSuspendeFerias not 'S'. It returns the text "Null" when nothing matches or the query
    ''' fails, an empty string when the earliest match has no end date, and that end date otherwise.
    ''' </summary>
    Public Function VerificaAfastamento(ByVal PDataIni As Object, ByVal PDataFim As Object) As String
        Dim retVal As String

        retVal = "Null"
        glbSQL = "SELECT * From HistoricoAfastamento, MotivoAfastamento "
        glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula =" & sncFuncionario.Fields("cdMatricula").Value
        glbSQL = glbSQL & "  and HistoricoAfastamento.SqContrato =" & sncFuncionario.Fields("sqContrato").Value & ")"
        ' An absence overlaps when its start is in the period, its end is in the period, it is
        ' open-ended and starts by PDataFim, or it ends after PDataIni and starts by PDataFim. For
        ' a period 01/01 to 01/31, an absence from 12/15 to 01/10 matches by its end date.
        glbSQL = glbSQL & "  and ((HistoricoAfastamento.DtInicioAfastamento "
        ' Dates are written as mm/dd/yyyy between # signs, the date literal form of the SQL run
        ' through DAO.
        glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "             and #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento "
        glbSQL = glbSQL & "         Between #" & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "             and #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento is null "
        glbSQL = glbSQL & "     and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#) "
        glbSQL = glbSQL & "     or (HistoricoAfastamento.DtFimAfastamento >  #" & VB6Methods.Format6(PDataIni, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "     and HistoricoAfastamento.DtInicioAfastamento <= #" & VB6Methods.Format6(PDataFim, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " and (HistoricoAfastamento.CdMotivoAfastamento = MotivoAfastamento.cdAfastamento "
        glbSQL = glbSQL & " and MotivoAfastamento.InSuspendeFerias <> 'S' and MotivoAfastamento.InPerdeFerias = 'S')"
        ' Ordering by start date makes the first row the earliest overlapping absence, and only
        ' that row decides the result.
        glbSQL = glbSQL & " order by dtInicioAfastamento "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                retVal = ""
                ' IsDate6 filters out a null or non-date end, which leaves retVal as the empty
                ' string.
                If VB6Methods.IsDate6(glbSnapShot.Fields("dtFimAfastamento").Value) Then
                    retVal = glbSnapShot.Fields("dtFimAfastamento").Value
                End If
            End If
            glbSnapShot.Close()
        End If
        VerificaAfastamento = retVal
    End Function

    ''' <summary>
    ''' Returns True when RMIP2GrauInstrucao has at least one row, and False when it is empty or the
    ''' query fails.
    ''' </summary>
    Public Function PossuiDePara() As Boolean
        Dim retVal As Boolean

        retVal = False
        glbSQL = "Select * from RMIP2GrauInstrucao "

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                retVal = True
            End If
        End If
        PossuiDePara = retVal
    End Function

    ''' <summary>
    ''' Applies the standard control properties before Leitura fills the controls from the saved
    ''' row.
    ''' </summary>
    Private Sub Form_Load()
        Try
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            Call Leitura()


            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()


    End Sub

    ''' <summary>
    ''' Closes snpWork and ignores any error, such as one raised when it was never opened or is
    ''' already closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            snpWork.Close()

        Catch

        End Try

    End Sub

End Class
