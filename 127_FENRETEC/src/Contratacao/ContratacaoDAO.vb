' Builds a list of hiring/appointment records (Contratacao) for each requested bimestre, and for
' an optional retroactive range, by running one SQL query per period through Dapper and then
' enriching each row in memory. For every period the flow has a fixed order: choose the organogram
' and its local codes, run the SQL, reload the per-period lookup caches with
' executaSelectsAdicionais, then pass the rows to montaListContratacao. montaListContratacao drops
' transferred employees and fills the derived fields from those cached lists through the small
' Obter* helpers. The caches and the idRetorno counter are instance fields, so each period's
' enrichment reads whatever the latest cache load left behind.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports FENRETEC.GPComum
Imports Dapper

Namespace Contratacao
    Public Class ContratacaoDAO
        Inherits AbstractDAO(Of Contratacao)

        'PEGA TUDO EM MEMÓRIA PARA OTIMIZAR OS SELECTS DE VERIFICAÇÃO
        Private _listaMovAtoLegal As List(Of MovimentoAtoLegal)
        ''' <summary>
        ''' Like the other cache lists below, this is Nothing until executaSelectsAdicionais first
        ''' runs and is replaced wholesale on every later run, so the Obter* lookups must only be
        ''' called after a successful load for the current period.
        ''' </summary>
        Private _listaFichaFinanceiraHeader As List(Of FichaFinanceiraHeader)
        Private _listaEventoFuncional As List(Of EventoFuncional)
        Private _listaMovimentoFuncao As List(Of MovimentoFuncao)
        Private _listaMovimentoEscala As List(Of MovimentoEscala)
        Private _listaHistoricoEscala As List(Of HistoricoEscala)
        ''' <summary>
        ''' Reset to a new Bimestre for each entry of ListaBimestres in ObterAdmissaoNomeacao;
        ''' nothing else in this class reads it.
        ''' </summary>
        Dim _periodoBimestre As FENRETEC.GPComum.Bimestre

        ''' <summary>
        ''' Running sequence for idRetorno. It is never reset here, so numbering continues across
        ''' periods and across repeated Open calls on the same instance: two periods keeping 3 and
        ''' then 2 rows get ids 1–3 and then 4–5.
        ''' </summary>
        Private i = 0
        ''' <summary>
        ''' Used only by EhTransferido to ask whether an employee had been transferred by the end of
        ''' the period.
        ''' </summary>
        Private tranfDAO As FENRETEC.GPComum.TransferenciaFuncionarioDAO

        Sub New()
            MyBase.New()

            ' The DAO returned for TransferenciaFuncionario is stored in a
            ' TransferenciaFuncionarioDAO field, so the controller must hand back that concrete
            ' type for EhFuncionarioTransferido to be reachable.
            tranfDAO = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of TransferenciaFuncionario)
        End Sub

        Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of Contratacao)
            Dim ReturnValue As New List(Of Contratacao)

            ' Params must be a ParametrosMetodoOpen (or Nothing). Any other type makes CType throw
            ' before any query runs.
            Dim parametros = CType(Params, ParametrosMetodoOpen)

            ReturnValue = ObterAdmissaoNomeacao(parametros)

            Return ReturnValue
        End Function

        ''' <summary>
        ''' Rows from every bimestre, followed by the retroactive range when one is set, are
        ''' concatenated into retornoSuporte in period order. Within a period, rows keep the SQL
        ''' ORDER BY (CPF, matricula, contrato) minus any that montaListContratacao drops.
        ''' </summary>
        Public Function ObterAdmissaoNomeacao(ByVal parametros As FENRETEC.GPComum.ParametrosMetodoOpen) As List(Of Contratacao)

            Dim retorno As New List(Of Contratacao)
            Dim retornoSuporte As New List(Of Contratacao)

            ' retorno is overwritten on every pass; only retornoSuporte accumulates across
            ' periods.
            For Each periodo In parametros.ListaBimestres
                _periodoBimestre = New FENRETEC.GPComum.Bimestre(periodo.Numero)

                'Pegar o Organograma mais próximo do Bimestre (Porém antes ou igual a data da competencia final do bimestre)
                Dim cdOrganogramaBimestre = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= periodo.DataFim).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()


                ' Caso no bimestre não haja organograma configurado com dtInicio menor que a competencia final, devemos obter o organograma com data de inicio mais próxima da data da competencia inicial 
                If cdOrganogramaBimestre = 0 Then
                    ' FirstOrDefault over Integer codes yields 0 when nothing matches, which is
                    ' why 0 is the "not found" signal. Example: organograms starting 2014-01-01
                    ' (code 10) and 2015-06-01 (code 20). A period ending 2015-04-30 picks 10
                    ' above. If only code 20 existed, the first query returns 0 and this fallback
                    ' picks 20, the earliest start on or after DataFim. With no LotacoesUG at all,
                    ' 0 stays and is written into the SQL.
                    cdOrganogramaBimestre = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= periodo.DataFim).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
                End If

                ' The organogram above is chosen from all LotacoesUG entries regardless of UG;
                ' only this step filters by UGSelecionada. The Locais of every matching entry are
                ' flattened and made distinct by GroupBy, e.g. [3,5] and [5,7] give [3,5,7].
                Dim locais = parametros.LotacoesUG.Where(Function(x) x.UG = parametros.UGSelecionada And x.cdOrganograma = cdOrganogramaBimestre).SelectMany(Function(x) x.Locais).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()

                Dim SelectContratatacao As String = montaSQLContratatacao(cdOrganogramaBimestre, locais)

                Using db = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
                    ' Dapper binds the anonymous object's properties by name to the @-parameters
                    ' in the SQL text, and maps result columns to Contratacao properties by their
                    ' aliases. Renaming either side silently breaks the binding or leaves
                    ' properties at their defaults.
                    retorno = db.Query(Of Contratacao)(SelectContratatacao,
                        New With {.DataInicio = periodo.DataInicio, .DataFim = periodo.DataFim, .DataCompetencia = periodo.DataCompetencia, .DataCompetenciaMaisUmMes = periodo.DataCompetencia.AddMonths(1)})
                    ' The caches must be reloaded for this period's dates before
                    ' montaListContratacao runs, because every lookup it does reads them. On
                    ' failure, Exit Function returns the function's default value (Nothing),
                    ' discarding rows already collected for earlier periods.
                    If Not executaSelectsAdicionais(periodo.DataInicio, periodo.DataFim, periodo.DataCompetencia) Then
                        Exit Function
                    End If
                End Using

                ' The period end is passed so the transfer check is made as of that date.
                retornoSuporte.AddRange(montaListContratacao(retorno, periodo.DataFim))
            Next

            ' The retroactive range runs only when CompetenciaDeRetroativa is set to a real date.
            ' It repeats the per-bimestre steps using CompetenciaDeRetroativa as start and
            ' CompetenciaAteRetroativa as both end and competência.
            If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> Date.MinValue Then

                'Pegar o Organograma mais próximo do Bimestre
                'primeiro obtem o primeiro expression  Where anterior ou igual 'competencia até retroativa' OrderByDescending x.dtInicioOrganogramaPrincipal
                Dim cdOrganogramaBimestre = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal <= parametros.CompetenciaAteRetroativa).OrderByDescending(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()

                ' Caso no bimestre não haja organograma configurado com dtInicio menor que a competencia final, devemos obter o organograma com data de inicio mais próxima da data da competencia inicial 
                If cdOrganogramaBimestre = 0 Then
                    cdOrganogramaBimestre = parametros.LotacoesUG.Where(Function(x) x.dtInicioOrganogramaPrincipal >= parametros.CompetenciaAteRetroativa).OrderBy(Function(x) x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
                End If


                Dim locais = parametros.LotacoesUG.Where(Function(x) x.UG = parametros.UGSelecionada And x.cdOrganograma = cdOrganogramaBimestre).SelectMany(Function(x) x.Locais).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()


                Dim SelectContratatacao As String = montaSQLContratatacao(cdOrganogramaBimestre, locais)


                Using db = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))

                    ' Unlike the bimestre loop, competência here is the range end, so the
                    ' one-month financial-header load in executaSelectsAdicionais covers
                    ' CompetenciaAteRetroativa.
                    retorno = db.Query(Of Contratacao)(SelectContratatacao, New With {.DataInicio = parametros.CompetenciaDeRetroativa, .DataFim = parametros.CompetenciaAteRetroativa, .DataCompetencia = parametros.CompetenciaAteRetroativa, .DataCompetenciaMaisUmMes = parametros.CompetenciaAteRetroativa.AddMonths(1)})

                    If Not executaSelectsAdicionais(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, parametros.CompetenciaAteRetroativa) Then
                        Exit Function
                    End If
                End Using

                retornoSuporte.AddRange(montaListContratacao(retorno, parametros.CompetenciaAteRetroativa))
                ' Both branches return the same accumulated list; the retroactive rows are simply
                ' appended after all bimestre rows.
                Return retornoSuporte
            Else
                Return retornoSuporte
            End If

        End Function

        ''' <summary>
        ''' Replaces all six cache lists for the given window. MovimentoAtoLegal is loaded without a
        ''' date filter. Any exception is swallowed and reported as False, and lists assigned before
        ''' the failing call keep their new contents.
        ''' </summary>
        Private Function executaSelectsAdicionais(ByVal pardtInicio As Date, ByVal pardtFim As Date, ByVal pardtCompetencia As Date) As Boolean

            Try

                'para otimização, fazer os selects adicionais para toda a lista
                _listaMovAtoLegal = AdmDadosController.GetDAO(Of MovimentoAtoLegal).Open
                'pega fichas financeiras também acima da competencia pois existem fichas financeiras de benefício calculadas para o mes seguinte. Exemplo: Competencia é 07/01/2015, existem fichas calculadas 01/2015 e 02/2015
                _listaFichaFinanceiraHeader = New List(Of FichaFinanceiraHeader)
                _listaFichaFinanceiraHeader.AddRange(AdmDadosController.GetDAO(Of FichaFinanceiraHeader).Open(New Date() {pardtInicio, pardtFim}))
                ' The second load uses the competência date as both bounds. Headers found in both
                ' ranges appear twice; that is harmless, because
                ' ObterFichaFinanceiraHeaderPorMatricula keeps only the latest one.
                _listaFichaFinanceiraHeader.AddRange(AdmDadosController.GetDAO(Of FichaFinanceiraHeader).Open(New Date() {pardtCompetencia, pardtCompetencia}))
                _listaEventoFuncional = AdmDadosController.GetDAO(Of EventoFuncional).Open(New Date() {pardtInicio, pardtFim})
                _listaMovimentoFuncao = AdmDadosController.GetDAO(Of MovimentoFuncao).Open(New Date() {pardtInicio, pardtFim})
                _listaMovimentoEscala = AdmDadosController.GetDAO(Of MovimentoEscala).Open(New Date() {pardtInicio, pardtFim})
                _listaHistoricoEscala = AdmDadosController.GetDAO(Of HistoricoEscala).Open(New Date() {pardtInicio, pardtFim})

                Return True

            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Mutates the Contratacao objects in place and returns those that survive two exclusions:
        ''' a transfer as of pardtFim, and having act movements but none of type 1.
        ''' </summary>
        Private Function montaListContratacao(listContratacao As List(Of Contratacao), ByVal pardtFim As Date) As List(Of Contratacao)

            Dim listaRetorno As New List(Of Contratacao)

            For Each item In listContratacao
                If Not EhTransferido(item, pardtFim) Then
                    ' The number is taken before the act check, so an item later skipped by
                    ' Continue For still consumes one, and ids can have gaps.
                    i += 1
                    item.idRetorno = i

                    ' TipoQuadro 0 (e.g. no DORVOLIXCargos value) becomes "01"; other values
                    ' become two digits, e.g. 3 gives "03".
                    item.TipoQuadro = ObterTipoQuadro(item)


                    ' Comparing a Date with Nothing tests for the default date value, so a missing
                    ' laudo date falls back to the admission date; the declaração de bens date
                    ' below follows the same rule.
                    If item.DataLaudoSaude = Nothing Then
                        item.DataLaudoSaude = item.DtAdmissao
                    End If

                    ' Matricula followed by the contract padded to two digits, e.g. 12345 and
                    ' contract 1 give "1234501".
                    item.NumeroMatricula = ObterNumeroMatricula(item)

                    If item.DataDeclaracaoBens = Nothing Then
                        item.DataDeclaracaoBens = item.DtAdmissao
                    End If

                    ' indicador de aptidão
                    If item.InAptidao = -1 Then
                        item.IndicativoAptidao = False
                    Else
                        item.IndicativoAptidao = True
                    End If

                    ' indicador de quitação eleitoral
                    If item.InEleitoral <> 0 Then
                        item.IndicativoQuitacaoEleitoral = False
                    Else
                        item.IndicativoQuitacaoEleitoral = True
                    End If

                    ' indicador de parecer interno
                    If item.InParecerInternoFavoravel <> 0 Then
                        item.IndicativoParecerCIFavoravel = False
                    Else
                        item.IndicativoParecerCIFavoravel = True
                    End If

                    Dim listMovAtoLeg = ExisteMovimentoAtoLegalPorMatricula(item.CdMatricula, item.SqContrato)

                    ' With no act movement of any type, placeholder values are used: empty number,
                    ' type 1 and the current date and time for all three act dates.
                    If Not listMovAtoLeg Then
                        item.NumeroAto = ""
                        item.TipoAto = 1
                        item.DataInicioVigenciaAto = Date.Now
                        item.DataPublicacaoAto = Date.Now
                        item.DataAto = Date.Now
                    Else
                        'cada contratado possui apenas um MovimentoAtoLegal
                        Dim movAtoLegalDesteContratado = ObterMovimentoAtoLegal(item.CdMatricula, item.SqContrato, 1)

                        If movAtoLegalDesteContratado Is Nothing Then
                            Continue For
                        End If

                        ' The act number is "number/year", e.g. "45/2015". Line breaks are removed
                        ' from the legal-basis text so it stays on one line.
                        item.NumeroAto = ObterNumeroAto(movAtoLegalDesteContratado)
                        item.DataPublicacaoAto = movAtoLegalDesteContratado.DtPublicacao
                        item.DescricaoFundamentoLegal = ObterDescricaoFundamentoLegal(movAtoLegalDesteContratado)
                        item.TipoAto = movAtoLegalDesteContratado.TipoAto
                        item.DataAto = movAtoLegalDesteContratado.DtInicioValidade
                        item.CdNaturezaTextoJuridico = movAtoLegalDesteContratado.CdNaturezaTextoJuridico
                    End If


                    ' Only headers with TpRegistro 0 are used, and the one with the latest
                    ' DtCompetencia wins. That may be the month-after header loaded by the
                    ' competência range.
                    Dim fichaHeader = ObterFichaFinanceiraHeaderPorMatricula(item.CdMatricula, item.SqContrato, 0)

                    If Not fichaHeader Is Nothing Then
                        ' A positive fixed salary takes precedence; otherwise the salary-band
                        ' value is used even when it is zero. With no header, ValorVencimento
                        ' keeps the 0 from the SQL.
                        If fichaHeader.VlSalarioFixo > 0 Then
                            item.ValorVencimento = fichaHeader.VlSalarioFixo
                        Else
                            item.ValorVencimento = fichaHeader.VlSalarioFaixa
                        End If
                    Else
                        'Se não ha ficha financeira header, não existe forma de calcular valor do vencimento
                    End If

                    ' The first cached EventoFuncional for the contract supplies the education
                    ' text, in whatever order the DAO returned them.
                    Dim ev = ObterEventoFuncionalPorMatricula(item.CdMatricula, item.SqContrato)

                    If Not ev Is Nothing Then
                        item.DescricaoHabilitacaoEscolaridade = ev.DsOcorrencia
                    End If

                    Dim movFuncaoJuntoOperador = ObterMovimentoFuncaoPorMatricula(item.CdMatricula, item.SqContrato)

                    ' Any MovimentoFuncao in the period window marks the employee as accumulating
                    ' a cargo, with esfera fixed at "02".
                    If Not movFuncaoJuntoOperador Is Nothing Then
                        item.IndicativoAcumulacaoCargo = True
                        item.NomeCargoAcumulado = movFuncaoJuntoOperador.DsCargo
                        item.CodigoEsferaCargoAcumulado = "02"
                        item.QuantidadeCargaHoraria = ObterCargaHorariaPorEscala(item.CdEscalaTrabalho, item.CdMatricula, item.SqContrato)
                        ' Letters other than M, D, H and T leave DescricaoCargaHoraria as the
                        ' empty string selected in SQL.
                        Select Case movFuncaoJuntoOperador.TpPagamentoFuncao.ToUpper()
                            Case "M" : item.DescricaoCargaHoraria = "Mensalista"
                            Case "D" : item.DescricaoCargaHoraria = "Diarista"
                            Case "H" : item.DescricaoCargaHoraria = "Horista"
                            Case "T" : item.DescricaoCargaHoraria = "Tarefa"
                        End Select
                    Else
                        ' These resets overwrite the SQL defaults, notably
                        ' CodigoEsferaCargoAcumulado, which the query returns as '02' for every
                        ' row.
                        item.IndicativoAcumulacaoCargo = False
                        item.NomeCargoAcumulado = ""
                        item.CodigoEsferaCargoAcumulado = ""
                        item.QuantidadeCargaHoraria = 0
                    End If
                    listaRetorno.Add(item)

                End If
            Next

            Return listaRetorno
        End Function

        ''' <summary>
        ''' {0} and {2} are both the organogram code and {1} is the comma-joined local codes, all
        ''' written into the text. Only the dates are bound parameters. The WHERE tests on L and
        ''' DORVOLIXCargos exclude employees with no lotação in that organogram or no DORVOLIXCargos row. A
        ''' NULL inCargoPolitico is excluded as well, since NULL &lt;&gt; 1 is not true. Each cargo
        ''' is matched only to its earliest MovimentoAtoLegalTabela validity date.
        ''' </summary>
        Private Function montaSQLContratatacao(parcdOrganogramaBimestre As Integer, parlocais As List(Of Integer)) As String
            ' The column aliases are the Contratacao property names Dapper fills. Constant columns
            ' ('' , 0, NULL, 'false') are placeholders that montaListContratacao later overwrites
            ' or leaves as defaults. The unconditional MovimentoAtoLegal join on type 1 can yield
            ' one row per matching act for the same employee.
            Dim SelectContratatacao = String.Format("
                    SELECT 
	                     ''	                            as NumeroAto					            -- #Número do Ato 
	                    , MAT.DtInicioValidade          as DataInicioVigenciaAto			        -- Data do Início da Vigência do Ato
	                    , F.dtAdmissao                  as DtAdmissao                               -- Data de Admissão do Contratado
                        , F.dtFimContrato               as DataFimContrato					        -- Data do Fim do Contrato -- Data em que se encerrará o contrato. (Contratos temporários)
	                    , NULL 		                    as DataPublicacaoAto				        -- Data Publicação do Ato
	                    , ''	                        as DescricaoFundamentoLegal		            -- Descrição do Fundamento Legal (?) 
	                    , ''			                as NumeroMatricula					        -- #Número da Matrícula
	                    , DORVOLIXCargos.tpQuadro           as TipoQuadro					            -- Tipo de Quadro, conforme tabela 43 (a DORVOLIXCargos esta de acordo com essa tabela 43?)
	                    , F.CdCargo                  	as CodigoCargoFuncionario                   -- Codigo de Cargo funcionario
	                    , TAB.dtInicioValidade          as DataInicioVigenciaCargo			        -- Data de Início de Vigência do Cargo MAL ou MAT? (no VB faz SELECT TOP 1 * FROM  MovimentoAtoLegalTabela ???)
	                    , L.nmLotacao			        as DescricaoLotacao					        -- Descrição Lotação (Pegar da HistoricoLotação?)
	                    , P.NrCarteiraProf		        as NumeroCarteiraTrabalho			        -- Número da Carteira de Trabalho
	                    , P.NrSerieCarteiraProf	        as SerieCarteiraTrabalho			        -- Série da Carteira de Trabalho
	                    , CF.cdNroAno	                                                            -- Número do Edital
                        , CF.cdTipoConcurso                                                         -- Número do Edital
	                    , CF.cdInscricao                as NumeroInscricaoAprovado			        -- Número de Inscrição Aprovado 
                        , 0                             as ValorVencimento					        -- Valor do Vencimento (Pegar da Histórico Salarial?)
	                    , 0                             as TipoAto							        -- Tipo de Ato
	                    , NULL                          as DataAto							        -- Data do Ato
	                    , ''                            as DescricaoHabilitacaoEscolaridade         -- (Select adicional) Descrição da Habilitação/Escolaridade
	                    , CAD.dtLaudoSaude		        as DataLaudoSaude					        -- Se nulo, pegar data Admissão
	                    , CAD.inAptidao			        as InAptidao        				        -- Indicativo de Aptidão (se null ou -1 = 'N', senão SIM)
	                    , 'false'                       as IndicativoAptidao
	                    , 'false'                       as IndicativoAcumulacaoCargo                -- Indicativo de Acumulação de Cargo (se > 0, acumula)
                        , ''        			        as NomeCargoAcumulado				        -- Nome do Cargo Acumulado  (1 - Professor, 2 - Cargo privativo de profisisonal de saúde com profissão regulamentada, 3 - Não se aplica) Existe algum outro lugar que informa o segundo cargo ou basta informar Professor ou cargo da area de saude?
	                    , '02'					        as CodigoEsferaCargoAcumulado		        -- Código da Esfera Cargo Acumulado (Se acumula é 02!!!)
	                    , ''                            as DescricaoCargaHoraria			        -- Descrição da Carga Horária (Se acumula, MovimentoFuncao.TpPagamento (Case 'M'-Mensalista / Case 'D'=Diarista / Case 'H'=Horista / Case 'T'= Tarefa)
	                    , 0                             as QuantidadeCargaHoraria			        -- Quantidade da Carga Horária (Se acumula)
	                    , F.CdEscalaTrabalho			as CdEscalaTrabalho                         -- Utilizado para obter a carga horaria
                        , CAD.inEleitoral               as InEleitoral              		        -- Indicativo de Quitação Eleitoral (se null, é apto) parametrizar em Tabelas > Manutenção Cadastral
	                    , 'false'                       as IndicativoQuitacaoEleitoral
                        , CAD.dtDeclaracaoBens          as DataDeclaracaoBens				        -- Data da Declaração de Bens (se null, manda a de Admissão (parametrizar em Tabelas > Manutenção Cadastral)
	                    , CAD.inParecerInternoFavoravel as InParecerInternoFavoravel	            -- Indicativo do parecer do controle interno favorável  (se null, precisa parametrizar em Tabelas > Manutenção Cadastral)
	                    , 'false'                       as IndicativoParecerCIFavoravel    
                        
	                    , (SELECT EMP.cdEmpresa FROM EMPRESA EMP)   as CodEmpresa			        -- Para compor a matrícula
	                    , F.cdMatricula							    as CdMatricula			    --	Para compor a matrícula
	                    , F.sqContrato							    as SqContrato			    -- Para compor a matrícula

                    FROM Funcionario F
	                    INNER JOIN Pessoa P						    ON (P.CdPessoa = F.CdPessoa)
	                    LEFT JOIN DORVOLIXCargos 					    ON (F.CdCargo = DORVOLIXCargos.cdCargo)
	                    LEFT JOIN LOTACAO L						    ON (F.CdLocal = L.cdLocal AND L.cdOrganograma = {0} ) -- Lotacao.cdOrganograma = ?)
	                    LEFT JOIN CONC_ConcursoFuncionario CF	    ON (CF.cdMatricula = F.cdMatricula AND CF.sqContrato = F.SqContrato AND F.CdCargo = CF.cdCargo)
	                    LEFT JOIN Cargo C						    ON (C.CdCargo = CF.cdCargo)
	                    LEFT JOIN DORVOLIXCadastro CAD				    ON (CAD.cdMatricula = F.cdMatricula AND CAD.sqContrato = F.SqContrato)
                        LEFT JOIN MovimentoAtoLegal MAT             ON (MAT.cdMatricula = F.cdMatricula AND MAT.sqContrato = F.SqContrato AND MAT.cdTipoMovimentoAto = 1)         
                        LEFT JOIN MovimentoAtoLegalTabela TAB       ON (TAB.cdChave = F.CdCargo AND TAB.cdTabela = 1)         
                    WHERE F.dtAdmissao BETWEEN @DataInicio AND  @DataFim 
                      AND F.cdLocal in ({1})
                      AND L.cdOrganograma = {2}  -- Organograma padrão
	                  AND F.inSituacaoFuncional in (1,2,3) -- Ativos, Inativos e Pensionistas
                      AND DORVOLIXCargos.inCargoPolitico <> 1 -- Somente cargos não políticos (vereador, prefeito, etc, não entra na lista)
                      AND tab.DtInicioValidade = (SELECT TOP 1 MALT.dtinicioValidade 
	                                                FROM MOVIMENTOATOLEGALTABELA MALT 
		                                               WHERE MALT.cdChave = F.cdcargo 
            		                                     AND cdTabela = 1 
		                                       ORDER BY MALT.dtinicioValidade ASC )
                    ORDER BY  P.NrCPF, F.cdMatricula, F.sqcontrato 
                ", parcdOrganogramaBimestre, String.Join(",", parlocais), parcdOrganogramaBimestre)

            ' The string.Format arguments must stay in the order organogram, joined locais,
            ' organogram to match the {0}, {1} and {2} placeholders.
            Return SelectContratatacao

        End Function

        Private Function ObterTipoQuadro(ByVal item As Contratacao) As String
            If item.TipoQuadro = 0 Then
                Return "01"
            Else
                Return item.TipoQuadro.ToString("00")
            End If
        End Function

        Private Function ObterNumeroMatricula(ByVal item As Contratacao) As String
            ' SqContrato.ToString("00") pads to at least two digits; contract numbers of 100 or
            ' more produce three.
            Return String.Format("{0}{1}", item.CdMatricula, item.SqContrato.ToString("00"))
        End Function

        Private Function ObterDescricaoFundamentoLegal(ByVal movAtoLegalDesteContratado As MovimentoAtoLegal) As String
            Dim descricaoFundamentoLegal = String.Empty
            ' A null document description yields String.Empty rather than Nothing.
            If Not movAtoLegalDesteContratado.DsDocumentoLegal Is Nothing Then
                descricaoFundamentoLegal = movAtoLegalDesteContratado.DsDocumentoLegal.Replace(vbCr, "").Replace(vbLf, "")
            End If

            Return descricaoFundamentoLegal
        End Function

        Private Function ObterNumeroAto(ByVal movAtoLegalDesteContratado As MovimentoAtoLegal) As String
            ' String concatenation with & treats a null NrDocumentoLegal as empty, giving "/2015"
            ' in that case.
            Return movAtoLegalDesteContratado.NrDocumentoLegal & "/" & movAtoLegalDesteContratado.DtAnoDocumentoLegal
        End Function

        Private Function EhTransferido(ByVal item As Contratacao, ByVal dtFimBimestre As Date) As Boolean

            ' The transfer check is delegated with the period end date, so the same employee can
            ' be kept in one period and dropped in a later one.
            Return tranfDAO.EhFuncionarioTransferido(item.CdMatricula, item.SqContrato, dtFimBimestre)

        End Function

        Private Function ObterMovimentoAtoLegal(cdMatricula As Integer, sqContrato As Integer, tipoMovimentoAto As Integer) As MovimentoAtoLegal
            ' Returns the first type-1 movement in cache order, or Nothing when there is none.
            Return _listaMovAtoLegal.Where(Function(lmov) lmov.CdMatricula = cdMatricula And lmov.SqContrato = sqContrato And lmov.CdTipoMovimentoAto = tipoMovimentoAto).ToList().FirstOrDefault
        End Function


        Private Function ExisteMovimentoAtoLegalPorMatricula(cdMatricula As Integer, sqContrato As Integer) As Boolean
            ' True for a movement of any type, which is why the caller must separately handle a
            ' result with no type-1 movement.
            Return _listaMovAtoLegal.Where(Function(lmov) lmov.CdMatricula = cdMatricula And lmov.SqContrato = sqContrato).ToList().Count > 0
        End Function

        Private Function ObterFichaFinanceiraHeaderPorMatricula(cdMatricula As Integer, sqContrato As Integer, tipoRegistro As Integer) As FichaFinanceiraHeader
            ' Ordering by DtCompetencia descending makes the most recent competência win when both
            ' cached date ranges hold headers.
            Return _listaFichaFinanceiraHeader.Where(Function(ffh) ffh.CdMatricula = cdMatricula And ffh.SqContrato = sqContrato And ffh.TpRegistro = tipoRegistro).OrderByDescending(Function(ffh) ffh.DtCompetencia).ToList().FirstOrDefault()
        End Function

        Private Function ObterEventoFuncionalPorMatricula(cdMatricula As Integer, sqContrato As Integer) As EventoFuncional
            Return _listaEventoFuncional.Where(Function(evt) evt.CdMatricula = cdMatricula And evt.SqContrato = sqContrato).ToList().FirstOrDefault()
        End Function

        Private Function ObterMovimentoFuncaoPorMatricula(cdMatricula As Integer, sqContrato As Integer) As MovimentoFuncao
            Return _listaMovimentoFuncao.Where(Function(mf) mf.CdMatricula = cdMatricula And mf.SqContrato = sqContrato).ToList().FirstOrDefault()
        End Function

        Private Function PossuiAcumulacao(cdMatricula As Integer, sqContrato As Integer) As Boolean
            Dim movFuncao = ObterMovimentoFuncaoPorMatricula(cdMatricula, sqContrato)
            Return movFuncao Is Nothing
        End Function

        ''' <summary>
        ''' Hours are estimated as daily hours times 30, e.g. 8 hours per day gives 240. The history
        ''' lookup runs second, so when both sources exist the HistoricoEscala value replaces the
        ''' MovimentoEscala one.
        ''' </summary>
        Private Function ObterCargaHorariaPorEscala(cdEscalaTrabalho As Integer, cdMatricula As Integer, sqContrato As Integer) As Decimal
            Dim cargaHoraria = 0

            'Busca nos Historicocomo no VB velho (JALTENOR - GP)
            'Select * From MovimentoEscala ME Where ME.CdEscala = ? And ME.CdMatricula = ? And ME.SqContrato = ? 
            'And DtInicio = ( Select Max(ME1.DtInicio) 
            '                 From MovimentoEscala ME1 
            '                  Where ME1.CdEscala = ? And ME1.CdMatricula = ? And ME1.SqContrato = ? )
            Dim movimentoEscala = _listaMovimentoEscala.Where(Function(e) e.CdEscala = cdEscalaTrabalho And e.CdMatricula = cdMatricula And e.SqContrato = sqContrato).OrderByDescending(Function(e) e.DtInicio).ToList().FirstOrDefault()
            If Not movimentoEscala Is Nothing Then
                cargaHoraria = movimentoEscala.NrHorasDia * 30
            End If

            'Busca no historico de escala 
            'Select * From HistoricoEscala HE Where HE.CdEscala = ? And DtHistorico = ( Select Max(DtHistorico) From HistoricoEscala HE1 Where HE.CdEscala = ? )"
            Dim historicoEscala = _listaHistoricoEscala.Where(Function(e) e.CdEscala = cdEscalaTrabalho).OrderByDescending(Function(e) e.DtHistorico).ToList().FirstOrDefault()

            If Not historicoEscala Is Nothing Then
                cargaHoraria = historicoEscala.NrHorasDia * 30
            End If

            ' 0 when neither cache has a row for the scale within the loaded date window.
            Return cargaHoraria
        End Function

    End Class
End Namespace
