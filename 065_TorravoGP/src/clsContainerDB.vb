' Maps one database table onto an in-memory container of rows and turns those rows into batched
' SQL statements. InicializarDB must run first: it reads the table's columns with an empty query,
' marks identity columns as memory-only, and adds one blank row. Callers then fill rows through
' Data or the default FieldByName, set Servico, and call Executar. Executar visits every row,
' builds an INSERT, UPDATE or DELETE from the field values, and adds it to a shared text block.
' The block is sent to the database each time it reaches TamanhoBlocoSQL characters, and once more
' at the end.
Option Strict Off
Option Explicit On
Imports GP.Dominio
Imports SULibrary

Public Class clsContainerDB
	Private locTabela As String = ""
    Private locDataBaseODBC As VBLibrary.DAODatabase
    Private locDataBase As VBLibrary.DAODatabase
    Private locServico As enumContainerDBServico
	Private locCamposChave As String = ""
    Private locPlataforma As Short
	Private locGeraId As Boolean
	
	'Dados do container
    Private cDados As New SULibrary.clsContainer
    ''' <summary>
    ''' Size in characters at which Executar sends the pending statements. The check runs after each
    ''' row's statement is added, so one batch can go past this size by up to one statement.
    ''' </summary>
    Private glfTamanhoBlocoSQL As Integer = 30000
	''' <summary>
	''' When True, fields holding Null become the SQL literal NULL. It is also passed to the
	''' container as AllowNullField before a load.
	''' </summary>
	Private glfPermiteCamposNulos As Boolean = False
	
	'Dados auxiliares gerados
	Private locCamposUpdate As String = ""
	''' <summary>
	''' Column list cached for INSERT statements. Executar clears it so it is rebuilt once per run.
	''' </summary>
	Private locCamposTabela As String = ""
	''' <summary>
	''' Comma-separated field names that go into INSERTs but are left out of every UPDATE SET list.
	''' </summary>
	Private locCamposSomenteParaInsert As String = ""
	
	'Bloco SQL com vários registros
	Private locBlocoSQL As String = ""
	
	'Barra de progresso interna
    Private glfBarraProgresso As SULibrary.clsProgresso
    Private locUsaBarraProgresso As Boolean = False
	
	'Utiliza o nome dos campos no insert
	Private locUsaNomeCamposInsert As Boolean = True
	
	''' <summary>
	''' Holds a window only while Executar runs with UsaBarraProgresso on. It is set back to Nothing
	''' once the run finishes normally.
	''' </summary>
	Public ReadOnly Property BarraProgresso() As SULibrary.clsProgresso
		Get
			
			BarraProgresso = glfBarraProgresso
			
		End Get
	End Property
	
	''' <summary>
	''' Finds the table's identity columns in the SQL Server catalog through COLUMNPROPERTY
	''' 'IsIdentity'. Each one that the container knows is marked MemoryField, which keeps it out of
	''' every column, value and SET list built later. This query goes through glbDatabaseEmpresaODBC
	''' and glbPlataforma, not the instance connection.
	''' </summary>
	Private Sub zzzTrataCamposIncrementaveis()
		
        Dim rsTemp As VBLibrary.DAORecordset
		
        ' Single quotes in the table name are doubled so the name stays one string literal. If the
        ' query fails, no column is marked.
        If Not supCreateRecordset("SELECT" & "  TABELACAMPOS.NAME AS NMCAMPO" & " FROM" & "  SYSOBJECTS AS TABELAPESQUISA" & "  INNER JOIN SYSCOLUMNS AS TABELACAMPOS" & "   ON TABELAPESQUISA.ID = TABELACAMPOS.ID" & " WHERE " & " TABELAPESQUISA.NAME = '" & Replace(locTabela, "'", "''") & "' " & "    AND ( SELECT COLUMNPROPERTY( OBJECT_ID( TABELAPESQUISA.NAME ), TABELACAMPOS.NAME, 'IsIdentity' ) ) = 1 ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.enuSomenteLeitura, glbPlataforma, rsTemp) Then
			Exit Sub
		End If
		
		With rsTemp
			
			If .EOF Then
				.Close()
				Exit Sub
			Else
				.MoveFirst()
				Do While Not .EOF
					
					If cDados.FieldExists(rsTemp("nmCampo").Value) Then
						cDados.Fields(rsTemp("nmCampo").Value).MemoryField = True
					End If
					
					.MoveNext()
				Loop 
				.Close()
			End If
		End With
		
	End Sub
	
	Public WriteOnly Property TamanhoBlocoSQL() As Integer
		Set(ByVal Value As Integer)
			
			glfTamanhoBlocoSQL = Value
			
		End Set
	End Property
	
	Public WriteOnly Property UsaBarraProgresso() As Boolean
		Set(ByVal Value As Boolean)
			
			locUsaBarraProgresso = Value
			
		End Set
	End Property
	
	Public WriteOnly Property UsaNomeCamposInsert() As Boolean
		Set(ByVal Value As Boolean)
			
			locUsaNomeCamposInsert = Value
			
		End Set
	End Property
	
	Public Property CamposChave() As String
		Get
			
			CamposChave = locCamposChave
			
		End Get
		Set(ByVal Value As String)
			
			locCamposChave = Value
			
		End Set
	End Property
	
	Public Property CamposUpdate() As String
        Get

            CamposUpdate = locCamposUpdate

        End Get
		Set(ByVal Value As String)
			
			locCamposUpdate = Value
			
		End Set
	End Property
	
	Public Property CamposSomenteParaInsert() As String
        Get

            CamposSomenteParaInsert = locCamposSomenteParaInsert

        End Get
		Set(ByVal Value As String)
			
			locCamposSomenteParaInsert = Value
			
		End Set
	End Property
	
	Public Property PermiteCamposNulos() As Boolean
        Get

            PermiteCamposNulos = glfPermiteCamposNulos

        End Get
		Set(ByVal Value As Boolean)
			
			glfPermiteCamposNulos = Value
			
		End Set
	End Property
	
    ''' <summary>
    ''' Deletes the current row and inserts a fresh one, so callers always have a row to fill.
    ''' </summary>
    Public Sub Clear()
		
		cDados.Delete()
		cDados.Insert()
		
	End Sub
	
    ''' <summary>
    ''' Default property, so obj("NAME") reaches a field of the current row.
    ''' </summary>
    Default Public ReadOnly Property FieldByName(ByVal parNomeCampo As String) As SULibrary.clsContainerField
        Get

            FieldByName = cDados.FieldByName(parNomeCampo)

        End Get
    End Property
	
	''' <summary>
	''' Joins the names of the non-memory fields in field order, for example "COD,NOME".
	''' getValoresInsert walks the fields in the same order and skips the same fields, which keeps
	''' columns and values aligned.
	''' </summary>
	Private Function getCampos() As String
		
		Dim intFieldCount As Short
		Dim strRetorno As String
		
		strRetorno = ""
        intFieldCount = 1
        Do While intFieldCount <= cDados.FieldCount
            If Not cDados.Field(intFieldCount).MemoryField Then
                If strRetorno = "" Then
                    strRetorno = cDados.Field(intFieldCount).Name
                Else
                    strRetorno = strRetorno & "," & cDados.Field(intFieldCount).Name
                End If
            End If
            intFieldCount = intFieldCount + 1
        Loop
		getCampos = strRetorno
		
	End Function
	
	''' <summary>
	''' Builds the VALUES list for the current row. When locGeraId is set, the field whose name
	''' equals the whole CamposChave text gets its value from funNovoIdTabela. That value is also
	''' stored back into the row.
	''' </summary>
	Private Function getValoresInsert() As String
		
		Dim intFieldCount As Short
		Dim intFieldCount2 As Short
		Dim strRetorno As String
		Dim strValor As String
		
		strRetorno = ""
		intFieldCount = 1
		intFieldCount2 = cDados.FieldCount
        Do While intFieldCount <= intFieldCount2
            If Not cDados.Field(intFieldCount).MemoryField Then
                If cDados.Field(intFieldCount).Name = locCamposChave And Me.locGeraId Then
                    strValor = funNovoIdTabela(locTabela)
                    cDados.Field(intFieldCount).AsInteger = CInt(strValor)
                Else
                    strValor = getValorCampo(cDados.Field(intFieldCount).Name)
                End If
                If strRetorno = "" Then
                    strRetorno = strValor
                Else
                    strRetorno = strRetorno & "," & strValor
                End If
            End If
            intFieldCount = intFieldCount + 1
        Loop
		getValoresInsert = strRetorno
		
	End Function

    ''' <summary>
    ''' Loads rows into the container. Because parConsultaSQL is ByRef, the caller's variable
    ''' receives the default query and any appended WHERE.
    ''' </summary>
    Public Function CarregaTodosRegistrosTabela(Optional ByRef parConsultaSQL As String = "", Optional ByVal parConsideraCamposChave As Boolean = False, Optional ByVal parMantemRegistros As Boolean = False) As Boolean

        Dim rsDados As VBLibrary.DAORecordset

        If parConsultaSQL = "" Then
            parConsultaSQL = "SELECT * FROM " & locTabela
        End If

        ' The WHERE uses the key values of the container's current row, so that row must be
        ' positioned and filled before the call.
        If parConsideraCamposChave Then
            parConsultaSQL = parConsultaSQL & " WHERE " & getValoresWhere()
        End If

        If Not supCreateRecordset(parConsultaSQL, 0, locDataBase, locDataBaseODBC, TipoRecordset.enuSomenteLeitura, locPlataforma, rsDados) Then
            CarregaTodosRegistrosTabela = False
            Exit Function
        Else
            ' With parMantemRegistros True, the loaded rows are added to the existing ones;
            ' otherwise the container is emptied first.
            If Not parMantemRegistros Then
                cDados.DeleteAll()
            End If
            cDados.AllowNullField = glfPermiteCamposNulos
            cDados.LoadFromRecordset(rsDados, parMantemRegistros)
            CarregaTodosRegistrosTabela = True
        End If

    End Function
	
    ''' <summary>
    ''' Builds the SET list for the current row. If CamposUpdate is given, only those names are
    ''' used. Otherwise every non-memory field is used except the key fields. In both cases the
    ''' insert-only fields are skipped. For example, with CamposChave "COD" and fields COD, NOME and
    ''' VALOR, the result is "NOME = v1,VALOR = v2".
    ''' </summary>
    Private Function getValoresUpdate() As String
		
		Dim intFieldCount As Short
		Dim strRetorno As String
		Dim strValor As String
		Dim strCampo As String
		Dim cChave As New SULibrary.clsContainer
		Dim cCamposUpdate As New SULibrary.clsContainer
		Dim cSomenteParaInsert As New SULibrary.clsContainer
		
		strRetorno = ""
		strValor = ""
		strCampo = ""
		
		cChave.SplitS("Campo", ",", CamposChave)
		cCamposUpdate.SplitS("Campo", ",", CamposUpdate)
		cSomenteParaInsert.SplitS("Campo", ",", CamposSomenteParaInsert)
		
		If cCamposUpdate.Count > 0 Then
			
			cCamposUpdate.MoveFirst()
			Do While Not cCamposUpdate.EOF
				
				strCampo = cCamposUpdate.FieldByName("Campo").AsString
				
				If Not cCamposUpdate.FieldByName("Campo").MemoryField And Not cSomenteParaInsert.Locate("Campo", strCampo) Then
					
					strValor = getValorCampo(strCampo)
					strCampo = strCampo & " = "
					
					If strRetorno = "" Then
						strRetorno = strCampo & strValor
					Else
						strRetorno = strRetorno & "," & strCampo & strValor
					End If
					
				End If
				
				cCamposUpdate.MoveNext()
			Loop 
		Else
			
			intFieldCount = 1
			Do While intFieldCount <= cDados.FieldCount
				
				If Not cDados.Field(intFieldCount).MemoryField Then
					
					strCampo = cDados.Field(intFieldCount).Name
					
					If Not cChave.Locate("Campo", strCampo) And Not cSomenteParaInsert.Locate("Campo", strCampo) Then
						
						strValor = getValorCampo(strCampo)
						strCampo = strCampo & " = "
						
						If strRetorno = "" Then
							strRetorno = strCampo & strValor
						Else
							strRetorno = strRetorno & "," & strCampo & strValor
						End If
						
					End If
					
				End If
				
				intFieldCount = intFieldCount + 1
			Loop 
			
		End If
		
		getValoresUpdate = strRetorno
		cChave = Nothing
		cCamposUpdate = Nothing
		cSomenteParaInsert = Nothing
		
	End Function
	
	''' <summary>
	''' Turns CamposChave into equality tests joined by AND, each using the current row's value. For
	''' example, "EMP,COD" gives "EMP = v1 AND COD = v2". Callers only append it after checking that
	''' the keys are not empty, except when CarregaTodosRegistrosTabela is asked to use the keys.
	''' </summary>
	Private Function getValoresWhere() As String
		
		Dim strRetorno As String
		Dim strValor As String
		Dim strCampo As String
		Dim cChave As New SULibrary.clsContainer
		
		strRetorno = ""
		strValor = ""
		strCampo = ""
		
		cChave.SplitS("Campo", ",", CamposChave)
		cChave.MoveFirst()
		
		Do While Not cChave.EOF
			strCampo = cChave.FieldByName("Campo").AsString
			strValor = getValorCampo(strCampo)
			strCampo = strCampo & " = "
			
			If strRetorno = "" Then
				strRetorno = strCampo & strValor
			Else
				strRetorno = strRetorno & " AND " & strCampo & strValor
			End If
			
			cChave.MoveNext()
		Loop 
		
		getValoresWhere = strRetorno
		cChave = Nothing
		
	End Function
	
	''' <summary>
	''' Formats one field of the current row as an SQL literal, chosen by its container data type.
	''' Unknown types are formatted as strings.
	''' </summary>
	Private Function getValorCampo(ByVal parNomeCampo As String) As String
		
		If glfPermiteCamposNulos And IsNull(cDados.FieldByName(parNomeCampo).Value) Then
			getValorCampo = "NULL"
		Else
			Select Case cDados.FieldByName(parNomeCampo).DataType
				
				Case enuContainerDataType.ctnCurrency
					getValorCampo = cDados.FieldByName(parNomeCampo).SQLCurrency
				Case enuContainerDataType.ctnInteger
					getValorCampo = cDados.FieldByName(parNomeCampo).SQLInteger
				Case enuContainerDataType.ctnString
					getValorCampo = cDados.FieldByName(parNomeCampo).SQLString
				' Dates become NULL when they are Null or empty, even when PermiteCamposNulos is
				' False.
				Case enuContainerDataType.ctnDate
					If IsNull(cDados.FieldByName(parNomeCampo).Value) Then
						getValorCampo = "NULL"
					Else
						If cDados.FieldByName(parNomeCampo).AsString = "" Then
							getValorCampo = "NULL"
						Else
							getValorCampo = cDados.FieldByName(parNomeCampo).SQLDate
						End If
					End If
				Case Else
					getValorCampo = cDados.FieldByName(parNomeCampo).SQLString
			End Select
		End If
		
	End Function
	
    ''' <summary>
    ''' Runs a SELECT on the table and loads the result into Data. It works only when Servico is
    ''' enuSelect; otherwise it shows a message and returns False.
    ''' </summary>
    Public Function Selecionar(ByVal parWhere As String) As Boolean

        'Seleciona registros na tabela utilizando um WHERE padrão.
        Dim strSQL As String = ""
        Const PROCEDIMENTO As String = "Selecionar"

        Selecionar = False

        If Servico <> enumContainerDBServico.enuSelect Then
            supSMsgBox("O serviço informado para utilização do método Selecionar deve ser enuSelect.", MsgBoxStyle.Information)
            Exit Function
        End If

        strSQL = "SELECT * FROM " & locTabela

        ' parWhere is appended as raw SQL without the WHERE keyword, for example "COD = 5".
        If parWhere <> "" Then
            strSQL = strSQL & " WHERE " & parWhere
        End If

        Data.DeleteAll()
        CarregaSQL((strSQL), locDataBase, locDataBaseODBC, Data)

        Selecionar = True

    End Function

    ''' <summary>
    ''' Visits each row from the first, adds that row's statement for the current Servico to the
    ''' block, and sends the block in pieces. It returns True only when every row was built and
    ''' every piece was sent.
    ''' </summary>
    Public Function Executar() As Boolean

        Dim rsExecuta As VBLibrary.DAORecordset
        Dim lngQuantidade As Integer
        Dim i As Integer

        Const PROCEDIMENTO As String = "Executar"

        'Ajusta o retorno padrão
        Executar = False

        ' Any runtime error jumps to TrataErro, which ends the function with the default False.
        On Error GoTo TrataErro

        i = 0
        If locUsaBarraProgresso Then
            lngQuantidade = cDados.Count
            glfBarraProgresso = New SULibrary.clsProgresso
            With glfBarraProgresso
                .BarraProgressoVisivel = True
                .BotaoCancela = False
                .TipoImagem = enuImagemProgresso.integraImagem
                .Titulo = "Aguarde"
                .Mensagem(1) = "Executando consulta"
                .ValorMinimo = 0
                .ValorMaximo = 100
                .Valor = 0
            End With
            glfBarraProgresso.MostraJanela()
        End If

        cDados.MoveFirst()
        ' Clearing both caches means a run never reuses columns or statements left over from an
        ' earlier run.
        locCamposTabela = ""
        locBlocoSQL = ""

        Do While Not cDados.EOF

            If locUsaBarraProgresso Then
                i = i + 1
                ' Percentage done, using integer division. For example, row 3 of 8 gives 300 \ 8 =
                ' 37.
                glfBarraProgresso.Valor = i * 100 \ lngQuantidade
            End If

            Select Case Servico
                Case enumContainerDBServico.enuInsert
                    If Not funInsereRegistro() Then
                        Exit Function
                    End If
                ' Updates, upserts and insert-if-missing all go through funAtualizaRegistro, which
                ' decides the statement for each row.
                Case enumContainerDBServico.enuUpdate, enumContainerDBServico.enuUpdateInsert, enumContainerDBServico.enuSomenteInsert
                    If Not funAtualizaRegistro() Then
                        Exit Function
                    End If
                Case enumContainerDBServico.enuDelete
                    If Not funApagaRegistro() Then
                        Exit Function
                    End If
            End Select

            ' After a successful send the block is emptied. DoEvents lets the UI repaint between
            ' batches.
            If VBLibrary.VB6Methods.Len6(locBlocoSQL) >= glfTamanhoBlocoSQL Then
                If Not supCreateRecordset(locBlocoSQL, 512, locDataBase, locDataBaseODBC, TipoRecordset.enuTipoInternoPassThrough, locPlataforma, rsExecuta) Then
                    Exit Function
                Else
                    locBlocoSQL = ""
                    VBLibrary.VB6Methods.DoEvents6()
                End If
            End If

            cDados.MoveNext()

        Loop

        ' Sends the remainder, which stayed below the size limit.
        If VBLibrary.VB6Methods.Len6(locBlocoSQL) > 0 Then
            If Not supCreateRecordset(locBlocoSQL, 512, locDataBase, locDataBaseODBC, TipoRecordset.enuTipoInternoPassThrough, locPlataforma, rsExecuta) Then
                Exit Function
            End If
        End If

        If locUsaBarraProgresso Then
            glfBarraProgresso.EscondeJanela()
            glfBarraProgresso = Nothing
        End If

        Executar = True

        Exit Function

TrataErro:

    End Function
	
	Private Sub subAssociaDB(ByVal parDatabaseODBC As VBLibrary.DAODatabase)
		
		locDataBaseODBC = parDatabaseODBC
		
	End Sub
	
    ''' <summary>
    ''' The table and platform are stored before subInicializar, because the structure query there
    ''' reads them.
    ''' </summary>
    Public Sub InicializarDB(ByVal parTabela As String, ByVal parDatabaseODBC As VBLibrary.DAODatabase, Optional ByVal parPlataforma As Short = 2)

        locTabela = parTabela
        locPlataforma = parPlataforma
        subAssociaDB(parDatabaseODBC)
        subInicializar()

    End Sub
	
	Public ReadOnly Property Data() As SULibrary.clsContainer
        Get

            Data = cDados

        End Get
	End Property
	
    Public Property Servico() As enumContainerDBServico
        Get

            Servico = locServico

        End Get
        Set(ByVal Value As enumContainerDBServico)

            locServico = Value

        End Set
    End Property
	
    ''' <summary>
    ''' "WHERE 1 = 2" returns no rows, only the column layout. Identity columns are marked after the
    ''' fields exist. Then one blank row is added so fields can be set right away.
    ''' </summary>
    Private Sub subInicializar()

        'Cria estrutura de campos do objeto.
        Dim rsCriaEstrutura As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT * FROM " & locTabela & " WHERE 1 = 2", 512, locDataBase, locDataBaseODBC, TipoRecordset.enuSomenteLeitura, locPlataforma, rsCriaEstrutura) Then
            Exit Sub
        End If

        cDados.LoadFieldsFromRecordset(rsCriaEstrutura)
        zzzTrataCamposIncrementaveis()
        cDados.Insert()

    End Sub
	
    ''' <summary>
    ''' The column list is computed once per run and reused for the other rows. Only the values are
    ''' rebuilt for each row.
    ''' </summary>
    Private Function funInsereRegistro() As Boolean

        Dim strSQL As String = ""

        strSQL = "INSERT INTO " & locTabela

        If locCamposTabela = "" Then
            locCamposTabela = getCampos()
        End If

        If locUsaNomeCamposInsert Then
            strSQL = strSQL & " (" & locCamposTabela & ")"
        End If

        strSQL = strSQL & " VALUES ("
        strSQL = strSQL & getValoresInsert() & ")"
        locBlocoSQL = locBlocoSQL & (supConverteSQL((strSQL), 0, glbPlataforma) & ";")

        funInsereRegistro = True

    End Function

    ''' <summary>
    ''' For enuUpdateInsert and enuSomenteInsert, it first checks whether a row with the current key
    ''' exists; if none is found, it inserts instead. With enuSomenteInsert, an existing row is left
    ''' unchanged. Plain enuUpdate never checks and always produces an UPDATE.
    ''' </summary>
    Private Function funAtualizaRegistro() As Boolean

        Dim strWhere As String = ""
        Dim strSQL As String = ""
        Dim rsVerificacao As VBLibrary.DAORecordset
        Dim blnInsert As Boolean = False

        funAtualizaRegistro = False

        If Servico = enumContainerDBServico.enuUpdateInsert Or Servico = enumContainerDBServico.enuSomenteInsert Then
            strWhere = "SELECT 1 FROM " & locTabela
            ' With no key fields, the check covers the whole table, so any existing row leads to
            ' the update branch.
            If CamposChave <> "" Then
                strWhere = strWhere & " WHERE " & getValoresWhere()
            End If
            If Not supCreateRecordset(strWhere, 0, locDataBase, locDataBaseODBC, TipoRecordset.enuSomenteLeitura, locPlataforma, rsVerificacao) Then
                Exit Function
            Else
                blnInsert = rsVerificacao.EOF
                rsVerificacao.Close()
                rsVerificacao = Nothing
            End If
        End If

        If Not blnInsert Then
            If Servico <> enumContainerDBServico.enuSomenteInsert Then
                strSQL = "UPDATE " & locTabela & " SET "
                strSQL = strSQL & getValoresUpdate()
                If locCamposChave <> "" Then
                    strSQL = strSQL & " WHERE " & getValoresWhere()
                End If
                locBlocoSQL = locBlocoSQL & (supConverteSQL((strSQL), 0, 2) & ";")
            End If
        Else
            If Not funInsereRegistro() Then Exit Function
        End If

        funAtualizaRegistro = True

    End Function

    ''' <summary>
    ''' Without key fields, the DELETE has no WHERE, so it removes every row of the table.
    ''' </summary>
    Private Function funApagaRegistro() As Boolean

        Dim strSQL As String = ""

        strSQL = "DELETE FROM " & locTabela
        If locCamposChave <> "" Then
            strSQL = strSQL & " WHERE " & getValoresWhere()
        End If
        locBlocoSQL = locBlocoSQL & (supConverteSQL((strSQL), 0, 2) & ";")

        funApagaRegistro = True

    End Function

    Private Function funNovoIdTabela(ByVal parTabela As String) As Integer

        'Retorna o próximo Id de uma tabela

        funNovoIdTabela = 0

    End Function
	
End Class
