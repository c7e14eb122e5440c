' Wraps one INTEGRANTE record, optionally joined with its CONTATOSINTEGRANTE rows, held in a
' clsContainer that the scalar properties read and write by field name. The Inicializa methods and
' the code constructor fill that container from the query built by MontaSQL plus a WHERE clause.
' The properties then expose the current row. The F2 lookups open selection windows over the same
' table. The professional-council members delegate to clsIntegranteConselhoProfissional keyed on
' the loaded PKID, so a record must be loaded before they are used.
Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsIntegrante

	''' <summary>
	''' Shared by every property and loader, so the properties reflect whatever the last load put
	''' there.
	''' </summary>
	Dim cDados As New clsContainer

	Public Sub New()

	End Sub

	''' <summary>
	''' Loads by code but discards the Boolean result, so the caller gets no signal when the code is
	''' not found.
	''' </summary>
	Public Sub New(pCdIntegrante As Integer)
		InicializaPorCodigo(pCdIntegrante)
	End Sub

	Public ReadOnly Property PKID As Integer
		Get
			Return cDados.FieldByName("PKID").AsInteger
		End Get
	End Property

	Public Property cdIntegrante As Integer
		Get
			Return cDados.FieldByName("cdIntegrante").AsInteger
		End Get
		Set(ByVal value As Integer)
			cDados.FieldByName("cdIntegrante").AsInteger = value
		End Set
	End Property

	Public Property nmIntegrante As String
		Get
			Return cDados.FieldByName("nmIntegrante").AsString
		End Get
		Set(ByVal value As String)
			cDados.FieldByName("nmIntegrante").AsString = value
		End Set
	End Property

	Public Property nrCPF As String
		Get
			' A stored zero is reported as no CPF, which matches PossuiCPF, where a null CPF is
			' turned into 0.
			If cDados.FieldByName("nrCPF").AsString = "0" Then
				Return ""
			End If

			Return cDados.FieldByName("nrCPF").AsString
		End Get
		Set(ByVal value As String)
			cDados.FieldByName("nrCPF").AsString = value
		End Set
	End Property

	Public Property cdNaturezaCargo As Integer
		Get
			Return cDados.FieldByName("cdNaturezaCargo").AsInteger
		End Get
		Set(ByVal value As Integer)
			cDados.FieldByName("cdNaturezaCargo").AsInteger = value
		End Set
	End Property

	Public Property IN_PESSOA_FISICA_JURIDICA As Integer
		Get
			Return cDados.FieldByName("IN_PESSOA_FISICA_JURIDICA").AsInteger
		End Get
		Set(ByVal value As Integer)
			cDados.FieldByName("IN_PESSOA_FISICA_JURIDICA").AsInteger = value
		End Set
	End Property

	Public Property NR_DOCUMENTO_ESTRANGEIRO As String
		Get
			Return cDados.FieldByName("NR_DOCUMENTO_ESTRANGEIRO").AsString
		End Get
		Set(ByVal value As String)
			cDados.FieldByName("NR_DOCUMENTO_ESTRANGEIRO").AsString = value
		End Set
	End Property

	Public Property NR_CNPJ As String
		Get
			Return cDados.FieldByName("NR_CNPJ").AsString
		End Get
		Set(ByVal value As String)
			cDados.FieldByName("NR_CNPJ").AsString = value
		End Set
	End Property


	''' <summary>
	''' Maps to the contact text that MontaSQL brings in through its LEFT JOIN, so the column is
	''' null in the result when the integrante has no contact.
	''' </summary>
	Public Property Email As String
		Get
			Return cDados.FieldByName("dsNumDescContato").AsString
		End Get
		Set(ByVal value As String)
			cDados.FieldByName("dsNumDescContato").AsString = value
		End Set
	End Property

	Property TipoContato As Integer
		Get
			Return cDados.FieldByName("cdTipoContato").AsInteger
		End Get
		Set(ByVal value As Integer)
			cDados.FieldByName("cdTipoContato").AsInteger = value
		End Set
	End Property

	''' <summary>
	''' Delegates to the container's Locate, which lets callers pick the wanted row after a load
	''' that returned one row per contact.
	''' </summary>
	Public Function Locate(parFieldName As String, parValue As Object) As Boolean
		Return cDados.Locate(parFieldName, parValue)
	End Function

	Public Function InicializaContainer() As Boolean

		' Any runtime error jumps to Fim, where it is raised again to the caller with its number.
		On Error GoTo Fim

		Dim SQL As String
		Dim Ret As Boolean

		Ret = False

		' Rows and field definitions are both cleared, so the SELECT * result defines the columns
		' afresh.
		cDados.DeleteAll()
		cDados.DeleteFields()

		SQL = ""
		SQL += "SELECT * FROM INTEGRANTE "

		If cDados.LoadFromSQL(SQL) Then
			Return True
		End If

