' Looks up single values by code and checks whether notas fiscais, empenhos and pedidos exist.
' Each function builds a SQL string, opens a snapshot through supCreateRecordset with the shared
' glbDatabase, glbDataBaseODBC and glbPlataforma settings, reads at most the first row and closes
' it. The patient lookup uses the separate SP settings instead. Most functions write their SQL
' into the shared glbSQL, so each call overwrites the text a previous caller left there;
' funProcuranrEmpenho uses a local string. On an exception the translated error is shown as a
' critical message and the function returns the default it had already set.
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports VBLibrary.DAOTabledef
Imports VBLibrary.DAOQueryDef
Imports VBLibrary.DAORecordset
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports XLIB.modXLIB
Imports CORes.modCORes
Imports SULibrary.frmMensagem
Imports [AS].Comum.modCONTROLE

Partial Public Module modPROCURA

    ''*******************************************************************************************
    'Rotina.........: funProcuraNmFornecedor
    'Parâmetros.....: Código do Fornecedor
    'Finalidade.....: Procura o nome do Fornecedor
    'Retorno........: nmFornecedor= Nome do Fornecedor
    Public Function funProcuraNmFornecedor(pcdFornecedor As Integer) As String
        Dim nmFornecedor_sql As String
        Dim Fornecedor_temp As DAORecordset

        Try
            ' The empty string is returned when no supplier has the code, when supCreateRecordset
            ' does not return SUPRetornoOK, and when an exception occurs, so callers cannot tell
            ' these cases apart.
            funProcuraNmFornecedor = ""
            glbSQL = "SELECT * FROM Fornecedor WHERE cdFornecedor = " & pcdFornecedor
            ' The code is an Integer, so it is appended without quotes. The recordset is read and
            ' closed only when supCreateRecordset reports SUPRetornoOK.
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC,
                                  dbOpenSnapshot, glbPlataforma, Fornecedor_temp) = SUPRetornoOK Then
                ' EOF right after opening means no row matched. Only the first row is read, even
                ' if the code appears more than once.
                If Not Fornecedor_temp.EOF Then
                    nmFornecedor_sql = Fornecedor_temp("nmFornecedor").Value
                    funProcuraNmFornecedor = nmFornecedor_sql
                End If
                ' The snapshot is closed and the reference cleared inside the success branch,
                ' which is the only branch where it was opened.
                Fornecedor_temp.Close()
                Fornecedor_temp = Nothing
            End If
        Catch ex As Exception
            ' The Err object carries the error raised in this Try block. Its translated text is
            ' shown as a critical message box, and the function then returns the empty default set
            ' at the start of the Try.
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuraNmFabricante
    'Parâmetros.....: Código do Fabricante
    'Finalidade.....: Procura o nome do Fabricante
    'Retorno........: nmFabricante= Nome do Fabricante
    Public Function funProcuraNmFabricante(pcdFabricante As Integer) As String
        Dim nmFabricante_sql As String
        Dim Fabricante_temp As DAORecordset

        Try
            funProcuraNmFabricante = ""
            glbSQL = "SELECT * FROM Fabricante WHERE cdFabricante = " & pcdFabricante
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC,
                                  dbOpenSnapshot, glbPlataforma, Fabricante_temp) = SUPRetornoOK Then
                If Not Fabricante_temp.EOF Then
                    ' The name comes from the dsFabricante column, not from a column named
                    ' nmFabricante.
                    nmFabricante_sql = Fabricante_temp("dsFabricante").Value
                    funProcuraNmFabricante = nmFabricante_sql
                End If
                Fabricante_temp.Close()
                Fabricante_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuranmLocalFisico
    'Parâmetros.....: Código do Local Físico
    'Finalidade.....: Procura o nome do Local Físico
    'Retorno........: nmLocalFisico = Nome do Local Físico
    Public Function funProcuranmLocalFisico(pcdLocalFisico As String) As String
        Dim nmLocalFisico_sql As String
        Dim item_temp As DAORecordset

        Try
            funProcuranmLocalFisico = ""
            ' The code is text, so it is wrapped in single quotes and every embedded single quote
            ' is doubled. For example, O'B becomes 'O''B', which keeps the literal closed.
            glbSQL = "SELECT * FROM LocalFisico WHERE cdLocalFisico = '" & Replace(pcdLocalFisico, "'", "''") & "'"
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, item_temp) = SUPRetornoOK Then
                If Not item_temp.EOF Then
                    ' The name is read from the dsLocalFisico column.
                    nmLocalFisico_sql = item_temp("dsLocalFisico").Value
                    funProcuranmLocalFisico = nmLocalFisico_sql
                End If
                item_temp.Close()
                item_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''' <summary>
    ''' Returns the street name for the four-part key of country, state, municipality and street
    ''' code. All four codes must match, and the result is empty when none does.
    ''' </summary>
    Public Function funProcuraNmLogradouro(pcdPais As Short, pcdUF As Short, pcdMunicipio As Integer, pcdLogradouro As Integer) As String
        Dim cdLogradouro As String
        Dim Logradouro_temp As DAORecordset
        Try
            funProcuraNmLogradouro = ""
            glbSQL = "SELECT nmLogradouro FROM Logradouro WHERE cdPais = " & pcdPais
            glbSQL = glbSQL & " and cdUF = " & pcdUF
            glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
            glbSQL = glbSQL & " and cdLogradouro = " & pcdLogradouro
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Logradouro_temp) = SUPRetornoOK Then
                If Not Logradouro_temp.EOF Then
                    ' Despite its name, cdLogradouro holds the street name read from nmLogradouro,
                    ' not a code.
                    cdLogradouro = Logradouro_temp("nmLogradouro").Value
                    funProcuraNmLogradouro = cdLogradouro
                End If
                Logradouro_temp.Close()
                Logradouro_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as the street lookup, using the three-part key of country, state and
    ''' municipality.
    ''' </summary>
    Public Function funProcuraNmMunicipio(pcdPais As Short, pcdUF As Short, pcdMunicipio As Integer) As String
        Dim cdMunicipio As String
        Dim Municipio_temp As DAORecordset
        Try
            funProcuraNmMunicipio = ""
            glbSQL = "SELECT nmMunicipio FROM Municipio WHERE cdPais = " & pcdPais
            glbSQL = glbSQL & " and cdUF = " & pcdUF
            glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Municipio_temp) = SUPRetornoOK Then
                If Not Municipio_temp.EOF Then
                    cdMunicipio = Municipio_temp("nmMunicipio").Value
                    funProcuraNmMunicipio = cdMunicipio
                End If
                Municipio_temp.Close()
                Municipio_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuranmPaciente
    'Parâmetros.....: Código Paciente = String
    'Finalidade.....: Procura a descrição de um paciente
    'Retorno........: nmPaciente = Nome do paciente (String)
    Public Function funProcuranmPaciente(pcdPaciente As String) As String
        Dim nmPaciente_sql As String

        Try
            funProcuranmPaciente = ""
            ' An empty code skips the query entirely and jumps to the exit label, so "" is
            ' returned without touching the database.
            If pcdPaciente = "" Then GoTo funProcuranmPacienteExit
            ' Val converts the leading numeric part of the text. "42" gives 42 and "12x" gives 12,
            ' while a code with no leading digits gives 0, so patient 0 is queried.
            glbSQL = "SELECT nmPaciente FROM Pacientes WHERE cdPaciente = " & Val(pcdPaciente)
            ' This call uses the SP database, ODBC and platform settings and passes no recordset
            ' argument. The row is therefore read from the shared glbSnapShot rather than a local
            ' recordset.
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDataBaseSP, glbDataBaseODBCSP,
                dbOpenSnapshot, glbPlataformaSP) = SUPRetornoOK Then
                If Not glbSnapShot.EOF Then
                    nmPaciente_sql = glbSnapShot("nmPaciente").Value
                    funProcuranmPaciente = nmPaciente_sql
                End If
                ' glbSnapShot is shared, so it is closed here but not set to Nothing. Code that
                ' touches it after this call finds a closed recordset.
                glbSnapShot.Close()
            End If
