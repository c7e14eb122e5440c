' Reads, lists, saves and deletes toxicology exam rows in CAGED_EXAME_TOXICOLOGICO for one
' employee contract, and also offers two contract-wide helpers and a job-code formatter. Callers
' set the key properties (matricula, contract and optionally the exam code) first, because every
' single-exam method builds its WHERE clause from them. ObtemExame fills the detail properties
' from the database, and Grava writes them back: it checks whether the key already exists and then
' calls Altera or Inclui. ConsultaTabela sets up global lookup settings for a shared grid, and
' TemErro/ObtemErro report the failure text that Grava records.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Friend Class clsExameToxicologicoDAL

    ''' <summary>
    ''' cdMatricula and Sqcontrato select the contract, and CODIGO_EXAME_TOXICOLOGICO selects one
    ''' exam within it; together they form the key that Exclui, Grava and Altera match on.
    ''' </summary>
    Private glfcdMatricula As Integer
    Private glfSqcontrato As Short
    Private glfCODIGO_EXAME_TOXICOLOGICO As String = ""
    ''' <summary>
    ''' Every exam detail is held as a string, the date included; Inclui and Altera pass the date to
    ''' the formatter tagged as a date-time value when writing.
    ''' </summary>
    Private glfDATA_EXAME_MEDICO As String = ""
    Private glfCNPJ_LABORATORIO As String = ""
    Private glfNUMERO_CRM_MEDICO As String = ""
    Private glfUF_CRM_MEDICO As String = ""

    ''' <summary>
    ''' Used only by Inclui and Altera to turn each property into an SQL literal of the right type.
    ''' </summary>
    Private glfGenericoDAL As New clsGenericaDAL

    ''' <summary>
    ''' An empty string means no error. In this class only Grava assigns it, with the error number
    ''' followed by its message.
    ''' </summary>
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

    Public Property cdMatricula() As Integer

        Get
            cdMatricula = glfcdMatricula
        End Get

        Set(parGerenciador As Integer)
            glfcdMatricula = parGerenciador
        End Set

    End Property

    Public Property Sqcontrato() As Short

        Get
            Sqcontrato = glfSqcontrato
        End Get

        Set(parGerenciador As Short)
            glfSqcontrato = parGerenciador
        End Set

    End Property

    Public Property CODIGO_EXAME_TOXICOLOGICO() As String

        Get
            CODIGO_EXAME_TOXICOLOGICO = glfCODIGO_EXAME_TOXICOLOGICO
        End Get

        Set(parGerenciador As String)
            glfCODIGO_EXAME_TOXICOLOGICO = parGerenciador
        End Set

    End Property

    Public Property DATA_EXAME_MEDICO() As String

        Get
            DATA_EXAME_MEDICO = glfDATA_EXAME_MEDICO
        End Get

        Set(parGerenciador As String)
            glfDATA_EXAME_MEDICO = parGerenciador
        End Set

    End Property

    Public Property CNPJ_LABORATORIO() As String

        Get
            CNPJ_LABORATORIO = glfCNPJ_LABORATORIO
        End Get

        Set(parGerenciador As String)
            glfCNPJ_LABORATORIO = parGerenciador
        End Set

    End Property

    Public Property NUMERO_CRM_MEDICO() As String

        Get
            NUMERO_CRM_MEDICO = glfNUMERO_CRM_MEDICO
        End Get

        Set(parGerenciador As String)
            glfNUMERO_CRM_MEDICO = parGerenciador
        End Set

    End Property

    Public Property UF_CRM_MEDICO() As String

        Get
            UF_CRM_MEDICO = glfUF_CRM_MEDICO
        End Get

        Set(parGerenciador As String)
            glfUF_CRM_MEDICO = parGerenciador
        End Set

    End Property

    ''' <summary>
    ''' Loads one exam into the properties. With a code set, it loads that exam. With the code
    ''' empty, it loads the contract's latest exam, because the rows are sorted newest first and
    ''' only the first row is read.
    ''' </summary>
    Public Sub ObtemExame()

        Dim strSQL As String
        Dim rstRegistro As SULibrary.clsContainer

        strSQL = "SELECT * "

        rstRegistro = New SULibrary.clsContainer

        strSQL = strSQL & " FROM CAGED_EXAME_TOXICOLOGICO"
        ' The numeric keys are appended as plain text. Only the string code is quoted, with any
        ' apostrophes doubled.
        strSQL = strSQL & " WHERE cdMatricula = " & cdMatricula & " AND sqContrato = " & CStr(Sqcontrato)

        If CODIGO_EXAME_TOXICOLOGICO <> "" Then
            strSQL = strSQL & " AND CODIGO_EXAME_TOXICOLOGICO = '" & Replace(CODIGO_EXAME_TOXICOLOGICO, "'", "''") & "'"
        End If

        ' Descending order makes the first row the most recent exam when no code narrows the
        ' search.
        strSQL = strSQL & " ORDER BY DATA_EXAME_MEDICO DESC"


        If rstRegistro.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then

            ' When nothing matches, only the detail fields are cleared. The key properties keep
            ' the values the caller set, so a later Grava inserts under that key.
            If rstRegistro.EOF Then

                DATA_EXAME_MEDICO = ""
                CNPJ_LABORATORIO = ""
                NUMERO_CRM_MEDICO = ""
                UF_CRM_MEDICO = ""

            Else

                ' The key properties are overwritten from the row. With an empty code,
                ' CODIGO_EXAME_TOXICOLOGICO afterwards holds the latest exam's code, which ties
                ' Exclui and Grava to that exam.
                cdMatricula = rstRegistro.FieldByName("cdMatricula").AsInteger
                Sqcontrato = CShort(rstRegistro.FieldByName("sqContrato").AsInteger)
                CODIGO_EXAME_TOXICOLOGICO = rstRegistro.FieldByName("CODIGO_EXAME_TOXICOLOGICO").AsString
                DATA_EXAME_MEDICO = rstRegistro.FieldByName("DATA_EXAME_MEDICO").AsString
                CNPJ_LABORATORIO = rstRegistro.FieldByName("CNPJ_LABORATORIO").AsString
                NUMERO_CRM_MEDICO = rstRegistro.FieldByName("NUMERO_CRM_MEDICO").AsString
                UF_CRM_MEDICO = rstRegistro.FieldByName("UF_CRM_MEDICO").AsString

            End If

            ' When LoadFromSQL fails, no property changes and glfErro stays as it was.
            rstRegistro = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Fills the global settings that supConsultaTabela reads to show a lookup grid of this
    ''' contract's exams. All of them must be assigned before that call.
    ''' </summary>
    Public Sub ConsultaTabela()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Exame Toxicológico"
        glbNomeTabela = "CAGED_EXAME_TOXICOLOGICO"
        ' The widths pair by position with glbCampo and glbNomeColunas: 10 for the date and 20 for
        ' the code.
        glbTamanhoColunas = "10 20"
        glbCampo = "[DATA_EXAME_MEDICO][CODIGO_EXAME_TOXICOLOGICO]"
        glbNomeColunas = "[Data] [Código]"

        ' Names the column whose value the lookup hands back, which is the exam code used as the
        ' key elsewhere in this class.
        glbRetorno = "CODIGO_EXAME_TOXICOLOGICO"

        glbSQL = "SELECT DATA_EXAME_MEDICO, CODIGO_EXAME_TOXICOLOGICO"
        glbSQL = glbSQL & "  FROM CAGED_EXAME_TOXICOLOGICO "
        glbSQL = glbSQL & " WHERE cdMatricula = " & cdMatricula & " AND sqContrato = " & CStr(Sqcontrato)
        glbSQL = glbSQL & " ORDER BY DATA_EXAME_MEDICO"

        glbNomeDatabase = ""

        ' The grid runs its query on the company ODBC connection, the same one the other methods
        ' here use.
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)

    End Sub

    ''' <summary>
    ''' Deletes the single exam named by all three key properties and returns whatever supExecutaSQL
    ''' reports.
    ''' </summary>
    Public Function Exclui() As Boolean

        Dim strSQL As String

        strSQL = "DELETE FROM CAGED_EXAME_TOXICOLOGICO "
        strSQL = strSQL & " WHERE cdMatricula = " & cdMatricula & " AND sqContrato = " & CStr(Sqcontrato)
        strSQL = strSQL & " AND CODIGO_EXAME_TOXICOLOGICO = '" & Replace(CODIGO_EXAME_TOXICOLOGICO, "'", "''") & "'"

        Exclui = supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Inserts or updates: it first looks up the key, then updates when a row exists and inserts
    ''' when none does. Returns the result of that write, or False if the lookup itself fails.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim strSQL As String
        Dim rstRegistro As DAORecordset
        Dim lofInclui As Boolean

        strSQL = "SELECT * FROM CAGED_EXAME_TOXICOLOGICO "
        strSQL = strSQL & " WHERE cdMatricula = " & cdMatricula & " AND sqContrato = " & CStr(Sqcontrato)
        strSQL = strSQL & " AND CODIGO_EXAME_TOXICOLOGICO = '" & Replace(CODIGO_EXAME_TOXICOLOGICO, "'", "''") & "'"

        ' A failed lookup records the current Err number and message, so TemErro becomes True, and
        ' it returns False without writing.
        If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rstRegistro) Then

            glfErro = CStr(Err.Number) & " " & ErrorToString()
            GoTo HandleError

        End If

        ' A row already present under the same matricula, contract and code means this is an
        ' update; otherwise a new row is inserted.
        If Not rstRegistro.EOF Then

            lofInclui = Altera()

        Else

            lofInclui = Inclui()

        End If

        ' The recordset is closed only on the success path; the error branch jumps past this line.
        rstRegistro.Close()

        Grava = lofInclui

        Exit Function

HandleError:

        Grava = False

    End Function

    ''' <summary>
    ''' Inserts all seven columns from the properties. Each value goes through fugAjustaCampoSQL
    ''' with a type tag: numeric for the keys, date-time for the exam date and string for the rest.
    ''' </summary>
    Private Function Inclui() As Boolean

        Dim strSQL As String

        strSQL = "INSERT INTO CAGED_EXAME_TOXICOLOGICO (cdMatricula, sqContrato, CODIGO_EXAME_TOXICOLOGICO, DATA_EXAME_MEDICO, CNPJ_LABORATORIO, NUMERO_CRM_MEDICO, UF_CRM_MEDICO)"
        strSQL = strSQL & " VALUES ("
        strSQL = strSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(cdMatricula), enuContainerDataType.enuConNumeric, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Sqcontrato), enuContainerDataType.enuConNumeric, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(CODIGO_EXAME_TOXICOLOGICO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DATA_EXAME_MEDICO), enuContainerDataType.enuConDateTime, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(CNPJ_LABORATORIO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(NUMERO_CRM_MEDICO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ", " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(UF_CRM_MEDICO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ")"

        Inclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Updates only the four detail columns. The three key columns are used in the WHERE clause, so
    ''' changing the exam code through this method is not possible.
    ''' </summary>
    Private Function Altera() As Boolean

        Dim strSQL As String

        strSQL = "UPDATE CAGED_EXAME_TOXICOLOGICO SET "
        strSQL = strSQL & "  DATA_EXAME_MEDICO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(DATA_EXAME_MEDICO), enuContainerDataType.enuConDateTime, False)
        strSQL = strSQL & ", CNPJ_LABORATORIO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(CNPJ_LABORATORIO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ", NUMERO_CRM_MEDICO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(NUMERO_CRM_MEDICO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & ", UF_CRM_MEDICO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(UF_CRM_MEDICO), enuContainerDataType.enuConString, False)
        strSQL = strSQL & " WHERE cdMatricula = " & cdMatricula & " AND sqContrato = " & CStr(Sqcontrato)
        strSQL = strSQL & " AND CODIGO_EXAME_TOXICOLOGICO = '" & Replace(CODIGO_EXAME_TOXICOLOGICO, "'", "''") & "'"

        Altera = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Builds a job code from the CARGO row of the given cargo. It is the group number padded to
    ''' four digits followed by the code padded to two, or an empty string if the query fails or the
    ''' cargo is not found.
    ''' </summary>
    Public Function CBOdoCargo(ByVal pcdCargo As Short) As String

        Dim strSQL As String
        Dim rstRegistro As DAORecordset
        Dim lofReturn As String = ""


        ' COALESCE turns missing parts into 0, so a cargo with no group or code still gives a full
        ' six-digit result, "000000".
        strSQL = "SELECT COALESCE(cdGrupoCboCargo,0) cdGrupoCboCargo, COALESCE(cdCboCargo,0) cdCboCargo FROM CARGO WHERE cdCargo = " & pcdCargo

        If supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rstRegistro) Then

            If Not rstRegistro.EOF Then

                ' Example: group 7152 and code 5 give "7152" & "05" = "715205"; group 12 and code
                ' 3 give "001203".
                lofReturn = VB6Methods.Format6(rstRegistro("cdGrupoCboCargo").Value, "0000", 0, 0) & VB6Methods.Format6(rstRegistro("cdCboCargo").Value, "00", 0, 0)

            End If

            rstRegistro.Close()

        End If

        CBOdoCargo = lofReturn

    End Function

    ''' <summary>
    ''' Removes every exam of the contract regardless of code. It works from its parameters, not
    ''' from the key properties.
    ''' </summary>
    Public Function ExcluiExames(ByVal pcdMatricula As Integer, ByVal psqContrato As Short) As Boolean

        Dim strSQL As String

        strSQL = "DELETE FROM CAGED_EXAME_TOXICOLOGICO "
        strSQL = strSQL & " WHERE cdMatricula = " & pcdMatricula & " AND sqContrato = " & CStr(psqContrato)

        ExcluiExames = supExecutaSQL(strSQL, 512, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Returns how many exams the contract has, or -1 when the contract's employment link has a
    ''' regime other than "C".
    ''' </summary>
    Public Function NumeroExames(ByVal pcdMatricula As Integer, ByVal psqContrato As Short) As Short

        Dim strSQL As String
        Dim rstRegistro As DAORecordset

        strSQL = "SELECT COUNT(*) NroExames FROM CAGED_EXAME_TOXICOLOGICO "
        ' If the first query fails, the function jumps to the end and returns this 0.
        NumeroExames = 0

        strSQL = strSQL & " WHERE cdMatricula = " & pcdMatricula & " AND sqContrato = " & CStr(psqContrato)

        If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rstRegistro) Then

            GoTo HandleError

        End If


        If Not rstRegistro.EOF Then

            NumeroExames = CShort(rstRegistro("NroExames").Value)

        End If

        rstRegistro.Close()

        ' The regime comes from the employee's VINCULOEMPREGATICIO through the FUNCIONARIO row of
        ' the same matricula and contract.
        strSQL = "SELECT VE.tpRegimeContrato FROM VINCULOEMPREGATICIO VE, FUNCIONARIO F "
        strSQL = strSQL & " WHERE F.cdMatricula = " & pcdMatricula & " AND F.Sqcontrato = " & CStr(psqContrato)
        strSQL = strSQL & " AND F.CdVinculoEmpregaticio = VE.CdVinculoEmpregaticio"

        If Not supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rstRegistro) Then

            GoTo HandleError

        End If

        If Not rstRegistro.EOF Then

            ' Any regime other than "C" replaces the count. Example: 3 exams with regime "E"
            ' return -1. With no matching employee row, or if this query fails, the count from the
            ' first query stands.
            If rstRegistro("tpRegimeContrato").Value <> "C" Then

                NumeroExames = -1


            End If

        End If

        rstRegistro.Close()

' Both failure jumps land here, so the function returns whatever value NumeroExames held at that
' moment.
HandleError:

    End Function

End Class
