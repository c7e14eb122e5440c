' Builds work tables that a document reads from. Each routine checks that its FDWORK table exists
' in the company database and creates it if not. It then clears and refills the table, opens a
' snapshot over it and stores that snapshot in glbMatrizSnapShot at index UBoundGlbMatrizSnapShot.
' Query_34 fills its single row itself from a lookup of the employee's birth municipality. The
' other routines pass the filling to Query_CTS_Monta, Query_CTC_Valor_Monta or Query_CTR_Monta.
' Query_CTS and Query_CTR share the per-user tables FDWORK35_, FDWORK36_ and FDWORK37_, so
' whichever of them creates a table first decides its column types.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Public Module modDOCUMENT
	
	
	''' <summary>
	''' Fills FDWORK34 with the birth municipality name of the employee current in
	''' snpFuncionarioHabilita and opens it as a snapshot. The table name carries no user code, so
	''' every caller uses the same table.
	''' </summary>
	Private Sub Query_34()
		Dim sSQL As String
		Dim rs As DAORecordset
		Dim vMunicipioNasc As String
		Dim bACN As Boolean
		vMunicipioNasc = ""
		
        ' When the existence check returns False the table is created. Either way its rows are
        ' deleted next, so afterwards the table holds only the row inserted below.
        bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK34" & "", "", "", 0)
		If Not bACN Then
			
			sSQL = "CREATE" & " TABLE " & "FDWORK34" & " ("
			sSQL = sSQL & "nmMunicipioNasc TEXT (40)"
			sSQL = sSQL & ")"
			
			bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
		End If
		
		sSQL = "Delete * FROM FDWORK34"
		bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
		
		' The lookup runs against glbDatabase, not the company database that holds the work table.
		' The country and city codes are spliced in unquoted, so they must be numeric.
		sSQL = "Select Municipio.* FROM Municipio, UnidadeFederacao, Pais"
		sSQL = sSQL & " Where Pais.cdPais = " & snpFuncionarioHabilita("cdPaisNascimento").Value
		sSQL = sSQL & " and Pais.cdPais = UnidadeFederacao.cdPais"
		
		' The birth state may be stored as a numeric code or as an abbreviation. A numeric value
		' such as 35 is matched against cdUF. A value such as SP is matched against sgUF as a
		' quoted literal, with any single quote doubled.
		If VB6Methods.IsNumeric6(snpFuncionarioHabilita("SgEstadoNascimento").Value) Then
			sSQL = sSQL & " and UnidadeFederacao.cdUF  = " & snpFuncionarioHabilita("SgEstadoNascimento").Value
		Else
			sSQL = sSQL & " and UnidadeFederacao.sgUF  = '" & Replace(snpFuncionarioHabilita("SgEstadoNascimento").Value & "", "'", "''") & "'"
		End If
		
		sSQL = sSQL & " and Municipio.cdPais = Pais.cdPais"
		sSQL = sSQL & " and Municipio.cdUF = UnidadeFederacao.cdUF"
		sSQL = sSQL & " and Municipio.cdMunicipio = " & snpFuncionarioHabilita("cdCidadeNascimento").Value
		
		' The name stays empty when the query fails or returns no rows, and a row with an empty
		' name is still inserted. With several matches, only the first row's name is used.
		vMunicipioNasc = ""
		If supCreateRecordset(sSQL, 0, glbDatabase, glbDatabaseODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
			If Not glbSnapShot.EOF Then
				vMunicipioNasc = glbSnapShot("nmMunicipio").Value
			End If
			
			glbSnapShot.Close()
		End If
		
		sSQL = "INSERT INTO " & "FDWORK34" & " ("
		sSQL = sSQL & "nmMunicipioNasc"
		sSQL = sSQL & ") Values ("
		' The name is written as a double-quoted literal, so embedded double quotes are doubled:
		' A"B becomes "A""B".
		sSQL = sSQL & """" & Replace(vMunicipioNasc, """", """""") & """"
		sSQL = sSQL & ")"
		
		bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
		
		
		sSQL = "Select * FROM FDWORK34"
		
		' rs is filled by this call. The slot in glbMatrizSnapShot is replaced only when the
		' select succeeds; otherwise it keeps what it held before.
		If supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs) Then
			glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
		End If
	End Sub
	
	''' <summary>
	''' Prepares three per-user tables for one report and opens the one chosen by parQuery as a
	''' snapshot.
	''' </summary>
	Public Sub Query_CTS(ByVal parQuery As Object, ByVal parOutroEmpregos As String, ByVal parContagemDiasPadraoINSS As Boolean, ByVal dadosSelecaoFuncionario As Seleciona, Optional parIdImprimeSeparadoTS As Boolean = False)
		
        Dim sSQL As String
		Dim bACN As Boolean
        Dim rs As DAORecordset
        Dim bNaoHaTabela As Boolean

        Try

            ' The flag becomes True as soon as the existence check returns True for any of the
            ' three tables. Only when it stays False are the tables cleared and refilled below.
            bNaoHaTabela = False

            ' The user code is appended to the name, so glbCdUsuario 7 gives FDWORK35_7 and each
            ' user gets separate rows.
            bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK35_" & CStr(glbCdUsuario) & "", "", "", 0)

            If Not bACN Then

                sSQL = "CREATE TABLE FDWORK35_" & CStr(glbCdUsuario) & " (" & "nrSequencia INTEGER," & "dsPeriodo TEXT (100)" & ")"

                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            Else
                bNaoHaTabela = True
            End If

            bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK36_" & CStr(glbCdUsuario) & "", "", "", 0)

            If Not bACN Then

                ' nrSomaDeducoes is DOUBLE here but Integer in Query_CTR's definition of the same
                ' table. Creation is skipped when the table is reported present, so the routine
                ' that creates it first fixes the column type.
                sSQL = "CREATE TABLE FDWORK36_" & CStr(glbCdUsuario) & " (" & "nrAno INTEGER," & "nrTempo DOUBLE," & "nrFalta Integer," & "nrLicenca Integer," & "nrSupenso Integer," & "nrOutros Integer," & "nrSomaDeducoes DOUBLE," & "nrTempoLiquidoAno DOUBLE," & "nrLicencaSemVcto Integer," & "nrDisponibilidade Integer" & ")"

                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            Else
                bNaoHaTabela = True
            End If

            bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK37_" & CStr(glbCdUsuario) & "", "", "", 0)

            If Not bACN Then

                sSQL = "CREATE TABLE FDWORK37_" & CStr(glbCdUsuario) & " (" & "nrTotalTempo DOUBLE, " & "dsTotalTempoExtenso MEMO, " & "dsTotalTempoDescritivo MEMO, " & "dtDataEmissao TEXT (10), " & "dsDataEmissao TEXT (23) " & ")"

                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            Else
                bNaoHaTabela = True
            End If


            ' Trace: if FDWORK36_7 was already reported present, the flag is True and nothing is
            ' deleted or rebuilt. The select below then reads the rows already in the tables.
            If Not bNaoHaTabela Then

                sSQL = "Delete * FROM FDWORK35_" & CStr(glbCdUsuario) & ""
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

                sSQL = "Delete * FROM FDWORK36_" & CStr(glbCdUsuario) & ""
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

                sSQL = "Delete * FROM FDWORK37_" & CStr(glbCdUsuario) & ""
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)


                ' Only the exact string "False" passes False. Any other value, including an empty
                ' string, passes True to Query_CTS_Monta.
                If parOutroEmpregos = "False" Then
                    Query_CTS_Monta(False, parContagemDiasPadraoINSS, parIdImprimeSeparadoTS, dadosSelecaoFuncionario)
                Else
                    Query_CTS_Monta(True, parContagemDiasPadraoINSS, parIdImprimeSeparadoTS, dadosSelecaoFuncionario)
                End If

            End If


            ' parQuery is an Object, compared late-bound under Option Strict Off. Values other
            ' than 35, 36 and 37 open nothing and leave glbMatrizSnapShot unchanged. FDWORK35_ is
            ' ordered by nrSequencia; the other two are selected with no ordering.
            Select Case parQuery

                Case Is = 35
                    sSQL = "Select * FROM FDWORK35_" & CStr(glbCdUsuario) & " order by nrSequencia"
                    bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                    If bACN Then
                        glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                    End If

                Case Is = 36
                    sSQL = "Select * FROM FDWORK36_" & CStr(glbCdUsuario) & ""
                    bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                    If bACN Then
                        glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                    End If

                Case Is = 37
                    sSQL = "Select * FROM FDWORK37_" & CStr(glbCdUsuario) & ""
                    bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                    If bACN Then
                        glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                    End If


            End Select

        Catch ex As Exception
            ' Any exception from creating, filling or opening the tables is caught here and
            ' reported through supSMsgBox with the translated error text. Nothing is rethrown to
            ' the caller.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
	
	''' <summary>
	''' Builds the per-user FDWORK41_ table, with a sequence number and six 30-character text
	''' columns, filled by Query_CTC_Valor_Monta for the given date range. It returns the table
	''' ordered by nrSequencia. There is no exception handler here, so errors reach the caller.
	''' </summary>
	Public Sub Query_CTC_Valor(ByVal parDataInicio As Object, ByVal pardataFim As Object)
		
		Dim bACN As Boolean
		Dim sSQL As String
		Dim rs As DAORecordset
        Dim bNaoHaTabela As Boolean

        bNaoHaTabela = False

        bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK41_" & CStr(glbCdUsuario) & "", "", "", 0)

        If Not bACN Then

            sSQL = "CREATE TABLE FDWORK41_" & CStr(glbCdUsuario) & " (" & "nrSequencia INTEGER," & "coluna0 TEXT (30)," & "coluna1 TEXT (30)," & "coluna2 TEXT (30)," & "coluna3 TEXT (30)," & "coluna4 TEXT (30)," & "coluna5 TEXT (30)" & ")"

            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

        Else
            ' As in Query_CTS, a table reported present is neither cleared nor refilled. The
            ' select below then returns its earlier rows regardless of parDataInicio and
            ' pardataFim.
            bNaoHaTabela = True
        End If

        If Not bNaoHaTabela Then


            sSQL = "Delete * FROM FDWORK41_" & CStr(glbCdUsuario) & ""
            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            Call Query_CTC_Valor_Monta(parDataInicio, pardataFim)

        End If

        ' The select runs whether or not the table was rebuilt, and the snapshot slot is set only
        ' if it succeeds.
        sSQL = "Select * FROM FDWORK41_" & CStr(glbCdUsuario) & " order by nrSequencia"
        bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

        If bACN Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
        End If

    End Sub
	
	''' <summary>
	''' Follows the same steps as Query_CTS over the same FDWORK35_, FDWORK36_ and FDWORK37_ tables.
	''' Here filling is done by Query_CTR_Monta with the certificate parameters, and there is no
	''' exception handler.
	''' </summary>
	Public Sub Query_CTR(ByVal parQuery As Short, ByVal parTipoCertidao As String, ByVal parOutroEmpregos As Boolean, ByVal pardtInicio As Object, ByVal pardataFim As Object, ByVal parFev28 As Boolean, ByVal parGrupo As Object)
		
		Dim sSQL As String
		Dim bACN As Boolean
        Dim rs As DAORecordset
        Dim bNaoHaTabela As Boolean

        bNaoHaTabela = False

        bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK35_" & CStr(glbCdUsuario) & "", "", "", 0)

        If Not bACN Then

            sSQL = "CREATE TABLE FDWORK35_" & CStr(glbCdUsuario) & " (" & "nrSequencia INTEGER," & "dsPeriodo TEXT (100)" & ")"

            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
        Else
            bNaoHaTabela = True
        End If

        bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK36_" & CStr(glbCdUsuario) & "", "", "", 0)

        If Not bACN Then

            ' Here nrSomaDeducoes is Integer, unlike the DOUBLE in Query_CTS. Whichever routine
            ' creates FDWORK36_ first decides the type for later calls from both.
            sSQL = "CREATE TABLE FDWORK36_" & CStr(glbCdUsuario) & " (" & "nrAno INTEGER," & "nrTempo DOUBLE," & "nrFalta Integer," & "nrLicenca Integer," & "nrSupenso Integer," & "nrOutros Integer," & "nrSomaDeducoes Integer," & "nrTempoLiquidoAno DOUBLE," & "nrLicencaSemVcto Integer," & "nrDisponibilidade Integer" & ")"

            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
        Else
            bNaoHaTabela = True
        End If

        bACN = AuditaBaseDados_AuditaDB("GP", "FDWORK37_" & CStr(glbCdUsuario) & "", "", "", 0)

        If Not bACN Then

            sSQL = "CREATE TABLE FDWORK37_" & CStr(glbCdUsuario) & " (" & "nrTotalTempo DOUBLE," & "dsTotalTempoExtenso MEMO," & "dsTotalTempoDescritivo MEMO," & "dtDataEmissao TEXT (10)," & "dsDataEmissao TEXT (23)" & ")"

            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)
        Else
            bNaoHaTabela = True
        End If


        If Not bNaoHaTabela Then

            sSQL = "Delete * FROM FDWORK35_" & CStr(glbCdUsuario) & ""
            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            sSQL = "Delete * FROM FDWORK36_" & CStr(glbCdUsuario) & ""
            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            sSQL = "Delete * FROM FDWORK37_" & CStr(glbCdUsuario) & ""
            bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma)

            ' parOutroEmpregos is already a Boolean here and is passed on unchanged, unlike the
            ' string test in Query_CTS.
            Call Query_CTR_Monta(parTipoCertidao, parOutroEmpregos, pardtInicio, pardataFim, parFev28, parGrupo)

        End If


        ' parQuery is a Short matched against 35, 36 and 37. Any other value opens no snapshot and
        ' leaves glbMatrizSnapShot as it was.
        Select Case parQuery

            Case 35
                sSQL = "Select * FROM FDWORK35_" & CStr(glbCdUsuario) & " order by nrSequencia"
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                If bACN Then
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                End If

            Case 36
                sSQL = "Select * FROM FDWORK36_" & CStr(glbCdUsuario) & ""
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                If bACN Then
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                End If

            Case 37
                sSQL = "Select * FROM FDWORK37_" & CStr(glbCdUsuario) & ""
                bACN = supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, rs)

                If bACN Then
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = rs
                End If
        End Select

    End Sub
End Module