Fim:		Call Err.Raise(Err.Number)

		Return Ret

	End Function

	Public Function PossuiCPF() As Boolean

		Dim locCDCL As Object

		Try
			' COALESCE turns a null CPF into 0, so null and zero both make the result False; the
			' code used comes from the currently loaded row.
			locCDCL = supValorSQL("SELECT COALESCE(nrCPF,0) AS nrCPF FROM Integrante WHERE cdIntegrante = " & cDados.Fields("cdIntegrante").AsInteger, 0, glbDataBaseODBC, "nrCPF", CInt(0))

			PossuiCPF = (locCDCL <> 0)
		Catch ex As Exception
			' The error is passed to supTrataErro, and the function then returns its default,
			' False.
			Call modRotinas.supTrataErro(Err)
		End Try

	End Function

	Public Function InicializaPorCodigo(pCdIntegrante As Long) As Boolean

		Dim strSQL As New StringBuilder

		' MontaSQL supplies the SELECT and the join; only the WHERE clause differs between the
		' Inicializa methods.
		strSQL.AppendLine(MontaSQL())
		strSQL.AppendLine("  WHERE A.cdIntegrante = {0}", pCdIntegrante)

		If Not cDados.LoadFromSQL(strSQL.ToString) Then
			Return False
		Else
			' Count, not the load result alone, decides success, so a valid query with no match
			' returns False. Because of the LEFT JOIN, an integrante with several contacts loads
			' several rows.
			Return cDados.Count > 0
		End If

	End Function

	Public Function InicializaPorCodigoTipoContato(pCdIntegrante As Integer, pcdTipoContato As Integer) As Boolean

		Dim strSQL As New StringBuilder

		strSQL.AppendLine(MontaSQL())
		strSQL.AppendLine("  WHERE A.cdIntegrante = {0}", pCdIntegrante)
		' This filter is on the joined table, so an integrante with no contact of that type yields
		' no row and the method returns False.
		strSQL.AppendLine("    AND B.cdTipoContato = {0}", pcdTipoContato)

		If Not cDados.LoadFromSQL(strSQL.ToString) Then
			Return False
		Else
			Return cDados.Count > 0
		End If
	End Function

	Public Function InicializaPorID(pID As Integer) As Boolean

		Dim strSQL As New StringBuilder

		strSQL.AppendLine(MontaSQL())
		strSQL.AppendLine("  WHERE PKID = {0}", pID)

		If Not cDados.LoadFromSQL(strSQL.ToString) Then
			Return False
		Else
			Return cDados.Count > 0
		End If

	End Function

	Public Function InicializaPorCPF(pnrCPF As String)

		Dim strSQL As New StringBuilder

		strSQL.AppendLine(MontaSQL())
		' The CPF passes through clsSQL.StringToSQL before it is placed in the query text. With no
		' declared return type, the Boolean comes back as Object.
		strSQL.AppendLine("  WHERE nrCPF = {0}", clsSQL.StringToSQL(pnrCPF))

		If Not cDados.LoadFromSQL(strSQL.ToString) Then
			Return False
		Else
			Return cDados.Count > 0
		End If

	End Function

	''' <summary>
	''' Returns one row per matching contact. The LEFT JOIN keeps integrantes without contacts, with
	''' dsNumDescContato null, and repeats the integrante columns for each contact they have.
	''' </summary>
	Private Function MontaSQL() As String

		Dim strSQL As New StringBuilder

		strSQL.AppendLine("SELECT A.cdIntegrante")
		strSQL.AppendLine("     , A.nrCPF")
		strSQL.AppendLine("     , A.nmIntegrante")
		strSQL.AppendLine("     , A.cdNaturezaCargo")
		strSQL.AppendLine("     , A.IN_PESSOA_FISICA_JURIDICA")
		strSQL.AppendLine("     , A.NR_DOCUMENTO_ESTRANGEIRO")
		strSQL.AppendLine("     , A.NR_CNPJ")
		strSQL.AppendLine("     , A.PKID")
		strSQL.AppendLine("     , A.dsCargoIntegrante")
		strSQL.AppendLine("     , B.dsNumDescContato")
		strSQL.AppendLine("  FROM INTEGRANTE A")
		strSQL.AppendLine("  LEFT JOIN CONTATOSINTEGRANTE B")
		strSQL.AppendLine("    ON B.cdIntegrante = A.cdIntegrante")

		Return strSQL.ToString

	End Function

	Public Sub ConsultaF2(pTituloJanela As String)

		Dim locF2 As New clsConsultaF2

		With locF2
			.TituloConsulta = pTituloJanela
			.NomeTabela = "Integrante"
			' The CPF is cast to bigint and back to text, then left-padded with zeros to 11
			' characters, so a stored 1234567890 is shown as 01234567890.
			.SQL = "SELECT cdIntegrante, cast(replicate('0',11 - len(cast(cast(nrCPF as bigint) as varchar(11)))) + cast(cast(nrCPF as bigint) as varchar(11)) as varchar(11))  AS nrCPF, nmIntegrante FROM Integrante"
			.Retorno = "cdIntegrante nrCPF nmIntegrante"

			.AdicionaCampoLista("cdIntegrante", "Código", 6, False, False)
			.AdicionaCampoLista("nrCPF", "CPF", 14, False, False)
			.AdicionaCampoLista("nmIntegrante", "Nome", 25, False, False)
			.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Container)
		End With

	End Sub

	Public Sub ConsultaF2ComEmail(pTituloJanela As String)

		Dim locF2 As New clsConsultaF2

		With locF2
			.TituloConsulta = pTituloJanela
			.NomeTabela = "Integrante"
			' OUTER APPLY with TOP 1 keeps exactly one row per integrante: a contact of type 3 if
			' there is one, otherwise null in the e-mail column. Unlike ConsultaF2, the CPF is
			' shown unpadded.
			.SQL = "SELECT A.cdIntegrante, A.nrCPF, A.nmIntegrante, B.dsNumDescContato FROM Integrante A " & _
				   "OUTER APPLY (SELECT TOP 1 * FROM CONTATOSINTEGRANTE E WHERE E.cdIntegrante = A.cdIntegrante and E.cdTipoContato = 3 ) AS B"
			.Retorno = "cdIntegrante nrCPF nmIntegrante"

			.AdicionaCampoLista("cdIntegrante", "Código", 6, False, False)
			.AdicionaCampoLista("nrCPF", "CPF", 14, False, False)
			.AdicionaCampoLista("nmIntegrante", "Nome", 25, False, False)
			.AdicionaCampoLista("dsNumDescContato", "E-mail", 20, False, False)

			.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Container)
		End With

	End Sub

	Private glfListaConselhoProfissional As List(Of clsIntegranteConselhoProfissional)
	Public Property ListaConselhoProfissional As List(Of clsIntegranteConselhoProfissional)
		Get
			' Each read builds a new list through ListaPorFiltro for the loaded PKID.
			Return (New clsIntegranteConselhoProfissional).ListaPorFiltro(cDados.FieldByName("PKID").AsInteger)
		End Get
		Set(value As List(Of clsIntegranteConselhoProfissional))
			glfListaConselhoProfissional = value
		End Set
	End Property

	Public Sub GravaConselhoProfissional(pListaIntegranteConselhoProfissional As List(Of clsIntegranteConselhoProfissional), listaIdExclusao As List(Of Integer))
		' Saves the given list under this integrante's PKID and passes on the ids to remove, so
		' the integrante must be loaded first.
		Call New clsIntegranteConselhoProfissional().Grava(cDados.FieldByName("PKID").AsInteger, pListaIntegranteConselhoProfissional, listaIdExclusao)
	End Sub

	Public Sub ExcluiConselhoProfissional()
		Call New clsIntegranteConselhoProfissional().Exclui(cDados.FieldByName("PKID").AsInteger)
	End Sub

End Class
