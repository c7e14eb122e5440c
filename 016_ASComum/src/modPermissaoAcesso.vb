' Checks a user's permissions for a menu option by querying permission tables on the current
' user's code and the option tag, with each query filtered to tpPermissao = 1. The access and
' recording checks run through supCreateRecordset, read the shared glbSnapShot and close it
' afterwards. The deletion check uses a clsQuery, which the Using block disposes. In all three
' checks, a successful query with no matching row means permitted. funValidaMenu runs
' authorization, then permission loading, then logging.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Public Module modPermissaoAcesso

    Public Function funVerificaPermissaoAcesso(ByVal parMenuTag As String, _
                                               Optional ByVal parExibeMensagem As Boolean = False) As Boolean
        ' Nothing converts to False, so a failed query returns a denial.
        Dim fResult As Boolean = Nothing

        If Not supCreateRecordset("SELECT *" & _
            "  FROM PermissaoNegada" & _
            " WHERE cdUsuario = " & glbGenericas.CodigoUsuario & _
            "   AND chOpcao = """ & supDuplicaAspas(parMenuTag) & """" & _
            "   AND tpPermissao = 1", _
            0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorTypeForwardOnly, glbPlataforma) Then
            '    tabela nao encontrada
            Return fResult
        End If
        ' Any matching row is a denial record, so only an empty result grants access.
        If glbSnapShot.EOF Then
            fResult = True
        Else
            fResult = False
        End If
        glbSnapShot.Close()

        ' The message is shown only on denial and only when the caller asks for it.
        If Not fResult And parExibeMensagem Then
            supSMsgBox("Sem permissão de acesso.", vbExclamation + vbOKOnly)
        End If

        Return fResult
    End Function

    Public Function funVerificaPermissaoExclusao(ByVal pMenuTag As String, _
                                                 Optional ByVal pExibeMensagem As Boolean = False) As Boolean

        Using lQuery As New clsQuery("", Nothing)
            lQuery.Append("SELECT inExclusaoNegada")
            lQuery.Append("  FROM PermissaoGravacaoExclusao")
            lQuery.Append(String.Format(" WHERE cdUsuario = {0}", glbGenericas.CodigoUsuario))
            lQuery.Append(String.Format("   AND chOpcao = {0}", clsSQL.StringToSQL(pMenuTag, False)))
            lQuery.Append("   AND tpPermissao = 1")
            lQuery.Open("", -1)

            If Not lQuery.HasRecords Then
                Return True
            End If

            ' Only an explicit "N" allows deletion; any other stored value falls through to a
            ' denial.
            If lQuery("inExclusaoNegada").AsString = "N" Then
                Return True
            End If

            If pExibeMensagem Then
                clsMsg.Exclamacao("Usuário não possui permissão para exclusão.")
            End If

            Return False
        End Using
    End Function

    Public Function funVerificaPermissaoGravacao(ByVal parMenuTag As String, _
                                                    Optional ByVal parExibeMensagem As Boolean = False) As Boolean
        Dim fResult As Boolean = Nothing

        If Not supCreateRecordset("SELECT inGravacaoNegada" & _
            "  FROM PermissaoGravacaoExclusao" & _
            " WHERE cdUsuario = " & glbGenericas.CodigoUsuario & _
            "   AND chOpcao = """ & supDuplicaAspas(parMenuTag) & """" & _
            "   AND tpPermissao = 1", _
            0, glbDatabase, glbDataBaseODBC, TipoRecordset.CursorTypeForwardOnly, glbPlataforma) Then
            '    tabela nao encontrada
            Return fResult
        End If
        If glbSnapShot.EOF Then
            fResult = True
        ElseIf glbSnapShot("inGravacaoNegada").Value = "S" Then
            fResult = False
        Else
            fResult = True
        End If
        glbSnapShot.Close()

        Return fResult
    End Function

    Public Function funValidaMenu(ByVal pMenu) As Boolean
        funValidaMenu = False

        Try
            ' Permissions are loaded and the access logged only after authorization succeeds; on
            ' an exception the translated error is shown and the function stays False.
            If supVerificaAutorizacao(pMenu, "") = True Then
                'Define as permissões.
                supLePermissoesFuncao(pMenu)
                '    Log do programa.
                supLog(pMenu, "")

                funValidaMenu = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

End Module
