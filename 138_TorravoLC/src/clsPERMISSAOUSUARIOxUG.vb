' Caches whether a user may access a management unit and reports it. The constructor reads the
' matching PERMISSAOUSUARIOxUG row, and PossuiPermissao later turns the cached flag into a yes/no
' answer with a message for the user.
Imports System.Text
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Public Class clsPERMISSAOUSUARIOxUG
    'ID
    Private glfCdUsuario As Integer = Nothing
    Private glfCdUnidadeGestora As Short? = Nothing

    ''' <summary>
    ''' Stays False unless a matching row is found with InPossuiPermissao = -1. A failed query and a
    ''' missing row therefore both count as no permission.
    ''' </summary>
    Private glfInPossuiPermissao As Boolean

    Sub New(ByVal pCdUsuario As Integer, ByVal pCdUnidadeGestora As Short)

        Dim rstUsuario As DAORecordset

        Try


            Dim lcSQL As New StringBuilder(String.Empty)

            lcSQL.AppendLine("SELECT cdUnidadeGestora,")
            lcSQL.AppendLine("       cdUsuario,")
            lcSQL.AppendLine("       InPossuiPermissao")
            lcSQL.AppendLine("  FROM PERMISSAOUSUARIOxUG")
            lcSQL.AppendLine(String.Format(" WHERE cdUsuario = {0}", pCdUsuario))
            lcSQL.AppendLine(String.Format("   AND cdUnidadeGestora = {0}", pCdUnidadeGestora))

            If Not supConsultaSQL(lcSQL.ToString,,, rstUsuario) Then Exit Sub

            Try

                If Not rstUsuario.EOF Then
                    glfCdUsuario = CInt(rstUsuario("cdUsuario").Value)
                    glfCdUnidadeGestora = CShort(rstUsuario("CdUnidadeGestora").Value)
                    ' The table stores true as -1; any other value, including 0, leaves permission
                    ' False.
                    glfInPossuiPermissao = CShort(rstUsuario("InPossuiPermissao").Value) = -1

                End If

            Finally
                rstUsuario.Close()
            End Try


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Function PossuiPermissao(ByRef pMensagem As String) As Boolean

        Try

            ' Reads the global logged-in user code; when it is 0 the answer is False whatever the
            ' cached flag says.
            If glbCdUsuario = 0 Then
                pMensagem = "Não foi possível obter a Permissão de Acesso à Unidade Gestora para os usuário."
                Return False
            End If

            If Not glfInPossuiPermissao Then
                ' The unit code goes through the 0000 mask, so unit 12 is shown as 0012.
                pMensagem = "Usuário não possui Permissão de Acesso à Unidade Gestora " & Format6(glfCdUnidadeGestora.ToString, "0000", 0, 0) & "."
                Return False
            End If

            Return True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return False
        End Try

    End Function


End Class
