' Maintains the link between a user and a management unit in a permission table whose name is
' chosen at load from the entry system. The flow runs in a fixed order. Leaving the user field
' validates the user and enables saving and deleting. Leaving the unit field then checks the unit
' against UnidadeGestora and the user's own limit, and locks both fields once the pair query runs.
' Saving and deleting each run inside a transaction: change, log, replicate to other exercises,
' commit, with failures jumping to a rollback label. Much state is passed through global variables
' (glbSQL, glbItemSelect, glbSnapShot, glbPermissaoUG) that the helper routines read and write.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Strings
Imports System.Drawing
Imports Microsoft.VisualBasic.ApplicationServices
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPermissaoUG
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Recordset used only by mskcdUsuario_Leave, closed on every path that opened it.
    ''' </summary>
    Dim snpUsuario As DAORecordset
    ''' <summary>
    ''' Name of the permission table used in every query here. It stays empty when SISTEMA_ENTRADA
    ''' matches none of the four values tested in Form_Load.
    ''' </summary>
    Dim PermissaoUnidadeGestora As String = ""

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Each entry system has its own table, e.g. "CPcetil" gives PermissaoUnidadeGestoraCP.
        If SISTEMA_ENTRADA = "CPcetil" Then
            PermissaoUnidadeGestora = "PermissaoUnidadeGestoraCP"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            PermissaoUnidadeGestora = "PermissaoUnidadeGestoraST"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            PermissaoUnidadeGestora = "PermissaoUnidadeGestoraOR"
        ElseIf SISTEMA_ENTRADA = "IAcetil" Then
            PermissaoUnidadeGestora = "PermissaoUnidadeGestoraIA"
        End If

        ' The marker defers clearing to the first Paint, so the form is cleared once after it is
        ' shown.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' Tag is reset before clearing, so later repaints leave the fields alone.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' glbPermissaoUG = 9999 marks a user with no unit restriction. Any other value limits the
    ''' lookup to that single unit.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG = 9999 Then
            ' For institution type 1, only centrally accounted units (idFormaContabilizacao = 1)
            ' plus code 0 are offered. Codes 9998 and above are excluded in both branches.
            If glbTipoInstituicao = 1 Then
                glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) or cdUnidadeGestora = 0"
            Else
                glbWhere = "cdUnidadeGestora < 9998"
            End If
        Else
            glbWhere = " cdUnidadeGestora = " & CStr(glbPermissaoUG)
        End If
        funConsultaTabela("UnidadeGestora", True)
        mskcdUG.Text = ""
        ' The chosen code is padded to four digits (12 becomes "0012"). glbItemSelect is then
        ' cleared so a later lookup does not reuse it, and TAB moves focus so the Leave validation
        ' runs.
        If glbItemSelect <> "" Then
            mskcdUG.Text = CStr(glbItemSelect)
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' Skipped when focus moved to the button bar, so pressing a button does not trigger field
        ' validation.
        If sbbButtonBar IsNot Me.ActiveControl6 Then
            Dim snpUsuarioLocal As DAORecordset
            If supValidaCampo(Me.mskcdUG) = True Then
                ' An empty field falls back to glbCdUgCriacao before formatting.
                If Trim(mskcdUG.Text) = "" Then
                    mskcdUG.Text = glbCdUgCriacao
                End If
                mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
                ' Codes above 9990 are rejected here, so 9991 to 9997 fail even though the lookup
                ' lists codes below 9998.
                If Val(mskcdUG.Text) > 9990 Then
                    supSMsgBox("M1200 - Unidade gestora inválida!", vbExclamation)
                    supVoltaCampo(Me.mskcdUG)
                    Exit Sub
                End If
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
                If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_SOMENTE_LEITURA, glbPlataforma, snpUsuarioLocal) = True Then
                    If snpUsuarioLocal.EOF = True Then
                        supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                        snpUsuarioLocal.Close()
                        supVoltaCampo(Me.mskcdUG)
                        Exit Sub
                    Else
                        mskcdUG.Description = snpUsuarioLocal("dsUnidadeGestora").Value
                        ' Institution type 1 accepts only units whose idFormaContabilizacao is 1,
                        ' matching the lookup filter.
                        If glbTipoInstituicao = 1 And snpUsuarioLocal("idFormaContabilizacao").Value <> 1 Then
                            supSMsgBox("M1204 - Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", vbExclamation)
                            snpUsuarioLocal.Close()
                            supVoltaCampo(Me.mskcdUG)
                            Exit Sub
                        End If
                        snpUsuarioLocal.Close()
                    End If

                    ' A restricted user may only pick his own unit, e.g. glbPermissaoUG = 12 and
                    ' typed 15 is rejected.
                    If glbPermissaoUG <> 9999 AndAlso Val(mskcdUG.Text) <> glbPermissaoUG Then
                        supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", vbExclamation)
                        supVoltaCampo(Me.mskcdUG)
                        Exit Sub
                    Else
                        ' Checks whether this exact user/unit pair exists and enables Exclui if it
                        ' does. Both fields are disabled once the query succeeds, found or not,
                        ' and only Limpa enables them again.
                        glbSQL = " SELECT * FROM " & PermissaoUnidadeGestora
                        glbSQL = glbSQL & " WHERE cdUsuario = " & CStr(Val(Me.mskcdUsuario.Text))
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(Me.mskcdUG.Text))
                        If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_SOMENTE_LEITURA, glbPlataforma, snpUsuarioLocal) = True Then
                            If snpUsuarioLocal.EOF = False Then
                                Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                            End If
                            snpUsuarioLocal.Close()
                            mskcdUsuario.Enabled = False
                            mskcdUG.Enabled = False

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the globals read by sugConsultaTabela: title, table, fields, return field, column
    ''' headers and widths (7 and 55 match the two headers).
    ''' </summary>
    Private Sub mskcdUsuario_ButtonClick() Handles mskcdUsuario.ButtonClick
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBaseODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
        End If
        glbTituloConsulta = "Usuários"
        glbNomeTabela = "Usuario"
        glbCampo = "cdUsuario NmUsuario"
        glbRetorno = "CdUsuario"
        glbSQL = ""
        ' On platform 1 glbSQL stays empty and only the table and field globals describe the
        ' lookup.
        If glbPlataforma <> 1 Then
            glbSQL = "SELECT * FROM USUARIO"
        End If
        glbNomeColunas = "[Código] [Nome]"
        glbTamanhoColunas = "7 55"
        sugConsultaTabela(glbSQL)
        mskcdUsuario.Text = ""
        If glbItemSelect <> "" Then
            mskcdUsuario.Text = CStr(glbItemSelect)
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' The user code must be non-empty, greater than zero and present in Usuario. Only then are
    ''' Grava and Exclui enabled.
    ''' </summary>
    Private Sub mskcdUsuario_Leave() Handles mskcdUsuario.Leave
        If sbbButtonBar IsNot Me.ActiveControl6 Then
            If supValidaCampo(Me.mskcdUsuario) = True Then
                If Me.mskcdUsuario.Text = "" Then
                    supSMsgBox("M1849 - Código do usuário não informado!", vbExclamation)
                    supVoltaCampo(Me.mskcdUsuario)
                    Exit Sub
                End If
                If Val(Me.mskcdUsuario.Text) <= 0 Then
                    supSMsgBox("M1852 - Código do usuário não pode ser menor ou igual a zero!", vbExclamation)
                    supVoltaCampo(Me.mskcdUsuario)
                    Exit Sub
                End If
                ' Reads the user from glbDatabase, while the permission and unit queries use the
                ' movement database.
                glbSQL = "Select * From Usuario Where cdUsuario = " & Val(Me.mskcdUsuario.Text)
                If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabase, glbDataBaseODBC, SNP_SOMENTE_LEITURA, glbPlataforma, snpUsuario) = True Then
                    If snpUsuario.EOF = True Then
                        supSMsgBox("M1846 - Usuário não cadastrado!", vbExclamation)
                        snpUsuario.Close()
                        supVoltaCampo(Me.mskcdUsuario)
                        Exit Sub
                    Else
                        Me.mskcdUsuario.Description = snpUsuario("nmUsuario").Value
                        snpUsuario.Close()
                        Me.sbbButtonBar.ButtonEnabled("Grava") = True
                        Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                    End If
                End If
            End If
        End If

    End Sub


