' Reads and rewrites the list of contract situation codes kept in SIPREV_SITUACAO_CONTRATO.
' Carrega and BuscaSituacaoContrato both write into glfDados, which they never create, so a
' container must be assigned through Dados first. Grava replaces the whole table with the codes of
' the container it receives, logging the delete and each insert.
Imports SULibrary
Imports VBLibrary

Friend Class clsSiprevSituacaoContrato
    Private glfDados As clsContainer

    Public Function BuscaSituacaoContrato(ByVal parCdSituacoContrato As Object) As Boolean
        Dim rsLocal As clsContainer
        Dim strSql As String

        '-------------------------------------------------------------------------------------------
        BuscaSituacaoContrato = False
        rsLocal = New clsContainer

        strSql = "          SELECT dsSituacaoContrato "
        ' Val turns an empty or non-numeric code into 0 and keeps only leading digits, so "12a"
        ' queries code 12. A False return from supCreateRecordset is treated as success, with the
        ' rows left in glbSnapShot.
        If Not supCreateRecordset(strSql & " From   SITUACAOCONTRATO" & " WHERE  cdSituacaoContrato = " & Val("" & parCdSituacoContrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AF_OPENSNAPSHOT, glbPlataforma) Then
            If glbSnapShot.EOF = False Then
                BuscaSituacaoContrato = True
                ' The description goes into the current row of glfDados, and True is returned only
                ' when a row was found.
                glfDados.Fields("dsSituacaoContrato").AsString = glbSnapShot("dsSituacaoContrato").Value
            End If

            glbSnapShot.Close()
        End If
    End Function

    Public Function Carrega() As Boolean
        Dim strSql As String

        strSql = "           SELECT ssc.cd_situacao_contrato,"
        strSql = strSql + "         sc.dssituacaocontrato"
        strSql = strSql + "  FROM   siprev_situacao_contrato ssc"
        strSql = strSql + "       INNER JOIN situacaocontrato sc"
        strSql = strSql + "         ON ssc.cd_situacao_contrato = sc.cdsituacaocontrato"

        ' The inner join drops stored codes that have no matching SITUACAOCONTRATO row.
        Carrega = glfDados.LoadFromSQL(strSql, glbDatabaseEmpresaODBC, 0, False)
    End Function

    Public Property Dados() As clsContainer
        Get
            Return glfDados
        End Get
        Set(ByVal Value As clsContainer)
            glfDados = Value
        End Set
    End Property

    Public Function Grava(ByVal parDados As clsContainer, ByVal parSbbButtonBar As Object) As Boolean
        Dim strSql As String

        Grava = False

        If Not supCreateRecordset("Delete * from SIPREV_SITUACAO_CONTRATO", 0, Nothing, glbDatabaseEmpresaODBC, AF_OPENDYNASET, glbPlataforma) Then
            If Not supLogAtualizacao(parSbbButtonBar.Menu, "EXC SIPREV_SITUACAO_CONTRATO") Then Exit Function

            ' Rows are read from the current position of parDados, which is not rewound; an empty
            ' container leaves the table empty and returns True.
            Do While Not parDados.EOF
                strSql = "INSERT INTO SIPREV_SITUACAO_CONTRATO "
                strSql = strSql & "(CD_SITUACAO_CONTRATO) values ( "
                strSql = strSql & parDados.Fields("CD_SITUACAO_CONTRATO").AsInteger
                strSql = strSql & ")"

                If supCreateRecordset(strSql, 0, Nothing, glbDatabaseEmpresaODBC, AF_OPENDYNASET, glbPlataforma) Then
                    ' A failed insert returns False with the earlier delete and inserts already
                    ' applied.
                    Exit Function
                End If

                Call supLogAtualizacao(parSbbButtonBar.Menu, _
                        "INC SIPREV_SITUACAO_CONTRATO" & _
                        " - CD_SITUACAO_CONTRATO:" & parDados.Fields("CD_SITUACAO_CONTRATO").AsInteger)

                parDados.MoveNext()

            Loop

            Grava = True

        End If
    End Function
End Class
