' Reads, upserts and deletes rows of FuncionarioMensagem, keyed by cdMatricula and sqContrato, on
' glbDatabaseEmpresaODBC. Grava walks every row of the container, looks each key up, and picks
' INSERT or UPDATE from whether the lookup found a row. Exclui likewise reads the row before
' deleting it. Both log through supLogAtualizacao with the values written and, for updates and
' deletes, the values already in the table, and both call supRollback when a write fails.
Imports VBLibrary
Imports SULibrary

Friend Class clsFuncionarioMensagemDAL

    Private glfErro As String = ""

    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    Public Function Obtem(ByVal parCdMatricula As Double, ByVal parSqContrato As Short) As clsContainer

        Dim lclsDados As New clsContainer
        Dim lstrSQL As String

        lstrSQL = "SELECT * FROM FuncionarioMensagem "

        glfErro = ""

        ' With both keys 0, as the BLL's Inicializa passes, the query looks up matricula 0 and
        ' contract 0.
        lstrSQL = lstrSQL & " WHERE cdMatricula = " & parCdMatricula
        lstrSQL = lstrSQL & " AND sqContrato = " & parSqContrato

        ' On failure the result stays unassigned and the caller gets Nothing.
        If Not lclsDados.LoadFromSQL(lstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
        Else

            Obtem = lclsDados


        End If


    End Function 'Obtem

    ''' <summary>
    ''' Returns True only after every row of parObj has been written and logged.
    ''' </summary>
    Public Function Grava(ByVal parObj As clsContainer, ByVal parMenu As String) As Boolean

        Dim lstrSQL As String

        Dim lobjRecordSet As DAORecordset

        Dim lclsDados As New clsContainer

        Dim lstrLOG As String

        lstrLOG = ""
        glfErro = ""

        ' The cursor of parObj is reset to the first row and is left at EOF when the loop ends.
        parObj.MoveFirst()

        ' Each row is saved separately; a failure stops the loop, so rows after it are not
        ' written.
        While Not parObj.EOF

            lstrSQL = "SELECT * FROM FuncionarioMensagem "
            lstrSQL = lstrSQL & " WHERE cdMatricula = " & parObj.FieldByName("cdMatricula").AsDouble
            lstrSQL = lstrSQL & " AND sqContrato = " & parObj.FieldByName("sqContrato").AsInteger

            ' The existing row is read before the write so the update log can record its previous
            ' values.
            If Not supConsultaSQL(CStr(lstrSQL), 0, glbDatabaseEmpresaODBC, lobjRecordSet) Then
                glfErro = Err.Number & " " & ErrorToString()
                Grava = False
                Exit Function
            End If

            ' No row for this key means INSERT, otherwise UPDATE. Example: saving matricula 100
            ' contract 1 twice inserts it the first time, then the second time updates the
            ' message, text code, validity date and calculation type.
            If lobjRecordSet.EOF Then
                lstrSQL = "INSERT INTO FuncionarioMensagem ("

                lstrSQL = lstrSQL & "cdMatricula, "
                lstrSQL = lstrSQL & "sqContrato, "
                lstrSQL = lstrSQL & "dsMensagem, "
                lstrSQL = lstrSQL & "cdTexto, "
                lstrSQL = lstrSQL & "dtValidade, "
                lstrSQL = lstrSQL & "cdTipoCalculo "

                lstrSQL = lstrSQL & ") VALUES ("

                lstrSQL = lstrSQL & parObj.FieldByName("cdMatricula").AsDouble
                lstrSQL = lstrSQL & ", " & parObj.FieldByName("sqContrato").AsInteger
                ' The message is passed through supDuplicaAspas and then wrapped in double quotes,
                ' Chr(34), to form a SQL string literal.
                lstrSQL = lstrSQL & ", " & Chr(34) & supDuplicaAspas(parObj.FieldByName("dsMensagem").AsString) & Chr(34)
                lstrSQL = lstrSQL & ", " & parObj.FieldByName("cdTexto").AsInteger
                ' The validity date is formatted month-first and enclosed in # signs, the date
                ' literal form of DAO/Jet SQL, whatever form dtValidade has in the container.
                lstrSQL = lstrSQL & ", " & "#" & VB6Methods.Format6(parObj.FieldByName("dtValidade").AsString, "mm/dd/yyyy", 0, 0) & "#"
                lstrSQL = lstrSQL & ", " & parObj.FieldByName("cdTipoCalculo").AsInteger

                lstrSQL = lstrSQL & ")"

                lstrLOG = "INC Mensagem Contracheque - Matricula: " & parObj.FieldByName("cdMatricula").AsDouble
                lstrLOG = lstrLOG & " Contrato: " & parObj.FieldByName("sqContrato").AsInteger
                lstrLOG = lstrLOG & " Validade:" & parObj.FieldByName("dtValidade").AsString
                lstrLOG = lstrLOG & " Cálculo:" & parObj.FieldByName("cdTipoCalculo").AsInteger
                lstrLOG = lstrLOG & " Mensagem:" & parObj.FieldByName("dsMensagem").AsString

            Else

                lstrSQL = "UPDATE FuncionarioMensagem SET "
                lstrSQL = lstrSQL & " dsMensagem = " & Chr(34) & supDuplicaAspas(parObj.FieldByName("dsMensagem").AsString) & Chr(34)
                lstrSQL = lstrSQL & ", cdTexto = " & parObj.FieldByName("cdTexto").AsInteger
                lstrSQL = lstrSQL & ", dtValidade = " & "#" & VB6Methods.Format6(parObj.FieldByName("dtValidade").AsString, "mm/dd/yyyy", 0, 0) & "#"
                lstrSQL = lstrSQL & ", cdTipoCalculo = " & parObj.FieldByName("cdTipoCalculo").AsInteger

                ' The key columns appear only in the WHERE clause, so an update never changes
                ' matricula or contract.
                lstrSQL = lstrSQL & " WHERE "
                lstrSQL = lstrSQL & " cdMatricula = " & parObj.FieldByName("cdMatricula").AsDouble
                lstrSQL = lstrSQL & " AND sqContrato = " & parObj.FieldByName("sqContrato").AsInteger

                lstrLOG = "ALT Mensagem Contracheque - Matricula: " & parObj.FieldByName("cdMatricula").AsDouble
                lstrLOG = lstrLOG & " Contrato: " & parObj.FieldByName("sqContrato").AsInteger
                lstrLOG = lstrLOG & " Validade:" & parObj.FieldByName("dtValidade").AsString
                lstrLOG = lstrLOG & " Cálculo:" & parObj.FieldByName("cdTipoCalculo").AsInteger
                lstrLOG = lstrLOG & " Mensagem:" & parObj.FieldByName("dsMensagem").AsString

                ' The previous values come from the lookup recordset, so this log must be built
                ' before the UPDATE runs.
                lstrLOG = lstrLOG & " Validade Anterior:" & lobjRecordSet("dtValidade").Value
                lstrLOG = lstrLOG & " Cálculo Anterior:" & lobjRecordSet("cdTipoCalculo").Value
                lstrLOG = lstrLOG & " Mensagem Anterior:" & lobjRecordSet("dsMensagem").Value

            End If


            If Not supExecutaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC) Then
                glfErro = Err.Number & " - " & ErrorToString()
                Grava = False
                supRollback()
                Exit Function
            End If

            ' Logging happens only after the statement succeeds, so a failed row leaves no log
            ' entry.
            supLogAtualizacao(CStr(parMenu), CStr(lstrLOG))

            parObj.MoveNext()

        End While

        Grava = True

    End Function

    Public Function Exclui(ByVal parCdMatricula As Double, ByVal parSqContrato As Short, ByVal parMenu As String) As Boolean

        Dim lstrSQL As String
        Dim lstrDelete As String
        Dim lobjRecordSet As DAORecordset
        Dim lstrLOG As String

        lstrSQL = "SELECT * FROM FuncionarioMensagem "
        lstrDelete = "DELETE FROM FuncionarioMensagem "

        lstrLOG = ""
        Exclui = False

        glfErro = ""

        lstrSQL = lstrSQL & " WHERE cdMatricula = " & parCdMatricula
        lstrSQL = lstrSQL & " AND sqContrato = " & parSqContrato

        ' The row is read first so the log can describe exactly what was deleted.
        If supConsultaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC, lobjRecordSet) Then

            ' When no row matches, nothing is deleted or logged and the function still returns
            ' True.
            If Not lobjRecordSet.EOF Then

                lstrLOG = "EXC Mensagem Contracheque - Matricula: " & lobjRecordSet("cdMatricula").Value
                lstrLOG = lstrLOG & " Contrato: " & lobjRecordSet("sqContrato").Value
                lstrLOG = lstrLOG & " Validade:" & lobjRecordSet("dtValidade").Value
                lstrLOG = lstrLOG & " Cálculo:" & lobjRecordSet("cdTipoCalculo").Value
                lstrLOG = lstrLOG & " Mensagem:" & lobjRecordSet("dsMensagem").Value

                lstrDelete = lstrDelete & " WHERE cdMatricula = " & parCdMatricula
                lstrDelete = lstrDelete & " AND sqContrato = " & parSqContrato

                If Not supExecutaSQL(lstrDelete, 0, glbDatabaseEmpresaODBC) Then
                    glfErro = Err.Number & " - " & ErrorToString()
                    supRollback()
                    Exclui = False
                    Exit Function
                End If

                supLogAtualizacao(CStr(parMenu), CStr(lstrLOG))

            End If

            Exclui = True

        End If

    End Function

End Class
