' Shared helpers for a desktop program working against SQL Server through DAO: they open the paged
' lookup form, build WHERE clauses, restructure primary keys from the system catalogs, fill combo
' boxes, validate dates, check whether tables exist, format CNPJ numbers and read keyboard state.
' The lookup path runs from sugConsultaTabelaPaginada, which points glbConnect at the main
' connection, through ConsultaTabelaAS, to sugConsultaTabelaAS. sugConsultaTabelaAS loads rows
' from glbSQL or glbContainerASConsulta and hands them to frmASConsultaTabela. The key and lookup
' routines share module-wide state: glbDataBaseODBC, glbConnect, glbSQL, glbNomeTabela and the
' glb...ASConsulta globals.
Imports VBLibrary
Imports SULibrary
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.DAOEnums
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].MsgBox

Partial Module modXLIB

    'CONTROLE DE FORMULARIO DE CONSULTA PAGINADA

    Public Sub sugConsultaTabelaAS(parForm As Object _
                                            , Optional ByVal parFiltrosColuna As Object = Nothing _
                                            , Optional ByVal parLarguraJanela As Single = 0 _
                                            , Optional ByVal parFormCadastraNovo As Func(Of VB6Form) = Nothing _
                                            , Optional ByVal parCadastraNovoTooltip As String = "" _
                                            , Optional ByVal parCadastraNovoMenu As String = "" _
                                            , Optional ByVal parCampoFiltroDefault As String = "" _
                                            , Optional ByVal parAjustaTamanhoFormularioPelasColunas As Boolean = False _
                                            , Optional ByVal parMensagemInclusaoNovoRegistro As String = "" _
                                            , Optional ByVal parExibeNavegacao As Boolean = False)

        Dim lclDatabase As DAODatabase
        ' True only when this sub opened its own database. Every exit path checks it so that only
        ' that connection is closed and the shared glbDataBaseODBC stays open.
        Dim lclClosedDatabase As Boolean
        Dim lclContainer As clsContainer
        Dim lclAutorizacao As clsMenuAutorizacao
        Dim lclMensagemInclusaoRegistro As String = ""

        Try

            'Só executa no ambiente Desktop
            If supAmbienteDesktop() = False Then
                ' Outside the desktop environment no form is shown, and the call is handed to
                ' funConsultaTabela instead.
                Call funConsultaTabela(-1, "", False)
                Exit Sub
            End If

            ' glbItemSelect is reset to empty at the start of each lookup.
            glbItemSelect = String.Empty

            'Verifica se o SQL é conectado a outra codificação. Assim, abrindo
            'o database por canto.
            If glbConnect <> String.Empty And StrComp(glbConnect, glbDataBaseODBC.Connect) <> 0 Then
                ' A separate database is opened only when glbConnect is filled and differs from
                ' the main ODBC connection string, compared with StrComp's default binary
                ' comparison.
                lclDatabase = glbWorkSpace.OpenDatabase(String.Empty, dbDriverNoPrompt, False, glbConnect)
                lclClosedDatabase = True
            Else
                lclDatabase = glbDataBaseODBC
                lclClosedDatabase = False

                If glbConnect = String.Empty Then
                    ' An empty glbConnect is filled with the main connection string, so later
                    ' lookups compare against it and reuse the shared database.
                    glbConnect = lclDatabase.Connect
                End If

            End If

            lclContainer = New clsContainer

            If glbSQL <> String.Empty Then
                If InStr(glbSQL, "@") <> 0 Then
                    ' Only the first @ is replaced by LIKE "*". For example, "WHERE A @ AND B = 1"
                    ' becomes "WHERE A " & " LIKE " & Chr(34) & "*" & Chr(34) & " AND B = 1". The
                    ' global glbSQL itself is rewritten, not a copy.
                    glbSQL = Left(glbSQL, InStr(glbSQL, "@") - 1) & " LIKE " & Chr(34) & "*" & Chr(34) & Right(glbSQL, Len6(glbSQL) - InStr(glbSQL, "@"))
                End If

                ' glbSQL takes precedence over glbContainerASConsulta. When both are empty the
                ' container stays empty and the no-data branch below runs.
                Call lclContainer.LoadFromSQL(glbSQL, lclDatabase, 0, False)
            ElseIf Not glbContainerASConsulta Is Nothing Then
                Call lclContainer.LoadFromContainer(glbContainerASConsulta, "", False)
            End If

            If lclContainer.Count = 0 Then

                ' VB's And evaluates all three operands, so funVerificaPermissaoAcesso is called
                ' even when no factory or menu was given. A new record is offered only when all
                ' three conditions are true.
                If parFormCadastraNovo IsNot Nothing And parCadastraNovoMenu <> String.Empty And funVerificaPermissaoAcesso(parCadastraNovoMenu, False) Then

                    If parMensagemInclusaoNovoRegistro <> String.Empty Then
                        lclMensagemInclusaoRegistro = parMensagemInclusaoNovoRegistro
                    Else
                        lclMensagemInclusaoRegistro = "Não há dados a serem consultados. Deseja incluir um novo registro?"
                    End If

                    If supFMsgBox(lclMensagemInclusaoRegistro, vbQuestion + vbYesNo, 0) = vbYes Then

                        Dim lclFormModalMdi As New clsFormModalMdi

                        lclAutorizacao = New clsMenuAutorizacao
                        ' The menu key travels to the new form through the authorization object's
                        ' Tag.
                        lclAutorizacao.Tag = parCadastraNovoMenu

                        Call lclFormModalMdi.Exibe(parForm, parFormCadastraNovo, lclAutorizacao, Nothing, Nothing, Nothing)

                        lclAutorizacao = Nothing

                    End If

                Else
                    supSMsgBox("Não há dados a serem consultados.", vbExclamation)
                End If

                ' Cleanup runs here because Exit Sub below skips the cleanup after the form is
                ' shown.
                If lclClosedDatabase Then
                    lclDatabase.Close()
                    lclDatabase = Nothing
                End If

                lclContainer = Nothing

                Exit Sub

            End If

            ' These globals are set only on the non-empty path, so a lookup with no data leaves
            ' the values of the previous lookup in place.
            glbFormPaiASConsulta = parForm

            glbLarguraJanelaASConsulta = parLarguraJanela
            glbAjustaTamanhoFormularioPelasColunas = parAjustaTamanhoFormularioPelasColunas

            Dim lclFrmASConsultaTabela As New frmASConsultaTabela

            ' The loaded container, filters, new-record factory, tooltip, menu key, default filter
            ' field and navigation flag all go to the form in this one call.
            Call lclFrmASConsultaTabela.sugExibirConsulta(parForm, lclContainer, parFiltrosColuna, parFormCadastraNovo, parCadastraNovoTooltip, parCadastraNovoMenu, parCampoFiltroDefault, parExibeNavegacao)

            If lclClosedDatabase Then
                lclDatabase.Close()
                lclDatabase = Nothing
            End If

            lclContainer = Nothing

        Catch errexcept As Exception

            ' The same cleanup as the normal path, so a failure does not leave the separately
            ' opened database open.
            If lclClosedDatabase Then
                lclDatabase.Close()
                lclDatabase = Nothing
            End If

            lclContainer = Nothing
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The first Len(parPrefixo) characters of the clause are compared with parPrefixo, ignoring
    ''' case. For example, "id = 1" becomes " WHERE id = 1", while "where id = 1" becomes " where id
    ''' = 1". An empty parWhere yields " WHERE ". Another prefix, such as "AND", can be passed.
    ''' </summary>
    Public Function fugRetornaClausulaWhere(ByVal parWhere As String _
           , Optional ByVal parPrefixo As String = "WHERE") As String

        If StrComp(Mid(UCase(parWhere), 1, Len6(parPrefixo)), parPrefixo, vbTextCompare) <> 0 Then
            fugRetornaClausulaWhere = " " & parPrefixo & " " & Trim(parWhere)
        Else
            fugRetornaClausulaWhere = " " & Trim(parWhere)
        End If

    End Function

    <Obsolete("Método legado sem disparo de exceção! Utilize clsSQL.CreatePrimaryKey ao invés deste!")>
    Public Function fugCriaChavePrimaria(ByVal parTabela As String _
                                       , Optional ByVal parCampos As String = "") As Boolean

        Dim lclRecordset As DAORecordset
        Dim lclSQL As String = String.Empty
        Dim lclNmChavePrimaria As String = ""
        Dim lclCampos As String = ""

        ' Every early Exit Function below leaves this False, including any failed query or
        ' statement.
        fugCriaChavePrimaria = False

        ' Finds the name of the table's existing PK constraint through sysobjects, where xtype
        ' 'PK' objects point to their table by parent_obj.
        lclSQL = lclSQL & "SELECT SOPK.NAME"
        lclSQL = lclSQL & "  FROM SYSOBJECTS AS SO"
        lclSQL = lclSQL & " INNER JOIN DBO.SYSOBJECTS AS SOPK"
        lclSQL = lclSQL & "    ON SOPK.PARENT_OBJ = SO.ID"
        lclSQL = lclSQL & "   AND SOPK.XTYPE = 'PK'"
        lclSQL = lclSQL & " WHERE SO.NAME = '" & Replace(parTabela, "'", "''") & "'"

        If supConsultaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC, lclRecordset) = False Then Exit Function

        If Not lclRecordset.EOF Then

            lclNmChavePrimaria = lclRecordset("Name").Value
            lclRecordset.Close()

            ' If an object named UN_ plus the table name already exists, the function stops here
            ' and returns False without changing anything.
            lclSQL = "SELECT TOP 1 NAME FROM SYSOBJECTS WHERE NAME = 'UN_" & Replace(parTabela, "'", "''") & "' AND XTYPE IN ('UQ', 'PK', 'F', 'C', 'D')"
            If supConsultaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC, lclRecordset) = False Then Exit Function
            If Not lclRecordset.EOF Then
                lclRecordset.Close()
                Exit Function
            Else
                lclRecordset.Close()
            End If

            'Caso não tenha sido informado os campos que comporão 
            'a nova chave primária, busca-se a partir da chave primária existente
            If parCampos <> String.Empty Then
                lclCampos = parCampos
            Else

                lclCampos = String.Empty

                lclSQL = String.Empty
                lclSQL = lclSQL & "SELECT SC.NAME"
                lclSQL = lclSQL & "  FROM SYSOBJECTS AS SO"
                lclSQL = lclSQL & " INNER JOIN SYSCOLUMNS AS SC"
                lclSQL = lclSQL & "    ON SC.ID = SO.ID"
                lclSQL = lclSQL & " INNER JOIN DBO.SYSINDEXES SIPK"
                lclSQL = lclSQL & "    ON SIPK.name = '" & lclNmChavePrimaria & "'"
                lclSQL = lclSQL & " INNER JOIN DBO.SYSINDEXKEYS SIKPK"
                lclSQL = lclSQL & "    ON SIKPK.id = SO.ID"
                lclSQL = lclSQL & "   AND SIKPK.indid = SIPK.indid"
                lclSQL = lclSQL & "   AND SIKPK.colid = SC.colid"
                lclSQL = lclSQL & " WHERE SO.NAME = '" & Replace(parTabela, "'", "''") & "'"
                lclSQL = lclSQL & "  ORDER BY keyno"

                If supConsultaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC, lclRecordset) = False Then Exit Function

                While Not lclRecordset.EOF
                    If lclCampos <> String.Empty Then
                        lclCampos = lclCampos & ", "
                    End If
                    lclCampos = lclCampos & lclRecordset("Name").Value
                    lclRecordset.MoveNext()
                End While

                lclRecordset.Close()

            End If

            'Cria nova chave primária
            lclSQL = String.Empty
            lclSQL = lclSQL & "ALTER TABLE " & parTabela
            ' The UNIQUE constraint is added before the PK is dropped, so the old key columns keep
            ' their uniqueness. Its name keeps only the first 24 characters of the table name.
            lclSQL = lclSQL & "  ADD CONSTRAINT [UN_PK-" & Left(parTabela, 24) & "] UNIQUE (" & lclCampos & ")"
            If supExecutaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC) = False Then Exit Function

            'Exclui chave primária 
            lclSQL = String.Empty
            lclSQL = lclSQL & "ALTER TABLE " & parTabela
            lclSQL = lclSQL & " DROP CONSTRAINT " & lclNmChavePrimaria
            If supExecutaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC) = False Then Exit Function

        Else
            ' With no existing PK the code goes straight to the ID column step.
            lclRecordset.Close()
        End If

        'Cria novo campo ID
        lclSQL = String.Empty

        lclSQL &= " SELECT SC.NAME"
        lclSQL &= "   FROM sys.columns SC"
        lclSQL &= "  INNER JOIN SYS.tables ST ON ST.object_id = sc.object_id"
        lclSQL &= "  WHERE is_identity = 1 "
        lclSQL &= "    AND ST.name = '" + Replace(parTabela, "'", "''") + "'"

        ' Looks for an identity column on the table. Its name comes back empty when there is none.
        Dim lclNomeColunaAutoIncremento = clsSQL.RetornaValorSqlString(lclSQL, "NAME")

        If Not lclNomeColunaAutoIncremento.Equals(String.Empty) Then
            ' An existing identity column is renamed to ID and made the key PK_<table>, so no
            ' second identity column is added.
            clsSQL.ExecutaSqlPadrao(String.Format("SP_RENAME '{0}.{1}', 'ID', 'COLUMN'", Replace(parTabela, "'", "''"), Replace(lclNomeColunaAutoIncremento, "'", "''")), dbSQLPassThrough)
            clsSQL.ExecutaSqlPadrao(String.Format("ALTER TABLE {0} ADD CONSTRAINT PK_{1} PRIMARY KEY(ID)", parTabela, parTabela), 0)
            fugCriaChavePrimaria = True
        Else

            lclSQL = String.Empty
            lclSQL = lclSQL & "ALTER TABLE " & parTabela
            ' SQL Server fills the new identity column for existing rows, numbering from 1 in
            ' steps of 1.
            lclSQL = lclSQL & "  ADD ID INT NOT NULL IDENTITY(1,1),"
            lclSQL = lclSQL & "  CONSTRAINT PK_" & parTabela & " PRIMARY KEY(ID)"

            If supExecutaSQL(lclSQL, dbSQLPassThrough, glbDataBaseODBC) Then
                fugCriaChavePrimaria = True
            Else
                fugCriaChavePrimaria = False
            End If
        End If


    End Function

    ''' <summary>
    ''' Fills a combo box: parCampoDescricao gives the visible text and parCampoValor gives ItemData
    ''' for each row. The optional blank first item carries ItemData -1.
    ''' </summary>
    Public Sub sugCarregaComboSQL(ByVal parCampo As VB6ComboBox _
                                        , ByVal parSQL As String _
                                        , ByVal parCampoValor As String _
                                        , ByVal parCampoDescricao As String _
                                        , Optional ByVal parInsereValorVazio As Boolean = False)

        Dim lclRecordset As DAORecordset

        Try

            ' The query runs before Clear, so if it fails the combo keeps its previous items.
            If supConsultaSQL(parSQL, dbSQLPassThrough, glbDataBaseODBC, lclRecordset) = False Then Exit Sub

            parCampo.Clear()

            If parInsereValorVazio = True Then
                parCampo.AddItem(String.Empty, -1)
                parCampo.ItemData(parCampo.NewIndex) = -1
            End If

            While Not lclRecordset.EOF
                parCampo.AddItem(lclRecordset(parCampoDescricao).Value, -1)
                parCampo.ItemData(parCampo.NewIndex) = lclRecordset(parCampoValor).Value
                lclRecordset.MoveNext()
            End While

            lclRecordset.Close()

            ' ListIndex -1 leaves no item selected after loading.
            parCampo.ListIndex = -1

        Catch errexcept As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Returns True for any input that is not a date, since only real dates are range-checked.
    ''' parMensagem says why a date was rejected and is empty otherwise.
    ''' </summary>
    Public Function fugValidaDataEx(ByVal parData As String _
                                  , ByRef parMensagem As String) As Boolean

        fugValidaDataEx = False

        parMensagem = String.Empty

        If Not IsDate6(parData) Then
        ElseIf parData <> Empty6 Then

            ' 1753 is the lowest year SQL Server's datetime type accepts.
            If Year(CDate(parData)) < 1753 Then
                parMensagem = "A data não pode ser menor que 01/01/1753 (" & parData & ")."
                Exit Function
            End If

            ' The upper bound moves with the clock. If the current year is Y, any year above Y+500
            ' is rejected and the message cites 31/12/(Y+500).
            If Year(CDate(parData)) > Year(Today) + 500 Then
                parMensagem = "A data não pode ser maior que 31/12/" & Year(Today) + 500 & " (" & parData & ")."
                Exit Function
            End If

        End If

        fugValidaDataEx = True

    End Function

    Public Function funVerificaTabelaExiste(ByVal parNmTabela As String _
                                          , ByVal parDatabase As DAODatabase _
                                          , ByVal parDatabaseODBC As DAODatabase) As Boolean

        Dim lclSQL As String
        Dim lclRecordset As DAORecordset

        funVerificaTabelaExiste = False

        ' XTYPE 'U' limits the match to user tables.
        lclSQL = "SELECT * FROM SYSOBJECTS WHERE XTYPE = 'U' AND NAME = '" & Replace(parNmTabela, "'", "''") & "'"

        If supCreateRecordset(lclSQL, 0, parDatabase, parDatabaseODBC _
                            , CursorPadraoTipoRecordset, glbPlataforma, lclRecordset) = True Then

            ' Returns True only when the recordset was created and holds at least one row.
            funVerificaTabelaExiste = (lclRecordset.RecordCount > 0)

        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Compares the wanted key columns (the nmColuna field of parColunasPK) with the table's
    ''' current PK in both directions. If the two sets differ, it rebuilds the PK. Any error is
    ''' shown and makes the result False.
    ''' </summary>
    Public Function funValidaPK(ByVal parNmTabela As String _
                              , ByVal parColunasPK As clsContainer) As Boolean

        Dim lclInfColunas As clsContainer = New clsContainer
        Dim lclRecordset As DAORecordset
        Dim lclSQL As String = ""
        Dim lclColunas As String = ""
        Dim lclPKDiferente As Boolean
        Dim lclPosicao As Int16

        On Error GoTo L2

        funValidaPK = False

        lclPKDiferente = False

        lclSQL = String.Empty
        lclSQL &= " SELECT COLUMN_NAME, CONSTRAINT_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE As K"
        ' The literal ends in a space before the closing quote. SQL Server's = comparison ignores
        ' trailing blanks, so it still matches the table name.
        lclSQL &= " WHERE TABLE_NAME = '" & Replace(parNmTabela, "'", "''") & " '"
        lclSQL &= " AND CONSTRAINT_NAME = (SELECT NAME FROM SYSOBJECTS As U"
        lclSQL &= "                        WHERE K.TABLE_NAME = OBJECT_NAME(U.Parent_Obj)"
        lclSQL &= "                        AND U.XTYPE = 'PK')"

        If lclInfColunas.LoadFromSQL(lclSQL, Nothing, 0, False) = False Then
            GoTo L2
        End If

        parColunasPK.MoveFirst()
        ' The first pass finds wanted columns missing from the current PK. The second pass, run
        ' only if none were missing, finds current PK columns that are not wanted.
        For lclPosicao = 1 To parColunasPK.Count
            If lclInfColunas.Locate("COLUMN_NAME", parColunasPK.FieldByName("nmColuna").AsString) = False Then
                lclPKDiferente = True
                Exit For
            End If

            parColunasPK.MoveNext()
        Next lclPosicao

        If lclPKDiferente = False Then
            lclInfColunas.MoveFirst()
            For lclPosicao = 1 To lclInfColunas.Count
                If parColunasPK.Locate("nmColuna", lclInfColunas.FieldByName("COLUMN_NAME").AsString) = False Then
                    lclPKDiferente = True
                    Exit For
                End If

                lclInfColunas.MoveNext()
            Next lclPosicao
        End If

        If lclPKDiferente = True Then

            parColunasPK.MoveFirst()

            While Not parColunasPK.EOF

                lclSQL = String.Empty
                lclSQL &= " SELECT CAST(SC.is_nullable AS SMALLINT) AS Nullable  "
                lclSQL &= "      , ST.name"
                lclSQL &= " FROM sys.Columns SC"
                lclSQL &= " INNER JOIN SYS.types ST"
                lclSQL &= "    ON SC.user_type_id = ST.user_type_id"
                lclSQL &= " WHERE object_id = object_id('" & Replace(parNmTabela, "'", "''") & "')"
                lclSQL &= "   AND SC.name = '" & Replace(parColunasPK.FieldByName("nmColuna").AsString, "'", "''") & "'"

                If supConsultaSQL(lclSQL, 0, glbDataBaseODBC, lclRecordset) = False Then
                    GoTo L0
                End If

                If Not lclRecordset.EOF Then

                    ' Each wanted column is made NOT NULL, keeping its type name, before the new
                    ' key is added, because SQL Server refuses a PRIMARY KEY on nullable columns.
                    If lclRecordset("Nullable").Value = enuNullable.yes Then
                        lclSQL = "ALTER TABLE " & parNmTabela & " ALTER COLUMN " & parColunasPK.FieldByName("nmColuna").AsString & " " & lclRecordset("Name").Value & " NOT NULL"
                        If supExecutaSQL(lclSQL, 0, Nothing) = False Then GoTo L0
                    End If

                End If

                lclRecordset.Close()

                parColunasPK.MoveNext()

            End While

            If lclInfColunas.Count > 0 Then
                ' Every row of lclInfColunas carries the same CONSTRAINT_NAME, so whichever row is
                ' current gives the name to drop.
                lclSQL = "ALTER TABLE " & parNmTabela & " DROP CONSTRAINT " & lclInfColunas.FieldByName("CONSTRAINT_NAME").AsString
                If supCreateRecordset(lclSQL, 0, glbDatabase, glbDataBaseODBC, CursorAtualizavelTipoRecordset, glbPlataforma) <> True Then GoTo L0
            End If

            lclColunas = ""

            parColunasPK.MoveFirst()

            While Not parColunasPK.EOF
                lclColunas = lclColunas & parColunasPK.FieldByName("nmColuna").AsString & ","
                parColunasPK.MoveNext()
            End While

            ' Strips the trailing comma. For example, "A,B," becomes "A,B".
            lclColunas = Left(lclColunas, Len6(lclColunas) - 1)

            lclSQL = String.Empty
            lclSQL = lclSQL & " ALTER TABLE " & parNmTabela
            ' The new key reuses the old constraint name. When that name reads empty, PK_ plus the
            ' table name is used.
            lclSQL = lclSQL & " ADD CONSTRAINT " & _
                              If(lclInfColunas.FieldByName("CONSTRAINT_NAME").AsString = String.Empty _
                                  , "PK_" & parNmTabela, lclInfColunas.FieldByName("CONSTRAINT_NAME").AsString)
            lclSQL = lclSQL & " PRIMARY KEY (" & lclColunas & ")"

            If supCreateRecordset(lclSQL, 0, glbDatabase, glbDataBaseODBC, CursorAtualizavelTipoRecordset, glbPlataforma) <> True Then GoTo L0

        End If

        funValidaPK = True

