' Persists and reads receiving-fund records that are versioned by start-of-validity date. A code
' can therefore have several rows, and readers pick the version in force for the exercise.
Option Explicit On

Imports GARMETIX.Financeira.Dominio

Public Class FundoRecebedorDAO

    ''' <summary>
    ''' Upserts on CODIGO plus DATA_INICIO_VIGENCIA, so a new date adds a version instead of
    ''' overwriting. An ID is generated only when the code is positive or the year is after 2017;
    ''' for example, code 0 dated 2015 is saved without one.
    ''' </summary>
    Public Function GravaFundo(parCodigo As Integer, parDescricao As String, parDtVigencia As Date, parAtivado As String) As Boolean

        Dim contDB As New clsContainerDB

        contDB.Inicializar("FUNDO_RECEBEDOR", enuBancoFinanceira.enuPAO, enumSQLQuerie.enuSQL_Financeiro + 512)

        contDB.CampoID = "ID"
        contDB.CamposChave = "CODIGO,DATA_INICIO_VIGENCIA"
        contDB.Servico = enumContainerDBServico.enuUpdateInsert
        If parCodigo > 0 Or Year(parDtVigencia) > 2017 Then
            contDB.GeraId = True
        End If

        contDB("CODIGO").AsInteger = parCodigo
        contDB("DESCRICAO").AsString = parDescricao
        contDB("DATA_INICIO_VIGENCIA").AsDate = parDtVigencia
        contDB("ATIVADA").AsString = parAtivado

        GravaFundo = contDB.Executar

    End Function

    ''' <summary>
    ''' Returns active funds with a positive code, one version per code: the version with the latest
    ''' start date not after 31 December of glbExercicio. For example, versions from 2016 and 2019
    ''' with exercise 2018 give the 2016 row. If that version is not active, the code is excluded
    ''' rather than falling back to an older version.
    ''' </summary>
    Public Function CarregaValores(parListaCodigos As String, ByRef parDados As SULibrary.clsContainer) As Boolean

        Dim strSQL As String

        strSQL = "SELECT *" &
                "  FROM FUNDO_RECEBEDOR"

        parDados = New SULibrary.clsContainer

        strSQL = strSQL & " WHERE ATIVADA = 'S'"
        strSQL = strSQL & "   AND CODIGO > 0"
        strSQL = strSQL & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)"
        strSQL = strSQL & "                                 FROM FUNDO_RECEBEDOR Vigencia"
        strSQL = strSQL & "                                WHERE Vigencia.CODIGO = FUNDO_RECEBEDOR.CODIGO"
        strSQL = strSQL & "                                  AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)
        strSQL = strSQL & "                              )"


        ' parListaCodigos is pasted into IN unchanged, so it must be a comma-separated numeric
        ' list. An empty string means all codes.
        If parListaCodigos <> "" Then
            strSQL = strSQL & " AND CODIGO IN (" & parListaCodigos & ")"
        End If
        Dim rs As VBLibrary.DAORecordset
        ' On query failure the function returns False, and parDados is left as an empty container.
        If SULibrary.modSUSQL.supConsultaSQL(strSQL, 0, glbDataBasePAODBC, rs) Then
            parDados.LoadFieldsFromRecordset(rs)
            parDados.LoadFromRecordset(rs)
            rs.Close()
            Return True
        End If

    End Function

End Class
