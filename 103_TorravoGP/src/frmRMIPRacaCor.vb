Option Explicit On
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Maintains RMIP_RacaCor, one row per numeric code cdRacaCor with a description dsRacaCor of up to
''' 50 characters. The code field is the key: reading it loads the row, and saving inserts or
''' updates by it.
''' </summary>
Friend Class frmRMIPRacaCor
    '=========================================================================
    '= Função: funPodeExcluir()                                              =
    '=     Este procedimento tem como finalidade verificar se o registro em  =
    '=         questão pode ser excluido.                                    =
    'Referências: Programa de ....: frmRMRacaCor                               =
    '--------------------------------------------------------------------------

    '= Parâmetros....: Código (word)                                         =
    '--------------------------------------------------------------------------
    Private Function funPodeExcluir(ByVal parcdRacaCor As Short) As Boolean
        '= Variáveis Locais =
        Dim rsTemporario As DAORecordset 'Variável (Snapshot) para obter os dados
        '--------------------------------------------------------------------------

        Dim strSQL As String ' SQL temporária
        '= Inicializar variáveis locais =
        strSQL = "Select Top 1 cdRacaCor from RMIP_RacaCor_GP where cdRacaCor = " & parcdRacaCor
        ' Starts as True, so if the recordset cannot be opened the function still allows the
        ' deletion.
        funPodeExcluir = True

        If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, glbPlataforma, rsTemporario)) = 0 Then
            ' The query uses Top 1 on RMIP_RacaCor_GP, so any single row there with this code
            ' blocks the deletion.
            funPodeExcluir = rsTemporario.RecordCount = 0
            If Not funPodeExcluir Then
                supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
            End If
            ' Closed only inside the branch, because the recordset exists only once it has been
            ' opened.
            rsTemporario.Close()
        End If
    End Function

    '=========================================================================
    '= Evento: mskCdRacaCor_ButtonClick                                       =
    '= Evento específico para Pesquisa com duplo click                       =
    '=========================================================================

    Private Sub mskCdRacaCor_ButtonClick() Handles mskCdRacaCor.ButtonClick
        Try
            VB6Methods.DoEvents6()
            If glbPlataforma = 1 Then
                ' Exactly one of glbConnect and glbNomeDatabase is set for the platform. The other
                ' is cleared so a value left in these globals by an earlier lookup is not carried
                ' over.
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            '= Variáveis globais utilizadas pela função genérica genConsultaTabela =
            glbTituloConsulta = "Raça/Cor"
            glbNomeTabela = "RMIP_RacaCor"
            glbCampo = "[cdRacaCor][dsRacaCor]"
            glbNomeColunas = "[Código] [Descrição]"
            ' The two supRetiraRetorno calls below take the code first and the description second,
            ' so this order and those calls must change together.
            glbRetorno = "cdRacaCor dsRacaCor"
            glbSQL = "select * from RMIP_RacaCor order by dsRacaCor asc"
            '= Chamar a rotina de consulta =
            supConsultaTabela("", Nothing)
            '= Verificar se existe um item escolhido na consulta =
            If glbItemSelect <> "" Then
                '= Se um item foi escolhido, preencher o controle =
                '= com o código escolhido pelo usuário =
                mskCdRacaCor.Text = supRetiraRetorno()
                mskDesRacaCor.Text = supRetiraRetorno()
                ' Cleared so a later lookup that is cancelled is not read as a selection.
                glbItemSelect = ""
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    '========================================
    '= Rotinas utilizadas no formulário =
    '========================================

    '=========================================================================
    '= Função: funExisteCodigo(Optional ByVal parcdRacaCor As String)        =
    '=     Função para verificar se o Código a ser cadastrado já existe      =
    '=     na tabela de Raça/Cor. Caso exista retorna Veradeiro, Se         =
    '=     negativo retorna Falso                                            =
    'Referências: Programa de ....: frmRMRacaCor                              =
    '--------------------------------------------------------------------------
    '= Parâmetros....: Código                                                =
    '--------------------------------------------------------------------------
    Private Function funExisteCodigo(ByVal parcdRacaCor As Short) As Boolean
        glbSQL = "Select Top 1 cdRacaCor from RMIP_RacaCor where cdRacaCor = " & parcdRacaCor

        ' When the query cannot run, the function keeps its default of False, and Grava then takes
        ' the INSERT path.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            funExisteCodigo = Not glbSnapShot.EOF
        End If
    End Function

    '=========================================================================
    '= Evento: mskCdRacaCor_Leave                                         =
    '= Rotina que exibe a consulta na tela caso o código exista             =
    '=========================================================================

    Private Sub mskCdRacaCor_Leave() Handles mskCdRacaCor.Leave
        Try
            ' Code 0 skips both checks below and is looked up directly, so zero remains a usable
            ' code.
            If mskCdRacaCor.Text = "0" Then
                LeituraTCE()
                Exit Sub
            End If

            If Not supValidaCampo(mskCdRacaCor) Then Exit Sub
            If Not supCampoPreenchido(mskCdRacaCor) Then Exit Sub
            LeituraTCE()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '=========================================================================
    '= Evento: mskDesRacaCor_Leave                                           =
    '= Valida  preenchimento do campo Descrição                          =
    '=========================================================================

    Private Sub mskDesRacaCor_Leave() Handles mskDesRacaCor.Leave
        Try
            If Not supValidaCampo(mskDesRacaCor) Then Exit Sub
            If Not supCampoPreenchido(mskDesRacaCor) Then Exit Sub
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '=========================================================================
    '= Evento: sbbButtonBar_Exclui                                           =
    '= Rotina que exclui o registro do banco de dados                        =
    '=========================================================================

    Private Sub sbbButtonBar_Exclui() _
        Handles sbbButtonBar.Exclui

        'Rotina que exclui o registro do banco de dados
        On Error GoTo TrataErro
        ' Code 0 passes. Any other value must be filled in before deleting.
        If mskCdRacaCor.Text = "0" Then
        ElseIf Not supCampoPreenchido(mskCdRacaCor) Then
            Exit Sub
        End If
        If Not supConfirmaExclusao() Then
            ' Declining the confirmation also clears the form.
            supLimpaForm(Me)
            Exit Sub
        End If
        ' The usage check runs before the rights check, so the in-use message appears even to a
        ' user without delete rights.
        If Not funPodeExcluir(CShort(mskCdRacaCor.Text)) Then Exit Sub
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        ' CShort limits codes to -32768..32767. A larger value raises an error that goes to
        ' TrataErro before any SQL is run.
        glbSQL = "DELETE FROM RMIP_RacaCor WHERE cdRacaCor = " & CShort(mskCdRacaCor.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecute, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' The form is cleared whether the delete committed or rolled back.
        supLimpaForm(Me)
        Exit Sub
TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                ' Resume runs the failing line again. Any result other than 1 or 2 leaves the
                ' routine with the form as it is.
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    '=========================================================================
    '= Evento: sbbButtonBar_Grava                                            =
    '= Rotina que grava o registro no banco de dados                         =
    '=========================================================================

    Private Sub sbbButtonBar_Grava() _
        Handles sbbButtonBar.Grava

        'Rotina que grava o registro no banco de dados
        On Error GoTo TrataErro
        ' Same rule as in Exclui: code 0 passes, otherwise the code must be filled in.
        If mskCdRacaCor.Text = "0" Then
        ElseIf Not supCampoPreenchido(mskCdRacaCor) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskDesRacaCor) Then Exit Sub
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The transaction starts before the existence check, so the check and the write run inside
        ' the same transaction.
        supBeginTrans()
        If Not funExisteCodigo(CShort(mskCdRacaCor.Text)) Then
            glbSQL = "INSERT INTO RMIP_RacaCor (cdRacaCor, dsRacaCor) VALUES ("
            glbSQL = glbSQL & CShort(mskCdRacaCor.Text) & ", "
            ' The description is user text placed inside a double-quoted literal, so it passes
            ' through supDuplicaAspas first.
            glbSQL = glbSQL & """" & supDuplicaAspas(mskDesRacaCor.Text) & """)"
        Else
            ' An existing code gets only its description changed. The key itself is never updated.
            glbSQL = "UPDATE RMIP_RacaCor SET "
            glbSQL = glbSQL & "dsRacaCor = """ & supDuplicaAspas(mskDesRacaCor.Text) & """"
            glbSQL = glbSQL & " WHERE cdRacaCor = " & CShort(mskCdRacaCor.Text)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rExecute, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        supLimpaForm(Me)
        Exit Sub
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    '= Evento: sbbButtonBar_Limpa                                            =
    '= Rotina que limpa o formulário para realizar nova inserção            =
    '=========================================================================

    Private Sub sbbButtonBar_Limpa() _
        Handles sbbButtonBar.Limpa

        'Rotina que limpa o formulário para realizar nova inserção
        Try
            Inicializacao_de_Campos()
            ' LeituraTCE disables the code field after a lookup, so it has to be enabled again
            ' here for a new entry.
            mskCdRacaCor.Enabled = True
            supVoltaCampo(mskCdRacaCor)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '=========================================================================
    '= Função: Form_Load                                                     =
    '=     Carrega o form                                                    =
    '--------------------------------------------------------------------------
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)
            LimpaFormNovo(Me)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '=========================================================================
    '= Função: Form_Unload                                                   =
    '=     Evento Unload com a funcionalidade de Cancelar a ação do Botão    =
    '=     Sair ou Cancelar                                                  =
    '--------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short)
    End Sub

    '=========================================================================
    '= Procedimento: Inicializacao_de_Campos                                 =
    '=     Limpa todos os Objetos do Form                                    =
    '--------------------------------------------------------------------------
    Private Sub Inicializacao_de_Campos()
        VB6Methods.DoEvents6()


        mskCdRacaCor.Text = ""
        mskDesRacaCor.Text = ""

        ' Both buttons stay off until a code is read. LeituraTCE turns them back on according to
        ' the user's rights.
        sbbButtonBar.set_ButtonEnabled("Grava", False)
        sbbButtonBar.set_ButtonEnabled("Exclui", False)

    End Sub

    '=========================================================================
    '= Procedimento: LeituraTCE                                 =
    '= Carrega os dados na tela após Enter no Código                       =
    '--------------------------------------------------------------------------
    Private Sub LeituraTCE()
        'Se a gravação estiver permitida
        sbbButtonBar.set_ButtonEnabled("Grava", supPermiteGravacao(Me, False, False))

        ' Locks the key while its row is being edited, so the save or delete applies to the code
        ' that was looked up.
        mskCdRacaCor.Enabled = False
        ' An empty code is sent as 0 so the SQL always has a number. Any other text is
        ' concatenated exactly as typed.
        glbSQL = "SELECT * FROM RMIP_RacaCor where cdRacaCor = " & If(mskCdRacaCor.Text = "", 0, mskCdRacaCor.Text)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, glbPlataforma)) = 0 Then

            'Caso o registro esteja vazio
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                ' No row was found: the typed description is kept, Grava is left as set above so a
                ' new code can be saved, and Exclui stays off.
                Exit Sub
            End If
            mskDesRacaCor.Text = glbSnapShot("dsRacaCor").Value

            ' Exclui is enabled only here, once an existing row has been loaded.
            sbbButtonBar.set_ButtonEnabled("Exclui", supPermiteExclusao(Me, False, False))
            glbSnapShot.Close()
        End If
    End Sub

End Class
