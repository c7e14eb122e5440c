''' <summary>
''' Validates concurso records and returns Critica entries tagged Concurso.txt for a missing
''' homologation date, a disabled-candidate percentage above 100, or a missing validity date. Each
''' message names the record as Concurso or Processo Seletivo, with the edital and year split from
''' NumeroAnoConcurso.
''' </summary>
Public Class ConcursoCritica

    Public Shared Function ObterCriticas(pList As List(Of Concurso)) As List(Of Critica.Critica)

        Dim lstRetorno As New List(Of Critica.Critica)

        For Each modelo As Concurso In pList
            ' NumeroAnoConcurso ends with a four-character year, so for "0122019" ANO is "2019"
            ' and EDITAL is "012".
            Dim ANO As String = Mid(modelo.NumeroAnoConcurso, Len(modelo.NumeroAnoConcurso) - 3, 4)
            Dim EDITAL As String = Mid(modelo.NumeroAnoConcurso, 1, Len(modelo.NumeroAnoConcurso) - 4)


            'crítica: Data de Homologação do Concurso não preenchida 
            If Not IsDate(modelo.DataHomologacaoResultado) Or modelo.DataHomologacaoResultado <= Nothing Then
                ' A value that is not a date, or is not later than the default value, counts as
                ' missing.
                Dim novaCritica As New FENRETEC.Critica.Critica()
                novaCritica.Arquivo = "Concurso.txt"
                ' TipoEdital 1 labels the record Concurso; any other value labels it Processo
                ' Seletivo.
                novaCritica.Mensagem = "Data de Homologação não preenchida para o " & IIf(modelo.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & String.Format("{0} / {1}", EDITAL, ANO) & ". Campo obrigatório. "
                lstRetorno.Add(novaCritica)

            End If
            'crítica: Percentual de vagas para portador de deficiências maior do que o número de vagas para o  Concurso/Processo Seletivo  / Edital / Ano
            If modelo.ValorPercentualPortadorDeficiencia > 100 Then
                ' Only values strictly above 100 are reported; exactly 100 passes.
                Dim novaCritica As New FENRETEC.Critica.Critica()
                novaCritica.Arquivo = "Concurso.txt"
                novaCritica.Mensagem = "Percentual de vagas para portador de deficiências maior do que o número de vagas para o  " & IIf(modelo.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & String.Format("{0} / {1}", EDITAL, ANO) & ". Campo obrigatório. "
                lstRetorno.Add(novaCritica)
            End If

            'crítica: Data de Validade do Concurso não preenchida 
            If Not IsDate(modelo.DataValidadeConcurso) Or modelo.DataValidadeConcurso <= Nothing Then
                Dim novaCritica As New FENRETEC.Critica.Critica()
                novaCritica.Arquivo = "Concurso.txt"
                novaCritica.Mensagem = "Data de Validade não preenchida para o " & IIf(modelo.TipoEdital = 1, "Concurso ", "Processo Seletivo ") & String.Format("{0} / {1}", EDITAL, ANO) & ". Campo obrigatório. "
                lstRetorno.Add(novaCritica)
            End If


        Next

        Return lstRetorno

    End Function

End Class
