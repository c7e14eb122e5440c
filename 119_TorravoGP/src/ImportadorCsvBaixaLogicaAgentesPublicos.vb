' Turns the rows of a public-agents CSV into logical write-off data entries, one per person and
' keyed by CPF. Each row's CPF is looked up as an employee across the grouped companies. An
' unknown CPF adds a critique, and a terminated employee is skipped without one. For the rest,
' personal data, nationality and schooling come from the person DAO and are joined into a
' semicolon-separated content line. Gravar then hands the collected BaixaLogicaDados to the base
' class write routine.
Imports GP.Dominio

Public Class ImportadorCsvBaixaLogicaAgentesPublicos
    Inherits ImportadorCsvBaixaLogicaBase

    Public Sub New(arquivo As String)
        MyBase.New(arquivo)
    End Sub

    ''' <summary>
    ''' Loads the file as TceCsvAgentesPublicos records and appends one "N" entry per distinct
    ''' person to BaixaLogicaDados; a problem row adds a message to _criticas and the loop goes on.
    ''' </summary>
    Private Sub GerarBaixaLogicaDados(arquivo As String)
        Dim listaTce = CarregarArquivo(Of TceCsvAgentesPublicos)(arquivo)

        Dim quantidadeRegistros = listaTce.Count

        ' The progress maximum is the row count; the skip branches below increment progress
        ' themselves before Continue For.
        AtualizarValorMaximoSubProcessoJanelaProgresso(listaTce)

        Dim funcionarioDAO As New Global.GP.DAO.FuncionarioDAO(glbDatabaseEmpresaODBC)
        Dim pessoaDAO As New Global.GP.DAO.PessoaDAO(glbDatabaseEmpresaODBC)

        Dim linha As Integer = 1
        For Each tce In listaTce
            AtualizarTextoSubProcessoJanelaProgresso($"Registro {linha}/{quantidadeRegistros}: {tce.NomeDoAgentePublico}")

            Dim funcionario = funcionarioDAO.ObterPeloCpfParaImportacaoBaixaLogica(tce.Cpf, _empresasAgrupadas, 0, 0, Date.MinValue)

            ' A DtRescisao later than Date.MinValue marks a terminated employee, which is skipped
            ' without a critique.
            If funcionario Is Nothing OrElse funcionario.DtRescisao > Date.MinValue Then
                If funcionario Is Nothing Then
                    _criticas.Add($"Funcionário não localizado. CPF: {tce.Cpf}.")
                End If

                IncrementarSubProcessoJanelaProgresso()
                linha += 1
                Continue For
            End If

            Dim pessoa = pessoaDAO.ObterPeloCpfParaImportacaoBaixaLogica(tce.Cpf, _empresasAgrupadas)

            Dim nacionalidade = pessoaDAO.NacionalidadeBrasileira(pessoa.CdPessoa, pessoa.NrCpf.ToString(), _empresasAgrupadas)

            ' The lookup returns "code;abbreviated description"; for example "5;X" gives
            ' escolaridade 5 and description "X".
            Dim dadosEscolaridade = pessoaDAO.ObterEscolaridadeParaImportacaoBaixaLogica(pessoa.CdPessoa, pessoa.NrCpf.ToString(), _empresasAgrupadas).Split(";"c)
            Dim escolaridade = 0
            Dim escolaridadeDescAbreviada = String.Empty
            If dadosEscolaridade.Count > 0 Then
                escolaridade = Integer.Parse(dadosEscolaridade(0))
                escolaridadeDescAbreviada = dadosEscolaridade(1)
            End If

            ' -1 is the code for no schooling on record, so the row is reported and dropped.
            If escolaridade = -1 Then
                _criticas.Add($"Escolaridade não cadastrada para o funcionário. CPF: {tce.Cpf}.")

                IncrementarSubProcessoJanelaProgresso()
                linha += 1
                Continue For
            End If

            ' The CPF is the second field of the content, so matching ";cpf;" finds a person
            ' already added from an earlier row and prevents a second entry.
            If BaixaLogicaDados.Exists(Function(x) x.DS_CONTEUDO.Contains($";{pessoa.NrCpf.ToString()};")) Then
                Continue For
            End If

            Dim dadosPessoais As String = $"{pessoa.nmPessoa};{pessoa.NrCpf.ToString()};{pessoa.NrPis.ToString()};{pessoa.DtNascimento.ToString("dd/MM/yyyy")};{pessoa.TpSexo};{nacionalidade};{escolaridade};{escolaridadeDescAbreviada}"

            Dim dadosBaixaLogica As New TceBaixaLogicaDados With {
                .DS_CHAVE = pessoa.NrCpf.ToString(),
                .DS_CONTEUDO = dadosPessoais,
                .TP_DADO = "N"c
            }

            BaixaLogicaDados.Add(dadosBaixaLogica)

            IncrementarSubProcessoJanelaProgresso()
            linha += 1
        Next
    End Sub

    ''' <summary>
    ''' Writing relies on BaixaLogicaDados having been filled beforehand.
    ''' </summary>
    Public Overrides Sub Gravar()
        GravarBaixaLogica()
    End Sub

End Class
