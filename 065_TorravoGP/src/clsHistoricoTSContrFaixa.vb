' Reads, writes and deletes rows of HISTORICO_TEMPO_SERVICO_CONTR_FAIXA, where each row is keyed
' by person, matricula, contract sequence, start date DT_DE and NR_SEQUENCIA. Every method builds
' its SQL by string concatenation. Dates are written as #mm/dd/yyyy# literals. The two query
' methods load their result into a container the caller supplies, using glbDatabaseEmpresaODBC.
' Grava and the delete method send statements through supCreateRecordset, and both use the shared
' locSQL string.
Imports VBLibrary
Imports SULibrary

Public Class clsHistoricoTSContrFaixa

    Public Function Consulta(ByVal parDados As SULibrary.clsContainer, _
                             ByVal PcdPessoa As Double, _
                             ByVal pcdMatricula As String, _
                             ByVal pSqContrato As Short, _
                             ByVal PDataDe As Date, _
                             ByVal PDataAte As Date, _
                             ByVal PNrSequencia As Short) As Boolean
        Dim strSQL As String
        Dim strDataDe As String
        Dim strDataAte As String

        strSQL = "           SELECT HSTTEMPSERVFAIXA.CD_FAIXA CDFAIXA,HSTTEMPSERVFAIXA.IN_SITUACAO ,FXTEMP.dsFaixa DSFAIXA, NR_SEQUENCIA  "


        ' The month comes first, so the 5th of March is written as 03/05 followed by the year,
        ' inside # delimiters.
        strDataDe = "#" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "#"
        strDataAte = "#" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"

        parDados.MoveFirst()

        strSQL = strSQL & "    FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA HSTTEMPSERVFAIXA "

        strSQL = strSQL & "   INNER JOIN FAIXATEMPO FXTEMP ON FXTEMP.cdFaixa = HSTTEMPSERVFAIXA.CD_FAIXA "

        strSQL = strSQL & "   WHERE HSTTEMPSERVFAIXA.CD_PESSOA = " & CStr(PcdPessoa)
        ' The matricula is inserted without quotes, so it must be text the database reads as a
        ' numeric literal.
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_MATRICULA = " & pcdMatricula
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.SQ_CONTRATO = " & CStr(pSqContrato)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.DT_DE = " & strDataDe
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.NR_SEQUENCIA = " & CStr(PNrSequencia)

        strSQL = strSQL & "    UNION "

        ' This branch always returns NR_SEQUENCIA as 0, even though its filter matches
        ' PNrSequencia. UNION also drops duplicate rows between the two branches.
        strSQL = strSQL & "   SELECT 0 as CDFAIXA,HSTTEMPSERVFAIXA.IN_SITUACAO , 'Todos' as DSFAIXA, 0 AS NR_SEQUENCIA  "
        strSQL = strSQL & "    FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA HSTTEMPSERVFAIXA "
        strSQL = strSQL & "   WHERE HSTTEMPSERVFAIXA.CD_PESSOA = " & CStr(PcdPessoa)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_MATRICULA = " & pcdMatricula
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.SQ_CONTRATO = " & CStr(pSqContrato)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.DT_DE = " & strDataDe
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_FAIXA = 0"
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.NR_SEQUENCIA = " & CStr(PNrSequencia)

        ' On failure the method returns False. The contents of the container are then whatever
        ' LoadFromSQL leaves.
        If (parDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False) Then
            Consulta = False
        Else
            Consulta = True
        End If

    End Function

    ''' <summary>
    ''' Removes every band row that matches the whole key. It is a Sub, so unlike Grava it gives no
    ''' success flag to the caller.
    ''' </summary>
    Public Sub DeleteByMatriculaAndSeqContrato(ByVal PMatricula As String, _
                                               ByVal pSeqContrato As Short,
                                               ByVal PcdPessoa As Double, _
                                               ByVal PDataDe As Date,
                                               ByVal PNrSequencia As Short)

        Dim rst As DAORecordset
        Dim strDataDe As String

        strDataDe = "#" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "#"

        ' DELETE without FROM is accepted by SQL Server syntax. The statement text is kept in the
        ' shared locSQL string.
        locSQL = "          DELETE HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
        locSQL = locSQL + "  WHERE CD_MATRICULA = " & PMatricula
        locSQL = locSQL + "    AND SQ_CONTRATO = " & CStr(pSeqContrato)
        locSQL = locSQL + "    AND CD_PESSOA = " & CStr(PcdPessoa)
        locSQL = locSQL + "    AND DT_DE = " & strDataDe
        locSQL = locSQL + "    AND HISTORICO_TEMPO_SERVICO_CONTR_FAIXA.NR_SEQUENCIA = " & CStr(PNrSequencia)


        ' The statement runs through supCreateRecordset with snapshot type. The rst argument comes
        ' from that call.
        supCreateRecordset(locSQL, bancoPadrao,
        glbDataBaseEmpresa,
        glbDatabaseEmpresaODBC,
        tpSnapShot,
        glbPlataforma, rst)

    End Sub


    ''' <summary>
    ''' Goes from the first row to EOF and sends one INSERT per container row. It returns False at
    ''' the first insert that fails. Earlier inserts are not undone here.
    ''' </summary>
    Public Function Grava(ByVal parDados As SULibrary.clsContainer) As Boolean
        Dim strDataDe As String
        Dim strMatricula As String
        Dim strContrato As Short

        parDados.MoveFirst()

        While parDados.EOF = False
            ' DT_DE is read as a string and reformatted into the same #mm/dd/yyyy# literal that
            ' the queries compare against.
            strDataDe = "#" & VB6Methods.Format6(parDados.FieldByName("DT_DE").AsString, "mm/dd/yyyy", 0, 0) & "#"
            strMatricula = parDados.FieldByName("CD_MATRICULA").AsString
            strContrato = parDados.FieldByName("SQ_CONTRATO").AsInteger

            locSQL = " INSERT INTO HISTORICO_TEMPO_SERVICO_CONTR_FAIXA"
            locSQL = locSQL + "     (CD_PESSOA"
            locSQL = locSQL + "     ,DT_DE"
            locSQL = locSQL + "     ,CD_MATRICULA"
            locSQL = locSQL + "     ,SQ_CONTRATO"
            locSQL = locSQL + "     ,CD_TIPO_MOVIMENTO"
            locSQL = locSQL + "     ,CD_FAIXA"
            locSQL = locSQL + "     ,IN_SITUACAO"
            locSQL = locSQL + "     ,NR_SEQUENCIA)"
            locSQL = locSQL + " VALUES"
            ' Each value is placed unquoted, so every field must already be text the database
            ' accepts as a literal for its column.
            locSQL = locSQL + "     (" & parDados.FieldByName("CD_PESSOA").AsString & ","
            locSQL = locSQL + "      " & strDataDe & ","
            locSQL = locSQL + "      " & parDados.FieldByName("CD_MATRICULA").AsString & ","
            locSQL = locSQL + "      " & parDados.FieldByName("SQ_CONTRATO").AsString & ","
            locSQL = locSQL + "      " & parDados.FieldByName("CD_TIPO_MOVIMENTO").AsString & ","
            locSQL = locSQL + "      " & parDados.FieldByName("CD_FAIXA").AsString & ","
            locSQL = locSQL + "      " & parDados.FieldByName("IN_SITUACAO").AsString & ","
            ' NR_SEQUENCIA is taken as an integer, while the other fields are taken as strings.
            locSQL = locSQL + "      " & parDados.FieldByName("NR_SEQUENCIA").AsInteger & ")"

            ' Nothing is passed where the delete passes glbDataBaseEmpresa, so the statement goes
            ' through the ODBC connection value.
            If Not supCreateRecordset(locSQL, bancoPadrao, Nothing,
                       glbDatabaseEmpresaODBC, tpSnapShot,
                       glbPlataforma) Then
                Return (False)
            End If


            ' Advancing here is what moves the loop toward EOF. Without it, the same row would be
            ' inserted again and again.
            parDados.MoveNext()
        End While

        Return (True)

    End Function
    ''' <summary>
    ''' Builds the same two-branch union as Consulta, but also returns CD_TIPO_MOVIMENTO under the
    ''' name cdTipoMovimento. It returns True only when the load succeeds.
    ''' </summary>
    Public Function Consulta_Com_Tipo_Movimento(ByVal parDados As SULibrary.clsContainer, _
                             ByVal PcdPessoa As Double, _
                             ByVal pcdMatricula As String, _
                             ByVal pSqContrato As Short, _
                             ByVal PDataDe As Date, _
                             ByVal PDataAte As Date, _
                             ByVal PNrSequencia As Short) As Boolean
        Dim strSQL As String
        Dim strDataDe As String
        Dim strDataAte As String

        strSQL = "           SELECT HSTTEMPSERVFAIXA.CD_FAIXA CDFAIXA,HSTTEMPSERVFAIXA.IN_SITUACAO ,FXTEMP.dsFaixa DSFAIXA , HSTTEMPSERVFAIXA.CD_TIPO_MOVIMENTO cdTipoMovimento, HSTTEMPSERVFAIXA.NR_SEQUENCIA NR_SEQUENCIA"


        strDataDe = "#" & VB6Methods.Format6(PDataDe, "mm/dd/yyyy", 0, 0) & "#"
        strDataAte = "#" & VB6Methods.Format6(PDataAte, "mm/dd/yyyy", 0, 0) & "#"

        parDados.MoveFirst()

        strSQL = strSQL & "    FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA HSTTEMPSERVFAIXA "

        strSQL = strSQL & "   INNER JOIN FAIXATEMPO FXTEMP ON FXTEMP.cdFaixa = HSTTEMPSERVFAIXA.CD_FAIXA "

        strSQL = strSQL & "   WHERE HSTTEMPSERVFAIXA.CD_PESSOA = " & CStr(PcdPessoa)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_MATRICULA = " & pcdMatricula
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.SQ_CONTRATO = " & CStr(pSqContrato)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.DT_DE = " & strDataDe
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.NR_SEQUENCIA = " & CStr(PNrSequencia)

        strSQL = strSQL & "    UNION "

        strSQL = strSQL & "   SELECT 0 as CDFAIXA,HSTTEMPSERVFAIXA.IN_SITUACAO , 'Todos' as DSFAIXA , 0 as cdTipoMovimento, HSTTEMPSERVFAIXA.NR_SEQUENCIA NR_SEQUENCIA "
        strSQL = strSQL & "    FROM HISTORICO_TEMPO_SERVICO_CONTR_FAIXA HSTTEMPSERVFAIXA "
        strSQL = strSQL & "   WHERE HSTTEMPSERVFAIXA.CD_PESSOA = " & CStr(PcdPessoa)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_MATRICULA = " & pcdMatricula
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.SQ_CONTRATO = " & CStr(pSqContrato)
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.DT_DE = " & strDataDe
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.CD_FAIXA = 0"
        strSQL = strSQL & "     AND HSTTEMPSERVFAIXA.NR_SEQUENCIA = " & CStr(PNrSequencia)

        ' On failure the method returns False. The contents of the container are then whatever
        ' LoadFromSQL leaves.
        If (parDados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False) Then
            Consulta_Com_Tipo_Movimento = False
        Else
            Consulta_Com_Tipo_Movimento = True
        End If

    End Function

End Class
