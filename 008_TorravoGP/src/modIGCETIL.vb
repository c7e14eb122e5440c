' Handles start-up when another application launches the program with an @-delimited command line.
' The fields are split out, then the user is authenticated, the license and user availability are
' checked, and the company is selected. Finally, the one requested form is shown with the main
' menu bar hidden. Most failed checks close the global database. A separate routine rebuilds a
' user's company permissions from the company roll.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Module modIGCETIL

    ' Esta variável indica se a mensagem do firewall do GP deve ser mostrada.

    ' A mensagem do firewall é usada para que o integrador não se confunda com 
    ' telas de login subsequentes que apareçam no GP.

    ' Sempre que o GP é chamado por meio de uma chamada de programa, sua métrica
    ' solicita uma senha e um codigo de usuário e informa caso um destes estejam errados.
    ' Estas telas de login foram criadas para que o GP autentifique as transações
    ' realizadas por outros aplicativos que utilizem a base do GP.
    Private glbEmiteMensagemIGCETIL As Boolean

    ''' <summary>
    ''' Grants the user every company in RolEmpresas by deleting the user's PermissaoEmpresa rows
    ''' and inserting one row per company. If RolEmpresas is empty, nothing is deleted. The user
    ''' code goes through Val, so "12abc" becomes 12 and non-numeric text becomes 0.
    ''' </summary>
    Public Sub AtualizaPermissaoEmpresa(ByVal parcdUsuario)

        Dim dbsrsIGCETIL As DAORecordset

        glbSQL = "Select * from RolEmpresas"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, dbsrsIGCETIL) = 0 Then

            If Not dbsrsIGCETIL.EOF Then

                glbSQL = "DELETE FROM PermissaoEmpresa " & _
                         "WHERE CdUsuario = " & Val(CStr(parcdUsuario))
                ' A zero result from the DELETE skips all inserts and goes straight to closing the
                ' snapshot.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecute, glbPlataforma) = 0 Then GoTo AtualizaPermissaoEmpresa_Sai

                While Not dbsrsIGCETIL.EOF

                    glbSQL = "INSERT INTO PermissaoEmpresa ("
                    glbSQL = glbSQL & "CdUsuario, "
                    glbSQL = glbSQL & "CdEmpresa) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Val(CStr(parcdUsuario))
                    glbSQL = glbSQL & ", " & dbsrsIGCETIL("cdEmpresa").Value
                    glbSQL = glbSQL & ")"
                    ' A zero result from any INSERT stops the loop, and the rows already inserted
                    ' stay.
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbExecute, glbPlataforma) = 0 Then Exit While
                    dbsrsIGCETIL.MoveNext

                End While

            End If

AtualizaPermissaoEmpresa_Sai:
            dbsrsIGCETIL.Close()

        End If

    End Sub

    ''' <summary>
    ''' Returns -1 (True as Short) only when every check passes and the form is shown. A failed user
    ''' load ends the application, and every other path returns 0.
    ''' </summary>
    Public Function funChamadaIGOk() As Short

        ' Função que verifica se um usuário está tentando executar o programa por meio
        ' de chamada de programa. Caso esteja executa o programa e programa o aplicativo
        ' de IG.

        Dim lintContador1 As Short

        Dim lstrParametros As String

        Dim lintPosicao As Short

        Dim lstrIdentificacao As String
        Dim lintNumeroEmpresa As Short
        Dim lstrCodigoUsuario As String
        Dim lstrSenha As String

        ' Expects identification@company@user@password@program@, with each field ended by "@", the
        ' last one included. For "X@3@ana@k9@frmLiquidoPagar@", the first "@" is at 2, so the
        ' identification is Mid(s, 1, 1) = "X" and lintContador1 moves to 3.
        lstrParametros = Command()
        lintContador1 = 1
        Dim lstrProgramaChamador As String

        lintPosicao = InStr(1, lstrParametros, "@")
        lstrIdentificacao = Mid(lstrParametros, lintContador1, lintPosicao - 1)
        lintContador1 = lintPosicao + 1

        lintPosicao = InStr(lintContador1, lstrParametros, "@")
        lintNumeroEmpresa = Val(Mid(lstrParametros, lintContador1, lintPosicao - lintContador1))
        lintContador1 = lintPosicao + 1

        lintPosicao = InStr(lintContador1, lstrParametros, "@")
        lstrCodigoUsuario = Mid(lstrParametros, lintContador1, lintPosicao - lintContador1)
        lintContador1 = lintPosicao + 1

        lintPosicao = InStr(lintContador1, lstrParametros, "@")
        lstrSenha = Mid(lstrParametros, lintContador1, lintPosicao - lintContador1)
        lintContador1 = lintPosicao + 1

        ' Acha o programa que fez a chamada.

        lintPosicao = InStr(lintContador1, lstrParametros, "@")
        lstrProgramaChamador = Mid(lstrParametros, lintContador1, lintPosicao - lintContador1)

        If Trim(lstrIdentificacao) = "GPcetil - Gestão Pessoal (Informações Gerenciais)" Then

            ' An empty user or password closes the database and returns 0, with no message shown
            ' here.
            If lstrCodigoUsuario = "" Or lstrSenha = "" Then

                glbDatabase.Close()
                Exit Function

            End If

            If Not funCarregaUsuarioIGCETIL(lintNumeroEmpresa, lstrCodigoUsuario, lstrSenha, lstrProgramaChamador) Then

                glbDatabase.Close()
                VB6Methods.ApplicationExit6()
                End

            End If

            If Not supVerificaLicencaUso(True, True) Then

                glbDatabase.Close()
                Exit Function

            End If

            If Not supUsuarioDisponivel() Then

                glbDatabase.Close()
                Exit Function

            End If

            SelecionaEmpresaMdiPrincipal()

            ' Pumps pending events while DoEvents6 returns nonzero, so work queued by the company
            ' selection runs before the form is shown.
            While VB6Methods.DoEvents6()
                VB6Methods.DoEvents6()
            End While

            ' A false result releases the user and database objects and unloads the MDI window.
            If Not funMostraFormEspecifico(lstrProgramaChamador) Then

                If Not glbUsuarioXXX Is Nothing Then

                    glbUsuarioXXX.Close()

                End If

                If Not glbDatabase Is Nothing Then

                    glbDatabase.Close()

                End If

                VB6Methods.Unload6(mdiPrincipal)

            Else

                funChamadaIGOk = True
                mdiPrincipal.Caption = lstrIdentificacao
                mdiPrincipal.Show(0, Nothing)
                supOKSenha()

            End If

        Else

            glbDatabase.Close()
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Hides the MDI menus, sets glbChamadoIGcetil, and then loads the permissions of the menu
    ''' belonging to the named form before showing it. Any unlisted name returns False, with the
    ''' menus already hidden.
    ''' </summary>
    Public Function funMostraFormEspecifico(ByVal parForm) As Object

        funMostraFormEspecifico = False

        subTornaMenusInvisiveis()

        glbChamadoIGcetil = True
        Select Case parForm

            Case "frmServidoresHabitantes"

                supLePermissoesFuncao(mdiPrincipal.menuES)
                frmServidoresHabitantes.Show(0, Nothing)

            Case "frmFichaRegistro"

                supLePermissoesFuncao(mdiPrincipal.menuCC)
                GPForms.frmFichaRegistro.Show(0, Nothing)

            Case "frmLiquidoPagar"

                supLePermissoesFuncao(mdiPrincipal.menuRF)
                GPForms.frmLiquidoPagar.Show(0, Nothing)

            Case "frmEvolucaoVerba"

                supLePermissoesFuncao(mdiPrincipal.menuRE)
                GPForms.frmEvolucaoVerba.Show(0, Nothing)

            Case Else

                Exit Function

        End Select

        Return True

