''' <summary>
''' Manages one margin parameter record from MARGEM_REAL_PARAMETRO (its ID, a verba code and a
''' discount option) plus the ordered discount verbas in MARGEM_REAL_VERBA_DESCONTO linked to it by
''' ID_MARGEM_REAL_PARAMETRO, all over modComum.glbDatabaseEmpresaODBC. ObtemParametroMargemReal
''' loads the first parameter row and, when its ID is positive, its verba list. Grava updates the
''' first existing parameter row or inserts one into an empty table, then GravaVerbaDesconto applies
''' the pending deletions and writes the verba list with renumbered sequences. Because of this
''' order, id is set before any child row is written. ConsultaMatriculasPorVerba is an independent
''' read.
''' </summary>
Public Class clsParametroMargemRealDAL

    Private glfID As Integer
    Private glfIDVerbaMargemReal As Integer
    Private glfOpcaoDesconto As Short
    Private glfVerbasDesc As SULibrary.clsContainer = New SULibrary.clsContainer
    Private glfIDsVerbasDescExc As SULibrary.clsContainer = New SULibrary.clsContainer
    ''' <summary>
    ''' Turns the integer values of Exclui, Inclui, Altera and IncluiVerbaDesconto into SQL text
    ''' through fugAjustaCampoSQL.
    ''' </summary>
    Private glfGenericoDAL As clsGenericaDAL = New clsGenericaDAL
    ''' <summary>
    ''' Only Grava's failed lookup and ConsultaMatriculasPorVerba's failed load write this.
    ''' </summary>
    Private glfErro As String = ""

    Public Function TemErro() As Boolean
        TemErro = (glfErro <> "")
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    Public Property id As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Public Property IDVerbaMargemReal As Integer
        Get
            Return glfIDVerbaMargemReal
        End Get
        Set(ByVal value As Integer)
            glfIDVerbaMargemReal = value
        End Set
    End Property

    Public Property OpcaoDesconto As Short
        Get
            Return glfOpcaoDesconto
        End Get
        Set(ByVal value As Short)
            glfOpcaoDesconto = value
        End Set
    End Property

    ''' <summary>
    ''' Each row needs ID_VERBA and ID: an ID above 0 marks an existing row to update, and 0 marks a
    ''' new row. ObtemParametroMargemReal replaces this container with ID, SEQUENCIA, ID_VERBA and
    ''' dsVerba rows.
    ''' </summary>
    Public Property VerbasDesconto As SULibrary.clsContainer
        Get
            Return glfVerbasDesc
        End Get
        Set(value As SULibrary.clsContainer)
            glfVerbasDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Rows whose ID column names discount-verba rows to delete on the next GravaVerbaDesconto; IDs
    ''' of 0 or less are ignored.
    ''' </summary>
    Public Property IDsVerbasDescontoExc As SULibrary.clsContainer
        Get
            Return glfIDsVerbasDescExc
        End Get
        Set(value As SULibrary.clsContainer)
            glfIDsVerbasDescExc = value
        End Set
    End Property

    ''' <summary>
    ''' Because of the INNER JOIN to VERBA, a parameter whose verba code has no VERBA row reads as
    ''' absent, and id, IDVerbaMargemReal and OpcaoDesconto are reset to 0. If the load itself
    ''' fails, all properties keep their previous values.
    ''' </summary>
    Public Sub ObtemParametroMargemReal()

        Dim lSQL As String
        Dim lDados As SULibrary.clsContainer

        lSQL = "SELECT PMR.ID,"
        lDados = New SULibrary.clsContainer()

        lSQL &= "       PMR.ID_VERBA_MARGEM_REAL,"
        lSQL &= "       V.dsVerba,"
        lSQL &= "       PMR.OPCAO_DESCONTO"
        lSQL &= "  FROM MARGEM_REAL_PARAMETRO PMR "
        lSQL &= " INNER JOIN VERBA V ON V.CdVerba = PMR.ID_VERBA_MARGEM_REAL"

        If lDados.LoadFromSQL(lSQL, modComum.glbDatabaseEmpresaODBC) Then
            If lDados.EOF Then
                Me.id = 0
                Me.IDVerbaMargemReal = 0
                Me.OpcaoDesconto = 0
            Else
                Me.id = lDados.FieldByName("ID").AsInteger
                Me.IDVerbaMargemReal = lDados.FieldByName("ID_VERBA_MARGEM_REAL").AsInteger
                Me.OpcaoDesconto = lDados.FieldByName("OPCAO_DESCONTO").AsInteger
            End If
            ' The list is reloaded only for a found parameter; with id 0, the previous
            ' VerbasDesconto container stays.
            If (Me.id > 0) Then
                Me.glfVerbasDesc = ObtemParametroMargemRealVerba()
            End If
            lDados = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Reads the discount verbas of the current id in SEQUENCIA order, with dsVerba from VERBA; id
    ''' must be set first, and a failed load returns Nothing.
    ''' </summary>
    Public Function ObtemParametroMargemRealVerba() As SULibrary.clsContainer

        Dim lSQL As String
        Dim lDados As SULibrary.clsContainer

        lSQL = "SELECT PVD.ID,"
        lDados = New SULibrary.clsContainer()

        lSQL &= "       PVD.SEQUENCIA,"
        lSQL &= "       PVD.ID_VERBA,"
        lSQL &= "       V.dsVerba"
        lSQL &= "  FROM MARGEM_REAL_VERBA_DESCONTO PVD "
        lSQL &= " INNER JOIN VERBA V ON V.CdVerba = PVD.ID_VERBA"
        lSQL &= " WHERE PVD.ID_MARGEM_REAL_PARAMETRO = " & Me.id
        lSQL &= " ORDER BY PVD.SEQUENCIA "

        If lDados.LoadFromSQL(lSQL, modComum.glbDatabaseEmpresaODBC) Then
            ObtemParametroMargemRealVerba = lDados
            lDados = Nothing
        End If

    End Function

    ''' <summary>
    ''' Treats the table as holding one record: the first row's id goes to Altera, and an empty
    ''' table leads to Inclui, which sets id from the new identity. Child rows are written only
    ''' after the parent save succeeds, since they need that id.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim prsAux As VBLibrary.DAORecordset

        If Not SULibrary.modSUSQL.supConsultaSQL("Select * from MARGEM_REAL_PARAMETRO", 0, modComum.glbDatabaseEmpresaODBC, prsAux) Then
            glfErro = Err().Number & " " & ErrorToString()
            Grava = False
            Exit Function
        End If

        Dim lDadosSalvos As Boolean = False

        If Not prsAux.EOF Then
            Me.id = prsAux.Item("id").Value
            lDadosSalvos = Altera()
        Else
            Me.id = 0
            lDadosSalvos = Inclui()
        End If
        prsAux.Close()

        If lDadosSalvos Then
            lDadosSalvos = GravaVerbaDesconto()
        End If

        Grava = lDadosSalvos

    End Function

    ''' <summary>
    ''' Deletes the child rows of id before the parent, so no MARGEM_REAL_VERBA_DESCONTO row is left
    ''' pointing at a removed ID. The return value is that of the parent delete only.
    ''' </summary>
    Public Function Exclui() As Boolean
        Dim lSQL As String = "DELETE FROM MARGEM_REAL_VERBA_DESCONTO "
        Dim lSQL_WHERE As String = " WHERE ID_MARGEM_REAL_PARAMETRO = "
        SULibrary.modSUSQL.supExecutaSQL(lSQL & lSQL_WHERE & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.id), SULibrary.enuContainerDataType.ccInteger, False), 512, modComum.glbDatabaseEmpresaODBC)
        lSQL = "DELETE FROM MARGEM_REAL_PARAMETRO "
        lSQL_WHERE = " WHERE ID = "
        Return SULibrary.modSUSQL.supExecutaSQL(lSQL & lSQL_WHERE & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.id), SULibrary.enuContainerDataType.ccInteger, False), 512, modComum.glbDatabaseEmpresaODBC)
    End Function

    Private Function Inclui() As Boolean
        Dim lSQL As String
        Dim lDados As SULibrary.clsContainer

        lSQL = "INSERT INTO MARGEM_REAL_PARAMETRO"
        lDados = New SULibrary.clsContainer()

        lSQL &= "("
            lSQL &= "ID_VERBA_MARGEM_REAL,"
            lSQL &= "OPCAO_DESCONTO"
        lSQL &= ") VALUES ("
            lSQL &= Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.IDVerbaMargemReal), SULibrary.enuContainerDataType.ccInteger, False)
            lSQL &= ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.OpcaoDesconto), SULibrary.enuContainerDataType.ccInteger, False)
        lSQL &= ")"

        Dim lIncluiu As Boolean = SULibrary.modSUSQL.supExecutaSQL(lSQL, 512, modComum.glbDatabaseEmpresaODBC)

        If lIncluiu Then

            lSQL = "SELECT @@IDENTITY AS ID"

            lDados.LoadFromSQL(lSQL, modComum.glbDatabaseEmpresaODBC)

            If Not lDados.EOF Then
                Me.id = lDados.FieldByName("ID").AsInteger
            End If

        End If

        Inclui = lIncluiu

        lDados = Nothing

    End Function

    ''' <summary>
    ''' Rewrites both value columns of the row whose ID equals the current id.
    ''' </summary>
    Private Function Altera() As Boolean
        Dim lSQL As String = "UPDATE MARGEM_REAL_PARAMETRO SET "
        Dim lSQL_VALUES As String = " ID_VERBA_MARGEM_REAL = " & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.IDVerbaMargemReal), SULibrary.enuContainerDataType.ccInteger, False)
        lSQL_VALUES = lSQL_VALUES & ", OPCAO_DESCONTO = " & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.OpcaoDesconto), SULibrary.enuContainerDataType.ccInteger, False)
        Dim lSQL_WHERE = " WHERE ID = " & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.id), SULibrary.enuContainerDataType.ccInteger, False)
        Return SULibrary.modSUSQL.supExecutaSQL(lSQL & lSQL_VALUES & lSQL_WHERE, 512, modComum.glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Deletions run first; then VerbasDesconto is walked from the start. Rows with ID_VERBA 0 or
    ''' less are skipped and use no sequence number, so SEQUENCIA is renumbered 1, 2, 3 in container
    ''' order. For example, (ID 7, verba 15), (ID 0, verba 0), (ID 0, verba 22) updates row 7 to
    ''' sequence 1 and inserts verba 22 with sequence 2. Both loops stop at the first failed
    ''' statement.
    ''' </summary>
    Public Function GravaVerbaDesconto() As Boolean

        Dim lDadosSalvos As Boolean = True
        Dim lSequencia As Short = 0

        glfIDsVerbasDescExc.MoveFirst()
        While Not glfIDsVerbasDescExc.EOF And lDadosSalvos
            If glfIDsVerbasDescExc.FieldByName("ID").AsInteger > 0 Then
                lDadosSalvos = ExcluiVerbaDesconto(glfIDsVerbasDescExc.FieldByName("ID").AsInteger)
            End If
            glfIDsVerbasDescExc.MoveNext()
        End While

        If lDadosSalvos Then

            glfVerbasDesc.MoveFirst()

            While Not glfVerbasDesc.EOF And lDadosSalvos
                If glfVerbasDesc.FieldByName("ID_VERBA").AsInteger > 0 Then
                    lSequencia += 1
                    If glfVerbasDesc.FieldByName("ID").AsInteger > 0 Then
                        lDadosSalvos = AlteraVerbaDesconto(glfVerbasDesc.FieldByName("ID").AsInteger, lSequencia, glfVerbasDesc.FieldByName("ID_VERBA").AsInteger)
                    Else
                        lDadosSalvos = IncluiVerbaDesconto(lSequencia, glfVerbasDesc.FieldByName("ID_VERBA").AsInteger)
                    End If
                End If
                glfVerbasDesc.MoveNext()
            End While
        End If

        GravaVerbaDesconto = lDadosSalvos

    End Function

    ''' <summary>
    ''' Adds a child row under the current id; when called through Grava, the parent save has
    ''' already set id.
    ''' </summary>
    Private Function IncluiVerbaDesconto(parSequencia As Short, parIDVerba As Short) As Boolean
        Dim lSQL As String
        lSQL = "INSERT INTO MARGEM_REAL_VERBA_DESCONTO"
        lSQL = lSQL & "("
        lSQL = lSQL & "ID_MARGEM_REAL_PARAMETRO,"
        lSQL = lSQL & "SEQUENCIA,"
        lSQL = lSQL & "ID_VERBA"
        lSQL = lSQL & ") VALUES ("
        lSQL = lSQL & Me.glfGenericoDAL.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(Me.id), SULibrary.enuContainerDataType.ccInteger, False)
        lSQL = lSQL & ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(parSequencia, SULibrary.enuContainerDataType.ccInteger, False)
        lSQL = lSQL & ", " & Me.glfGenericoDAL.fugAjustaCampoSQL(parIDVerba, SULibrary.enuContainerDataType.ccInteger, False)
        lSQL = lSQL & ")"
        Return SULibrary.modSUSQL.supExecutaSQL(lSQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Also sets ID_MARGEM_REAL_PARAMETRO to the current id, so the updated row belongs to this
    ''' parameter.
    ''' </summary>
    Private Function AlteraVerbaDesconto(parID As Integer, parSequencia As Short, parIDVerba As Short) As Boolean
        Dim lSQL As String
        lSQL = "UPDATE MARGEM_REAL_VERBA_DESCONTO SET "
        lSQL = lSQL & " ID_MARGEM_REAL_PARAMETRO = " & Me.id
        lSQL = lSQL & ", SEQUENCIA = " & parSequencia
        lSQL = lSQL & ", ID_VERBA = " & parIDVerba
        lSQL = lSQL & " WHERE ID = " & parID
        Return SULibrary.modSUSQL.supExecutaSQL(lSQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Function

    Public Function ExcluiVerbaDesconto(parID As Integer) As Boolean
        Dim lSQL As String
        lSQL = "DELETE FROM MARGEM_REAL_VERBA_DESCONTO "
        lSQL = lSQL & " WHERE ID = " & parID
        Return SULibrary.modSUSQL.supExecutaSQL(lSQL, 512, modComum.glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Lists the cdMatricula and sqContrato pairs with any of the given verbas at tpCalculo 9 and
    ''' sqHabilitacao 1, from FICHAFINANCEIRA at the competence date or from MOVIMENTOVARIAVEL at
    ''' any date. parVerbas is appended right after IN, so the caller passes the parenthesised list,
    ''' e.g. "(101,102)". A failed load sets glfErro and returns Nothing.
    ''' </summary>
    Public Function ConsultaMatriculasPorVerba(ByVal parVerbas As String,
                                             ByVal parData As String) As SULibrary.clsContainer
        Dim lSQL As String
        Dim lDados As SULibrary.clsContainer

        lSQL = "Select DISTINCT cdMatricula, sqContrato from"
        lDados = New SULibrary.clsContainer
        lSQL = lSQL & " ("
        lSQL = lSQL & " Select cdMatricula, sqContrato From FICHAFINANCEIRA"
        lSQL = lSQL & " Where cdVerba in " & parVerbas
        ' parData is reformatted as mm/dd/yyyy between # delimiters.
        lSQL = lSQL & " and dtCompetencia = #" & VBLibrary.VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#"
        lSQL = lSQL & " and tpCalculo = 9"
        lSQL = lSQL & " and sqHabilitacao = 1"
        lSQL = lSQL & " Union"
        lSQL = lSQL & " Select cdMatricula, sqContrato From MOVIMENTOVARIAVEL"
        lSQL = lSQL & " Where cdVerba in " & parVerbas
        lSQL = lSQL & " and MOVIMENTOVARIAVEL.TpCalculo = 9"
        lSQL = lSQL & " and sqHabilitacao = 1"
        ' UNION merges the two sources, and the outer DISTINCT keeps one row per matrícula and
        ' contract pair.
        lSQL = lSQL & " ) as query"

        If Not lDados.LoadFromSQL(lSQL, modComum.glbDatabaseEmpresaODBC) Then
            glfErro = Err().Number & " - " & ErrorToString()
        Else
            ConsultaMatriculasPorVerba = lDados
        End If

    End Function

End Class
