' Looks up single values from the almoxarifado database (descriptions, names, flags, codes and
' dates) by key, for use by other code. Most functions build SQL into the shared glbSQL string,
' open a snapshot with supCreateRecordset, read the first row if there is one, and close the
' recordset. Each function sets a default return first, so a missing row, a failed open or a
' runtime error leaves that default in place. Runtime errors jump to a local handler that shows a
' translated error message with supSMsgBox and then leaves the function.
' funProcuraDsUnidadeMaterial instead uses clsQuery with a numbered placeholder, and
' funProcuraEntradaSaida runs no query.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modPROCURA


	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
	Public Function funProcuraDsOrgao(ByVal parnrRequisicao As String, ByVal parcdAlmoxarifado As Short) As String
		' Any runtime error in the query or field reads goes to the handler, and the caller gets
		' an empty string.
		On Error GoTo TR001_Total
		Dim rsRecordSet As VBLibrary.DAORecordset
		funProcuraDsOrgao = ""
		
		' The join links each requisition to its location through the reduced location code; the
		' rest of the statement is added step by step below.
		glbSQL = "SELECT LOCALIZACAO.cdLocalizacao, LOCALIZACAO.dsLocalizacao " & "FROM REQUISICAO inner join LOCALIZACAO on"
		glbSQL = glbSQL & " LOCALIZACAO.cdLocalReduzido = REQUISICAO.cdLocalReduzido"
        ' When this global option is on, the location row must also match the year of the
        ' requisition's movement date, so a location code reused across years resolves to the
        ' right year's description.
        If glbInControlaOrgaoAnoCM = True Then
            glbSQL = glbSQL & " and Localizacao.dtAno = year(Requisicao.dtMovimento) "
        End If
        ' Single quotes in the requisition number are doubled so the value stays inside its SQL
        ' string literal.
        glbSQL = glbSQL & " WHERE nrRequisicao = '" & Replace(parnrRequisicao, "'", "''") & "' AND cdalmoxarifado = " & parcdAlmoxarifado
        ' GROUP BY collapses duplicate location rows produced by the join, so the first row read
        ' is one distinct location.
        glbSQL = glbSQL & " GROUP BY LOCALIZACAO.cdLocalizacao, LOCALIZACAO.dsLocalizacao "

        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, rsRecordSet) Then Exit Function

        If rsRecordSet.EOF = False Then
            ' The result joins code and description with " - ", for example code 12 and
            ' description "Obras" give "12 - Obras".
            funProcuraDsOrgao = rsRecordSet.Fields("cdLocalizacao").Value & " - " & rsRecordSet.Fields("dsLocalizacao").Value
        End If

        rsRecordSet.Close()

        Exit Function
