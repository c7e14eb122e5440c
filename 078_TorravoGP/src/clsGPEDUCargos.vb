' Moves rows between a container and the GPEDUCARGOS table through SULibrary. Grava inserts
' container rows, GetAll and PossuiDados read the table back, and DeletaAll and DeleteByPK remove
' rows, all against the ODBC database named in modComum. PossuiDados takes its count from the
' shared glbSnapShot that supCreateRecordset fills.
Imports System.Globalization
Imports SULibrary

Class clsGPEDUCargos

    ''' <summary>
    ''' Walks the container from its first row. Rows with an empty CD_CARGO are skipped, but an
    ''' unparsable code or a failed insert ends the loop, leaving earlier inserts in place.
    ''' </summary>
    Public Sub Grava(ByVal pContainer As SULibrary.clsContainer)
        pContainer.MoveFirst()
        Do While pContainer.EOF = False
            Dim transaction As String
            Dim cdCargo As Decimal
            If pContainer("CD_CARGO").AsString = "" Then GoTo pular1111111111111
            ' Parsing and formatting with the invariant culture keeps "12.5" as 12.5 in the SQL
            ' whatever the machine locale.
            If Not Decimal.TryParse(pContainer("CD_CARGO").AsString, NumberStyles.Float, CultureInfo.InvariantCulture, cdCargo) Then Exit Do
            transaction = "         INSERT INTO GPEDUCARGOS"
            transaction = transaction & "               (CD_CARGO"
            transaction = transaction & "               ,IN_INTEGROU"
            transaction = transaction & "               ,DS_CARGO)"
            transaction = transaction & "      VALUES"
            transaction = transaction & "            ("
            transaction = transaction & "             " & cdCargo.ToString(CultureInfo.InvariantCulture)
            ' New rows always get IN_INTEGROU = 0.
            transaction = transaction & "            , 0"
            ' Doubling quotes turns O'Neil into 'O''Neil' inside the literal.
            transaction = transaction & "            , '" & Replace(pContainer("DS_CARGO").AsString, "'", "''") & "'"
            transaction = transaction & "             )"
            If Not supCreateRecordset(transaction, Nothing, Nothing, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then Exit Do
pular1111111111111:
            pContainer.MoveNext()
        Loop

    End Sub

    Public Function PossuiDados() As Boolean

        If Not SULibrary.supCreateRecordset("SELECT COUNT(*) totalRegistros FROM GPEDUCARGOS",
                                        Nothing,
                                        modComum.glbDataBaseEmpresa,
                                        modComum.glbDatabaseEmpresaODBC,
                                        SULibrary.TipoRecordset.Snapshot,
                                        glbPlataforma) Then Exit Function

        ' If the query call failed, the function exits early and returns the default False.
        PossuiDados = (glbSnapShot("TOTALREGISTROS").Value > 0)

    End Function

    Public Function GetAll() As SULibrary.clsContainer
        Dim transaction As String
        transaction = "SELECT *"
        transaction = transaction & " FROM GPEDUCARGOS"
        Dim oContainer As New SULibrary.clsContainer
        ' Returns Nothing when loading fails, so callers must check before use.
        If oContainer.LoadFromSQL(transaction, modComum.glbDatabaseEmpresaODBC, 0, False) = True Then
            Return oContainer
        End If
        Return Nothing
    End Function

    Public Sub DeletaAll()
        ' A failed delete is silently ignored.
        If Not supCreateRecordset(" DELETE FROM GPEDUCARGOS", Nothing, Nothing, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If
    End Sub

    Public Sub DeleteByPK(ByVal pPKId As Int16)
        If Not supCreateRecordset(" DELETE FROM GPEDUCARGOS " &
                              " WHERE PKID = " & pPKId, Nothing, Nothing, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Comando, glbPlataforma) Then

        End If
    End Sub

End Class
