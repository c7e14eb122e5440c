' Keeps a dated history of an employee's additional work locations, one row per location,
' matrícula and contract, with a start date and an end date, in table hist_func_local_adicional.
' AdicionarLog sends each change to an insert, update or delete handler according to its operation
' type. The update and delete handlers search a list of all history rows that is read from the
' table on first use. A row that starts in the current competência is overwritten or deleted.
' Otherwise the open row is closed at the end of the month before the competência. The list is
' never reloaded, so rows written by this instance are not seen by later lookups.
Imports GP.DAO
Imports GP.Dominio
Imports GP.Dominio.DataModels
Imports GP.Dominio.Enums

Public Class HistFuncLocalAdicional

	''' <summary>
	''' Every row opened here starts on this date, and every row closed here gets an end date from
	''' the month before it.
	''' </summary>
	Private dtCompetencia As Date
	Private histFuncLocalAdicionalDAO As HistFuncLocalAdicionalDAO
	''' <summary>
	''' Stays Nothing until the first lookup, then holds every row of the table for the life of the
	''' instance.
	''' </summary>
	Private lstHistLocaAdicinal As List(Of HistFuncLocalAdicionalModel)
	Private Const NOME_TABELA As String = "hist_func_local_adicional"

	Public Sub New(dtCompetencia As Date)
		Me.dtCompetencia = dtCompetencia
		Me.histFuncLocalAdicionalDAO = New HistFuncLocalAdicionalDAO(glbDatabaseEmpresaODBC)
	End Sub

	''' <summary>
	''' The new row gets no dtFim, which leaves it open so that later searches for an open row can
	''' find it.
	''' </summary>
	Private Sub InserirLog(histDTO As HistFuncLocalAdicionalDTO)
		Dim histInseridoRegistroNovo As New HistFuncLocalAdicionalModel

		histInseridoRegistroNovo.cdLocal = histDTO.Novo.CdLocal
		histInseridoRegistroNovo.cdMatricula = histDTO.Novo.CdMatricula
		histInseridoRegistroNovo.sqContrato = histDTO.Novo.SqContrato
		histInseridoRegistroNovo.dtInicio = dtCompetencia

		histFuncLocalAdicionalDAO.Inserir(histInseridoRegistroNovo)
	End Sub

	Private Sub AltualizarLog(histDTO As HistFuncLocalAdicionalDTO)
