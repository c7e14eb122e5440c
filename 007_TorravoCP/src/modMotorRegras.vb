' Lets a rules editor work with the accounting system's configuration. It opens a selection dialog
' for a named field and returns the chosen code (subMotorRegras_Consulta). It turns a stored code
' back into readable text (subMotorRegras_Descricao), and treats a value as valid when that text
' is non-empty (subMotorRegras_Valida). Fields prefixed AR_, PP_, LC_ or CM_ go to per-system
' handlers, but only after funAbreBDMotorRegrasIntegracao has pointed glbDatabaseIntegracao at
' that system's integration database. Opened databases are cached in glfMtzDatabaseIntegracao by
' system and released together by subFechaBDMotorRegrasIntegracao. The description path releases
' them after each successful prefixed lookup; the selection path leaves them open.
Option Explicit On

Imports System.Data.SqlClient
Imports _
    VisualBasic6_Support.Screen6 _
        , VisualBasic6_Support.Support6 _
        , VBLibrary.VB6Methods _
        , VBLibrary.VB6VariantMethods _
        , VBLibrary.VB6Constants _
        , VBLibrary.VBRUN _
        , VBLibrary.VB6Files _
        , VBLibrary.Wrapper4All _
        , VBLibrary.Wrapper4ADO _
        , VBLibrary.Wrapper4DAO _
        , SULibrary.modSULIB _
        , SULibrary.modSUSQL _
        , GARMETIX.Financeira.Dominio _
        , GARMETIX.Financeira.Dados


