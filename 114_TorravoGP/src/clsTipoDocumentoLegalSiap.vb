' Reads and rewrites the mapping between the system's legal document types and their TCPR codes,
' stored in TCPR_TIPO_DOCUMENTO_LEGAL. Carrega lists every TIPODOCUMENTOLEGAL row through a LEFT
' JOIN, so unmapped types appear with an empty TC code. Grava deletes the whole mapping table,
' reinserts only rows whose TC code is non-zero, and logs the delete and each insert.
Imports VBLibrary
Imports SULibrary

Class clsTipoDocumentoLegalSiap
    ''' <summary>
    ''' Nothing in this class creates it, so Dados must be assigned before Carrega is called.
    ''' </summary>
    Dim glfDados As clsContainer

    Public Function Carrega() As Boolean
        Dim wfSql As String =
        "          SELECT TD.CdTipoDocumentoLegal as CD_TIPO_DOCUMENTO_LEGAL_GP, TD.DsTipoDocumentoLegal, " &
        "     TL.CD_TIPO_DOCUMENTO_LEGAL_TC " &
        " FROM TIPODOCUMENTOLEGAL TD LEFT JOIN TCPR_TIPO_DOCUMENTO_LEGAL TL " &
        "     ON TD.CdTipoDocumentoLegal = TL.CD_TIPO_DOCUMENTO_LEGAL_GP"

        Carrega = glfDados.LoadFromSQL(wfSql, glbDatabaseEmpresaODBC, 0, False)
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

        ' A failure here returns False before anything is logged. After this point the table is
        ' empty, so a later insert failure leaves only the rows inserted up to then.
        If Not supCreateRecordset("Delete * from TCPR_TIPO_DOCUMENTO_LEGAL", 0, Nothing, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Function
        End If

        supLogAtualizacao(parSbbButtonBar.Menu, "EXC TCPR_TIPO_DOCUMENTO_LEGAL")

        ' The filter stays applied to the caller's container after Grava returns.
        parDados.FilterApplyWhere("val(CD_TIPO_DOCUMENTO_LEGAL_TC)<>0")
        parDados.MoveFirst()

        Do While Not parDados.EOF

            If Not supCreateRecordset(
                "INSERT INTO TCPR_TIPO_DOCUMENTO_LEGAL " &
                    "(CD_TIPO_DOCUMENTO_LEGAL_GP, " &
                    "CD_TIPO_DOCUMENTO_LEGAL_TC) " &
                    "values ( " &
                    parDados.Fields("CD_TIPO_DOCUMENTO_LEGAL_GP").AsInteger & ", " &
                    parDados.Fields("CD_TIPO_DOCUMENTO_LEGAL_TC").AsInteger &
                    ")",
                0, Nothing, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                Exit Function
            Else
                supLogAtualizacao(parSbbButtonBar.Menu,
                                  "INC TCPR_TIPO_DOCUMENTO_LEGAL - CD_TIPO_DOCUMENTO_LEGAL_GP:" &
                                  parDados.Fields("CD_TIPO_DOCUMENTO_LEGAL_GP").AsInteger & " " &
                                  "TCPR_TIPO_DOCUMENTO_LEGAL - CD_TIPO_DOCUMENTO_LEGAL_TC:" &
                                  parDados.Fields("CD_TIPO_DOCUMENTO_LEGAL_TC").AsInteger
                                  )
            End If

            parDados.MoveNext()
        Loop

        Grava = True

    End Function


End Class
