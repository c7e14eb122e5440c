' Lookup and validation helpers for procurement process records. Most functions build a SQL
' string, often in the shared glbSQL, and open a DAO recordset through supCreateRecordset with the
' global connection objects. They then read one value or walk the rows, close the recordset, and
' report failures through supSMsgBox with the translated error. Several functions derive the next
' sequence number as MAX of a column plus one. funAbreBancoCMcetil fills a separate set of globals
' for a second database. funValidaFornecedor records the user's choice of publication body in
' globals that later calls test through glbOrgaoSelecionado.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports [AS].GridPaginada
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.SqlClient
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.DAORecordsetConstants
Imports LC.Resources
Imports LC.Comum.clsEnviaDados

Partial Public Module modLCLIB
    ''' <summary>
    ''' Checks each supplier in the process at parDtVigencia. The result starts True, becomes False
    ''' once any supplier row exists, and returns to True only after at least one failing supplier
    ''' has been listed. An empty supplier list therefore returns True, and a list where every
    ''' supplier passes returns False.
    ''' </summary>
    Public Function funVerificaParticipantesQuadroSocietario(ByVal parNrProcesso As Integer,
                                                        ByVal pardtAnoProcesso As Short,
                                                        ByVal parDtVigencia As Date,
                                                        ByVal parFuncionalidade As String) As Boolean

        Dim wrsParticipantes As DAORecordset
        Dim wDizParticipantes As Boolean
        Dim xConta As Short
        Dim wParticipantes As String = ""

        On Error GoTo Trata_Erro

        funVerificaParticipantesQuadroSocietario = True
        wParticipantes = ""
        Dim wFornecedorQuadroSocietarioInvalido As Boolean = False

        ' The UNION merges qualified proponents (inHabilitacao = 'S') with suppliers marked
        ' present (inPresenca = -1). UNION drops duplicate rows, so a supplier found in both
        ' sources is checked once.
        glbSQL = "SELECT cdFornecedor FROM proponente WHERE nrprocesso = " & parNrProcesso & " AND dtanoprocesso = " & pardtAnoProcesso
        glbSQL &= "   and inHabilitacao = 'S'"
        glbSQL &= " union "
        glbSQL &= " select cdFornecedor "
        glbSQL &= " from ListaPresenca "
        glbSQL &= " where dtAnoProcesso = " & pardtAnoProcesso
        glbSQL &= "   and nrProcesso = " & parNrProcesso
        glbSQL &= "   and inPresenca = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsParticipantes) Then GoTo Trata_Erro

        If Not wrsParticipantes.EOF Then
            funVerificaParticipantesQuadroSocietario = False
            For xConta = 1 To wrsParticipantes.RecordCount
                wDizParticipantes = funVerificaQuadroSocietario(wrsParticipantes("cdFornecedor").Value, parDtVigencia)
                If Not wDizParticipantes Then
                    wFornecedorQuadroSocietarioInvalido = True
                    ' Adds one line per failing supplier: code, " - ", name, then a carriage
                    ' return. For example, supplier 15 adds "15 - <name>" and starts a new line,
                    ' so the message shows one supplier per line.
                    wParticipantes = (wParticipantes & wrsParticipantes("cdFornecedor").Value & " - " & funProcuraNmFornecedor(wrsParticipantes("cdFornecedor").Value) & Chr(13))
                End If
                wrsParticipantes.MoveNext()
            Next

            If wFornecedorQuadroSocietarioInvalido Then
                supSMsgBox("TCE/PR - Não é possível realizar a " & parFuncionalidade & " para o processo número " & parNrProcesso & "/" & pardtAnoProcesso & ". Os Fornecedores apresentados abaixo não possuem o registro do Quadro Societário válido." & Chr(13) & "Atualize o cadastro dos Fornecedores abaixo para realizar a " & parFuncionalidade & ":" & Chr(13) & Chr(13) & wParticipantes, 48)
                ' Reports True again so the caller sees the check as failed after the user has
                ' been warned.
                funVerificaParticipantesQuadroSocietario = True
            End If
        End If

        wrsParticipantes.Close()

        Exit Function
