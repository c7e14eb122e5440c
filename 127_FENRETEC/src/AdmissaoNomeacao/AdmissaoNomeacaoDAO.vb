' Builds admission and appointment records for the chosen bimestres of a UG. ObterAdmissaoNomeacao
' picks the principal organograma valid at the period end and gathers its distinct local codes. It
' fills the date placeholders of the query from montaSQLAdmissaoNomeacao and runs the query
' through Dapper once per bimestre. ProcessaDados then drops transferred staff, political cargos
' and contracts whose act of types 16, 3 or 7 lacks a document number, fills the rest from
' reference lists loaded lazily into fields, and appends them to _lstAdmissaoNomeacao. When a
' retroactive range is set, the same query and processing run once more for it, adding to the same
' list.
Imports Dapper
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports FENRETEC.GPComum

Namespace AdmissaoNomeacao
''' <summary>
''' Each instance keeps its reference lists and its result list between calls. Only the
''' FichaFinanceiraHeader cache is ever cleared, so a second call on the same instance appends to
''' earlier results and reuses the other cached lists.
''' </summary>
Public Class AdmissaoNomeacaoDAO
    Inherits AbstractDAO(Of AdmissaoNomeacao)

    ''' <summary>
    ''' Assigned at the start of ObterAdmissaoNomeacao. ProcessaDados calls it for every row, so
    ''' ProcessaDados can only run after that assignment.
    ''' </summary>
    Private Property _tranasferenciaDAO As TransferenciaFuncionarioDAO
    Private Property _lstClasssificacaoConcurso As List(Of ClassificacaoConcurso)
    Private Property _lstAdmissaoNomeacao As List(Of AdmissaoNomeacao)

    Private Property _lstMovimentoAtoLegal As List(Of Contratacao.MovimentoAtoLegal)
    ''' <summary>
    ''' Shared by BuscarFichaFinanceiraHeader, BuscarFichaFinanceiraHeaderAcumulativo and
    ''' EhCargoAcumulativo, and whichever runs first decides which Open overload fills it.
    ''' ObterAdmissaoNomeacao resets it to Nothing so the next ProcessaDados reloads it for its own
    ''' dates.
    ''' </summary>
    Private Property _lstFichaFinanceiraHeader As List(Of Contratacao.FichaFinanceiraHeader)
    Private Property _lstDORVOLIXCargos As List(Of DORVOLIXCargos)
    Private Property _lstMovimentoAtoLegalTabela As List(Of Contratacao.MovimentoAtoLegalTabela)
    Private Property _lstOcorrencia As List(Of EventoOcorrencia)
    Private Property _lstLotacao As List(Of Lotacao)
    Private Property _lstCargo As List(Of Cargo)
    Private Property _lstEscala As List(Of Escala)

    ''' <summary>
    ''' Overwritten for each bimestre in the loop. After the loop it holds the last entry of
    ''' ListaBimestres, and ProcessaDados stamps that value into BimestreRegitro of every record,
    ''' retroactive ones included.
    ''' </summary>
    Private Property _periodoBimestre As Bimestre
    Private Property _Bimestre As Integer

    Public Sub New()
        ' Created only here and never cleared, so records accumulate across calls on the same
        ' instance.
        _lstAdmissaoNomeacao = New List(Of AdmissaoNomeacao)
    End Sub
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of AdmissaoNomeacao)
        ' DirectCast throws InvalidCastException when Params is of another type. With the default
        ' Nothing the cast succeeds, and the failure surfaces on the first member access in
        ' ObterAdmissaoNomeacao.
        Dim _parametros As ParametrosMetodoOpen = DirectCast(Params, ParametrosMetodoOpen)

        Return ObterAdmissaoNomeacao(_parametros)


    End Function
    ''' <summary>
    ''' Returns _lstAdmissaoNomeacao, the field that ProcessaDados appends to, rather than the rows
    ''' read from the database.
    ''' </summary>
    Public Function ObterAdmissaoNomeacao(parametros As ParametrosMetodoOpen) As System.Collections.Generic.List(Of AdmissaoNomeacao)
        Dim _novoObjeto As New List(Of AdmissaoNomeacao)
        Dim _listaTodos As New List(Of AdmissaoNomeacao)
        Dim _sql As String
        Dim _lotacaoPrincipal As Integer

        _tranasferenciaDAO = DirectCast(AdmDadosController.GetDAO(Of TransferenciaFuncionario), TransferenciaFuncionarioDAO)
        ' Only the selected bimestre drives the first choice of principal lotação below; the loop
        ' replaces this value later.
        _periodoBimestre = New Bimestre(parametros.BimestreSelecionado)


        ' Picks the organograma whose principal start is the latest on or before the period end.
        ' Example: starts in January (org 10) and June (org 20), with the period ending in March,
        ' give 10. FirstOrDefault yields 0 when nothing qualifies.
        _lotacaoPrincipal = (From x In parametros.LotacoesUG
                             Where x.dtInicioOrganogramaPrincipal <= _periodoBimestre.DataFim
                             Order By x.dtInicioOrganogramaPrincipal Descending
                             Select x.cdOrganograma).FirstOrDefault

        ' Fallback when every organograma starts after the period end: the earliest one is taken.
        ' With only the June entry above, org 20 is chosen.
        If _lotacaoPrincipal = 0 Then
            _lotacaoPrincipal = (From x In parametros.LotacoesUG
                                 Where x.dtInicioOrganogramaPrincipal >= _periodoBimestre.DataFim
                                 Order By x.dtInicioOrganogramaPrincipal
                                 Select x.cdOrganograma).FirstOrDefault
        End If


        ' Flattens the Locais of the entries matching both the UG and the organograma, then
        ' removes duplicates through GroupBy and Key. For example, [3,5] and [5,8] give 3, 5, 8.
        Dim parlocais = (From x In parametros.LotacoesUG
                         Where x.UG = parametros.UGSelecionada And x.cdOrganograma = _lotacaoPrincipal
                         Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList

        Dim SQL As New StringBuilder
        ' The builder keeps the {0} and {1} placeholders, so one query text serves every date
        ' range.
        SQL = montaSQLAdmissaoNomeacao(parlocais)

        _novoObjeto.Clear()
        ' ListaBimestres decides how many queries run. With an empty list nothing is read,
        ' ProcessaDados gets no rows, and _periodoBimestre keeps the selected bimestre.
        For Each item In parametros.ListaBimestres


            _sql = String.Empty
            _periodoBimestre = New Bimestre(item.Numero)

            ' String.Format puts the range start into each {0} and the end into each {1}; the
            ' query text has no other braces.
            _sql = String.Format(SQL.ToString, BuscarStringDataSQL(_periodoBimestre.DataInicio), BuscarStringDataSQL(_periodoBimestre.DataFim))


            ' A new connection is opened for each bimestre, and Using closes it even when the
            ' query throws. Dapper maps each column to the AdmissaoNomeacao property of the same
            ' name, which is why the SELECT aliases its columns.
            Using cn = New SqlConnection(ObterStringConexaoParaDapper(MyBase.GetConnection("GP")))
                _novoObjeto.AddRange(cn.Query(Of AdmissaoNomeacao)(_sql))
            End Using

            ' Clearing the cache makes the next ProcessaDados load headers for the dates it
            ' receives instead of reusing an earlier range.
            _lstFichaFinanceiraHeader = Nothing


        Next

        ' Runs once, after the loop, over the rows of every bimestre, and passes the dates of the
        ' last bimestre for all of them.
        ProcessaDados(_novoObjeto, _periodoBimestre.DataInicio, _periodoBimestre.DataFim, _periodoBimestre.DataCompetencia)

        ' CDate("00:00:00") is the default Date value, so an unset retroactive start ends the
        ' method with only the regular results.
        If Not IsDate(parametros.CompetenciaDeRetroativa) OrElse parametros.CompetenciaDeRetroativa = CDate("00:00:00") Then
            Return _lstAdmissaoNomeacao
        End If

        ' Same principal-lotação choice as above, anchored on the retroactive end date instead of
        ' the bimestre end.
        _lotacaoPrincipal = (From x In parametros.LotacoesUG
                             Where x.dtInicioOrganogramaPrincipal <= parametros.CompetenciaAteRetroativa
                             Order By x.dtInicioOrganogramaPrincipal Descending
                             Select x.cdOrganograma).FirstOrDefault


        If _lotacaoPrincipal = 0 Then
            _lotacaoPrincipal = (From x In parametros.LotacoesUG
                                 Where x.dtInicioOrganogramaPrincipal >= parametros.CompetenciaAteRetroativa
                                 Order By x.dtInicioOrganogramaPrincipal
                                 Select x.cdOrganograma).FirstOrDefault
        End If


        parlocais = (From x In parametros.LotacoesUG
                     Where x.UG = parametros.UGSelecionada And x.cdOrganograma = _lotacaoPrincipal
                     Select x.Locais).SelectMany(Function(x) x).GroupBy(Function(x) x).Select(Function(x) x.Key).ToList

        SQL.Clear()
        ' Rebuilt because the retroactive organograma may cover different locals.
        SQL = montaSQLAdmissaoNomeacao(parlocais)

        ' The regular rows are already turned into records in _lstAdmissaoNomeacao, so the buffer
        ' can be reused.
        _novoObjeto.Clear()
        _sql = String.Empty

        'Caso esteja gerando para o bimestre Retroativo
        _sql = String.Format(SQL.ToString, BuscarStringDataSQL(parametros.CompetenciaDeRetroativa), BuscarStringDataSQL(parametros.CompetenciaAteRetroativa))

        Using cn = New SqlConnection(ObterStringConexaoParaDapper(MyBase.GetConnection("GP")))
            _novoObjeto.AddRange(cn.Query(Of AdmissaoNomeacao)(_sql))
        End Using

        _lstFichaFinanceiraHeader = Nothing

        ' The competence passed is the last day of the retroactive end month, which
        ' EhCargoAcumulativo compares for exact equality with DtCompetencia.
        ProcessaDados(_novoObjeto, parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, BuscarDataUltimoDiaMes(parametros.CompetenciaAteRetroativa))

        Return _lstAdmissaoNomeacao

    End Function

    ''' <summary>
    ''' Produces query text with {0} as the range start and {1} as the range end. parlocais must
    ''' hold at least one code, because an empty list leaves "in ()", which SQL Server rejects. The
    ''' codes are joined as integers, so they carry no quotes.
    ''' </summary>
    Private Function montaSQLAdmissaoNomeacao(parlocais As List(Of Integer)) As StringBuilder

        Dim SQL As New System.Text.StringBuilder

        SQL.Append(" SELECT DISTINCT func.CdMatricula	  ")
        SQL.Append("       ,func.sqContrato	  ")
        SQL.Append(" 	  ,func.nrConcurso    ")
        SQL.Append(" 	  ,FFH.cdcargo as codigoCargo ")
        SQL.Append(" 	  ,c.tpCargo as tipoCargo ")
        SQL.Append(" 	  ,tce.tpQuadro as tipoQuadro")
        ' dataPosse falls back to the admission date when no possession date is stored.
        SQL.Append(" 	  ,COALESCE(func.DtPosseCargo, func.dtAdmissao) as dataPosse")
        SQL.Append(" 	  ,func.dtAdmissao  ")
        SQL.Append(" 	  ,func.dtRescisao  ")
        SQL.Append(" 	  ,Pessoa.NrCpf  ")
        SQL.Append(" 	  ,EventoOcorrencia.DsOcorrencia as descricaoHabilitacaoEscolaridade   ")
        SQL.Append(" 	  ,CF.cdNroAno")
        SQL.Append("       ,CF.cdTipoConcurso")
        SQL.Append(" 	  ,CF.cdInscricao AS nrInscricao")
        SQL.Append(" 	  ,CC.DtPedidoProrrogacaoPosse AS dataProrrogacaoPosse")
        SQL.Append("       , DORVOLIXCadastro.dtLaudoSaude ")
        SQL.Append(" 	  , DORVOLIXCadastro.inAptidao  As indAptidao ")
        SQL.Append(" 	  , DORVOLIXCadastro.inEleitoral    ")
        SQL.Append(" 	  , DORVOLIXCadastro.dtDeclaracaoBens            ")
        SQL.Append(" 	  , DORVOLIXCadastro.inParecerInternoFavoravel   ")
        SQL.Append("       , Func.cdEscalaTrabalho ")
        SQL.Append("  FROM FUNCIONARIO func   ")
        SQL.Append("  LEFT JOIN EventoFuncional On EventoFuncional.cdPessoa = func.cdPessoa   ")
        ' Only the education event named by Empresa.cdEventoInstrucao is joined. Empresa must
        ' return a single row here, since a scalar subquery with more rows raises an error.
        SQL.Append("                           And EventoFuncional.cdEvento = (Select cdEventoInstrucao FROM Empresa) ")
        SQL.Append("  LEFT JOIN Pessoa On Pessoa.cdPessoa = Func.cdPessoa   ")
        SQL.Append("  LEFT JOIN EventoOcorrencia On EventoOcorrencia.cdEvento = EventoFuncional.cdEvento   ")
        SQL.Append("                            And EventoOcorrencia.cdOcorrencia = EventoFuncional.cdOcorrencia   ")
        SQL.Append("  LEFT JOIN DORVOLIXCadastro On DORVOLIXCadastro.cdMatricula =  func.cdMatricula    ")
        SQL.Append("                        And DORVOLIXCadastro.sqContrato = func.sqContrato    ")
        SQL.Append("  LEFT JOIN CONC_ConcursoFuncionario CF On CF.cdMatricula = func.cdMatricula And CF.sqContrato = func.SqContrato And CF.CdCargo = func.cdCargo ")
        SQL.Append("  LEFT JOIN CONC_Classificacao CC ON CC.cdTipoConcurso = CF.cdTipoConcurso")
        SQL.Append("                                 And CC.cdNroAno = CF.cdNroAno")
        SQL.Append("                                 And CC.cdInscricao = CF.cdInscricao")
        ' Classification rows must match the concurso keys and also the person's CPF.
        SQL.Append("                                 And CC.nrCPF = Pessoa.nrCPF")

        SQL.Append("  LEFT JOIN CARGO C")
        SQL.Append("                  ON C.cdCargo = func.cdCargo   ")
        SQL.Append("  Left Join DORVOLIXCargos tce ON (Func.CdCargo = tce.cdCargo)")
        SQL.Append("  LEFT JOIN FichaFinanceiraHeader FFH ")
        SQL.Append("                                ON ( FFH.CDMATRICULA = FUNC.CDMATRICULA ")
        SQL.Append("                                AND FFH.sqContrato = func.SqContrato ")
        ' Only financial headers whose competence falls inside the queried range are joined.
        SQL.Append("                                AND FFH.dtCompetencia BETWEEN '{0}' AND '{1}' ) ")
        ' Keeps contracts admitted within the range.
        SQL.Append(" WHERE func.DtAdmissao between '{0}' AND '{1}'   ")
        ' Drops contracts dismissed before the range start; a missing dismissal date counts as
        ' open through 2999.
        SQL.Append("   AND COALESCE(func.dtRescisao, '12/31/2999') >= '{0}'   ")
        ' Comparing FFH.tpRegistro drops rows with no header in the range, since NULL never
        ' matches, so only contracts with a financial header in the period come back. DISTINCT
        ' still lets one contract appear once for each distinct header cargo.
        SQL.Append("   AND FFH.tpRegistro = (SELECT TOP 1 (FFH1.tpRegistro)  ")
        SQL.Append("                           FROM FichaFinanceiraHeader FFH1  ")
        SQL.Append("                          WHERE FFH1.CDMATRICULA = FFH.CDMATRICULA ")
        SQL.Append("                            AND FFH1.tpRegistro = FFH.tpRegistro ")
        SQL.Append("                            AND FFH1.sqContrato = FFH.sqContrato ) ")
        SQL.Append("   And func.cdLocal in (" + String.Join(", ", parlocais) + ")")

        Return SQL
    End Function

    ''' <summary>
    ''' Checks for any legal-act movement of the contract, of any type. ProcessaDados uses the
    ''' answer to choose between the minimal record and the full one, and the movement list is
    ''' loaded once per instance.
    ''' </summary>
    Private Function PossuiMvtoAtoLegal(cdmatricula As Integer, sqContrato As Integer) As Boolean

        If _lstMovimentoAtoLegal Is Nothing Then
            _lstMovimentoAtoLegal = AdmDadosController.GetDAO(Of Contratacao.MovimentoAtoLegal)().Open()
        End If

        Return (From p In _lstMovimentoAtoLegal
               Where p.CdMatricula = cdmatricula And p.SqContrato = sqContrato
               Select p).ToList.Count <> 0

    End Function
    Private Function BuscarMovimentoAtoLegal(cdmatricula As Integer, sqContrato As Integer) As Contratacao.MovimentoAtoLegal

        If _lstMovimentoAtoLegal Is Nothing Then
            _lstMovimentoAtoLegal = AdmDadosController.GetDAO(Of Contratacao.MovimentoAtoLegal)().Open()
        End If


        ' Only movement types 16, 3 and 7 count here, so a contract whose movements are all of
        ' other types gets the blank object below.
        Dim busca = From p In _lstMovimentoAtoLegal
               Where p.CdMatricula = cdmatricula And p.SqContrato = sqContrato And (p.CdTipoMovimentoAto = 16 Or p.CdTipoMovimentoAto = 3 Or p.CdTipoMovimentoAto = 7)


        If busca.Count() <> 0 Then

            ' Returns the first match, in the order Open returned the list.
            Return busca.First

        Else

            ' Blank object whose empty NrDocumentoLegal makes ProcessaDados skip the row;
            ' DtPublicacao stays at the default Date.
            Dim MovimentoAtoLegal As New Contratacao.MovimentoAtoLegal

            MovimentoAtoLegal.NrDocumentoLegal = String.Empty
            MovimentoAtoLegal.DtAnoDocumentoLegal = 0
            MovimentoAtoLegal.DtAnoDocumentoEdital = 0
            MovimentoAtoLegal.NrDocumentoEdital = String.Empty
            MovimentoAtoLegal.TipoAto = 0
            MovimentoAtoLegal.NrDocumentoLegal = String.Empty
            MovimentoAtoLegal.DtPublicacao = Nothing

            Return MovimentoAtoLegal

        End If

    End Function
    Private Function EhCargoPolitico(CdCargo As Integer) As Boolean


        ' The DORVOLIXCargos list is loaded once and also serves BuscarDORVOLIXCargos.
        If _lstDORVOLIXCargos Is Nothing Then
            _lstDORVOLIXCargos = AdmDadosController.GetDAO(Of DORVOLIXCargos)().Open()
        End If

        ' A cargo is political only when a DORVOLIXCargos row marks it so; unknown cargos are not
        ' skipped.
        Return (From p In _lstDORVOLIXCargos Where p.CdCargo = CdCargo And p.inCargoPolitico = True).Count <> 0

    End Function

    Private Function BuscarDORVOLIXCargos(cdCargo As Integer) As DORVOLIXCargos

        If _lstDORVOLIXCargos Is Nothing Then
            _lstDORVOLIXCargos = AdmDadosController.GetDAO(Of DORVOLIXCargos)().Open()
        End If

        Dim busca = (From p In _lstDORVOLIXCargos Where p.CdCargo = cdCargo)

        If busca.Count() <> 0 Then
            ' Returns the first row for the cargo; an unknown cargo gets a new object with escala
            ' 0 and no type or quadro.
            Return busca.First
        Else
            Dim DorvolixCargo As New DORVOLIXCargos
            DorvolixCargo.CdEscala = 0
            DorvolixCargo.TpCargo = Nothing
            DorvolixCargo.TpQuadro = Nothing
            Return DorvolixCargo
        End If

    End Function

    ''' <summary>
    ''' Among cached headers of the contract with competence up to parDataCompetencia, picks the one
    ''' with the highest TpRegistro. For example, headers with TpRegistro 1 and 2 return the 2. With
    ''' no header, the zeroed object yields cargo 0, local 0 and salaries 0.
    ''' </summary>
    Private Function BuscarFichaFinanceiraHeader(cdmatricula As Integer, sqContrato As Integer, parDataInicio As Date, parDataFim As Date, parDataCompetencia As Date) As Contratacao.FichaFinanceiraHeader

        If _lstFichaFinanceiraHeader Is Nothing Then
            ' Loaded for the range start and end only while the cache is empty; later dates are
            ' ignored until ObterAdmissaoNomeacao clears it.
            _lstFichaFinanceiraHeader = AdmDadosController.GetDAO(Of Contratacao.FichaFinanceiraHeader)().Open(New Date() {parDataInicio, parDataFim})
        End If

        Dim busca = From p In _lstFichaFinanceiraHeader
               Where p.DtCompetencia <= parDataCompetencia And p.CdMatricula = cdmatricula And p.SqContrato = sqContrato
               Order By p.TpRegistro Descending

        If busca.Count() = 0 Then
            Dim objFichaFinanceiraHeader As New Contratacao.FichaFinanceiraHeader
            objFichaFinanceiraHeader.CdLocalTrabalho = 0
            objFichaFinanceiraHeader.CdMatricula = 0
            objFichaFinanceiraHeader.CodigoCargo = 0
            objFichaFinanceiraHeader.DtAdmissao = Nothing
            objFichaFinanceiraHeader.DtCompetencia = Nothing
            objFichaFinanceiraHeader.SqContrato = 0
            objFichaFinanceiraHeader.TpRegistro = 0
            objFichaFinanceiraHeader.VlSalarioFaixa = 0
            objFichaFinanceiraHeader.VlSalarioFixo = 0
            Return objFichaFinanceiraHeader
        Else
            Return busca.First
        End If

    End Function
    ''' <summary>
    ''' Returns the first validity row of the cargo from the list built by
    ''' BuscarListaDataInicioValidade. A cargo that is absent gets DtInicioValidade at the default
    ''' Date value.
    ''' </summary>
    Private Function BuscarMovimentoAtoLegalTabela(cdCargo As Integer) As Contratacao.MovimentoAtoLegalTabela

        If _lstMovimentoAtoLegalTabela Is Nothing Then
            Dim dao As Contratacao.MovimentoAtoLegalTabelaDAO = AdmDadosController.GetDAO(Of Contratacao.MovimentoAtoLegalTabela)()
            _lstMovimentoAtoLegalTabela = dao.BuscarListaDataInicioValidade()
        End If

        Dim busca = From p In _lstMovimentoAtoLegalTabela
               Where p.CdCargo = cdCargo

        If busca.Count() = 0 Then
            Dim objMovimentoAtoLegalTabela As New Contratacao.MovimentoAtoLegalTabela
            objMovimentoAtoLegalTabela.CdAtualizacaoCargo = 0
            objMovimentoAtoLegalTabela.CdCargo = 0
            objMovimentoAtoLegalTabela.DtInicioValidade = CDate("00:00:00")
            Return objMovimentoAtoLegalTabela
        Else
            Return busca.First
        End If

    End Function

    ''' <summary>
    ''' Maps a local code to its lotação. A missing local returns an empty name, so the Trim in
    ''' ProcessaDados has a string to work on.
    ''' </summary>
    Private Function BuscarLotacao(cdLocal As Integer) As Lotacao

        If _lstLotacao Is Nothing Then
            _lstLotacao = AdmDadosController.GetDAO(Of Lotacao)().Open()
        End If

        Dim busca = From p In _lstLotacao
               Where p.CdLocal = cdLocal

        If busca.Count() = 0 Then
            Dim objLotacao As New Lotacao
            objLotacao.CdLocal = 0
            objLotacao.CdOrganograma = 0
            objLotacao.NmLotacao = String.Empty
            Return objLotacao
        Else
            Return busca.First
        End If

    End Function

    ''' <summary>
    ''' A contract accumulates cargos when at least two cached headers share exactly the given
    ''' competence and the first and last of them differ in CodigoCargo. Example: cargos 120 and 340
    ''' give True, and 120 twice gives False. With three rows the middle one is not compared.
    ''' </summary>
    Private Function EhCargoAcumulativo(cdMatricula As Integer, sqContrato As Integer, parDataCompetencia As Date) As Boolean

        If _lstFichaFinanceiraHeader Is Nothing Then
            ' Reached only while the cache is empty. It then loads for the single competence date,
            ' unlike the range load in BuscarFichaFinanceiraHeader, and both then read the same
            ' list.
            _lstFichaFinanceiraHeader = AdmDadosController.GetDAO(Of Contratacao.FichaFinanceiraHeader)().Open(parDataCompetencia)
        End If

        Dim busca = From p In _lstFichaFinanceiraHeader
               Where p.CdMatricula = cdMatricula And p.SqContrato = sqContrato And p.DtCompetencia = parDataCompetencia

        If busca.Count() = 0 Or busca.Count() = 1 Then
            Return False
        Else
            Dim DadosPrimeiroCargo = busca.First
            Dim DadosSegundoCargo = busca.Last

            If DadosPrimeiroCargo.CodigoCargo <> DadosSegundoCargo.CodigoCargo Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    Private Function BuscarCargo(CdCargo As Integer) As Cargo


        If _lstCargo Is Nothing Then
            _lstCargo = AdmDadosController.GetDAO(Of Cargo)().Open()
        End If

        Dim busca = From p In _lstCargo
            Where p.CdCargo = CdCargo

        ' A missing cargo returns an empty description, so the Trim in ProcessaDados has a string
        ' to work on.
        If busca.Count() = 0 Then
            Dim objCargo As New Cargo
            objCargo.CdCargo = 0
            objCargo.DsCargo = String.Empty
            Return objCargo
        Else
            Return busca.First
        End If

    End Function

    ''' <summary>
    ''' Returns the first cached header of the contract with TpRegistro 1 and competence up to
    ''' parDataCompetencia, in list order. With none, the result has cargo 0 and an empty
    ''' TpPagamento, which leaves descricaoCargaHoraria empty.
    ''' </summary>
    Private Function BuscarFichaFinanceiraHeaderAcumulativo(cdMatricula As Integer, sqContrato As Integer, parDataInicio As Date, parDataFim As Date, parDataCompetencia As Date) As Contratacao.FichaFinanceiraHeader

        If _lstFichaFinanceiraHeader Is Nothing Then
            _lstFichaFinanceiraHeader = AdmDadosController.GetDAO(Of Contratacao.FichaFinanceiraHeader)().Open(New Date() {parDataInicio, parDataFim})
        End If

        Dim busca = From p In _lstFichaFinanceiraHeader
               Where p.DtCompetencia <= parDataCompetencia And p.TpRegistro = 1 And p.CdMatricula = cdMatricula And p.SqContrato = sqContrato

        If busca.Count() = 0 Then
            Dim objFichaFinanceiraHeader As New Contratacao.FichaFinanceiraHeader
            objFichaFinanceiraHeader.CodigoCargo = 0
            objFichaFinanceiraHeader.TpPagamento = String.Empty
            Return objFichaFinanceiraHeader
        Else
            Return busca.First
        End If

    End Function

    ''' <summary>
    ''' Finds the work scale by its code. An unknown code gives nrHorasDia 0, which sends
    ''' ProcessaDados to its next source of hours.
    ''' </summary>
    Public Function BuscarEscala(cdEscalaTrabalho As Integer) As Escala

        Dim dtEscala As Date = CDate("01/01/1900")

        If _lstEscala Is Nothing Then
            _lstEscala = AdmDadosController.GetDAO(Of Escala)().Open()
        End If

        Dim busca = From p In _lstEscala
               Where p.CdEscala = cdEscalaTrabalho

        If busca.Count() = 0 Then
            Dim objEscala As New Escala()
            objEscala.CdEscala = 0
            objEscala.dtEscala = Nothing
            objEscala.nrHorasDia = 0
            Return objEscala
        Else
            Return busca.First
        End If

    End Function

    ''' <summary>
    ''' Turns query rows into records in _lstAdmissaoNomeacao. The filters run in order: transfer by
    ''' LastDayCompetencia, then the political cargo of the chosen header, then the legal-act
    ''' checks. Records are added without removing duplicates.
    ''' </summary>
    Private Sub ProcessaDados(ByVal List As List(Of AdmissaoNomeacao), parDataInicio As Date, parDataFim As Date, parDataCompetencia As Date)

        Dim LastDayCompetencia As Date = BuscarDataUltimoDiaMes(parDataCompetencia)

        For Each item In List

            Try
                If _tranasferenciaDAO.EhFuncionarioTransferido(item.CdMatricula, item.SqContrato, LastDayCompetencia) Then
                    Continue For
                End If

                Dim objFichaFinanceira As Contratacao.FichaFinanceiraHeader = BuscarFichaFinanceiraHeader(item.CdMatricula, item.SqContrato, parDataInicio, parDataFim, parDataCompetencia)
                ' The cargo checked comes from the financial header, not from the query row, and a
                ' missing header gives cargo 0.
                If EhCargoPolitico(objFichaFinanceira.CodigoCargo) Then
                    Continue For
                End If

                Dim AdmissaoNomeacao As New AdmissaoNomeacao

                ' A contract with no legal-act movement of any type still produces a record: an
                ' empty act number, the current time for posse and cargo validity, and cargo and
                ' quadro set to 1. This record also bypasses the dismissal check further down.
                If Not PossuiMvtoAtoLegal(item.CdMatricula, item.SqContrato) Then

                    AdmissaoNomeacao.BimestreRegitro = _periodoBimestre
                    AdmissaoNomeacao.CdMatricula = item.CdMatricula
                    AdmissaoNomeacao.SqContrato = item.SqContrato
                    AdmissaoNomeacao.numeroAto = String.Empty
                    AdmissaoNomeacao.dataPosse = Date.Now
                    AdmissaoNomeacao.dataInicioVigenciaCargo = Date.Now
                    AdmissaoNomeacao.codigoCargo = 1
                    AdmissaoNomeacao.tipoQuadro = 1

                    _lstAdmissaoNomeacao.Add(AdmissaoNomeacao)

                Else

                    Dim objMovimentoAtoLegal As Contratacao.MovimentoAtoLegal = BuscarMovimentoAtoLegal(item.CdMatricula, item.SqContrato)

                    ' Movements exist, but none of types 16, 3 or 7 carries a document number, so
                    ' the contract is left out entirely.
                    If objMovimentoAtoLegal.NrDocumentoLegal.Trim = String.Empty Then
                        Continue For
                    End If

                    ' Cargo validity is looked up by the header's cargo, while codigoCargo below
                    ' is copied from the query row; the two come from different sources.
                    Dim objMovimentoAtoLegalTabela As Contratacao.MovimentoAtoLegalTabela = BuscarMovimentoAtoLegalTabela(objFichaFinanceira.CodigoCargo)

                    ' Lotação comes from the header's work local, not from the cdLocal filter used
                    ' in the query.
                    Dim objLotacao As Lotacao = BuscarLotacao(objFichaFinanceira.CdLocalTrabalho)

                    Dim objEscala As Escala = BuscarEscala(item.cdEscalaTrabalho)

                    AdmissaoNomeacao.BimestreRegitro = _periodoBimestre
                    AdmissaoNomeacao.CdMatricula = item.CdMatricula
                    AdmissaoNomeacao.SqContrato = item.SqContrato
                    AdmissaoNomeacao.numeroAto = objMovimentoAtoLegal.NrDocumentoLegal.Trim
                    AdmissaoNomeacao.DtAnoDocumentoLegal = objMovimentoAtoLegal.DtAnoDocumentoLegal 'ano do documento legal
                    AdmissaoNomeacao.dataInicioVigenciaAto = objMovimentoAtoLegal.DtInicioValidade
                    AdmissaoNomeacao.dataPublicacaoAto = objMovimentoAtoLegal.DtPublicacao
                    AdmissaoNomeacao.tipoQuadro = item.tipoQuadro
                    AdmissaoNomeacao.codigoCargo = item.codigoCargo
                    AdmissaoNomeacao.dataInicioVigenciaCargo = objMovimentoAtoLegalTabela.DtInicioValidade
                    AdmissaoNomeacao.descricaoLotacao = objLotacao.NmLotacao.Trim
                    AdmissaoNomeacao.cdTipoConcurso = item.cdTipoConcurso
                    AdmissaoNomeacao.cdNroAno = item.cdNroAno
                    AdmissaoNomeacao.nrInscricao = item.nrInscricao
                    AdmissaoNomeacao.dataPosse = item.dataPosse

                    AdmissaoNomeacao.dataProrrogacaoPosse = item.dataProrrogacaoPosse

                    ' A non-zero fixed salary wins. For example, fixed 0 with band 3500 gives
                    ' 3500, and fixed 4200 gives 4200.
                    If objFichaFinanceira.VlSalarioFixo <> 0 Then
                        AdmissaoNomeacao.valorVencimento = objFichaFinanceira.VlSalarioFixo
                    Else
                        AdmissaoNomeacao.valorVencimento = objFichaFinanceira.VlSalarioFaixa
                    End If

                    AdmissaoNomeacao.tipoAto = objMovimentoAtoLegal.TipoAto
                    AdmissaoNomeacao.dataAto = objMovimentoAtoLegal.DtInicioValidade

                    ' The description is Nothing when the LEFT JOIN found no event, so it becomes
                    ' an empty string.
                    If item.descricaoHabilitacaoEscolaridade Is Nothing Then
                        AdmissaoNomeacao.descricaoHabilitacaoEscolaridade = String.Empty
                    Else
                        AdmissaoNomeacao.descricaoHabilitacaoEscolaridade = item.descricaoHabilitacaoEscolaridade.Trim()
                    End If

                    AdmissaoNomeacao.dtLaudoSaude = item.dtLaudoSaude
                    AdmissaoNomeacao.indAptidao = item.indAptidao

                    ' Starts as "N". Only a second, distinct cargo in the same competence switches
                    ' it to "S" and fills the accumulated-cargo fields.
                    AdmissaoNomeacao.indicativoAcumulacaoCargo = "N"

                    If EhCargoAcumulativo(item.CdMatricula, item.SqContrato, parDataCompetencia) = True Then
                        AdmissaoNomeacao.indicativoAcumulacaoCargo = "S"
                        Dim objFicha = BuscarFichaFinanceiraHeaderAcumulativo(item.CdMatricula, item.SqContrato, parDataInicio, parDataFim, parDataCompetencia)
                        AdmissaoNomeacao.nomeCargoAcumulado = BuscarCargo(objFicha.CodigoCargo).DsCargo.Trim
                        ' The esfera code is fixed at 2 for every accumulated cargo.
                        AdmissaoNomeacao.codigoEsferaCargoAcumulado = 2

                        AdmissaoNomeacao.tpPagamento = objFicha.TpPagamento

                        ' Monthly workload is hours per day times 30, so a 6-hour scale gives 180.
                        ' The scale's hours win, and the row's own nrHorasDia is used only when
                        ' the scale has none.
                        If objEscala.nrHorasDia <> 0 Then

                            AdmissaoNomeacao.quantidadeCargaHoraria = objEscala.nrHorasDia * 30


                        ElseIf item.nrHorasDia > 0 Then

                            AdmissaoNomeacao.quantidadeCargaHoraria = item.nrHorasDia * 30

                        Else

                            AdmissaoNomeacao.quantidadeCargaHoraria = 0

                        End If

                        ' Payment-type letters map to descriptions. Any other value, including the
                        ' empty TpPagamento of a missing header, leaves the description empty.
                        Select Case AdmissaoNomeacao.tpPagamento

                            Case "M"
                                AdmissaoNomeacao.descricaoCargaHoraria = "Mensalista"
                            Case "D"
                                AdmissaoNomeacao.descricaoCargaHoraria = "Diarista"
                            Case "H"
                                AdmissaoNomeacao.descricaoCargaHoraria = "Horista"
                            Case "T"
                                AdmissaoNomeacao.descricaoCargaHoraria = "Tarefa"
                            Case Else
                                AdmissaoNomeacao.descricaoCargaHoraria = String.Empty

                        End Select

                    End If

                    AdmissaoNomeacao.inEleitoral = item.inEleitoral
                    AdmissaoNomeacao.dtDeclaracaoBens = item.dtDeclaracaoBens
                    AdmissaoNomeacao.InParecerInternoFavoravel = item.InParecerInternoFavoravel
                    AdmissaoNomeacao.dtAdmissao = item.dtAdmissao
                    AdmissaoNomeacao.dtRescisao = item.dtRescisao


                    ' A row dismissed before the start of the stamped bimestre is skipped, while a
                    ' dtRescisao at the default Date means no dismissal. Example: a dismissal in
                    ' mid-February, with the bimestre starting in March, drops the row.
                    If AdmissaoNomeacao.dtRescisao <> CDate("00:00:00") And AdmissaoNomeacao.dtRescisao < AdmissaoNomeacao.BimestreRegitro.DataInicio Then
                        Continue For
                    End If

                    _lstAdmissaoNomeacao.Add(AdmissaoNomeacao)

                End If

            Catch ex As Exception

                ' Any failure stops the whole run. The wrapper adds the matrícula and contract to
                ' the message, and records already added stay in _lstAdmissaoNomeacao.
                Throw New ApplicationException("Erro ao Gerar Arquivo de Admissão Nomeação Bimestre : " & _Bimestre & " Matricula : " & item.CdMatricula & " Sequência " & item.SqContrato & " ", ex)


            End Try


        Next

    End Sub


End Class
End Namespace
