Imports [AS].Comum

''' <summary>
''' Shared methods only, and no state is kept: each call builds its own query or DAO.
''' </summary>
Public Class clsUsuarioResponsavelRepository

#Region "Classes"

    Public Class clsUsuario
        Public Property Codigo As Integer
        Public Property NomeCompleto As String
        Public Sub New(codigo As Integer, nomeCompleto As String)
            Me.Codigo = codigo
            Me.NomeCompleto = nomeCompleto
        End Sub
    End Class

#End Region

#Region "Métodos Manipulação Usuário"

    ''' <summary>
    ''' Função que cria o SQL para a Consulta F2
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Function RetornaSqlContultaF2() As String
        Dim SQL As String = ""
        ' Sorted by full name for the F2 list. These column names must match the ones ConsultaF2
        ' registers.
        SQL = "SELECT cdUsuario, NmUsuario, NmCompletoUsuario FROM USUARIO ORDER BY NmCompletoUsuario"
        Return SQL
    End Function

    ''' <summary>
    ''' FASE PRELIMINAR: Pesquisa e carrega o usuário
    ''' </summary>
    ''' <param name="codigo"></param>
    ''' <returns></returns>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Function CarregaUsuario(codigo As Integer) As clsUsuario
        Using vQr As New clsQuery(String.Format("SELECT cdUsuario, NmUsuario, NmCompletoUsuario FROM USUARIO WHERE cdUsuario = {0}", codigo))
            vQr.Open()

            ' An empty result goes to LancaMsgInterrupcao. The read below expects a row to be
            ' present.
            If vQr.Empty Then LancaMsgInterrupcao("Usuário não cadastrado.")

            Return New clsUsuario(vQr("cdUsuario").AsInteger, vQr("nmUsuario").AsString)
        End Using
    End Function

    ''' <summary>
    ''' Função que carrega o Usuário Responsável pelo Processo
    ''' </summary>
    ''' <param name="idProcesso"></param>
    ''' <returns></returns>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Function CarregaUsuarioResponsavelProcesso(idProcesso As Integer) As clsUsuario
        Dim daoUsuarioResponsavelProcesso As New clsDAO_USUARIO_RESPONSAVEL_PROCESSO(idProcesso)

        ' A code of zero or less means no responsible user is set. The caller then gets Nothing
        ' and no not-registered message.
        If daoUsuarioResponsavelProcesso.CODIGO_USUARIO > 0 Then
            Return CarregaUsuario(daoUsuarioResponsavelProcesso.CODIGO_USUARIO)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Função que grava o usuário responsável pelo processo
    ''' </summary>
    ''' <param name="codigoUsuario"></param>
    ''' <param name="idProcesso"></param>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Sub GravaUsuarioResponsavelProcesso(codigoUsuario As Short, idProcesso As Integer)
        Dim daoUsuarioResponsavelProcesso As New clsDAO_USUARIO_RESPONSAVEL_PROCESSO(idProcesso)
        ' codigoUsuario is a Short, so user codes above 32767 cannot be saved through this method.
        daoUsuarioResponsavelProcesso.CODIGO_USUARIO = codigoUsuario
        daoUsuarioResponsavelProcesso.Grava(Nothing, False, "")
    End Sub

    ''' <summary>
    ''' Função que carrega o usuário responsável pelo contrato (EC)
    ''' </summary>
    ''' <param name="idContrato"></param>
    ''' <returns></returns>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Function CarregaUsuarioResponsavelContrato(idContrato As Integer)
        Dim daoUsuarioResponsavelContrato As New clsDAO_USUARIO_RESPONSAVEL_CONTRATO(idContrato)

        ' Same rule as for the process: zero or less returns Nothing without a lookup.
        If daoUsuarioResponsavelContrato.CODIGO_USUARIO > 0 Then
            Return CarregaUsuario(daoUsuarioResponsavelContrato.CODIGO_USUARIO)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Função que grava o usuário responsável pelo contrato
    ''' </summary>
    ''' <param name="codigoUsuario"></param>
    ''' <param name="idContrato"></param>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Sub GravaUsuarioResponsavelContrato(codigoUsuario As Short, idContrato As Integer)
        Dim daoUsuarioResponsavelContrato As New clsDAO_USUARIO_RESPONSAVEL_CONTRATO(idContrato)
        ' Same Short range limit as GravaUsuarioResponsavelProcesso.
        daoUsuarioResponsavelContrato.CODIGO_USUARIO = codigoUsuario
        daoUsuarioResponsavelContrato.Grava(Nothing, False, "")
    End Sub

#End Region
End Class
