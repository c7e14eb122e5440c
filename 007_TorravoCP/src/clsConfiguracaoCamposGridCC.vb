' Stores the authenticated user's column layout for a current-account grid in
' PPAConfiguracaoCamposGridCC, keyed by account code rather than by functionality. Inicializa must
' run first because it sets the account code and description that the other methods use as key and
' log text. MostraTelaConfiguracao delegates to a form, and DesfazConfiguracao deletes the user's
' rows for the account. GravaConfiguracao rewrites those rows from the grid data inside a
' transaction and uses On Error jumps to roll back.
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Public Class clsConfiguracaoCamposGridCC
    ''' <summary>
    ''' Stays 0 until Inicializa is called; it is widened with CInt when it is placed in SQL.
    ''' </summary>
    Dim glfCdContaCorrenteTCE As Short
    Dim glfdsContaCorrenteTCE As String = ""
    Sub Inicializa(parCdContaCorrenteTCE As Short, pardsContaCorrenteTCE As String)
        glfCdContaCorrenteTCE = parCdContaCorrenteTCE
        glfdsContaCorrenteTCE = pardsContaCorrenteTCE
    End Sub
    Function MostraTelaConfiguracao() As Boolean
        Dim locRetorno As Boolean

        frmConfiguraColunasGridCC.subMostraTela(Me.glfCdContaCorrenteTCE, Me.glfdsContaCorrenteTCE, locRetorno)
        ' Passes on whatever the form puts in locRetorno.
        MostraTelaConfiguracao = locRetorno

    End Function
    ''' <summary>
    ''' Same flow as the general class: No returns False, and success needs both the delete and the
    ''' log before the commit.
    ''' </summary>
    Function DesfazConfiguracao() As Boolean
        If supFMsgBox("Deseja desfazer as configurações realizadas desta conta corrente?", vbYesNo + vbQuestion + vbDefaultButton2, 0) <> vbNo Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
            On Error GoTo LlocErro

            sugBeginTrans()

            ' A False result from the delete or the log falls through to LlocErro and the
            ' rollback.
            If supCreateRecordset("DELETE FROM PPAConfiguracaoCamposGridCC" _
                                  & " WHERE cdContaCorrenteTCE = " & CInt(Me.glfCdContaCorrenteTCE) _
                                  & "   AND cdUsuario = " & CInt(glbcdUsuarioAutentica),
                                  0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

                glbFuncao = "Configuração de Colunas do Grid"
                glbServico = "Exclusão: Configuração de Colunas para a Conta Corrente: " & Me.glfdsContaCorrenteTCE
                'Log de transações
                If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                    sugCommitTrans()
                    DesfazConfiguracao = True
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Function
                End If

            End If

LlocErro:
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End If
    End Function
    ''' <summary>
    ''' Returns True only after the commit. parMensagemInformativa becomes True only when the
    ''' rollback was caused by having no visible element, which lets the caller tell validation from
    ''' a failure.
    ''' </summary>
    Public Function GravaConfiguracao(parGridData As clsGridData, ByRef parMensagemInformativa As Boolean) As Boolean

        ' A non-empty value selects the informational dialog instead of the error dialog.
        Dim locObsCorretoras As String = ""
        On Error GoTo LlocErro

        sugBeginTrans()

        'Se, do banco de dados foram recuperados grids customizados apaga-os e reinsere os dados do grid em tela
        If supCreateRecordset("DELETE FROM PPAConfiguracaoCamposGridCC" _
                              & " WHERE cdContaCorrenteTCE = " & CInt(Me.glfCdContaCorrenteTCE) _
                              & "   AND cdUsuario = " & CInt(glbcdUsuarioAutentica), 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Execucao, glbPlataforma) = True Then

            Dim locUmCampoVisivel As Boolean = False
            ' Reset only after the delete succeeds; if the delete fails, the caller's value is
            ' left unchanged.
            parMensagemInformativa = False

            parGridData.Dados.MoveFirst()
            Do While Not parGridData.Dados.EOF
                If CBool(parGridData.Dados.FieldByName("idCampoVisivel").Value) Then
                    locUmCampoVisivel = True
                End If

                ' Rows are keyed by idElementoComum, so Dados must have that field and
                ' idCampoVisivel, and its row order becomes idOrdem.
                If Not supCreateRecordset("INSERT INTO PPAConfiguracaoCamposGridCC (cdUsuario,cdContaCorrenteTCE,idElementoComum,idCampoVisivel,idOrdem)" _
                               & " VALUES (" _
                               & " " & CInt(glbcdUsuarioAutentica) _
                               & "," & CInt(Me.glfCdContaCorrenteTCE) _
                               & "," & parGridData.Dados.FieldByName("idElementoComum").AsInteger _
                               & "," & If(CBool(parGridData.Dados.FieldByName("idCampoVisivel").Value), 1, 0) _
                               & "," & parGridData.Dados.Index _
                               & ")", 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    GoTo LlocErro
                End If

                parGridData.Dados.MoveNext()
            Loop
            glbFuncao = "Consulta Movimento Conta Corrente"
            glbServico = "Configuração de Colunas para a Conta Corrente do TCE: " & Me.glfdsContaCorrenteTCE
            ' If the log fails, control reaches LlocErro with an empty message, so the error
            ' dialog is shown.
            If funIncluiLog(glbDtMovimento, glbFuncao, glbServico, "A") Then
                ' Validation runs after the inserts and the log, so the rollback undoes all of
                ' them.
                If Not locUmCampoVisivel Then
                    locObsCorretoras = "É necessário definir pelo menos um elemento comum como visível."
                Else
                    sugCommitTrans()
                    Return True
                End If

            End If
        End If
LlocErro:
        sugRollback()
        ' Trim means a message made only of spaces would still count as empty.
        If Trim(locObsCorretoras) <> "" Then
            parMensagemInformativa = True
            Call supSMsgBox(locObsCorretoras, vbInformation)
        Else
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End If
    End Function

End Class
