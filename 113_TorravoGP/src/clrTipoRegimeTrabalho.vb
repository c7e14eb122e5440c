' Maintains work-regime types through a code mask, a description mask and a button bar. Leaving
' the code field locks it, enables Grava and loads the matching row from
' SOLLERIO_TipoRegimeTrabalho; Exclui is enabled only when a row is found. The lookup button fills
' both masks from a shared search dialog that is configured through global variables. Grava
' inserts or updates depending on whether the code exists, and Exclui deletes only when no related
' row exists in SOLLERIO_TipoRegimeTrabalho_GP. Each write runs in a transaction that is rolled
' back when supCreateRecordset does not return -1, and the form is cleared afterwards.
Imports System.Data.OleDb
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports System.Windows.Forms
Imports SULibrary
Imports Torravo.GP.PrestacaoContas
Imports VBLibrary

Public Class clrTipoRegimeTrabalho
    Inherits SUControlador


    Public WithEvents mskCdTpRegimeTrab As ISUMask

    Public WithEvents mskNmTpRegimeTrabalho As ISUMask

    ''' <summary>
    ''' Its "Grava" and "Exclui" buttons are disabled by Inicializacao_de_Campos and re-enabled by
    ''' LeituraTCE according to the permission checks.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Starts as True and turns False only when the query succeeds and finds a row with this code;
    ''' a failed query therefore still allows deletion.
    ''' </summary>
    Private Function funPodeExcluir(parcdTipoRegimeTrabalho As Short) As Boolean

        Dim vcRecordsetTeste As DAORecordset
        Dim vcSQL As String
        Dim vlInteger As Integer
        Dim vlPodeExcluir As Boolean

        'Pesquisando todos os elementos cadastrados
        vcSQL = "Select Top 1 cdTipoRegimeTrabalho " & "from SOLLERIO_TipoRegimeTrabalho_GP " & "where cdTipoRegimeTrabalho = " & parcdTipoRegimeTrabalho

        vlPodeExcluir = True
        ' Unlike the other calls here, this one receives its recordset through the last argument
        ' instead of reading glbSnapShot.
        vlInteger = supCreateRecordset(vcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vcRecordsetTeste)

        If vlInteger = -1 Then
            ' Because of Top 1, RecordCount is 0 or 1, so any related row blocks the delete.
            vlPodeExcluir = (vcRecordsetTeste.RecordCount = 0)

            If Not vlPodeExcluir Then
                supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
            End If

            vcRecordsetTeste.Close()
        End If

        funPodeExcluir = vlPodeExcluir

    End Function

    ''' <summary>
    ''' Responsável por exibir a tela de pesquisa
    ''' </summary>
    Public Sub mskCdTpRegimeTrab_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            ' The search dialog reads these globals: platform 1 passes the DAO database name, and
            ' any other platform passes the ODBC connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Tipo de Regime de Trabalho"
            glbNomeTabela = "SOLLERIO_TipoRegimeTrabalho"
            glbCampo = "[cdTipoRegimeTrabalho] @[dsTipoRegimeTrabalho]"
            glbNomeColunas = "[Código] [Descrição]"
            ' The columns in glbRetorno are handed back in this order, which is why code is read
            ' before description below.
            glbRetorno = "cdTipoRegimeTrabalho dsTipoRegimeTrabalho"
            glbSQL = ""

            supConsultaTabela("", Nothing)

            ' Each supRetiraRetorno call takes the next returned value. The global is then reset
            ' so that a later search does not reuse this selection.
            If glbItemSelect <> "" Then
                mskCdTpRegimeTrab.Text = supRetiraRetorno()
                mskNmTpRegimeTrabalho.Text = supRetiraRetorno()
                glbItemSelect = ""
            End If

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Consulta do registro 
    ''' </summary>
    Private Function funExisteCodigo(parcdTipoRegimeTrabalho As Short) As Boolean

        ' Stays False when the query fails, and also restores the default cursor in that case;
        ' otherwise the result depends on whether glbSnapShot has a row.
        funExisteCodigo = False

        If supCreateRecordset("Select Top 1 cdTipoRegimeTrabalho " & "from SOLLERIO_TipoRegimeTrabalho " & "where cdTipoRegimeTrabalho = " & parcdTipoRegimeTrabalho, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) <> -1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            funExisteCodigo = Not glbSnapShot.EOF
        End If

    End Function

    ''' <summary>
    ''' Validação do campo 
    ''' </summary>
    Public Sub mskCdTpRegimeTrab_Leave()

        Try

            ' A code of "0" skips validation and goes straight to the lookup; any other value must
            ' pass both checks first.
            If mskCdTpRegimeTrab.Text <> "0" Then
                If supValidaCampo(mskCdTpRegimeTrab) = False Then Exit Sub
                If supCampoPreenchido(mskCdTpRegimeTrab) = False Then Exit Sub
            End If

            LeituraTCE()

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validação do campo 
    ''' </summary>
    Public Sub mskNmTpRegimeTrabalho_Leave()

        Try

            If supValidaCampo(mskNmTpRegimeTrabalho) = False Then Exit Sub

            supCampoPreenchido(mskNmTpRegimeTrabalho)

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub sbbButtonBar_Exclui()

        Try
            'verifica se o campo está preenchido
            If Not supCampoPreenchido(mskCdTpRegimeTrab) Then
                Exit Sub
            End If

            'confirma a exclusão
            If supConfirmaExclusao = False Then
                supLimpaForm([Form])
                Exit Sub
            End If

            'Verifica se o classificador pode ser excluido
            If Not funPodeExcluir(mskCdTpRegimeTrab.Text) Then
                Exit Sub
            End If

            ' Authorization is checked after the related-row test, so the related-row warning can
            ' appear even to a user without delete rights.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Any result other than -1 is treated as a failure and undoes the transaction.
            If supCreateRecordset("DELETE FROM SOLLERIO_TipoRegimeTrabalho " & "WHERE cdTipoRegimeTrabalho = " & CShort(mskCdTpRegimeTrab.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> -1 Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' Runs on every exit after Try starts, including an empty code or a blocked delete, so
            ' the form is always reset.
            supLimpaForm([Form])
        End Try

    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim Aux As String

        Try

            ' Applies the same "0" exception as mskCdTpRegimeTrab_Leave.
            If mskCdTpRegimeTrab.Text <> "0" Then
                If supCampoPreenchido(mskCdTpRegimeTrab) = False Then
                    Exit Sub
                End If
            End If

            If supCampoPreenchido(mskNmTpRegimeTrabalho) = False Then
                Exit Sub
            End If

            'Se o usuário possui acesso a função Grava (Botão Acessar) retorna true
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            ' Existence decides between insert and update: for example, code 5 with no stored row
            ' produces INSERT ... VALUES (5, "text").
            If funExisteCodigo(mskCdTpRegimeTrab.Text) = False Then
                Aux = "INSERT INTO SOLLERIO_TipoRegimeTrabalho " & "(cdTipoRegimeTrabalho, " & "dsTipoRegimeTrabalho) " & "VALUES ("

                Aux = Aux & CShort(mskCdTpRegimeTrab.Text) & ", "
                ' The description goes through supDuplicaAspas and is then wrapped in double
                ' quotes (Chr(34)) inside the SQL string.
                Aux = Aux & Chr(34) & supDuplicaAspas(mskNmTpRegimeTrabalho.Text) & Chr(34) & ")"

                'Se retorno for diferente de sucesso deu erro...
                If supCreateRecordset(Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> -1 Then
                    supRollback()
                    Exit Sub
                End If

            Else

                Aux = "UPDATE SOLLERIO_TipoRegimeTrabalho SET "
                Aux = Aux & "dsTipoRegimeTrabalho = " & Chr(34) & supDuplicaAspas(mskNmTpRegimeTrabalho.Text) & Chr(34)
                Aux = Aux & " WHERE cdTipoRegimeTrabalho = " & CShort(mskCdTpRegimeTrab.Text)

                'Se retorno for diferente de sucesso deu erro...
                If supCreateRecordset(Aux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) <> -1 Then
                    supRollback()
                    Exit Sub
                End If
            End If

            supCommitTrans()

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        Finally
            ' The cursor is reset and the form cleared on every exit, including a denied
            ' authorization or a rollback.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supLimpaForm([Form])
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            Inicializacao_de_Campos()
            ' LeituraTCE locks the code mask after a lookup, so clearing must unlock it before
            ' returning focus to it.
            mskCdTpRegimeTrab.Enabled = True
            supVoltaCampo(mskCdTpRegimeTrab)

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try
            modGPLIB.ajustaPropriedadesPadrao([Form])
            modGPLIB.LimpaFormNovo([Form])

            Inicializacao_de_Campos()

        Catch objException As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Resets to the state that LeituraTCE expects: both masks empty and both buttons disabled.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        VB6Methods.DoEvents6()

        ' --- Inicializa propriedade TEXT de todos os componentes da tela

        mskCdTpRegimeTrab.Clear()
        mskNmTpRegimeTrabalho.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

    End Sub

    Private Sub LeituraTCE()
        Dim comando As String

        ' Val("") is 0, so an empty code still reaches the lookup, while a negative code skips it
        ' entirely.
        If Val(mskCdTpRegimeTrab.Text) >= 0 Then

            ' Grava is enabled and the code is locked before the query, so a code that has no row
            ' can still be saved as a new record.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao([Form], False, False)
            mskCdTpRegimeTrab.Enabled = False

            ' Empty text is queried as code 0.
            comando = "SELECT * FROM SOLLERIO_TipoRegimeTrabalho where cdTipoRegimeTrabalho = " & If(mskCdTpRegimeTrab.Text = "", 0, Val(mskCdTpRegimeTrab.Text))

            If supCreateRecordset(comando, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = -1 Then

                ' When no row is found, the typed description is kept and Exclui stays disabled.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                End If

                mskNmTpRegimeTrabalho.Text = glbSnapShot("dsTipoRegimeTrabalho").Value
                ' Exclui is enabled only here, when an existing record has been loaded and
                ' supPermiteExclusao allows it.
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao([Form], False, False)
                glbSnapShot.Close()
            End If

        End If

    End Sub

End Class