TR001_Total: 
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
    End Function

    Public Function funProcuraDsUnidadeMaterial(ByVal pcdMaterial As Integer) As String
        ' Using disposes the query object on both the early Return inside the block and the normal
        ' exit.
        Using suQuery As New clsQuery("", Nothing)

            suQuery.Append("SELECT dsUnidadeMedida FROM Produto, UnidadeMedida")
            suQuery.Append(" WHERE Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida")
            ' The material code fills the {0} placeholder of the appended text.
            suQuery.Append(" AND cdMaterial = {0}", pcdMaterial)

            suQuery.Open("", -1)

            If suQuery.HasRecords Then
                ' The first row's unit description is returned; with no row, execution falls
                ' through to String.Empty after the block.
                Return suQuery("dsUnidadeMedida").AsString
            End If

        End Using

        Return String.Empty

    End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcuraDsUnidadeMedida(ByVal parCodigo As Short) As String 
		
		On Error GoTo TR001_Total


		Dim lRs As VBLibrary.DAORecordset 
		' The default here is a single space, not an empty string, so callers see " " when no unit
		' matches or the query fails.
		funProcuraDsUnidadeMedida = " "
		
		' The numeric code is concatenated directly into the WHERE clause.
		If Not supCreateRecordset("SELECT dsUnidadeMedida " & " FROM Unidademedida where cdUnidadeMedida = " & parCodigo, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		' RecordCount is used as the row test here, while other functions in the module test EOF.
		If lRs.RecordCount > 0 Then
			funProcuraDsUnidadeMedida = lRs.fields("dsUnidadeMedida").Value
		End If 
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcuradtEmissao(ByVal parcdAlmoxarifado As Short, ByVal parnrRequisicao As String) As String 
		
		On Error GoTo TR001_Total


		Dim lRs As VBLibrary.DAORecordset 
		funProcuradtEmissao = "" 
		
		' The requisition number is quoted with doubled apostrophes, and the warehouse code is
		' appended as a number.
		glbSQL = "SELECT dtRequisicao" & " FROM Requisicao WHERE nrRequisicao = '" & Replace(parnrRequisicao, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function

        If lRs.EOF = False Then
            ' The date field is returned as a string through the implicit conversion allowed by
            ' Option Strict Off.
            funProcuradtEmissao = lRs.fields("dtRequisicao").Value
        End If

        lRs.Close()

        Exit Function
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraDtMovimento(pcdAlmoxarifado As Short) As Date
        Dim Rs As VBLibrary.DAORecordset

        ' The default is today's date, set before the error handler is armed, so an empty table, a
        ' failed open or an error all return today.
        funProcuraDtMovimento = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

        On Error GoTo TR001_Total

        glbSQL = "SELECT * FROM DataMovimento WHERE cdAlmoxarifado = " & pcdAlmoxarifado

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, Rs) Then Exit Function

        If Not Rs.EOF Then
            ' DateDiff counts days from the stored movement date to today. A negative count means
            ' the stored date is in the future, so today is returned instead. For example, a
            ' stored date two days ahead gives -2 and returns today, while a stored date seven
            ' days back gives 7 and returns the stored date.
            If VB6VariantMethods.DateDiff6("d", Rs.fields("dtMovimento").Value, VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                funProcuraDtMovimento = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
            Else
                funProcuraDtMovimento = VB6Methods.Format6(Rs.fields("dtMovimento").Value, "dd/mm/yyyy", 0, 0)
            End If
        End If

        Rs.Close()

        Exit Function

TR001_Total: 

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcuraEntradaSaida(ByVal parcdOperacao As Short) As String 
		
		On Error GoTo TR001_Total
		
		' Maps an operation code to "E" (entry) or "S" (exit). A code not listed leaves the String
		' result unassigned, so the caller receives Nothing.
		Select Case parcdOperacao
			Case 0 'DEVOLUcAO DE MATERIAL
				funProcuraEntradaSaida = "E"
			Case 1 'SAnDA DE ALMOXARIFADO
				funProcuraEntradaSaida = "S"
			Case 2 'SAnDA POR TRANSFERcNCIA
				funProcuraEntradaSaida = "S"
			Case 3 'ENTRADA POR RETORNO
				funProcuraEntradaSaida = "E"
			Case 4 'SAnDA POR ALIENAcNCIA
				funProcuraEntradaSaida = "S"
			Case 5 'SAnDA POR INVALIDAcNCIA
				funProcuraEntradaSaida = "S"
			Case 6 'ENTRADA POR COMPRA
                funProcuraEntradaSaida = "E"
            Case 7 'ENTRADA POR DOAcNCIA
                funProcuraEntradaSaida = "E"
			Case 8 'ENTRADA POR CANCELAMENTO
                funProcuraEntradaSaida = "E"
            Case 9 'SAÍDA POR VENCIMENTO OU DETERIORAÇÃO
                funProcuraEntradaSaida = "S"
            Case 15 'SAÍDA POR VENDA
                funProcuraEntradaSaida = "S"
        End Select
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	''' <summary>
	''' Tells whether any movement exists in the warehouse for materials whose classification starts
	''' with pcdClassificacao. It returns -1 (True converted to Short) when found and 0 otherwise.
	''' </summary>
	Public Function funProcuraFilhoMovto(ByVal pcdClassificacao As String, ByVal pcdAlmoxarifado As Short, ByVal pDataMovimento As Date, ByVal pDataFinal As Date) As Short
		Dim rs, rsSubItens As VBLibrary.DAORecordset

        funProcuraFilhoMovto = 0

		On Error GoTo TR001_Total

		glbSQL = "SELECT Produto.cdMaterial"
		glbSQL = glbSQL & " FROM Classificacao, Produto, Movimento"
		glbSQL = glbSQL & " WHERE Classificacao.cdClasseReduzido = Produto.cdClasseReduzido "
        glbSQL = glbSQL & " AND Produto.cdMaterial = Movimento.cdMaterial"
        glbSQL = glbSQL & " AND Movimento.cdAlmoxarifado= " & CStr(pcdAlmoxarifado)
        ' The trailing * is the Like wildcard, so the classification is matched as a prefix and
        ' covers all of its child classifications.
        glbSQL = glbSQL & " AND cdClassificacao Like '" & Replace(pcdClassificacao, "'", "''") & "*'"
        ' Dates are written as #mm/dd/yyyy# literals, which the database reads in month/day order
        ' whatever the local format is.
        glbSQL = glbSQL & " AND dtMovimento >= #" & VB6Methods.Format6(VB6Methods.CDate6(pDataMovimento), "mm/dd/yyyy", 0, 0) & "# "

        ' A final date equal to #12/30/1899# is treated as absent. The window then ends before the
        ' same day one month later, so starting on day 15 with no final date covers through day 14
        ' of the next month.
        If pDataFinal <> #12/30/1899# Then
            glbSQL = glbSQL & " AND dtMovimento <= #" & VB6Methods.Format6(VB6Methods.CDate6(pDataFinal), "mm/dd/yyyy", 0, 0) & "# "
        Else
            glbSQL = glbSQL & " AND dtMovimento < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, VB6Methods.CDate6(pDataMovimento)), "mm/dd/yyyy", 0, 0) & "# "
        End If

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, RS) Then Exit Function

		' If the date window finds nothing, a second query checks the whole calendar month of
		' pDataMovimento. This also catches movements earlier in that month than the start date.
		If Not RS.EOF Then
			funProcuraFilhoMovto = True
		Else
			glbSQL = "SELECT Produto.cdMaterial"
			glbSQL = glbSQL & " FROM Classificacao, Produto, Movimento"
			glbSQL = glbSQL & " WHERE Classificacao.cdClasseReduzido = Produto.cdClasseReduzido "
			glbSQL = glbSQL & " AND Produto.cdMaterial = Movimento.cdMaterial"
			glbSQL = glbSQL & " AND Movimento.cdAlmoxarifado= " & CStr(pcdAlmoxarifado)
			glbSQL = glbSQL & " AND cdClassificacao Like '" & Replace(pcdClassificacao, "'", "''") & "*'"
			' Format with "yyyy" and "mm" yields the year and month as text. Leading zeros in the
			' month still compare as numbers in the SQL.
			glbSQL = glbSQL & " AND YEAR(dtMovimento) = " & VB6Methods.Format6(VB6Methods.CDate6(pDataMovimento), "yyyy", 0, 0)
			glbSQL = glbSQL & " AND MONTH(dtMovimento) = " & VB6Methods.Format6(VB6Methods.CDate6(pDataMovimento), "mm", 0, 0)
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, rsSubItens) Then Exit Function
			
			If Not rsSubItens.EOF Then
				funProcuraFilhoMovto = True
			End If
			rsSubItens.Close()
		End If
		
		RS.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcurainEstocavel(ByVal pcdMaterial As Integer) As Short 
		
		On Error GoTo TR001_Total


		Dim lRs As VBLibrary.DAORecordset 
		' False converts to 0 in this Short result. The flag column's value is returned as is when
		' the product exists.
		funProcurainEstocavel = False
		
		glbSQL = "SELECT inEstocavel FROM Produto where"
		glbSQL = glbSQL & " cdMaterial = " & pcdMaterial
		
		' Unlike most lookups here, this one passes 512 as the option argument to
		' supCreateRecordset.
		If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If lRs.RecordCount > 0 Then
			funProcurainEstocavel = lRs.fields("inEstocavel").Value
		End If 
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcurainLocalFisico(ByVal pcdMaterial As Integer) As Short 
		
		On Error GoTo TR001_Total


		Dim lRs As VBLibrary.DAORecordset 
		funProcurainLocalFisico = False
		
		' Same pattern as funProcurainEstocavel, but it reads the physical-location control flag
		' and tests EOF instead of RecordCount.
		If Not supCreateRecordset("SELECT inControleLocalFisico FROM Produto WHERE cdMaterial = " & pcdMaterial, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If Not lRs.EOF Then
			funProcurainLocalFisico = lRs.fields("inControleLocalFisico").Value
		End If 
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	'UPGRADE_NOTE: TR001 was upgraded into TR001_Total. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="542E02B3-1D82-4E71-B7D8-26B500511676"'
Public Function funProcurainVencimento(ByVal pcdMaterial As Integer) As Short 
		
		On Error GoTo TR001_Total


		Dim lRs As VBLibrary.DAORecordset 
		funProcurainVencimento = False
		
		' Reads the expiry-control flag of the product, with 0 when the product is missing or an
		' error occurs.
		If Not supCreateRecordset("SELECT inControleVencimento FROM Produto WHERE cdMaterial = " & pcdMaterial, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If Not lRs.EOF Then
			funProcurainVencimento = lRs.fields("inControleVencimento").Value
		End If 
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraItemMaterial(ByVal parCodigo As String) As String
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A37E-C6CF2AE3811C"'
		Dim RS As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuraItemMaterial = ""
		' Val takes the leading number of the text, so "12abc" searches item 12, while empty or
		' non-numeric text returns "" with no query.
		If Val(parCodigo) = 0 Then Exit Function
		
		glbSQL = "SELECT dsItemMaterial FROM ItemdeMaterial WHERE CdItemMaterial = " & Val(parCodigo)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, RS) Then Exit Function
		
		If Not RS.EOF Then
			funProcuraItemMaterial = RS.fields("dsItemMaterial").Value
		End If
		
		RS.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		Exit Function
		Resume
		
	End Function

	''' <summary>
	''' Returns -1 if the LocalFisico table has at least one row and 0 if it is empty, and never
	''' inspects any column.
	''' </summary>
	Public Function funProcuraLocalFisico() As Short
		Dim rs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuraLocalFisico = False
		
		glbSQL = "SELECT * FROM LocalFisico"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, rs) Then Exit Function
		
		If Not rs.EOF Then
			funProcuraLocalFisico = True
		End If
		
		rs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraLocalFisicoMaterial(ByVal pcdMaterial As Integer) As Short
		On Error GoTo TR001_Total
		
		funProcuraLocalFisicoMaterial = 0
		
		glbSQL = "SELECT inControleLocalFisico, cdLocalFisico FROM Produto WHERE cdMaterial = " & pcdMaterial

        ' No recordset argument is passed here, and the row is read afterward from the module-wide
        ' glbSnapShot rather than from a local variable.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF = False Then
            ' A product under physical-location control returns 0. Otherwise its fixed
            ' cdLocalFisico is returned, so 0 also means no row or an error.
            If glbSnapShot.fields("inControleLocalFisico").Value = True Then
                funProcuraLocalFisicoMaterial = 0
            Else
                funProcuraLocalFisicoMaterial = glbSnapShot.fields("cdLocalFisico").Value
            End If

        End If

        glbSnapShot.Close()

        Exit Function

