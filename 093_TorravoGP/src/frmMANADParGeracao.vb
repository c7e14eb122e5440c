Imports SULibrary
Imports VBLibrary

Partial Friend Class frmMANADParGeracao
    Inherits frmBase

    ''' <summary>
    ''' Recordset shared by the read, save and lock-check routines. Each routine reassigns it
    ''' through supCreateRecordset before use.
    ''' </summary>
    Private snpWork As DAORecordset
    ''' <summary>
    ''' Set only by Grava, to False.
    ''' </summary>
    Private loccancela As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reads the table in snapshot mode and uses only the current (first) row.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = " SELECT * FROM ManardParametros"
        ' If the query fails, the open transaction is rolled back and the controls keep their
        ' designer values.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then

            supRollback()

            Exit Sub

        End If

        ' When the table is empty, the form shows its defaults, and a later Grava takes the INSERT
        ' branch.
        If snpWork.EOF = False Then

            mskInscMunicipal.Text = CStr(snpWork("InscricaoMunicipal").Value)
            mskInscSuframa.Text = CStr(snpWork("InscricaoSuframa").Value)

            ' Each code selects exactly one option button. For example, cdIndCentralizacao = 2
            ' turns on only OptInComEscrituracao, and Grava writes 2 back. A code outside 0..2
            ' leaves all three buttons untouched.
            If snpWork.Item("cdIndCentralizacao").Value = 0 Then
                OptInSemCentralizacao.Value = 1
                OptInCentralizador.Value = 0
                OptInComEscrituracao.Value = 0
            ElseIf snpWork.Item("cdIndCentralizacao").Value = 1 Then
                OptInSemCentralizacao.Value = 0
                OptInCentralizador.Value = 1
                OptInComEscrituracao.Value = 0
            ElseIf snpWork.Item("cdIndCentralizacao").Value = 2 Then
                OptInSemCentralizacao.Value = 0
                OptInCentralizador.Value = 0
                OptInComEscrituracao.Value = 1
            End If

            ' The column name is spelled cdVercao, and the INSERT and UPDATE in Grava use the same
            ' spelling.
            mskcdVersao.Text = CStr(snpWork("cdVercao").Value)
            mskcdFinalidade.Text = CStr(snpWork("cdFinalidade").Value)

            ' Data-entry codes start at 1, not 0: 1 = typed, 2 = imported file, 3 = validation.
            If snpWork.Item("cdIndEntradaDados").Value = 1 Then
                OptInDigDados.Value = 1
                OptInImportArquivo.Value = 0
                OptInValidacao.Value = 0
            ElseIf snpWork.Item("cdIndEntradaDados").Value = 2 Then
                OptInDigDados.Value = 0
                OptInImportArquivo.Value = 1
                OptInValidacao.Value = 0
            ElseIf snpWork.Item("cdIndEntradaDados").Value = 3 Then
                OptInDigDados.Value = 0
                OptInImportArquivo.Value = 0
                OptInValidacao.Value = 1
            End If

            If snpWork.Item("cdIndMov0001").Value = 0 Then
                OptInComDadosInfReg0.Value = 1
                OptInSemDadosInfReg0.Value = 0
            ElseIf snpWork.Item("cdIndMov0001").Value = 1 Then
                OptInComDadosInfReg0.Value = 0
                OptInSemDadosInfReg0.Value = 1
            End If

            ' Any nonzero K indicator checks its box. A stored 5 shows as checked, and it is saved
            ' back as 1.
            If snpWork.Item("cdIndK050").Value = 0 Then
                chkInK050.Value = 0
            Else
                chkInK050.Value = 1
            End If
            If snpWork.Item("cdIndK100").Value = 0 Then
                chkInK100.Value = 0
            Else
                chkInK100.Value = 1
            End If
            If snpWork.Item("cdIndK150").Value = 0 Then
                chkInK150.Value = 0
            Else
                chkInK150.Value = 1
            End If
            If snpWork.Item("cdIndK200").Value = 0 Then
                chkInK200.Value = 0
            Else
                chkInK200.Value = 1
            End If
            If snpWork.Item("cdIndK250").Value = 0 Then
                chkInK250.Value = 0
            Else
                chkInK250.Value = 1
            End If
            If snpWork.Item("cdIndK300").Value = 0 Then
                chkInK300.Value = 0
            Else
                chkInK300.Value = 1
            End If

            If snpWork.Item("cdIndBlocoI").Value = 0 Then
                OptInComDadosInfRegI.Value = 1
                OptInSemDadosInfRegI.Value = 0
            ElseIf snpWork.Item("cdIndBlocoI").Value = 1 Then
                OptInComDadosInfRegI.Value = 0
                OptInSemDadosInfRegI.Value = 1
            End If

            If snpWork.Item("cdIndBlocoL").Value = 0 Then
                OptInComDadosInfRegL.Value = 1
                OptInSemDadosInfRegL.Value = 0
            ElseIf snpWork.Item("cdIndBlocoL").Value = 1 Then
                OptInComDadosInfRegL.Value = 0
                OptInSemDadosInfRegL.Value = 1
            End If


        End If
        ' The recordset is closed on both the empty and the non-empty path. The query-failure path
        ' above exits before this line.
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Turns off the save button as the form unloads.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            ' Grava is the button key used by this form's save handler and by the lock check.
            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Handler with an empty body; only the error branch would show a translated message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: centralization, municipal registration, Suframa registration,
    ''' layout version, purpose, then entry type. The first failure shows a message, moves focus to
    ''' that control through supVoltaCampo, and stops.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        If OptInSemCentralizacao.Value = False And _
            OptInCentralizador.Value = False And _
            OptInComEscrituracao.Value = False Then

            supSMsgBox("Informe a opção de centralização!", vbExclamation)
            supVoltaCampo(OptInSemCentralizacao)

            Exit Sub

        End If

        ' Trim makes a field holding only spaces count as empty.
        If Trim(mskInscMunicipal.Text) = vbNullString Then

            supSMsgBox("Informe a inscrição Municipal!", vbExclamation)
            supVoltaCampo(mskInscMunicipal)

            Exit Sub

        End If

        If Trim(mskInscSuframa.Text) = vbNullString Then

            supSMsgBox("Informe a inscrição Suframa!", vbExclamation)
            supVoltaCampo(mskInscSuframa)

            Exit Sub

        End If


        If Trim(mskcdVersao.Text) = vbNullString Then

            supSMsgBox("Informe a versão do layout!", vbExclamation)
            supVoltaCampo(mskcdVersao)

            Exit Sub

        End If


        If Trim(mskcdFinalidade.Text) = vbNullString Then

            supSMsgBox("Informe a finalidade!", vbExclamation)
            supVoltaCampo(mskcdFinalidade)

            Exit Sub

        End If

        If OptInDigDados.Value = False And _
            OptInImportArquivo.Value = False And _
            OptInValidacao.Value = False Then

            supSMsgBox("Selecione o Tipo Entrada!", vbExclamation)
            supVoltaCampo(OptInDigDados)

            Exit Sub

        End If

        ' From here the save is under way. The pointer is restored at Fim or in the error
        ' branches.
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        loccancela = False

        ' The button is disabled before the authorization check. If authorization is refused, the
        ' routine exits with the button still off.
        sbbButtonBar.ButtonEnabled("Grava") = False

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The transaction opened here is ended by supCommitTrans at RoutineExit or by supRollback
        ' on a failed statement.
        supBeginTrans()


        glbSQL = " SELECT * FROM ManardParametros"
        ' The table is queried again to choose between INSERT and UPDATE. This query does not use
        ' the values Leitura loaded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then

            supRollback()

            Exit Sub

        End If

        ' An empty table gets one new row. Otherwise every row is updated by the statement further
        ' down.
        If snpWork.EOF = True Then

            glbSQL = "INSERT into ManardParametros (InscricaoMunicipal ,InscricaoSuframa, cdIndCentralizacao, cdVercao, cdFinalidade,cdIndEntradaDados,cdIndMov0001, cdIndK050, cdIndK100, cdIndK150, cdIndK200, cdIndK250, cdIndK300, cdIndBlocoI, cdIndBlocoL) "
            glbSQL = glbSQL & "Values ("

            ' Text values are wrapped in double quotes, and each embedded double quote is doubled.
            ' For example, the text 12"3 becomes "12""3".
            glbSQL = glbSQL & "" & Chr(34) & Replace(mskInscMunicipal.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
            glbSQL = glbSQL & "" & Chr(34) & Replace(mskInscSuframa.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "

            If OptInSemCentralizacao.Value = True Then
                glbSQL = glbSQL & CStr(0) & ", "
            ElseIf OptInCentralizador.Value = True Then
                glbSQL = glbSQL & CStr(1) & ", "
            ElseIf OptInComEscrituracao.Value = True Then
                glbSQL = glbSQL & CStr(2) & ", "
            End If

            ' Val keeps the leading numeric part of the text. "12a" becomes 12, and text with no
            ' leading digits becomes 0.
            glbSQL = glbSQL & "" & Val(mskcdVersao.Text) & ", "
            glbSQL = glbSQL & "" & Val(mskcdFinalidade.Text) & ", "

            If OptInDigDados.Value = True Then
                glbSQL = glbSQL & CStr(1) & ", "
            ElseIf OptInImportArquivo.Value = True Then
                glbSQL = glbSQL & CStr(2) & ", "
            ElseIf OptInValidacao.Value = True Then
                glbSQL = glbSQL & CStr(3) & ", "
            End If

            If OptInComDadosInfReg0.Value = True Then
                glbSQL = glbSQL & CStr(0) & ", "
            Else
                glbSQL = glbSQL & CStr(1) & ", "
            End If
            If chkInK050.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If
            If chkInK100.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If
            If chkInK150.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If
            If chkInK200.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If
            If chkInK250.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If
            If chkInK300.Value = 1 Then
                glbSQL = glbSQL & CStr(1) & ", "
            Else
                glbSQL = glbSQL & CStr(0) & ", "
            End If

            If OptInComDadosInfRegI.Value = True Then
                glbSQL = glbSQL & CStr(0) & ", "
            Else
                glbSQL = glbSQL & CStr(1) & ", "
            End If

            If OptInComDadosInfRegL.Value = True Then
                ' The last value has no trailing comma because the closing parenthesis follows.
                glbSQL = glbSQL & CStr(0)
            Else
                glbSQL = glbSQL & CStr(1)
            End If

            glbSQL = glbSQL & ")"

            ' The statement is run through the recordset helper in dynaset mode. No recordset
            ' variable is passed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                supRollback()

                ' On INSERT failure, the code jumps to the shared dispatcher below after rolling
                ' back.
                GoTo Verifica_Erro

            End If

            ' A successful INSERT skips the UPDATE and goes straight to close and commit.
            GoTo RoutineExit

        End If

        ' The UPDATE has no WHERE clause, so it sets the same values on every row of the table.
        glbSQL = "UPDATE ManardParametros SET "

        glbSQL = glbSQL & "InscricaoMunicipal = " & Chr(34) & Replace(mskInscMunicipal.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "
        glbSQL = glbSQL & "InscricaoSuframa = " & Chr(34) & Replace(mskInscSuframa.Text, Chr(34), Chr(34) & Chr(34)) & Chr(34) & ", "

        If OptInSemCentralizacao.Value = True Then
            glbSQL = glbSQL & "cdIndCentralizacao = 0, "
        ElseIf OptInCentralizador.Value = True Then
            glbSQL = glbSQL & "cdIndCentralizacao = 1, "
        ElseIf OptInComEscrituracao.Value = True Then
            glbSQL = glbSQL & "cdIndCentralizacao = 2, "
        End If

        glbSQL = glbSQL & "cdVercao = " & Val(mskcdVersao.Text) & ", "
        glbSQL = glbSQL & "cdFinalidade = " & Val(mskcdFinalidade.Text) & ", "

        If OptInDigDados.Value = True Then
            glbSQL = glbSQL & "cdIndEntradaDados = 1, "
        ElseIf OptInImportArquivo.Value = True Then
            glbSQL = glbSQL & "cdIndEntradaDados = 2, "
        ElseIf OptInValidacao.Value = True Then
            glbSQL = glbSQL & "cdIndEntradaDados = 3, "
        End If

        If OptInComDadosInfReg0.Value = True Then
            glbSQL = glbSQL & "cdIndMov0001 = 0, "
        Else
            glbSQL = glbSQL & "cdIndMov0001 = 1, "
        End If

        If OptInComDadosInfRegI.Value = True Then
            glbSQL = glbSQL & "cdIndBlocoI = 0, "
        Else
            glbSQL = glbSQL & "cdIndBlocoI = 1, "
        End If

        If OptInComDadosInfRegL.Value = True Then
            glbSQL = glbSQL & "cdIndBlocoL = 0, "
        Else
            glbSQL = glbSQL & "cdIndBlocoL = 1, "
        End If

        If chkInK050.Value = 1 Then
            glbSQL = glbSQL & "cdIndK050 = 1, "
        Else
            glbSQL = glbSQL & "cdIndK050 = 0, "
        End If
        If chkInK100.Value = 1 Then
            glbSQL = glbSQL & "cdIndK100 = 1, "
        Else
            glbSQL = glbSQL & "cdIndK100 = 0, "
        End If
        If chkInK150.Value = 1 Then
            glbSQL = glbSQL & "cdIndK150 = 1, "
        Else
            glbSQL = glbSQL & "cdIndK150 = 0, "
        End If
        If chkInK200.Value = 1 Then
            glbSQL = glbSQL & "cdIndK200 = 1, "
        Else
            glbSQL = glbSQL & "cdIndK200 = 0, "
        End If
        If chkInK250.Value = 1 Then
            glbSQL = glbSQL & "cdIndK250 = 1, "
        Else
            glbSQL = glbSQL & "cdIndK250 = 0, "
        End If
        If chkInK300.Value = 1 Then
            ' The final assignment has no trailing comma, so any column added after it needs a
            ' comma added here.
            glbSQL = glbSQL & "cdIndK300 = 1"
        Else
            glbSQL = glbSQL & "cdIndK300 = 0"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

            supRollback()

            ' A failed UPDATE rolls back and jumps past RoutineExit, so snpWork is not closed and
            ' no commit runs.
            GoTo Fim

        End If

' Success path for both branches: close the recordset first, then commit.
RoutineExit:

        snpWork.Close()

        supCommitTrans()

' Shared exit that restores the normal mouse pointer.
Fim:

        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Verifica_Erro:

        ' Dispatches on the code returned by supVerificaErro. Code 1 resumes, code 2 clears the
        ' form and restores the pointer, and any other code exits with the pointer unchanged.
        Select Case supVerificaErro(Err)

            Case 1

                Resume

            Case 2

                supLimpaForm(Me)

                VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

                Exit Sub

            Case Else

                Exit Sub

        End Select

' Runtime errors raised anywhere after On Error land here and go to supTrataErro.
Trata_Erro:

        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' Clear button: shows PanControle, reloads the grouping table, and resets the four text fields
    ''' to "0".
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            PanControle.Visible = True
            glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"
            ' If this query fails, the routine returns before resetting the fields or rechecking
            ' the lock.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
            ' The form is cleared through LimpaFormNovo only when the current company has grouping
            ' rows.
            If Not glbSnapShot.EOF Then
                LimpaFormNovo(Me)
            End If
            mskInscMunicipal.Text = "0"
            mskInscSuframa.Text = "0"
            mskcdVersao.Text = "0"
            mskcdFinalidade.Text = "0"
            ' The lock check runs again so that a grouped company stays read-only after clearing.
            subBloqueiaEmpresaAgrupada()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' The order is: default control properties, then data loading, then the lock check. The lock
    ''' check must come last so that it can disable controls that already hold their values.
    ''' </summary>
    Private Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'Ajusta campos do form 
            ajustaPropriedadesPadrao(Me)

            Call Leitura()


            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            subBloqueiaEmpresaAgrupada()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Private Sub Form_Paint()

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    ''' <summary>
    ''' Disables editing when the current company appears in another company's grouping list.
    ''' </summary>
    Private Sub subBloqueiaEmpresaAgrupada()

        'Recordset para pesquisa de empresas
        Dim rsConnectionADM As DAORecordset

        glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

        ' Not applied to a True result gives False, which equals 0, so this block runs when the
        ' query succeeds.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

            ' Other companies are scanned only when the current company has no grouping rows of
            ' its own.
            If glbSnapShot.EOF Then

                glbSQL = "Select * from RolEmpresas "

                ' RolEmpresas is read from the main database, not the company database.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsConnectionADM) Then Exit Sub

                Do While Not rsConnectionADM.EOF

                    ' Each iteration switches the company database so that the next query reads
                    ' that company's grouping table.
                    Call AbreDatabaseEmpresa(CShort(rsConnectionADM.Item("cdEmpresa").Value))

                    glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & CInt(glbCdEmpresa)

                    ' A row here means the company in this iteration lists glbCdEmpresa as
                    ' grouped.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub


                    If Not snpWork.EOF Then

                        ' False disables the fields, and the save button is also turned off. Later
                        ' matches repeat the same state.
                        subBloqueiaCampos(False)
                        sbbButtonBar.ButtonEnabled("Grava") = False

                    End If

                    rsConnectionADM.MoveNext()

                Loop

                ' After the scan, the current company's database is reopened so that later queries
                ' target it again.
                Call AbreDatabaseEmpresa(glbCdEmpresa)

                rsConnectionADM.Close()

            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub

    ''' <summary>
    ''' False disables every listed control and True enables them; the parameter value is written to
    ''' Enabled as given.
    ''' </summary>
    Private Sub subBloqueiaCampos(ByVal parBloqueia As Boolean)

        OptInSemCentralizacao.Enabled = parBloqueia
        OptInCentralizador.Enabled = parBloqueia
        OptInComEscrituracao.Enabled = parBloqueia
        OptInDigDados.Enabled = parBloqueia
        OptInImportArquivo.Enabled = parBloqueia
        OptInValidacao.Enabled = parBloqueia
        OptInComDadosInfReg0.Enabled = parBloqueia
        OptInSemDadosInfReg0.Enabled = parBloqueia
        OptInComDadosInfRegI.Enabled = parBloqueia
        OptInSemDadosInfRegI.Enabled = parBloqueia
        OptInComDadosInfRegL.Enabled = parBloqueia
        OptInSemDadosInfRegL.Enabled = parBloqueia
        mskInscMunicipal.Enabled = parBloqueia
        mskInscSuframa.Enabled = parBloqueia
        mskcdVersao.Enabled = parBloqueia
        mskInscSuframa.Enabled = parBloqueia
        mskcdVersao.Enabled = parBloqueia
        mskcdFinalidade.Enabled = parBloqueia
        chkInK050.Enabled = parBloqueia
        chkInK150.Enabled = parBloqueia
        chkInK250.Enabled = parBloqueia
        chkInK100.Enabled = parBloqueia
        chkInK200.Enabled = parBloqueia
        chkInK300.Enabled = parBloqueia

    End Sub


End Class
