' Builds and runs the SQL for the negative-balance blocking settings. It reads the parameter and
' verba tables joined, inserts or updates a parameter row, replaces one verba row, clears both
' tables, and finds matrícula/contract pairs for a list of verba IDs. All statements run against
' glbDatabaseEmpresaODBC through LoadFromSQL, supConsultaSQL or supExecutaSQL, each tested as a
' Boolean. On failure, the error number and text are stored in glfErro, which the caller reads
' through TemErro and ObtemErro. Obtem and the save and delete methods clear glfErro before they
' start.
Imports SULibrary

Public Class clsSaldoNegativoBloqueioDAL

    Private glfErro As String

    Public Sub New()

        Me.glfErro = ""
    End Sub

    Public Function TemErro() As Boolean
        TemErro = Me.glfErro <> ""
    End Function

    Public Function ObtemErro() As String

        ObtemErro = Me.glfErro

    End Function

    ''' <summary>
    ''' Returns one row per verba joined with its parameter's OPCAO_DESCONTO, ordered by
    ''' NR_PRIORIDADE. Because of the inner join, a parameter with no verbas produces no rows. If
    ''' the load fails, the function returns Nothing.
    ''' </summary>
    Public Function Obtem() As SULibrary.clsContainer


        Dim Dados As New SULibrary.clsContainer
        Dim SQL As String

        SQL = "SELECT P.OPCAO_DESCONTO "
        Me.glfErro = ""

        SQL = SQL & " , V.ID"
        SQL = SQL & " , V.ID_PARAMETRO "
        SQL = SQL & " , V.ID_VERBA"
        SQL = SQL & " , V.NR_PRIORIDADE"
        SQL = SQL & " FROM SALDO_NEGATIVO_BLOQUEIO_PARAMETRO P "
        SQL = SQL & " INNER JOIN SALDO_NEGATIVO_BLOQUEIO_VERBA V ON (V.ID_PARAMETRO = P.ID) "
        SQL = SQL & " ORDER BY V.NR_PRIORIDADE "

        If Not Dados.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False) Then
            Me.glfErro = Err.Number & " - " & ErrorToString()

        Else
            Obtem = Dados
        End If

    End Function

    ''' <summary>
    ''' Looks up the parameter row with the current row's ID_PARAMETRO. If it is missing, the row is
    ''' inserted with OPCAO_DESCONTO; if it exists, only OPCAO_DESCONTO is updated.
    ''' </summary>
    Public Function GravaParametro(parObj As SULibrary.clsContainer) As Boolean
        Dim SQL As String
        Dim Dados As VBLibrary.DAORecordset

        SQL = "SELECT ID"
        Me.glfErro = ""

        SQL = SQL & " FROM SALDO_NEGATIVO_BLOQUEIO_PARAMETRO"
        SQL = SQL & " WHERE ID = " & parObj.FieldByName("ID_PARAMETRO").Value

        If Not supConsultaSQL(SQL, 0, glbDatabaseEmpresaODBC, Dados) Then
            Me.glfErro = Err.Number & " " & ErrorToString()
            GravaParametro = False

        Else

            ' EOF on the lookup means no row has that ID, so the INSERT branch is taken.
            If Dados.EOF Then
                SQL = "INSERT INTO SALDO_NEGATIVO_BLOQUEIO_PARAMETRO"
                SQL = SQL & "       ("
                SQL = SQL & "       ID"
                SQL = SQL & "     , OPCAO_DESCONTO"
                SQL = SQL & "       ) VALUES ("
                SQL = SQL & "       " & parObj.FieldByName("ID_PARAMETRO").AsInteger
                SQL = SQL & "     , " & parObj.FieldByName("OPCAO_DESCONTO").AsInteger
                SQL = SQL & "       )"
            Else
                SQL = "UPDATE SALDO_NEGATIVO_BLOQUEIO_PARAMETRO"
                SQL = SQL & "   SET OPCAO_DESCONTO = " & parObj.FieldByName("OPCAO_DESCONTO").AsInteger
                SQL = SQL & " WHERE ID = " & parObj.FieldByName("ID_PARAMETRO").Value
            End If

            If Not supExecutaSQL(SQL, 0, glbDatabaseEmpresaODBC) Then
                Me.glfErro = Err.Number & " - " & ErrorToString()
                GravaParametro = False
                Dados.Close()

            Else

                Dados.Close()

                GravaParametro = True

            End If
        End If
    End Function

    ''' <summary>
    ''' Replaces one verba row in two separate executions: it deletes any row with the current ID,
    ''' then inserts ID, ID_PARAMETRO, ID_VERBA and NR_PRIORIDADE from the current row. If the
    ''' insert fails, the deleted row stays deleted.
    ''' </summary>
    Public Function GravaVerba(parObj As SULibrary.clsContainer) As Boolean
        Dim SQL As String

        SQL = ""
        Me.glfErro = ""

        SQL = SQL & "DELETE FROM SALDO_NEGATIVO_BLOQUEIO_VERBA"
        SQL = SQL & " WHERE ID = " & parObj.FieldByName("ID").Value

        If Not supExecutaSQL(SQL, 0, glbDatabaseEmpresaODBC) Then
            Me.glfErro = Err.Number & " - " & ErrorToString()
            GravaVerba = False
        Else
            SQL = "INSERT INTO SALDO_NEGATIVO_BLOQUEIO_VERBA"
            SQL = SQL & "       ("
            SQL = SQL & "       ID"
            SQL = SQL & "     , ID_PARAMETRO"
            SQL = SQL & "     , ID_VERBA"
            SQL = SQL & "     , NR_PRIORIDADE"
            SQL = SQL & "       ) VALUES ("
            SQL = SQL & "       " & parObj.FieldByName("ID").AsInteger
            SQL = SQL & "     , " & parObj.FieldByName("ID_PARAMETRO").AsInteger
            SQL = SQL & "     , " & parObj.FieldByName("ID_VERBA").AsInteger
            SQL = SQL & "     , " & parObj.FieldByName("NR_PRIORIDADE").AsInteger
            SQL = SQL & "       )"

            If Not supExecutaSQL(SQL, 0, glbDatabaseEmpresaODBC) Then
                Me.glfErro = Err.Number & " - " & ErrorToString()
                GravaVerba = False

                snpWork.Close()

            Else
                GravaVerba = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Verba rows are deleted before parameter rows. If the first delete fails, the parameter table
    ''' is left untouched.
    ''' </summary>
    Public Function Exclui() As Boolean
        Dim SQL As String

        SQL = "DELETE FROM SALDO_NEGATIVO_BLOQUEIO_VERBA"
        Me.glfErro = ""

        If Not supExecutaSQL(SQL, 0, glbDatabaseEmpresaODBC) Then

            Me.glfErro = Err.Number & " - " & ErrorToString()
            Exclui = False
        Else

            If Not supExecutaSQL("DELETE FROM SALDO_NEGATIVO_BLOQUEIO_PARAMETRO", 0, glbDatabaseEmpresaODBC) Then

                Me.glfErro = Err.Number & " - " & ErrorToString()
                Exclui = False
            Else

                Exclui = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns distinct matrícula/contract pairs from either of two sources for the listed verbas
    ''' and competence parData. The first is FICHAFINANCEIRA rows with tpCalculo 9 and sqHabilitacao
    ''' 1; the second is the rejected-margin tables. parVerbas must already be a parenthesised list
    ''' such as "(0,5,7)".
    ''' </summary>
    Public Function ConsultaMatriculasPorVerba(parVerbas As String, parData As String) As SULibrary.clsContainer
        Dim strSQL As String
        Dim dados As New SULibrary.clsContainer

        strSQL = "Select DISTINCT cdMatricula, sqContrato FROM"
        strSQL = strSQL + " ("
        strSQL += " Select cdMatricula, sqContrato From FICHAFINANCEIRA"
        strSQL = strSQL + " Where cdVerba in " + parVerbas
        ' The date is written as a #...# literal in month-first order, so a reference of 05/03
        ' (day/month) becomes #03/05/yyyy#.
        strSQL = strSQL + " and dtCompetencia = #" + VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) + "#"
        strSQL = strSQL + " and tpCalculo = 9"
        strSQL = strSQL + " and sqHabilitacao = 1"
        strSQL += " UNION"
        strSQL += " Select F.CD_MATRICULA, F.SQ_CONTRATO"
        strSQL += " From MARGEM_REAL_VERBA_REJEIT_FUNC F"
        strSQL += " INNER JOIN MARGEM_REAL_VERBA_REJEIT V ON (V.ID = F.ID_MARGEM_REAL_VERBA_REJEIT)"
        strSQL = strSQL + " Where V.COMPETENCIA = #" + VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) + "#"
        strSQL = strSQL + " And V.ID_VERBA in " + parVerbas
        strSQL = strSQL + " ) as query"

        ' This method does not clear glfErro first. On failure it stores the message and returns
        ' Nothing.
        If Not dados.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            Me.glfErro = Err.Number & " - " & ErrorToString()

        Else
            ConsultaMatriculasPorVerba = dados

        End If

    End Function
End Class
