' Loads one PROCESSOLICITATORIO_COMPLEMENTO row into an in-memory SULibrary container and exposes
' each column as a read/write property. InicializaContainer fills the container from a joined
' query keyed by process number, year, type and modality. When no row exists, it builds the same
' field layout, adds a blank row, seeds the keys and sets the EOF flag. The properties read and
' write container fields by name, so InicializaContainer must run before any of them. Grava then
' writes the row back as an INSERT or an UPDATE, and Exclui deletes it; all three report errors
' through message boxes instead of raising them.
Imports SULibrary
Imports [AS].Comum
Imports VBLibrary

''' <summary>
''' Disposal only drops the container reference through Class_Terminate_VB6; it closes no database
''' objects, because every recordset opened here is closed inside the method that opened it.
''' </summary>
Public Class clsProcessoComplemento
    Implements IDisposable

    ''' <summary>
    ''' Single row buffer shared by every property, InicializaContainer, Grava and Exclui. The As
    ''' New initializer creates it for both constructors, so the constructor taking an id has a
    ''' container even though it never calls Class_Initialize_VB6. The parameterless constructor
    ''' replaces it with another empty one.
    ''' </summary>
    Private glfProcesso_Complemento As New SULibrary.clsContainer
    ''' <summary>
    ''' Set by InicializaContainer: False after an existing row was loaded, True after a blank row
    ''' was created for a record the query did not find. It keeps its default of False until
    ''' InicializaContainer runs.
    ''' </summary>
    Private glfEOF As Boolean

    ''' <summary>
    ''' Construtor de instâncias desta classe.
    ''' </summary>
    ''' <param name="parIdProcesso">Chave primária de PROCESSOLICITATORIO (ID)</param>
    Public Sub New(ByVal parIdProcesso As Integer)
        ' The reduced process object supplies the four lookup keys and its own PKID. Its PKID goes
        ' in as the optional foreign key, so when it is positive InicializaContainer skips the
        ' fallback PROCESSOLICITATORIO lookup for new records.
        Dim MyProcesso As New clsProcessoLicitatorioReduzido(parIdProcesso)
        Call InicializaContainer(MyProcesso.NumeroProcesso, MyProcesso.AnoProcesso, MyProcesso.CodigoTipoProcesso, MyProcesso.CodigoTipoModalidade, MyProcesso.PKID)
        ' Only the local reference is dropped; the container has already been filled by
        ' InicializaContainer at this point.
        MyProcesso = Nothing
    End Sub
    ''' <summary>
    ''' Tells callers whether the container has a field layout, which only happens after
    ''' InicializaContainer has loaded a row or the empty column set. It also returns False once
    ''' Class_Terminate_VB6 has set the container to Nothing, instead of failing as the other
    ''' properties would.
    ''' </summary>
    Public ReadOnly Property ExisteCampos As Boolean
        Get
            If glfProcesso_Complemento Is Nothing Then
                ExisteCampos = False
            Else
                ExisteCampos = (glfProcesso_Complemento.FieldCount > 0)
            End If
        End Get
    End Property
    Public Property PKID() As Integer
        Get
            PKID = glfProcesso_Complemento.FieldByName("PKID").AsInteger
        End Get
        Set(ByVal vData As Integer)
            glfProcesso_Complemento.FieldByName("PKID").AsInteger = CInt(vData)
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when an existing complement row was found and loaded. A new record leaves
    ''' it False with EOF True, and any error or failed query also leaves it False after a message
    ''' box. The keys are concatenated into the SQL as plain numbers. The optional
    ''' parFK_PROCESSOLICITATORIO is used only for new records.
    ''' </summary>
    Public Function InicializaContainer(ByVal parNR_PROCESSO As Integer, _
                                        ByVal parDT_ANO_PROCESSO As Short, _
                                        ByVal parCD_TIPO_PROCESSO As Short, _
                                        ByVal parCD_TIPO_MODALIDADE As Integer, Optional parFK_PROCESSOLICITATORIO As Integer = 0) As Boolean

        Dim sSQL As String
        Dim MyRecordset As DAORecordset
        Dim MyRecordsetLicitatorio As DAORecordset

        ' Any runtime error from here on jumps to Trata_Erro, so the function never throws to its
        ' caller and ends with False.
        On Error GoTo Trata_Erro

        ' False is the result for the new-record path, the error path and a failed query; only the
        ' found-row branch changes it.
        InicializaContainer = False
        ' The block runs only when the query call reports success (Not of a True result compares
        ' equal to 0); otherwise control falls through to Trata_Erro. LEFT JOINs keep the
        ' complement row even when a lookup row is missing, so joined descriptions such as
        ' NM_CARACTERISTICA or NM_ORGAO simply come back empty. The aliases ANOPROCESSOP,
        ' NRPROCESSOP, UGP, ANOCONTRATOC, NRCONTRATOC and UGC are the names the read-only P and C
        ' properties look up. COALESCE builds a default edital number, for example NR_PROCESSO 15
        ' with DT_ANO_PROCESSO 99 gives '15/99'.
        If (Not modSUSQL.supCreateRecordset("" & vbCr & _
                                        " SELECT PC.NR_PROCESSO " & vbCr & _
                                        "      , PC.DT_ANO_PROCESSO " & vbCr & _
                                        "      , PC.CD_TIPO_PROCESSO " & vbCr & _
                                        "      , PC.CD_TIPO_MODALIDADE " & vbCr & _
                                        "      , FD.CD_FUNDAMENTACAO " & vbCr & _
                                        "      , PC.NR_ARTIGO " & vbCr & _
                                        "      , PC.DS_INCISO " & vbCr & _
                                        "      , PC.DS_LEI " & vbCr & _
                                        "      , PC.FL_PERMITE_SUBCONTRATACAO " & vbCr & _
                                        "      , PC.FL_PERMITE_CONSORCIO " & vbCr & _
                                        "      , PC.TP_FORNECIMENTO " & vbCr & _
                                        "      , PC.FK_CARACTERISTICA_OBJETO " & vbCr & _
                                        "      , CO.NM_CARACTERISTICA " & vbCr & _
                                        "      , FD.DS_FUNDAMENTACAO " & vbCr & _
                                        "      , PC.FK_TIPO_FUNDAMENTACAO " & vbCr & _
                                        "      , PC.NR_ADESAO " & vbCr & _
                                        "      , PC.DT_ADESAO" & vbCr & _
                                        "      , PC.NR_LICITACAO_ORIGINAL " & vbCr & _
                                        "      , PC.DT_ANO_LICITACAO_ORIGINAL " & vbCr & _
                                        "      , PC.NR_ATA_RP_ORIGINAL " & vbCr & _
                                        "      , PC.DT_ATA_RP_ORIGINAL " & vbCr & _
                                        "      , PC.TP_ATUACAO " & vbCr & _
                                        "      , PC.CNPJ_ORGAO_GERENCIADOR " & vbCr & _
                                        "      , OG.NM_ORGAO " & vbCr & _
                                        "      , PC.FL_ORCAMENTO_SIGILOSO " & vbCr & _
                                        "      , PC.TP_NIVEL_JULGAMENTO " & vbCr & _
                                        "      , PC.TP_NIVEL_JULGAMENTO " & vbCr & _
                                        "      , PC.DT_ANO_PROCESSO_ORIGEM_CONSORCIO " & vbCr & _
                                        "      , PC.NR_PROCESSO_ORIGEM_CONSORCIO " & vbCr & _
                                        "      , PC.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO " & vbCr & _
                                        "      , PC.CD_CONSORCIO_PUBLICO " & vbCr & _
                                        "      , PC.DS_JUSTIFICATIVA_CONTRATACAO " & vbCr & _
                                        "      , PC.FK_OBJETO_LICITACAO_TCE " & vbCr & _
                                        "      , PC.NR_VALIDADE_ATA " & vbCr & _
                                        "      , PC.FK_PROCESSOLICITATORIO " & vbCr & _
                                        "      , PC.BL_GERA_DESPESA" & vbCr & _
                                        "      , PC.DS_OBSERVACAO" & vbCr & _
                                        "      , PC.ID_ORDENADOR_RATIFICADOR" & vbCr & _
                                        "      , PC.ID_ORDENADOR_RESPONSAVEL" & vbCr & _
                                        "      , PC.TIPO_ORDENADOR_RATIFICADOR" & vbCr & _
                                        "      , PC.TIPO_ORDENADOR_RESPONSAVEL" & vbCr & _
                                        "      , PC.ID_TipoProcesso" & vbCr & _
                                        "      , PC.ID_RAMO_OBRA_ENGENHARIA_TCE" & vbCr & _
                                        "      , PC.PERMITE_COTA " & vbCr & _
                                        "      , PC.ID_PROCESSO_LICITATORIO " & vbCr & _
                                        "      , PC.ID_CONTRATO " & vbCr & _
                                        "      , PL.DTANOPROCESSO ANOPROCESSOP " & vbCr & _
                                        "      , PL.NRPROCESSO NRPROCESSOP " & vbCr & _
                                        "      , PL.CDUNIDADEGESTORA UGP " & vbCr & _
                                        "      , C.DTANOINSTRUMENTOCONTRATUAL ANOCONTRATOC " & vbCr & _
                                        "      , C.NRINSTRUMENTOCONTRATUAL NRCONTRATOC " & vbCr & _
                                        "      , C.CDUNIDADEGESTORA UGC " & vbCr & _
                                        "      , PC.IN_ELETRONICA " & vbCr & _
                                        "      , PC.FK_TP_OBRA_EXIG_SUB_CON " & vbCr & _
                                        "      , PC.FK_TP_PRIORIDADE " & vbCr & _
                                        "      , PC.VALOR_PERC_COTA " & vbCr & _
                                        "      , COALESCE(PC.NUMERO_EDITAL_ESFINGE, CAST(PC.NR_PROCESSO AS VARCHAR(10)) + '/' + CAST(PC.DT_ANO_PROCESSO AS VARCHAR(4))) AS NUMERO_EDITAL_ESFINGE " & vbCr & _
                                        "      , COALESCE(PC.FL_FENRETEC_DISPENSA_COM_CONTRATO,0) AS FL_FENRETEC_DISPENSA_COM_CONTRATO" & vbCr & _
                                        "      , PC.ID_PNCP_MODO_DISPUTA " & vbCr & _
                                        "      , PC.ID_PRE_QUALIFICACAO_LICITANTE_TCE " & vbCr & _
                                        "      , PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 " & vbCr & _
                                        "      , PC.DATA_INTENCAO_ADESAO " & vbCr & _
                                        "      , PC.DATA_VALIDADE_ATA_RP_ORIGINAL " & vbCr & _
                                        "      , PC.ID_INTEGRANTE_RESP_ADESAO " & vbCr & _
                                        "      , PC.NUMERO_MODALIDADE_ORIGINAL " & vbCr & _
                                        "      , PC.ID_LEI_LICITACAO_ORIGINAL " & vbCr & _
                                        " FROM PROCESSOLICITATORIO_COMPLEMENTO PC " & vbCr & _
                                        " LEFT JOIN CARACTERISTICA_OBJETO CO ON CO.PKID = PC.FK_CARACTERISTICA_OBJETO  " & vbCr & _
                                        " LEFT JOIN TIPO_FUNDAMENTACAO FD ON FD.PKID = PC.FK_TIPO_FUNDAMENTACAO " & vbCr & _
                                        " LEFT JOIN ORGAO_GERENCIADOR_CARONA OG ON OG.NR_CNPJ = PC.CNPJ_ORGAO_GERENCIADOR " & vbCr & _
                                        " LEFT JOIN OBJETO_LICITACAO_TCE OL ON OL.PKID = PC.FK_OBJETO_LICITACAO_TCE " & vbCr & _
                                        " LEFT JOIN PROCESSOLICITATORIO PL ON PL.PKID = PC.ID_PROCESSO_LICITATORIO" & vbCr & _
                                        " LEFT JOIN CONTRATO C ON C.PKID = PC.ID_CONTRATO" & vbCr & _
                                        "WHERE NR_PROCESSO = " & parNR_PROCESSO & vbCr & _
                                        "   AND DT_ANO_PROCESSO = " & parDT_ANO_PROCESSO & vbCr & _
                                        "   AND CD_TIPO_PROCESSO = " & parCD_TIPO_PROCESSO & vbCr & _
                                        "   AND CD_TIPO_MODALIDADE = " & parCD_TIPO_MODALIDADE, supConERRO_NAOEXISTE, glbDataBase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, MyRecordset)) = 0 Then

            ' Clears the previous field layout so that calling InicializaContainer again on the
            ' same instance does not mix columns or values from an earlier load.
            Call glfProcesso_Complemento.DeleteFields()
            If Not MyRecordset.EOF Then
                ' The first row of the result is copied into the container. The four keys in the
                ' WHERE clause are expected to identify a single row.
                Call glfProcesso_Complemento.LoadFromRecordset(MyRecordset, False)
                '-- indica que o processo já existe no BD
                InicializaContainer = True
                ' Marks the instance as backed by a stored row so callers reading EOF can tell an
                ' edit from a new record.
                glfEOF = False
            Else
                ' No stored row matches the keys, so the instance represents a new complement
                ' record that has not been saved yet.
                glfEOF = True

                'processo novo
                Call glfProcesso_Complemento.LoadFieldsFromRecordset(MyRecordset)
                Call glfProcesso_Complemento.Insert()
                '-- inicializa as chaves da postagem
                Me.NR_PROCESSO = parNR_PROCESSO
                Me.DT_ANO_PROCESSO = parDT_ANO_PROCESSO
                Me.CD_TIPO_PROCESSO = parCD_TIPO_PROCESSO
                Me.CD_TIPO_MODALIDADE = parCD_TIPO_MODALIDADE
                ' A positive foreign key from the caller wins. Zero falls back to looking up
                ' PROCESSOLICITATORIO by year, type and number; modality is not part of that
                ' lookup.
                If parFK_PROCESSOLICITATORIO > 0 Then
                    Me.FK_PROCESSOLICITATORIO = parFK_PROCESSOLICITATORIO
                Else
                    sSQL = "" & vbCr & _
                            "SELECT PKID FROM PROCESSOLICITATORIO WHERE DTANOPROCESSO = " & parDT_ANO_PROCESSO & vbCr & _
                            "AND CDTIPOPROCESSO = " & parCD_TIPO_PROCESSO & vbCr & _
                            "AND NRPROCESSO = " & parNR_PROCESSO

                    ' If the lookup query fails, the recordset is closed and control jumps to the
                    ' error handler, so the function returns False after showing a message.
                    If Not modSUSQL.supConsultaSQL(sSQL, enuSQLOptions.sqlNone, glbDataBase, MyRecordsetLicitatorio) Then
                        Call MyRecordsetLicitatorio.Close()
                        GoTo Trata_Erro
                    End If

                    ' Only the current row's PKID is used, which is the first row when several
                    ' processes share that year, type and number. When nothing matches, the
                    ' foreign key keeps whatever value the blank row gave it.
                    If MyRecordsetLicitatorio.RecordCount > 0 Then
                        Me.FK_PROCESSOLICITATORIO = CInt(MyRecordsetLicitatorio("PKID").Value)
                    End If

                    Call MyRecordsetLicitatorio.Close()
                End If
            End If

            ' The main recordset is closed on both the found and the new path. Exit Function keeps
            ' the successful path away from the message box under Trata_Erro.
            MyRecordset.Close()
            Exit Function
        End If

' Reached either by a runtime error or by a failed initial query; in both cases the translated
' error is shown and the result stays False.
Trata_Erro:
        supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    ''' <summary>
    ''' True means the last InicializaContainer created a blank row because nothing matched the
    ''' keys. Grava does not read this flag; it runs its own existence check before choosing between
    ''' INSERT and UPDATE.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfEOF
        End Get
    End Property
    ''' <summary>
    ''' Validates the required fields, probes for a row with the same year and number, then issues
    ''' an INSERT built from every writable property or an UPDATE of the non-key columns. It returns
    ''' True only after the statement runs. Validation failures show a warning and return False, and
    ''' SQL failures go through Trata_Erro.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim sSQL As String
        Dim MyRecordset As DAORecordset

        On Error GoTo Trata_Erro

        Grava = False
        sSQL = ""

        ' Number and year must both be positive in every UF, because they are the keys of both the
        ' existence probe and the UPDATE's WHERE clause.
        If (Me.NR_PROCESSO <= 0 Or Me.DT_ANO_PROCESSO <= 0) Then
            Grava = False

            Call supSMsgBox("Não foi possível efetuar a gravação, exite campos obrigatórios do edital que não estão preenchidos.", vbExclamation)
            Exit Function

        ElseIf (glbPrefeitura.UF = enuUF.SC) Then
            If (FL_PERMITE_SUBCONTRATACAO = vbNullString Or FL_PERMITE_CONSORCIO = vbNullString) Then
                Grava = False
                Call supSMsgBox("Não foi possível efetuar a gravação, exite campos obrigatórios do edital que não estão preenchidos.", vbExclamation)
                Exit Function
            End If
        End If

        ' Concatenating onto Nothing in VB yields the right-hand string, so resetting to Nothing
        ' works the same way as resetting to an empty string.
        sSQL = Nothing

        ' The existence probe matches on year and number only, not on type or modality, and TOP 1
        ' is enough because only whether a row exists matters.
        sSQL = sSQL & " SELECT TOP 1 NR_Processo FROM PROCESSOLICITATORIO_COMPLEMENTO"
        sSQL = sSQL & " WHERE DT_ANO_PROCESSO = " & DT_ANO_PROCESSO
        sSQL = sSQL & " AND NR_PROCESSO = " & NR_PROCESSO

        ' A failed probe returns False through Exit Function, so no statement is issued and no
        ' message is shown from this method.
        If Not modSUSQL.supCreateRecordset(sSQL, supConERRO_NAOEXISTE, glbDataBase, glbDataBaseODBC, TipoRecordset.rsDynaset, glbPlataforma, MyRecordset) Then
            Exit Function
        End If

        ' No row for this year and number, so the full record is inserted; otherwise the else
        ' branch updates the existing row.
        If MyRecordset.EOF Then
            sSQL = Nothing

            ' The column list and the VALUES list further down are matched purely by position.
            ' Adding, removing or moving a column requires the same change at the same position in
            ' both lists, or values will land in the wrong columns.
            sSQL = sSQL & vbCr & "INSERT INTO PROCESSOLICITATORIO_COMPLEMENTO ("
            sSQL = sSQL & vbCr & "     NR_PROCESSO "
            sSQL = sSQL & vbCr & "   , DT_ANO_PROCESSO "
            sSQL = sSQL & vbCr & "   , CD_TIPO_PROCESSO "
            sSQL = sSQL & vbCr & "   , CD_TIPO_MODALIDADE "
            sSQL = sSQL & vbCr & "   , FK_TIPO_FUNDAMENTACAO "
            sSQL = sSQL & vbCr & "   , NR_ARTIGO "
            sSQL = sSQL & vbCr & "   , DS_INCISO "
            sSQL = sSQL & vbCr & "   , DS_LEI "
            sSQL = sSQL & vbCr & "   , FL_PERMITE_SUBCONTRATACAO "
            sSQL = sSQL & vbCr & "   , FL_PERMITE_CONSORCIO "
            sSQL = sSQL & vbCr & "   , TP_FORNECIMENTO "
            sSQL = sSQL & vbCr & "   , FK_CARACTERISTICA_OBJETO "
            sSQL = sSQL & vbCr & "   , NR_ADESAO "
            sSQL = sSQL & vbCr & "   , DT_ADESAO "
            sSQL = sSQL & vbCr & "   , NR_LICITACAO_ORIGINAL "
            sSQL = sSQL & vbCr & "   , DT_ANO_LICITACAO_ORIGINAL "
            sSQL = sSQL & vbCr & "   , NR_ATA_RP_ORIGINAL "
            sSQL = sSQL & vbCr & "   , DT_ATA_RP_ORIGINAL "
            sSQL = sSQL & vbCr & "   , TP_ATUACAO "
            sSQL = sSQL & vbCr & "   , CNPJ_ORGAO_GERENCIADOR "
            sSQL = sSQL & vbCr & "   , FL_ORCAMENTO_SIGILOSO "
            sSQL = sSQL & vbCr & "   , TP_NIVEL_JULGAMENTO "
            sSQL = sSQL & vbCr & "   , DT_ANO_PROCESSO_ORIGEM_CONSORCIO "
            sSQL = sSQL & vbCr & "   , NR_PROCESSO_ORIGEM_CONSORCIO "
            sSQL = sSQL & vbCr & "   , CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO "
            sSQL = sSQL & vbCr & "   , CD_CONSORCIO_PUBLICO "
            sSQL = sSQL & vbCr & "   , DS_JUSTIFICATIVA_CONTRATACAO "
            sSQL = sSQL & vbCr & "   , FK_OBJETO_LICITACAO_TCE "
            sSQL = sSQL & vbCr & "   , NR_VALIDADE_ATA "
            sSQL = sSQL & vbCr & "   , FK_PROCESSOLICITATORIO "
            sSQL = sSQL & vbCr & "   , BL_GERA_DESPESA"
            sSQL = sSQL & vbCr & "   , DS_OBSERVACAO"
            sSQL = sSQL & vbCr & "   , ID_TipoProcesso"
            sSQL = sSQL & vbCr & "   , PC.ID_ORDENADOR_RATIFICADOR"
            sSQL = sSQL & vbCr & "   , PC.ID_ORDENADOR_RESPONSAVEL"
            sSQL = sSQL & vbCr & "   , PC.TIPO_ORDENADOR_RATIFICADOR"
            sSQL = sSQL & vbCr & "   , PC.TIPO_ORDENADOR_RESPONSAVEL"
            sSQL = sSQL & vbCr & "   , PC.ID_RAMO_OBRA_ENGENHARIA_TCE"
            sSQL = sSQL & vbCr & "   , ID_PROCESSO_LICITATORIO"
            sSQL = sSQL & vbCr & "   , ID_CONTRATO"
            sSQL = sSQL & vbCr & "   , PERMITE_COTA "
            sSQL = sSQL & vbCr & "   , IN_ELETRONICA "
            sSQL = sSQL & vbCr & "   , FK_TP_OBRA_EXIG_SUB_CON "
            sSQL = sSQL & vbCr & "   , FK_TP_PRIORIDADE "
            sSQL = sSQL & vbCr & "   , VALOR_PERC_COTA "
            sSQL = sSQL & vbCr & "   , ID_PNCP_MODO_DISPUTA "
            sSQL = sSQL & vbCr & "   , ID_PRE_QUALIFICACAO_LICITANTE_TCE "
            sSQL = sSQL & vbCr & "   , FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 "
            sSQL = sSQL & vbCr & "   , PC.DATA_INTENCAO_ADESAO "
            sSQL = sSQL & vbCr & "   , PC.DATA_VALIDADE_ATA_RP_ORIGINAL "
            sSQL = sSQL & vbCr & "   , PC.ID_INTEGRANTE_RESP_ADESAO "
            sSQL = sSQL & vbCr & "   , PC.NUMERO_MODALIDADE_ORIGINAL "
            sSQL = sSQL & vbCr & "   , PC.ID_LEI_LICITACAO_ORIGINAL "
            sSQL = sSQL & vbCr & ") VALUES ("
            ' The four keys are written as bare numbers. Number and year were checked to be
            ' positive above; type and modality go in as they are, including zero.
            sSQL = sSQL & vbCr & Me.NR_PROCESSO
            sSQL = sSQL & vbCr & " ," & Me.DT_ANO_PROCESSO
            sSQL = sSQL & vbCr & " ," & Me.CD_TIPO_PROCESSO
            sSQL = sSQL & vbCr & " ," & Me.CD_TIPO_MODALIDADE
            ' fugAjustaCampoSQL formats each value according to its container data type. Several
            ' of these columns are handled in the UPDATE branch with explicit greater-than-zero
            ' checks instead, so a change to how one of them is written must be made in both
            ' branches.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.FK_TIPO_FUNDAMENTACAO, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.NR_ARTIGO, enuContainerDataType.Moeda, True)
            ' Empty text becomes NULL. Otherwise the value is wrapped in double quotes after
            ' supDuplicaAspas doubles any embedded quote, so a DS_INCISO of ab"c is written as
            ' "ab""c".
            sSQL = sSQL & vbCr & " ," & If(Me.DS_INCISO = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_INCISO) & """")
            sSQL = sSQL & vbCr & " ," & If(Me.DS_LEI = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_LEI) & """")
            ' Both flags are always quoted, even when empty, so a blank flag is stored as an empty
            ' string and never as NULL.
            sSQL = sSQL & vbCr & " ,""" & supDuplicaAspas(Me.FL_PERMITE_SUBCONTRATACAO) & """"
            sSQL = sSQL & vbCr & " ," & """" & supDuplicaAspas(Me.FL_PERMITE_CONSORCIO) & """"
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.TP_FORNECIMENTO, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.FK_CARACTERISTICA_OBJETO, enuContainerDataType.NUMERICO, True)
            ' NR_ADESAO is text, and Val keeps only its leading number: "12/3" becomes 12 and
            ' "abc" becomes 0, which is written as Null. The invariant culture keeps the decimal
            ' point a dot, so "1.5" is written as 1.5 whatever the regional settings are.
            sSQL = sSQL & vbCr & " ," & If(Val(Me.NR_ADESAO) > 0, Val(Me.NR_ADESAO).ToString(Globalization.CultureInfo.InvariantCulture), "Null")
            ' The date passes through ByVal6 and is formatted as DATA. Unlike the other helpers in
            ' this list, it is called with False as the third argument.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DT_ADESAO), enuContainerDataType.DATA, False)
            sSQL = sSQL & vbCr & " ," & If(Me.NR_LICITACAO_ORIGINAL = vbNullString, "NULL", """" & supDuplicaAspas(Me.NR_LICITACAO_ORIGINAL) & """")
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.DT_ANO_LICITACAO_ORIGINAL, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & If(Me.NR_ATA_RP_ORIGINAL = vbNullString, "NULL", """" & supDuplicaAspas(Me.NR_ATA_RP_ORIGINAL) & """")
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DT_ATA_RP_ORIGINAL), enuContainerDataType.DATA, False)
            sSQL = sSQL & vbCr & " ," & If(Me.TP_ATUACAO = vbNullString, "Null", """" & supDuplicaAspas(Me.TP_ATUACAO) & """")
            ' The CNPJ is unmasked before it is stored. InicializaContainer joins
            ' ORGAO_GERENCIADOR_CARONA on NR_CNPJ against this stored value, so NM_ORGAO is found
            ' only when both are stored in the same form.
            sSQL = sSQL & vbCr & " ," & If(Me.CNPJ_ORGAO_GERENCIADOR = vbNullString, "NULL", """" & supDuplicaAspas(FunTiraMascaraCPFCNPJ(Me.CNPJ_ORGAO_GERENCIADOR)) & """")
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.FL_ORCAMENTO_SIGILOSO, enuContainerDataType.NUMERICO, True)


            ' For RS, TP_NIVEL_JULGAMENTO is formatted with False as the third argument, and for
            ' every other UF with True. The UPDATE branch repeats the same split, so both must
            ' change together.
            If glbUF.Value = "RS" Then
                sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.TP_NIVEL_JULGAMENTO, enuContainerDataType.NUMERICO, False)
            Else
                sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.TP_NIVEL_JULGAMENTO, enuContainerDataType.NUMERICO, True)
            End If

            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.DT_ANO_PROCESSO_ORIGEM_CONSORCIO, enuContainerDataType.NUMERICO, True)
            ' An empty text becomes NULL; any other text goes through Val, so "0042" is written as
            ' 42 and a non-numeric "x" is written as 0 rather than NULL.
            If (Me.NR_PROCESSO_ORIGEM_CONSORCIO <> "") Then
                sSQL = sSQL & vbCr & " ," & Val(Me.NR_PROCESSO_ORIGEM_CONSORCIO).ToString(Globalization.CultureInfo.InvariantCulture)
            Else
                sSQL = sSQL & vbCr & " , NULL"
            End If
            ' The modality of the origin consortium is formatted as text, not as a number.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO, enuContainerDataType.Texto, False)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.CD_CONSORCIO_PUBLICO, enuContainerDataType.NUMERICO, True)

            sSQL = sSQL & vbCr & " ," & If(Me.DS_JUSTIFICATIVA_CONTRATACAO = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_JUSTIFICATIVA_CONTRATACAO) & """")

            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.FK_OBJETO_LICITACAO_TCE, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.NR_VALIDADE_ATA, enuContainerDataType.NUMERICO, True)
            ' FK_PROCESSOLICITATORIO, like the four keys, is written only here. The UPDATE branch
            ' never sets it, so it cannot be changed once the row has been inserted.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.FK_PROCESSOLICITATORIO, enuContainerDataType.NUMERICO, True)
            ' BL_GERA_DESPESA and DS_OBSERVACAO go in as text. The UPDATE branch wraps the same
            ' values in ByVal6 first.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.BL_GERA_DESPESA, enuContainerDataType.Texto, False)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.DS_OBSERVACAO, enuContainerDataType.Texto, False)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.ID_TipoProcesso, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.ID_OrdenadorRatificador, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.ID_OrdenadorResponsavel, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.Tipo_Ordenador_Ratificador, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.Tipo_Ordenador_Responsavel, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.ID_RAMO_OBRA_ENGENHARIA_TCE, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.ID_PROCESSO_LICITATORIO, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.ID_CONTRATO, enuContainerDataType.NUMERICO, True)
            ' PERMITE_COTA and IN_ELETRONICA are both formatted as text, although IN_ELETRONICA is
            ' a Short property.
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.PERMITE_COTA, enuContainerDataType.Texto, True)
            sSQL = sSQL & vbCr & " ," & fugAjustaCampoSQL(Me.IN_ELETRONICA, enuContainerDataType.Texto, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.FK_TP_OBRA_EXIG_SUB_CON, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.FK_TP_PRIORIDADE, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.VALOR_PERC_COTA, enuContainerDataType.Moeda, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.ID_PNCP_MODO_DISPUTA, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", " & fugAjustaCampoSQL(Me.ID_PRE_QUALIFICACAO_LICITANTE_TCE, enuContainerDataType.NUMERICO, True)
            ' The Short flag is concatenated directly, so it is always written as a number, 0 when
            ' never set, and never as NULL.
            sSQL = sSQL & vbCr & ", " & Me.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133
            ' The newest columns use the clsSQL helpers instead of fugAjustaCampoSQL. The same
            ' helper calls appear in the UPDATE branch.
            sSQL = sSQL & vbCr & ", " & clsSQL.DataToSQL(Me.DATA_INTENCAO_ADESAO)
            sSQL = sSQL & vbCr & ", " & clsSQL.DataToSQL(Me.DATA_VALIDADE_ATA_RP_ORIGINAL)
            sSQL = sSQL & vbCr & ", " & clsSQL.IntToSql(Me.ID_INTEGRANTE_RESP_ADESAO, True)
            sSQL = sSQL & vbCr & ", " & clsSQL.StringToSQL(Me.NUMERO_MODALIDADE_ORIGINAL, False)
            sSQL = sSQL & vbCr & ", " & clsSQL.IntToSql(Me.ID_LEI_LICITACAO_ORIGINAL, True)
            sSQL = sSQL & vbCr & " )"

            ' The INSERT is executed through the recordset helper. If it fails, Trata_Erro shows
            ' the error and returns False.
            If Not modSUSQL.supCreateRecordset(sSQL, enuSQLOptions.sqlNone, glbDataBase, glbDataBaseODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then
                GoTo Trata_Erro
            End If

            Grava = True
        Else
            sSQL = Nothing

            ' Only non-key columns are updated. NR_PROCESSO, DT_ANO_PROCESSO, CD_TIPO_PROCESSO,
            ' CD_TIPO_MODALIDADE and FK_PROCESSOLICITATORIO keep the values they were inserted
            ' with.
            sSQL = "UPDATE PROCESSOLICITATORIO_COMPLEMENTO SET "
            ' Zero or negative values become Null, so an unset FK_TIPO_FUNDAMENTACAO of 0 produces
            ' FK_TIPO_FUNDAMENTACAO = Null. A positive value is concatenated as it is.
            sSQL = sSQL & vbCr & " FK_TIPO_FUNDAMENTACAO = " & If(Val(Me.FK_TIPO_FUNDAMENTACAO) > 0, Me.FK_TIPO_FUNDAMENTACAO, "Null")
            sSQL = sSQL & vbCr & ", NR_ARTIGO = " & If(Val(Me.NR_ARTIGO) > 0, Me.NR_ARTIGO, "Null")
            sSQL = sSQL & vbCr & ", DS_INCISO = " & If(Me.DS_INCISO = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_INCISO) & """")
            sSQL = sSQL & vbCr & ", DS_LEI = " & If(Me.DS_LEI = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_LEI) & """")
            ' As in the INSERT, the two flags are always quoted, so clearing one stores an empty
            ' string rather than NULL.
            sSQL = sSQL & vbCr & ", FL_PERMITE_SUBCONTRATACAO = " & """" & supDuplicaAspas(Me.FL_PERMITE_SUBCONTRATACAO) & """"
            sSQL = sSQL & vbCr & ", FL_PERMITE_CONSORCIO = " & """" & supDuplicaAspas(Me.FL_PERMITE_CONSORCIO) & """"
            sSQL = sSQL & vbCr & ", TP_FORNECIMENTO = " & If(Me.TP_FORNECIMENTO > 0, Me.TP_FORNECIMENTO, "Null")
            sSQL = sSQL & vbCr & ", FK_CARACTERISTICA_OBJETO = " & If(Me.FK_CARACTERISTICA_OBJETO > 0, Me.FK_CARACTERISTICA_OBJETO, "Null")
            ' The same Val rule as in the INSERT applies: "7a" becomes 7, and text with no leading
            ' number becomes Null.
            sSQL = sSQL & vbCr & ", NR_ADESAO = " & If(Val(Me.NR_ADESAO) > 0, Val(Me.NR_ADESAO).ToString(Globalization.CultureInfo.InvariantCulture), "Null")
            sSQL = sSQL & vbCr & ", DT_ADESAO = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DT_ADESAO), enuContainerDataType.DATA, False)
            sSQL = sSQL & vbCr & ", NR_LICITACAO_ORIGINAL = " & If(Me.NR_LICITACAO_ORIGINAL = vbNullString, "NULL", """" & supDuplicaAspas(Me.NR_LICITACAO_ORIGINAL) & """")
            sSQL = sSQL & vbCr & ", DT_ANO_LICITACAO_ORIGINAL = " & If(Val(Me.DT_ANO_LICITACAO_ORIGINAL) > 0, Me.DT_ANO_LICITACAO_ORIGINAL, "Null")
            sSQL = sSQL & vbCr & ", NR_ATA_RP_ORIGINAL = " & If(Me.NR_ATA_RP_ORIGINAL = vbNullString, "NULL", """" & supDuplicaAspas(Me.NR_ATA_RP_ORIGINAL) & """")
            sSQL = sSQL & vbCr & ", DT_ATA_RP_ORIGINAL = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DT_ATA_RP_ORIGINAL), enuContainerDataType.DATA, False)
            sSQL = sSQL & vbCr & ", TP_ATUACAO = " & If(Me.TP_ATUACAO = vbNullString, "Null", """" & supDuplicaAspas(Me.TP_ATUACAO) & """")
            sSQL = sSQL & vbCr & ", CNPJ_ORGAO_GERENCIADOR = " & If(Me.CNPJ_ORGAO_GERENCIADOR = vbNullString, "NULL", """" & supDuplicaAspas(FunTiraMascaraCPFCNPJ(Me.CNPJ_ORGAO_GERENCIADOR)) & """")
            ' Here the flag is kept only when it is greater than zero, so 0 is stored as Null. The
            ' INSERT branch uses fugAjustaCampoSQL for this column instead.
            sSQL = sSQL & vbCr & ", FL_ORCAMENTO_SIGILOSO = " & If(Me.FL_ORCAMENTO_SIGILOSO > 0, Me.FL_ORCAMENTO_SIGILOSO, "Null")
            '-- Se UF for RS valida pela lc118
            If glbUF.Value = "RS" Then
                sSQL = sSQL & vbCr & ", TP_NIVEL_JULGAMENTO = " & fugAjustaCampoSQL(Me.TP_NIVEL_JULGAMENTO, enuContainerDataType.NUMERICO, False)
            Else
                sSQL = sSQL & vbCr & ", TP_NIVEL_JULGAMENTO = " & fugAjustaCampoSQL(Me.TP_NIVEL_JULGAMENTO, enuContainerDataType.NUMERICO, True)
            End If

            sSQL = sSQL & vbCr & ", DT_ANO_PROCESSO_ORIGEM_CONSORCIO = " & fugAjustaCampoSQL(Me.DT_ANO_PROCESSO_ORIGEM_CONSORCIO, enuContainerDataType.NUMERICO, True)
            ' An empty value clears the column to NULL; any other text is reduced by Val, as in
            ' the INSERT.
            If (Me.NR_PROCESSO_ORIGEM_CONSORCIO <> "") Then
                sSQL = sSQL & vbCr & ", NR_PROCESSO_ORIGEM_CONSORCIO = " & Val(Me.NR_PROCESSO_ORIGEM_CONSORCIO).ToString(Globalization.CultureInfo.InvariantCulture)
            Else
                sSQL = sSQL & vbCr & ", NR_PROCESSO_ORIGEM_CONSORCIO = NULL"
            End If
            sSQL = sSQL & vbCr & ", CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO = " & fugAjustaCampoSQL(Me.CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO, enuContainerDataType.Texto, False)
            sSQL = sSQL & vbCr & ", CD_CONSORCIO_PUBLICO = " & fugAjustaCampoSQL(Me.CD_CONSORCIO_PUBLICO, enuContainerDataType.NUMERICO, True)

            sSQL = sSQL & vbCr & ", DS_JUSTIFICATIVA_CONTRATACAO = " & If(Me.DS_JUSTIFICATIVA_CONTRATACAO = vbNullString, "NULL", """" & supDuplicaAspas(Me.DS_JUSTIFICATIVA_CONTRATACAO) & """")
            sSQL = sSQL & vbCr & ", FK_OBJETO_LICITACAO_TCE = " & If(Me.FK_OBJETO_LICITACAO_TCE > 0, Me.FK_OBJETO_LICITACAO_TCE, "Null")
            sSQL = sSQL & vbCr & ", NR_VALIDADE_ATA = " & If(Me.NR_VALIDADE_ATA > 0, Me.NR_VALIDADE_ATA, "Null")
            sSQL = sSQL & vbCr & ", BL_GERA_DESPESA = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.BL_GERA_DESPESA), enuContainerDataType.Texto, False)
            sSQL = sSQL & vbCr & ", DS_OBSERVACAO = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DS_OBSERVACAO), enuContainerDataType.Texto, False)
            ' A value of -1 is turned into 0 before formatting. This happens only in the UPDATE;
            ' the INSERT passes -1 through unchanged.
            sSQL = sSQL & vbCr & ", ID_TipoProcesso = " & fugAjustaCampoSQL(If(Me.ID_TipoProcesso = -1, 0, Me.ID_TipoProcesso), enuContainerDataType.NUMERICO, True)
            ' The four ordenador columns and the engineering branch column use the
            ' greater-than-zero rule: any value of 0 or less is stored as Null.
            sSQL = sSQL & vbCr & ", ID_ORDENADOR_RATIFICADOR = " & If(Me.ID_OrdenadorRatificador > 0, Me.ID_OrdenadorRatificador, "Null")
            sSQL = sSQL & vbCr & ", ID_ORDENADOR_RESPONSAVEL = " & If(Me.ID_OrdenadorResponsavel > 0, Me.ID_OrdenadorResponsavel, "Null")
            sSQL = sSQL & vbCr & ", TIPO_ORDENADOR_RATIFICADOR = " & If(Me.Tipo_Ordenador_Ratificador > 0, Me.Tipo_Ordenador_Ratificador, "Null")
            sSQL = sSQL & vbCr & ", TIPO_ORDENADOR_RESPONSAVEL = " & If(Me.Tipo_Ordenador_Responsavel > 0, Me.Tipo_Ordenador_Responsavel, "Null")
            sSQL = sSQL & vbCr & ", ID_RAMO_OBRA_ENGENHARIA_TCE = " & If(Me.ID_RAMO_OBRA_ENGENHARIA_TCE > 0, Me.ID_RAMO_OBRA_ENGENHARIA_TCE, "Null")
            sSQL = sSQL & vbCr & ", ID_PROCESSO_LICITATORIO = " & fugAjustaCampoSQL(Me.ID_PROCESSO_LICITATORIO, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", ID_CONTRATO = " & fugAjustaCampoSQL(Me.ID_CONTRATO, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", PERMITE_COTA = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.PERMITE_COTA), enuContainerDataType.Texto, True)
            sSQL = sSQL & vbCr & ", IN_ELETRONICA = " & fugAjustaCampoSQL(Me.IN_ELETRONICA, enuContainerDataType.Texto, True)
            sSQL = sSQL & vbCr & ", FK_TP_OBRA_EXIG_SUB_CON = " & fugAjustaCampoSQL(Me.FK_TP_OBRA_EXIG_SUB_CON, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", FK_TP_PRIORIDADE = " & fugAjustaCampoSQL(Me.FK_TP_PRIORIDADE, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", VALOR_PERC_COTA = " & fugAjustaCampoSQL(Me.VALOR_PERC_COTA, enuContainerDataType.Moeda, True)
            sSQL = sSQL & vbCr & ", ID_PNCP_MODO_DISPUTA = " & fugAjustaCampoSQL(Me.ID_PNCP_MODO_DISPUTA, enuContainerDataType.NUMERICO, True)
            sSQL = sSQL & vbCr & ", ID_PRE_QUALIFICACAO_LICITANTE_TCE = " & fugAjustaCampoSQL(Me.ID_PRE_QUALIFICACAO_LICITANTE_TCE, enuContainerDataType.NUMERICO, True)
            ' As in the INSERT, the Short flag is always written as a number, never NULL.
            sSQL = sSQL & vbCr & ", FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 = " & Me.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133
            sSQL = sSQL & vbCr & ", DATA_INTENCAO_ADESAO = " & clsSQL.DataToSQL(Me.DATA_INTENCAO_ADESAO)
            sSQL = sSQL & vbCr & ", DATA_VALIDADE_ATA_RP_ORIGINAL = " & clsSQL.DataToSQL(Me.DATA_VALIDADE_ATA_RP_ORIGINAL)
            sSQL = sSQL & vbCr & ", ID_INTEGRANTE_RESP_ADESAO = " & clsSQL.IntToSql(Me.ID_INTEGRANTE_RESP_ADESAO, True)
            sSQL = sSQL & vbCr & ", NUMERO_MODALIDADE_ORIGINAL = " & clsSQL.StringToSQL(Me.NUMERO_MODALIDADE_ORIGINAL, False)
            sSQL = sSQL & vbCr & ", ID_LEI_LICITACAO_ORIGINAL = " & clsSQL.IntToSql(Me.ID_LEI_LICITACAO_ORIGINAL, True)
            ' Matches on year and number only, the same pair used by the existence probe, so every
            ' complement row sharing that pair receives these values.
            sSQL = sSQL & vbCr & " WHERE DT_ANO_PROCESSO = " & Me.DT_ANO_PROCESSO
            sSQL = sSQL & vbCr & " AND NR_PROCESSO =" & Me.NR_PROCESSO

            ' A failed UPDATE jumps to Trata_Erro, so Grava returns True only after the statement
            ' has run.
            If Not modSUSQL.supCreateRecordset(sSQL, enuSQLOptions.sqlNone, glbDataBase, glbDataBaseODBC, TipoRecordset.rsForwardOnly, glbPlataforma) Then GoTo Trata_Erro
            Grava = True
        End If

        ' The probe recordset is closed after either branch succeeds, before the normal exit.
        Call MyRecordset.Close()

        Exit Function
Trata_Erro:
        ' Validation failures leave earlier; this handler covers runtime errors and failed INSERT
        ' or UPDATE calls, returning False after the message.
        Grava = False
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Requires a positive number and year, like Grava, but deletes by FK_PROCESSOLICITATORIO, so
    ''' every complement row linked to that process is removed. Returns True only when the delete
    ''' call reports success; a failure falls through to the message under Trata_Erro.
    ''' </summary>
    Public Function Exclui() As Boolean

        On Error GoTo Trata_Erro

        Exclui = False
        If (Me.NR_PROCESSO <= 0 Or Me.DT_ANO_PROCESSO <= 0) Then

            Call supSMsgBox("Não foi possível efetuar a exclusão, existe campos obrigatórios que não estão preenchidos.", vbExclamation)

            Exit Function
        End If

        ' The same success test as in InicializaContainer is used here: Not of a True result
        ' compares equal to 0, so only a successful call takes the return-True path.
        If (Not modSUSQL.supCreateRecordset("" & vbCr & _
                                        "DELETE FROM PROCESSOLICITATORIO_COMPLEMENTO" & vbCr & _
                                        " WHERE FK_PROCESSOLICITATORIO = " & Me.FK_PROCESSOLICITATORIO, supConERRO_NAOEXISTE, glbDataBase, glbDataBaseODBC, TipoRecordset.rsForwardOnly, glbPlataforma)) = 0 Then

            Exclui = True
            Exit Function
        End If

Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' The four key properties are seeded by InicializaContainer for new records and read by Grava
    ''' for validation, the existence probe and the WHERE clause.
    ''' </summary>
    Public Property NR_PROCESSO() As Integer
        Get
            NR_PROCESSO = glfProcesso_Complemento.FieldByName("NR_PROCESSO").AsInteger
        End Get
        Set(ByVal vData As Integer)
            glfProcesso_Complemento.FieldByName("NR_PROCESSO").AsInteger = vData
        End Set
    End Property
    ''' <summary>
    ''' The getter narrows the container's integer to Short, so a stored year above 32767 would
    ''' raise an overflow on read.
    ''' </summary>
    Public Property DT_ANO_PROCESSO() As Short
        Get
            DT_ANO_PROCESSO = glfProcesso_Complemento.FieldByName("DT_ANO_PROCESSO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("DT_ANO_PROCESSO").AsInteger = CInt(Value)
        End Set
    End Property
    Public Property CD_TIPO_PROCESSO() As Short
        Get
            CD_TIPO_PROCESSO = glfProcesso_Complemento.FieldByName("CD_TIPO_PROCESSO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("CD_TIPO_PROCESSO").AsInteger = CInt(Value)
        End Set
    End Property
    Public Property CD_TIPO_MODALIDADE() As Integer
        Get
            CD_TIPO_MODALIDADE = glfProcesso_Complemento.FieldByName("CD_TIPO_MODALIDADE").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("CD_TIPO_MODALIDADE").AsInteger = Value
        End Set
    End Property
    Public Property DT_ANO_PROCESSO_ORIGEM_CONSORCIO() As Integer
        Get
            DT_ANO_PROCESSO_ORIGEM_CONSORCIO = glfProcesso_Complemento.FieldByName("DT_ANO_PROCESSO_ORIGEM_CONSORCIO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("DT_ANO_PROCESSO_ORIGEM_CONSORCIO").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept as text; Grava converts it with Val, writing NULL only when the text is empty.
    ''' </summary>
    Public Property NR_PROCESSO_ORIGEM_CONSORCIO() As String
        Get
            NR_PROCESSO_ORIGEM_CONSORCIO = glfProcesso_Complemento.FieldByName("NR_PROCESSO_ORIGEM_CONSORCIO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("NR_PROCESSO_ORIGEM_CONSORCIO").AsString = Value
        End Set
    End Property
    Public Property CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO() As String
        Get
            CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO = glfProcesso_Complemento.FieldByName("CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("CD_TIPO_MODALIDADE_ORIGEM_CONSORCIO").AsString = Value
        End Set
    End Property
    Public Property CD_CONSORCIO_PUBLICO() As Integer
        Get
            CD_CONSORCIO_PUBLICO = glfProcesso_Complemento.FieldByName("CD_CONSORCIO_PUBLICO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("CD_CONSORCIO_PUBLICO").AsInteger = CInt(Value)
        End Set
    End Property
    ''' <summary>
    ''' Comes from the joined TIPO_FUNDAMENTACAO row and is never written by Grava, so it is
    ''' read-only.
    ''' </summary>
    Public ReadOnly Property CD_FUNDAMENTACAO() As String
        Get
            CD_FUNDAMENTACAO = glfProcesso_Complemento.FieldByName("CD_FUNDAMENTACAO").AsString
        End Get
    End Property
    Public Property FK_TIPO_FUNDAMENTACAO() As Integer
        Get
            FK_TIPO_FUNDAMENTACAO = glfProcesso_Complemento.FieldByName("FK_TIPO_FUNDAMENTACAO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_TIPO_FUNDAMENTACAO").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' Also comes from the TIPO_FUNDAMENTACAO join. Grava never writes it, so setting it changes
    ''' only the in-memory value.
    ''' </summary>
    Public Property DS_FUNDAMENTACAO() As String
        Get
            DS_FUNDAMENTACAO = glfProcesso_Complemento.FieldByName("DS_FUNDAMENTACAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("DS_FUNDAMENTACAO").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as a currency field; the setter converts the Double with CDec, so the value read back
    ''' is the decimal form of what was set.
    ''' </summary>
    Public Property NR_ARTIGO() As Double
        Get
            NR_ARTIGO = glfProcesso_Complemento.FieldByName("NR_ARTIGO").AsCurrency
        End Get
        Set(ByVal Value As Double)
            glfProcesso_Complemento.FieldByName("NR_ARTIGO").AsCurrency = CDec(Value)
        End Set
    End Property
    Public Property DS_INCISO() As String
        Get
            DS_INCISO = glfProcesso_Complemento.FieldByName("DS_INCISO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("DS_INCISO").AsString = Value
        End Set
    End Property
    Public Property DS_LEI() As String
        Get
            DS_LEI = glfProcesso_Complemento.FieldByName("DS_LEI").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("DS_LEI").AsString = Value
        End Set
    End Property
    Public Property FL_PERMITE_SUBCONTRATACAO() As String
        Get
            FL_PERMITE_SUBCONTRATACAO = glfProcesso_Complemento.FieldByName("FL_PERMITE_SUBCONTRATACAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("FL_PERMITE_SUBCONTRATACAO").AsString = Value
        End Set
    End Property
    Public Property FL_PERMITE_CONSORCIO() As String
        Get
            FL_PERMITE_CONSORCIO = glfProcesso_Complemento.FieldByName("FL_PERMITE_CONSORCIO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("FL_PERMITE_CONSORCIO").AsString = Value
        End Set
    End Property
    Public Property TP_FORNECIMENTO() As Short
        Get
            TP_FORNECIMENTO = glfProcesso_Complemento.FieldByName("TP_FORNECIMENTO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("TP_FORNECIMENTO").AsInteger = Value
        End Set
    End Property
    Public Property FK_CARACTERISTICA_OBJETO() As Integer
        Get
            FK_CARACTERISTICA_OBJETO = glfProcesso_Complemento.FieldByName("FK_CARACTERISTICA_OBJETO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_CARACTERISTICA_OBJETO").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by the CARACTERISTICA_OBJETO join; Grava does not save it, so only
    ''' FK_CARACTERISTICA_OBJETO changes the stored row.
    ''' </summary>
    Public Property NM_CARACTERISTICA() As String
        Get
            NM_CARACTERISTICA = glfProcesso_Complemento.FieldByName("NM_CARACTERISTICA").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("NM_CARACTERISTICA").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Free text in memory. Grava keeps only its leading numeric part and writes Null when that
    ''' part is not positive.
    ''' </summary>
    Public Property NR_ADESAO() As String
        Get
            NR_ADESAO = glfProcesso_Complemento.FieldByName("NR_ADESAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("NR_ADESAO").AsString = Value
        End Set
    End Property
    Public Property DT_ADESAO() As Date
        Get
            DT_ADESAO = glfProcesso_Complemento.FieldByName("DT_ADESAO").AsDate
        End Get
        Set(ByVal Value As Date)
            glfProcesso_Complemento.FieldByName("DT_ADESAO").AsDate = Value
        End Set
    End Property
    Public Property NR_LICITACAO_ORIGINAL() As String
        Get
            NR_LICITACAO_ORIGINAL = glfProcesso_Complemento.FieldByName("NR_LICITACAO_ORIGINAL").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("NR_LICITACAO_ORIGINAL").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Narrowed to Short on read, like DT_ANO_PROCESSO. The UPDATE stores Null when it is not
    ''' positive.
    ''' </summary>
    Public Property DT_ANO_LICITACAO_ORIGINAL() As Short
        Get
            DT_ANO_LICITACAO_ORIGINAL = glfProcesso_Complemento.FieldByName("DT_ANO_LICITACAO_ORIGINAL").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("DT_ANO_LICITACAO_ORIGINAL").AsInteger = CInt(Value)
        End Set
    End Property
    Public Property NR_ATA_RP_ORIGINAL() As String
        Get
            NR_ATA_RP_ORIGINAL = glfProcesso_Complemento.FieldByName("NR_ATA_RP_ORIGINAL").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("NR_ATA_RP_ORIGINAL").AsString = Value
        End Set
    End Property
    Public Property DT_ATA_RP_ORIGINAL() As Date
        Get
            DT_ATA_RP_ORIGINAL = glfProcesso_Complemento.FieldByName("DT_ATA_RP_ORIGINAL").AsDate
        End Get
        Set(ByVal Value As Date)
            glfProcesso_Complemento.FieldByName("DT_ATA_RP_ORIGINAL").AsDate = Value
        End Set
    End Property
    Public Property ID_RAMO_OBRA_ENGENHARIA_TCE() As Short
        Get
            ID_RAMO_OBRA_ENGENHARIA_TCE = glfProcesso_Complemento.FieldByName("ID_RAMO_OBRA_ENGENHARIA_TCE").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("ID_RAMO_OBRA_ENGENHARIA_TCE").AsInteger = CInt(Value)
        End Set
    End Property
    Public Property TP_ATUACAO() As String
        Get
            TP_ATUACAO = glfProcesso_Complemento.FieldByName("TP_ATUACAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("TP_ATUACAO").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' The value may carry a mask here; Grava unmasks it only when writing to the database.
    ''' </summary>
    Public Property CNPJ_ORGAO_GERENCIADOR() As String
        Get
            CNPJ_ORGAO_GERENCIADOR = glfProcesso_Complemento.FieldByName("CNPJ_ORGAO_GERENCIADOR").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("CNPJ_ORGAO_GERENCIADOR").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by the join on CNPJ_ORGAO_GERENCIADOR and read-only, so it reflects the CNPJ that was
    ''' stored when the row was loaded, not a CNPJ set since.
    ''' </summary>
    Public ReadOnly Property NM_ORGAO() As String
        Get
            NM_ORGAO = glfProcesso_Complemento.FieldByName("NM_ORGAO").AsString
        End Get
    End Property
    Public Property FL_ORCAMENTO_SIGILOSO() As Short
        Get
            FL_ORCAMENTO_SIGILOSO = glfProcesso_Complemento.FieldByName("FL_ORCAMENTO_SIGILOSO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("FL_ORCAMENTO_SIGILOSO").AsInteger = CInt(Value)
        End Set
    End Property
    Public Property TP_NIVEL_JULGAMENTO() As Short
        Get
            TP_NIVEL_JULGAMENTO = glfProcesso_Complemento.FieldByName("TP_NIVEL_JULGAMENTO").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("TP_NIVEL_JULGAMENTO").AsInteger = CInt(Value)
        End Set
    End Property
    '#13053
    Public ReadOnly Property DS_NIVEL_JULGAMENTO As String
        Get
            Select Case glfProcesso_Complemento.FieldByName("TP_NIVEL_JULGAMENTO").AsInteger
                Case 0
                    DS_NIVEL_JULGAMENTO = "Global"
                Case 1
                    DS_NIVEL_JULGAMENTO = "Por Lote"
                Case 2
                    DS_NIVEL_JULGAMENTO = "Por Item"
                Case Else
                    DS_NIVEL_JULGAMENTO = ""
            End Select
        End Get
    End Property
    Public Property DS_OBSERVACAO() As String
        Get
            DS_OBSERVACAO = glfProcesso_Complemento.FieldByName("DS_OBSERVACAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("DS_OBSERVACAO").AsString = Value
        End Set
    End Property
    Public Property BL_GERA_DESPESA() As String
        Get
            BL_GERA_DESPESA = glfProcesso_Complemento.FieldByName("BL_GERA_DESPESA").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("BL_GERA_DESPESA").AsString = Value
        End Set
    End Property
    Public Property DS_JUSTIFICATIVA_CONTRATACAO() As String
        Get
            DS_JUSTIFICATIVA_CONTRATACAO = glfProcesso_Complemento.FieldByName("DS_JUSTIFICATIVA_CONTRATACAO").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("DS_JUSTIFICATIVA_CONTRATACAO").AsString = Value
        End Set
    End Property
    Public Property FK_OBJETO_LICITACAO_TCE() As Integer
        Get
            FK_OBJETO_LICITACAO_TCE = glfProcesso_Complemento.FieldByName("FK_OBJETO_LICITACAO_TCE").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_OBJETO_LICITACAO_TCE").AsInteger = Value
        End Set
    End Property
    Public Property NR_VALIDADE_ATA() As Integer
        Get
            NR_VALIDADE_ATA = glfProcesso_Complemento.FieldByName("NR_VALIDADE_ATA").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("NR_VALIDADE_ATA").AsInteger = Value
        End Set
    End Property
    Public Property FK_PROCESSOLICITATORIO() As Integer
        Get
            FK_PROCESSOLICITATORIO = glfProcesso_Complemento.FieldByName("FK_PROCESSOLICITATORIO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_PROCESSOLICITATORIO").AsInteger = Value
        End Set
    End Property
    Public Property ID_TipoProcesso() As Integer
        Get
            ID_TipoProcesso = glfProcesso_Complemento.FieldByName("ID_TipoProcesso").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_TipoProcesso").AsInteger = Value
        End Set
    End Property
    Public Property ID_OrdenadorRatificador() As Integer
        Get
            ID_OrdenadorRatificador = glfProcesso_Complemento.FieldByName("ID_ORDENADOR_RATIFICADOR").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_ORDENADOR_RATIFICADOR").AsInteger = Value
        End Set
    End Property
    Public Property ID_OrdenadorResponsavel() As Integer
        Get
            ID_OrdenadorResponsavel = glfProcesso_Complemento.FieldByName("ID_ORDENADOR_RESPONSAVEL").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_ORDENADOR_RESPONSAVEL").AsInteger = Value
        End Set
    End Property
    Public Property Tipo_Ordenador_Ratificador() As Integer
        Get
            Tipo_Ordenador_Ratificador = glfProcesso_Complemento.FieldByName("TIPO_ORDENADOR_RATIFICADOR").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("TIPO_ORDENADOR_RATIFICADOR").AsInteger = Value
        End Set
    End Property
    Public Property Tipo_Ordenador_Responsavel() As Integer
        Get
            Tipo_Ordenador_Responsavel = glfProcesso_Complemento.FieldByName("TIPO_ORDENADOR_RESPONSAVEL").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("TIPO_ORDENADOR_RESPONSAVEL").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is trimmed on read, so padding from the stored value does not reach callers; the
    ''' setter stores the value as given.
    ''' </summary>
    Public Property PERMITE_COTA() As String
        Get
            PERMITE_COTA = Trim(glfProcesso_Complemento.FieldByName("PERMITE_COTA").AsString)
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.FieldByName("PERMITE_COTA").AsString = Value
        End Set
    End Property
    ''' <summary>
    ''' Read and written through AsShort, while Grava formats it as text in both INSERT and UPDATE.
    ''' </summary>
    Public Property IN_ELETRONICA() As Short
        Get
            IN_ELETRONICA = glfProcesso_Complemento.FieldByName("IN_ELETRONICA").AsShort
        End Get
        Set(ByVal Value As Short)
            glfProcesso_Complemento.FieldByName("IN_ELETRONICA").AsShort = Value
        End Set
    End Property
    ''' <summary>
    ''' Links this complement to another PROCESSOLICITATORIO row. The load query joins on it to fill
    ''' the P aliases, and ProponenteExisteProcessoOrigem filters PROPONENTE by it.
    ''' </summary>
    Public Property ID_PROCESSO_LICITATORIO As Integer
        Get
            ID_PROCESSO_LICITATORIO = glfProcesso_Complemento.FieldByName("ID_PROCESSO_LICITATORIO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_PROCESSO_LICITATORIO").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' Read from the NRPROCESSOP alias of the joined row. It is read-only because Grava stores only
    ''' ID_PROCESSO_LICITATORIO, so after that ID changes, the value stays stale until the container
    ''' is reloaded.
    ''' </summary>
    Public ReadOnly Property nrProcessoP As Integer
        Get
            nrProcessoP = glfProcesso_Complemento.FieldByName("nrProcessoP").AsInteger
        End Get
    End Property
    Public ReadOnly Property AnoProcessoP As Integer
        Get
            AnoProcessoP = glfProcesso_Complemento.FieldByName("AnoProcessoP").AsInteger
        End Get
    End Property
    Public ReadOnly Property UGP As String
        Get
            UGP = Trim(glfProcesso_Complemento.FieldByName("UGP").AsString)
        End Get
    End Property
    ''' <summary>
    ''' Links this complement to a CONTRATO row; the load query joins on it to fill the C aliases.
    ''' </summary>
    Public Property ID_CONTRATO As Integer
        Get
            ID_CONTRATO = glfProcesso_Complemento.FieldByName("ID_CONTRATO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_CONTRATO").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' The contract number, year and unit come from the CONTRATO join aliases and are refreshed
    ''' only by reloading, not by setting ID_CONTRATO.
    ''' </summary>
    Public ReadOnly Property nrContratoC As Integer
        Get
            nrContratoC = glfProcesso_Complemento.FieldByName("nrContratoC").AsInteger
        End Get
    End Property
    Public ReadOnly Property AnoContratoC As Integer
        Get
            AnoContratoC = glfProcesso_Complemento.FieldByName("AnoContratoC").AsInteger
        End Get
    End Property
    Public ReadOnly Property UGC As String
        Get
            UGC = Trim(glfProcesso_Complemento.FieldByName("UGC").AsString)
        End Get
    End Property
    Public Property FK_TP_OBRA_EXIG_SUB_CON() As Integer
        Get
            FK_TP_OBRA_EXIG_SUB_CON = glfProcesso_Complemento.FieldByName("FK_TP_OBRA_EXIG_SUB_CON").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_TP_OBRA_EXIG_SUB_CON").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' A stored 0 is never returned: each read with 0 runs the default-priority query, so Grava
    ''' also writes that default ID instead of NULL.
    ''' </summary>
    Public Property FK_TP_PRIORIDADE As Integer
        Get
            'Deveria ser configurável, mas como não é houve um acordo para usar o valor Normal caso esteja nulo. Colocado código no cadastro para gravar valor padrão.
            ' E tirar o "Não se aplica" do select.
            If glfProcesso_Complemento.FieldByName("FK_TP_PRIORIDADE").AsInteger = 0 Then
                Return RetornaTipoPrioridadePadrao()
            Else
                Return glfProcesso_Complemento.FieldByName("FK_TP_PRIORIDADE").AsInteger
            End If
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("FK_TP_PRIORIDADE").AsInteger = Value
        End Set
    End Property
    ''' <summary>
    ''' Looks up the ID of the TIPO_PRIORIDADE row whose CODIGO equals the Normal enum value. The
    ''' lookup hits the database on every call and caches nothing.
    ''' </summary>
    Private Function RetornaTipoPrioridadePadrao() As Integer
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM TIPO_PRIORIDADE WHERE CODIGO = {0}", enuPrioridadeCodigos.Normal))
    End Function
    Public Property VALOR_PERC_COTA As Double
        Get
            VALOR_PERC_COTA = glfProcesso_Complemento.FieldByName("VALOR_PERC_COTA").AsCurrency
        End Get
        Set(ByVal Value As Double)
            glfProcesso_Complemento.FieldByName("VALOR_PERC_COTA").AsCurrency = CDec(Value)
        End Set
    End Property
    ''' <summary>
    ''' Loaded through the COALESCE default in the query. Grava writes neither this column nor
    ''' FL_FENRETEC_DISPENSA_COM_CONTRATO, so setting either changes only memory.
    ''' </summary>
    Public Property NUMERO_EDITAL_ESFINGE As String
        Get
            Return glfProcesso_Complemento.FieldByName("NUMERO_EDITAL_ESFINGE").AsString
        End Get
        Set(value As String)
            glfProcesso_Complemento.FieldByName("NUMERO_EDITAL_ESFINGE").AsString = value
        End Set
    End Property
    Public Property FL_FENRETEC_DISPENSA_COM_CONTRATO As Boolean
        Get
            Return glfProcesso_Complemento.FieldByName("FL_FENRETEC_DISPENSA_COM_CONTRATO").AsBoolean
        End Get
        Set(value As Boolean)
            glfProcesso_Complemento.FieldByName("FL_FENRETEC_DISPENSA_COM_CONTRATO").AsBoolean = value
        End Set
    End Property

    Public Property ID_PNCP_MODO_DISPUTA() As Integer

        Get
            ID_PNCP_MODO_DISPUTA = glfProcesso_Complemento.FieldByName("ID_PNCP_MODO_DISPUTA").AsInteger
        End Get

        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_PNCP_MODO_DISPUTA").AsInteger = Value
        End Set
    End Property

    Public Property ID_PRE_QUALIFICACAO_LICITANTE_TCE() As Integer

        Get
            ID_PRE_QUALIFICACAO_LICITANTE_TCE = glfProcesso_Complemento.FieldByName("ID_PRE_QUALIFICACAO_LICITANTE_TCE").AsInteger
        End Get

        Set(ByVal Value As Integer)
            glfProcesso_Complemento.FieldByName("ID_PRE_QUALIFICACAO_LICITANTE_TCE").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Grava concatenates this Short directly into both statements, so it always reaches the
    ''' database as a number.
    ''' </summary>
    Public Property FL_UTILIZA_RITO_PROCESSUAL_LEI_14133 As Short
        Get
            Return glfProcesso_Complemento.FieldByName("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsShort
        End Get
        Set(ByVal value As Short)
            glfProcesso_Complemento.FieldByName("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsShort = value
        End Set
    End Property

    ''' <summary>
    ''' This property and the four after it use Fields(...) instead of FieldByName(...) on the same
    ''' container, and Grava writes them through the clsSQL helpers.
    ''' </summary>
    Public Property DATA_INTENCAO_ADESAO() As Date
        Get
            Return glfProcesso_Complemento.Fields("DATA_INTENCAO_ADESAO").AsDate
        End Get
        Set(ByVal Value As Date)
            glfProcesso_Complemento.Fields("DATA_INTENCAO_ADESAO").AsDate = Value
        End Set
    End Property

    Public Property DATA_VALIDADE_ATA_RP_ORIGINAL() As Date
        Get
            Return glfProcesso_Complemento.Fields("DATA_VALIDADE_ATA_RP_ORIGINAL").AsDate
        End Get
        Set(ByVal Value As Date)
            glfProcesso_Complemento.Fields("DATA_VALIDADE_ATA_RP_ORIGINAL").AsDate = Value
        End Set
    End Property

    Public Property ID_INTEGRANTE_RESP_ADESAO() As Integer
        Get
            Return glfProcesso_Complemento.Fields("ID_INTEGRANTE_RESP_ADESAO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.Fields("ID_INTEGRANTE_RESP_ADESAO").AsInteger = Value
        End Set
    End Property

    Public Property NUMERO_MODALIDADE_ORIGINAL() As String
        Get
            Return glfProcesso_Complemento.Fields("NUMERO_MODALIDADE_ORIGINAL").AsString
        End Get
        Set(ByVal Value As String)
            glfProcesso_Complemento.Fields("NUMERO_MODALIDADE_ORIGINAL").AsString = Value
        End Set
    End Property

    Public Property ID_LEI_LICITACAO_ORIGINAL() As Integer
        Get
            Return glfProcesso_Complemento.Fields("ID_LEI_LICITACAO_ORIGINAL").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfProcesso_Complemento.Fields("ID_LEI_LICITACAO_ORIGINAL").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when PROPONENTE has at least one row for this record's ID_PROCESSO_LICITATORIO
    ''' and the given supplier code. A failed query or a runtime error shows a message and leaves
    ''' the result False.
    ''' </summary>
    Public Function ProponenteExisteProcessoOrigem(ByVal parCdFornecedor As Integer) As Boolean
        ProponenteExisteProcessoOrigem = False
        Dim Proponente As DAORecordset
        On Error GoTo Erro
        Dim sSql As String = vbNullString

        sSql = sSql & vbCr & "SELECT TOP 1 DTANOPROCESSO"
        sSql = sSql & vbCr & "FROM PROPONENTE"
        ' The process ID goes through ByVal6 and is formatted as a number with True as the third
        ' argument; the supplier code below uses False.
        sSql = sSql & vbCr & "WHERE FK_PROCESSO_LICITATORIO = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID_PROCESSO_LICITATORIO), enuContainerDataType.NUMERICO, True)
        sSql = sSql & vbCr & "AND CDFORNECEDOR = " & fugAjustaCampoSQL(parCdFornecedor, enuContainerDataType.NUMERICO, False)

        ' Only whether a row exists matters, so TOP 1 and a check on EOF are enough; the recordset
        ' is closed before the normal exit.
        If modSUSQL.supConsultaSQL(sSql, supConERRO_NAOEXISTE, glbDataBase, Proponente) Then
            ProponenteExisteProcessoOrigem = Not Proponente.EOF
            Proponente.Close()

            Exit Function
        End If
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function

    ''' <summary>
    ''' Replaces the container with a fresh, empty one. Only the parameterless constructor calls it,
    ''' so that instance has no fields until InicializaContainer runs.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Try
            glfProcesso_Complemento = New SULibrary.clsContainer
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the container reference. Afterwards ExisteCampos returns False, and any property that
    ''' reads a field fails because the container is Nothing.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        Try
            glfProcesso_Complemento = Nothing
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Creates an instance with an empty container; InicializaContainer must be called before any
    ''' field property is used.
    ''' </summary>
    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the protected overload with True, then tells the garbage collector that no finalization
    ''' is needed for this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is ignored: both paths just release the container through
    ''' Class_Terminate_VB6.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
End Class