L0:
        ' parColunasPK is ByVal, so clearing it here does not affect the caller's variable.
        parColunasPK = Nothing
        lclInfColunas = Nothing

        Exit Function

L2:

        ' After the message, control goes to L0 with funValidaPK still False.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        GoTo L0

    End Function

    Public Function fugFormataCNPJ(ByVal parCNPJ As String) As String
        ' The digits are laid out by the mask. For example, "11222333000144" becomes
        ' "11.222.333/0001-44".
        fugFormataCNPJ = Format6(parCNPJ, "00\.000\.000/0000-00", 0, 0)
    End Function

    Public Function funPressionadoTab() As Boolean

        Dim lclRetorno As Integer

        lclRetorno = GetKeyState(Keys.Tab)

        ' GetKeyState sets the high bit while a key is down, which makes the value negative. The
        ' result is True for Tab held with Shift up, so Shift+Tab is left to
        ' funPressionadoShiftTab.
        If (lclRetorno < 0) And (GetKeyState(Keys.ShiftKey) >= 0) Then
            funPressionadoTab = True
        Else
            funPressionadoTab = False
        End If

        Exit Function

    End Function

    Public Function funPressionadoShiftTab() As Boolean

        Dim lclRetornoShift As Integer
        Dim lclRetornoTab As Integer

        lclRetornoTab = GetKeyState(Keys.Tab)
        lclRetornoShift = GetKeyState(Keys.ShiftKey)

        ' True only when Tab and Shift are both down.
        If (lclRetornoTab < 0) And (lclRetornoShift < 0) Then
            funPressionadoShiftTab = True
        Else
            funPressionadoShiftTab = False
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Returns a string of the printable ASCII symbols: codes 33-47, 58-64, 91-96 and 123-126.
    ''' Space, digits, letters and anything above 126 are not included. The slash (47) is included
    ''' only when PermiteBarra is True.
    ''' </summary>
    Public Function funExcluiCaracterEspeciciasDigitacao(Optional PermiteBarra As Boolean = True) As String

        Dim lclTeclas As Int16

        For lclTeclas = 0 To 255
            If (lclTeclas > 32 And lclTeclas < 48) Or (lclTeclas > 57 And lclTeclas < 65) Or (lclTeclas > 90 And lclTeclas < 97) Or (lclTeclas > 122 And lclTeclas < 127) Then
                If lclTeclas = 47 Then
                    If PermiteBarra = True Then
                        funExcluiCaracterEspeciciasDigitacao = funExcluiCaracterEspeciciasDigitacao & Chr(lclTeclas)
                    End If
                Else
                    funExcluiCaracterEspeciciasDigitacao = funExcluiCaracterEspeciciasDigitacao & Chr(lclTeclas)
                End If
            End If
        Next lclTeclas

    End Function

    Public Sub sugConsultaTabelaPaginada(parForm As Object,
                                         parTabela As Int16,
                                         parCadastrar As Boolean)

        'PARAMETRO parTabela:
        ' PASAR O ENUM QUE CONTEM A LISTA DE TABELAS

        Dim lclMenu As String = String.Empty
        Dim lclCadastraNovoMenu As String = String.Empty
        Dim lclFuncCadastraNovo As Func(Of VB6Form)

        Try

            ' Setting glbConnect to the main connection makes sugConsultaTabelaAS reuse
            ' glbDataBaseODBC instead of opening a second database.
            glbConnect = glbDataBaseODBC.Connect

            ' The three local values passed here are the ones later handed to sugConsultaTabelaAS
            ' as menu, tooltip and new-record factory.
            Call ConsultaTabelaAS(parTabela, parCadastrar, lclMenu, lclCadastraNovoMenu, lclFuncCadastraNovo)

            'SE NÃO É CADASTRAR, LIMPA OS DADOS DE CADASTRO
            If parCadastrar = False Then
                ' Without permission to register, the factory and menu are cleared, so
                ' sugConsultaTabelaAS never offers a new record.
                lclMenu = String.Empty
                lclCadastraNovoMenu = String.Empty
                lclFuncCadastraNovo = Nothing
            End If

            'SE NÃO POSICIONOU NENHUM DADO É PORQUE NÃO SE CONTROLOU OS PARAMETROS DAS TABELAS OU OUTRO MOTIVO
            'NECESSITA CONFIRMAR OS DADOS 
            If glbNomeTabela = String.Empty And glbSQL = String.Empty Then
                ' This check requires a table name or SQL in the globals before the lookup form is
                ' opened.
                Throw New Exception("Não foi possivel realizar a consulta devido a falta de parâmetros obrigatórios")
            End If

            ' The positional order matters: lclCadastraNovoMenu goes to parCadastraNovoTooltip,
            ' and lclMenu goes to parCadastraNovoMenu. The window width is 11000 and the default
            ' filter field is "daMaterial". The flag that sizes the form by its columns is left at
            ' False.
            Call sugConsultaTabelaAS(parForm, Nothing, 11000, lclFuncCadastraNovo, lclCadastraNovoMenu, lclMenu, "daMaterial",, "", False)

        Catch errexcept As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try


    End Sub

    Public Sub ConsultaTabelaAS(parTabela As Int16)
        ' The short overload always asks for lookup only, with empty menu values and no factory.
        ConsultaTabelaAS(parTabela, False, String.Empty, String.Empty, Nothing)
    End Sub


End Module
