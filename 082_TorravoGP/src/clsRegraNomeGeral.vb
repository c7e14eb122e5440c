' Checks the name field chosen by the validation item. First it runs the generic field check, then
' it tests each stored value for abbreviation and against the general name rule. Messages carry
' the item's CampoDescricao, so the report shows which name field failed.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary

Public Class clsRegraNomeGeral
    Implements clsRegra

    Private Shared objSingleton As clsRegraNomeGeral

    Private Sub New()
        MyBase.New()
    End Sub

    Public Shared Function getInstance() As clsRegraNomeGeral
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraNomeGeral
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim objRegraUF As New clsRegraValidaCampo
        Dim uGeral As New clsRegrasUtils
        Dim rs As DAORecordset
        Dim strMensagem As String = ""

        ' Content that the rule does not apply to counts as passing.
        If Not uGeral.ValidaConteudoInvalido(invalidContent, itemValidacao) Then

            clsRegra_Validar = True

        ElseIf uGeral.ExecutaValidaCampo(objRegraUF, invalidContent, itemValidacao, dados, Relatorio, "Nome Inválido (" & itemValidacao.CampoDescricao & "): ", Nothing) Then

            ' Reached only when the generic check passes; otherwise the result stays False.
            rs = uGeral.RetornaRecordset(itemValidacao, dados.Fields("cdPessoa").Value)

            clsRegra_Validar = True

            ' Both checks run on every row, so one value can add two errors, and once the result
            ' turns False it never returns to True.
            While Not rs.EOF

                If uGeral.IsNomeAbreviado(CStr(rs.Fields("FKCAMPOORIGINAL").Value)) Then
                    Relatorio.AdicionarMensagemRelatorio("Nome Abreviado (" & itemValidacao.CampoDescricao & "): " & rs.Fields("FKCAMPOORIGINAL").Value, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    clsRegra_Validar = False
                End If

                ' strMensagem holds the text from RegraGeralValidaNome and is placed before the
                ' field description.
                If Not uGeral.RegraGeralValidaNome(CStr(rs.Fields("FKCAMPOORIGINAL").Value), strMensagem) Then
                    Relatorio.AdicionarMensagemRelatorio(strMensagem & " (" & itemValidacao.CampoDescricao & "): " & rs.Fields("FKCAMPOORIGINAL").Value, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    clsRegra_Validar = False
                End If
                rs.MoveNext()
            End While

        End If

    End Function

End Class
