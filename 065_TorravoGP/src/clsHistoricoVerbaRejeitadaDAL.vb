' Stores the history of rejected verbas in two tables. MARGEM_REAL_VERBA_REJEIT holds one header
' row per competence and verba with a type. MARGEM_REAL_VERBA_REJEIT_FUNC holds detail rows per
' enrolment and contract with a value, linked to a header through ID_MARGEM_REAL_VERBA_REJEIT. The
' properties hold the current record, and every statement is built by concatenating them into SQL
' text, with dates written as #-delimited literals. Grava finds or creates a header and then adds
' a detail row. The deletes remove detail rows before headers. The queries return a loaded
' clsContainer, or Nothing when loading fails.
Imports VBLibrary
Imports SULibrary

Public Class clsHistoricoVerbaRejeitadaDAL
    ''' <summary>
    ''' Header key. Grava fills it from RetornaID or from Inclui, and IncluiHistoricoFuncionario
    ''' writes it as the detail row's link to the header.
    ''' </summary>
    Private glfID As Integer
    Private glfCompetencia As Date
    Private glfIDVerba As Integer
    Private glfinTipo As Short
    Private glfcdMatricula As Integer
    Private glfsqContrato As Short
    Private glfValor As Double

    ''' <summary>
    ''' Formats values for the INSERT statements through fugAjustaCampoSQL, one container data type
    ''' per column.
    ''' </summary>
    Private glfGenericoDAL As New clsGenericaDAL

    Public Property ID() As Integer
        Get
            ID = glfID
        End Get
        Set(ByVal pValue As Integer)
            glfID = pValue
        End Set
    End Property

    Public Property Competencia() As Date
        Get
            Competencia = glfCompetencia
        End Get
        Set(ByVal pValue As Date)
            glfCompetencia = pValue
        End Set
    End Property

    Public Property IDVerba() As Integer
        Get
            IDVerba = glfIDVerba
        End Get
        Set(ByVal pValue As Integer)
            glfIDVerba = pValue
        End Set
    End Property

    Public Property IndicadorTipo() As Short
        Get
            IndicadorTipo = glfinTipo
        End Get
        Set(ByVal pValue As Short)
            glfinTipo = pValue
        End Set
    End Property

    Public Property cdMatricula() As Integer
        Get
            cdMatricula = glfcdMatricula
        End Get
        Set(ByVal pValue As Integer)
            glfcdMatricula = pValue
        End Set
    End Property

    Public Property sqContrato() As Short
        Get
            sqContrato = glfsqContrato
        End Get
        Set(ByVal pValue As Short)
            glfsqContrato = pValue
        End Set
    End Property

    Public Property Valor() As Double
        Get
            Valor = glfValor
        End Get
        Set(ByVal pValue As Double)
            glfValor = pValue
        End Set
    End Property

    ''' <summary>
    ''' Finds an existing header by competence and verba only, not by type, and returns the first
    ''' match's ID or 0. If LoadFromSQL fails, the return value is never assigned and keeps the
    ''' Integer default of 0, so Grava treats the header as missing.
    ''' </summary>
    Private Function RetornaID() As Integer
        Dim lngID As Integer
        Dim strSQL As String
        Dim objConta As New clsContainer

        lngID = 0

        strSQL = "SELECT ID"
        strSQL = strSQL & "  FROM MARGEM_REAL_VERBA_REJEIT "
        ' The date goes into the SQL as a month-first literal between # signs. The same format
        ' string is used in every query of this class so that all of them compare the same way.
        strSQL = strSQL & " WHERE COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#"
        strSQL = strSQL & "   AND ID_VERBA = " & IDVerba

        If objConta.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            Call objConta.MoveFirst

            If Not objConta.EOF Then
                lngID = objConta.FieldByName("ID").AsInteger
            End If

            RetornaID = lngID

            objConta = Nothing
        End If
    End Function

    ''' <summary>
    ''' Inserts a header for the current competence, verba and type, then reads back the new key
    ''' into ID. Returns the insert's success flag. If the key lookup finds no row, ID keeps its
    ''' earlier value, which is 0 when called from Grava.
    ''' </summary>
    Private Function Inclui() As Boolean
        Dim strSQL As String
        Dim objConta As New clsContainer

        strSQL = "INSERT INTO MARGEM_REAL_VERBA_REJEIT"
        strSQL = strSQL & "("

        strSQL = strSQL & "COMPETENCIA,"
        strSQL = strSQL & "ID_VERBA,"
        strSQL = strSQL & "INDICADOR_TIPO"

        strSQL = strSQL & ") VALUES ("

        strSQL = strSQL & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(Competencia), enuContainerDataType.eDDT, False)
        strSQL = strSQL & ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(IDVerba), enuContainerDataType.eDIN, False)
        strSQL = strSQL & ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(IndicadorTipo), enuContainerDataType.eDIN, False)

        strSQL = strSQL & ")"

        Inclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

        If Inclui Then
            ' @@IDENTITY gives the last identity value generated on this connection. It must run
            ' right after the INSERT so that it returns this header's key.
            strSQL = "SELECT @@IDENTITY AS ID"
            Call objConta.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

            If Not objConta.EOF Then
                ID = objConta.FieldByName("ID").AsInteger
            End If
        End If

        objConta = Nothing
    End Function

    ''' <summary>
    ''' Returns one row per detail under the header that matches competence, verba and type, with
    ''' the verba description joined from VERBA. The inner joins leave out headers that have no
    ''' detail rows. When loading fails, the unassigned return value stays Nothing.
    ''' </summary>
    Public Function ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba() As clsContainer
        Dim strSQL As String
        Dim objConta As New clsContainer

        strSQL = "SELECT VR.ID,"
        strSQL = strSQL & "       VR.COMPETENCIA,"
        strSQL = strSQL & "       VR.ID_VERBA,"
        strSQL = strSQL & "       VR.INDICADOR_TIPO,"
        strSQL = strSQL & "       V.dsVerba,"
        strSQL = strSQL & "       VRF.CD_MATRICULA,"
        strSQL = strSQL & "       VRF.SQ_CONTRATO,"
        strSQL = strSQL & "       VRF.VALOR"
        strSQL = strSQL & "  FROM MARGEM_REAL_VERBA_REJEIT VR "
        strSQL = strSQL & " INNER JOIN MARGEM_REAL_VERBA_REJEIT_FUNC VRF ON VRF.ID_MARGEM_REAL_VERBA_REJEIT = VR.ID"
        strSQL = strSQL & " INNER JOIN VERBA V ON V.cdVerba = VR.ID_VERBA"

        strSQL = strSQL & " WHERE VR.COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#"
        strSQL = strSQL & "   AND VR.ID_VERBA = " & IDVerba
        strSQL = strSQL & "   AND VR.INDICADOR_TIPO = " & IndicadorTipo

        If objConta.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemHistoricoVerbaRejeitadaPelaCompetenciaVerba = objConta
            objConta = Nothing
        End If

    End Function


    ''' <summary>
    ''' Lists each verba that has at least one detail row for the competence and type, once per
    ''' verba thanks to DISTINCT.
    ''' </summary>
    Public Function ObtemHistoricoVerbaRejeitadaPelaCompetencia() As clsContainer
        Dim strSQL As String
        Dim objConta As New clsContainer

        strSQL = "SELECT Distinct VR.ID_VERBA,"
        strSQL = strSQL & "       V.dsVerba"
        strSQL = strSQL & "  FROM MARGEM_REAL_VERBA_REJEIT VR "
        strSQL = strSQL & " INNER JOIN MARGEM_REAL_VERBA_REJEIT_FUNC VRF ON VRF.ID_MARGEM_REAL_VERBA_REJEIT = VR.ID"
        strSQL = strSQL & " INNER JOIN VERBA V ON V.cdVerba = VR.ID_VERBA"

        strSQL = strSQL & " WHERE VR.COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#"
        strSQL = strSQL & "   AND VR.INDICADOR_TIPO = " & IndicadorTipo

        If objConta.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemHistoricoVerbaRejeitadaPelaCompetencia = objConta
            objConta = Nothing
        End If

    End Function

    ''' <summary>
    ''' Same columns as the competence-and-verba query, narrowed to one enrolment and contract.
    ''' Repeated Grava calls for the same contract each add a row, so this can return more than one.
    ''' </summary>
    Public Function ObtemPelaMatriculaCompetenciaVerbaTipo() As clsContainer
        Dim strSQL As String
        Dim objConta As New clsContainer

        strSQL = "SELECT VR.ID,"
        strSQL = strSQL & "       VR.COMPETENCIA,"
        strSQL = strSQL & "       VR.ID_VERBA,"
        strSQL = strSQL & "       VR.INDICADOR_TIPO,"
        strSQL = strSQL & "       V.dsVerba,"
        strSQL = strSQL & "       VRF.CD_MATRICULA,"
        strSQL = strSQL & "       VRF.SQ_CONTRATO,"
        strSQL = strSQL & "       VRF.VALOR"
        strSQL = strSQL & "  FROM MARGEM_REAL_VERBA_REJEIT VR "
        strSQL = strSQL & " INNER JOIN MARGEM_REAL_VERBA_REJEIT_FUNC VRF ON VRF.ID_MARGEM_REAL_VERBA_REJEIT = VR.ID"
        strSQL = strSQL & " INNER JOIN VERBA V ON V.cdVerba = VR.ID_VERBA"

        strSQL = strSQL & " WHERE VR.COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#"
        strSQL = strSQL & "   AND VR.ID_VERBA = " & IDVerba
        strSQL = strSQL & "   AND VR.INDICADOR_TIPO = " & IndicadorTipo
        strSQL = strSQL & "   AND VRF.CD_MATRICULA = " & cdMatricula
        strSQL = strSQL & "   AND VRF.SQ_CONTRATO = " & sqContrato

        If objConta.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemPelaMatriculaCompetenciaVerbaTipo = objConta
            objConta = Nothing
        End If

    End Function

    ''' <summary>
    ''' Starts True so that, when a header already exists, the detail insert still runs. For
    ''' example, a first call for verba 10 gets 0 from RetornaID, inserts a header and sets ID. A
    ''' second call for another employee on the same competence and verba reuses that ID and only
    ''' adds a detail row. Because RetornaID ignores type, a header of a different type can be
    ''' reused. Each call adds a detail row, with no duplicate check.
    ''' </summary>
    Public Function Grava() As Boolean
        Grava = True

        ID = RetornaID()

        If ID = 0 Then
            Grava = Inclui()
        End If

        If Grava Then
            Grava = IncluiHistoricoFuncionario()
        End If
    End Function


    ''' <summary>
    ''' Deletes the detail rows of every header in the competence first, then the headers. This
    ''' order leaves no detail row pointing at a removed header. If the first delete fails, the
    ''' second is skipped and False is returned.
    ''' </summary>
    Public Function ExcluiPorCompetencia() As Boolean
        ExcluiPorCompetencia = supExecutaSQL("DELETE FROM MARGEM_REAL_VERBA_REJEIT_FUNC" & _
                                             " WHERE ID IN (" & _
                                             "SELECT VRF.ID " & _
                                             "  FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF " & _
                                             " INNER JOIN MARGEM_REAL_VERBA_REJEIT VR ON VR.ID = VRF.ID_MARGEM_REAL_VERBA_REJEIT" & _
                                             " WHERE VR.COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#)", 0, glbDatabaseEmpresaODBC)

        If ExcluiPorCompetencia Then
            ExcluiPorCompetencia = supExecutaSQL("DELETE FROM MARGEM_REAL_VERBA_REJEIT" & _
                                                 " WHERE COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#", 0, glbDatabaseEmpresaODBC)
        End If

    End Function


    ''' <summary>
    ''' Removes only this contract's detail rows for the competence. It then deletes those headers
    ''' of the competence that have no detail left. For example, if header X has details for
    ''' employees A and B, deleting A keeps X, and deleting B afterwards removes X.
    ''' </summary>
    Public Function ExcluiPorCompetenciaMatricula() As Boolean
        ExcluiPorCompetenciaMatricula = supExecutaSQL("DELETE FROM MARGEM_REAL_VERBA_REJEIT_FUNC" & _
                                                      " WHERE ID IN (" & _
                                                      "SELECT VRF.ID " & _
                                                      "  FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF " & _
                                                      " INNER JOIN MARGEM_REAL_VERBA_REJEIT VR ON VR.ID = VRF.ID_MARGEM_REAL_VERBA_REJEIT" & _
                                                      " WHERE VR.COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                      "   AND VRF.CD_MATRICULA = " & cdMatricula & _
                                                      "   AND VRF.SQ_CONTRATO = " & sqContrato & _
                                                      ")", 0, glbDatabaseEmpresaODBC)

        If ExcluiPorCompetenciaMatricula Then
            ExcluiPorCompetenciaMatricula = supExecutaSQL("DELETE FROM MARGEM_REAL_VERBA_REJEIT" & _
                                                          " WHERE COMPETENCIA = #" & Format6(Competencia, "MM/DD/YYYY", 0, 0) & "#" & _
                                                          "   AND NOT EXISTS (SELECT VRF.ID_MARGEM_REAL_VERBA_REJEIT " & _
                                                          "                     FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF " & _
                                                          "                    WHERE VRF.ID_MARGEM_REAL_VERBA_REJEIT = MARGEM_REAL_VERBA_REJEIT.ID)", 0, glbDatabaseEmpresaODBC)
        End If

    End Function

    ''' <summary>
    ''' Inserts a detail row linked to the current ID. Grava calls it only after ID has been set.
    ''' Valor is formatted with the eCUR type code, and the other columns with eDIN.
    ''' </summary>
    Private Function IncluiHistoricoFuncionario() As Boolean
        Dim strSQL As String

        strSQL = "INSERT INTO MARGEM_REAL_VERBA_REJEIT_FUNC" & _
                 "(" & _
                 "ID_MARGEM_REAL_VERBA_REJEIT," & _
                 "CD_MATRICULA," & _
                 "SQ_CONTRATO," & _
                 "VALOR" & _
                 ") VALUES (" & _
                 Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(ID), enuContainerDataType.eDIN, False) & _
                 ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(cdMatricula), enuContainerDataType.eDIN, False) & _
                 ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(sqContrato), enuContainerDataType.eDIN, False) & _
                 ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(ByVal6(Valor), enuContainerDataType.eCUR, False) & _
                 ")"

        IncluiHistoricoFuncionario = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)
    End Function

End Class
