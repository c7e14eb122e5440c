' Removes every constraint, index and statistics object from the table named in parnmTabela by
' reading SQL Server system catalogs and running one drop statement per row found.
' funRemovePKTabela builds one query that classifies each index entry of the table and appends its
' foreign key constraints, then walks the result and chooses the drop statement by the TYPE
' column. subTrataErro writes the SQL held in glbSQL and the current error to the file handle
' locFile.
Imports SULibrary
Imports VBLibrary

Partial Module DatabaseSchemaUpgrades2

  Private Function funRemovePKTabela(ByVal parnmTabela As String) As Boolean
 
    Dim strSQL As String = ""
    Dim rdoTabelaContraint As DAORecordset
    
    ' Stays False on every early exit; only a full pass through all rows sets True.
    funRemovePKTabela = False
    
    On Error GoTo Trata_Erro
    
    strSQL = "SELECT"
    
    ' An index whose name matches a PK, FK or table object owned by the table counts as a
    ' constraint; otherwise either listed status bit marks it as statistics, and anything else is
    ' a plain index.
    strSQL = strSQL & "   CASE"
    strSQL = strSQL & "     WHEN EXISTS (SELECT"
    strSQL = strSQL & "                    '*'"
    strSQL = strSQL & "                  FROM"
    strSQL = strSQL & "                     Sysobjects AS Sysobjects "
    strSQL = strSQL & "                  WHERE  Sysobjects.Name = Sysindexes.Name"
    strSQL = strSQL & "                     AND Sysobjects.Parent_obj =  Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
    strSQL = strSQL & "                     AND Sysobjects.Xtype IN ('PK', 'FK', 'U'))"
    strSQL = strSQL & "       THEN 'CONSTRAINT'"
    strSQL = strSQL & "     WHEN Sysindexes.Status & (64 | 8388608) > 0"
    strSQL = strSQL & "       THEN 'STATISTICS'"
    strSQL = strSQL & "     ELSE 'INDEX'"
    strSQL = strSQL & "   END             AS TYPE,"
    strSQL = strSQL & "   Sysindexes.Name AS Name"
    strSQL = strSQL & " FROM"
    strSQL = strSQL & "   Sysindexes AS Sysindexes,"
    strSQL = strSQL & "   Sysindexkeys AS Sysindexkeys"
    strSQL = strSQL & " WHERE  Sysindexes.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
    strSQL = strSQL & "    AND Sysindexes.Indid > 0"
    strSQL = strSQL & "    AND Sysindexes.Indid < 255"
    strSQL = strSQL & "    AND Sysindexes.Id = Sysindexkeys.Id"
    strSQL = strSQL & " GROUP  BY"
    strSQL = strSQL & "   Sysindexes.Id,"
    strSQL = strSQL & "   Sysindexes.Name,"
    strSQL = strSQL & "   Sysindexes.Status"
    ' UNION adds the foreign key constraints declared on the table and removes duplicate TYPE and
    ' Name rows.
    strSQL = strSQL & " UNION"
    strSQL = strSQL & " SELECT"
    strSQL = strSQL & "   'CONSTRAINT',"
    strSQL = strSQL & "   Object_Name(Sysconstraints.Constid)"
    strSQL = strSQL & " FROM"
    strSQL = strSQL & "   Sysconstraints AS Sysconstraints,"
    strSQL = strSQL & "   Sysforeignkeys AS Sysforeignkeys"
    strSQL = strSQL & " WHERE  Sysconstraints.Id = Object_Id('" & Replace(parnmTabela, "'", "''") & " ')"
    strSQL = strSQL & "    AND Sysconstraints.Constid = Sysforeignkeys.Constid"
    strSQL = strSQL & " GROUP  BY Sysconstraints.Constid "

    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, rdoTabelaContraint) Then
    
        Exit Function
    End If

    If Not rdoTabelaContraint.EOF Then
    
      rdoTabelaContraint.MoveFirst()
    
    End If
  
    While Not rdoTabelaContraint.EOF
      
      strSQL = ""
      
      Select Case rdoTabelaContraint("Type").Value
       
        Case "CONSTRAINT"
      
          strSQL = "ALTER TABLE " & UCase(parnmTabela) & " DROP CONSTRAINT " & _
                    UCase(rdoTabelaContraint("Name").Value)

          ' A failed constraint drop closes the recordset and returns False, leaving earlier drops
          ' in place.
          If strSQL <> "" AndAlso _
              Not supCreateRecordset(strSQL, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
               TipoRecordset.snpExecute, glbPlataforma) Then
          
              rdoTabelaContraint.Close()
              Exit Function
          End If
        
        Case "INDEX", "STATISTICS"
        
          ' Both drops are tried for index and statistics rows and their results are ignored, so
          ' the statement that does not fit the object can fail without stopping the loop.
          strSQL = " DROP INDEX dbo." & UCase(parnmTabela) & "." & UCase(rdoTabelaContraint("Name").Value)
          supCreateRecordset(strSQL, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma)
          
          strSQL = " DROP STATISTICS dbo." & UCase(parnmTabela) & "." & UCase(rdoTabelaContraint("Name").Value)
          supCreateRecordset(strSQL, &H280, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma)
          
      End Select
          
      rdoTabelaContraint.MoveNext()
    End While
    rdoTabelaContraint.Close()
    funRemovePKTabela = True
    
    Exit Function
  
' Runtime errors show a translated message and leave the result False.
Trata_Erro:

    supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
  
  End Function

  ''' <summary>
  ''' Appends the pending SQL and the error number and text to the file opened as locFile.
  ''' </summary>
  Private Sub subTrataErro()

    VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
    VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
   
  End Sub

End Module
