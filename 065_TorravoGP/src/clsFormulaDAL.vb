' Reads and saves rows of the FORMULA table through the company ODBC database, and records any
' failure in a private message string instead of raising it. Obtem loads every column of one
' formula into a container. Grava first checks whether the key exists, then runs an INSERT or an
' UPDATE built from the container's fields, and then calls a routine that writes an eSocial
' parameter log entry. Each public operation clears the message when it starts, so a caller should
' check TemErro right after the call it cares about, before the next call replaces that state.
Imports VBLibrary
Imports SULibrary

Public Class clsFormulaDAL
    '=========================================================================
    ' Variavel de erro
    '=========================================================================
    Private glfErro As String = ""

    '=========================================================================
    ' Metodo para retornar se ocorreu erro
    '=========================================================================
    Public Function TemErro() As Boolean
        ' True exactly when the message is non-empty, so it reflects only the most recent Obtem or
        ' Grava call on this instance.
        TemErro = (glfErro <> "")
    End Function

    '=========================================================================
    ' Metodo para retornar o erro
    '=========================================================================
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    '=========================================================================
    ' Metodo para Obter um registro
    '=========================================================================
    Public Function Obtem(ByVal parcdFormula As Short) As clsContainer
        Dim objContainer As New clsContainer
        ' The Short key is turned into text with CStr and appended unquoted. For example,
        ' parcdFormula = 5 gives SELECT * FROM FORMULA WHERE cdFormula = 5.
        Dim strSQL As String = "SELECT * FROM FORMULA WHERE cdFormula = " & CStr(parcdFormula)

        glfErro = ""
        ' On a load failure the function exits before assigning its result, so the caller receives
        ' Nothing and the reason is in glfErro. A key with no row still returns the container, so
        ' the caller must check it for EOF.
        If Not objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = objContainer

    End Function

    '=========================================================================
    ' Metodo para gravar
    '=========================================================================
    Public Function Grava(ByVal parObj As clsContainer) As Boolean
        Dim rs As DAORecordSet
        Dim strCommand As String, strCriteria As String = "", strLogEsocial As String = ""

        glfErro = ""
        ' Only the key column is selected; whether the recordset is at EOF decides between the
        ' INSERT and the UPDATE below.
        strCommand = "SELECT CdFormula FROM FORMULA WHERE cdFormula = " & parObj.FieldByName("CdFormula").AsInteger
        If Not supConsultaSQL(strCommand, 0, glbDatabaseEmpresaODBC, rs) Then
            ' A failure here leaves the return value at its Boolean default of False, and nothing
            ' is written or logged.
            glfErro = Err.Number & " " & ErrorToString()
            Exit Function
        End If

        ' No row has this key, so a new row is inserted. The column list order below must match
        ' the order of the values appended after VALUES.
        If rs.EOF Then

            strCommand = "INSERT INTO Formula ("
            strCommand = strCommand & "cdFormula, "
            strCommand = strCommand & "dsFormula, "
            strCommand = strCommand & "dsComposicaoFormula, "
            strCommand = strCommand & "nrEtapaBaseCalculo, "
            strCommand = strCommand & "nrEtapaComplemento, "
            strCommand = strCommand & "nrEtapaBaseCalculoR, "
            strCommand = strCommand & "nrEtapaComplementoR, "
            strCommand = strCommand & "inRetificacaoMovto, "
            strCommand = strCommand & "inRetificacaoMovtoCompl) "

            strCommand = strCommand & "VALUES ("
            strCommand = strCommand & parObj.FieldByName("CdFormula").AsInteger
            ' Text fields pass through supDuplicaAspas and are wrapped in double quotes; numeric
            ' fields are appended as AsInteger with no quoting.
            strCommand = strCommand & ", """ & supDuplicaAspas(parObj.FieldByName("DsFormula").AsString) & """"
            strCommand = strCommand & ", """ & supDuplicaAspas(parObj.FieldByName("DsComposicaoFormula").AsString) & """"
            strCommand = strCommand & ", " & parObj.FieldByName("nrEtapaBaseCalculo").AsInteger
            strCommand = strCommand & ", " & parObj.FieldByName("nrEtapaComplemento").AsInteger
            strCommand = strCommand & ", " & parObj.FieldByName("nrEtapaBaseCalculoR").AsInteger
            strCommand = strCommand & ", " & parObj.FieldByName("nrEtapaComplementoR").AsInteger
            strCommand = strCommand & ", " & parObj.FieldByName("inRetificacaoMovto").AsInteger
            strCommand = strCommand & ", " & parObj.FieldByName("inRetificacaoMovtoCompl").AsInteger
            strCommand = strCommand & ")"

            ' The log text repeats the written values behind an INC prefix, but it leaves out the
            ' composition text dsComposicaoFormula.
            strLogEsocial = "INC FORMULA -  CdFormula:" & parObj.FieldByName("CdFormula").AsInteger & " dsFormula: " & parObj.FieldByName("DsFormula").AsString &
                " nrEtapaBaseCalculo : " & parObj.FieldByName("nrEtapaBaseCalculo").AsInteger & " nrEtapaComplemento : " & parObj.FieldByName("nrEtapaComplemento").AsInteger &
                " nrEtapaBaseCalculoR : " & parObj.FieldByName("nrEtapaBaseCalculoR").AsInteger & " nrEtapaComplementoR : " & parObj.FieldByName("nrEtapaComplementoR").AsInteger &
                " inRetificacaoMovto : " & parObj.FieldByName("inRetificacaoMovto").AsInteger & " inRetificacaoMovtoCompl : " & parObj.FieldByName("inRetificacaoMovtoCompl").AsInteger

        Else

            strCommand = "UPDATE Formula SET "
            strCommand = strCommand & " dsFormula = """ & supDuplicaAspas(parObj.FieldByName("DsFormula").AsString) & """"
            ' Unlike the INSERT branch, the composition text is trimmed with Trim before it is
            ' stored on update.
            strCommand = strCommand & ", dsComposicaoFormula = """ & supDuplicaAspas(Trim(parObj.FieldByName("DsComposicaoFormula").AsString)) & """"
            strCommand = strCommand & ", nrEtapaBaseCalculo = " & parObj.FieldByName("nrEtapaBaseCalculo").AsInteger
            strCommand = strCommand & ", nrEtapaComplemento = " & parObj.FieldByName("nrEtapaComplemento").AsInteger
            strCommand = strCommand & ", nrEtapaBaseCalculoR = " & parObj.FieldByName("nrEtapaBaseCalculoR").AsInteger
            strCommand = strCommand & ", nrEtapaComplementoR = " & parObj.FieldByName("nrEtapaComplementoR").AsInteger
            strCommand = strCommand & ", inRetificacaoMovto = " & parObj.FieldByName("inRetificacaoMovto").AsInteger
            strCommand = strCommand & ", inRetificacaoMovtoCompl = " & parObj.FieldByName("inRetificacaoMovtoCompl").AsInteger
            strCommand = strCommand & " WHERE "
            ' The UPDATE never changes the key itself; the key only selects the row in the WHERE
            ' clause.
            strCommand = strCommand & "CdFormula = " & parObj.FieldByName("CdFormula").AsInteger

            strLogEsocial = "ALT FORMULA -  CdFormula:" & parObj.FieldByName("CdFormula").AsInteger & " dsFormula: " & parObj.FieldByName("DsFormula").AsString &
                " nrEtapaBaseCalculo : " & parObj.FieldByName("nrEtapaBaseCalculo").AsInteger & " nrEtapaComplemento : " & parObj.FieldByName("nrEtapaComplemento").AsInteger &
                " nrEtapaBaseCalculoR : " & parObj.FieldByName("nrEtapaBaseCalculoR").AsInteger & " nrEtapaComplementoR : " & parObj.FieldByName("nrEtapaComplementoR").AsInteger &
                " inRetificacaoMovto : " & parObj.FieldByName("inRetificacaoMovto").AsInteger & " inRetificacaoMovtoCompl : " & parObj.FieldByName("inRetificacaoMovtoCompl").AsInteger
        End If

        ' A failed INSERT or UPDATE returns False with the message set and skips the eSocial log
        ' call below, so a log entry is written only after the table change succeeded.
        If Not supExecutaSQL(strCommand, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        ' Executar sempre que alterar uma tabela de Parâmetro para gerar o Log Event0002
        eSocial_LogParametrosCalculo_Grava("Fórmula", strLogEsocial)

        rs.Close()

        ' True is returned only when both the existence check and the write succeeded.
        Grava = True

    End Function

End Class
