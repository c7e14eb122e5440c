' Reads and rewrites legal-basis rows in the eSocial_BaseLegal table and the links to them in
' eSocial_NaturezaRubrica_BaseLegal, keeping the last failure message in glfErro for TemErro and
' ObtemErro. Obtem loads one row by ID into a clsContainer and adds two extra columns, IDOLD and
' IDATUAL. The caller fills those in and hands the container to GravaTodos, which inserts, updates
' or renumbers each row and then repairs the link table in a final pass. CriaTabela creates the
' table and its primary key inside a transaction. eSocial_BaseLegal is reached through
' glbDataBaseODBC, while the link table goes through glbDatabaseEmpresaODBC.
Imports SULibrary
Imports SULibrary.clsContainer
Imports SULibrary.enuContainerDataType
Imports SULibrary.modSUSQL
Friend Class clseSocialRubricaIncidenciasDAL

    ''' <summary>
    ''' Holds the error number and text of the last failed step. Obtem and GravaTodos reset it
    ''' before working, but CriaTabela does not.
    ''' </summary>
    Dim glfErro As String = ""

    Public Function TemErro() As Boolean
        ' Any non-empty message counts as an error, including one left over from an earlier call
        ' that did not reset it.
        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Public Function Obtem(parID As Short) As clsContainer

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Obter os dados desejados
        ' Parametros.: Chave de pesquisa
        ' Retorno....: Objeto preenchido
        ' ----------------------------------------------------------------------------
        Dim vntClsContainer As New clsContainer
        Dim vntSQL$
        ' parID is a Short joined in as a number, so the WHERE clause needs no quoting.
        vntSQL = "SELECT * FROM eSocial_BaseLegal WHERE ID = " & parID
        glfErro = ""
        ' On a failed load the function result is never assigned, so the caller receives Nothing
        ' and must check TemErro before using it.
        If Not vntClsContainer.LoadFromSQL(vntSQL, glbDataBaseODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else
            ' IDOLD and IDATUAL are not table columns. They travel with each row so GravaTodos
            ' knows which ID the row had and which ID it should end up with.
            vntClsContainer.AddField("IDOLD", FieldTypeInt)
            vntClsContainer.AddField("IDATUAL", FieldTypeInt)
            Obtem = vntClsContainer
        End If
    End Function

    Public Function GravaTodos(parObj As clsContainer) As Boolean

        ' ----------------------------------------------------------------------------
        ' Objetivo...: Gravacao de todos os dados do obj - tabela eSocial_BaseLegal
        ' Parametros.: Objeto com informacoes
        ' Retorno....: True ou False
        ' ----------------------------------------------------------------------------

        glfErro = ""
        ' Walks the whole container from the first row. Any failing statement ends the method at
        ' once with False. No transaction is opened here, so statements already run for earlier
        ' rows are not undone by this method.
        With parObj
            .MoveFirst()
            While Not .EOF
                ' Rows whose IDOLD is zero or negative are skipped entirely and never written.
                If .Fields("IDOLD").AsInteger > 0 Then


                    ' snpWork is a shared recordset refilled by this query. Its EOF tells whether
                    ' a row with the old ID exists.
                    If Not supConsultaSQL("Select top 1 * from eSocial_BaseLegal where ID = " & .Fields("IDOLD").AsInteger, 0, glbDataBaseODBC, snpWork) Then
                        glfErro = Err.Number & " " & ErrorToString()
                        GravaTodos = False
                        Exit Function
                    End If

                    ' When no row sits at IDOLD, the row is inserted under IDATUAL, not IDOLD, and
                    ' the link table is left alone.
                    If snpWork.EOF Then
                        'Inclusao
                        glbSQL = "INSERT INTO eSocial_BaseLegal "
                        glbSQL = glbSQL & "(ID,"
                        glbSQL = glbSQL & "DS_BASELEGAL, "
                        glbSQL = glbSQL & "IN_FGTS,  "
                        glbSQL = glbSQL & "IN_INSS,  "
                        glbSQL = glbSQL & "IN_IRRF  "
                        glbSQL = glbSQL & ") VALUES ("
                        glbSQL = glbSQL & .Fields("IDATUAL").AsInteger
                        ' The description literal is delimited by double quotes, so the text
                        ' passes through supDuplicaAspas before being joined in.
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(.Fields("DS_BASELEGAL").AsString) & """"
                        glbSQL = glbSQL & "," & .Fields("IN_FGTS").AsInteger
                        glbSQL = glbSQL & "," & .Fields("IN_INSS").AsInteger
                        glbSQL = glbSQL & "," & .Fields("IN_IRRF").AsInteger
                        glbSQL = glbSQL & ")"
                        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                            glfErro = Err.Number & " - " & ErrorToString()
                            GravaTodos = False
                            Exit Function
                        End If
                    Else
                        ' Rows with an old ID of 18 or less keep their ID and are updated in
                        ' place. Only higher old IDs are renumbered.
                        If .Fields("IDOLD").AsInteger <= 18 Then
                            glbSQL = "UPDATE eSocial_BaseLegal SET "
                            glbSQL = glbSQL & " DS_BASELEGAL = """ & supDuplicaAspas(.Fields("DS_BASELEGAL").AsString) & """"
                            glbSQL = glbSQL & ", IN_FGTS = " & .Fields("IN_FGTS").AsInteger
                            glbSQL = glbSQL & ", IN_INSS = " & .Fields("IN_INSS").AsInteger
                            glbSQL = glbSQL & ", IN_IRRF = " & .Fields("IN_IRRF").AsInteger
                            glbSQL = glbSQL & " WHERE ID = " & .Fields("IDOLD").AsInteger

                            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                                glfErro = Err.Number & " - " & ErrorToString()
                                GravaTodos = False
                                Exit Function
                            End If
                        Else
                            ' Links are moved to IDATUAL + 100 rather than IDATUAL, so a later row
                            ' whose IDOLD equals this IDATUAL cannot pick them up again. Example:
                            ' with IDOLD 25 and IDATUAL 20, links at 25 become 120. A later row
                            ' with IDOLD 20 only touches links still at 20, and the final pass
                            ' turns 120 back into 20.
                            glbSQL = "UPDATE eSocial_NaturezaRubrica_BaseLegal SET "
                            glbSQL = glbSQL & " ID_BASELEGAL = " & .Fields("IDATUAL").AsInteger + 100
                            glbSQL = glbSQL & " WHERE ID_BASELEGAL = " & .Fields("IDOLD").AsInteger

                            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                                glfErro = Err.Number & " - " & ErrorToString()
                                GravaTodos = False
                                Exit Function
                            End If


                            ' After the links move, the row itself is written at IDATUAL. It is
                            ' inserted when that ID is free, otherwise that row is overwritten
                            ' with this description and these flags. The row at IDOLD is not
                            ' touched by this branch.
                            If Not supConsultaSQL("Select top 1 * from eSocial_BaseLegal where ID = " & .Fields("IDATUAL").AsInteger, 0, glbDataBaseODBC, snpWork) Then
                                glfErro = Err.Number & " " & ErrorToString()
                                GravaTodos = False
                                Exit Function
                            End If

                            If snpWork.EOF Then
                                'Inclusao
                                glbSQL = "INSERT INTO eSocial_BaseLegal "
                                glbSQL = glbSQL & "(ID,"
                                glbSQL = glbSQL & "DS_BASELEGAL, "
                                glbSQL = glbSQL & "IN_FGTS,  "
                                glbSQL = glbSQL & "IN_INSS,  "
                                glbSQL = glbSQL & "IN_IRRF  "
                                glbSQL = glbSQL & ") VALUES ("
                                glbSQL = glbSQL & .Fields("IDATUAL").AsInteger
                                glbSQL = glbSQL & ",""" & supDuplicaAspas(.Fields("DS_BASELEGAL").AsString) & """"
                                glbSQL = glbSQL & "," & .Fields("IN_FGTS").AsInteger
                                glbSQL = glbSQL & "," & .Fields("IN_INSS").AsInteger
                                glbSQL = glbSQL & "," & .Fields("IN_IRRF").AsInteger
                                glbSQL = glbSQL & ")"

                                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                                    glfErro = Err.Number & " - " & ErrorToString()
                                    GravaTodos = False
                                    Exit Function
                                End If

                            Else
                                glbSQL = "UPDATE eSocial_BaseLegal SET "
                                glbSQL = glbSQL & " DS_BASELEGAL = """ & supDuplicaAspas(.Fields("DS_BASELEGAL").AsString) & """"
                                glbSQL = glbSQL & ", IN_FGTS = " & .Fields("IN_FGTS").AsInteger
                                glbSQL = glbSQL & ", IN_INSS = " & .Fields("IN_INSS").AsInteger
                                glbSQL = glbSQL & ", IN_IRRF = " & .Fields("IN_IRRF").AsInteger
                                glbSQL = glbSQL & " WHERE ID = " & .Fields("IDATUAL").AsInteger

                                If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
                                    glfErro = Err.Number & " - " & ErrorToString()
                                    GravaTodos = False
                                    Exit Function
                                End If
                            End If
                        End If

                    End If
                End If

                ' Skipped rows also reach MoveNext, so each row is visited exactly once.
                .MoveNext()
            End While
        End With

        ' The final pass removes the +100 offset from every link above 100. Example: 120 becomes
        ' 20. Any ID_BASELEGAL already above 100 before the call is lowered too, so the scheme
        ' holds only while real IDs stay at or below 100.
        glbSQL = "UPDATE eSocial_NaturezaRubrica_BaseLegal SET "
        glbSQL = glbSQL & " ID_BASELEGAL = ID_BASELEGAL  - " & 100
        glbSQL = glbSQL & " WHERE ID_BASELEGAL > " & 100
        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            GravaTodos = False
            Exit Function
        End If

        GravaTodos = True
    End Function

    ''' <summary>
    ''' The create statements run only when AuditaBaseDados returns False for eSocial_BaseLegal.
    ''' Either way, the work sits between supBeginTrans and supCommitTrans.
    ''' </summary>
    Public Function CriaTabela() As Boolean
        CriaTabela = True
        supBeginTrans()
        If Not AuditaBaseDados("GPG", "eSocial_BaseLegal", " ", " ", 0) Then
            glbSQL = "CREATE TABLE eSocial_BaseLegal("
            glbSQL = glbSQL & " ID INTEGER NOT NULL,"
            glbSQL = glbSQL & " DS_BASELEGAL VARCHAR(800) NOT NULL,"
            glbSQL = glbSQL & " IN_FGTS smallint NOT NULL,"
            glbSQL = glbSQL & " IN_INSS smallint NOT NULL,"
            glbSQL = glbSQL & " IN_IRRF smallint NOT NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Erro
            ' The primary key on ID is added by a second statement once the table exists. WITH
            ' NOCHECK, CLUSTERED and ON [PRIMARY] are SQL Server syntax. The key makes ID unique,
            ' which is why GravaTodos looks an ID up before choosing between INSERT and UPDATE.
            glbSQL = "ALTER TABLE eSocial_BaseLegal WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_BaseLegal PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(ID)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo Erro

        End If

        supCommitTrans()
        Exit Function
Erro:

    End Function

End Class
