' Rebuilds the base-year 2004 setup of RaisTopico and RaisVerbaTopico. It clears that year's rows,
' inserts six numbered topics, and links a fixed set of verba codes to topics 1, 2, 3 and 5. It
' then links every other verba returned by a process-type-2 query to topic 4. Every statement goes
' through supCreateRecordset, and the shared glbSQL string is rebuilt before each call. Only the
' query that feeds topic 4 is checked for failure.
Imports SULibrary

Partial Module modDIRF

  ''' <summary>
  ''' Takes no arguments and writes only 2004 rows, so running it again replaces that year's setup
  ''' instead of adding to it.
  ''' </summary>
  Public Sub subGeralRAIS2004()

    ' Lets pending window events run before the long series of database calls starts.
    VBLibrary.VB6Methods.DoEvents6()

    ' With this in effect, a failing delete or insert is skipped and the next statement still
    ' runs. The empty If blocks below also discard each call's result, so a partial setup can
    ' remain without any message.
    On Error Resume Next

    ' Both deletes must run before the inserts; otherwise a rerun would add a second copy of each
    ' 2004 row next to the old ones.
    glbSQL = "delete from RaisTopico where dtAnoBase = 2004"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2004"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If


    ' Topic numbers 1 to 6 are the cdTopico values that the RaisVerbaTopico rows below refer to.
    ' Topic 6 is created but no verba is linked to it in this routine.
    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,1,'Salário Contratual')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,2,'13º Salário - Adiantamento')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,'13º Salário - Parcela Final')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,4,'Remuneração Mensal')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,5,'Aviso Prévio Indenizado')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,6,'Base Participação PAT.')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    ' Each link row uses cdSubTopico 0, nrMes 0 and operation '+', so the verba is attached to the
    ' whole topic with a positive sign.
    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,1,0,0,1198,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If


    ' Topic 2 receives two verbas, 544 and 545, as two separate rows.
    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,2,0,0,544,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,2,0,0,545,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    ' Topic 3 collects eight verbas: 524, 525, 546, 548, 549, 550, 551 and 567, 568.
    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,524,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,525,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,546,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,548,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,549,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,550,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,551,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,567,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,3,0,0,568,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If

    ' Verba 510 is the only one linked to topic 5.
    glbSQL = "insert into RaisVerbaTopico "
    glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
    glbSQL = glbSQL & " values ("
    glbSQL = glbSQL & "2004,5,0,0,510,'+')"
    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
    End If


    ' Selects the verbas tied to cdTipoProcesso 2 whose TpCategoria is not F. Chr(34) puts double
    ' quotes around the F inside the SQL text.
    glbSQL = "Select Verba.CdVerba from verba INNER JOIN verbatipoprocesso ON verba.CdVerba = verbatipoprocesso.cdVerba where " & _
             "((verbatipoprocesso.cdTipoProcesso = 2) AND (verba.TpCategoria <> " & Chr(34) & "F" & Chr(34) & "))"
    ' This is the only checked call. If the query fails, the application exits instead of building
    ' topic 4 from a missing result set.
    If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma) Then
      VBLibrary.VB6Methods.ApplicationExit6()
    End If

    ' The loop walks the shared glbSnapShot while the inserts inside it go through the Dynaset
    ' path. It therefore depends on those calls leaving glbSnapShot where it is.
    Do Until SULibrary.modSUSQL.glbSnapShot.EOF

      ' This list must stay in step with the codes inserted above. A verba linked to topics 1, 2,
      ' 3 or 5 but left out of this list would also be linked to topic 4. For example, 544 matches
      ' the list and is skipped, because it already belongs to topic 2. A code such as 700 falls
      ' through to the Else branch.
      If SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 1198 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 544 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 545 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 524 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 525 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 546 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 548 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 549 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 550 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 551 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 567 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 568 Or _
        SULibrary.modSUSQL.glbSnapShot("cdVerba").Value = 510 Then

      Else

        ' Every queried verba not in the list becomes a topic 4 row. Following the example above,
        ' 700 produces the values 2004,4,0,0,700,'+'.
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2004,4,0,0,"
        ' CLng turns the field value into a whole number, so it is written into the SQL as a plain
        ' numeric literal without quotes.
        glbSQL = glbSQL & CLng(SULibrary.modSUSQL.glbSnapShot("cdVerba").Value) & ",'+')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
        End If

      End If

      ' Moving to the next record is what ends the loop at EOF. Without this call the same verba
      ' would be inserted again and again.
      SULibrary.modSUSQL.glbSnapShot.MoveNext()

    Loop

    ' Closes the shared snapshot once every queried verba has been handled.
    SULibrary.modSUSQL.glbSnapShot.Close()

  End Sub

End Module
