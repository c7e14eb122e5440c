' Maintains the RMIP_Titulacao table, where each record is a code (cdTitulacao) and a description
' (dsTitulacao). Leaving the code field, or picking a record from the lookup button, loads that
' record, and the button bar's Grava inserts or updates it while Exclui deletes it. Work passes
' through shared globals: glbSQL holds the statement, and supCreateRecordset runs it on the Access
' database or the ODBC connection chosen by glbPlataforma. Reads land in glbSnapShot unless a
' recordset variable is passed in. Writes are wrapped in supBeginTrans and then committed or
' rolled back according to the return code.
Imports SULibrary
Imports VBLibrary

Friend Class frmRMIPTitulacao
    Inherits frmBase


    '-----------------------------------------------------------------------------------------------------

    Private Function funPodeExcluir(ByVal parcdTitulacao As Short) As Boolean


        Dim strSQL As String
        Dim lngCont As Integer
        Dim rs As VBLibrary.DAORecordset

        ' Looks for the code in the relation table; Top 1 is enough because a single match blocks
        ' the delete.
        strSQL = "Select Top 1 cdTitulacao " & _
                  "from RMIP_Titulacao_Escolaridade_GP " & _
                  "where cdTitulacao = " & parcdTitulacao
        ' Defaults to True, so if the query fails the delete is allowed.
        funPodeExcluir = True

        ' Passing rs as the last argument makes the rows come back in this local recordset rather
        ' than in glbSnapShot.
        lngCont = supCreateRecordset(strSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenRecordsetSnapshot, glbPlataforma, rs)
        ' Bitwise Not of the Integer is 0 only when lngCont is -1 (True). For example, -1 runs the
        ' check, but 0 gives Not = -1 and skips it.
        If (Not lngCont) = 0 Then
            funPodeExcluir = (rs.RecordCount = 0)
            If funPodeExcluir = False Then
                supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", vbExclamation)
            End If
            ' The recordset is closed only on the success path, the only path where it was read.
            rs.Close()
        End If


    End Function
    '-----------------------------------------------------------------------------------------------------
    Private Sub mskCdTitulacao_ButtonClick() Handles mskCdTitulacao.ButtonClick
        Try
            VB6Methods.DoEvents6()
            ' On platform 1 the lookup uses the database name, otherwise the ODBC connect string;
            ' the unused one is blanked.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Titulação"
            glbNomeTabela = "RMIP_Titulacao"
            glbCampo = "[cdTitulacao][dsTitulacao]"
            glbNomeColunas = "[Código] [Descrição]"
            ' Returns code then description, matching the order of the two supRetiraRetorno calls
            ' below.
            glbRetorno = "cdTitulacao dsTitulacao"
            glbSQL = "select * from RMIP_Titulacao order by dsTitulacao asc "
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked. It is reset after use so the next
            ' lookup starts empty.
            If glbItemSelect <> "" Then
                mskCdTitulacao.Text = supRetiraRetorno()
                mskDesTitulacao.Text = supRetiraRetorno()
                glbItemSelect = ""
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Function funExisteCodigo(ByVal parcdTitulacao As Short) As Boolean

        Dim intcont As Double

        glbSQL = "Select Top 1 cdTitulacao " & _
                  "from RMIP_Titulacao " & _
                  "where cdTitulacao = " & parcdTitulacao

        intcont = supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenRecordsetSnapshot, glbPlataforma)

        ' Not on the Double acts bitwise after conversion to a whole number, so only -1 reaches
        ' Else. Any other result, such as 0 or 1, exits with the default False, and Grava then
        ' builds an INSERT.
        If Not intcont Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        Else
            ' Reads glbSnapShot, which the call above filled.
            funExisteCodigo = Not glbSnapShot.EOF
        End If
    End Function
    '------------------------------------------------------------------------------------------------------
    Private Sub mskCdTitulacao_Leave() Handles mskCdTitulacao.Leave
        Try
            If Not supValidaCampo(mskCdTitulacao) Then Exit Sub

            If Not supCampoPreenchido(mskCdTitulacao) Then
                Exit Sub
            End If

            ' Runs only for a valid, filled code, and loads the record if it exists.
            LeituraTCE()
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '------------------------------------------------------------------------------------------------------
    Private Sub mskDesTitulacao_Leave() Handles mskDesTitulacao.Leave
        Try
            ' Only validates the description; it triggers no database work.
            If Not supValidaCampo(mskDesTitulacao) Then Exit Sub

            If Not supCampoPreenchido(mskDesTitulacao) Then
                Exit Sub
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim rc As Short

        On Error GoTo Exclui_Err

        ' VERIFICA SE FOI PREENCHIDO A CHAVE PRIMÁRIA
        If Not supCampoPreenchido(mskCdTitulacao) Then
            Exit Sub
        End If

        ' VERIFICA SE TEM CERTEZA PARA EXCLUIR O REGISTRO
        If Not supConfirmaExclusao() Then
            ' Declining the confirmation also clears the form.
            supLimpaForm(Me)
            Exit Sub
        End If

        ' The text is converted implicitly to Short. Non-numeric text raises an error handled at
        ' Exclui_Err.
        If Not funPodeExcluir(mskCdTitulacao.Text) Then
            Exit Sub
        End If
        '*******************************************************************************************

        ' VERIFICA SE TEM AUTORIZACAO PARA EXCLUIR O REGISTRO
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        '**********************************************************************************************

        If glbPlataforma = 1 Then
            ' Both paths continue at BDPrincipalAccess, so the platform does not change the
            ' delete.
            GoTo BDPrincipalAccess
        End If

