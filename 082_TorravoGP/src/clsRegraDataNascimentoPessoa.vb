' Checks that a person's birth date comes before the admission date. After ValidaConteudoInvalido
' and the generic ExecutaValidaCampo check pass, each row from RetornaRecordset supplies the
' stored date in FKCAMPOORIGINAL, and each row whose date is not strictly earlier than dtAdmissao
' adds a report line and an error.
Imports VBLibrary
Imports GP.Base

Public Class clsRegraDataNascimentoPessoa
    Implements clsRegra
    Private Shared objSingleton As clsRegraDataNascimentoPessoa

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraDataNascimentoPessoa
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraDataNascimentoPessoa()
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim blnResultado As Boolean
        Dim rs As DAORecordset
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim objRegrasUtils As New clsRegrasUtils

        'Checa se existe algo impeditivo para validação
        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True

        If objRegrasUtils.ExecutaValidaCampo(objRegraValidaCampo, invalidContent, itemValidacao, dados, Relatorio, "Data de Nascimento inválida: ", Nothing) Then

            rs = objRegrasUtils.RetornaRecordset(itemValidacao, CInt(dados("cdPessoa").Value))
            While Not rs.EOF()
                'Data de nascimento não pode ser maior que a admissão
                If Not (dados("dtAdmissao").Value > rs("FKCAMPOORIGINAL").Value) Then
                    ' The test is "admission not after birth", so equal dates are reported too:
                    ' admission 2020-05-01 with birth 2020-05-01 gives a message.
                    Relatorio.AdicionarMensagemRelatorio("Data de Nascimento após a Admissão: " & rs("FKCAMPOORIGINAL").Value, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    blnResultado = False
                End If
                rs.MoveNext()
            End While
        End If

        Return blnResultado
    End Function
End Class
