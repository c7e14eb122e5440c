' Records what was generated for each competence in TCMG_BAIXA_LOGICA (one batch per competence)
' and TCMG_BAIXA_LOGICA_DADOS (one row per item), and uses rows from earlier competences to decide
' whether each item must be sent again. Inicializa must run first to set the item type codes and
' create the comparison container. Callers check PodeGerarArquivo, register a batch with
' InsertBaixaLogica, and load earlier rows with SetDadosCompentenciaAnterior. For each item they
' then ask EnviaDadoParaArquivo before storing it with InsertBaixaLogicaDados. Keys are
' zero-padded to a fixed width and content is hashed with quotes removed, the same way on store
' and on lookup, so stored and new values stay comparable.
Imports SULibrary

Friend Class clsBaixaLogicaMG

    ''' <summary>
    ''' Width that keys are left-padded with zeros to, both when stored and when searched. For
    ''' example, "123" becomes 47 zeros followed by "123". A key longer than 50 keeps only its last
    ''' 50 characters.
    ''' </summary>
    Const TAMANHO_CAMPO_CHAVE = 50

    ''' <summary>
    ''' Item type codes, filled with 1 to 8 by Inicializa and compared with parTipDadoArquivo in
    ''' EnviaDadoParaArquivo. Before Inicializa runs they are all 0.
    ''' </summary>
    Private FIELD_IDE As Integer
    Private FIELD_PESSOA As Integer
    Private FIELD_TEREM As Integer
    Private FIELD_FLPGO As Integer
    Private FIELD_RESPINF As Integer
    Private FIELD_CONSID As Integer
    Private FIELD_VIAP As Integer
    Private FIELD_AFAST As Integer
    ''' <summary>
    ''' Rows of earlier competences for one layout and company, sorted by DS_CHAVE so
    ''' PesquisaBinariaDadosCompAnterior can search them. The search leaves the container positioned
    ''' on the row it found.
    ''' </summary>
    Private FIELD_DADOS_COMP_ANTERIOR As SULibrary.clsContainer
    Private FIELD_DADOS_DS_CONTEUDO As SULibrary.clsContainer
    Private FIELD_ID_COMP_ANTERIOR As Integer
    ''' <summary>
    ''' Set by EnviaDadoParaArquivo when a key already existed but its content hash changed.
    ''' </summary>
    Private FIELD_EH_ALTERACAO As Boolean

    Public Sub Inicializa()

        FIELD_IDE = 1
        FIELD_PESSOA = 2
        FIELD_TEREM = 3
        FIELD_FLPGO = 4
        FIELD_RESPINF = 5
        FIELD_CONSID = 6
        FIELD_VIAP = 7
        FIELD_AFAST = 8

        ' The container has to exist before SetDadosCompentenciaAnterior calls DeleteAll on it.
        FIELD_DADOS_COMP_ANTERIOR = New SULibrary.clsContainer

    End Sub

    Public Property EhAlteracao() As Boolean
        Get
            Return FIELD_EH_ALTERACAO
        End Get
        Private Set(ByVal parValue As Boolean)
            FIELD_EH_ALTERACAO = parValue
        End Set
    End Property

    Public ReadOnly Property IDE() As Integer
        Get
            Return FIELD_IDE
        End Get
    End Property

    Public ReadOnly Property PESSOA() As Integer
        Get
            Return FIELD_PESSOA
        End Get
    End Property

    Public ReadOnly Property TEREM() As Integer
        Get
            Return FIELD_TEREM
        End Get
    End Property

    Public ReadOnly Property FLPGO() As Integer
        Get
            Return FIELD_FLPGO
        End Get
    End Property

    Public ReadOnly Property RESPINF() As Integer
        Get
            Return FIELD_RESPINF
        End Get
    End Property

    Public ReadOnly Property VIAP() As Integer
        Get
            Return FIELD_VIAP
        End Get
    End Property

    Public ReadOnly Property AFAST() As Integer
        Get
            Return FIELD_AFAST
        End Get
    End Property

    Public Property DadosCompAnterior() As SULibrary.clsContainer
        Get
            Return FIELD_DADOS_COMP_ANTERIOR
        End Get
        Private Set(ByVal parValue As SULibrary.clsContainer)
            FIELD_DADOS_COMP_ANTERIOR = parValue
        End Set
    End Property

    Public ReadOnly Property DadosDsConteudo() As SULibrary.clsContainer
        Get
            ' Created lazily on first read, so callers always get a container even before any
            ' PESSOA comparison has run.
            If FIELD_DADOS_DS_CONTEUDO Is Nothing Then
                FIELD_DADOS_DS_CONTEUDO = New SULibrary.clsContainer
            End If
            Return FIELD_DADOS_DS_CONTEUDO
        End Get
    End Property

    Public Function InsertBaixaLogica(ByVal parIdResponsavel As Integer, _
                            ByVal parEnviado As Short, _
                            ByVal parIdOrgao As Integer, _
                            ByVal parIdCompetencia As Integer, _
                            Optional ByVal parCdEmpAgrupadora As Short = 0) As Short

        Dim memSQL As String
        Dim memDataExtenso As String
        Dim memRsSelectIdentity As SULibrary.clsContainer

        ' Formats today's date as a #mm/dd/yyyy# date literal, so the SQL text does not depend on
        ' the regional date format.
        memDataExtenso = "#" & VBLibrary.VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#"
        memRsSelectIdentity = New SULibrary.clsContainer

        memSQL = "  INSERT INTO TCMG_BAIXA_LOGICA "
        memSQL += "           (ID_RESPONSAVEL "
        memSQL += "           ,ID_ORGAO "

        ' The optional CD_EMPRESA_AGRUPADORA column and its value are added under the same
        ' condition, so the column list and the value list stay aligned. Both checks must change
        ' together.
        If parCdEmpAgrupadora <> 0 Then
            memSQL += "           ,CD_EMPRESA_AGRUPADORA "
        End If

        memSQL += "           ,ID_COMPETENCIA "
        memSQL += "           ,IN_ENVIADO "
        memSQL += "           ,DT_GERADO) "
        memSQL += "     VALUES ("
        memSQL &= parIdResponsavel
        memSQL += " ," & parIdOrgao

        If parCdEmpAgrupadora <> 0 Then
            memSQL += " ," & parCdEmpAgrupadora
        End If

        memSQL += " ," & parIdCompetencia
        memSQL += " ," & parEnviado
        memSQL += " ," & memDataExtenso
        memSQL += "     )"

        ' The new ID is read only when supCreateRecordset reports success. On failure the function
        ' keeps its default return value of 0. @@IDENTITY returns the last identity generated on
        ' the connection.
        If (Not supCreateRecordset(memSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecordsetExecDML, glbPlataforma)) = 0 Then
            memSQL = "Select @@IDENTITY as ID"
            memRsSelectIdentity = New SULibrary.clsContainer
            memRsSelectIdentity.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)
            InsertBaixaLogica = memRsSelectIdentity.Fields("ID").AsInteger
        End If

    End Function

    Public Function ExisteCompetenciaAtual(ByVal parIdCompetenciaAtual As Integer, ByRef parOutIDBaixaLogica As Integer) As Boolean

        Dim memSQL As String
        Dim memRs As SULibrary.clsContainer

        memRs = New SULibrary.clsContainer

        parOutIDBaixaLogica = 0
        memSQL = "          SELECT ID FROM TCMG_BAIXA_LOGICA "
        memSQL = memSQL & "  WHERE TCMG_BAIXA_LOGICA.ID_COMPETENCIA = " & parIdCompetenciaAtual

        memRs.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)

        ' When several batches share the competence, the ID of the first row loaded is returned.
        If memRs.Count <> 0 Then
            parOutIDBaixaLogica = memRs.Fields("ID").AsInteger
        End If

        ' The row count is converted to Boolean: 0 gives False and any other count gives True.
        ExisteCompetenciaAtual = (memRs.Count)

    End Function

    Public Function InsertBaixaLogicaDados(ByVal parFKBaixaLogica As Integer, _
                                           ByVal parIdLayout As Integer, _
                                           ByVal parcdEmpresa As Integer, _
                                           ByVal parDsChave As String, _
                                           ByVal parDsConteudo As String, Optional _
                                           ByVal partpRegistro As Short = Nothing) As Boolean

        Dim memSQL As String
        Dim memDsChave As String

        memSQL = "        INSERT INTO TCMG_BAIXA_LOGICA_DADOS "
        ' Pads the key in the same way as PesquisaBinariaDadosCompAnterior, so stored keys match
        ' the keys searched later.
        memDsChave = FormataChave(parDsChave)
        InsertBaixaLogicaDados = False
        ' Quotes are removed rather than escaped, and the hash is taken from the stripped text.
        ' This matches how EnviaDadoParaArquivo hashes new content, so unchanged data produces
        ' equal hashes.
        parDsConteudo = Replace(parDsConteudo, "'", "")

        memSQL += "         (ID_BAIXA_LOGICA"
        memSQL += "         ,ID_LAYOUT"
        memSQL += "         ,DS_CHAVE"
        memSQL += "         ,DS_CONTEUDO"
        memSQL += "         ,DS_HASH"

        ' The optional parameter defaults to 0, which is false, so TP_REGISTRO is written only for
        ' a nonzero record type. The value below uses the same test.
        If partpRegistro Then
            memSQL += "         ,TP_REGISTRO"
        End If

        memSQL += "         ,CD_EMPRESA)"
        memSQL += "      VALUES"
        memSQL = memSQL & "          (" & parFKBaixaLogica
        memSQL = memSQL & "          ," & parIdLayout
        memSQL = memSQL & "          ,'" & Replace(memDsChave, "'", "''") & "'"
        memSQL = memSQL & "          ,'" & parDsConteudo & "'"
        memSQL = memSQL & "          ,'" & BuscarHashConteudo(parDsConteudo) & "'"

        If (partpRegistro) Then
            memSQL = memSQL & "          ," & partpRegistro
        End If

        memSQL = memSQL & "       , " & parcdEmpresa & ")"

        ' Returns True only when the insert succeeds.
        If ((Not supCreateRecordset(memSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRecordsetExecDML, glbPlataforma)) = 0) Then
            InsertBaixaLogicaDados = True
        End If

    End Function

    Public Function CompetenciaAtualFoiEnviada(ByVal parIdCompetenciaAtual As Integer)

        Dim memMemoErro As String

        memMemoErro = ""
        ' Returns the result of PodeGerarCompetenciaAtual unchanged and discards its error text.
        CompetenciaAtualFoiEnviada = PodeGerarCompetenciaAtual(parIdCompetenciaAtual, memMemoErro)

    End Function

    Private Function PodeGerarCompetenciaAtual(ByVal parIdCompetenciaAtual As Integer, ByRef parMemErro As String) As Boolean

        Dim memSQL As String
        Dim memRsResultadoCompetencia As SULibrary.clsContainer

        memSQL = "           SELECT BL.IN_ENVIADO, DC.DT_COMPETENCIA FROM TCMG_COMPETENCIA DC "
        memRsResultadoCompetencia = New SULibrary.clsContainer

        memSQL += "   INNER JOIN TCMG_BAIXA_LOGICA BL on  BL.ID_COMPETENCIA = DC.ID "
        memSQL = memSQL & "   WHERE DC.ID = " & parIdCompetenciaAtual
        memSQL += "ORDER BY DC.DT_COMPETENCIA DESC "

        memRsResultadoCompetencia.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)

        ' No batch for the competence means nothing has been sent yet, so generation is allowed.
        ' Otherwise only the first row's IN_ENVIADO flag is checked.
        If memRsResultadoCompetencia.Count = 0 Then
            PodeGerarCompetenciaAtual = True
        Else
            If memRsResultadoCompetencia.Fields("IN_ENVIADO").AsInteger = True Then
                PodeGerarCompetenciaAtual = False
                parMemErro = "A competência " & VBLibrary.VB6Methods.Format6(memRsResultadoCompetencia.Fields("DT_COMPETENCIA").AsDate, "mm/yyyy", 0, 0) & " já foi enviada. "
            Else
                PodeGerarCompetenciaAtual = True
            End If
        End If

    End Function

    Private Function BuscarDataCompetencia(ByVal parIdCompetenciaAtual As Integer) As Date

        Dim memSQL As String
        Dim memRsCompetencia As SULibrary.clsContainer

        memRsCompetencia = New SULibrary.clsContainer

        memSQL = "SELECT DT_COMPETENCIA FROM TCMG_COMPETENCIA WHERE ID = " & parIdCompetenciaAtual

        memRsCompetencia.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)

        ' Reads the first row of the result. The competence is expected to exist.
        BuscarDataCompetencia = memRsCompetencia.Fields("DT_COMPETENCIA").AsDate


    End Function

    Public Function PodeGerarArquivo(ByVal parIdCompetenciaAtual As Integer, ByRef parMemErro As String) As Boolean

        Dim memSQL As String
        Dim memDtCompetenciaAtual As String
        Dim memDataExtenso As String
        Dim memRsCompetenciaAnt As SULibrary.clsContainer

        memSQL = ""
        memDtCompetenciaAtual = ""
        memRsCompetenciaAnt = New SULibrary.clsContainer

        ' A competence that was already sent blocks generation. Its error text is passed through
        ' in parMemErro.
        If PodeGerarCompetenciaAtual(parIdCompetenciaAtual, parMemErro) = False Then
            PodeGerarArquivo = False
        Else

            memDataExtenso = "#" & VBLibrary.VB6Methods.Format6(BuscarDataCompetencia(parIdCompetenciaAtual), "mm/dd/yyyy", 0, 0) & "#"

            memSQL = "            SELECT BL.IN_ENVIADO, DC.DT_COMPETENCIA FROM TCMG_COMPETENCIA DC "
            memSQL += "    INNER JOIN TCMG_BAIXA_LOGICA BL on  BL.ID_COMPETENCIA = DC.ID "
            ' Loads batches of earlier competences, newest first. Only the closest earlier
            ' competence matters. For example, when March is generated and February's batch is not
            ' marked sent, the result is False with a message naming February, even if January was
            ' sent.
            memSQL = memSQL & "    WHERE DC.DT_COMPETENCIA < " & memDataExtenso
            memSQL += " ORDER BY DC.DT_COMPETENCIA DESC "

            memRsCompetenciaAnt.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)

            If memRsCompetenciaAnt.Count = 0 Then
                PodeGerarArquivo = True
            Else
                memRsCompetenciaAnt.MoveFirst()
                If memRsCompetenciaAnt.Fields("IN_ENVIADO").AsInteger = True Then
                    PodeGerarArquivo = True
                Else
                    PodeGerarArquivo = False
                    parMemErro = "A competência " & VBLibrary.VB6Methods.Format6(memRsCompetenciaAnt.Fields("DT_COMPETENCIA").AsDate, "mm/yyyy", 0, 0) & " não foi enviada."
                End If
            End If
        End If

    End Function

    Private Function BuscarDadosCompetenciaAnterior(ByVal parIdCompetenciaAtual As Integer, _
                                                    ByVal parTipoLayout As Short, _
                                                    ByVal parcdEmpresa As Integer) As SULibrary.clsContainer

        Dim memSQL As String
        Dim memDtAtual As String
        Dim memRsDadosCompAnterior As SULibrary.clsContainer
        Dim memIdBaixaLogica As Short

        ' Finds the latest competence dated before the current one. Its ID then limits which
        ' stored rows are loaded.
        memSQL = " SELECT top 1  DC.ID  FROM TCMG_COMPETENCIA DC "
        memDtAtual = "#" & VBLibrary.VB6Methods.Format6(BuscarDataCompetencia(parIdCompetenciaAtual), "mm/dd/yyyy", 0, 0) & "#"
        memRsDadosCompAnterior = New SULibrary.clsContainer
        memSQL += "  WHERE DC.DT_COMPETENCIA < " & memDtAtual
        memSQL += " ORDER BY DC.DT_COMPETENCIA DESC "

        memIdBaixaLogica = supValorSQL(memSQL, 0, glbDatabaseEmpresaODBC, "ID", 0)

        ' DISTINCT removes duplicate rows from repeated generations. The result is ordered by
        ' DS_CHAVE because the binary search needs that order.
        memSQL = "          SELECT DISTINCT BLD.TP_REGISTRO,CONVERT(VARCHAR(4000), BLD.DS_CONTEUDO) as DS_CONTEUDO , BLD.CD_EMPRESA,BLD.DS_CHAVE, BLD.DS_HASH "
        memSQL += "  FROM TCMG_COMPETENCIA DC "
        memSQL += "  INNER JOIN TCMG_BAIXA_LOGICA BL ON  BL.ID_COMPETENCIA = DC.ID "
        memSQL += "  INNER JOIN TCMG_BAIXA_LOGICA_DADOS BLD ON  BLD.ID_BAIXA_LOGICA =  BL.ID "
        memSQL = memSQL & "                                        AND BLD.ID_LAYOUT =  " & parTipoLayout
        memSQL = memSQL & "                                        AND BLD.CD_EMPRESA = " & parcdEmpresa
        memSQL = memSQL & "   WHERE DC.ID <=  " & memIdBaixaLogica
        memSQL += "   ORDER BY DS_CHAVE "

        memRsDadosCompAnterior.LoadFromSQL(memSQL, glbDatabaseEmpresaODBC, 0, False)
        BuscarDadosCompetenciaAnterior = memRsDadosCompAnterior

    End Function

    Private Function PesquisaBinariaDadosCompAnterior(ByVal parProcura As String) As Boolean

        Dim memLo As Integer
        Dim memHi As Integer
        Dim memChave As String

        memLo = 1
        memHi = DadosCompAnterior.Count

        PesquisaBinariaDadosCompAnterior = False
        memChave = ""
        ' The search key is padded to 50 characters exactly as FormataChave pads stored keys, so
        ' an ordinal comparison can find equal keys.
        parProcura = Right(VBLibrary.VB6Methods.String6(TAMANHO_CAMPO_CHAVE, "0") & (parProcura), TAMANHO_CAMPO_CHAVE)

        ' Standard binary search over the 1-based container indexes. It stops on a match and
        ' leaves the container positioned on that row, so callers can then read its DS_HASH,
        ' DS_CONTEUDO and TP_REGISTRO.
        Do While (memLo <= memHi)
            ' Takes the midpoint of the remaining range. With 1 to 7, it probes row 4 first.
            DadosCompAnterior.Index = (memLo + memHi) / 2
            memChave = DadosCompAnterior.Fields("DS_CHAVE").AsString

            If StrComp((parProcura), memChave, CompareMethod.Binary) = 0 Then
                PesquisaBinariaDadosCompAnterior = True
                Exit Do
            ElseIf StrComp((parProcura), memChave, CompareMethod.Binary) > 0 Then
                memLo = (DadosCompAnterior.Index + 1)
            Else
                memHi = (DadosCompAnterior.Index - 1)
            End If
        Loop

    End Function

    Public Sub DeletaBaixaLogicaDados(ByVal parIdBaixaLogica As Integer)
        Dim memTrans As Boolean

        ' Removes every data row of the batch. This lets a competence be regenerated without
        ' leaving its old rows behind.
        memTrans = ((Not supCreateRecordset("DELETE TCMG_BAIXA_LOGICA_DADOS WHERE ID_BAIXA_LOGICA = " & parIdBaixaLogica,
                  0,
                  glbDataBaseEmpresa,
                  glbDatabaseEmpresaODBC,
                  TipoRecordset.tpRecordsetExecDML,
                  glbPlataforma)) <> 0)
    End Sub

    Public Sub SetDadosCompentenciaAnterior(ByVal parIdCompetenciaAtual As Integer, _
                                            ByVal parTipoLayout As Short, _
                                            ByVal parcdEmpresa As Integer)

        ' Clears the current rows, then replaces the container with the rows loaded for this
        ' competence, layout and company.
        DadosCompAnterior.DeleteAll()
        DadosCompAnterior = BuscarDadosCompetenciaAnterior(parIdCompetenciaAtual, parTipoLayout, parcdEmpresa)
        DadosCompAnterior.MoveFirst()
        FIELD_ID_COMP_ANTERIOR = DadosCompAnterior.Fields("ID_BAIXA_LOGICA").AsInteger

    End Sub

    Public Function EnviaDadoParaArquivo(ByVal parChave As String, _
                                         ByVal parTipDadoArquivo As Integer, _
                                         ByVal parDadoArquivo As String, Optional _
                                         ByVal partpRegistro As Short = Nothing) As Boolean


        Dim memHash As String

        memHash = ""
        ' When there is no earlier data, every item counts as new and must be sent.
        If DadosCompAnterior.Count = 0 Then
            EnviaDadoParaArquivo = True
            Exit Function
        End If

        EnviaDadoParaArquivo = True
        Me.EhAlteracao = False

        DadosCompAnterior.MoveFirst()

        ' Strips quotes before hashing, as InsertBaixaLogicaDados does, so the new hash can be
        ' compared with DS_HASH.
        parDadoArquivo = Replace(parDadoArquivo, "'", "")
        memHash = BuscarHashConteudo((parDadoArquivo))

        ' For every type except FLPGO, an item is skipped only when its key exists and its hash is
        ' unchanged. A key that is not found counts as new and is sent.
        If parTipDadoArquivo <> FLPGO Then

            DadosCompAnterior.MoveFirst()

            If PesquisaBinariaDadosCompAnterior((parChave)) = True Then

                If DadosCompAnterior.Fields("DS_HASH").AsString = memHash Then

                    EnviaDadoParaArquivo = False
                Else
                    Me.EhAlteracao = True

                    ' For a changed PESSOA item, the previous content is parsed into
                    ' DadosDsConteudo so callers can read the old values.
                    If (parTipDadoArquivo = PESSOA) Then
                        MontaDsConteudoPessoa(DadosCompAnterior.Fields("DS_CONTEUDO").AsString)
                    End If

                End If

            End If

        Else

            DadosCompAnterior.MoveFirst()

            If PesquisaBinariaDadosCompAnterior((parChave)) = True Then

                ' For FLPGO, the stored TP_REGISTRO must also match before an item counts as
                ' unchanged. A match on the hash alone still sends it.
                If DadosCompAnterior.Fields("DS_HASH").AsString = memHash And _
                  (DadosCompAnterior.Fields("TP_REGISTRO").AsString = partpRegistro) Then

                    EnviaDadoParaArquivo = False
                End If

            Else
                DadosCompAnterior.MoveNext()
            End If

        End If

    End Function

    Private Sub MontaDsConteudoPessoa(ByVal parDsConteudo As String)

        Dim memObjDadosPessoa As Object

        ' Splits the stored content on semicolons. Element 0 is not used, and elements 1 to 5 fill
        ' a single-row container, which is rebuilt on each call.
        memObjDadosPessoa = VBLibrary.VB6Methods.Split6(parDsConteudo, ";", -1, CompareMethod.Binary)
        DadosDsConteudo.DeleteAll()
        DadosDsConteudo.AddField("tipoDocumento", enuContainerDataType.tpCampoInteger)
        DadosDsConteudo.AddField("nroDocumento", enuContainerDataType.tpCampoString)
        DadosDsConteudo.AddField("nome", enuContainerDataType.tpCampoString)
        DadosDsConteudo.AddField("indSexo", enuContainerDataType.tpCampoString)
        DadosDsConteudo.AddField("dataNascimento", enuContainerDataType.tpCampoString)
        DadosDsConteudo.Insert()
        DadosDsConteudo.Fields("tipoDocumento").AsInteger = memObjDadosPessoa(1)
        DadosDsConteudo.Fields("nroDocumento").AsString = memObjDadosPessoa(2)
        DadosDsConteudo.Fields("nome").AsString = memObjDadosPessoa(3)
        DadosDsConteudo.Fields("indSexo").AsString = memObjDadosPessoa(4)
        DadosDsConteudo.Fields("dataNascimento").AsString = memObjDadosPessoa(5)

    End Sub

    Private Function MontaDsConteudoTeRem(ByVal parDsConteudo As String) As Double

        Dim memObjDadosTeRem As Object

        memObjDadosTeRem = VBLibrary.VB6Methods.Split6(parDsConteudo, ";", -1, CompareMethod.Binary)

        ' Returns the second semicolon-separated element as a Double.
        MontaDsConteudoTeRem = memObjDadosTeRem(1)

    End Function

    Private Function BuscarHashConteudo(ByVal parConteudo) As String

        ' Delegates to supComputaSHA1. The resulting text is what gets stored in DS_HASH and
        ' compared later.
        BuscarHashConteudo = supComputaSHA1(parConteudo)

    End Function

    Public Sub Finaliza()

        ' Releases the earlier competence rows. Inicializa must run again before this instance is
        ' reused.
        Me.DadosCompAnterior = Nothing

    End Sub

    Private Function FormataChave(ByVal parString As String) As String
        FormataChave = Right(VBLibrary.VB6Methods.String6(TAMANHO_CAMPO_CHAVE, "0") & parString, TAMANHO_CAMPO_CHAVE)
    End Function

End Class