Module modMotorRegras
    ''' <summary>
    ''' Integration database in use by the per-system handlers. It holds either a cache slot from
    ''' glfMtzDatabaseIntegracao or, for AR without the rules editor, glbDatabaseMvtoODBC.
    ''' subFechaBDMotorRegrasIntegracao sets it to Nothing.
    ''' </summary>
    Public glbDatabaseIntegracao As DAODatabase
    ''' <summary>
    ''' Cache of opened integration databases, indexed by enumBancoIntegracaoMotorRegras. The
    ''' declared bound 4 gives slots 0 to 4; the close routine only walks slots 1 to 4.
    ''' </summary>
    Public glfMtzDatabaseIntegracao(4) As DAODatabase

    ''' <summary>
    ''' Each value is the cache slot for one source system. Values must stay between 1 and 4 to fit
    ''' the array and the close loop.
    ''' </summary>
    Friend Enum enumBancoIntegracaoMotorRegras
        enuBDIntegracaoMotor_AR = 1
        enuBDIntegracaoMotor_PP = 2
        enuBDIntegracaoMotor_LC = 3
        enuBDIntegracaoMotor_CM = 4
    End Enum

    ''' <summary>
    ''' Returns True once glbDatabaseIntegracao points at the integration database for parSistema.
    ''' It reuses a cached connection when there is one. Otherwise it finds the INI file for that
    ''' system, checks that the file exists, and opens it over ODBC into the system's cache slot. It
    ''' then runs SET LANGUAGE on the new connection. A missing file, a failed open or any exception
    ''' shows a message and returns False.
    ''' </summary>
    Public Function funAbreBDMotorRegrasIntegracao(parSistema As enumSistemaOrigem) As Boolean
        ' Starts at 0, so a system value not listed in the first Select leaves the index at slot
        ' 0.
        Dim lngIndice As Byte
        Dim strArquivo As String = ""
        Dim objParametrosIntegracao As New ParametrosARSRV

        Try
            Select Case parSistema
                Case enumSistemaOrigem.AR
                    lngIndice = enumBancoIntegracaoMotorRegras.enuBDIntegracaoMotor_AR
                Case enumSistemaOrigem.PP
                    lngIndice = enumBancoIntegracaoMotorRegras.enuBDIntegracaoMotor_PP
                Case enumSistemaOrigem.CM
                    lngIndice = enumBancoIntegracaoMotorRegras.enuBDIntegracaoMotor_CM
                Case enumSistemaOrigem.LC
                    lngIndice = enumBancoIntegracaoMotorRegras.enuBDIntegracaoMotor_LC
            End Select

            ' On a cache hit it skips the file check and SET LANGUAGE, because both already ran
            ' when the slot was first opened.
            If glfMtzDatabaseIntegracao(lngIndice) IsNot Nothing Then
                glbDatabaseIntegracao = Nothing
                glbDatabaseIntegracao = glfMtzDatabaseIntegracao(lngIndice)
                Return True
            End If

            ' Works out the INI file to open. AR and LC store a folder, and a fixed file name is
            ' appended to it. For PP and CM the stored dsCaminho value is used as it stands.
            Select Case parSistema
                Case enumSistemaOrigem.AR
                    ' Without the rules editor, AR uses the movement database directly and never
                    ' fills its cache slot. So every AR call comes back to this check.
                    If objParametrosIntegracao.UtilizaEditorRegras() = False Then
                        glbDatabaseIntegracao = glbDatabaseMvtoODBC
                        Return True
                    Else
                        strArquivo = fugRetornaCaminhoIR_TORRAVO_AR() + "\ARCETIL.INI"
                    End If
                Case enumSistemaOrigem.PP
                    strArquivo = funRetornaCaminhoINIPP()
                Case enumSistemaOrigem.CM
                    strArquivo = funRetornaCaminhoINICM()
                Case enumSistemaOrigem.LC
                    strArquivo = funRetornaCaminhoINILC() + "\LCCETIL.INI"
            End Select

            ' The file must exist before any connection is tried. Without this check the user
            ' would see a generic ODBC failure instead of a message pointing to the integration
            ' parameters.
            If Dir6(strArquivo, FileAttribute.Normal) = "" Then
                supSMsgBox("Arquivo " & strArquivo & " não encontrado." & vbCrLf & "Verifique os Parâmetros da Integração.", vbExclamation)
                Return False
            End If

            ' Passes the system's cache slot as the target of the open. The lines below read that
            ' slot back as the new current database.
            If supAbreBancoDadosODBC(strArquivo, "ODBC32", glfMtzDatabaseIntegracao(lngIndice)) = False Then
                Return False
            End If

            glbDatabaseIntegracao = Nothing
            glbDatabaseIntegracao = glfMtzDatabaseIntegracao(lngIndice)

            ' Sets the server session language to US English on the new connection, so the
            ' session's language settings are fixed for later statements on it. This runs only for
            ' fresh connections, since cached ones returned earlier.
            If Not supCreateRecordset("SET LANGUAGE us_english", 512, Nothing, glbDatabaseIntegracao, tpOpenForwardOnly, glbPlataforma) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception is turned into a translated error message, and the caller sees False.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Looks up the source system's description by its numeric code. Returns an empty string when
    ''' no row matches. The clsContainer created on the declaration line is replaced by the lookup's
    ''' result.
    ''' </summary>
    Public Function fugRetornaSistOrigem(parEvento As enumSistemaOrigem) As String
        Dim clsContainer As New clsContainer

        clsContainer = fugRetornaSistemaOrigem(CInt(parEvento), False)
        If Not clsContainer.EOF Then
            fugRetornaSistOrigem = clsContainer.FieldByName("Descricao").AsString
        Else
            fugRetornaSistOrigem = ""
        End If
    End Function

    ''' <summary>
    ''' Reads the CM integration INI path from the first row of ParametrosIntegracaoCM. It returns
    ''' an empty string when the table has no row. On an error it shows the message and returns the
    ''' empty string it had already assigned.
    ''' </summary>
    Private Function funRetornaCaminhoINICM() As String
        Dim objRS As New RecordSetFinanceira
        Dim ex As Exception

        Try
            funRetornaCaminhoINICM = ""

            objRS.ExecSQL("SELECT TOP 1 dsCaminho FROM ParametrosIntegracaoCM", 1)
            If Not objRS.EOF Then
                funRetornaCaminhoINICM = objRS("dsCaminho")
            End If

            objRS = Nothing
        Catch ex
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the CM reader, using ParametrosIntegracaoPP. The stored value is used as the
    ''' full file path.
    ''' </summary>
    Private Function funRetornaCaminhoINIPP() As String
        Dim objRS As New RecordSetFinanceira
        Dim ex As Exception

        Try
            funRetornaCaminhoINIPP = ""

            objRS.ExecSQL("SELECT TOP 1 dsCaminho FROM ParametrosIntegracaoPP", 1)
            If Not objRS.EOF Then
                funRetornaCaminhoINIPP = objRS("dsCaminho")
            End If

            objRS = Nothing
        Catch ex
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Reads the LC folder for the current fiscal year only. If the year in glbExercicio has no
    ''' row, the result is an empty string and the existence check in funAbreBDMotorRegrasIntegracao
    ''' reports the file as missing.
    ''' </summary>
    Private Function funRetornaCaminhoINILC() As String
        Dim objRS As New RecordSetFinanceira
        Dim ex As Exception

        Try
            funRetornaCaminhoINILC = ""

            ' The year goes into the SQL as plain text, so glbExercicio is expected to be numeric.
            objRS.ExecSQL("SELECT TOP 1 dsCaminho FROM ParametrosIntegracaoLC WHERE dtExercicio = " & CStr(glbExercicio), 1)
            If Not objRS.EOF Then
                funRetornaCaminhoINILC = objRS("dsCaminho")
            End If

            objRS = Nothing
        Catch ex
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Drops the current pointer and closes every cached slot from 1 to 4. The next
    ''' funAbreBDMotorRegrasIntegracao call therefore reopens the file and runs SET LANGUAGE again.
    ''' glbDatabaseMvtoODBC is only dereferenced here, not closed.
    ''' </summary>
    Public Sub subFechaBDMotorRegrasIntegracao()
        Dim lngIndice As Byte

        glbDatabaseIntegracao = Nothing
        ' Empty slots are Nothing, so calling Close on them raises an error. Resume Next skips it,
        ' and the loop still clears the rest.
        On Error Resume Next
        For lngIndice = 1 To 4
            glfMtzDatabaseIntegracao(lngIndice).Close()
            glfMtzDatabaseIntegracao(lngIndice) = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Opens the selection dialog for the field named in parConsulta and returns the chosen value
    ''' as text in parRetorno. Most branches leave a numeric code in lngRetorno and fall through to
    ''' the common tail, which converts it. Branches whose result is text set parRetorno themselves
    ''' and must Exit Sub; otherwise the tail would overwrite it with CStr(lngRetorno), for example
    ''' "0".
    ''' </summary>
    Public Sub subMotorRegras_Consulta(parConsulta As String, ByRef parRetorno As String)
        Dim lngRetorno As Integer
        Dim strRetorno As String = ""
        Dim objConsulta As clsConsulta

        Try
            ' Cleared first, so a cancelled dialog, which leaves through Exit Sub, hands back an
            ' empty string.
            parRetorno = ""

            ' The field name is upper-cased, so every Case label must be written in upper case.
            Select Case UCase(parConsulta)
                Case "CDUNIDADEGESTORA"
                    If Not fugConsultaUnidadeGestora(lngRetorno) Then
                        Exit Sub
                    End If
                ' All yes/no indicator fields share one Boolean picker and return its numeric
                ' value.
                Case "GLBUSAAUDESP", "IDEMPENHOCOMPLEMENTAR", "IDLIQUIDACAOVPD", "IDRECEITARECONHECIDAPREVIAMENTE", "IDRECEITAVPA", "IDDESPESACONSUMOIMEDIATO", "IDOBRIGACAORECONHECIDA",
                     "IDPRESTACAOCONTASVINCULADAVPD", "IDRESTOSAPAGAR", "IDVPDPAGAANTECIPADAMENTE", "IDLIQUIDACAODESPESASEMLIQUIDACAO", "IDANULACAOINSUFICIENCIAFINANCEIRA",
                     "IDRESTOSNAOPROCESSADOSLIQUIDADOS", "IDRECEITADEDUTORA", "IDEMPENHOPROCESSADO", "IDRESTOSPAGOEXERCICIO", "IDREFERENTERENUNCIA", "IDNATUREZADIVIDAATIVA",
                     "IDRESTOSEMLIQUIDACAO", "IDRETENCAOORIGEMORC", "IDREDUZVALOR", "IDDEVOLUCAOTRANSFERENCIAFINANCEIRA", "IDVINCULAARRECADACAO"
                    If Not fugConsultaCampoBoolean(lngRetorno) Then
                        Exit Sub
                    End If
                Case "AR_STPARCELA"
                    If Not fugConsultaARSituacaoContabil(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDTIPOVPAANTECIPADA"
                    If Not fugConsultaVPAAntecipada(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDVALORREDUZIR"
                    If Not fugConsultaValorReduzir(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDFONTERECURSO"
                    If Not fugConsultaFonteRecurso(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDDESPESA"
                    If Not fugConsultaDespesa(lngRetorno, "Despesa Principal", "", "") Then
                        Exit Sub
                    End If
                Case "CDAPLICACAO"
                    If Not fugConsultaCodigoAplicacao(lngRetorno, 0, -1, -1) Then
                        Exit Sub
                    End If
                Case "GLBUFPREFEITURA"
                    ' The state code is text, so the picker writes straight into parRetorno and
                    ' the sub exits without passing through the numeric tail.
                    If Not fugConsultaUF(parRetorno) Then
                        Exit Sub
                    End If
                    Exit Sub
                Case "IDDEDUCAORECEITA"
                    If Not fugConsultaDeducaoReceita(lngRetorno, 0) Then
                        Exit Sub
                    End If
                Case "CDEMENTA"
                    If Not fugConsultaCodigoEmenta(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDTIPODOTACAO"
                    If Not fugConsultaTipoDotacao(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDTIPOPROGRAMACAOTRANSFERENCIA"
                    If Not fugConsultaTipoProgramacaoTransferencia(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZARECEITA"
                    ' Nature codes are returned as text through strRetorno and copied to
                    ' parRetorno before the early exit.
                    If fugConsultaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, strRetorno, "", True) = False Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "CDNATUREZADESPESA"
                    If fugConsultaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, strRetorno, "", True) = False Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "CDGRUPOASSUNTO"
                    ' This picker returns the chosen code directly rather than a success flag. A
                    ' result of 0 is taken as no selection.
                    lngRetorno = fugConsultaTipoGrupo(CStr(enuGrupoTipo.GrupodeAssunto))
                    If lngRetorno = 0 Then
                        Exit Sub
                    End If
                Case "CDGRUPOASSUNTORECEITA"
                    lngRetorno = fugConsultaTipoGrupo(CStr(enuGrupoTipo.Tipodereceita))
                    If lngRetorno = 0 Then
                        Exit Sub
                    End If
                Case "CDNATUREZARECEITANIVEL1"
                    ' Revenue natures are offered at levels 1 to 4, and expense natures at levels
                    ' 1 to 5 below.
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 1, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZARECEITANIVEL2"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 2, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZARECEITANIVEL3"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 3, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZARECEITANIVEL4"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 4, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZADESPESANIVEL1"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 1, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZADESPESANIVEL2"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 2, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZADESPESANIVEL3"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 3, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZADESPESANIVEL4"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 4, lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDNATUREZADESPESANIVEL5"
                    If Not fugConsultaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 5, lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDESFERA"
                    If Not fugConsultaEsferaDespesa(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDTIPOLICITACAO"
                    If Not fugConsultaTipoLicitacao(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDCATEGORIAEMPENHO"
                    If Not fugConsultaCategoriaEmpenho(lngRetorno, "") Then
                        Exit Sub
                    End If
                Case "NRCONTRATO"
                    ' Contracts are filtered by the first day of the fiscal year and the creating
                    ' management unit. The contract number comes back as text in strRetorno.
                    If Not fugConsultaContrato("01/01/" & glbExercicio, glbCdUgCriacao, lngRetorno, strRetorno, "", 0, 0, "") Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "NRCONVENIO"
                    ' Same filtering as contracts, applied to agreements. The agreement number is
                    ' also returned as text.
                    If Not fugConsultaConvenio(0, "01/01/" & glbExercicio, glbCdUgCriacao, lngRetorno, strRetorno, "", False) Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "IDTIPOVENCIMENTO"
                    If Not fugConsultaTipoVencimento(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDTIPOCONVENIO"
                    If Not fugConsultaTipoConvenio(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDTIPOCONTRATACAO"
                    If Not fugConsultaTipoContratacao(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDSISTEMA"
                    If Not fugConsultaSistemaOrigem(lngRetorno) Then
                        Exit Sub
                    End If
                Case "GLBUSACRONOGRAMA"
                    If Not fugConsultaUtiliza("Cronograma de Desembolso", lngRetorno) Then
                        Exit Sub
                    End If
                Case "GLBUSAPROGRAMACAOFINANCEIRA"
                    If Not fugConsultaUtiliza("Programação Financeira", lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDEMPENHO"
                    If Not fugConsultaTipoEmpenho(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDREGIMEPRECATORIO"
                    If Not fugConsultaRegimePrecatorio(lngRetorno) Then
                        Exit Sub
                    End If
                Case "INORIGEMPRECATORIO"
                    If Not fugConsultaOrigemPrecatorio(lngRetorno) Then
                        Exit Sub
                    End If
                Case "CDREGRALANCAMENTOEVENTO"
                    If Not fugConsultaIdentificacaoPrecatorio(lngRetorno) Then
                        Exit Sub
                    End If
                ' Both flags share the "Convênio/Contrato" usage picker, so they accept the same
                ' set of values.
                Case "IDUSACONVENIO", "IDUSACONTRATO"
                    If Not fugConsultaUtiliza("Convênio/Contrato", lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDCLASSIFICACAO"
                    If Not fugConsultaClassificacao("Classificação", lngRetorno) Then
                        Exit Sub
                    End If
                ' The four account fields all pick from the chart of accounts. The chart is
                ' filtered to the creating management unit and valid on 31 December of the fiscal
                ' year, and the returned value is the account's cdNivelContabil text.
                Case "CDCONTADEBITO", "CDCONTACREDITO", "CDNIVELCONTADEBITO", "CDNIVELCONTACREDITO"
                    objConsulta = New clsConsulta
                    With objConsulta
                        .Caption = "Conta Contábil"
                        .Tipo = enuTipoConsulta.PlanoContas
                        .DataVigencia = "31/12/" & glbExercicio
                        .SelecaoMultipla = False
                        .MostraCodigoReduzido = True
                        ' Val turns the unit code into a number before it is put into the filter,
                        ' so only its numeric part reaches the SQL.
                        .Where = "cdUnidadeGestora = " & CStr(Val(glbCdUgCriacao))
                        If .Consultar(0) Then
                            strRetorno = .Registros.FieldByName("cdNivelContabil").AsString
                            parRetorno = strRetorno
                            objConsulta = Nothing
                            Exit Sub
                        End If
                    End With
                    objConsulta = Nothing
                Case "IDTIPOVINCULO"
                    If Not fugConsultaTipoRecurso(lngRetorno) Then
                        Exit Sub
                    End If
                Case "IDSUPERAVITFINANCEIRODEBITO"
                    If Not fugConsultaIndSuperavitFinanceiro("Ind. de Superávit Financeiro", True, False, strRetorno) Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "IDSUPERAVITFINANCEIROCREDITO", "IDSUPERAVITFINANCEIRORETENCAO"
                    ' Credit and retention share one branch. The third argument is True only for
                    ' the retention field, which is how the picker tells the two apart.
                    If Not fugConsultaIndSuperavitFinanceiro("Ind. de Superávit Financeiro", False, UCase(parConsulta) = "IDSUPERAVITFINANCEIRORETENCAO", strRetorno) Then
                        Exit Sub
                    End If
                    parRetorno = strRetorno
                    Exit Sub
                Case "IDORIGEMARRECADACAO"
                    If Not fugConsultaOrigemArrecadacao(lngRetorno) Then
                        Exit Sub
                    End If
                Case Else
                    ' Builds ";XX_;" from the first three characters and searches the delimited
                    ' list. The delimiters prevent partial matches. For example "PP_CONTA" gives
                    ' ";PP_;", which is found, while "PPX" gives ";PPX;", which is not, and the
                    ' unrecognised-field message is shown.
                    If InStr(1, ";AR_;PP_;LC_;CM_;", ";" & Left(UCase(parConsulta), 3) & ";", CompareMethod.Text) = 0 Then
                        supSMsgBox(parConsulta & ": Campo para consulta não identificado. [subMotorRegras_Consulta]", vbExclamation)
                        Exit Sub
                    End If

                    ' Opens the matching system's integration database, which sets
                    ' glbDatabaseIntegracao, and only then calls that system's handler. The
                    ' connection is left open afterwards.
                    Select Case Left(UCase(parConsulta), 3)
                        Case "AR_"
                            If funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.AR) Then
                                If fugAR_MotorRegrasConsulta(parConsulta, strRetorno) Then
                                    parRetorno = strRetorno
                                    Exit Sub
                                End If
                            End If
                        Case "PP_"
                            If funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.PP) Then
                                If fugPP_MotorRegrasConsulta(parConsulta, strRetorno) Then
                                    parRetorno = strRetorno
                                    Exit Sub
                                End If
                            End If
                        Case "LC_"
                            If funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.LC) Then
                                ' The LC handler returns a number, so it is converted here. This
                                ' branch then goes on to reset the cursor below instead of exiting
                                ' at once.
                                If fugLC_MotorRegrasConsulta(parConsulta, lngRetorno) Then
                                    parRetorno = CStr(lngRetorno)
                                End If
                            End If
                        Case "CM_"
                            If funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.CM) Then
                                If fugCM_MotorRegrasConsulta(parConsulta, strRetorno) Then
                                    parRetorno = strRetorno
                                    Exit Sub
                                End If
                            End If
                        Case Else
                            supSMsgBox(parConsulta & ": Campo para consulta não identificado. [subMotorRegras_Consulta]", vbExclamation)
                            Exit Sub
                    End Select

                    ' The prefixed branches that reach this point reset the screen cursor to the
                    ' default before leaving.
                    VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
            End Select

            ' Common tail for numeric pickers: the chosen code in lngRetorno becomes the returned
            ' text.
            parRetorno = CStr(lngRetorno)
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a stored value for the named field into readable text in parRetorno. parRetorno is not
    ''' cleared first, so when no row matches it keeps whatever the caller passed in. Most branches
    ''' convert parValor with CInt; a non-numeric value raises an error, which the Catch block shows
    ''' as a message.
    ''' </summary>
    Public Sub subMotorRegras_Descricao(parCampo As String, parValor As String, ByRef parRetorno As String)
        Dim objRecordSet As New clsContainer

        Try
            Select Case UCase(parCampo)
                Case "CDUNIDADEGESTORA"
                    objRecordSet = fugRetornaUnidadeGestora(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dsUnidadeGestora").AsString
                Case "GLBUSAAUDESP", "IDEMPENHOCOMPLEMENTAR", "IDLIQUIDACAOVPD", "IDRECEITARECONHECIDAPREVIAMENTE", "IDRECEITAVPA", "IDDESPESACONSUMOIMEDIATO", "IDOBRIGACAORECONHECIDA",
                     "IDPRESTACAOCONTASVINCULADAVPD", "IDRESTOSAPAGAR", "IDVPDPAGAANTECIPADAMENTE", "IDLIQUIDACAODESPESASEMLIQUIDACAO", "IDANULACAOINSUFICIENCIAFINANCEIRA", "IDRESTOSNAOPROCESSADOSLIQUIDADOS",
                     "IDRECEITADEDUTORA", "IDEMPENHOPROCESSADO", "IDRESTOSPAGOEXERCICIO", "IDREFERENTERENUNCIA", "IDNATUREZADIVIDAATIVA", "IDRESTOSEMLIQUIDACAO", "IDRETENCAOORIGEMORC", "IDREDUZVALOR",
                     "IDDEVOLUCAOTRANSFERENCIAFINANCEIRA", "IDVINCULAARRECADACAO"
                    objRecordSet = fugRetornaCampoBoolean(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "AR_STPARCELA"
                    objRecordSet = fugRetornaARSituacaoContabil(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDTIPOVPAANTECIPADA"
                    objRecordSet = fugRetornaVPAAntecipada(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "IDVALORREDUZIR"
                    objRecordSet = fugRetornaValorReduzir(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDDESPESA"
                    ' Builds two lines for an expense: the economic category description from
                    ' funBuscaCatEconomica, then the full budget classification code. For example
                    ' organ 2, unit 1, function 4, program 12, subprogram 122, destination 1,
                    ' project 1, subproject 3 and categories 3, 3, 90, 39, 0, 0, 0 give
                    ' "0201.0412122.1.001003.3.3.90.39000000".
                    objRecordSet = fugRetornaDespesa(CInt(parValor), 0, "-1", False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = funBuscaCatEconomica(CShort(objRecordSet.FieldByName("cdCategoriaNivel1").AsInteger), CShort(objRecordSet.FieldByName("cdCategoriaNivel2").AsInteger), CShort(objRecordSet.FieldByName("cdCategoriaNivel3").AsInteger), CShort(objRecordSet.FieldByName("cdCategoriaNivel4").AsInteger),
                                                 CShort(objRecordSet.FieldByName("cdCategoriaNivel5").AsInteger), CShort(objRecordSet.FieldByName("cdCategoriaNivel6").AsInteger), CShort(objRecordSet.FieldByName("cdCategoriaNivel7").AsInteger), 0, False, #12/30/1899#, 0, False) & vbCrLf &
                        Format6(objRecordSet.FieldByName("cdOrgao").AsInteger, "00", 0, 0) & Format6(objRecordSet.FieldByName("cdUnidade").AsInteger, "00", 0, 0) & "." & Format6(objRecordSet.FieldByName("cdFuncao").AsInteger, "00", 0, 0) & Format6(objRecordSet.FieldByName("cdPrograma").AsInteger, "00", 0, 0) &
                        Format6(objRecordSet.FieldByName("cdSubPrograma").AsInteger, "000", 0, 0) & "." & CStr(objRecordSet.FieldByName("cdDestino").AsInteger) & "." & Format6(objRecordSet.FieldByName("cdProjetoAtividade").AsInteger, "000", 0, 0) & Format6(objRecordSet.FieldByName("cdSubprojetoSubatividade").AsInteger, "000", 0, 0) & "." &
                        CStr(objRecordSet.FieldByName("cdCategoriaNivel1").AsInteger) & "." & CStr(objRecordSet.FieldByName("cdCategoriaNivel2").AsInteger) & "." & Format6(objRecordSet.FieldByName("cdCategoriaNivel3").AsInteger, "00", 0, 0) & "." &
                        Format6(objRecordSet.FieldByName("cdCategoriaNivel4").AsInteger, "00", 0, 0) & Format6(objRecordSet.FieldByName("cdCategoriaNivel5").AsInteger, "00", 0, 0) & Format6(objRecordSet.FieldByName("cdCategoriaNivel6").AsInteger, "00", 0, 0) & Format6(objRecordSet.FieldByName("cdCategoriaNivel7").AsInteger, "00", 0, 0)
                Case "CDFONTERECURSO"
                    objRecordSet = fugRetornaFonteRecurso(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dsFonteRecurso").AsString
                Case "CDAPLICACAO"
                    objRecordSet = fugRetornaCodigoAplicacao(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("nmAplicacao").AsString
                Case "GLBUFPREFEITURA"
                    objRecordSet = fugRetornaUF(parValor)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("nmUF").AsString
                Case "IDDEDUCAORECEITA"
                    objRecordSet = fugRetornaDeducaoReceita(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDEMENTA"
                    objRecordSet = fugRetornaCodigoEmenta(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dsEmenta").AsString
                Case "IDTIPODOTACAO"
                    objRecordSet = fugRetornaTipoDotacao(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "IDTIPOPROGRAMACAOTRANSFERENCIA"
                    objRecordSet = fugRetornaTipoProgramacaoTransferencia(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "IDREGIMEPRECATORIO"
                    objRecordSet = fugRetornaRegimePrecatorio(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "INORIGEMPRECATORIO"
                    objRecordSet = fugRetornaOrigemPrecatorio(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDREGRALANCAMENTOEVENTO"
                    objRecordSet = fugRetornaIdentificacaoPrecatorio(CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZARECEITA"
                    objRecordSet = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaReceita, parValor, #12/30/1899#, False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZADESPESA"
                    objRecordSet = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, parValor, #12/30/1899#, False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDGRUPOASSUNTO"
                    ' Uses Val rather than CInt, so a non-numeric value becomes 0 instead of
                    ' raising an error.
                    objRecordSet = fugRetornaTipoGrupoAssunto(CStr(enuGrupoTipo.GrupodeAssunto), Val(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dsGrupoAssunto").AsString
                Case "CDGRUPOASSUNTORECEITA"
                    objRecordSet = fugRetornaTipoGrupoAssunto(CStr(enuGrupoTipo.Tipodereceita), Val(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dsGrupoAssunto").AsString
                Case "CDNATUREZARECEITANIVEL1"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 1, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZARECEITANIVEL2"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 2, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    ' For this level a matching row yields a single space rather than a
                    ' description. The result is still non-empty, so subMotorRegras_Valida accepts
                    ' the value. Levels 3 and 4 of revenue and level 5 of expense follow the same
                    ' rule.
                    parRetorno = " "
                Case "CDNATUREZARECEITANIVEL3"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 3, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = " "
                Case "CDNATUREZARECEITANIVEL4"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaReceita, 4, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = " "
                Case "CDNATUREZADESPESANIVEL1"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 1, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZADESPESANIVEL2"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 2, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZADESPESANIVEL3"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 3, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZADESPESANIVEL4"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 4, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDNATUREZADESPESANIVEL5"
                    objRecordSet = fugRetornaNaturezaReceitaDespesaNivel(enuTipoConsulta.NaturezaDespesa, 5, CInt(parValor))
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = " "
                Case "IDESFERA"
                    objRecordSet = fugRetornaEsferaDespesa(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDTIPOLICITACAO"
                    objRecordSet = fugRetornaTipoLicitacao(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDCATEGORIAEMPENHO"
                    objRecordSet = fugRetornaCategoriaEmpenho(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "NRCONTRATO"
                    ' The contract is matched by its number as text, within the fiscal year's
                    ' start date and the creating unit, the same scope the picker uses.
                    objRecordSet = fugRetornaContrato("01/01/" & glbExercicio, glbCdUgCriacao, 0, parValor, "")
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    ' Formatted as year/number, then the contracting type and the object. For
                    ' example year 2023 and number 15 give "2023/15 - type - object".
                    parRetorno = objRecordSet.FieldByName("dtAnoContratoInicial").AsString & "/" & objRecordSet.FieldByName("nrContratoInicial").AsString & " - " & objRecordSet.FieldByName("nmTipoContratacao").AsString & " - " & objRecordSet.FieldByName("dsObjeto").AsString
                Case "NRCONVENIO"
                    objRecordSet = fugRetornaConvenio("01/01/" & glbExercicio, glbCdUgCriacao, 0, parValor, "")
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("dtAnoConvenioInicial").AsString & "/" & objRecordSet.FieldByName("nrConvenioinicial").AsString & " - " & objRecordSet.FieldByName("nmTipoConvenio").AsString & " - " & objRecordSet.FieldByName("dsObjeto").AsString
                Case "IDTIPOVENCIMENTO"
                    objRecordSet = fugRetornaTipoVencimento(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "CDTIPOCONVENIO"
                    objRecordSet = fugRetornaTipoConvenio(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("nmTipoConvenio").AsString
                Case "CDTIPOCONTRATACAO"
                    objRecordSet = fugRetornaTipoContratacao(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("nmTipoContratacao").AsString
                Case "IDSISTEMA"
                    objRecordSet = fugRetornaSistemaOrigem(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                ' These four usage flags share one yes/no lookup, matching the shared pickers in
                ' subMotorRegras_Consulta.
                Case "GLBUSACRONOGRAMA", "GLBUSAPROGRAMACAOFINANCEIRA", "IDUSACONVENIO", "IDUSACONTRATO"
                    objRecordSet = fugRetornaUtiliza(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "IDEMPENHO"
                    objRecordSet = fugRetornaTipoEmpenho(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Descricao").AsString
                Case "IDCLASSIFICACAO"
                    objRecordSet = fugRetornaClassificacao(CInt(parValor), False)
                    If objRecordSet.EOF Then
                        Exit Sub
                    End If
                    parRetorno = objRecordSet.FieldByName("Classificação").AsString
                ' Delegated to funRetornaDescricaoConta, which returns an empty string for an
                ' empty or unknown account. This makes the account invalid in
                ' subMotorRegras_Valida.
                Case "CDCONTADEBITO", "CDCONTACREDITO", "CDNIVELCONTACREDITO", "CDNIVELCONTADEBITO"
                    parRetorno = funRetornaDescricaoConta(parValor)
                Case "IDTIPOVINCULO"
                    parRetorno = fugBuscaTipoVinculo(CInt(parValor))
                Case "IDSUPERAVITFINANCEIRODEBITO"
                    ' Only "P" and "F" produce text. Any other value leaves parRetorno as the
                    ' caller passed it. The same rule applies to the credit and retention branches
                    ' below.
                    If parValor = "P" Then
                        parRetorno = "Débito Permanente"
                    ElseIf parValor = "F" Then
                        parRetorno = "Débito Financeiro"
                    End If
                Case "IDSUPERAVITFINANCEIROCREDITO"
                    If parValor = "P" Then
                        parRetorno = "Crédito Permanente"
                    ElseIf parValor = "F" Then
                        parRetorno = "Crédito Financeiro"
                    End If
                Case "IDSUPERAVITFINANCEIRORETENCAO"
                    If parValor = "P" Then
                        parRetorno = "Permanente"
                    ElseIf parValor = "F" Then
                        parRetorno = "Financeiro"
                    End If
                Case "IDORIGEMARRECADACAO"
                    parRetorno = fugObterDescricaoOrigemArrecadacao(CInt(parValor))
                Case Else
                    ' A field that is neither listed above nor prefixed gets a single space.
                    ' subMotorRegras_Valida therefore accepts it, whereas subMotorRegras_Consulta
                    ' would report it as unrecognised.
                    If InStr(1, ";AR_;PP_;LC_;CM_;", ";" & Left(UCase(parCampo), 3) & ";", CompareMethod.Text) = 0 Then
                        parRetorno = " "
                        Exit Sub
                    End If
                    Select Case Left(UCase(parCampo), 3)
                        Case "AR_"
                            ' Opens the AR integration database before calling the handler. After
                            ' a successful lookup every cached integration connection is closed,
                            ' so the next prefixed lookup reopens its file. On failure the sub
                            ' exits and leaves the connection open.
                            If Not funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.AR) Then
                                Exit Sub
                            End If
                            If fugAR_MotorRegrasDescricao(parCampo, parValor, parRetorno) Then
                                subFechaBDMotorRegrasIntegracao()
                            Else
                                Exit Sub
                            End If
                        Case "PP_"
                            If Not funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.PP) Then
                                Exit Sub
                            End If
                            If fugPP_MotorRegrasDescricao(parCampo, parValor, parRetorno) Then
                                subFechaBDMotorRegrasIntegracao()
                            Else
                                Exit Sub
                            End If
                        Case "LC_"
                            If Not funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.LC) Then
                                Exit Sub
                            End If
                            If fugLC_MotorRegrasDescricao(parCampo, parValor, parRetorno) Then
                                subFechaBDMotorRegrasIntegracao()
                            Else
                                Exit Sub
                            End If
                        Case "CM_"
                            If Not funAbreBDMotorRegrasIntegracao(enumSistemaOrigem.CM) Then
                                Exit Sub
                            End If
                            If fugCM_MotorRegrasDescricao(parCampo, parValor, parRetorno) Then
                                subFechaBDMotorRegrasIntegracao()
                            Else
                                Exit Sub
                            End If
                        Case Else
                            supSMsgBox(parCampo & ": Campo para obter a descrição não identificado. [subMotorRegras_Descricao]", vbExclamation)
                            Exit Sub
                    End Select
            End Select

            ' Releases the container. Branches that Exit Sub early skip this line.
            objRecordSet = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' A value is valid exactly when subMotorRegras_Descricao produces non-empty text. Starting
    ''' from "", a code that is not found leaves "" and sets parCancela to True. An unprefixed
    ''' unknown field returns " " and sets it to False. An error inside the description lookup is
    ''' caught there and also leaves "", which cancels.
    ''' </summary>
    Public Sub subMotorRegras_Valida(parCampo As String, parValor As String, ByRef parCancela As Boolean)
        Dim strRetorno As String = ""

        subMotorRegras_Descricao(parCampo, parValor, strRetorno)
        If strRetorno = "" Then
            parCancela = True
        Else
            parCancela = False
        End If
    End Sub

    ''' <summary>
    ''' Gives the rules editor the current global settings by name. Names not listed leave parValor
    ''' unchanged.
    ''' </summary>
    Public Sub subMotorRegras_ValorCampo(parCampo As String, ByRef parValor As String)
        Select Case UCase(parCampo)
            Case "GLBEXERCICIO"
                parValor = glbExercicio
            Case "GLBUFPREFEITURA"
                parValor = glbUFPrefeitura
            Case "GLBUSAAUDESP"
                parValor = glbUsaAudesp
            Case "GLBUSACRONOGRAMA"
                parValor = glbUsaCronograma
            Case "GLBUSAPROGRAMACAOFINANCEIRA"
                parValor = glbUsaProgramacaoFinanceira
        End Select
    End Sub

    ''' <summary>
    ''' Maps a system history code to a receipt deduction identifier from 1 to 7. Each identifier
    ''' groups seven history codes. Any code not listed gives 0; for example 600 gives 3 and 999
    ''' gives 0.
    ''' </summary>
    Public Function fugRetornaIdDeducaoReceita(parHistoricoSistema As Integer) As Short
        Select Case parHistoricoSistema
            Case 582, 583, 596, 597, 760, 761, 774
                Return 1
            Case 584, 585, 598, 599, 762, 763, 776
                Return 2
            Case 586, 587, 600, 601, 764, 765, 778
                Return 3
            Case 592, 593, 606, 607, 766, 767, 780
                Return 4
            Case 588, 589, 602, 603, 768, 769, 782
                Return 5
            Case 594, 595, 608, 609, 770, 771, 784
                Return 6
            Case 590, 591, 604, 605, 772, 773, 786
                Return 7
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Reads the command name registered for a call name from the Chamada table. The call name is
    ''' passed through the SQL string adjuster before it is placed in the query.
    ''' </summary>
    Public Function fugRetornaNomeComando(parChamada As String) As String
        fugRetornaNomeComando = supValorSQL("SELECT nmComando FROM Chamada WHERE nmChamada = " & funSQLAjustaString_SQLSemConversao(parChamada), 512, glbDataBasePAODBC, "nmComando", "")
    End Function

    ''' <summary>
    ''' Reads the accounting fact name for an event, using the event's integer code as the key in
    ''' PPAFatoContabil.
    ''' </summary>
    Public Function fugRetornaChamada(parEvento As enumEngrenagem) As String
        fugRetornaChamada = supValorSQL("SELECT nmFatoContabil FROM PPAFatoContabil WHERE cdFatoContabil = " & CStr(CInt(parEvento)), 512, glbDataBasePAODBC, "nmFatoContabil", "")
    End Function

    ''' <summary>
    ''' Opens the generic table picker over a fixed two-row list: 1 for the current year and 2 for
    ''' active. On a selection it stores the chosen Valor in parRetorno and returns True. On cancel
    ''' it returns False and leaves parRetorno unchanged.
    ''' </summary>
    Public Function fugConsultaARSituacaoContabil(ByRef parRetorno As Integer) As Boolean
        Dim strSQL As String = "SELECT 1 Valor, 'Do Ano' Descricao" &
                               " UNION " &
                               "SELECT 2 Valor, 'Ativa' Descricao"
        ' supConsultaTabela reads its connection, SQL, returned column, title and column layout
        ' from these shared globals. All of them must be set before the call.
        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Consulta Geral"
        glbSQL = strSQL
        glbNomeColunas = "[Valor] [Descrição]"
        ' One width per entry in glbNomeColunas, in the same order.
        glbTamanhoColunas = "7 40"
        supConsultaTabela(glbNomeTabela, Nothing)
        ' The selection is read back from glbItemSelect. It is then reset to Null6 so that a later
        ' picker does not see this selection as its own.
        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaARSituacaoContabil = True
            glbItemSelect = Null6
        End If
    End Function

    ''' <summary>
    ''' Returns the description of an account given its cdNivelContabil. It looks only at accounts
    ''' of the creating management unit with situation 0, valid on 31 December of the fiscal year.
    ''' An empty input or no match gives an empty string.
    ''' </summary>
    Private Function funRetornaDescricaoConta(parCdNivelContabil As String) As String
        Dim objRecordsetConta As clsContainer

        objRecordsetConta = New clsContainer
        funRetornaDescricaoConta = ""

        If parCdNivelContabil = "" Then
            objRecordsetConta = Nothing
            Exit Function
        End If

        ' Single quotes in the account code are doubled, so a value such as "1'2" stays inside the
        ' SQL string literal instead of ending it.
        sugCarregaCamposPlano("dsConta", "31/12/" & glbExercicio, "PC.cdNivelContabil = '" & Replace(parCdNivelContabil, "'", "''") & "'" & " AND PC.cdUnidadeGestora = " & CStr(Val(glbCdUgCriacao)) & " AND PCO.idSituacao = 0", objRecordsetConta, False, False, False)
        If objRecordsetConta.EOF Then
            objRecordsetConta = Nothing
            Exit Function
        End If

        funRetornaDescricaoConta = objRecordsetConta.FieldByName("dsConta").AsString
        objRecordsetConta = Nothing
    End Function

End Module