' The result keeps whatever was set before the error. It stays True if the failure happened before
' rows were read, and is False if it happened inside the loop.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
        Resume

    End Function
    ''' <summary>
    ''' Maps idConcessao values 0 to 4 onto the Concessao enumeration. Any other stored value, or a
    ''' query that fails to open, leaves the function's default Short value.
    ''' </summary>
    Public Function funVerificaProcessoConcessao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer) As Short

        Dim wrsConcessao As DAORecordset

        Try
            If Not supCreateRecordset("SELECT idConcessao FROM ProcessoLicitatorio" & " WHERE dtAnoProcesso = " & pardtAnoProcesso & " AND nrProcesso = " & parNrProcesso, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsConcessao) Then Exit Function

            If Not wrsConcessao.EOF Then
                Select Case wrsConcessao("idConcessao").Value
                    Case 0 : funVerificaProcessoConcessao = Concessao.NaoDefinido
                    Case 1 : funVerificaProcessoConcessao = Concessao.Capitalizacao
                    Case 2 : funVerificaProcessoConcessao = Concessao.Consorcio
                    Case 3 : funVerificaProcessoConcessao = Concessao.GarantiaSorteio
                    Case 4 : funVerificaProcessoConcessao = Concessao.Prémios
                End Select
            Else
                wrsConcessao.Close()
                supSMsgBox("Processo não localizado.", 48)
                funVerificaProcessoConcessao = Concessao.NaoDefinido
                Exit Function
            End If
            wrsConcessao.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function
    ''' <summary>
    ''' All four filters arrive as text and pass through Val, so non-numeric text becomes 0 and
    ''' trailing junk is dropped (Val("12abc") gives 12). Returns 0 when nothing matches or the
    ''' query fails. If several rows match, the first row's number is used.
    ''' </summary>
    Public Function funProcuraNrProcesso(ByVal pardtAnoProcesso As String, ByVal parcdTipoProcesso As String, ByVal parCdTipoModalidade As String, ByVal parNrModalidade As String) As Integer

        Dim wrsProcesso As DAORecordset

        Try
            funProcuraNrProcesso = 0

            glbSQL = "SELECT nrProcesso, cdTipoProcesso FROM ProcessoLicitatorio "
            glbSQL &= " WHERE dtAnoProcesso = " & Val(pardtAnoProcesso)
            glbSQL &= " AND cdTipoProcesso = " & Val(parcdTipoProcesso)
            glbSQL &= " AND cdTipoModalidade = " & Val(parCdTipoModalidade)
            glbSQL &= " AND nrModalidade = " & Val(parNrModalidade)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsProcesso) Then Exit Function

            If wrsProcesso.RecordCount > 0 Then
                funProcuraNrProcesso = wrsProcesso("NrProcesso").Value
            End If

            wrsProcesso.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Computes the next contract number for a year and type. For example, if the highest existing
    ''' number is 41, the result is 42. Types 3 and 4 share a single sequence, so a new type 4
    ''' contract continues after the last type 3 one.
    ''' </summary>
    Public Function ProcuraProximoContrato(ByVal pdtAnoContrado As Short, ByVal ptpIntrumento As Short) As Integer

        Dim wrsContrato As DAORecordset

        Try
            glbSQL = "SELECT MAX(nrInstrumentoContratual) as loccdMaior FROM InstrumentoContratual "
            ' Numbers at or above 999999 are excluded from the MAX, so they never push the
            ' sequence upward.
            glbSQL &= " WHERE nrInstrumentoContratual < 999999"
            glbSQL &= " AND dtAnoInstrumentoContratual = " & pdtAnoContrado
            If ptpIntrumento = 3 Or ptpIntrumento = 4 Then
                glbSQL &= " AND tpInstrumentoContratual in (3,4) "
            Else
                glbSQL &= " AND tpInstrumentoContratual = " & ptpIntrumento
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsContrato) Then Exit Function

            ' MAX over no rows still yields one row, with an empty value. The second branch covers
            ' that case, so a year with no contracts starts at 1.
            If wrsContrato.RecordCount > 0 And Trim(wrsContrato("loccdMaior").Value) <> "" Then
                ProcuraProximoContrato = wrsContrato("loccdMaior").Value + 1
            ElseIf wrsContrato.RecordCount > 0 And Trim(wrsContrato("loccdMaior").Value) = "" Then
                ProcuraProximoContrato = 1
            Else
                ProcuraProximoContrato = 1
            End If

            wrsContrato.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' An empty code is sent as 0 rather than producing invalid SQL. Other text goes through Val.
    ''' Returns "" when no member matches or the query fails.
    ''' </summary>
    Public Function ProcuraServidor(ByVal CodServidor As String) As String

        Dim wrsServidor As DAORecordset

        Try
            ProcuraServidor = ""
            glbSQL = "SELECT nmIntegrante FROM Integrante WHERE cdIntegrante = " & If(CodServidor = "", 0, Val(CodServidor))
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsServidor) Then Exit Function

            If wrsServidor.RecordCount > 0 Then ProcuraServidor = wrsServidor("nmIntegrante").Value

            wrsServidor.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' Verifica se a Integração com Contratos de Pessoal foi feita ou não
    ''' </summary>
    ''' <returns>Retorna se foi feita ou não no Ano parâmetro</returns>
    Public Function funCPintegrado(ByVal parExercicio As Short, ByVal pRetornaBoolean As Boolean) As Boolean

        ' The Boolean parameter only gives this overload a distinct signature, and its value is
        ' ignored. The result is True only when the string overload returns "S".
        Return funCPintegrado(parExercicio) = "S"

    End Function
    ''' <summary>
    ''' Returns "S" only when a row exists for the year and its idIntegracao equals 2. A missing row
    ''' or any other value gives "N". Returning inside the Using block still disposes the query.
    ''' </summary>
    Public Function funCPintegrado(ByVal parExercicio As Short) As String
        funCPintegrado = ""

        Using query = New clsQuery("SELECT idIntegracao FROM ParametrosIntegracaoLCCP WHERE dtAnoExercicio = " & parExercicio, Nothing)

            query.Open("", -1)

            'Se encontrou Integração
            If query.HasRecords Then
                'Se Contratos de Pessoal foi integrado
                If query.Field("idIntegracao").AsShort = 2 Then
                    Return "S"
                End If
            End If

            Return "N"

        End Using
    End Function
    ''' <summary>
    ''' Marked obsolete. It ignores every argument, leaves parOrcamentario untouched, and always
    ''' returns True.
    ''' </summary>
    <Obsolete>
    Public Function funMudaDespesa(
    ByVal parData As Object,
    ByVal parTag As String,
    ByRef parOrcamentario() As glbOrcamentario,
    ByVal parAnoProcesso As Short,
    ByVal parNrProcesso As Integer,
    ByVal parTpProcesso As Short,
    ByVal parMuda As Boolean) As Boolean

        Return True

    End Function
    Public Function funProcuraCdOrgaoReduzido(ByVal parAnoProcesso As Short, ByVal parcdDespesa As Integer) As Integer

        ' Returns 0 in three cases: the query fails to open, no DESPESA row matches the year and
        ' code, or an exception is caught.
        funProcuraCdOrgaoReduzido = 0
        Dim wOrgao As String = String.Empty
        Dim wrsDespesa As DAORecordset

        Try
            If Not supCreateRecordset("SELECT CDORGAOREDUZIDO FROM DESPESA WHERE DTANO = " & parAnoProcesso &
                                  " AND CDDESPESA = " & parcdDespesa,
                                  512, glbDatabase, glbDataBaseODBC, dbOpenDynaset,
                                  glbPlataforma, wrsDespesa) Then
                funProcuraCdOrgaoReduzido = 0
                Exit Function
            Else

                If Not wrsDespesa.EOF Then
                    funProcuraCdOrgaoReduzido = wrsDespesa("cdOrgaoReduzido").Value
                Else
                    funProcuraCdOrgaoReduzido = 0
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funProcuraCdOrgaoReduzido = 0
        End Try

    End Function
    ''' <summary>
    ''' Starts at 1 so that a type with no habilitation rows, where MAX is Null, begins at 1.
    ''' Otherwise the result is MAX plus one, so a highest existing value of 7 gives 8.
    ''' </summary>
    Public Function funProximoCdHabilitacao(ByVal parTpHabilitacao As Short) As Short

        Dim wrsHabilitacao As DAORecordset

        Try
            funProximoCdHabilitacao = 1

            glbSQL = "SELECT MAX(cdHabilitacao) AS CdHabilitacao FROM Habilitacao"
            glbSQL &= " Where tpHabilitacao = " & parTpHabilitacao
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsHabilitacao) Then Exit Function

            If Not wrsHabilitacao.EOF AndAlso Not IsNull(wrsHabilitacao("cdHabilitacao").Value) Then _
            funProximoCdHabilitacao = wrsHabilitacao("cdHabilitacao").Value + 1

            wrsHabilitacao.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    Public Function funRetiraAspasSimplesInterna(ByVal parString As String) As String

        Dim I As Short
        Dim wStringRetorno As String = ""

        Try
            wStringRetorno = ""
            For I = 1 To Len6(parString)
                If InStr(I, parString, "'") > 0 Then
                    wStringRetorno = wStringRetorno & Mid(parString, I, InStr(I, parString, "'") - I)
                    I = InStr(I, parString, "'")
                Else
                    wStringRetorno = wStringRetorno & Mid(parString, I, Len6(parString) - I + 1)
                    I = Len6(parString)
                End If
            Next
            funRetiraAspasSimplesInterna = wStringRetorno

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    ''' <summary>
    ''' The path is ByRef, so a caller passing an empty variable receives the resolved path. Outside
    ''' the desktop environment, the application path replaces the configured dsCaminho.
    ''' </summary>
    Public Function funAbreBancoCMcetil(Optional ByRef glbdsCaminhoCM As String = "") As Short

        Dim wrsConfigCM As DAORecordset
        Dim wCMCETIL As Short
        Dim wSQL As String = ""
        Dim wPlataforma As String = ""

        On Error GoTo Trata_Erro2

        'Recupera o path/servidor onde esta instalado o banco de dados do CM
        If glbdsCaminhoCM = "" Then
            wSQL = "SELECT dsCaminho FROM IntegraParametrosLCCM"
            If Not supCreateRecordset(wSQL, 512, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsConfigCM) Then
                GoTo Trata_Erro2
            End If
            If Not wrsConfigCM.EOF Then
                glbdsCaminhoCM = If(Not supAmbienteDesktop(), supCaminhoAplicacao(), wrsConfigCM("dsCaminho").Value)
            End If
        End If

        ' The return type is Short, so False is stored as 0 and True later as -1. Callers testing
        ' the result as a Boolean still see failure and success correctly.
        funAbreBancoCMcetil = False
        ' Any previous ODBC handle is closed and cleared before reopening, so repeated calls do
        ' not leave a stale connection in glbDatabaseODBCCM.
        If glbDatabaseODBCCM IsNot Nothing Then
            glbDatabaseODBCCM.Close()
            glbDatabaseODBCCM = Nothing
        End If


        ' A backslash is appended only when the path lacks one, so "X\CM" and "X\CM\" both resolve
        ' to "X\CM\CMCETIL.INI".
        If Not supAbreBancoDadosODBC(glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMCETIL.INI", "ODBC32", glbDatabaseODBCCM) Then Exit Function

        ' GetPrivateProfileString writes into this 128-character buffer and returns the count of
        ' characters copied. Left then cuts the padding using that count.
        wPlataforma = Space(128)

        wCMCETIL = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", wPlataforma, 128, glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMCETIL.INI")

        If wCMCETIL > 0 Then
            ' CShort on non-numeric text raises an error. That error still goes to Trata_Erro2,
            ' because On Error Resume Next is only set further down.
            glbPlataformaCM = CShort(Left(wPlataforma, wCMCETIL))
        Else
            glbPlataformaCM = 1
        End If

        ' Any platform other than 1 counts as success once the ODBC connection is open, and the
        ' MDB file is not opened.
        If glbPlataformaCM <> 1 Then
            funAbreBancoCMcetil = True
            Exit Function
        End If

        On Error Resume Next

        ' Err is cleared so that the check after OpenDatabase reacts only to an error raised by
        ' that call.
        Err.Number = 0

        glbDatabaseCM = DBEngine6.OpenDatabase(glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMcetil.MDB", False, False, Nothing)

        If Err.Number <> 0 Then
            ' Errors 3024 and 3029 get the specific messages shown in their text, and any other
            ' error gets the generic missing-or-corrupt message. In every case the function exits
            ' returning 0.
            Select Case Err.Number
                Case 3024
                    clsMsg.Exclamacao(String.Format("Arquivo de controle do acesso ao banco de dados não encontrado - {0}.", "GARMETIX CM") & vbCr & vbCr & "Erro " & Err.Number & " - " & supRetornaErroTraduzido(Err, False))
                    Exit Function
                Case 3029
                    clsMsg.Exclamacao(String.Format("Senha de acesso ao banco de dados inválida - {0}.", "GARMETIX CM") & vbCr & vbCr & "Erro " & Err.Number & " - " & supRetornaErroTraduzido(Err, False))
                    Exit Function
            End Select
            clsMsg.Exclamacao(String.Format("Banco de dados inexistente ou corrompido - {0}. Erro: ", "GARMETIX CM") & supRetornaErroTraduzido(Err, True) & ".")
            Exit Function
        End If

        funAbreBancoCMcetil = True

        Exit Function

' Reached when the parameter query fails or a line before the resume-next section raises an error.
' The result stays 0.
Trata_Erro2:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function
    ''' <summary>
    ''' Verifica e se o fornecedor informado está cadastrado 
    ''' e se é um Órgão Oficial de Publicação com situação ativa.
    ''' </summary>
    ''' <param name="parcdOrgaoOficial">Código (cdIdentificador) do Órgão de Publicação. Ou nulo para não verificar se é um Órgão Oficial.</param>
    Public Function funValidaFornecedor(ByVal parcdFornecedor As Integer, ByVal parcdOrgaoOficial As String) As Boolean

        ' Works in two stages. It first confirms that the supplier exists, then searches its
        ' active publication-body records of the requested types. It returns True only when
        ' exactly one record matches, a previous choice exists, or the user picks one of several.
        Dim wrsFornecedor As DAORecordset

        Dim wSQL As String = ""

        Try
            funValidaFornecedor = False

            wSQL = "SELECT Fornecedor.cdFornecedor, Fornecedor.nmFantasia"
            wSQL &= " FROM Fornecedor"
            wSQL &= " WHERE cdFornecedor = " & parcdFornecedor

            If Not supCreateRecordset(wSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsFornecedor) Then
                Exit Function
            End If

            If wrsFornecedor.EOF Then
                supSMsgBox("Fornecedor não cadastrado.", 48)
                wrsFornecedor.Close()
                Exit Function
            End If

            wrsFornecedor.Close()


            ' Setting wSQL to Nothing is harmless before the appends, because &= treats Nothing as
            ' an empty string.
            wSQL = Nothing
            wSQL &= "SELECT Fornecedor.cdFornecedor"
            wSQL &= "     , Fornecedor.nmFantasia"
            wSQL &= "     , OrgaoOficialPublicacao.DtVigencia"
            wSQL &= "     , OrgaoOficialPublicacao.idSituacao"
            wSQL &= "  FROM Fornecedor"
            wSQL &= " INNER JOIN OrgaoOficialPublicacao"
            wSQL &= "    ON Fornecedor.cdFornecedor = OrgaoOficialPublicacao.cdFornecedor"
            ' Outside RS, the INNER JOIN drops publication records without a matching type row. In
            ' RS, the LEFT JOIN keeps them, and the cdUF and identifier conditions in ON then only
            ' limit which type row is attached, not which records are returned.
            If glbPrefeitura.sgUF <> "RS" Then
                wSQL &= " INNER JOIN TipoOrgaoOficialPublicacao"
            Else
                wSQL &= "  LEFT JOIN TipoOrgaoOficialPublicacao"
            End If
            wSQL &= "    ON TipoOrgaoOficialPublicacao.cdIdentificador = OrgaoOficialPublicacao.cdIdentificador"
            ' parcdOrgaoOficial is placed verbatim inside IN (...), so it can carry a
            ' comma-separated list such as "1,3". When empty, the type row is limited to cdUF = 99
            ' instead.
            If parcdOrgaoOficial <> Empty6 Then
                wSQL &= "   AND TipoOrgaoOficialPublicacao.cdUF = " & funRetornacdUF(glbUF.Value)
                wSQL &= "   AND TipoOrgaoOficialPublicacao.cdIdentificador IN (" & parcdOrgaoOficial & ") "
            Else
                wSQL &= "   AND TipoOrgaoOficialPublicacao.cdUF = 99"
            End If
            wSQL &= " WHERE Fornecedor.cdFornecedor = " & parcdFornecedor
            ' Only records with idSituacao = 0 count. The ordering by name and then vigência
            ' decides the order of rows.
            wSQL &= "   AND OrgaoOficialPublicacao.idSituacao  = 0"
            wSQL &= " ORDER BY Fornecedor.nmFantasia, OrgaoOficialPublicacao.DtVigencia"

            If Not supCreateRecordset(wSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, wrsFornecedor) Then
                Exit Function
            End If

            If wrsFornecedor.EOF Then
                If glbUF.Value = "SC" Then
                    supSMsgBox("Fornecedor não informado como Órgão de Publicação ou o Órgão de Publicação informado não corresponde ao Tipo de Meio de Comunicação conforme TCE/SC.", 48)
                Else
                    If parcdOrgaoOficial <> Empty6 Then
                        supSMsgBox("Fornecedor não informado como Órgão de Publicação ou o Órgão de Publicação informado é de tipo diferente.", 48)
                    Else
                        supSMsgBox("Fornecedor não informado como Órgão de Publicação.", 48)
                    End If
                End If

                wrsFornecedor.Close()
                Exit Function
            End If

            ' Several matches with no earlier choice open the selection screen. The choice comes
            ' back in glbItemSelect as "code@date" and is split on "@" into the two globals.
            ' glbOrgaoSelecionado is then set so later calls skip this prompt. An empty selection
            ' returns False.
            If wrsFornecedor.RecordCount > 1 And Not glbOrgaoSelecionado Then

                subConsultaTabelaFornecedorOrgaoPublicacao(parcdFornecedor, parcdOrgaoOficial)

                If glbItemSelect <> "" Then
                    Dim Orgao1 = Split6(glbItemSelect, "@", -1, CompareMethod.Binary)
                    glbCdOrgaoSelecionado = Orgao1(0)
                    glbDtVigenciaOrgaoSelecionado = Orgao1(1)
                    glbOrgaoSelecionado = True
                    glbItemSelect = Null6
                    funValidaFornecedor = True
                    wrsFornecedor.Close()
                Else
                    funValidaFornecedor = False
                    wrsFornecedor.Close()
                End If

                Exit Function
            End If

            ' With a single match, only the vigência date is recorded, and glbCdOrgaoSelecionado
            ' and glbOrgaoSelecionado are left as they were. When a choice was already made, both
            ' branches are skipped and the stored globals stand.
            If wrsFornecedor.RecordCount = 1 And Not glbOrgaoSelecionado Then
                glbDtVigenciaOrgaoSelecionado = wrsFornecedor("dtVigencia").Value
            End If

            wrsFornecedor.Close()

            funValidaFornecedor = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

End Module
