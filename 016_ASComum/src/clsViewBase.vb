' Turns a subclass's SELECT query into a database view, creating or rebuilding it only when
' needed. The subclass writes its query through AdicionaSQL. CriaView runs that query once to read
' its columns, cuts off the leading SELECT (and DISTINCT), and writes it back as CREATE VIEW. It
' adds a constant nrVersao column holding Versao, unless the query's first column already has that
' name. PrecisaCriarView runs first and keeps a view whose stored nrVersao equals Versao. It drops
' an out-of-date view, and drops a table with the same name only when forced.
Imports SULibrary

Public MustInherit Class clsViewBase

	Private Const CNT_SELECT As String = "SELECT "
	Private Const CNT_DISTINCT As String = "DISTINCT "

	Private _versaoBanco As Integer = 0
	Private _Versao As Short = 1
	Private _AnoExercicio As Short
	Private _Tipo As TTipoView = TTipoView.Normal
	Private _VersaoSistemaMinima As Integer = 5190200

	Protected MustOverride Sub AdicionaSQL(query As clsQuery)

	Protected Overridable ReadOnly Property Versao As Short
		Get
			Return _Versao
		End Get
	End Property

	Protected ReadOnly Property VersaoBanco As Integer
		Get
			' Zero means not yet read, so supRetornaVersao is called on first use and its result
			' reused afterwards.
			If _versaoBanco = 0 Then
				_versaoBanco = supRetornaVersao()
			End If
			Return _versaoBanco
		End Get
	End Property

	Protected Property AnoExercicio As Short
		Get
			Return _AnoExercicio
		End Get
		Set(value As Short)
			_AnoExercicio = value
		End Set
	End Property

	Protected Overridable Property NomeExplicito As String = String.Empty

	Private ReadOnly Property Nome As String
		Get
			If Not String.IsNullOrEmpty(NomeExplicito) Then
				Nome = NomeExplicito
			Else
				' With no explicit name, a class called clsView_Xyz produces a view named Xyz.
				Nome = Me.GetType().Name.Replace("clsView_", String.Empty)
			End If
		End Get
	End Property

	Public Overridable ReadOnly Property Tipo As TTipoView
		Get
			Return _Tipo
		End Get
	End Property

	Public Overridable ReadOnly Property VersaoSistemaMinima As Integer
		Get
			Return _VersaoSistemaMinima
		End Get
	End Property

	Public Sub CriaView(Optional forcarCriacao As Boolean = False, Optional pAnoExercicio As Short = 0)
		Dim distinct As Boolean = False
		If Me.PrecisaCriarView(forcarCriacao) Then
			Me.AnoExercicio = pAnoExercicio
			Using qryView As New clsQuery("", Nothing)
				Me.AdicionaSQL(qryView)
				' The query is run only so its field list can be inspected before the SQL is
				' rewritten.
				qryView.Open("", -1)
				Dim usaCampoVersao As Boolean = qryView.Fields(0).Name = "nrVersao"
				' Keeps the text after the first "SELECT ", matched case-insensitively, so "select
				' a, b from T" becomes "a, b from T".
				Dim sql = qryView.SQL.Substring(qryView.SQL.ToUpper().IndexOf(CNT_SELECT) + CNT_SELECT.Length)
				If sql.ToUpper().Trim().StartsWith(CNT_DISTINCT) Then
					distinct = True
					' DISTINCT is removed here and put back right after SELECT, so the added
					' version column goes after it, not before it.
					sql = sql.Substring(sql.ToUpper().IndexOf(CNT_DISTINCT) + CNT_DISTINCT.Length)
				End If
				qryView.Clear()

				qryView.Append("CREATE VIEW {0} AS", Me.Nome)
				If usaCampoVersao Then
					qryView.Append("SELECT {0} ", If(distinct, CNT_DISTINCT, String.Empty))
				Else
					' For Versao 3 with DISTINCT this gives "SELECT DISTINCT 3 AS nrVersao, a, b
					' from T".
					qryView.Append("SELECT {0}{1} AS nrVersao,", If(distinct, CNT_DISTINCT, String.Empty), Me.Versao)
				End If

				qryView.Append("      {0}", sql)

				qryView.Execute("")
			End Using
		End If
	End Sub

	Private Function PrecisaCriarView(ByVal forcarCriacao As Boolean) As Boolean
		If fugExisteView(Me.Nome, Nothing) Then
			If Not forcarCriacao Then
				' A view without a nrVersao column cannot be compared, so it falls through to the
				' DROP below.
				If fugExisteCampo(Me.Nome, "nrVersao", Nothing) Then
					Using qryView As New clsQuery("", Nothing)
						qryView.Append("SELECT TOP 1 nrVersao FROM {0}", Me.Nome)
						qryView.Open("", -1)
						' An empty view has no version to read, so it is treated as out of date
						' and rebuilt.
						If qryView.HasRecords AndAlso qryView("nrVersao").AsShort = Me.Versao Then
							Return False
						End If
					End Using
				End If
			End If
			clsSQL.Executa(String.Format("DROP VIEW {0}", Me.Nome), 0)
		End If
		' A table with the view's name is dropped only when creation is forced.
		If fugExisteTabela(Me.Nome, Nothing) Then
			If forcarCriacao Then
				clsSQL.Executa(String.Format("DROP TABLE {0}", Me.Nome), 0)
			End If
		End If
		Return True
	End Function

End Class