'			    Se já existir um log da alteração do local adicional dentro da da mesma competencia que esta sendo 
'			    feita a atualação, ao fazer outra alteração nesta mesma competencia apenas o registro da 
'			    da ultima alteração deve ser mantida, sendo assim a dtFim e  dtInicio do log anterior é atualizada
'			    e a ataulização do log é encerrada
		Dim histDentroDaMesmaCompetencia As HistFuncLocalAdicionalModel = ObterHistDentroDaMesmaCompetencia(histDTO.Antigo)
		' The search uses the old values, but the new values are written over the found row and
		' its Id is kept, so a period has one row for each change.
		If (histDentroDaMesmaCompetencia IsNot Nothing) Then
			    Dim histNovo As New HistFuncLocalAdicionalModel
			    histNovo.Id = histDentroDaMesmaCompetencia.Id
			    histNovo.cdLocal = histDTO.Novo.CdLocal
			    histNovo.cdMatricula = histDTO.Novo.CdMatricula
			    histNovo.sqContrato = histDTO.Novo.SqContrato
			    histNovo.dtInicio = dtCompetencia
			    histFuncLocalAdicionalDAO.Atualizar(histNovo)
			    Exit Sub
		End If
		'			    Se não existir um registro dentro da mesma competencia, encerra o log anterior e inseri um
		'			    novo registro para o historico
		Dim regHistAntigo As HistFuncLocalAdicionalModel = ObterHistDiferenteDaCompetencia(histDTO.Antigo)
		' The old row keeps its Id, key fields and dtInicio, and only gains an end date, so the
		' period it covered is preserved.
		Dim regHistNovo As New HistFuncLocalAdicionalModel

		regHistNovo.Id = regHistAntigo.Id
		regHistNovo.cdLocal = histDTO.Antigo.CdLocal
		regHistNovo.cdMatricula = histDTO.Antigo.CdMatricula
		regHistNovo.sqContrato = histDTO.Antigo.SqContrato
		regHistNovo.dtInicio = regHistAntigo.dtInicio
		' The period closes one month back. A change made for a given month therefore ends the old
		' row in the previous month, and the new row starts in the current one.
		Dim ultimoDiaDoMes As Date = (dtCompetencia.AddMonths(-1)).UltimoDiaDoMes

		regHistNovo.dtFim = ultimoDiaDoMes

		histFuncLocalAdicionalDAO.Atualizar(regHistNovo)

		'			    encerrado o log anterior insere um novo registro para a nova competencia
		Dim histInseridoRegistroNovoCompActual As New HistFuncLocalAdicionalModel

		histInseridoRegistroNovoCompActual.cdLocal = histDTO.Novo.CdLocal
		histInseridoRegistroNovoCompActual.cdMatricula = histDTO.Novo.CdMatricula
		histInseridoRegistroNovoCompActual.sqContrato = histDTO.Novo.SqContrato
		histInseridoRegistroNovoCompActual.dtInicio = dtCompetencia

		histFuncLocalAdicionalDAO.Inserir(histInseridoRegistroNovoCompActual)

	End Sub

	''' <summary>
	''' A removed location that was opened in this competência is deleted outright. An older one is
	''' only closed at the end of the previous month, and no new row is added.
	''' </summary>
	Private Sub Excluir(histDTO As HistFuncLocalAdicionalDTO)
		Dim hist As HistFuncLocalAdicionalModel = ObterHistDentroDaMesmaCompetencia(histDTO.Excluido)
		If (hist IsNot Nothing) Then
			Dim histAtualizadoRegistroAntigo As New HistFuncLocalAdicionalModel
			histAtualizadoRegistroAntigo.Id = hist.Id
			histFuncLocalAdicionalDAO.Excluir(hist, NOME_TABELA)
			Exit Sub
		End If

		Dim regHistAntigo As HistFuncLocalAdicionalModel = ObterHistDiferenteDaCompetencia(histDTO.Excluido)
		Dim histAtualizadoRegistroAntigoDiferenteDaComp As New HistFuncLocalAdicionalModel
		histAtualizadoRegistroAntigoDiferenteDaComp.Id = regHistAntigo.Id
		histAtualizadoRegistroAntigoDiferenteDaComp.cdLocal = histDTO.Excluido.CdLocal
		histAtualizadoRegistroAntigoDiferenteDaComp.cdMatricula = histDTO.Excluido.CdMatricula
		histAtualizadoRegistroAntigoDiferenteDaComp.sqContrato = histDTO.Excluido.SqContrato
		histAtualizadoRegistroAntigoDiferenteDaComp.dtInicio = regHistAntigo.dtInicio
		histAtualizadoRegistroAntigoDiferenteDaComp.dtFim = (dtCompetencia.AddMonths(-1)).UltimoDiaDoMes
		histFuncLocalAdicionalDAO.Atualizar(histAtualizadoRegistroAntigoDiferenteDaComp)

	End Sub
	''' <summary>
	''' Entries are handled one at a time in list order, and an operation other than the three shown
	''' is skipped.
	''' </summary>
	Public Sub AdicionarLog(histLocalAdicional As List(Of HistFuncLocalAdicionalDTO))
		For Each histDTO As HistFuncLocalAdicionalDTO In histLocalAdicional

			If histDTO.Opercao = TipoOperacaoBD.Inserir Then
				InserirLog(histDTO)

			ElseIf histDTO.Opercao = TipoOperacaoBD.Atualizar Then
				AltualizarLog(histDTO)
			ElseIf histDTO.Opercao = TipoOperacaoBD.Excluir Then
				Excluir(histDTO)
			End If
		Next
	End Sub

	''' <summary>
	''' Returns the first row for the same contract, matrícula and location that has no dtFim and
	''' did not start in this competência, or Nothing.
	''' </summary>
	Private Function ObterHistDiferenteDaCompetencia(locAdicionalModel As FuncLocalAdicionalModel) As HistFuncLocalAdicionalModel

		If lstHistLocaAdicinal Is Nothing Then
			' One string holds the whole column list, and the empty filter reads every row of the
			' table.
			Dim colunasPesquisa As String() = {"Id,CdLocal,CdMatricula,SqContrato,DtInicio,DtFim"}
			lstHistLocaAdicinal = histFuncLocalAdicionalDAO.ObterTodos(Of HistFuncLocalAdicionalModel)(NOME_TABELA, colunasPesquisa, "").ToList
		End If

		Return (lstHistLocaAdicinal.Where(Function(p) p.sqContrato = locAdicionalModel.SqContrato AndAlso
		   p.cdMatricula = locAdicionalModel.CdMatricula AndAlso
		   p.dtInicio <> dtCompetencia AndAlso
		   p.cdLocal = locAdicionalModel.CdLocal AndAlso
		   p.dtFim = Nothing)).FirstOrDefault

	End Function

	''' <summary>
	''' Matches on contract, matrícula, location and a dtInicio equal to the competência, whatever
	''' dtFim is. It returns the first match or Nothing.
	''' </summary>
	Private Function ObterHistDentroDaMesmaCompetencia(locAdicionalModel As FuncLocalAdicionalModel) As HistFuncLocalAdicionalModel
		If lstHistLocaAdicinal Is Nothing Then
			Dim colunasPesquisa As String() = {"Id,CdLocal,CdMatricula,SqContrato,DtInicio,DtFim"}
			lstHistLocaAdicinal = histFuncLocalAdicionalDAO.ObterTodos(Of HistFuncLocalAdicionalModel)(NOME_TABELA, colunasPesquisa, "").ToList
		End If


		Dim locAdic As IEnumerable(Of HistFuncLocalAdicionalModel) = lstHistLocaAdicinal.Where(Function(p) p.sqContrato = locAdicionalModel.SqContrato AndAlso
																										p.cdMatricula = locAdicionalModel.CdMatricula AndAlso
																										p.dtInicio = dtCompetencia AndAlso
																										p.cdLocal = locAdicionalModel.CdLocal)
		If locAdic.Count <> 0 Then
			Return locAdic.FirstOrDefault
		Else
			Return Nothing
		End If


	End Function


End Class
