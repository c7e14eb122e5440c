' Stores and reads contract records in the PPAContratoInicial table, using a database handle
' passed into each method and SQL text built by interpolating Contrato fields. A contract is found
' by its managing-unit code, year and number. One Obter overload finds it by the identity column
' ID instead, which Adicionar reads back right after inserting. Insert, update and delete throw
' DataException with glbMensagemErroODBC when the execution helper returns False.
' AtualizarDataTerminoContrato hands the helper's result back instead of throwing. Reads turn the
' recordset into Contrato objects and close it in a Finally block.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class ContratoDAO
	Implements IContratoDAO

	''' <summary>
	''' Inserts the row, then stores the generated identity in parContrato.Id and returns that same
	''' instance. idOperacao is filled from a fixed literal, not from the contract. SistemaOrigem
	''' goes through CInt, so the numeric value of the enum is stored.
	''' </summary>
	Public Function Adicionar(parContrato As Contrato, parDataBasePPA As VBLibrary.DAODatabase) As Contrato Implements IContratoDAO.Adicionar
		If Not supExecutaSQL("INSERT INTO PPAContratoInicial" &
													 "(" &
													 " cdUnidadeGestora " &
													 ",dtAnoContratoInicial " &
													 ",nrContratoInicial " &
													 ",cdTipoContratacao " &
													 ",cdFornecedor " &
													 ",dtAnoProcesso " &
													 ",nrProcesso " &
													 ",dsObjeto " &
													 ",vlGarantia " &
													 ",dtAssinatura " &
													 ",dtTermino " &
													 ",idOperacao " &
													 ",vlContratoInicial " &
													 ",dtInicioVigencia " &
													 ",dtRescisao " &
													 ",dtAnoProcessoAdministrativo " &
													 ",nrProcessoAdministrativo " &
													 ",dtPublicacao " &
													 ",cdFonteRecurso " &
													 ",cdAplicacao " &
													 ",VINCULA_ARRECADACAO " &
													 ",SISTEMA_ORIGEM " &
													 ")" &
													 " VALUES " &
													 "(" &
													 $"  {parContrato.CodigoUnidadeGestora} " &
													 $", {parContrato.Ano} " &
													 $", {parContrato.Numero.ToSqlComString} " &
													 $", {parContrato.CodigoTipoContratacao} " &
													 $", {parContrato.CodigoFornecedor} " &
													 $", {parContrato.AnoProcesso} " &
													 $", {parContrato.NumeroProcesso.ToSqlComString} " &
													 $", {parContrato.DescricaoObjeto.ToSqlComString} " &
													 $", {parContrato.vlGarantia.ToSqlComDecimal} " &
													 $", {parContrato.DataAssinatura.ToSqlComData} " &
													 $", {parContrato.DataTermino.ToSqlComData} " &
													 $", {"I".ToSqlComString} " &
													 $", {parContrato.vlContratoInicial.ToSqlComDecimal} " &
													 $", {parContrato.DataInicioVigencia.ToSqlComData} " &
													 $", {parContrato.DataRescisao.ToSqlComData} " &
													 $", {parContrato.AnoProcessoAdministrativo} " &
													 $", {parContrato.NumeroProcessoAdministrativo.ToSqlComString} " &
													 $", {parContrato.DataPublicacao.ToSqlComData} " &
													 $", {parContrato.CodigoFonteRecurso} " &
													 $", {parContrato.CodigoAplicacao} " &
													 $", {parContrato.VinculadoArrecadacaoReceita.ToSqlComString}" &
													 (", " & CInt(parContrato.SistemaOrigem)) &
													 ")", 128, parDataBasePPA) Then Throw New DataException(glbMensagemErroODBC)

		' @@IDENTITY gives the last identity generated on this connection, so this query must run
		' on the same parDataBasePPA straight after the insert. Any statement in between that
		' creates an identity would change the value read.
		parContrato.Id = CInt(supValorSQL("SELECT @@IDENTITY AS ID", 512, parDataBasePPA, "ID", -1))

		Return parContrato
	End Function

	''' <summary>
	''' The unit, year and number appear only in the WHERE clause, so this method never changes a
	''' contract's key. Every other column is overwritten from parContrato. idOperacao is reset to a
	''' fixed literal that differs from the one Adicionar writes.
	''' </summary>
	Public Sub Atualizar(parContrato As Contrato, parDataBasePPA As VBLibrary.DAODatabase) Implements IContratoDAO.Atualizar
		If Not supExecutaSQL("UPDATE PPAContratoInicial" &
												 " SET " &
												 $" cdTipoContratacao = {parContrato.CodigoTipoContratacao} " &
												 $",cdFornecedor = {parContrato.CodigoFornecedor} " &
												 $",dtAnoProcesso = {parContrato.AnoProcesso} " &
												 $",nrProcesso = {parContrato.NumeroProcesso.ToSqlComString} " &
												 $",dsObjeto = {parContrato.DescricaoObjeto.ToSqlComString} " &
												 $",vlGarantia = {parContrato.vlGarantia.ToSqlComDecimal} " &
												 $",dtAssinatura = {parContrato.DataAssinatura.ToSqlComData} " &
												 $",dtTermino = {parContrato.DataTermino.ToSqlComData} " &
												 $",idOperacao = {"".ToSqlComString} " &
												 $",vlContratoInicial = {parContrato.vlContratoInicial.ToSqlComDecimal} " &
												 $",dtInicioVigencia = {parContrato.DataInicioVigencia.ToSqlComData} " &
												 $",dtRescisao = {parContrato.DataRescisao.ToSqlComData} " &
												 $",dtAnoProcessoAdministrativo = {parContrato.AnoProcessoAdministrativo} " &
												 $",nrProcessoAdministrativo = {parContrato.NumeroProcessoAdministrativo.ToSqlComString} " &
												 $",dtPublicacao = {parContrato.DataPublicacao.ToSqlComData} " &
												 $",cdFonteRecurso = {parContrato.CodigoFonteRecurso} " &
												 $",cdAplicacao = {parContrato.CodigoAplicacao} " &
												 $",VINCULA_ARRECADACAO = {parContrato.VinculadoArrecadacaoReceita.ToSqlComString} " &
												 $",SISTEMA_ORIGEM = {CInt(parContrato.SistemaOrigem)}" &
												 " WHERE " &
												 $" cdUnidadeGestora = {parContrato.CodigoUnidadeGestora}" &
												 $" And dtAnoContratoInicial = {parContrato.Ano}" &
												 $" And nrContratoInicial = {parContrato.Numero.ToSqlComString}",
												 128, parDataBasePPA) Then Throw New DataException(glbMensagemErroODBC)
	End Sub

	''' <summary>
	''' Returns True whenever no exception is thrown, so callers can only learn of a failure through
	''' the DataException.
	''' </summary>
	Public Function Remover(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContratoDAO.Remover
		If Not supExecutaSQL("  DELETE FROM PPAContratoInicial" &
												 " WHERE " &
												 $" cdUnidadeGestora = {parUnidadeGestora}" &
												 $" AND dtAnoContratoInicial = {parAnoContrato}" &
												 $" AND nrContratoInicial = {parNumeroContrato.ToSqlComString}",
												 128, parDataBasePPA) Then Throw New DataException(glbMensagemErroODBC)

		Return True
	End Function

	''' <summary>Obter um Contrato</summary>
	Public Function Obter(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As VBLibrary.DAODatabase) As Contrato Implements IContratoDAO.Obter
		' Each &= adds a fragment to the query. The leading spaces in the fragments keep the SQL
		' keywords from running together.
		Dim strSql As VBLibrary.AutoStringBuilder = ""
		Dim dao_rs_contrato As VBLibrary.DAORecordset = Nothing

		Try
			strSql &= " SELECT * "
			strSql &= " FROM PPAContratoInicial CONTRATO "
			strSql &= $" WHERE CONTRATO.cdUnidadeGestora = {parUnidadeGestora} "
			strSql &= $" AND CONTRATO.dtAnoContratoInicial = {parAnoContrato}"
			strSql &= $" AND CONTRATO.nrContratoInicial = {parNumeroContrato.ToSqlComString}"

			If Not supConsultaSQL(strSql, 128, parDataBasePPA, dao_rs_contrato) Then Throw New DataException(glbMensagemErroODBC)

			' FirstOrDefault gives Nothing when no row matches the key, and ExisteContrato relies
			' on that. If several rows matched, only the first would be mapped.
			Return dao_rs_contrato.AsEnumerable(Of Contrato).FirstOrDefault()

		Finally
			' The Finally block closes the recordset both on return and when an exception is
			' thrown. The Nothing check covers the case where supConsultaSQL failed before setting
			' it.
			If dao_rs_contrato IsNot Nothing Then dao_rs_contrato.Close()
		End Try
	End Function

	''' <summary>
	''' Finds the row by the identity column ID, the same value Adicionar writes into Contrato.Id.
	''' </summary>
	Public Function Obter(contratoID As Integer, parDatabasePPA As VBLibrary.DAODatabase) As Contrato Implements IContratoDAO.Obter
		Dim strSql As VBLibrary.AutoStringBuilder = ""
		Dim dao_rs_contrato As VBLibrary.DAORecordset = Nothing

		Try
			strSql &= " SELECT * FROM PPAContratoInicial"
			strSql &= $" WHERE ID = {contratoID}"

			If Not supConsultaSQL(strSql, 128, parDatabasePPA, dao_rs_contrato) Then Throw New DataException(glbMensagemErroODBC)

			Return dao_rs_contrato.AsEnumerable(Of Contrato).FirstOrDefault()

		Finally
			If dao_rs_contrato IsNot Nothing Then dao_rs_contrato.Close()
		End Try
	End Function

	Public Function ExisteContrato(parUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IContratoDAO.ExisteContrato
		' Existence is checked by loading the whole row through the key-based Obter and testing
		' the result for Nothing.
		Return Obter(parUnidadeGestora, parAnoContrato, parNumeroContrato, parDataBasePPA) IsNot Nothing
	End Function

	''' <summary>
	''' Returns every contract, sorted by unit, year and number, as a List.
	''' </summary>
	Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of Contrato) Implements IContratoDAO.ObterTodos
		Dim dao_rst1 As VBLibrary.DAORecordset = Nothing
		Dim colecao1 As New List(Of Contrato)

		Try
			If Not supConsultaSQL("SELECT *
                      FROM PPAContratoInicial CONTRATO  
                      ORDER BY CONTRATO.cdUnidadeGestora
                            ,CONTRATO.dtAnoContratoInicial
                            ,CONTRATO.nrContratoInicial", 128, parDataBasePPA, dao_rst1) Then
				Throw New DataException(glbMensagemErroODBC)
			End If

			' The rows are copied inside the Try block, so enumeration ends before Finally closes
			' the recordset. The returned list does not depend on the open recordset.
			For Each item In dao_rst1.AsEnumerable(Of Contrato)()
				colecao1.Add(item)
			Next

			Return colecao1
		Finally
			If dao_rst1 IsNot Nothing Then dao_rst1.Close()
		End Try
	End Function

	''' <summary>
	''' Can only move the end date later. The WHERE dtTermino condition leaves the row unchanged
	''' when the addendum date is equal or earlier. For example, a stored end in June with an
	''' addendum ending in December is updated, but an addendum ending in March is not. Under
	''' standard SQL comparison rules, a row whose dtTermino is NULL is never updated. Unlike the
	''' other writes, this method does not throw and returns the helper's result as Object.
	''' </summary>
	Public Function AtualizarDataTerminoContrato(parCodigoUnidadeGestora As Integer, parAnoContrato As Integer, parNumeroContrato As String, parDataTerminoTermoAditivo As Date, parDataBasePPA As VBLibrary.DAODatabase) As Object Implements IContratoDAO.AtualizarDataTerminoContrato
		Return supExecutaSQL("UPDATE PPAContratoInicial" +
												 $"   SET dtTermino = {parDataTerminoTermoAditivo.ToSqlComData}" +
												 $" WHERE dtTermino < {parDataTerminoTermoAditivo.ToSqlComData}" +
												 $"   AND cdUnidadeGestora = {parCodigoUnidadeGestora}" +
												 $"   AND dtAnoContratoInicial = {parAnoContrato}" +
												 $"   AND nrContratoInicial = {parNumeroContrato.ToSqlComString}",
																												 512, parDataBasePPA)
	End Function

End Class
