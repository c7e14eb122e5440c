' Reads and rewrites the mapping of payroll verbas to TCPR codes and attributes, stored in
' TCPR_VERBA. Carrega fills the container from two queries: first every verba of categories P, V
' and D, mapped or not, then only the mapped verbas of category F. Grava replaces the whole table,
' inserts rows where both codes are non-zero, and logs the delete and each insert.
Imports VBLibrary
Imports SULibrary

Class clsVerbasSiap
    ''' <summary>
    ''' Nothing in this class creates it, so Dados must be assigned before Carrega is called.
    ''' </summary>
    Dim glfDados As clsContainer

    Public Function Carrega() As Boolean
        Dim wfSql As String =
          "         SELECT VE.cdVerba AS CD_VERBA_GP, VE.TpCategoria, VE.DsVerba, TV.CD_VERBA_TC, " &
        "TV.IN_PREVIDENCIARIO, TV.IN_NATUREZA_VERBA, TV.IN_FORMA_REMUNERACAO, " &
        "TV.IN_VERBA_TRANSITORIA, TV.VL_PERCENTUAL " &
        "FROM VERBA VE LEFT JOIN TCPR_VERBA TV " &
        "ON ve.CdVerba = TV.CD_VERBA_GP " &
        "WHERE VE.TpCategoria in('P','V','D')"

        ' The success of this first load is not checked; only the second call decides Carrega's
        ' result, and both queries select the same columns.
        glfDados.LoadFromSQL(wfSql, glbDatabaseEmpresaODBC, 0, False)


        ' Uses an INNER JOIN, unlike the LEFT JOIN above, so category F verbas without a
        ' TCPR_VERBA row are left out.
        wfSql =
          "         SELECT VE.cdVerba AS CD_VERBA_GP, VE.TpCategoria, VE.DsVerba, TV.CD_VERBA_TC, " &
        "TV.IN_PREVIDENCIARIO, TV.IN_NATUREZA_VERBA, TV.IN_FORMA_REMUNERACAO, " &
        "TV.IN_VERBA_TRANSITORIA, TV.VL_PERCENTUAL " &
        "FROM VERBA VE INNER JOIN TCPR_VERBA TV " &
        "ON ve.CdVerba = TV.CD_VERBA_GP " &
        "WHERE VE.TpCategoria = 'F'"

        Carrega = glfDados.LoadFromSQL(wfSql, glbDatabaseEmpresaODBC, 0, True)
    End Function

    Public Property Dados As clsContainer
        Get
            Return glfDados
        End Get
        Set(ByVal Value As clsContainer)
            glfDados = Value
        End Set
    End Property

    Public Function Grava(parDados As clsContainer, parSbbButtonBar As Object) As Boolean

        ' Once this delete succeeds, an insert failure returns False with the table holding only
        ' the rows written before it.
        If Not supCreateRecordset("Delete * from TCPR_VERBA", 0, Nothing, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        supLogAtualizacao(parSbbButtonBar.Menu, "EXC TCPR_VERBA")

        ' Rows missing either code are skipped, and the filter stays on parDados afterwards.
        parDados.FilterApplyWhere("val(CD_VERBA_GP)<>0 AND val(CD_VERBA_TC)<>0")
        parDados.MoveFirst()

        Do While Not parDados.EOF

            ' Text columns are wrapped in single quotes with embedded quotes doubled, so a'b
            ' becomes 'a''b' and cannot end the literal early. VL_PERCENTUAL goes through
            ' supConverteNumeroFormatoAmericano before it is concatenated.
            If Not supCreateRecordset(
                "INSERT INTO TCPR_VERBA " &
                    "(CD_VERBA_GP, " &
                    "CD_VERBA_TC, " &
                    "IN_PREVIDENCIARIO, " &
                    "IN_NATUREZA_VERBA," &
                    " IN_FORMA_REMUNERACAO, " &
                    "IN_VERBA_TRANSITORIA, " &
                    "VL_PERCENTUAL) " &
                    "values ( " &
                    parDados.Fields("CD_VERBA_GP").AsInteger & ", " &
                    parDados.Fields("CD_VERBA_TC").AsInteger & ",'" &
                    Replace(parDados.Fields("IN_PREVIDENCIARIO").AsString, "'", "''") & "'" & ", " &
                    parDados.Fields("IN_NATUREZA_VERBA").AsInteger & ", " &
                    parDados.Fields("IN_FORMA_REMUNERACAO").AsInteger & ",'" &
                    Replace(parDados.Fields("IN_VERBA_TRANSITORIA").AsString, "'", "''") & "'" & ", " &
                    supConverteNumeroFormatoAmericano(parDados.Fields("VL_PERCENTUAL").AsCurrency) &
                    ")",
                0, Nothing, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                Exit Function
            Else
                supLogAtualizacao(parSbbButtonBar.Menu,
                                  "INC TCPR_VERBA - CD_VERBA_GP:" &
                                  parDados.Fields("CD_VERBA_GP").AsInteger & " " &
                                  "TCPR_VERBA - CD_VERBA_TC:" &
                                  parDados.Fields("CD_VERBA_TC").AsInteger
                                  )
            End If

            parDados.MoveNext()
        Loop

        Grava = True

    End Function
End Class
