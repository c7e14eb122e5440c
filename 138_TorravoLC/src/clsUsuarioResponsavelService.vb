' Shows a user lookup built on the repository's user query and reports the chosen code through the
' ByRef argument, returning whether a row was picked.
Imports [AS].Comum

Public Class clsUsuarioResponsavelService

    ''' <summary>
    ''' Consulta F2 - Usuário
    ''' </summary>
    ''' <param name="codigo">codigo</param>
    ''' <returns>Retorna false se o usuário não foi selecionado</returns>
    ''' <remarks>Data/Hora: 03/11/2020</remarks>
    Public Shared Function ConsultaF2(ByRef codigo As Integer) As Boolean
        Dim vConsulta As New clsConsultaF2
        vConsulta.TituloConsulta = "Usuário"
        vConsulta.SQL = clsUsuarioResponsavelRepository.RetornaSqlContultaF2
        vConsulta.Retorno = "cdUsuario"
        vConsulta.AdicionaCampoLista("cdUsuario", "Código", 10, False, False)
        vConsulta.AdicionaCampoLista("NmUsuario", "Usuário", 20, False, False)
        vConsulta.AdicionaCampoLista("NmCompletoUsuario ", "Nome Completo", 30, True, False)

        vConsulta.ExecutaConsulta()

        ' An empty selection returns False and leaves codigo unchanged.
        If String.IsNullOrEmpty(vConsulta.ItemSelect) Then
            Return False
        Else
            ' ItemSelect is a string, converted implicitly to Integer on assignment.
            codigo = vConsulta.ItemSelect
            Return True
        End If

    End Function
End Class