#Region "Rotinas da ButtonBar"

    ''' <summary>
    ''' Lists every pair in the permission table, ordered by user then unit.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        VB6Methods.DoEvents6()
        ' Platform 1 passes the movement database name. Other platforms pass the ODBC connect
        ' string instead.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Usuários da Unidade Gestora "
        glbNomeTabela = "& PermissaoUnidadeGestora &"
        glbCampo = "cdUsuario cdUnidadeGestora"
        glbNomeColunas = "[Usuário] [Unidade Gestora]"
        glbRetorno = "cdUsuario cdUnidadeGestora"
        glbSQL = "SELECT * FROM " & PermissaoUnidadeGestora
        glbSQL = glbSQL & " ORDER BY cdUsuario, cdUnidadeGestora"
        glbTamanhoColunas = "8 10"
        sugConsultaTabela(glbSQL)
        ' The form is cleared before the selection is applied. The two supRetiraRetorno calls take
        ' cdUsuario and then cdUnidadeGestora, in the order given in glbRetorno.
        supLimpaForm(Me)
        If glbItemSelect <> "" Then
            mskcdUsuario.Text = CStr(supRetiraRetorno())
            mskcdUG.Text = VB6Methods.Format6(supRetiraRetorno(), "0000", 0, 0)
            supProximoCampo(Me)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every permission row of the user, since each WHERE here filters on cdusuario only,
    ''' not on the unit shown.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        VB6Methods.DoEvents6()

        On Error GoTo TrataErro

        If Not supConfirmaExclusao() Then Exit Sub

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "SELECT * FROM " & PermissaoUnidadeGestora
        glbSQL = glbSQL & " WHERE cdusuario = " & CStr(Val(mskcdUsuario.Text))

        ' Called without a target recordset, so the result is read through glbSnapShot below.
        If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_SOMENTE_LEITURA, glbPlataforma) <> True Then
            Exit Sub
        End If

        ' No rows means the user's permissions were already removed by another session.
        If Not glbSnapShot.EOF Then

            glbSnapShot.Close()
            If Not (supVerificaAutorizacao((sbbButtonBar.Menu), sbbButtonBar.ActiveButton.Name)) Then
                Exit Sub
            End If

            ' The transaction starts only after authorization passes. The multi-user lock is taken
            ' inside it, before the DELETE.
            sugBeginTrans()

            SugBloqueiaAcessoMultiUsuario()

            glbSQL = "DELETE FROM " & PermissaoUnidadeGestora
            glbSQL = glbSQL & " WHERE cdusuario = " & CStr(Val(mskcdUsuario.Text))

            If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_NAO_COMPARTILHADO_ESCRITA, glbPlataforma) <> True Then
                GoTo TrataErro
            End If

            glbFuncao = Me.Caption
            glbServico = "Usuário: " & CStr(Val(mskcdUsuario.Text)) & "-" & Left(mskcdUsuario.Description, 14)

            glbServico = "Exclusão: " & PermissaoUnidadeGestora & " " & CStr(Val(mskcdUsuario.Text)) & "-" & Left(mskcdUsuario.Description, 14)

            If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                Exit Sub
            End If


            ' Copies the user's now-empty permission set to the other exercises. A False result
            ' rolls everything back.
            If Not funReplicaCadastroExercicios(CInt(Val(mskcdUsuario.Text))) Then
                GoTo TrataErro
            End If

            sugCommitTrans()

            ' If the logged-in user removed his own permission, the session becomes unrestricted
            ' (9999) at once.
            If glbCdUsuario = Val(mskcdUsuario.Text) Then
                glbPermissaoUG = 9999
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)
        Else
            glbSnapShot.Close()
            supSMsgBox("M2094 - Usuário não encontrado! O mesmo foi excluído por outro usuário.", vbInformation)
            supLimpaForm(Me)
        End If

        Exit Sub

TrataErro:

        ' Every failure after sugBeginTrans lands here, so the rollback undoes the delete and log
        ' together.
        sugRollback()
        sugTrataMensagensSistema()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim snpPermissaoLocal As DAORecordset
        VB6Methods.DoEvents6()
        On Error GoTo TrataErro
        ' Acts only when focus is on the button bar, i.e. the save came from the button.
        If Me.ActiveControl6 Is sbbButtonBar Then
            If supPermiteGravacao(Me, False, True) = True Then
                If supCampoPreenchido(Me.mskcdUsuario) = False Then
                    Exit Sub
                End If
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & CStr(Val(Me.mskcdUG.Text))
                ' Re-checks the unit at save time. Codes 9998 and above count as not registered.
                glbSQL = glbSQL & " AND  cdUnidadeGestora < 9998"
                If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_SOMENTE_LEITURA, glbPlataforma, snpPermissaoLocal) = True Then
                    If snpPermissaoLocal.EOF = True Then
                        supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation)
                        snpPermissaoLocal.Close()
                        supVoltaCampo(Me.mskcdUG)
                        Exit Sub
                    End If
                    snpPermissaoLocal.Close()
                Else
                    Exit Sub
                End If
                ' Authorization is checked before the transaction opens, so a refusal needs no
                ' rollback.
                If Not (supVerificaAutorizacao((sbbButtonBar.Menu), sbbButtonBar.ActiveButton.Name)) Then
                    Exit Sub
                End If
                sugBeginTrans()
                glbSQL = " SELECT * FROM " & PermissaoUnidadeGestora
                glbSQL = glbSQL & " WHERE cdusuario = " & CStr(Val(mskcdUsuario.Text))
                If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_SOMENTE_LEITURA, glbPlataforma) = True Then
                    ' A user with no row gets an INSERT. Otherwise the UPDATE sets the new unit on
                    ' every row of that user.
                    If glbSnapShot.EOF = True Then
                        glbSQL = "INSERT INTO " & PermissaoUnidadeGestora & " ("
                        glbSQL = glbSQL & "CdUsuario, "
                        glbSQL = glbSQL & "cdUnidadeGestora) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & CStr(Val(mskcdUsuario.Text))
                        glbSQL = glbSQL & ", " & CStr(Val(mskcdUG.Text))
                        glbSQL = glbSQL & ")"
                        glbServico = "Inclusão"
                    Else
                        glbSQL = "UPDATE " & PermissaoUnidadeGestora
                        glbSQL = glbSQL & " SET cdUnidadeGestora = " & CStr(Val(Me.mskcdUG.Text))
                        glbSQL = glbSQL & " WHERE cdUsuario = " & CStr(Val(Me.mskcdUsuario.Text))
                        glbServico = "Alteração"
                    End If
                    glbSnapShot.Close()
                    ' The write runs with the exclusive-write mode constant. glbServico is then
                    ' overwritten with the user text used in the log.
                    If supCreateRecordset(glbSQL, SNP_ABERTO, glbDatabaseMvto, glbDatabaseMvtoODBC, SNP_NAO_COMPARTILHADO_ESCRITA, glbPlataforma) = True Then
                        glbFuncao = Me.Caption
                        glbServico = "Usuário: " & CStr(Val(mskcdUsuario.Text)) & "-" & Left(mskcdUsuario.Description, 14)
                        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                            Exit Sub
                        End If

                        ' Commit happens only after logging and replication succeed. If the saved
                        ' user is the logged-in one, glbPermissaoUG takes the new unit at once
                        ' (e.g. "0012" gives 12).
                        If funReplicaCadastroExercicios(CInt(Val(mskcdUsuario.Text))) Then
                            sugCommitTrans()
                            If glbCdUsuario = Val(mskcdUsuario.Text) Then
                                glbPermissaoUG = CShort(Val(mskcdUG.Text))
                            End If
                            supLimpaForm(Me)
                        Else
                            GoTo TrataErro
                        End If
                    Else
                        GoTo TrataErro
                    End If
                Else
                    GoTo TrataErro
                End If
            End If
        End If
        Exit Sub
TrataErro:
        sugRollback()
        sugTrataMensagensSistema("")
    End Sub

    ''' <summary>
    ''' Replicates the rows matching cdusuario = parUsuario in the permission table from
    ''' glbExercicio to the other exercises. An exception shows a message and returns False, which
    ''' both callers turn into a rollback.
    ''' </summary>
    Private Function funReplicaCadastroExercicios(ByVal parUsuario As Integer) As Boolean

        Try
            funReplicaCadastroExercicios = fugReplicaAlteracaoCadastro(glbExercicio, enumContainerDBServico.enuInsert, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoMovimento, PermissaoUnidadeGestora, "cdusuario = " & parUsuario, "cdUsuario", "", 0, True)
        Catch ex As Exception
            supSMsgBox("Não foi possível replicar as permissões para os demais exercícios.", vbInformation)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the form to its starting state. It re-enables the fields locked by mskcdUG_Leave,
    ''' disables Grava and Exclui, and puts focus back on the user field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskcdUsuario.Enabled = True
        mskcdUG.Enabled = True
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskcdUsuario.Text = ""
        mskcdUG.Text = ""
        Me.Refresh()
        supVoltaCampo(Me.mskcdUsuario)
    End Sub

#End Region

End Class
