' Validates the civil status recorded for one person. Once the shared field check passes, each
' related record's original value is mapped through ESTADOCIVIL to its eSocial code. The first
' missing or unmapped value stops the check with one error and a False result. A single shared
' instance is handed out by getInstance.
Option Explicit On
Imports VBLibrary
Public Class clsRegraEstadoCivilPessoa
    Implements clsRegra

    Private Shared objSingleton As clsRegraEstadoCivilPessoa

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Because the constructor is private, the instance is created on the first call and reused
    ''' afterwards.
    ''' </summary>
    Public Shared Function getInstance() As clsRegraEstadoCivilPessoa
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraEstadoCivilPessoa()
        End If
        Return objSingleton
    End Function


    Private Function Valida(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim codigo As String = ""
        Dim rs As DAORecordset

        Dim util As New clsRegrasUtils
        Dim regra As New clsRegraValidaCampo
        Dim validacao As New clseSocialValida

        ' Content rejected by ValidaConteudoInvalido needs no check, so the rule reports success.
        If Not (util.ValidaConteudoInvalido(invalidContent, itemValidacao)) Then
            Return True

        ElseIf (util.ExecutaValidaCampo(regra, invalidContent, itemValidacao, dados, Relatorio, "Estado Civil Inválido: ", Nothing)) Then

            rs = util.RetornaRecordset(itemValidacao, dados.Fields("cdPessoa").Value)

            Do While (Not rs.EOF)

                If IsNull(rs.Fields("FKCAMPOORIGINAL").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Estado Civil não informado.", itemValidacao.GetToaster())
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If

                codigo = BuscaDescricao("ESTADOCIVIL", rs.Fields("FKCAMPOORIGINAL").Value, "cdEstadoCivil", "cdEstadoCivil_eSocial", "")
                ' Val turns an empty or non-numeric lookup result into 0, so a missing mapping
                ' reaches RetornaCampoItemCodigo as 0; a result of "" or "0" is then reported as
                ' incomplete.
                codigo = validacao.RetornaCampoItemCodigo(CInt(Val(codigo)))

                If (Trim(codigo) = "" Or codigo = "0") Then
                    Relatorio.AdicionarMensagemRelatorio("Estado Civil inválido (" & rs.Fields("FKCAMPOORIGINAL").Value & ") ou Cadastro de Estado Civil incompleto. ", itemValidacao.GetToaster())
                    itemValidacao.AumentaQuantidadeErros(1)
                    Return False
                End If

                rs.MoveNext()
            Loop

            Return True

        End If

    End Function


End Class