' Restores the default mouse pointer. A supVerificaErro result of 1 then resumes at the next
' statement, and a result of 2 calls supLimpaForm(Nothing).
funMostraFormEspecifico_Err:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume Next

            Case 2
                supLimpaForm(Nothing)

        End Select

    End Function

    ''' <summary>
    ''' Empties the MDI menu bar by repeatedly hiding the VB6 menu controls whose caption matches
    ''' the bar's first item.
    ''' </summary>
    Public Sub subTornaMenusInvisiveis()

        Dim lintContador As Short

        Dim lstrMenu As New VBLibrary.VB6FixedString(50)
        Dim lintRet As Int32
        Dim lintMenus As Int32

        Dim lintTemp1 As Short, lintTemp2 As Short

        lintTemp1 = mdiPrincipal.Height
        lintTemp2 = mdiPrincipal.Width

        ' The window stays at zero size while the menus change, and the saved size is restored at
        ' the end.
        mdiPrincipal.Height = 0
        mdiPrincipal.Width = 0

        'Deleta os menus anteriores.

        While GetMenuItemCount(GetMenu(mdiPrincipal.hWnd)) > 0

            lintMenus = GetMenu(mdiPrincipal.hWnd)
            ' Flag 1024 (&H400) is MF_BYPOSITION, so position 0 is the first item still on the
            ' bar. Its caption fills the 50-character buffer and is cut at the first Chr(0).
            lintRet = GetMenuString(lintMenus, 0, lstrMenu.Value, 50, 1024)

            If lintRet > 0 Then

                For lintContador = 0 To mdiPrincipal.Controls6.Count - 1

                    If TypeOf mdiPrincipal.Controls6(lintContador) Is VBLibrary.VB6Menu Then

                        If mdiPrincipal.Controls6.Item(lintContador).Caption = Left(lstrMenu.Value, InStr(lstrMenu.Value, Chr(0)) - 1) Then

                            ' The While loop depends on this hiding to lower the bar's item count.
                            mdiPrincipal.Controls6.Item(lintContador).Visible = False

                        End If

                    End If

                Next

            End If

        End While

        mdiPrincipal.Height = lintTemp1
        mdiPrincipal.Width = lintTemp2

    End Sub

End Module