TR001_Total: 

        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        Exit Function
        Resume

    End Function

	Public Function funProcuraLocalRequisicao(ByVal pcdAlmoxarifado As Short, ByVal pnrRequisicao As String) As Integer
		Dim lRs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		' False gives 0 in the Integer result, which stands for no requisition found.
		funProcuraLocalRequisicao = False
		
		glbSQL = "SELECT cdLocalReduzido FROM Requisicao"
		glbSQL = glbSQL & " WHERE nrRequisicao = '" & Replace(pnrRequisicao, "'", "''") & "'"
		glbSQL = glbSQL & " AND cdAlmoxarifado = " & CStr(pcdAlmoxarifado)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If Not lRs.EOF Then
			' The reduced location code of the requisition is returned as stored.
			funProcuraLocalRequisicao = lRs.fields("cdLocalReduzido").Value
		End If
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraMaterialAF(ByVal parCodigo As String) As Short
		Dim lRs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuraMaterialAF = False
		
		glbSQL = "SELECT * FROM Material WHERE"
		' Val turns the text code into a number. The result is -1 when at least one Material row
		' has that code and 0 otherwise.
		glbSQL = glbSQL & " cdMaterial = " & Val(parCodigo)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If lRs.RecordCount > 0 Then
			funProcuraMaterialAF = True
		End If
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraNaTipoLogradouro(ByVal pcdTipoLogradouro As String) As String
		Dim lRs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuraNaTipoLogradouro = ""
		
		glbSQL = "SELECT naTipoLogradouro FROM TipoLogradouro where"
		' The type code arrives as text and is passed through Val, so non-numeric text searches
		' for code 0.
		glbSQL = glbSQL & " cdTipoLogradouro = " & Val(pcdTipoLogradouro)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If lRs.RecordCount > 0 Then
			funProcuraNaTipoLogradouro = lRs.fields("naTipoLogradouro").Value
		End If
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuraNmBairro(ByVal pcdPais As Short, ByVal pcdUF As Short, ByVal pcdMunicipio As Integer, ByVal pcdBairro As Short) As String
		Dim lRs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuraNmBairro = ""
		
		' A neighbourhood is identified by all four parts of the key (country, state, municipality
		' and neighbourhood code), and each is appended as a number.
		glbSQL = "SELECT nmBairro FROM Bairro"
		glbSQL = glbSQL & " WHERE cdPais = " & CStr(pcdPais)
		glbSQL = glbSQL & " and cdUF = " & CStr(pcdUF)
		glbSQL = glbSQL & " and cdMunicipio = " & CStr(pcdMunicipio)
		glbSQL = glbSQL & " and cdBairro = " & CStr(pcdBairro)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If Not lRs.EOF Then
			funProcuraNmBairro = lRs.fields("nmBairro").Value
		End If
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

	Public Function funProcuranmFantasia(ByVal pcdFornecedor As Integer) As String
		Dim lRs As VBLibrary.DAORecordset
		
		On Error GoTo TR001_Total
		
		funProcuranmFantasia = ""
		
		' Returns the supplier's trade name, or "" when the supplier code has no row.
		glbSQL = "SELECT nmFantasia FROM Fornecedor WHERE cdFornecedor = " & CStr(pcdFornecedor)
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.eSnapShot, glbPlataforma, lRs) Then Exit Function
		
		If Not lRs.EOF Then
			funProcuranmFantasia = lRs.fields("nmFantasia").Value
		End If
		
		lRs.Close
		
		Exit Function
		
TR001_Total: 
		
		supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
		
	End Function

End Module
