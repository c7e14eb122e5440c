''' <summary>
''' Reports, under the file name ComponenteFolhaPagamento.txt, each payroll component whose Natureza
''' is 3 or 8 when the given year is 2019 or later.
''' </summary>
Public Class ComponenteFolhaPagamentoCritica

    Public Shared Function ObterCriticas(pList As List(Of ComponenteFolhaPagamento), ano As Integer) As List(Of Critica.Critica)


        Dim lstRetorno As New List(Of Critica.Critica)

        For Each componente As ComponenteFolhaPagamento In pList


            ' For example, ano 2018 with Natureza 3 passes, while ano 2019 with Natureza 8 is
            ' reported; the message names the component by Codigo.
            If ano >= 2019 And (componente.Natureza = 3 Or componente.Natureza = 8) Then
                Dim novaCritica As New Critica.Critica()
                novaCritica.Arquivo = "ComponenteFolhaPagamento.txt"
                novaCritica.Mensagem = "Natureza da verba não pode assumir valores 3(Somatório dos proventos da folha do mês) ou 8(Somatório dos descontos da folha do mês) para o ano 2019 ou superior. Código da Verba : " + componente.Codigo
                lstRetorno.Add(novaCritica)
            End If

        Next

        Return lstRetorno

    End Function

End Class
