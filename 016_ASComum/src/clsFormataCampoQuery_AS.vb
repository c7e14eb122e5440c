''' <summary>
''' Saves a named set of query field definitions to the table FD_FORMATACAMPOQUERY. GravaCamposQuery
''' clears the shared _campos list. It then calls, by name, the method CarregaCamposQuery followed
''' by the query number, which a derived class must expose as Public; that method fills the list
''' through Insere. The old rows for that query number are then deleted, and one INSERT runs per
''' collected field, in the order Insere was called.
''' </summary>
Public Class clsFormataCampoQuery_AS
	''' <summary>
	''' This is Nothing until GravaCamposQuery runs, so Insere works only from inside the loader
	''' that GravaCamposQuery invokes.
	''' </summary>
	Private _campos As List(Of CampoQuery)

	Private Class CampoQuery
		Private _nrCampo As Short
		Private _nmCampo As String
		Private _dsCampoUsuario As String
		Private _tpCampo As Short
		Public Sub New(ByVal nrCampo As Short, ByVal nmCampo As String, ByVal dsCampoUsuario As String, ByVal tpCampo As Short)
			_nrCampo = nrCampo
			_nmCampo = nmCampo
			_dsCampoUsuario = dsCampoUsuario
			_tpCampo = tpCampo
		End Sub
		Public ReadOnly Property nrCampo() As Short
			Get
				Return _nrCampo
			End Get
		End Property
		Public ReadOnly Property nmCampo() As String
			Get
				Return _nmCampo
			End Get
		End Property
		Public ReadOnly Property dsCampoUsuario() As String
			Get
				Return _dsCampoUsuario
			End Get
		End Property
		Public ReadOnly Property tpCampo() As Short
			Get
				Return _tpCampo
			End Get
		End Property
	End Class

	Protected Sub Insere(ByVal nrCampo As Short, ByVal nmCampo As String, ByVal dsCampoUsuario As String, ByVal tpCampo As enuTipoCampoFormatador)
		' The enum is stored by its numeric value, so tpCurrency is written as 5 in tpCampo.
		_campos.Add(New CampoQuery(nrCampo, nmCampo, dsCampoUsuario, CShort(tpCampo)))
	End Sub

	Public Function GravaCamposQuery(ByVal nrQuery As Short) As Boolean
		' A fresh list on each call keeps fields from an earlier query number out of this one.
		_campos = New List(Of CampoQuery)
		' With nrQuery 17 this calls CarregaCamposQuery17. If no such method exists, an exception
		' is raised here, before the DELETE, so the stored rows stay as they were.
		CallByName(Me, "CarregaCamposQuery" & nrQuery, CallType.Method)
		clsSQL.RawExecuta(String.Format("DELETE FROM FD_FORMATACAMPOQUERY WHERE nrQuery = {0}", nrQuery), Nothing)
		For Each c As CampoQuery In _campos
			Using query As clsQuery = clsQuery.NewRaw("")
				With query
					.Append("INSERT INTO FD_FORMATACAMPOQUERY")
					.Append("     ( nrQuery")
					.Append("     , nrCampo")
					.Append("     , nmCampo")
					.Append("     , dsCampoUsuario")
					.Append("     , tpCampo")
					.Append("     ) VALUES")
					.Append(String.Format("     ( {0}", nrQuery))
					.Append(String.Format("     , {0}", c.nrCampo))
					.Append(String.Format("     , {0}", clsSQL.StringToSQL(c.nmCampo, False)))
					.Append(String.Format("     , {0}", clsSQL.StringToSQL(c.dsCampoUsuario, False)))
					.Append(String.Format("     , {0}", c.tpCampo))
					.Append("     )")
					.Execute("")
				End With
			End Using
		Next c
		' The function returns True whenever it gets this far; failures surface as exceptions, not
		' as False.
		Return True
	End Function

	Protected Enum enuTipoCampoFormatador
		tpInteger = 3
		tpLong = 4
		tpSingle = 6
		tpDouble = 7
		tpCurrency = 5
		tpDate = 8
		tpText = 10
		tpMemo = 12
		tpBinary = 9
		tpLongBinary = 11
		tpVarBinary = 17
	End Enum

End Class
