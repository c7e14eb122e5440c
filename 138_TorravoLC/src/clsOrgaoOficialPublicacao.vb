' Holds official publication body rows (table OrgaoOficialPublicacao) in memory, loaded into
' glfDados by Inicializa, and exposes the current row's columns as properties. Edits stay in
' memory until saved: Remove_Orgao moves a row into glfExcluidos, and Grava first sends the
' DELETEs through Exclui, then inserts or updates each remaining row and writes one audit log
' entry per change. ValidaGrava and ValidaRegistroExclusao fill containers the caller can show
' before a save or a delete. Through clsIConsulta, the SQL and Where properties build the shared
' FROM/WHERE text that Consulta and Existe use to look up bodies by supplier.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAOQueryDef
Imports VBLibrary.DAOTableDef
Imports SULibrary
Imports [AS].Comum
Imports Torravo.AS

Public Class clsOrgaoOficialPublicacao
	Implements clsIConsulta
	
	''' <summary>
	''' Working set of loaded rows; the cursor position here decides which row every column property
	''' reads and writes.
	''' </summary>
	Private glfDados As New clsContainer
	''' <summary>
	''' Rows removed by Remove_Orgao, kept with all their columns until Exclui deletes them from the
	''' database and writes them to the log.
	''' </summary>
	Private glfExcluidos As New clsContainer
	''' <summary>
	''' Supplier code used while glfDados is at EOF, so a supplier can be set before any row exists
	''' (Existe reads it through cdFornecedor).
	''' </summary>
	Private glfcdFornecedor As Integer = 0
	Private glfRelacionamentos As New clsListaObjeto
	''' <summary>
	''' Extra filter text appended to the SQL property; Where's setter is the only place that
	''' assigns it.
	''' </summary>
	Private glfWhere As String = ""
	''' <summary>
	''' Used only to translate the municipality's cdUF into the code stored in
	''' TipoOrgaoOficialPublicacao.cdUF for the join in Inicializa.
	''' </summary>
	Private glfTipoOrgaoOficialPublicacao As New clsTipoOrgaoOficialPublicacao

    ''' <summary>
    ''' Number of rows staged for deletion and not yet removed by Exclui.
    ''' </summary>
    Public ReadOnly Property Registro_Excluido() As Integer
        Get
            Registro_Excluido = glfExcluidos.Count
        End Get
    End Property
    ''' <summary>
    ''' True for five specific UF codes of the current municipality; ExisteRegistro then allows
    ''' several identifiers with the same vigência date.
    ''' </summary>
    Public ReadOnly Property PermiteVariosIdentificadoresOrgaoMesmaVigencia
        Get
            PermiteVariosIdentificadoresOrgaoMesmaVigencia = (modXLIB.glbPrefeitura.UF = 24 Or modXLIB.glbPrefeitura.UF = 25 Or modXLIB.glbPrefeitura.UF = 21 Or modXLIB.glbPrefeitura.UF = 13 Or modXLIB.glbPrefeitura.UF = 16)
        End Get
    End Property
	''' <summary>
	''' Returns the ID of the row LocateWhere lands on, or -1 when nothing matches. With the UF rule
	''' on, a row with an ID is matched by that ID; with ID 0, for example identifier 3, the filter
	''' becomes "cdIdentificador=3 AND dtVigencia = '&lt;date&gt;'". With the rule off, any row with
	''' the same vigência date counts, whatever its identifier.
	''' </summary>
	Public Function ExisteRegistro(ByVal parID As Integer, ByVal parcdIdentificador As Short, ByVal parDtVigencia As String) As Integer
        Dim strWhere As String = ""
        ExisteRegistro = -1

        If PermiteVariosIdentificadoresOrgaoMesmaVigencia Then
            strWhere = "ID=" & parID
            If parID = 0 Then
                strWhere = "cdIdentificador=" & parcdIdentificador
                strWhere = strWhere & " AND dtVigencia = '" & parDtVigencia & "'"
            End If
        Else
            strWhere = " dtVigencia= '" & parDtVigencia & "'"
        End If

        ' ID is read after LocateWhere has moved the cursor, so it is the ID of the matched row.
        If glfDados.LocateWhere(strWhere) Then
                ExisteRegistro = ID
    	End If
	End Function
    ''' <summary>
    ''' Appends a row to glfDados; the column setters then write to whichever row the container
    ''' leaves current.
    ''' </summary>
    Public Function Insere() As Boolean
        glfDados.Insert()
    End Function
	''' <summary>
	''' A blank or all-space condition is ignored, so the current ordering stays as it is.
	''' </summary>
	Public Sub OrderBy(ByVal parCondicao As String)
		If Len(Trim(parCondicao)) <> 0 Then
			glfDados.OrderBy(parCondicao)
		End If
	End Sub

    ''' <summary>
    ''' Lists the licitation processes whose publications point at this body, newest year and
    ''' process number first, in parContainer for display. The result is False only when the query
    ''' loads and returns no rows; it stays True when rows exist or when LoadFromSQL fails.
    ''' </summary>
    Public Function ValidaRegistroExclusao(ByVal parID As Integer, Optional ByRef parContainer As clsContainer = Nothing) As Boolean
        Dim strSQL As String = Nothing
        ' Any container passed in is replaced, so the caller always gets a fresh one, filled or
        ' empty.
        parContainer = New clsContainer
        ValidaRegistroExclusao = True

        strSQL = strSQL & "SELECT PRO.dtAnoProcesso as Ano, PRO.nrProcesso as 'Número do Processo', PRO.nrModalidade as 'Número da Modalidade', TIPO.dsTpProcesso as Modalidade"
        strSQL = strSQL & " FROM PUBLICACAO P INNER JOIN PUBLICACAO_ORGAO O"
        strSQL = strSQL & "    ON P.ID = O.ID_PUBLICACAO"
        strSQL = strSQL & " INNER JOIN PROCESSOLICITATORIO PRO"
        strSQL = strSQL & "    ON PRO.PKID = P.ID_PROCESSO_LICITATORIO"
        strSQL = strSQL & " INNER JOIN TIPOPROCESSO TIPO"
        strSQL = strSQL & "    ON TIPO.cdTpProcesso = PRO.cdTipoProcesso"
        strSQL = strSQL & "   AND TIPO.cdTpModalidade = PRO.cdTipoModalidade"
        strSQL = strSQL & " WHERE O.ID_ORGAOOFICIALPUBLICACAO = " & parID

        strSQL = strSQL & " ORDER BY PRO.dtAnoProcesso DESC, PRO.nrProcesso DESC"

        If parContainer.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False) Then
            If parContainer.EOF Then
               ValidaRegistroExclusao = False
            End If
        End If
    End Function
    ''' <summary>
    ''' Walks every loaded row and adds to parContainer each row missing its identifier, vigência
    ''' date, law number or law publication date. When sgUF is "PR", an operation code of 0 also
    ''' counts as missing. The result is taken from parContainer.EOF once the scan has finished.
    ''' </summary>
    Public Function ValidaGrava(Optional ByRef parContainer As clsContainer = Nothing) As Boolean
        parContainer = New clsContainer
        ' The column set is fixed before the loop, so the "Código Operação" column exists only
        ' when sgUF is "PR", matching the branch that fills it.
        parContainer.AddField("Identificador", enuContainerDataType.Text)
        parContainer.AddField("Descrição", enuContainerDataType.Text)
        parContainer.AddField("Data de Vigência", enuContainerDataType.Text)
        If modXLIB.glbPrefeitura.sgUF = "PR" Then
            parContainer.AddField("Código Operação", enuContainerDataType.Text)
        End If

        Dim possuiMensagem = False

        ' The scan moves the shared cursor and leaves it at EOF, so callers must reposition before
        ' reading columns again.
        Me.MoveFirst()

        Do While Me.EOF <> True
            If modXLIB.glbPrefeitura.sgUF = "PR" Then
                ' A date equal to "00:00:00" is treated as not filled in; with Option Strict Off
                ' the Date is compared to that string by implicit conversion.
                If Me.cdIdentificador = 0 Or Me.dtVigencia = "00:00:00" Or Me.nrLei = "" Or Me.dtPublicacaoLei = "00:00:00" Or Me.cdOperacao = 0 Then
                    parContainer.Insert()
                    ' Shows "Não informado" in place of a zero identifier so the row can still be
                    ' recognised in the list.
                    parContainer.FieldByName("Identificador").AsString = IIf(Me.cdIdentificador = 0, "Não informado", Me.cdIdentificador)
                    parContainer.FieldByName("Descrição").AsString = Me.DS_IDENTIFICADOR
                    parContainer.FieldByName("Data de Vigência").AsString = Me.dtVigencia
                    parContainer.FieldByName("Código Operação").AsString = Me.cdOperacao
                End If
            Else
                If Me.cdIdentificador = 0 Or Me.dtVigencia = "00:00:00" Or Me.nrLei = "" Or Me.dtPublicacaoLei = "00:00:00" Then
                    parContainer.Insert()
                    parContainer.FieldByName("Identificador").AsString = IIf(Me.cdIdentificador = 0, "Não informado", Me.cdIdentificador)
                    parContainer.FieldByName("Descrição").AsString = Me.DS_IDENTIFICADOR
                    parContainer.FieldByName("Data de Vigência").AsString = Me.dtVigencia
                End If
            End If
            Me.MoveNext()
        Loop

        If parContainer.EOF Then
            possuiMensagem = True
        End If

        ValidaGrava = possuiMensagem
    End Function
	Public ReadOnly Property EOF() As Boolean
		Get
			EOF = glfDados.EOF
		End Get
	End Property
	Public Property Index() As Integer
		Get
			Index = glfDados.Index
		End Get
		Set(ByVal Value As Integer)
			glfDados.Index = Value
		End Set
	End Property
	Public ReadOnly Property Count() As Integer
		Get
			Count = glfDados.Count
		End Get
	End Property
	Public Sub MoveFirst()
		glfDados.MoveFirst()
	End Sub
	Public Sub MoveLast()
		glfDados.MoveLast()
	End Sub
	Public Sub MoveNext()
		glfDados.MoveNext()
	End Sub
	Public Sub MovePrevious()
		glfDados.MovePrevious()
	End Sub
	Public Function Locate(ByVal parFieldName As String, ByVal parValue As Object) As Boolean
		Locate = glfDados.Locate(parFieldName, parValue)
	End Function
	Public Function LocateWhere(ByVal parWhere As String, Optional ByVal parFromStart As Boolean = True) As Boolean
		LocateWhere = glfDados.LocateWhere(parWhere, parFromStart)
	End Function
	''' <summary>
	''' Falls back to glfcdFornecedor when there is no current row, so both get and set work on an
	''' empty set; otherwise it uses the column of the current row.
	''' </summary>
	Public Property cdFornecedor() As Integer
		Get
			If glfDados.EOF Then
				cdFornecedor = glfcdFornecedor
			Else
				cdFornecedor = glfDados.FieldByName("cdFornecedor").AsInteger
			End If
		End Get
		Set(ByVal Value As Integer)
			If glfDados.EOF Then
				glfcdFornecedor = Value
			Else
				glfDados.FieldByName("cdFornecedor").AsInteger = Value
			End If
		End Set
    End Property
    ''' <summary>
    ''' Unlike cdFornecedor, this property and those below have no EOF fallback: they always go to
    ''' the current row of glfDados.
    ''' </summary>
    Public Property cdIdentificador() As Short
        Get
            cdIdentificador = glfDados.FieldByName("cdIdentificador").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdIdentificador").AsInteger = Value
        End Set
    End Property
    Public Property nrLei() As String
        Get
            nrLei = glfDados.FieldByName("nrLei").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("nrLei").AsString = Value
        End Set
    End Property
    Public Property dtLei() As Date
        Get
            dtLei = glfDados.FieldByName("dtLei").AsDate
        End Get
        Set(ByVal Value As Date)
            glfDados.FieldByName("dtLei").AsDate = Value
        End Set
    End Property
    Public Property dtPublicacaoLei() As Date
        Get
            dtPublicacaoLei = glfDados.FieldByName("dtPublicacaoLei").AsDate
        End Get
        Set(ByVal Value As Date)
            glfDados.FieldByName("dtPublicacaoLei").AsDate = Value
        End Set
    End Property
    Public Property cdOperacao() As Integer
        Get
            cdOperacao = glfDados.FieldByName("cdOperacao").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdOperacao").AsInteger = Value
        End Set
    End Property
    Public Property dtVigencia() As Date
        Get
            dtVigencia = glfDados.FieldByName("dtVigencia").AsDate
        End Get
        Set(ByVal Value As Date)
            glfDados.FieldByName("dtVigencia").AsDate = Value
        End Set
    End Property
    ''' <summary>
    ''' idSituacao 0 shows as "Ativado" and any other value as "Desativado"; the SQL property
    ''' filters on 0 for the same meaning.
    ''' </summary>
    Public ReadOnly Property idSituacao_Formatado As String
        Get
            idSituacao_Formatado = IIf(idSituacao = 0, "Ativado", "Desativado")
        End Get
    End Property
    Public Property idSituacao() As Short
        Get
            idSituacao = glfDados.FieldByName("idSituacao").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("idSituacao").AsInteger = Value
        End Set
    End Property
    Public Property DS_ENDERECOSITE() As String
        Get
            DS_ENDERECOSITE = glfDados.FieldByName("DS_ENDERECOSITE").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_ENDERECOSITE").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Maps to dsIdentificador, which Inicializa takes from the joined TipoOrgaoOficialPublicacao
    ''' row; Grava never writes it back.
    ''' </summary>
    Public Property DS_IDENTIFICADOR() As String
        Get
            DS_IDENTIFICADOR = glfDados.FieldByName("dsIdentificador").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("dsIdentificador").AsString = Value
        End Set
    End Property
    Public Property ID_TIPOORGAOOFICIALPUBLICACAO() As Integer
        Get
            ID_TIPOORGAOOFICIALPUBLICACAO = glfDados.FieldByName("ID_TIPOORGAOOFICIALPUBLICACAO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("ID_TIPOORGAOOFICIALPUBLICACAO").AsInteger = Value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            ID = glfDados.FieldByName("ID").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("ID").AsInteger = Value
        End Set
    End Property
	''' <summary>
	''' Loads glfDados with body rows joined to their type description for the municipality's UF.
	''' parID wins over parcdFornecedor; when both are 0 no WHERE is added and every row is loaded.
	''' Returns True only when at least one row came back.
	''' </summary>
	Public Function Inicializa(Optional ByVal parID As Integer = 0, Optional ByVal parcdFornecedor As Integer = 0) As Boolean
		Dim strSQL As String = ""
		Dim strFiltro As String

		On Error GoTo Inicializa_Err

		Inicializa = False
		strSQL = Nothing
		strSQL = strSQL & "SELECT ORGAO.cdFornecedor"
        strSQL = strSQL & "     , ORGAO.cdIdentificador"
		strSQL = strSQL & "     , ORGAO.nrLei"
		strSQL = strSQL & "     , ORGAO.dtLei"
		strSQL = strSQL & "     , ORGAO.dtPublicacaoLei"
		strSQL = strSQL & "     , ORGAO.cdOperacao"
		strSQL = strSQL & "     , ORGAO.dtVigencia"
		strSQL = strSQL & "     , ORGAO.idSituacao"
        strSQL = strSQL & "     , ORGAO.DS_ENDERECOSITE"
        strSQL = strSQL & "     , ORGAO.ID_TIPOORGAOOFICIALPUBLICACAO"
        strSQL = strSQL & "     , ORGAO.ID"
        strSQL = strSQL & "     , TIPO.dsIdentificador"
		' LEFT JOIN keeps bodies whose identifier has no type row for this UF; their description
		' is then empty.
		strSQL = strSQL & "  FROM OrgaoOficialPublicacao ORGAO LEFT JOIN TipoOrgaoOficialPublicacao TIPO"
		strSQL = strSQL & "    ON ORGAO.cdIdentificador = TIPO.cdIdentificador"
		strSQL = strSQL & "   AND TIPO.cdUF = " & glfTipoOrgaoOficialPublicacao.RetornacdUF(modXLIB.glbPrefeitura.cdUF)

		If parID > 0 Then
			strFiltro = " WHERE ORGAO.ID = " & parID
		ElseIf parcdFornecedor > 0 Then
			strFiltro = " WHERE ORGAO.CDFORNECEDOR = " & parcdFornecedor
		End If

		' strFiltro is left unassigned when both arguments are 0, and concatenating it adds
		' nothing.
		strSQL = strSQL & strFiltro
		' Ordering by idSituacao puts active rows (0) before deactivated ones.
		strSQL = strSQL & " ORDER BY ORGAO.idSituacao"

		If Not glfDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False) Then
			Exit Function
		End If

		Inicializa = glfDados.Count > 0

Inicializa_Exit:

		Exit Function

Inicializa_Err:

		' Errors are re-raised to the caller with "Inicializa" as the source, so Inicializa_Exit
		' is reached only through normal flow.
		Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Inicializa_Exit

	End Function
	''' <summary>
	''' Saves the whole in-memory set: pending deletions first, then one INSERT or UPDATE per row,
	''' each followed by an audit entry. Returns False at the first failed query, statement or log
	''' write; rows already written by then stay written.
	''' </summary>
	Public Function Grava(ByVal parMenu) As Boolean
		Dim rs As DAORecordset
		Dim vlSQL As String = ""
		Dim vlInsertFlag As Boolean

		On Error GoTo Grava_Err

		Grava = False
		Me.MoveFirst()
		' Deletions go first, so a removed row's ID is gone from the table before the remaining
		' rows are checked by ID.
		glfExcluidos.MoveFirst()

		If Not glfExcluidos.EOF Then
			Call Exclui(parMenu)
		End If

		' With only deletions pending, saving ends here as a success.
		If Me.EOF Then
			Grava = True
			Exit Function
		End If

		Do While Not Me.EOF

			vlSQL = ""
			vlSQL = vlSQL & "SELECT TOP 1 1" & vbNewLine
			vlSQL = vlSQL & "  FROM OrgaoOficialPublicacao" & vbNewLine
			' Existence is decided by ID: a row loaded from the table finds itself and is updated,
			' while an ID that matches no row leads to an INSERT, where ID is not in the column
			' list.
			vlSQL = vlSQL & " WHERE ID = " & Me.ID

			If Not supConsultaSQL(vlSQL, 0, glbDataBaseODBC, rs) Then
				Exit Function
			End If

			' rs is closed right away; only the EOF flag is kept, to pick INSERT or UPDATE and the
			' "Inc"/"Alt" log tag.
			vlInsertFlag = rs.EOF
			Call rs.Close()
			vlSQL = Nothing

			'se o orgão for em branco ele não é gravado.
			If Me.cdIdentificador  <> 0 Then
				If vlInsertFlag Then
					vlSQL = vlSQL & "INSERT INTO OrgaoOficialPublicacao" & vbNewLine
					vlSQL = vlSQL & "       (" & vbNewLine
					vlSQL = vlSQL & "       cdFornecedor" & vbNewLine
					vlSQL = vlSQL & "     , cdIdentificador" & vbNewLine
					vlSQL = vlSQL & "     , nrLei" & vbNewLine
					vlSQL = vlSQL & "     , dtLei" & vbNewLine
					vlSQL = vlSQL & "     , dtPublicacaoLei" & vbNewLine
					vlSQL = vlSQL & "     , cdOperacao" & vbNewLine
					vlSQL = vlSQL & "     , dtVigencia" & vbNewLine
                    vlSQL = vlSQL & "     , idSituacao" & vbNewLine
                    vlSQL = vlSQL & "     , DS_ENDERECOSITE" & vbNewLine
                    vlSQL = vlSQL & "     , ID_TIPOORGAOOFICIALPUBLICACAO" & vbNewLine
					vlSQL = vlSQL & "       ) VALUES (" & vbNewLine
					vlSQL = vlSQL & "       " & fugAjustaCampoSQL(cdFornecedor, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(cdIdentificador, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(Trim(nrLei), enuContainerDataType.Text, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(dtLei, enuContainerDataType.Date, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(dtPublicacaoLei, enuContainerDataType.Date, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(cdOperacao, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(dtVigencia, enuContainerDataType.Date, False)
                    vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(idSituacao, enuContainerDataType.Integer, False)
                    vlSQL = vlSQL & "     , " & fugAjustaCampoSQL(DS_ENDERECOSITE, enuContainerDataType.Text, False)
                    ' A zero type ID is written as SQL NULL instead of 0; the UPDATE below applies
                    ' the same rule.
                    vlSQL = vlSQL & "     , " & IIf(modLCComum.IsZero(ID_TIPOORGAOOFICIALPUBLICACAO), "NULL", fugAjustaCampoSQL(ID_TIPOORGAOOFICIALPUBLICACAO, enuContainerDataType.Integer, False))
                    vlSQL = vlSQL & " )"
				Else
					vlSQL = vlSQL & "UPDATE OrgaoOficialPublicacao" & vbNewLine
					vlSQL = vlSQL & "   SET cdFornecedor = " & fugAjustaCampoSQL(cdFornecedor, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , cdIdentificador = " & fugAjustaCampoSQL(cdIdentificador, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , nrLei = " & fugAjustaCampoSQL(Trim(nrLei), enuContainerDataType.Text, False)
					vlSQL = vlSQL & "     , dtLei = " & fugAjustaCampoSQL(dtLei, enuContainerDataType.Date, False)
					vlSQL = vlSQL & "     , dtPublicacaoLei = " & fugAjustaCampoSQL(dtPublicacaoLei, enuContainerDataType.Date, False)
					vlSQL = vlSQL & "     , cdOperacao = " & fugAjustaCampoSQL(cdOperacao, enuContainerDataType.Integer, False)
					vlSQL = vlSQL & "     , dtVigencia = " & fugAjustaCampoSQL(dtVigencia, enuContainerDataType.Date, False)
                    vlSQL = vlSQL & "     , idSituacao = " & fugAjustaCampoSQL(idSituacao, enuContainerDataType.Integer, False)
                    vlSQL = vlSQL & "     , DS_ENDERECOSITE = " & fugAjustaCampoSQL(DS_ENDERECOSITE, enuContainerDataType.Text, False)
                    vlSQL = vlSQL & "     , ID_TIPOORGAOOFICIALPUBLICACAO = " & IIf(modLCComum.IsZero(ID_TIPOORGAOOFICIALPUBLICACAO), "NULL", fugAjustaCampoSQL(ID_TIPOORGAOOFICIALPUBLICACAO, enuContainerDataType.Integer, False))
                    vlSQL = vlSQL & " WHERE ID = " & Me.ID
                End If

                If Not supExecutaSQL(vlSQL, 0, Nothing) Then
                    Exit Function
                Else
                    vlSQL = Nothing
                    ' vlSQL is reused for the log text, a "; "-separated list of the values just
                    ' saved.
                    vlSQL = vlSQL & " ID = " & Me.ID
                    vlSQL = vlSQL & "; cdFornecedor = " & Me.cdFornecedor
                    vlSQL = vlSQL & "; cdIdentificador = " & Me.cdIdentificador
                    vlSQL = vlSQL & "; nrLei = " & Me.nrLei
                    vlSQL = vlSQL & "; dtLei = " & Me.dtLei
                    vlSQL = vlSQL & "; dtPublicacaoLei = " & Me.dtPublicacaoLei
                    vlSQL = vlSQL & "; cdOperacao = " & Me.cdOperacao
                    vlSQL = vlSQL & "; dtVigencia = " & Me.dtVigencia
                    vlSQL = vlSQL & "; idSituacao = " & Me.idSituacao
                    vlSQL = vlSQL & "; DS_ENDERECOSITE = " & Me.DS_ENDERECOSITE
                    vlSQL = vlSQL & "; ID_TIPOORGAOOFICIALPUBLICACAO = " & Me.ID_TIPOORGAOOFICIALPUBLICACAO

                    If Not supLogAtualizacao(parMenu, (IIf(vlInsertFlag, "Inc", "Alt") & " OrgaoOficialPublicacao - " & vlSQL)) Then
                        Exit Function
                    End If
				End If
			End If

			Call Me.MoveNext()
		Loop

		Grava = True

Grava_Exit:

		Exit Function

Grava_Err:

		Grava = False
		Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Grava_Exit

	End Function
	''' <summary>
	''' Calls Grava while the cursor is not at EOF and moves on after each success; the first
	''' failure returns False.
	''' </summary>
	Public Function GravaTodos(ByVal parMenu) As Boolean
		On Error GoTo GravaTodos_Err

		GravaTodos = False
		Me.MoveFirst()

		Do While Not Me.EOF
			If Not Me.Grava(parMenu) Then
				Exit Function
			Else
				Call Me.MoveNext()
			End If
		Loop

		GravaTodos = True

GravaTodos_Exit:

		Exit Function

GravaTodos_Err:

		Err.Raise(Err.Number, "GravaTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume GravaTodos_Exit

	End Function
	''' <summary>
	''' Deletes every staged row by ID and logs its full values with an "Exc" tag. When nothing is
	''' staged it returns False without touching the database, which is why Grava calls it only
	''' after checking glfExcluidos.
	''' </summary>
	Public Function Exclui(ByVal parMenu) As Boolean
		Dim vlSQL As String = ""

		On Error GoTo Exclui_Err

		Exclui = False

		If glfExcluidos.Count = 0 Then
			Exit Function
		End If

		glfExcluidos.MoveFirst()

		Do While Not glfExcluidos.EOF

			vlSQL = Nothing
			vlSQL = vlSQL & "DELETE OrgaoOficialPublicacao"
			vlSQL = vlSQL & " WHERE ID = " & glfExcluidos.FieldByName("ID").AsInteger

			' On a failed DELETE or log write the function exits before DeleteAll, so the staged
			' rows, including those already deleted, stay in glfExcluidos.
			If Not supExecutaSQL(vlSQL, 0, Nothing) Then
				Exit Function
			End If

            vlSQL = Nothing
            vlSQL = vlSQL & " ID = " & glfExcluidos.FieldByName("ID").AsString
            vlSQL = vlSQL & "; cdFornecedor = " & glfExcluidos.FieldByName("cdFornecedor").AsString
            vlSQL = vlSQL & "; cdIdentificador = " & glfExcluidos.FieldByName("cdIdentificador").AsString
            vlSQL = vlSQL & "; nrLei = " & glfExcluidos.FieldByName("nrLei").AsString
            vlSQL = vlSQL & "; dtLei = " & glfExcluidos.FieldByName("dtLei").AsString
            vlSQL = vlSQL & "; dtPublicacaoLei = " & glfExcluidos.FieldByName("dtPublicacaoLei").AsString
            vlSQL = vlSQL & "; cdOperacao = " & glfExcluidos.FieldByName("cdOperacao").AsString
            vlSQL = vlSQL & "; dtVigencia = " & glfExcluidos.FieldByName("dtVigencia").AsString
            vlSQL = vlSQL & "; idSituacao = " & glfExcluidos.FieldByName("idSituacao").AsString
            vlSQL = vlSQL & "; DS_ENDERECOSITE = " & glfExcluidos.FieldByName("DS_ENDERECOSITE").AsString
            vlSQL = vlSQL & "; ID_TIPOORGAOOFICIALPUBLICACAO = " & glfExcluidos.FieldByName("ID_TIPOORGAOOFICIALPUBLICACAO").AsString

            If Not supLogAtualizacao(parMenu, ("Exc OrgaoOficialPublicacao - ID = " & vlSQL)) Then
                Exit Function
            Else
                glfExcluidos.MoveNext()
            End If

		Loop

		' The staging container is cleared only after every row was deleted and logged.
		Call glfExcluidos.DeleteAll()

		Exclui = True

Exclui_Exit:

		Exit Function

Exclui_Err:

		Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Exclui_Exit

	End Function
	''' <summary>
	''' Moves the row with parID from glfDados into glfExcluidos: it is copied first, then deleted
	''' from glfDados, so nothing is lost. The database is changed only later, by Grava or Exclui.
	''' Returns False only when glfDados is at EOF; an ID that is not found still returns True.
	''' </summary>
	Public Function Remove_Orgao(ByVal parID As Integer) As Boolean
		On Error GoTo Remove_err

		Remove_Orgao = False

		If Me.EOF Then
			Exit Function
		End If

		If glfDados.Locate("ID", parID) Then
			Call glfExcluidos.Insert()
			Call glfExcluidos.LoadRecordFromContainer(glfDados)
			Call glfDados.Delete()
		End If

		Remove_Orgao = True

Remove_exit:

		Exit Function

Remove_err:

		Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Remove_exit

	End Function
	''' <summary>
	''' Calls Exclui while the main cursor is not at EOF after MoveLast; a False from Exclui,
	''' including the case where nothing is staged, ends it with False.
	''' </summary>
	Public Function ExcluiTodos(ByVal parMenu) As Boolean
		On Error GoTo ExcluiTodos_Err

		ExcluiTodos = False
		MoveLast()

		Do While Not EOF
			If Not Exclui(parMenu) Then
				Exit Function
			End If
		Loop

		ExcluiTodos = True

ExcluiTodos_Exit:

		Exit Function

ExcluiTodos_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume ExcluiTodos_Exit

	End Function
	Public Sub AdicionaRelacionamento(ByVal parObjeto) Implements clsIConsulta.AdicionaRelacionamento
		On Error GoTo AdicionaRelacionamento_Err

		glfRelacionamentos.Adiciona(parObjeto)

AdicionaRelacionamento_Exit:

		Exit Sub

AdicionaRelacionamento_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume AdicionaRelacionamento_Exit

	End Sub
	''' <summary>
	''' Opens the shared lookup screen listing active bodies with their supplier, vigência and
	''' identifier, and loads the chosen row through Inicializa. The supplier column comes from the
	''' parameter inTipoConsultaFornecedor. A non-empty parValorFiltro limits the list to that
	''' cdFornecedor.
	''' </summary>
	Public Function Consulta(ByVal parForm As Object, Optional ByVal parValorFiltro As String = Nothing, Optional ByVal parExibeCadastraNovo As Boolean = True, Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements clsIConsulta.Consulta
		Dim objFiltros As clsAS_FiltrosColuna
		Dim vlCamposRetorno As String = ""
		Dim vlNomesCampos As String = ""
		Dim vlTamanhoColunas As String = ""
		Dim vlCampoFornecedor As String = ""
		Dim vlValorParametro As String = ""
		Dim vlOrdenacao As String = ""

		On Error GoTo Consulta_Err

		vlValorParametro = funLeParametro("inTipoConsultaFornecedor")  ' Nome=0 / Razão=1 / CNPJ=2

		vlOrdenacao = Nothing
		Select Case vlValorParametro
			Case "0"
				vlOrdenacao = "nmFantasia"

				'Retorno da Consulta
				vlCamposRetorno = "nmFantasia"
				vlNomesCampos = "[Nome Fantasia]"
				vlTamanhoColunas = "40"
				vlCampoFornecedor = "F.nmFantasia"

			Case "1"
				vlOrdenacao = "nmFornecedor"

				'Retorno da Consulta
				vlCamposRetorno = "nmFornecedor"
				vlNomesCampos = "[Nome Fornecedor]"
				vlTamanhoColunas = "40"
				vlCampoFornecedor = "F.nmFornecedor"

			Case "2"
				vlOrdenacao = "numCGCCPF"

				'Retorno da Consulta
				vlCamposRetorno = "numCGCCPF nmFantasia"
				vlNomesCampos = "[CNPJ/CPF] [Nome Fantasia]"
				vlTamanhoColunas = "15 39"
				vlCampoFornecedor = Nothing
				' Rebuilds the document number as text with leading zeros: type 1 is padded to 11
				' digits and type 2 to 14; any other type shows nrDocumentoEstrangeiro. For
				' example, type 1 with nrCGCCPF 123456789 gives "123456789" (9 characters) and
				' REPLICATE('0',2), so "00123456789".
				vlCampoFornecedor = vlCampoFornecedor & "   CASE WHEN F.inPessoaFisicaJuridica = 1 THEN"
				vlCampoFornecedor = vlCampoFornecedor & "             REPLICATE('0',11 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR(11)))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR(11))"
				vlCampoFornecedor = vlCampoFornecedor & "        WHEN F.inPessoaFisicaJuridica = 2 THEN"
				vlCampoFornecedor = vlCampoFornecedor & "             REPLICATE('0',14 - LEN(CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR(14)))) + CAST(CAST(F.nrCGCCPF AS BIGINT) AS VARCHAR(14))"
				vlCampoFornecedor = vlCampoFornecedor & "   ELSE F.nrDocumentoEstrangeiro"
				vlCampoFornecedor = vlCampoFornecedor & "   END AS numCGCCPF"
				vlCampoFornecedor = vlCampoFornecedor & " , F.nmFantasia"

		End Select

		'Nome do Formulário que está fazendo a consulta
		glbTituloConsulta = "Órgão Oficial de Publicação"
		glbRetorno = "ID"
		' glbCampo, glbNomeColunas and glbTamanhoColunas are space-separated lists that must line
		' up entry by entry; option "2" adds two supplier columns, so its name and width lists
		' also have two entries, as in "12 15 39 12 35".
		glbCampo = "cdFornecedor " & vlCamposRetorno & " dtVigencia Identificador"
		glbNomeColunas = "[Código] " & vlNomesCampos & " [Vigência] [Identificador]"
		glbTamanhoColunas = "12 " & vlTamanhoColunas & " 12 35"
		glbSQL = Nothing
		glbSQL = glbSQL & "SELECT O.ID"
		glbSQL = glbSQL & "     , F.cdFornecedor"
		glbSQL = glbSQL & "     , " & vlCampoFornecedor
		glbSQL = glbSQL & "     , O.DtVigencia"
        ' The identifier column shows code and description together, for example "3 - " followed
        ' by the type description.
        glbSQL = glbSQL & "     , CAST(T.cdIdentificador AS VARCHAR(2)) + ' - ' + T.dsIdentificador AS Identificador"
		' SQL supplies the FROM, the joins and WHERE idSituacao = 0 plus any Where filter, so only
		' active bodies of the current UF are offered.
		glbSQL = glbSQL & SQL
		glbSQL = glbSQL & " ORDER BY F.nmFantasia, O.dtVigencia"

		If Not parValorFiltro = String.Empty Then
			objFiltros = New clsAS_FiltrosColuna
			Call objFiltros.AdicionaColunaExt("cdFornecedor", enuContainerComparisonOperator.constanteIgual, parValorFiltro)
		End If

		' objFiltros is still Nothing when no filter value was given, and the lookup then runs
		' without a column filter.
		Call sugConsultaTabelaAS(parForm, objFiltros, 11910, Nothing, "", "", vlOrdenacao, False, parMensagemInclusaoNovoRegistro, True)

		' An empty glbItemSelect means the screen closed without a choice, and Consulta keeps its
		' default False.
		If glbItemSelect <> String.Empty Then
			Call Inicializa(CInt(supRetiraRetorno))
			Consulta = True
		End If

		objFiltros = Nothing

Consulta_Exit:

		Exit Function

Consulta_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Consulta_Exit

	End Function
	''' <summary>
	''' Looks for active bodies of the supplier in cdFornecedor and loads the first one (by name,
	''' then vigência) into glfDados. Returns achou for exactly one match and
	''' achou_nvariasocorrencias for more. parMensagem is set before the query, so it already holds
	''' the not-found text when nothing matches.
	''' </summary>
	Public Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta Implements clsIConsulta.Existe
		Dim rs As DAORecordset
		Dim vlSQL As String

		On Error GoTo Existe_Err

		' False converts to the enum's zero value under Option Strict Off.
		Existe = False
		parMensagem = "Fornecedor não informado como Órgão de Publicação " _
				& "ou o Órgão de Publicação informado é de tipo diferente."

		vlSQL = Nothing
		vlSQL = vlSQL & "SELECT ID"
		vlSQL = vlSQL & SQL
		' Starts with AND because SQL already ends in a WHERE condition; cdFornecedor falls back
		' to glfcdFornecedor when no row is loaded.
		vlSQL = vlSQL & "   AND O.cdFornecedor = " & cdFornecedor
		vlSQL = vlSQL & " ORDER BY F.nmFantasia, O.dtVigencia"

		If Not supConsultaSQL(vlSQL, 0, glbDataBaseODBC, rs) Then
			Exit Function
		End If

		If Not rs.EOF Then

			' Inicializa replaces glfDados, so any unsaved rows in it are discarded.
			Call Inicializa(CInt(rs("ID").Value), 0)

			If rs.RecordCount = 1 Then
				Existe = enuTipoRetornoConsulta.achou
			Else
				Existe = enuTipoRetornoConsulta.achou_nvariasocorrencias
			End If
		End If

		rs.Close()

Existe_Exit:

		Exit Function

Existe_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume Existe_Exit

	End Function
	Public Property Relacionamentos() As clsListaObjeto Implements clsIConsulta.Relacionamentos
		Get
			On Error GoTo Relacao_Objetos_Get_Err

			Relacionamentos = glfRelacionamentos

Relacao_Objetos_Get_Exit:

			Exit Property

Relacao_Objetos_Get_Err:

			Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
			Resume Relacao_Objetos_Get_Exit

		End Get
		Set(ByVal Value As clsListaObjeto)
			On Error GoTo Relacao_Objetos_Set_Err

			glfRelacionamentos = Value

Relacao_Objetos_Set_Exit:

			Exit Property

Relacao_Objetos_Set_Err:

			Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
			Resume Relacao_Objetos_Set_Exit

		End Set
	End Property
	Public Sub RemoveRelacionamento(ByVal parObjeto) Implements clsIConsulta.RemoveRelacionamento

		On Error GoTo RemoveRelacionamento_Err

		glfRelacionamentos.Remove(parObjeto)

RemoveRelacionamento_Exit:

		Exit Sub

RemoveRelacionamento_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume RemoveRelacionamento_Exit

	End Sub
	Public Sub RemoveTodosRelacionamentos() Implements clsIConsulta.RemoveTodosRelacionamentos

		On Error GoTo RemoveTodosRelacionamentos_Err

		glfRelacionamentos.RemoveTodos()

RemoveTodosRelacionamentos_Exit:

		Exit Sub

RemoveTodosRelacionamentos_Err:

		Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
		Resume RemoveTodosRelacionamentos_Exit

	End Sub
	''' <summary>
	''' Builds the shared FROM/WHERE part without a SELECT list, so Consulta and Existe can put
	''' their own columns in front and ORDER BY after it. The inner joins drop bodies without a
	''' supplier or without a type for the current UF.
	''' </summary>
	Public ReadOnly Property SQL() As String Implements clsIConsulta.SQL
		Get
			Dim vlTipoOrgaoOficialPublicacao As New clsTipoOrgaoOficialPublicacao
			On Error GoTo SQL_Err

			SQL = Nothing
			SQL = SQL & "  FROM OrgaoOficialPublicacao O"
			SQL = SQL & " INNER JOIN Fornecedor F"
			SQL = SQL & "    ON F.cdFornecedor = O.cdFornecedor"
			SQL = SQL & " INNER JOIN TipoOrgaoOficialPublicacao T"
            SQL = SQL & "    ON T.cdIdentificador = O.cdIdentificador"
            ' A fresh clsTipoOrgaoOficialPublicacao is made on each read to translate cdUF, the
            ' same translation Inicializa does through glfTipoOrgaoOficialPublicacao.
            SQL = SQL & "   AND T.cdUF = " & vlTipoOrgaoOficialPublicacao.RetornacdUF(modXLIB.glbPrefeitura.cdUF)
            SQL = SQL & " WHERE O.idSituacao = 0"

			' glfWhere is appended as-is after "idSituacao = 0", so it must begin with a connector
			' such as AND.
			If glfWhere <> String.Empty Then
				SQL = SQL & glfWhere
			End If

SQL_Exit:

			vlTipoOrgaoOficialPublicacao = Nothing
			Exit Property

SQL_Err:

			Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
			Resume SQL_Exit

		End Get
	End Property
	Public Property Where() As String Implements clsIConsulta.Where
		Get
			On Error GoTo Where_Get_Err

			Where = glfWhere

Where_Get_Exit:

			Exit Property

Where_Get_Err:

			Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
			Resume Where_Get_Exit

		End Get
		Set(ByVal Value As String)
			On Error GoTo Where_Let_Err

			' The value goes through fugRetornaClausulaWhere with "AND", matching the way SQL
			' appends glfWhere after its own WHERE condition.
			glfWhere = fugRetornaClausulaWhere(Value, "AND")

Where_Let_Exit:

			Exit Property

Where_Let_Err:

			Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
			Resume Where_Let_Exit

		End Set
	End Property
End Class
