' Applies the 5170110 database version update in one transaction: a state-specific trigger update
' picked by the company's federative unit abbreviation, then the TIPO_MATRICULA and MATRICULA
' tables, then the new version recorded globally and for the company. Commit happens only when
' every checked step returns True; a False result or runtime error falls to the rollback label,
' which also flags the run as cancelled. Steps share the SQL text through glbSQL, so each call
' rebuilds it first.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5170110

    Public Sub AtualizaVersao5170110()

        ' The reference date is read before the error handler is installed, so a failure here does
        ' not reach the rollback.
        glbDtRef = LeDataReferencia()

        On Error GoTo l_Erro

        supBeginTrans()

        ' Atualiza_TCE returns nothing to check; it runs inside the transaction opened above.
        Atualiza_TCE()

        If Atualiza_V5170110() Then
            If (supAtualizaVersao(5170110, 5170110)) Then
                If AtualizaVersaoEmpresa(5170110, 5170110) Then
                    supCommitTrans()

                    Exit Sub
                End If
            End If
        End If

' Reached both by runtime errors and by falling through when any of the three checks returns
' False.
l_Erro:
        supRollback()

        glbRelatorioCancelado = True

    End Sub

    Private Sub Atualiza_TCE()

        Dim clsTCE As clsTriggerTCE_DB
        Dim ufEmpresa As String

        ufEmpresa = RetornaSiglaUFEmpresa()

        ' Each listed abbreviation has its own trigger class; an empty or unknown value, as when
        ' no company row is found, uses the generic class.
        Select Case ufEmpresa
            Case "SP"
                clsTCE = New clsTriggerTCESP_Versao()
            Case "ES"
                clsTCE = New clsTriggerTCEES_Versao()
            Case "PE"
                clsTCE = New clsTriggerTCEPE_Versao()
            Case "PR"
                clsTCE = New clsTriggerTCEPR_Versao()
            Case "SC"
                clsTCE = New clsTriggerFENRETEC_Versao()
            Case "RS"
                clsTCE = New clsTriggerTCERS_Versao()

            Case Else
                clsTCE = New clsTriggerTCE_DBClass()

        End Select

        clsTCE.AtualizaVersao()

        clsTCE = Nothing

    End Sub

    Private Function RetornaSiglaUFEmpresa() As String

        Dim RecEmpresa As DAORecordset

        ' The first company row, joined to its branch, supplies cdPais and cdUF for the federative
        ' unit lookup whose sgUF is returned.
        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynamic, glbPlataforma, RecEmpresa)) = 0 Then
            If Not RecEmpresa.EOF Then
                glbSQL = "SELECT * FROM UnidadeFederacao"
                glbSQL = glbSQL & " WHERE cdPais = " & RecEmpresa("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & RecEmpresa("cdUF").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenDynamic, glbPlataforma) Then
                    Exit Function
                End If
                ' If no unit row matches, the function returns without assigning a value and the
                ' caller takes Case Else.
                If Not glbSnapShot.EOF Then
                    RetornaSiglaUFEmpresa = CStr(glbSnapShot("sgUF").Value)
                End If
                glbSnapShot.Close()
            End If
            RecEmpresa.Close()
        End If
    End Function

    ''' <summary>
    ''' Writes the current glbSQL text and the error number and description to locFile.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(locFile, New Object() {glbSQL})
        VB6FileMethods.FilePrintLine6(locFile, New Object() {"Erro: " & Err.Number & " - " & Err.Description})

    End Sub

    Private Function Atualiza_V5170110() As Boolean

        Dim eS_ValidObj As New clseSocialValida
        Dim l_Owner As String

        On Error GoTo l_Erro
        '1 - a base de donos seráa a do banco de dados conectado
        l_Owner = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & "." & "dbo" & "."

        ' Criar tabelas de matriculas
        CriaTabelas_Para_Matricula()

        ' Only a runtime error skips this and leaves the result False; CriaTabelas_Para_Matricula
        ' stops early on a failed statement without raising, so that path still returns True.
        Atualiza_V5170110 = True

        Exit Function

l_Erro:

        glbSQL = ""
        subTrataErro()

    End Function

    Private Sub CriaTabelas_Para_Matricula()

        ' Each table is created only when AuditaBaseDados reports it absent, so a rerun skips
        ' existing tables.
        If Not AuditaBaseDados("GP", "TIPO_MATRICULA", "", "", 0) Then
            glbSQL = "          CREATE TABLE TIPO_MATRICULA("
            glbSQL = glbSQL & "     ID int IDENTITY(1,1) NOT NULL,"
            glbSQL = glbSQL & "     DESCRICAO nvarchar(50) NULL,"
            glbSQL = glbSQL & "     CONSTRAINT PK_TIPO_MATRICULA PRIMARY KEY CLUSTERED ( ID ASC )"
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, False, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            ' On the freshly created IDENTITY(1,1) table this seed row gets ID 1.
            glbSQL = " INSERT INTO TIPO_MATRICULA ( DESCRICAO ) VALUES ( 'Matricula para Prestacao de Contas')"
            If Not supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) Then
                Exit Sub
            End If

        End If

        ' When the TIPO_MATRICULA steps exit early, this block is never reached.
        If Not AuditaBaseDados("GP", "MATRICULA", "", "", 0) Then
            glbSQL = "          CREATE TABLE MATRICULA("
            glbSQL = glbSQL & "     ID int IDENTITY(1,1) NOT NULL,   "
            glbSQL = glbSQL & "     CDMATRICULA_FUNCIONARIO int NULL,   "
            glbSQL = glbSQL & "     SQCONTRATO_FUNCIONARIO smallint NULL,   "
            glbSQL = glbSQL & "     ID_TIPO_MATRICULA int NOT NULL,  "
            glbSQL = glbSQL & "     MATRICULA nvarchar(50) NULL,   "
            glbSQL = glbSQL & "     CONSTRAINT PK_MATRICULA PRIMARY KEY CLUSTERED ( ID ASC )   "
            glbSQL = glbSQL & " )  "

            ' Foreign keys are added only after the table exists: one to FUNCIONARIO's composite
            ' key (cdMatricula, SqContrato), then one to TIPO_MATRICULA.ID.
            If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) Then

                glbSQL = "ALTER TABLE MATRICULA ADD CONSTRAINT [FK_MATRICULA_FUNCIONARIO] FOREIGN KEY(CDMATRICULA_FUNCIONARIO, SQCONTRATO_FUNCIONARIO) "
                glbSQL = glbSQL & " REFERENCES FUNCIONARIO (cdMatricula, SqContrato) "

                If supExecutaSQL(glbSQL, False, glbDatabaseEmpresaODBC) Then
                    glbSQL = "ALTER TABLE MATRICULA ADD CONSTRAINT [FK_MATRICULA_TIPO_MATRICULA] FOREIGN KEY(ID_TIPO_MATRICULA) "
                    glbSQL = glbSQL & " REFERENCES TIPO_MATRICULA (ID) "

                    If Not supCreateRecordset(glbSQL, False, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                End If
            End If
        End If

    End Sub

End Module