funProcuranmPacienteExit:
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    Public Function funProcuranmPais(pcdPais As Int32) As String
        Dim nmPais As String
        Dim Pais_temp As DAORecordset
        Try
            funProcuranmPais = ""
            glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & pcdPais
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Pais_temp) = SUPRetornoOK Then
                If Not Pais_temp.EOF Then
                    nmPais = Pais_temp("nmPais").Value
                    funProcuranmPais = nmPais
                End If
                Pais_temp.Close()
                Pais_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''' <summary>
    ''' Returns cdTipoLogradouro for one segment of a street, identified by country, state,
    ''' municipality, street and segment number. All five arrive as text and pass through Val, so
    ''' blank or non-numeric parts become 0 in the query.
    ''' </summary>
    Public Function funProcuracdTipoLogradouro(parCdPais As String, parCdUF As String, parcdMunicipio As String,
                                             parCdLogradouro As String, parnrSegmento As String) As Int32
        Dim TipoLogradouro_temp As DAORecordset
        Dim parCdTipoLogradouro As Int32
        Try
            ' 0 is the result when no segment matches, when the query fails, or when an exception
            ' occurs.
            parCdTipoLogradouro = 0
            glbSQL = "SELECT * FROM PosicaoLogradouro "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(parCdPais)
            glbSQL = glbSQL & " AND cdUF = " & Val(parCdUF)
            glbSQL = glbSQL & " AND cdMunicipio = " & Val(parcdMunicipio)
            glbSQL = glbSQL & " AND cdLogradouro = " & Val(parCdLogradouro)
            glbSQL = glbSQL & " and nrSegmento = " & Val(parnrSegmento)
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, TipoLogradouro_temp) = SUPRetornoOK Then
                If Not TipoLogradouro_temp.EOF Then
                    ' The RecordCount test is nested inside the EOF test, so the value is read
                    ' only when both show a row.
                    If TipoLogradouro_temp.RecordCount > 0 Then
                        parCdTipoLogradouro = TipoLogradouro_temp("cdTipoLogradouro").Value
                    End If
                    TipoLogradouro_temp.Close()
                    TipoLogradouro_temp = Nothing
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        ' The result is assigned after the Try block, so it is set on every path, including after
        ' an error message.
        funProcuracdTipoLogradouro = parCdTipoLogradouro
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuraNmRelatorio
    'Finalidade.....: Procura Nome do Relatório
    Public Function funProcuraNmRelatorio(pcdRelatorio As String,
                                        ptpRelatorio As String) As String
        Dim nmRelatorio As String
        Dim Parametro_temp As DAORecordset

        Try
            funProcuraNmRelatorio = ""
            glbSQL = "SELECT nmRelatorio FROM ParametroRelatorioVariavel "
            ' tpRelatorio is text, quoted with single quotes and embedded quotes doubled.
            ' cdRelatorio is converted with Val, so "7" gives 7 and "" gives 0.
            glbSQL = glbSQL & " WHERE tpRelatorio = '" & Replace(ptpRelatorio, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdRelatorio = " & Val(pcdRelatorio)
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Parametro_temp) = SUPRetornoOK Then
                If Not Parametro_temp.EOF Then
                    nmRelatorio = Parametro_temp("nmRelatorio").Value
                    funProcuraNmRelatorio = nmRelatorio
                End If
                Parametro_temp.Close()
                Parametro_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuranmRequisitante
    'Finalidade.....: Procura o local de uma Requisição - nmRequisitante
    ''*******************************************************************************************
    Public Function funProcuranmRequisitante(parcdAlmoxarifado As Int16,
                                           parnrRequisicao As String) As String
        Dim cdLocal As Integer
        Dim Requisicao_temp As DAORecordset 'TABELA DE REQUISIÇÃO ** GRAVA AQUI O CÓDIGO DO LOCAL
        Dim nrAno As Int16   ' ANO DA REQUISICAO PRE-SELECIONADA

        Try
            ' The default is a single space, not an empty string. Callers receive " " when no
            ' requisition matches or the query fails.
            funProcuranmRequisitante = " "
            ' nrRequisicao is delimited with double quotes, and each embedded double quote is
            ' doubled. For example, 12"A becomes "12""A".
            glbSQL = "SELECT cdLocalReduzido, dtMovimento FROM Requisicao WHERE nrRequisicao = """
            glbSQL = glbSQL & Replace(parnrRequisicao, """", """""") & """ AND cdAlmoxarifado = " & parcdAlmoxarifado
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Requisicao_temp) = SUPRetornoOK Then
                ' RecordCount above zero is the match test here, and only the first row is read.
                If Requisicao_temp.RecordCount > 0 Then
                    cdLocal = Requisicao_temp("cdLocalReduzido").Value
                    ' The year part of dtMovimento and the cdLocalReduzido code are both passed to
                    ' funProcuraDsLocal. The name it returns becomes this function's result.
                    nrAno = DateAndTime.Year(Requisicao_temp("dtMovimento").Value)
                    ' glbSQL has already been consumed by supCreateRecordset at this point, so
                    ' funProcuraDsLocal may overwrite it while this recordset is still open.
                    funProcuranmRequisitante = funProcuraDsLocal(cdLocal, nrAno)
                End If
                Requisicao_temp.Close()
                Requisicao_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuraNmUF
    'Parâmetros.....: Código do pais, Código da UF
    'Finalidade.....: Procura o nome da UF
    'Retorno........: NmUF= Nome da UF
    ''*******************************************************************************************
    Public Function funProcuraNmUF(pcdPais As String, pcdUF As String) As String
        Dim nmUF_sql As String
        Dim UF_temp As DAORecordset

        Try
            funProcuraNmUF = ""
            glbSQL = "SELECT nmUF FROM UnidadeFederacao "
            glbSQL = glbSQL & " WHERE cdPais = " & Val(pcdPais)
            glbSQL = glbSQL & " and cdUF = " & Val(pcdUF)
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, UF_temp) = SUPRetornoOK Then
                If Not UF_temp.EOF Then
                    nmUF_sql = UF_temp("NmUF").Value
                    funProcuraNmUF = nmUF_sql
                End If
                UF_temp.Close()
                UF_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuraNota
    'Finalidade.....: Procura Nota
    ''*******************************************************************************************
    Public Function funProcuraNota(parcdAlmoxarifado As Int16, parcdFornecedor As Integer,
                                parNrNota As String, parNrSerie As String) As Int16
        Dim NotaExiste As Int16
        Dim NotaFiscal_temp As DAORecordset

        Try
            ' The flag is Int16: -1 when a nota matches all four filters, and 0 when none matches
            ' or the query fails.
            NotaExiste = 0
            glbSQL = "SELECT * FROM NotaFiscal WHERE nrNota = """ & Replace(parNrNota, """", """""")
            ' An empty series is replaced by a single space, so the query compares nrSerie to " ".
            ' For example, nota 100 without a series produces nrNota = "100" AND nrSerie = " ".
            glbSQL = glbSQL & """ AND nrSerie = """ & IIf(parNrSerie = "", " ", Replace(parNrSerie, """", """"""))
            ' The leading quote closes the series literal before the numeric almoxarifado and
            ' supplier filters are appended unquoted.
            glbSQL = glbSQL & """ AND cdAlmoxarifado = " & parcdAlmoxarifado
            glbSQL = glbSQL & " AND cdFornecedor = " & parcdFornecedor
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, NotaFiscal_temp) = SUPRetornoOK Then
                ' Any row count above zero counts as existing. The recordset is closed whether or
                ' not a row was found.
                If NotaFiscal_temp.RecordCount > 0 Then
                    NotaExiste = -1
                End If
                NotaFiscal_temp.Close()
                NotaFiscal_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        funProcuraNota = NotaExiste
    End Function
    ''' <summary>
    ''' Returns "nota/série" for the most recent qualifying movement of a material from a supplier,
    ''' or an empty string when there is none.
    ''' </summary>
    Public Function funProcuraNotaUltimaCompra(parcdFornecedor As Integer, parcdMaterial As Integer) As String
        Dim parNotaSerie As String
        Dim Movimento_temp As DAORecordset

        Try
            parNotaSerie = ""

            glbSQL = "SELECT TOP 1 nrDocumento, nrSerie FROM Movimento WHERE cdMaterial = " & parcdMaterial
            ' Only movements whose cdOperacao is 7, 12 or 13 are considered, and the material and
            ' supplier must both match.
            glbSQL = glbSQL & " AND cdOperacao IN (7, 12, 13) AND cdFornecedor = " & parcdFornecedor
            ' TOP 1 combined with descending dtMovimento picks the latest movement. The order
            ' among movements with equal dtMovimento is not fixed by this query.
            glbSQL = glbSQL & " ORDER BY dtMovimento DESC"

            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Movimento_temp) = SUPRetornoOK Then
                ' Document 1234 with series "A" gives "1234/A". A series that is blank after Trim
                ' gives just "1234", and a non-blank series is appended untrimmed.
                If Not Movimento_temp.EOF Then
                    'Nota+Serie para nrDocumento
                    parNotaSerie = Movimento_temp("nrDocumento").Value &
                        If(Trim(Movimento_temp("nrSerie").Value) = "", "", "/" & Movimento_temp("nrSerie").Value)
                End If
                Movimento_temp.Close()
                Movimento_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        ' Assigned after the Try block, so the empty default is returned on no match and after an
        ' error message.
        funProcuraNotaUltimaCompra = parNotaSerie
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuranrEmpenho
    'Parâmetros.....: Código almoxarifado, Código do Fornecedor, nrEmpenho
    'Finalidade.....: Procura o Empenho, para Fornecedor enviado
    ''*******************************************************************************************
    Public Function funProcuranrEmpenho(parcdAlmoxarifado As Int16, parcdFornecedor As Integer,
                                      parnrEmpenho As String) As Int16
        Dim strSQL As String
        Dim EmpenhoExiste As Int16
        Dim ItemEmpenho_temp As DAORecordset
        Try
            EmpenhoExiste = 0
            ' TOP 1 is enough because only existence matters. The empenho number is single-quoted
            ' with embedded single quotes doubled.
            strSQL = "SELECT TOP 1 cdFornecedor FROM ItemNotaEmpenho WHERE nrEmpenho = '" & Replace(parnrEmpenho, "'", "''") & "'"
            ' A zero almoxarifado or supplier leaves that filter out, so 0 means any value. Only
            ' nrEmpenho is always required.
            If parcdAlmoxarifado <> 0 Then
                strSQL = strSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado
            End If
            If parcdFornecedor <> 0 Then
                strSQL = strSQL & " AND cdFornecedor = " & parcdFornecedor
            End If
            ' The local strSQL is passed here, so glbSQL keeps whatever text an earlier call left
            ' in it.
            If supCreateRecordset(strSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, ItemEmpenho_temp) = SUPRetornoOK Then
                If ItemEmpenho_temp.RecordCount > 0 Then
                    EmpenhoExiste = -1
                End If
                ItemEmpenho_temp.Close()
                ItemEmpenho_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        funProcuranrEmpenho = EmpenhoExiste
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuranrNota
    'Parâmetros.....: Código almoxarifado, Código do Fornecedor, NrNota
    'Finalidade.....: Procura a Nota, para Fornecedor enviado, sem considerar a Série
    Public Function funProcuranrNota(parcdAlmoxarifado As Int16,
                                   parcdFornecedor As Integer,
                                   parNrNota As String) As Int16
        Dim NotaExiste As Int16
        Dim NotaFiscal_temp As DAORecordset

        Try
            NotaExiste = 0
            ' Checks for a nota while ignoring the series. A non-zero almoxarifado opens the WHERE
            ' clause. The nota filter then follows with AND, or opens WHERE itself when the
            ' almoxarifado is 0. An empty nota number omits that filter.
            glbSQL = "SELECT * FROM NotaFiscal "
            If parcdAlmoxarifado <> 0 Then
                glbSQL = glbSQL & " Where cdAlmoxarifado = " & Val(parcdAlmoxarifado)
            End If
            If parNrNota <> "" Then
                If parcdAlmoxarifado <> 0 Then
                    ' The nota number is delimited with double quotes, and embedded double quotes
                    ' are doubled.
                    glbSQL = glbSQL & " AND nrNota = """ & Replace(parNrNota, """", """""") & """"
                Else
                    glbSQL = glbSQL & " Where nrNota = """ & Replace(parNrNota, """", """""") & """"
                End If
            End If
            ' A non-zero supplier is appended with AND, and 0 leaves the supplier unfiltered.
            If parcdFornecedor <> 0 Then
                glbSQL = glbSQL & " AND cdFornecedor = " & parcdFornecedor
            End If
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, NotaFiscal_temp) = SUPRetornoOK Then
                If NotaFiscal_temp.RecordCount > 0 Then
                    NotaExiste = -1
                End If
                NotaFiscal_temp.Close()
                NotaFiscal_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        funProcuranrNota = NotaExiste
    End Function
    ''' <summary>
    ''' Works like funProcuranrNota but also filters by series, and selects only TOP 1 of a single
    ''' column because only existence is reported.
    ''' </summary>
    Public Function funProcuranrNotaSerie(parcdAlmoxarifado As Int16,
                                        parcdFornecedor As Integer,
                                        parNrNota As String,
                                        parNrSerie As String) As Int16
        Dim NotaExiste As Int16
        Dim NotaFiscal_temp As DAORecordset

        Try
            NotaExiste = 0
            glbSQL = "SELECT TOP 1 cdAlmoxarifado FROM NotaFiscal "
            If parcdAlmoxarifado <> 0 Then
                glbSQL = glbSQL & " Where cdAlmoxarifado = " & parcdAlmoxarifado
            End If
            If parNrNota <> "" Then
                If parcdAlmoxarifado <> 0 Then
                    glbSQL = glbSQL & " AND nrNota = """ & Replace(parNrNota, """", """""") & """"
                Else
                    glbSQL = glbSQL & " Where nrNota = """ & Replace(parNrNota, """", """""") & """"
                End If
            End If
            ' The series filter is left out only when parNrSerie is exactly one space, the same
            ' value funProcuraNota uses for a missing series. An empty string still adds nrSerie =
            ' "".
            If parNrSerie <> " " Then
                glbSQL = glbSQL & " AND nrSerie = """ & Replace(parNrSerie, """", """""") & """"
            End If
            If parcdFornecedor <> 0 Then
                glbSQL = glbSQL & " AND cdFornecedor = " & parcdFornecedor
            End If
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, NotaFiscal_temp) = SUPRetornoOK Then
                If NotaFiscal_temp.RecordCount > 0 Then
                    NotaExiste = -1
                End If
                NotaFiscal_temp.Close()
                NotaFiscal_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        funProcuranrNotaSerie = NotaExiste
    End Function
    ''*******************************************************************************************
    'Rotina.........: funProcuraPedido
    Public Function funProcuraPedido(parcdAlmoxarifado As Int16, parnrPedido As String) As Int32
        ' This flag is Int32 rather than Int16: -1 when the pedido exists and 0 otherwise.
        Dim parPedidoExiste As Int32
        Dim Pedido_temp As DAORecordset

        Try
            parPedidoExiste = 0
            ' The pedido number is double-quoted with embedded double quotes doubled. An
            ' almoxarifado of 0 searches every almoxarifado.
            glbSQL = "SELECT * FROM Pedido WHERE nrPedido = """ & Replace(parnrPedido, """", """""") & """"
            If parcdAlmoxarifado <> 0 Then
                glbSQL = glbSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado
            End If
            If supCreateRecordset(glbSQL, SUPDAOTodosRegistros, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma, Pedido_temp) = SUPRetornoOK Then
                ' Any matching row sets the flag, and duplicates across almoxarifados still give
                ' -1.
                If Pedido_temp.RecordCount > 0 Then
                    parPedidoExiste = -1
                End If
                Pedido_temp.Close()
                Pedido_temp = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), SUPSMsgCritic)
        End Try
        funProcuraPedido = parPedidoExiste
    End Function
End Module
