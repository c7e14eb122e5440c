' Maintains the list of verbas tied to one validity start date in GPEDUVERBAS, and validates verba
' codes against table VERBA. The dtRef, cdverba and NmMenu properties feed the queries, so dtRef
' must be set before Carrega, Grava or ConsultaVerba. Carrega loads the rows for dtRef into a
' shared container, and the form edits them there. Grava then replaces the stored set inside one
' transaction. The Consulta functions set shared query globals, open the lookup through
' supConsultaTabela and return its glbItemSelect.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary


Friend Class clsParamVerbas : Implements IDisposable

    Private glcCdVerba As Short
    Private glcDtRef As String = ""
    Private glcNmMenu As String = ""
    Private glcDescricaoVerba As String = ""

    Private glfDados As New SULibrary.clsContainer

    Public Property cdverba() As Short
        Get
            Return glcCdVerba
        End Get
        Set(ByVal vlNewValue As Short)
            glcCdVerba = vlNewValue
        End Set
    End Property

    Public Property dtRef() As String
        Get
            Return glcDtRef
        End Get
        Set(ByVal vlNewValue As String)
            glcDtRef = vlNewValue
        End Set
    End Property

    Public Property NmMenu() As String
        Get
            Return glcNmMenu
        End Get
        Set(ByVal vlNewValue As String)
            glcNmMenu = vlNewValue
        End Set
    End Property

    ''' <summary>
    ''' Written only by VerVerbaProvento on a match, so it keeps any earlier value when a lookup
    ''' fails.
    ''' </summary>
    Public ReadOnly Property DescricaoVerba() As String
        Get
            Return glcDescricaoVerba
        End Get
    End Property

    Public Property Dados() As SULibrary.clsContainer
        Set(ByVal vlNewValue As SULibrary.clsContainer)
            glfDados = vlNewValue
        End Set
        Get
            Dados = glfDados
        End Get
    End Property

    Public Function Grava() As Boolean
        ' Any run-time error, including one raised inside the insert loop, jumps to L1 and rolls
        ' back the delete as well as any inserts.
        On Error GoTo L1
        Dim vlSql As String

        Grava = True

        supBeginTrans()

        ' Dates are written as #mm/dd/yyyy# literals; for example, a dtRef for 5 March 2024
        ' becomes #03/05/2024#, whatever the display order of dtRef.
        vlSql = "DELETE FROM GPEDUVERBAS WHERE DT_INICIO_VALIDADE = #" & VB6Methods.Format6(Me.glcDtRef, "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(vlSql, 0, Nothing, glbDatabaseEmpresaODBC, enumTipoRs.Snapshot, glbPlataforma) Then
            GoTo L1
        Else
            supLogAtualizacao(glcNmMenu, "EXC GPEDUVERBAS - DT_INICIO_VALIDADE:" & glcDtRef)

            glfDados.MoveFirst()
            Do While Not glfDados.EOF

                ' Rows with a zero code or an empty description are skipped rather than rejected.
                ' VB's And evaluates both sides, so both fields must exist even when the code is
                ' 0.
                If glfDados.Fields("CD_VERBA").AsInteger <> 0 And glfDados.Fields("DS_VERBA").AsString <> "" Then
                    vlSql = " INSERT INTO GPEDUVERBAS(DT_INICIO_VALIDADE, CD_VERBA, DS_VERBA, IN_INTEGROU) " & _
                            " VALUES( #" & VB6Methods.Format6(Me.glcDtRef, "mm/dd/yyyy", 0, 0) & "# , " & glfDados.Fields("CD_VERBA").AsInteger & ", " & _
                            "'" & Replace(glfDados.Fields("DS_VERBA").AsString, "'", "''") & "', " & _
                            " 0)"

                    If Not supCreateRecordset(vlSql, 0, Nothing, glbDatabaseEmpresaODBC, enumTipoRs.Snapshot, glbPlataforma) Then
                        GoTo L1
                    End If
                End If
                glfDados.MoveNext()
            Loop
            supLogAtualizacao(glcNmMenu, "INC GPEDUVERBAS - DT_INICIO_VALIDADE:" & glcDtRef)

            supCommitTrans()
            ' After a successful save the container is emptied, so the caller must run Carrega
            ' again to show the stored rows. On failure the rows stay in place for a retry.
            glfDados.DeleteAll()
            Exit Function
        End If

L1:
        supRollback()
        Grava = False

    End Function

    Public Function VerVerbaValida() As Boolean
        Dim vlstrSql As String

        vlstrSql = " SELECT CdVerba FROM VERBA "

        VerVerbaValida = False

        ' As with bitwise Not, the check passes only when the call returns -1. The rows are then
        ' read from the shared glbSnapShot, not from a local recordset.
        If (Not supCreateRecordset(vlstrSql & " WHERE CdVerba = " & CInt(Me.glcCdVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Sybase, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                VerVerbaValida = True
            End If
            glbSnapShot.Close()
        End If

    End Function

    Public Function VerVerbaProvento() As Boolean
        Dim vlstrSql As String

        vlstrSql = " SELECT DsVerba FROM VERBA "

        VerVerbaProvento = False

        ' A code is a provento only when its TpCategoria is 'P'. A match also captures DsVerba
        ' into DescricaoVerba.
        If (Not supCreateRecordset(vlstrSql & " WHERE CdVerba = " & CInt(Me.glcCdVerba) & " AND TpCategoria = 'P' ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Sybase, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                VerVerbaProvento = True
                Me.glcDescricaoVerba = glbSnapShot.Item("dsVerba").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    Public Function ConsultaDataIniValidade()

        glbTituloConsulta = "Início de Validade"
        glbNomeTabela = "GPEDUVERBAS"
        glbCampo = "DT_INICIO_VALIDADE"
        glbNomeColunas = "[Início de Validade] "
        glbTamanhoColunas = "14"
        glbRetorno = "DT_INICIO_VALIDADE"

        glbSQL = "SELECT DISTINCT DT_INICIO_VALIDADE "
        glbSQL = glbSQL & " FROM GPEDUVERBAS"
        glbSQL = glbSQL & " ORDER BY DT_INICIO_VALIDADE DESC"

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        ' The lookup reads the glb* settings assigned above, so they must all be set before this
        ' call. The chosen value comes back through glbItemSelect.
        supConsultaTabela("", Nothing)

        ConsultaDataIniValidade = glbItemSelect
    End Function

    Public Function ConsultaVerba()

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Verbas"
        glbNomeTabela = "VERBA"
        glbCampo = "CdVerba @DsVerba"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "10 50"
        glbRetorno = "CdVerba"

        glbSQL = " SELECT CdVerba, DsVerba"
        glbSQL = glbSQL & " FROM Verba "
        ' Offers only 'P' verbas that are not already registered for the current dtRef, which
        ' prevents duplicate codes within one date.
        glbSQL = glbSQL & " WHERE TpCategoria = 'P' "

        glbSQL = glbSQL & " AND CdVerba "
        glbSQL = glbSQL & " NOT IN (SELECT CD_VERBA FROM GPEDUVERBAS"
        glbSQL = glbSQL & " WHERE DT_INICIO_VALIDADE = #" & VB6Methods.Format6(Me.glcDtRef, "mm/dd/yyyy", 0, 0) & "#)"


        supConsultaTabela("", Nothing)

        ConsultaVerba = glbItemSelect

    End Function

    Public Function Carrega() As Boolean
        Dim vlstrSQL As String

        vlstrSQL = " SELECT CD_VERBA, DS_VERBA, DT_INICIO_VALIDADE, IN_INTEGROU "
        Carrega = True

        ' The container is cleared first so that rows from a previously loaded date never mix with
        ' the new result.
        Call glfDados.DeleteAll()

        vlstrSQL = vlstrSQL & " FROM GPEDUVERBAS "
        vlstrSQL = vlstrSQL & " WHERE DT_INICIO_VALIDADE = #" & VB6Methods.Format6(Me.glcDtRef, "mm/dd/yyyy", 0, 0) & "#"

        If Not glfDados.LoadFromSQL(vlstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            Carrega = False
        End If

    End Function

    Private Sub Class_Terminate_VB6()
        Try
            ' After Dispose the Dados property returns Nothing, and the instance should not be
            ' used to load or save again.
            glfDados = Nothing
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
