' Builds TCE-SP lotação closures from two CSV exports, a lotações file and a lotação history file.
' CarregarArquivos attaches matching history rows to each lotação and keeps only those whose
' latest status is not already a closing one. GerarEncerramentos maps each kept lotação to a GP
' cargo or função, finds the employee by CPF, and queues one closure record per distinct key in a
' shared list that Gravar later writes. The function and provimento dictionaries and
' _codigoMunicipioCargo must be filled before GerarEncerramentos runs. Problems found along the
' way go into _criticas instead of stopping the run.
Imports GP
Imports GP.DAO
Imports GP.Dominio

Public Class ImportadorCsvBaixaLogicaLotacoesAgentesPublicos
    Inherits ImportadorCsvBaixaLogicaBase

    Private ReadOnly _codigoEntidade As Integer
    Private funcoesDeGoverno As New Dictionary(Of String, Integer)
    Private formasDeProvimento As New Dictionary(Of String, Integer)
    Private ReadOnly _cargosTCE As List(Of TceCsvCargos)
    Private ReadOnly _funcoesTCE As List(Of TceCsvFuncoes)
    Private _codigoMunicipioCargo As Integer
    ''' <summary>
    ''' Closure records built by GerarEncerramentos accumulate here until Gravar writes them all in
    ''' one call.
    ''' </summary>
    Private tceSpImportacaoCsvLotacaoEncerrar As List(Of TceSpImportacaoCsvLotacaoEncerrar) = New List(Of TceSpImportacaoCsvLotacaoEncerrar)
    ''' <summary>
    ''' Latest-history statuses that mean a lotação is already closed; CarregarArquivos drops such
    ''' lotações so they are not closed again.
    ''' </summary>
    Private ReadOnly situacoesJaEncerradas As List(Of String)

    Public Sub New(arquivo As String)
        MyBase.New(arquivo)
        situacoesJaEncerradas = New List(Of String) From {"Aposentado", "Demitido", "Encerramento da Lotação", "Exonerado", "Falecido"}
    End Sub

    ''' <summary>
    ''' Stores the municipality code on the instance even when it fails, and returns True only for a
    ''' positive code, so zero or a negative value counts as not found.
    ''' </summary>
    Private Function ObterCodigoMunicipioCargo() As Boolean

        Dim empresaDAO = New DAO.EmpresaDAO(glbDatabaseEmpresaODBC)
        _codigoMunicipioCargo = empresaDAO.ObterCodigoMunicipioCargo()

        Return _codigoMunicipioCargo > 0
    End Function

    Private Function CarregarArquivos(arquivoLotacoes As String, arquivoHistoricosLotacoes As String) As List(Of TceCsvLotacoesAgentesPublicos)
        Dim lotacoes = CarregarArquivo(Of TceCsvLotacoesAgentesPublicos)(arquivoLotacoes)
        lotacoes.OrderBy(Function(p) p.Cpf).ThenByDescending(Function(p) p.DataDeExercicio).ThenByDescending(Function(p) p.DataDaLotacao)
        Dim historicos = CarregarArquivo(Of TceCsvHistoricoLotacoesAgentesPublicos)(arquivoHistoricosLotacoes)

        For Each lotacao In lotacoes
            ' A history row belongs to a lotação only when CPF, both dates, função name and cargo
            ' name all match exactly. Sorting by Data descending puts the most recent status
            ' first.
            Dim h = (From hist In historicos
                     Where hist.Cpf = lotacao.Cpf AndAlso
                           hist.DataDaLotacao = lotacao.DataDaLotacao AndAlso
                           hist.DataDeExercicio = lotacao.DataDeExercicio AndAlso
                           hist.NomeDaFuncao = lotacao.NomeDaFuncao AndAlso
                           hist.NomeDoCargo = lotacao.NomeDoCargo).OrderBy(Function(p) p.Cpf).ThenByDescending(Function(p) p.DataDeExercicio).ThenByDescending(Function(p) p.DataDaLotacao).ThenByDescending(Function(p) p.Data).ToList()

            If h.Count > 0 Then
                lotacao.Historicos.AddRange(h)
            End If
        Next

        ' Lotações with no matching history are discarded. Historicos(0) is the newest history
        ' row, so a lotação is kept only if its latest status is not in situacoesJaEncerradas.
        Return lotacoes.Where(Function(x) x.Historicos.Count > 0 AndAlso Not situacoesJaEncerradas.Exists(Function(s) s = x.Historicos(0).Situacao)).ToList()
    End Function
    Private Sub GerarEncerramentos(lotacoesAEncerrar As List(Of TceCsvLotacoesAgentesPublicos))
        ' Closure date is the last day of the competência month; for example, a February
        ' competência in a leap year gives day 29.
        Dim ultimoDiaCompetencia = New DateTime(_competencia.Year, _competencia.Month, DateTime.DaysInMonth(_competencia.Year, _competencia.Month))
        Dim FuncionarioDAO = New DAO.FuncionarioDAO(glbDatabaseEmpresaODBC)

        Dim cargoDAO = New DAO.CargoDAO(glbDatabaseEmpresaODBC)
        Dim totalRegistros = lotacoesAEncerrar.Count
        Dim contador As Integer = 1
        Dim empresasCodigos As New List(Of String)

        For Each lotacao In lotacoesAEncerrar
            AtualizarTextoSubProcessoJanelaProgresso(String.Format("Registro {0}/{1}: {2} - {3} - {4}", contador, totalRegistros, lotacao.NomeDoAgentePublico, lotacao.NomeDoCargo, lotacao.DataDaLotacao.ToString("dd/MM/yyyy")))

            Dim codigoDoCargoNoTCE As String = String.Empty
            ' 9999999 marks "no GP mapping". It stays when the lotação has no code or its code is
            ' missing from the TCE lists, is still passed to the employee lookup, and decides at
            ' the error message which code is reported.
            Dim empresaDoCargoGP As Integer = 9999999
            Dim codigoDoCargoOuFuncaoGP As Integer = 9999999

            ' A cargo code takes precedence; the função code is used only when the cargo code is
            ' null or empty.
            If Not String.IsNullOrEmpty(lotacao.CodigoDoCargo) Then

                codigoDoCargoNoTCE = lotacao.CodigoDoCargo
                Dim cargo = (From x In _cargosTCE
                             Where x.CodigoDoCargo = lotacao.CodigoDoCargo).FirstOrDefault()

                If cargo IsNot Nothing Then
                    empresaDoCargoGP = cargo.EmpresaDoCargoGP
                    codigoDoCargoOuFuncaoGP = cargo.CodigoDoCargoGP
                End If

            ElseIf Not String.IsNullOrEmpty(lotacao.CodigoDaFuncao) Then
                codigoDoCargoNoTCE = lotacao.CodigoDaFuncao
                Dim funcao = (From x In _funcoesTCE
                              Where x.CodigoDaFuncao = lotacao.CodigoDaFuncao).FirstOrDefault()

                If funcao IsNot Nothing Then
                    empresaDoCargoGP = funcao.EmpresaDaFuncaoGP
                    codigoDoCargoOuFuncaoGP = funcao.CodigoDaFuncaoGP
                End If
            End If

            Dim funcionario = FuncionarioDAO.ObterPeloCpfParaImportacaoBaixaLogica(lotacao.Cpf, _empresasAgrupadas, empresaDoCargoGP, codigoDoCargoOuFuncaoGP,
                                                                                   lotacao.DataDeExercicio)

            ' Two cases are skipped here: no employee found, or an employee whose rescission date
            ' is set and falls on or before the closure date. Only the not-found case adds a
            ' crítica; already rescinded employees are skipped silently.
            If (funcionario Is Nothing OrElse (funcionario.DtRescisao > Date.MinValue AndAlso funcionario.DtRescisao <= ultimoDiaCompetencia)) Then

                If funcionario Is Nothing Then
                    Dim critica = String.Format("Funcionário não localizado. Empresa: {0} CPF: {1}", VBLibrary.VB6Methods.Format6(empresaDoCargoGP, "0000", 0, 0), lotacao.Cpf)
                    ' If a GP mapping was found, the GP code is reported; otherwise the raw TCE
                    ' code helps locate the missing mapping.
                    If codigoDoCargoOuFuncaoGP <> 9999999 Then
                        critica = critica & String.Format(" Código Cargo/Função no GP: {0}.", codigoDoCargoOuFuncaoGP)
                    Else
                        critica = critica & String.Format(" Código Cargo/Função no TCE: {0}.", codigoDoCargoNoTCE)
                    End If
                    _criticas.Add(critica)
                End If

                IncrementarSubProcessoJanelaProgresso()
                contador = contador + 1
                Continue For
            End If

            ' Skips a lotação whose competência, matrícula, contrato, dates and TCE codes were
            ' already queued in this run, so the same closure is not written twice. The key must
            ' be built exactly as at the Add below.
            If empresasCodigos.Exists(Function(e) e = $"{ultimoDiaCompetencia}{funcionario.CdMatricula}{funcionario.SqContrato}{lotacao.DataDaLotacao}{lotacao.DataDeExercicio}{lotacao.CodigoDoCargo}{lotacao.CodigoDaFuncao}") Then
                IncrementarSubProcessoJanelaProgresso()
                contador = contador + 1
                Continue For
            End If

            Dim tipoCargoExercicioDasAtividades = cargoDAO.ObterTipoCargoBaixaLogicaTceSp(codigoDoCargoOuFuncaoGP, empresaDoCargoGP, _empresasAgrupadas)

            ' Zero means the cargo type could not be determined. The record is reported and not
            ' queued, because ExercicioAtividade needs a real type.
            If tipoCargoExercicioDasAtividades = 0 Then
                _criticas.Add(String.Format("Não foi possível obter o tipo de cargo para o funcionário. Matrícula: {0} Contrato: {1}", funcionario.CdMatricula, funcionario.SqContrato))
                IncrementarSubProcessoJanelaProgresso()
                contador = contador + 1
                Continue For
            End If

            ' FuncaoGoverno and FormaProvimento index the dictionaries with the upper-cased CSV
            ' text. Case therefore does not matter, but accents and spacing must match exactly. An
            ' unknown text raises KeyNotFoundException and ends the loop.
            Dim encerramento = New TceSpImportacaoCsvLotacaoEncerrar() With {
                .CompetenciaEncerramento = ultimoDiaCompetencia,
                .Empresa = funcionario.CdEmpresaOrigem,
                .Matricula = funcionario.CdMatricula,
                .Contrato = funcionario.SqContrato,
                .DataLotacao = lotacao.DataDaLotacao,
                .ExercicioAtividade = tipoCargoExercicioDasAtividades,
                .CodigoMunicipioCargo = _codigoMunicipioCargo,
                .CodigoEntidadeCargo = _codigoEntidade,
                .CodigoCargo = lotacao.CodigoDoCargo,
                .CodigoFuncao = lotacao.CodigoDaFuncao,
                .UnidadeLotacao = lotacao.UnidadeDeLotacao,
                .FuncaoGoverno = funcoesDeGoverno(lotacao.FuncaoDeGoverno.ToUpper()),
                .FormaProvimento = formasDeProvimento(lotacao.FormaDeProvimento.ToUpper()),
                .DataExercicio = lotacao.DataDeExercicio
                }

            tceSpImportacaoCsvLotacaoEncerrar.Add(encerramento)
            empresasCodigos.Add($"{encerramento.CompetenciaEncerramento}{encerramento.Matricula}{encerramento.Contrato}{encerramento.DataLotacao}{encerramento.DataExercicio}{lotacao.CodigoDoCargo}{lotacao.CodigoDaFuncao}")

            IncrementarSubProcessoJanelaProgresso()
            contador = contador + 1
        Next


    End Sub
    Private Sub CarregarFuncoesGoverno()

        ' Keys are upper-case to match the ToUpper lookup in GerarEncerramentos; the numbers are
        ' the codes stored in FuncaoGoverno.
        AdicionarFuncoesGoverno("LEGISLATIVA", 1)
        AdicionarFuncoesGoverno("JUDICIÁRIA", 2)
        AdicionarFuncoesGoverno("ESSENCIAL À JUSTIÇA", 3)
        AdicionarFuncoesGoverno("ADMINISTRAÇÃO", 4)
        AdicionarFuncoesGoverno("DEFESA NACIONAL", 5)
        AdicionarFuncoesGoverno("SEGURANÇA PÚBLICA", 6)

        AdicionarFuncoesGoverno("RELAÇÕES EXTERIORES", 7)
        AdicionarFuncoesGoverno("ASSISTÊNCIA SOCIAL", 8)
        AdicionarFuncoesGoverno("PREVIDÊNCIA SOCIAL", 9)
        AdicionarFuncoesGoverno("SAÚDE", 10)
        AdicionarFuncoesGoverno("TRABALHO", 11)
        AdicionarFuncoesGoverno("EDUCAÇÃO", 12)
        AdicionarFuncoesGoverno("CULTURA", 13)
        AdicionarFuncoesGoverno("DIREITOS DA CIDADANIA", 14)
        AdicionarFuncoesGoverno("URBANISMO", 15)
        AdicionarFuncoesGoverno("HABITAÇÃO", 16)
        AdicionarFuncoesGoverno("SANEAMENTO", 17)
        AdicionarFuncoesGoverno("GESTÃO AMBIENTAL", 18)
        AdicionarFuncoesGoverno("CIÊNCIA E TECNOLOGIA", 19)
        AdicionarFuncoesGoverno("AGRICULTURA", 20)
        AdicionarFuncoesGoverno("ORGANIZAÇÃO AGRÁRIA", 21)
        AdicionarFuncoesGoverno("INDÚSTRIA", 22)
        AdicionarFuncoesGoverno("COMÉRCIO E SERVIÇOS", 23)
        AdicionarFuncoesGoverno("COMUNICAÇÕES", 24)
        AdicionarFuncoesGoverno("ENERGIA", 25)
        AdicionarFuncoesGoverno("TRANSPORTE", 26)
        AdicionarFuncoesGoverno("DESPORTO E LAZER", 27)
        AdicionarFuncoesGoverno("ENCARGOS ESPECIAIS", 28)
        AdicionarFuncoesGoverno("RESERVA DE CONTIGÊNCIA", 99)

    End Sub

    Private Sub AdicionarFuncoesGoverno(chave As String, valor As Integer)

        ' Dictionary.Add throws on a duplicate key, so calling CarregarFuncoesGoverno twice on the
        ' same instance fails.
        funcoesDeGoverno.Add(chave, valor)

    End Sub

    Private Sub CarregarFormasProvimento()

        AdicionarFormaProvimento("CONCURSO PÚBLICO", 1)
        AdicionarFormaProvimento("TEMPO DETERMINADO", 2)
        AdicionarFormaProvimento("LIVRE PROVIMENTO", 3)
        AdicionarFormaProvimento("ELEIÇÃO/INDICAÇÃO", 4)

    End Sub
    Private Sub AdicionarFormaProvimento(chave As String, valor As Integer)

        ' As with government functions, a second call to CarregarFormasProvimento on the same
        ' instance throws on the first duplicate key.
        formasDeProvimento.Add(chave, valor)

    End Sub

    ''' <summary>
    ''' Writes every queued closure to TCSPImportacaoCsvLotacaoEncerrar. If GerarEncerramentos has
    ''' not run, the list it passes is empty.
    ''' </summary>
    Public Overrides Sub Gravar()

        Dim tceSpImportacaoCsvLotacoesEncerrarDAO = New DAO.TceSpImportacaoCsvLotacoesEncerrarDAO(glbDatabaseEmpresaODBC)

        tceSpImportacaoCsvLotacoesEncerrarDAO.IncluirLista(tceSpImportacaoCsvLotacaoEncerrar, "TCSPImportacaoCsvLotacaoEncerrar")

    End Sub

End Class

''' <summary>
''' Holds four settings and has no behaviour of its own; the importer above does not read any of
''' them.
''' </summary>
Public Class ImportadorCsvParametrosPorEmpresa

    Public Property UtilizaCodigoPorEmpresa As Boolean
    Public Property TipoSeparador As Enums.TipoSeparadorEmpresaCodigoCsvTce
    Public Property QuantidadeCaracteres As Integer
    Public Property EmpresaAgrupada As clsEmpresaAgrupada

End Class
