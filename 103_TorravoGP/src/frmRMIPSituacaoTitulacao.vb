' Maintains the RMIP_Situacao table of situation codes and descriptions. The user types a code or
' picks one from the lookup. Leaving the code field runs LeituraTCE, which loads the description,
' locks the code field and enables the Grava and Exclui buttons according to permissions. Grava
' inserts or updates inside a transaction, depending on funExisteCodigo. Exclui first requires
' confirmation, no De/Para reference and authorization. The queries share the global glbSQL, and
' results without an explicit recordset come back in glbSnapShot.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SUControls
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Friend Class frmRMIPSituacaoTitulacao
    Inherits frmBase

    'VERIFICA SE O CODIGO NÃO PODE SER EXCLUIDO POIS FAZ PARTE DO DE PARA
    Private Function funPodeExcluir(ByVal parcdSituacao As Short) As Boolean

        ' Any matching row in the De/Para table is enough to block deletion, so at most one row is
        ' fetched.
        Dim strSQL As String = "Select Top 1 cdSituacao from RMIP_Situacao_Escolaridade_GP where cdSituacao = " & parcdSituacao

        Dim rsCodigo As VBLibrary.DAORecordset

        ' If the query cannot be opened, the function exits here still returning True.
        funPodeExcluir = True

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLOpenForwardOnly, glbPlataforma, rsCodigo) Then Exit Function


        ' A zero count means no De/Para row uses the code; for example, code 5 present in the
        ' mapping gives a count of 1 and the result False.
        funPodeExcluir = rsCodigo.RecordCount = 0

        If Not funPodeExcluir Then
            supSMsgBox("Não será possível excluir o registro em questão, pois o mesmo esta relacionado a algum registro (De/Para)!", MsgBoxStyle.Exclamation)
        End If
        rsCodigo.Close()

    End Function

    Private Sub mskCdSituacaoTitulacao_ButtonClick() Handles mskCdSituacaoTitulacao.ButtonClick
        Try


            VB6Methods.DoEvents6()

            ' Platform 1 passes the database name to the lookup, and other platforms pass the ODBC
            ' connect string; the other global is cleared.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            glbTituloConsulta = "Situação Titulação"
            glbNomeTabela = "RMIP_Situacao"
            glbCampo = "[cdSituacao][dsSituacao]"
            glbNomeColunas = "[Código] [Descrição]"
            ' The fields listed here come back in order, so the two supRetiraRetorno calls below
            ' first return the code and then the description.
            glbRetorno = "cdSituacao dsSituacao"
            glbSQL = "select * from RMIP_Situacao order by dsSituacao asc"


            supConsultaTabela("", Nothing)

            ' An empty selection means nothing was picked; resetting it afterwards keeps the next
            ' lookup from seeing a stale value.
            If glbItemSelect <> "" Then
                mskCdSituacaoTitulacao.Text = supRetiraRetorno()
                mskDesSituacaoTitulacao.Text = supRetiraRetorno()
                glbItemSelect = ""
            End If
        Catch excessao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub
    'VERIFICA SE O CODIGO JÁ EXISTE
    Private Function funExisteCodigo(ByVal parcdSituacao As Short) As Boolean

        ' No recordset argument is passed, so the result is read from glbSnapShot; if the query
        ' fails, the function keeps its default of False.
        glbSQL = "Select Top 1 cdSituacao from RMIP_Situacao where cdSituacao = " & parcdSituacao

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLOpenForwardOnly, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            ' A row found means Grava builds an UPDATE instead of an INSERT.
            funExisteCodigo = Not glbSnapShot.EOF
        End If

    End Function

    Private Sub mskCdSituacaoTitulacao_Leave() Handles mskCdSituacaoTitulacao.Leave
        Try


            If Not supValidaCampo(Me.mskCdSituacaoTitulacao) Then Exit Sub

            If Not supCampoPreenchido(Me.mskCdSituacaoTitulacao) Then Exit Sub

            ' Runs only after the field passes validation and is filled.
            LeituraTCE()
        Catch excessao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub mskCdSituacaoTitulacaoTitulacao_Change()
    End Sub

    Private Sub mskDesSituacaoTitulacao_Leave() Handles mskDesSituacaoTitulacao.Leave
        Try


            If Not supValidaCampo(Me.mskDesSituacaoTitulacao) Then Exit Sub

            If Not supCampoPreenchido(Me.mskDesSituacaoTitulacao) Then Exit Sub
        Catch excessao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Exclusão de um Registro.

        On Error GoTo Trata_Exclui

        ' All checks run before supBeginTrans, so leaving early never leaves an open transaction.
        If Not supCampoPreenchido(Me.mskCdSituacaoTitulacao) Then Exit Sub

        ' Declining the confirmation also clears the form.
        If Not supConfirmaExclusao() Then
            supLimpaForm(Me)
            Exit Sub
        End If

        If Not funPodeExcluir(CShort(mskCdSituacaoTitulacao.Text)) Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "DELETE FROM RMIP_Situacao WHERE cdSituacao = " & CShort(mskCdSituacaoTitulacao.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLdmOpenDynaset, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        supLimpaForm(Me)

        Exit Sub

Trata_Exclui:

        ' Result 1 retries the failing statement, and result 2 clears the form and restores the
        ' pointer; any other result just ends the routine.
        Select Case supVerificaErro(VB.Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
        End Select

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Gravação de um Registro.

        On Error GoTo Trata_Erro

        ' Both the code and the description must be filled before saving.
        If Not supCampoPreenchido(Me.mskCdSituacaoTitulacao) Then Exit Sub

        If Not supCampoPreenchido(Me.mskDesSituacaoTitulacao) Then Exit Sub


        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        End If

        ' The transaction is opened before the existence check, so the check and the write happen
        ' within it.
        supBeginTrans()

        If Not funExisteCodigo(CShort(mskCdSituacaoTitulacao.Text)) Then
            glbSQL = "INSERT INTO RMIP_Situacao (cdSituacao, dsSituacao) VALUES ("
            glbSQL = glbSQL & CShort(mskCdSituacaoTitulacao.Text) & ", "
            ' The description is enclosed in double quotes after passing through supDuplicaAspas,
            ' and the code is inserted as a number.
            glbSQL = glbSQL & """" & supDuplicaAspas(mskDesSituacaoTitulacao.Text) & """)"
        Else
            glbSQL = "UPDATE RMIP_Situacao SET "
            glbSQL = glbSQL & "dsSituacao = """ & supDuplicaAspas(mskDesSituacaoTitulacao.Text) & """"
            glbSQL = glbSQL & " WHERE cdSituacao = " & CShort(mskCdSituacaoTitulacao.Text)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLdmOpenDynaset, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' The form is cleared whether the write committed or rolled back.
        supLimpaForm(Me)
        Exit Sub

Trata_Erro:

        supTrataErro(VB.Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Inicializa o tela.

        Try


            Call Inicializacao_de_Campos()
            ' LeituraTCE disables the code field, so clearing must enable it again for a new
            ' entry.
            mskCdSituacaoTitulacao.Enabled = True
            supVoltaCampo(mskCdSituacaoTitulacao)
        Catch excessao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Load()
        ' Limpa a tela.
        Try


            ajustaPropriedadesPadrao(Me)

            LimpaFormNovo(Me)
        Catch excessao As Exception
            supTrataErro(VB.Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub

    Private Sub Inicializacao_de_Campos()
        ' Inicializa os campos da tela.

        VB6Methods.DoEvents6()

        mskCdSituacaoTitulacao.Text = ""
        mskDesSituacaoTitulacao.Text = ""

        ' Both actions stay disabled until a code has been read by LeituraTCE.
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

    End Sub

    Private Sub LeituraTCE()
        ' Leitura da tabela de situação.

        If Val(mskCdSituacaoTitulacao.Text) <= 0 Then Exit Sub

        ' Grava is enabled even when the code turns out not to exist, which is how a new code gets
        ' inserted.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me,  _
                                                                 False, False)
        ' Locking the code means a save applies to the code that was just read; Limpa unlocks it.
        mskCdSituacaoTitulacao.Enabled = False

        glbSQL = "SELECT * FROM RMIP_Situacao where cdSituacao = " & If(mskCdSituacaoTitulacao.Text = "", 0, Val(mskCdSituacaoTitulacao.Text))

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLOpenForwardOnly, glbPlataforma) Then Exit Sub

        ' When the code is not found, the description stays empty and Exclui stays disabled.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Sub
        End If

        mskDesSituacaoTitulacao.Text = CStr(glbSnapShot("dsSituacao").Value)

        ' Exclui is enabled only for a code that exists.
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)

        glbSnapShot.Close()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
