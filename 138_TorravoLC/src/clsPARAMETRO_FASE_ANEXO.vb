' Maps one PARAMETRO_FASE_ANEXO row, which links an ID_ROTEIRO_FUNC_TIPO_ANEXO value to an
' ID_TIPO_DOCUMENTO_ANEXO value with the IMPEDITIVO flag, and holds the SQL to read, save and
' delete such rows. Lista builds a Collection of instances for one ID_ROTEIRO_FUNC_TIPO_ANEXO.
' Grava inserts or updates depending on whether ID is zero. Exclui and PossuiAnexoGravadoProcesso
' act on the ID already set on the instance. Database errors go to supTrataErro instead of being
' raised.
Imports SULibrary.modSUSQL
Imports LC.Comum.modLCLIB
Imports SULibrary

Partial Public Class clsPARAMETRO_FASE_ANEXO

    Private glfID As Integer
    Private glfID_ROTEIRO_FUNC_TIPO_ANEXO As Short
    Private glfID_TIPO_DOCUMENTO_ANEXO As Short
    Private glfCD_TIPO_DOCUMENTO As Short
    ''' <summary>
    ''' String fields start as empty text, so their getters return "" rather than Nothing until they
    ''' are set.
    ''' </summary>
    Private glfDS_TIPO_DOCUMENTO As String = ""
    Private glfIMPEDITIVO As Boolean
    Private glfDS_FASE As String = ""

    Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Integer)
            glfID = Value
        End Set
    End Property

    Public Property ID_ROTEIRO_FUNC_TIPO_ANEXO() As Short
        Get
            ID_ROTEIRO_FUNC_TIPO_ANEXO = glfID_ROTEIRO_FUNC_TIPO_ANEXO
        End Get
        Set(ByVal Value As Short)
            glfID_ROTEIRO_FUNC_TIPO_ANEXO = Value
        End Set
    End Property

    Public Property CD_TIPO_DOCUMENTO() As Short
        Get
            CD_TIPO_DOCUMENTO = glfCD_TIPO_DOCUMENTO
        End Get
        Set(ByVal Value As Short)
            glfCD_TIPO_DOCUMENTO = Value
        End Set
    End Property

    Public Property ID_TIPO_DOCUMENTO_ANEXO() As Short
        Get
            ID_TIPO_DOCUMENTO_ANEXO = glfID_TIPO_DOCUMENTO_ANEXO
        End Get
        Set(ByVal Value As Short)
            glfID_TIPO_DOCUMENTO_ANEXO = Value
        End Set
    End Property
    Public Property IMPEDITIVO() As Boolean
        Get
            IMPEDITIVO = glfIMPEDITIVO
        End Get
        Set(ByVal Value As Boolean)
            glfIMPEDITIVO = Value
        End Set
    End Property

    Public Property DS_FASE() As String
        Get
            DS_FASE = glfDS_FASE
        End Get
        Set(ByVal Value As String)
            glfDS_FASE = Value
        End Set
    End Property

    Public Property DS_TIPO_DOCUMENTO() As String
        Get
            DS_TIPO_DOCUMENTO = glfDS_TIPO_DOCUMENTO
        End Get
        Set(ByVal Value As String)
            glfDS_TIPO_DOCUMENTO = Value
        End Set
    End Property

    ''' <summary>
    ''' Counts DOCUMENTO_ANEXO rows whose type equals this parameter's document type and that belong
    ''' to the process with PKID pIdProcesso, matched through its year and number. The query also
    ''' filters on this instance's ID, so ID must be set first. For example, two matching
    ''' attachments give QTREG 2, so the result is True.
    ''' </summary>
    Public Function PossuiAnexoGravadoProcesso(ByVal pIdProcesso As Integer) As Boolean
        Try
            Return CShort(supValorSQL(" SELECT COUNT(P.ID) AS QTREG" & _
                               "    FROM PARAMETRO_FASE_ANEXO P" & _
                               "   INNER JOIN DOCUMENTO_ANEXO D" & _
                               "      ON D.FK_TIPO_DOCUMENTO = P.ID_TIPO_DOCUMENTO_ANEXO" & _
                               "   INNER JOIN PROCESSOLICITATORIO PL" & _
                               "      ON PL.dtAnoProcesso = D.DT_ANO_PROCESSO" & _
                               "    AND PL.nrProcesso = D.NR_PROCESSO" & _
                               "   WHERE PL.PKID = " & pIdProcesso & _
                               "    AND P.ID = " & glfID, 0, glbDataBaseODBC, "QTREG", 0)) > 0
        Catch ex As Exception
            ' On any exception the error goes to supTrataErro and the function falls through to
            ' its default result, False.
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Creates one new instance per row whose ID_ROTEIRO_FUNC_TIPO_ANEXO equals pIdRoteiroFunc,
    ''' each set up through Inicializa with the row's two key columns. Rows whose Inicializa returns
    ''' False are left out. If the query does not succeed, the result stays Nothing, so callers must
    ''' test for it.
    ''' </summary>
    Public Function Lista(ByVal pIdRoteiroFunc As Short) As Collection
        Dim lrecDados As DAORecordset
        Dim lcolRetorno As New Collection

        Try
            If supConsultaSQL(vbNullString & _
                              " SELECT P.ID, " & _
                              "        P.ID_ROTEIRO_FUNC_TIPO_ANEXO, " & _
                              "        P.ID_TIPO_DOCUMENTO_ANEXO, " & _
                              "        P.IMPEDITIVO" & _
                              "   FROM PARAMETRO_FASE_ANEXO P " & _
                              "  WHERE P.ID_ROTEIRO_FUNC_TIPO_ANEXO = " & CType(pIdRoteiroFunc, Integer), 0, glbDataBaseODBC, lrecDados) Then
                With lrecDados
                    While Not (.EOF)
                        Dim lobjParametro As New clsPARAMETRO_FASE_ANEXO
                        With lobjParametro
                            If .Inicializa(CShort(lrecDados.Fields("ID_ROTEIRO_FUNC_TIPO_ANEXO").Value), CShort(lrecDados.Fields("ID_TIPO_DOCUMENTO_ANEXO").Value), "") Then
                                lcolRetorno.Add(lobjParametro, lcolRetorno.Count)
                            End If
                        End With
                        .MoveNext()
                    End While
                    ' The collection is assigned only after every row has been read, so an
                    ' exception inside the loop leaves Lista as Nothing.
                    Lista = lcolRetorno
                    lcolRetorno = Nothing
                    .Close()
                    lrecDados = Nothing
                End With
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    Public Function Grava() As Boolean
        Dim lstrSQL As String = ""

        Try
            Grava = False

            ' ID zero means a new row and all three columns are inserted; otherwise only
            ' IMPEDITIVO is updated, so changing the document type of a stored row has no effect
            ' here.
            If glfID = 0 Then
                ' CShort of a Boolean gives -1 for True and 0 for False, so IMPEDITIVO is written
                ' as -1 or 0.
                lstrSQL = "INSERT INTO PARAMETRO_FASE_ANEXO " & vbCrLf & _
                          "  (ID_ROTEIRO_FUNC_TIPO_ANEXO " & vbCrLf & _
                          "  ,ID_TIPO_DOCUMENTO_ANEXO " & vbCrLf & _
                          "  ,IMPEDITIVO) " & vbCrLf & _
                          " VALUES " & vbCrLf & _
                          "(" & glfID_ROTEIRO_FUNC_TIPO_ANEXO & vbCrLf & _
                          "," & glfID_TIPO_DOCUMENTO_ANEXO & vbCrLf & _
                          "," & CShort(glfIMPEDITIVO) & ")"
            Else
                lstrSQL = "UPDATE PARAMETRO_FASE_ANEXO " & vbCrLf & _
                          "   SET IMPEDITIVO = " & CShort(glfIMPEDITIVO) & vbCrLf & _
                          " WHERE ID = " & glfID
            End If

            If supExecutaSQL(lstrSQL) Then
                ' Reads @@IDENTITY right after the insert to fill ID, so a later Grava on the same
                ' instance runs an UPDATE instead of a second INSERT.
                If glfID = 0 Then
                    glfID = supValorSQL("SELECT @@IDENTITY ID ", 0, glbDataBaseODBC, "ID", 0)
                End If
                Grava = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the row with this instance's ID and returns what supExecutaSQL reports.
    ''' </summary>
    Public Function Exclui() As Boolean
        Try
            Exclui = supExecutaSQL("DELETE FROM PARAMETRO_FASE_ANEXO" & _
                                   " WHERE ID = " & glfID, 0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function
End Class
