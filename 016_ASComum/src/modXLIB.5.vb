' Gathers database and screen helpers: lookups in the SQL Server system tables (primary-key name,
' index membership, column nullability), a fixed-width text dump of a clsContainer, reads from the
' ParametrosGerais tables of the current or an integrated base, combo-box selection, lot
' validity-date literals, and the setup and launch of the external IAES executable. The container
' dump runs fugContainerToString, then supFiltraColunasContainer, fugContainerToStringFormat and
' fugContainerToStringRow. The IAES routines share three parameter keys. subChamaIAES reads them
' through the funVerifica functions, which fall back to the integrated system's base and overwrite
' the shared glbSnapShot and glbSQL. Whenever a value is missing, subChamaIAES opens
' subChamaConfiguraIAES.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports [AS].GridPaginada
Imports System.DirectoryServices

Partial Public Module modXLIB

    ''' <summary>
    ''' Parameter keys for the IAES settings. CAMINHOIAES and ANOEXERCICIO also appear as literals
    ''' in the cross-base queries below, so renaming a key means changing both places.
    ''' </summary>
    Private Const IAES_CAMINHOEXE As String = "CAMINHOIAES"
    Private Const IAES_CAMINHOCPINI As String = "CAMINHOCPODBC"
    Private Const IAES_ANOEXERCICIO As String = "ANOEXERCICIO"
    ''' <summary>
    ''' Compared as text against the first seven characters of the executable's file version; a
    ''' lower string blocks the launch.
    ''' </summary>
    Private Const IAES_VERSAOCOMPATIVEL As String = "515.5.8"

    ''' <summary>
    ''' Returns the name of the primary-key constraint (xtype 'PK') whose parent is the user table
    ''' (xtype 'U') named parTabela. The result is an empty string when the table has no key, is not
    ''' found, or the query fails. Single quotes in the name are doubled before it is embedded.
    ''' </summary>
    Public Function fugRetornaNomePKTabela(parTabela As String) As String

        Dim rsAuxiliar As DAORecordset

        Try

            fugRetornaNomePKTabela = String.Empty

            If Not supConsultaSQL("" & _
                              "SELECT SOPK.name" & _
                              "  FROM SYSOBJECTS AS SO" & _
                              " INNER JOIN SYSOBJECTS AS SOPK" & _
                              "    ON SOPK.PARENT_OBJ = SO.ID" & _
                              "   AND SOPK.XTYPE = 'PK'" & _
                              " WHERE SO.NAME = '" & Replace(parTabela, "'", "''") & "'" & _
                              "   AND SO.XTYPE = 'U'", 0, _
                              glbDataBaseODBC, rsAuxiliar) Then Exit Function

            ' Only the first row is read; a table has at most one primary-key constraint, so at
            ' most one row is expected.
            If Not rsAuxiliar.EOF Then fugRetornaNomePKTabela = rsAuxiliar("Name").Value

            rsAuxiliar.Close()

        Catch ex As Exception
            ' Errors are shown to the user rather than raised, and the result stays empty.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when some index named parIndice has parCampo among its key columns. The index
    ''' name is not tied to a table, so an index of that name on any table counts. The result is
    ''' False on a failed query, no match, or an error.
    ''' </summary>
    Public Function fugExisteCampoIndice(parIndice As String, parCampo As String) As Boolean
        Dim rsAuxiliar As DAORecordset
        fugExisteCampoIndice = False

        Try
            If Not supConsultaSQL("" & _
                           "SELECT SC.name" & _
                           "  FROM SYSINDEXES SI" & _
                           " INNER JOIN SYSINDEXKEYS SIK" & _
                           "    ON SIK.id = SI.id" & _
                           "   AND SIK.indid = SI.indid" & _
                           " INNER JOIN SYSCOLUMNS AS SC" & _
                           "    ON SC.id = SI.id" & _
                           "   AND SC.colid = SIK.colid" & _
                           " WHERE SI.name = '" & Replace(parIndice, "'", "''") & "'" & _
                           "   AND SC.name = '" & Replace(parCampo, "'", "''") & "'", 0, _
                           glbDataBaseODBC, rsAuxiliar) Then Exit Function

            If Not rsAuxiliar.EOF Then fugExisteCampoIndice = True
            rsAuxiliar.Close()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the column accepts NULL by reading syscolumns.isnullable, where 1 means
    ''' nullable. The default is True, so an unknown table or column, or a failed query, also yields
    ''' True.
    ''' </summary>
    Public Function fugCampoPodeSerNulo(parTabela As String, parCampo As String) As Boolean
        Dim rsAuxiliar As DAORecordset
        Dim glbSQL As String = String.Empty

        fugCampoPodeSerNulo = True

        ' glbSQL here is a local empty string, so the prefix adds nothing to the statement.
        If supConsultaSQL("" & _
                          glbSQL & _
                          "SELECT SYSCOLUMNS.isnullable" & _
                          "  FROM SYSOBJECTS" & _
                          " INNER JOIN SYSCOLUMNS" & _
                          "    ON SYSOBJECTS.Id = SYSCOLUMNS.Id" & _
                          " WHERE SYSOBJECTS.Name = '" & Replace(parTabela, "'", "''") & "'" & _
                          "   AND SYSCOLUMNS.Name = '" & Replace(parCampo, "'", "''") & "'", 0, _
                          glbDataBaseODBC, rsAuxiliar) Then
            If Not rsAuxiliar.EOF Then fugCampoPodeSerNulo = (rsAuxiliar("isnullable").Value = 1)

            rsAuxiliar.Close()
        End If

    End Function

    ''' <summary>
    ''' Loads the rows matching parWhere into a new container and drops from it the columns not
    ''' named in parFields. It then formats one header line plus one line per row, or only row
    ''' parRowIndex when that index is in range.
    ''' </summary>
    Public Function fugContainerToString(parContainer As clsContainer, Optional parWhere As String = "", Optional parFields As String = "", Optional parRowIndex As Integer = 0) As String
        Dim temp As New clsContainer
        Dim retorno As String = ""

        Call temp.LoadFromContainer(parContainer, parWhere, False)

        Call supFiltraColunasContainer(temp, parFields)

        retorno = retorno & fugContainerToStringFormat(temp, parRowIndex)

        Return retorno

    End Function

    Private Function fugContainerToStringFormat(parContainer As clsContainer, Optional parRowIndex As Integer = 0) As String
        Dim retorno As String = ""
        Dim j As Int16

        ' The cursor position is saved here and restored by LoadIndex at the end, because the loop
        ' below moves the cursor.
        Call parContainer.SaveIndex()

        For j = 1 To parContainer.FieldCount
            ' Each header cell is the field name with one leading space, Len6(name)+1 wide, the
            ' same cell width fugContainerToStringRow uses, so headers and values line up.
            retorno = retorno & Right(Space(1) & parContainer.Field(j).Name, Len6(parContainer.Field(j).Name) + 1)
        Next

        ' Zero, or an index past Count, prints all rows from the first; a positive index within
        ' Count positions on that single row.
        If parRowIndex = 0 Or (parRowIndex > 0 And parRowIndex > parContainer.Count) Then
            parRowIndex = 0
            Call parContainer.MoveFirst()
        Else
            parContainer.Index = parRowIndex
        End If

        ' Lista os itens
        Do While parContainer.EOF = False
            retorno = retorno & vbNewLine
            retorno = retorno & fugContainerToStringRow(parContainer)
            ' For a single row, jumping to the last record makes the next MoveNext reach EOF, so
            ' the loop ends after one line. Example: parRowIndex 3 of 10 prints row 3, then
            ' MoveLast and MoveNext stop the loop.
            If parRowIndex > 0 Then Call parContainer.MoveLast()
            Call parContainer.MoveNext()
        Loop

        Call parContainer.LoadIndex()

        fugContainerToStringFormat = retorno

    End Function

    ''' <summary>
    ''' Renders the current row as fixed-width cells, each one character wider than Len6 of its
    ''' field name.
    ''' </summary>
    Private Function fugContainerToStringRow(parContainer As clsContainer) As String
        Dim i As Int16
        Dim largura As Int16 = 30
        Dim retorno As String = ""

        For i = 1 To parContainer.FieldCount
            largura = 1 + Len6(parContainer.Field(i).Name)

            ' Example for a field named "cdMaterial" (width 11): the integer 42 becomes nine
            ' spaces then "42"; the text "ABC" becomes " ABC" padded to 11. For an object field
            ' named with two letters (width 3), "Object" is cut to "Obj".
            Select Case parContainer.Field(i).DataType
                Case Is = enuContainerDataType.cdtObject
                    retorno = retorno & VB.Mid("Object" & Space(largura), 1, largura)

                Case Is = enuContainerDataType.cdtLong,
                    enuContainerDataType.cdtInteger

                    retorno = retorno & VB.Right(Space(largura) & parContainer.Field(i).AsString, largura)

                Case Else

                    ' Left keeps only largura characters including the leading space, so values
                    ' longer than largura-1 are truncated.
                    retorno = retorno & VB.Left(Space(1) & parContainer.Field(i).AsString & Space(largura), largura)
            End Select
        Next

        fugContainerToStringRow = retorno

    End Function

    ''' <summary>
    ''' Keeps only the columns whose names occur in parFields, compared case-insensitively after
    ''' spaces are removed; an empty parFields keeps every column. The test is a substring match, so
    ''' a field named "Lote" is kept when parFields contains "nrLote".
    ''' </summary>
    Private Sub supFiltraColunasContainer(parContainer As clsContainer, parFields As String)
        Dim i As Int16

        If parFields <> "" Then
            parFields = funRemoveCaracter(parFields, 32)

            ' Walks backwards so that deleting a field does not shift the indexes still to be
            ' visited.
            For i = parContainer.FieldCount To 1 Step -1
                If InStr(1, UCase(parFields), UCase(parContainer.Field(i).Name)) = 0 Then
                    parContainer.DeleteField(parContainer.Field(i).Name)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Reads the movement date for the given cdAlmoxarifado from DataMovimento in the integrated CM
    ''' base, reached by a three-part name. Returns Nothing, the Date default, when the integration
    ''' is off, the query fails or no row exists.
    ''' </summary>
    Public Function fugCarregadtMovimentoCM(parcdAlmoxarifado As Integer) As Date

        Dim rsMovimento As DAORecordset
        fugCarregadtMovimentoCM = Nothing

        If glbSistema.IntegracaoCM.Integrado Then
            If supCreateRecordset("" & _
                  "SELECT dtMovimento" & _
                  " FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.DataMovimento" & _
                  " WHERE cdAlmoxarifado = " & parcdAlmoxarifado,
                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsMovimento) = True Then
                If Not rsMovimento.EOF Then
                    fugCarregadtMovimentoCM = rsMovimento("dtMovimento").Value
                End If
                rsMovimento.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' Returns parString without each character whose Asc code equals parCaracter; for example ("a
    ''' b c", 32) gives "abc", and an empty string gives "". Errors are re-raised with the same
    ''' number.
    ''' </summary>
    Public Function funRemoveCaracter(parString As String, parCaracter As Int16) As String
        Dim loopi As Int16, loopString As String = ""
        Try
            loopString = ""

            For loopi = 1 To Len6(parString)
                If CShort(Asc(Mid(parString, loopi, 1))) <> parCaracter Then loopString = loopString & Mid(parString, loopi, 1)
            Next
            funRemoveCaracter = loopString
        Catch objException As Exception
            Err.Raise(Err.Number)
        End Try
    End Function

    ''' <summary>
    ''' Executa as definições das variáveis globais usadas no sistema.
    ''' </summary>
    Public Sub sugCarregaParametrosGlobais()

        ' Runs only when CM integration is on; otherwise these globals are not touched.
        If glbSistema.IntegracaoCM.Integrado Then
            glbinRequisicaoPendenteCM = fugLeParametro("inRequisicaoPendente", glbSistema.IntegracaoCM.NomeBase)
            glbInControlaOrgaoAnoCM = fugLeParametro("inControlaOrgaoAno", glbSistema.IntegracaoCM.NomeBase)
            ' inControlaOrgaoAno must be read first, because it decides whether dtAnoCorrente is
            ' read at all; when it is false the current year is set to 0.
            glbdtAnoCorrenteCM = If(glbInControlaOrgaoAnoCM, fugLeParametro("dtAnoCorrente", glbSistema.IntegracaoCM.NomeBase), 0)
        End If

    End Sub

    ''' <summary>
    ''' Reads dsValor for a key from ParametrosGerais of the named base. The key is trimmed and
    ''' wrapped in double quotes, with embedded double quotes doubled. A stored "True" is returned
    ''' as "-1", the integer converted to the String result. A missing row or empty value gives
    ''' "False", any other value is returned trimmed, and a failed query gives an empty string.
    ''' </summary>
    Public Function fugLeParametro(parChave As String, parNomeBase As String) As String
        Dim glbSQL As String = String.Empty
        Dim valor As String = String.Empty
        Dim retorno As String

        glbSQL = "SELECT dsValor FROM " & parNomeBase & ".dbo.ParametrosGerais WHERE dsChave = """ & Replace(Trim(parChave), """", """""") & """"
        retorno = String.Empty

        Dim rsAuxiliar As DAORecordset

        If supCreateRecordset(glbSQL, 0,
                          glbDatabase, glbDataBaseODBC,
                          TipoRecordset.dbOpenDynaset, glbPlataforma, rsAuxiliar) = True Then
            If Not rsAuxiliar.EOF Then
                valor = Trim(rsAuxiliar("dsValor").Value)
            End If

            rsAuxiliar.Close()

            If valor = "True" Then
                retorno = -1
            ElseIf valor = String.Empty Then
                retorno = "False"
            Else
                retorno = valor
            End If

        End If

        Return retorno
    End Function

    <Obsolete("Utilizar o método SelecionaValor da classe clsComboBoxService")>
    Public Function fugSelecionaValorComboBox(parCombo As SUControls.ISUComboBox, parValor As Object) As Boolean
        Dim i As Int16
        Dim glbValor As Integer
        fugSelecionaValorComboBox = False

        Try
            If Integer.TryParse(parValor, glbValor) Then
                parCombo.ListIndex = -1

                For i = 0 To parCombo.ListCount - 1
                    If parCombo.ItemData(i) = glbValor Then
                        parCombo.ListIndex = i
                        fugSelecionaValorComboBox = True
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Builds a date literal for a lot's validity, formatted as #mm/dd/yyyy#. It uses the first
    ''' MaterialVencimento date for the material and the upper-cased lot number, or pardtValidade
    ''' when no row exists. A row whose date is null gives an empty string.
    ''' </summary>
    Public Function funRetornaDataValidadeLote(parcdMaterial As Integer, parnrLote As String, _
                                                pardtValidade As Date, Optional pFormatoSQLSERVER As Boolean = False) As String
        Dim rsAuxiliar As DAORecordset
        On Error GoTo TrataErro

        funRetornaDataValidadeLote = ""

        Dim L_SQL As String = "select top 1 M.dtValidade"
        L_SQL = L_SQL & " from MaterialVencimento M"
        L_SQL = L_SQL & " where cdMaterial = " & parcdMaterial
        L_SQL = L_SQL & "   and nrLote = """ & supDuplicaAspas(UCase(parnrLote)) & """"

        If Not supCreateRecordset(L_SQL, 0, _
                            glbDatabase, glbDataBaseODBC, _
                            TipoRecordset.dbOpenDynaset, _
                            glbPlataforma, rsAuxiliar) Then
            Exit Function
        End If

        If Not rsAuxiliar.EOF Then
            If Not IsNull(rsAuxiliar("dtValidade")) Then
                funRetornaDataValidadeLote = "#" & _
                                                Format6(rsAuxiliar("dtValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
            End If
        Else
            funRetornaDataValidadeLote = "#" & _
                                            Format6(pardtValidade, "mm/dd/yyyy", 0, 0) & "#"
        End If
        rsAuxiliar.Close()

        If pFormatoSQLSERVER = True Then
            ' With pFormatoSQLSERVER the hash delimiters become single quotes, giving
            ' 'mm/dd/yyyy'; an empty result stays empty.
            funRetornaDataValidadeLote = Replace(funRetornaDataValidadeLote, "#", "'")
        End If

        Exit Function
' On any error a message is shown and the value set so far is returned, which is empty when the
' failure came before the date was formatted.
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function
        Resume

    End Function

    ''' <summary>
    ''' Rotina responsável por configurar e gravar os parâmetros de chamada do executável do IAES.
    ''' </summary> 
    Public Sub subChamaConfiguraIAES()
        Dim arquivoIAES As New VB6FileSystemObject
        Dim anoExercicio As String = ""
        Dim caminhoCPODBC As String = ""
        Dim arquivoExecutavelIAES As String = ""
        Try
            ' Prefills the form with the executable path, the year and the CP path. When a year is
            ' stored, the CP integration path for that year wins and marks the form as integrated;
            ' otherwise the stored CPODBC path is used.
            Dim configuraIAES As New frmConfiguracao_TCEES
            anoExercicio = funVerificaAnoExercicioExistenteParaExecutavelIAES()
            arquivoExecutavelIAES = funVerificaCaminhoExistenteParaExecutavelIAES()
            configuraIAES.Controlador.nmArquivoIAESEXE = arquivoExecutavelIAES
            If anoExercicio <> String.Empty Then
                configuraIAES.Controlador.glfAnoExercicio = CShort(anoExercicio)
                caminhoCPODBC = funVerificaCaminhoDeIntegracaoComCP(CShort(anoExercicio))

                If (caminhoCPODBC <> String.Empty) Then 'Sistemas Integrados
                    configuraIAES.Controlador.glfIntegradoCP = True
                Else
                    caminhoCPODBC = funVerificaCaminhoCPExistenteParaExecutavelIAES()
                End If
            End If

            If caminhoCPODBC <> String.Empty Then
                configuraIAES.Controlador.nmArquivoCPODBC = caminhoCPODBC
            End If

            ' Shown modally, so the saves below run only after the user closes the form.
            configuraIAES.Show(1, Nothing)

            ' The CP path and the year are saved before the executable check, so they persist even
            ' when the executable path is rejected.
            If (configuraIAES.Controlador.nmArquivoCPODBC <> String.Empty) Then
                funGravaParametro(IAES_CAMINHOCPINI, configuraIAES.Controlador.nmArquivoCPODBC)
            End If

            If configuraIAES.Controlador.glfAnoExercicio > 0 Then
                funGravaParametro(IAES_ANOEXERCICIO, Format6(configuraIAES.Controlador.glfAnoExercicio, "####", 0, 0))
            End If

            ' The executable path is stored only if that file exists; otherwise the sub returns
            ' without saving it.
            If Not arquivoIAES.FileExists(configuraIAES.Controlador.nmArquivoIAESEXE) Then
                arquivoIAES = Nothing
                Exit Sub
            End If

            funGravaParametro(IAES_CAMINHOEXE, configuraIAES.Controlador.nmArquivoIAESEXE)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Função responsável por montar o procedimento de chamada do executável do IAES.
    ''' </summary> 
    Public Sub subChamaIAES()
        Dim arquivoIAES As New VB6FileSystemObject
        Dim nome_Arquivo As String = ""
        Dim caminhoCPODBC As String = ""
        Dim glbvsTCEComp As String = ""
        Dim I As Short

        Try
            ' Reads the three settings; each one falls back to the integrated system's base when
            ' the local value is empty.
            Dim anoExercicio As String = funVerificaAnoExercicioExistenteParaExecutavelIAES()
            nome_Arquivo = funVerificaCaminhoExistenteParaExecutavelIAES()
            caminhoCPODBC = funVerificaCaminhoCPExistenteParaExecutavelIAES()

            ' Checks run in order: executable, then CPODBC.INI, then year. The first failure shows
            ' a message, opens the configuration form and returns without launching, so the user
            ' must start the call again afterwards.
            If nome_Arquivo = String.Empty Or arquivoIAES.FileExists(nome_Arquivo) = False Then
                Call supSMsgBox("O caminho do arquivo IAES.EXE não foi encontrado.", vbExclamation)
                Call subChamaConfiguraIAES()
                Exit Sub
            ElseIf caminhoCPODBC = String.Empty Or arquivoIAES.FileExists(caminhoCPODBC) = False Then
                Call supSMsgBox("O caminho do arquivo CPODBC.INI não foi encontrado.", vbExclamation)
                Call subChamaConfiguraIAES()
                Exit Sub
            ElseIf anoExercicio = "" Then
                Call supSMsgBox("O Ano do Exercício do arquivo CPODBC.INI não foi encontrado.", vbExclamation)
                Call subChamaConfiguraIAES()
                Exit Sub
            Else
                ' Writing the values back stores locally any value that was found only in the
                ' integrated base.
                If nome_Arquivo <> String.Empty Then funGravaParametro(IAES_CAMINHOEXE, nome_Arquivo)
                If anoExercicio <> String.Empty Then funGravaParametro(IAES_ANOEXERCICIO, anoExercicio)
                If caminhoCPODBC <> String.Empty Then funGravaParametro(IAES_CAMINHOCPINI, caminhoCPODBC)
            End If

            glbvsTCEComp = arquivoIAES.GetFileVersion(I)
            If glbvsTCEComp <> String.Empty Then
                ' The comparison is textual on the first seven characters, so "515.5.9" passes and
                ' "515.4.2" is refused. The check is skipped when no version text comes back.
                If Mid(glbvsTCEComp, 1, 7) < IAES_VERSAOCOMPATIVEL Then
                    Call supSMsgBox("A versão do IAES não é compatível com a aplicação. " & vbNewLine & "Versão Compatível " & IAES_VERSAOCOMPATIVEL & " Versão localizada " & Mid(glbvsTCEComp, 1, 7), vbExclamation)
                    arquivoIAES = Nothing
                    Exit Sub
                End If
            End If

            arquivoIAES = Nothing

            ' PP passes the executable, its own INI, the year and the CP path. CM also passes the
            ' PP INI when integrated with PP. Any other system launches nothing.
            If glbSistema.Sistema = enuSistemas.PP Then
                I = Shell(QuoteStr(nome_Arquivo) & " " & QuoteStr(glbSistema.ArquivoINI) & " " & anoExercicio & " " & QuoteStr(caminhoCPODBC), AppWinStyle.MaximizedFocus)
            End If
            If glbSistema.Sistema = enuSistemas.CM Then
                If glbSistema.IntegracaoPP.Integrado = True Then
                    I = Shell(QuoteStr(nome_Arquivo) & " " & QuoteStr(glbSistema.ArquivoINI) & " " & anoExercicio & " " & QuoteStr(caminhoCPODBC) & " " & QuoteStr(glbSistema.IntegracaoPP.ArquivoINI), AppWinStyle.MaximizedFocus)
                Else
                    I = Shell(QuoteStr(nome_Arquivo) & " " & QuoteStr(glbSistema.ArquivoINI) & " " & anoExercicio & " " & QuoteStr(caminhoCPODBC), AppWinStyle.MaximizedFocus)
                End If
            End If
        Catch ex As Exception
            ' Errors here go to supTrataErro instead of a message box.
            Call supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            arquivoIAES = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Função responsável por retornar a valor do caminho de Arquivo de configuração do CP_ODBC.
    ''' </summary> 
    Private Function funObtemCaminhoCP_INI() As String
        Dim anoExercicio As String = ""
        Dim caminhoCPODBC As String = ""
        Try

            ' The CP path for the stored year takes precedence. The stored CAMINHOCPODBC value is
            ' used when no year is stored or no integration path exists for that year.
            caminhoCPODBC = funLeParametro(IAES_CAMINHOCPINI)
            anoExercicio = funLeParametro(IAES_ANOEXERCICIO)
            If (anoExercicio <> String.Empty) Then
                caminhoCPODBC = funVerificaCaminhoDeIntegracaoComCP(CShort(anoExercicio))
                If caminhoCPODBC = String.Empty Then
                    caminhoCPODBC = funLeParametro(IAES_CAMINHOCPINI)
                End If
            End If

            funObtemCaminhoCP_INI = caminhoCPODBC

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Função responsável por verificar se na tabela de configuração do sistema está cadastrado o caminho do arquivo executavel do IAES.
    ''' </summary> 
    Public Function funVerificaCaminhoExistenteParaExecutavelIAES() As String
        Dim caminhoIAES As String = ""
        Try
            ' The local parameter is read first. CM integrated with PP falls back to PP's base,
            ' and PP integrated with CM falls back to CM's base.
            caminhoIAES = funLeParametro(IAES_CAMINHOEXE)


            'Retorna vazio quando não existe na base de dados 
            If glbSistema.Sistema = enuSistemas.CM AndAlso (caminhoIAES = String.Empty And glbSistema.IntegracaoPP.Integrado) Then
                'Leitura do Caminho do IAES operando no sistema de Contabilidade Pública 
                glbSQL = "SELECT dsvalor FROM " & " " & glbSistema.IntegracaoPP.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'CAMINHOIAES'"
                ' This call fills the shared glbSnapShot, read below, and glbSQL is a shared
                ' variable, so both are overwritten for other code. On a failed query the function
                ' returns before assigning its result.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    ' A null dsValor becomes an empty string.
                    caminhoIAES = If(IsNull(glbSnapShot("dsValor")), String.Empty, glbSnapShot("dsValor").Value)
                End If
            End If

            If glbSistema.Sistema = enuSistemas.PP AndAlso (caminhoIAES = String.Empty And glbSistema.IntegracaoCM.Integrado) Then
                'Leitura do Caminho do IAES operando no sistema de Compras e Materiais 
                glbSQL = "SELECT dsvalor FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'CAMINHOIAES'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    caminhoIAES = If(IsNull(glbSnapShot("DsValor").Value), String.Empty, glbSnapShot("DsValor").Value)
                End If
            End If

            funVerificaCaminhoExistenteParaExecutavelIAES = caminhoIAES
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Função responsável por verificar se na tabela de configuração do sistema está cadastrado o Ano de Exercicio do IAES.
    ''' </summary> 
    Public Function funVerificaAnoExercicioExistenteParaExecutavelIAES() As String
        Dim anoExercicio As String = ""

        Try

            ' Same lookup order as for the executable path, using the ANOEXERCICIO key. The year
            ' is returned as text, and callers convert it with CShort.
            anoExercicio = funLeParametro(IAES_ANOEXERCICIO)
            If glbSistema.Sistema = enuSistemas.CM AndAlso (anoExercicio = String.Empty And glbSistema.IntegracaoPP.Integrado) Then
                'Leitura do Ano de Exercício do IAES operando no sistema de Contabilidade Pública 
                glbSQL = "SELECT dsvalor FROM " & " " & glbSistema.IntegracaoPP.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'ANOEXERCICIO'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    anoExercicio = If(IsNull(glbSnapShot("DsValor").Value), String.Empty, glbSnapShot("DsValor").Value)
                End If
            End If

            If glbSistema.Sistema = enuSistemas.PP AndAlso (anoExercicio = String.Empty And glbSistema.IntegracaoCM.Integrado) Then
                'Leitura do Ano de Exercício do IAES operando no sistema de Compras e Materiais 
                glbSQL = "SELECT dsvalor FROM " & glbSistema.IntegracaoCM.NomeBase & ".dbo.parametrosgerais WHERE dschave = 'ANOEXERCICIO'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then
                    anoExercicio = If(IsNull(glbSnapShot("DsValor").Value), String.Empty, glbSnapShot("DsValor").Value)
                End If
            End If

            funVerificaAnoExercicioExistenteParaExecutavelIAES = anoExercicio
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
