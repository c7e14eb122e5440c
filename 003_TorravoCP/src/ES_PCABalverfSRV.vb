' Serves the trial balance as an ADO recordset for one unit group or for all units.
' ObterRecordSetBalanceteVerificacao turns its parameter into a parenthesised list of unit codes.
' CarregaValores asks ES_PCABalVerfDAO for the rows and copies them into a container with a fixed
' field layout, unsigned amounts and a running record number, and that container is converted to
' ADO. InitDatabase hands an INI path to clsIAGlobals for database setup.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports SULibrary

<System.Runtime.InteropServices.ProgId("CPRel.ES_PCABalverfSRV")> _
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> _
<VBLibrary.VB6ObjectAttribute("CPRel.ES_PCABalverfSRV")> Public Class ES_PCABalverfSRV
	
	''' <summary>
	''' Shared instance, used here only by InitDatabase.
	''' </summary>
	Private objIAGlobals As New clsIAGlobals
	
	''*************************************************************
	''----- Retorna o objeto principal de dados (Container) -----
	''*************************************************************
	
	Private Function CarregaValores(ByVal parListaUGs As String, ByRef parListaContas As clsContainer) As Boolean
		
		Dim objDAO As ES_PCABalVerfDAO
		Dim rstLista As clsContainer
		Dim intCount As Integer
		
		' The caller's container is replaced and its fields declared before the DAO is called, so
		' a failed load still leaves an empty container with this layout.
		parListaContas = New clsContainer
		
		Call parListaContas.AddField("IdNumRegistro", enuContainerDataType.CTN_STR)
		Call parListaContas.AddField("CodigoUnidadeGestora", enuContainerDataType.CTN_STR)
		Call parListaContas.AddField("CodigoContabil", enuContainerDataType.CTN_STR)
		Call parListaContas.AddField("IndicadorSuperavitFinanceiro", enuContainerDataType.CTN_STR)
		Call parListaContas.AddField("SaldoInicial", enuContainerDataType.CTN_DBL)
		Call parListaContas.AddField("NaturezaSaldoInicial", enuContainerDataType.CTN_STR)
		Call parListaContas.AddField("MovimentoDebito", enuContainerDataType.CTN_DBL)
		Call parListaContas.AddField("MovimentoCredito", enuContainerDataType.CTN_DBL)
		Call parListaContas.AddField("SaldoFinal", enuContainerDataType.CTN_DBL)
		Call parListaContas.AddField("NaturezaSaldoFinal", enuContainerDataType.CTN_STR)
		
		objDAO = New ES_PCABalVerfDAO

		' rstLista is filled by the DAO only when it returns True, so it is read only inside this
		' branch.
		If objDAO.CarregaValores(parListaUGs, rstLista) Then
			intCount = 0
			Do While Not rstLista.EOF
				
				intCount = intCount + 1
				
				Call parListaContas.Insert()
				
				' Records are numbered from 1 in the DAO's order of unit, code and indicator.
				parListaContas.FieldByName("idNumRegistro").AsInteger = intCount
				parListaContas.FieldByName("CodigoUnidadeGestora").AsString = rstLista.FieldByName("CodigoUnidadeGestora").AsString
				parListaContas.FieldByName("CodigoContabil").AsString = rstLista.FieldByName("CodigoContabil").AsString
				parListaContas.FieldByName("IndicadorSuperavitFinanceiro").AsString = rstLista.FieldByName("IndicadorSuperavitFinanceiro").AsString
				' Abs6 drops the sign so every amount is shown as positive and direction is
				' carried by the D/C nature columns, e.g. -250 becomes 250 next to nature C.
				parListaContas.FieldByName("SaldoInicial").AsCurrency = VB6Methods.Abs6(rstLista.FieldByName("SaldoInicial").AsCurrency)
				parListaContas.FieldByName("NaturezaSaldoInicial").AsString = rstLista.FieldByName("NaturezaSaldoInicial").AsString
				parListaContas.FieldByName("MovimentoDebito").AsCurrency = VB6Methods.Abs6(rstLista.FieldByName("MovimentoDebito").AsCurrency)
				parListaContas.FieldByName("MovimentoCredito").AsCurrency = VB6Methods.Abs6(rstLista.FieldByName("MovimentoCredito").AsCurrency)
				parListaContas.FieldByName("SaldoFinal").AsCurrency = VB6Methods.Abs6(rstLista.FieldByName("SaldoFinal").AsCurrency)
				parListaContas.FieldByName("NaturezaSaldoFinal").AsString = rstLista.FieldByName("NaturezaSaldoFinal").AsString
				
				rstLista.MoveNext()
				
			Loop 
			
			rstLista = Nothing
			
			CarregaValores = True

		End If
		
	End Function
	
	''*************************************************************
	''----- Inicializa globais -----
	''*************************************************************
	
	Public Function InitDatabase(ByVal parINI As String)
		
		' The three extra arguments are fixed values passed through unchanged.
		Call objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)
		
	End Function
	
	''*************************************************************
	''----- Retorna o recordset dos dados -----
	''*************************************************************
	
	Public Function ObterRecordSetBalanceteVerificacao(ByVal parUG As Integer, ByRef parListaContas As ADODB.Recordset) As Boolean
		
		Dim objCont As clsContainer
		Dim objAdo As clsContainerToADORecordSet
		Dim rstGrupoUG As DAORecordset
		Dim inGrupoUnidadeGestora As String
		Dim strCodUG As String
		
		objAdo = New clsContainerToADORecordSet
		inGrupoUnidadeGestora = ""
		
		' The value 9999 gathers every unit with a code below 8000 into a comma-separated list
		' such as 101,102,205.
		If parUG = 9999 Then
			If supConsultaSQL("SELECT cdUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora < 8000", 0, glbDatabaseMvtoODBC, rstGrupoUG) Then
				Do While Not rstGrupoUG.EOF
					If Trim(inGrupoUnidadeGestora) <> "" Then
						inGrupoUnidadeGestora = inGrupoUnidadeGestora & ","
					End If
					inGrupoUnidadeGestora = inGrupoUnidadeGestora & rstGrupoUG("cdUnidadeGestora").Value
					Call rstGrupoUG.MoveNext()
				Loop 
			Else
				Exit Function
			End If
		Else
			' Any other value is looked up as a group code, and supCreateRecordset leaves the
			' result in glbSnapShot, which is read below.
			If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpSnapShot, glbPlataforma) Then
				Exit Function
			End If
			If Not glbSnapShot.EOF Then
				inGrupoUnidadeGestora = glbSnapShot("inGrupoUnidadeGestora").Value
			Else
				' When no group row matches, the parameter itself is used as a single unit, e.g.
				' 101 gives (101).
				inGrupoUnidadeGestora = "(" & parUG & ")"
			End If
		End If
		' Text containing "(" is taken as already parenthesised; any other text is wrapped, e.g.
		' 101,102 becomes (101,102), matching what the DAO appends after IN.
		If InStr(1, inGrupoUnidadeGestora, "(") <> 0 Then
			strCodUG = inGrupoUnidadeGestora
		Else
			strCodUG = "(" & inGrupoUnidadeGestora & ")"
		End If

		If CarregaValores(strCodUG, objCont) Then
			' An empty container gets one blank row before conversion, so the caller gets a
			' recordset with one row.
			If objCont.EOF Then
				objCont.Insert()
			End If
			parListaContas = objAdo.Convert(objCont, False)
			objAdo = Nothing
			
			ObterRecordSetBalanceteVerificacao = True
		End If
		
	End Function
End Class