BDPrincipalAccess:

        ' DERCLARACAO DE TRANSACAO COM BD OCX
        supBeginTrans()

        ' MONTAGEM DO SQL
        glbSQL = "DELETE FROM RMIP_Titulacao WHERE cdTitulacao = " & CShort(mskCdTitulacao.Text)

        ' CRIACAO DO SNAPSHOT ( EXECUTA SQL )
        rc = supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenRecordsetDynaset, glbPlataforma)
        ' Only -1 commits, the same rule as elsewhere for the return code.
        If Not rc Then
            ' COM ERRO, CANCELA A TRANSACAO
            supRollback()
        Else
            ' SEM ERRO, EFETIVA A TRANSACAO
            supCommitTrans()
        End If

        GoTo CanExit

CanExit:

        ' LIMPA FORM E RETORNA AO ESTADO INICIAL
        supLimpaForm(Me)
        Exit Sub

Exclui_Err:
        ' A result of 1 re-runs the failing statement through Resume, and 2 clears the form. Any
        ' other value ends the sub without clearing.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    '------------------------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim rc As Short

        On Error GoTo Grava_Err

        ' Both the code and the description must be filled before saving.
        If Not supCampoPreenchido(mskCdTitulacao) Then
            Exit Sub
        End If


        If Not supCampoPreenchido(mskDesTitulacao) Then
            Exit Sub
        End If


        ' VERIFICA SE TEM AUTORIZACAO PARA GRAVAR O REGISTRO
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        '*********************************************************************************


        ' DERCLARACAO DE TRANSACAO COM BD OCX
        supBeginTrans()

        ' MONTAGEM DO SQL
        If Not funExisteCodigo(mskCdTitulacao.Text) Then
            'INSERT
            glbSQL = "INSERT INTO RMIP_Titulacao (cdTitulacao, dsTitulacao) VALUES ("
            ' CShort raises an overflow outside -32768..32767. For example, "40000" jumps to
            ' Grava_Err before anything is executed.
            glbSQL = glbSQL & CShort(mskCdTitulacao.Text) & ", "
            ' The description is passed through supDuplicaAspas and wrapped in double quotes
            ' (Chr(34)).
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(mskDesTitulacao.Text) & Chr(34) & ")"

        Else
            'Update 
            glbSQL = "UPDATE RMIP_Titulacao SET "
            ' The existence check above runs after supBeginTrans, so the INSERT-or-UPDATE choice
            ' is made inside the transaction.
            glbSQL = glbSQL & "dsTitulacao = " & Chr(34) & supDuplicaAspas(mskDesTitulacao.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE cdTitulacao = " & CShort(mskCdTitulacao.Text)

        End If

        ' CRIACAO DO SNAPSHOT ( EXECUTA SQL )
        rc = supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenRecordsetDynaset, glbPlataforma)
        ' A Short rc of -1 commits; any other value rolls back.
        If Not rc Then
            ' COM ERRO, CANCELA A TRANSACAO
            supRollback()
        Else
            ' SEM ERRO, EFETIVA A TRANSACAO
            supCommitTrans()
        End If

        ' The form is cleared whether the transaction was committed or rolled back.
        supLimpaForm(Me)
        Exit Sub

Grava_Err:
        ' An error leaves the form as it was, so the user can correct the values.
        supTrataErro(Err, Nothing)

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Inicializacao_de_Campos()
            ' Unlocks the code field that LeituraTCE disabled after a lookup.
            mskCdTitulacao.Enabled = True

            supVoltaCampo(mskCdTitulacao)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me)
            LimpaFormNovo(Me)
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub Inicializacao_de_Campos()

        VB6Methods.DoEvents6()

        mskCdTitulacao.Text = ""
        mskDesTitulacao.Text = ""
        ' Both buttons stay off until LeituraTCE enables them for a loaded code.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub LeituraTCE()
        ' Nothing compares as 0 here, so only codes above zero proceed; "0" or "" leaves the form
        ' unchanged.
        If Val(mskCdTitulacao.Text) > Nothing Then
            ' Grava is enabled before the read, so a code that is not yet in the table can still
            ' be saved as new.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            ' Locks the key so a loaded record cannot be saved under another code.
            mskCdTitulacao.Enabled = False
            glbSQL = "SELECT * FROM RMIP_Titulacao where cdTitulacao = " & If(mskCdTitulacao.Text = "", 0, Val(mskCdTitulacao.Text))
            ' Bitwise Not equals 0 only when the call returned -1.
            If (Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OpenRecordsetSnapshot, glbPlataforma)) = 0 Then
                ' No row means a new code, so Exclui stays disabled and any typed description is
                ' kept.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Exit Sub
                End If

                mskDesTitulacao.Text = glbSnapShot("dsTitulacao").Value

                ' Exclui is offered only for a record that exists, subject to supPermiteExclusao.
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

                glbSnapShot.Close()
                Exit Sub
            End If
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
