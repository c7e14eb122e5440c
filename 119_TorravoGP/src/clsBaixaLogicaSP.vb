' Keeps the monthly bookkeeping for layout file exports. There is one TCE_BAIXA_LOGICA row per
' competence and layout, plus supplementary rows, per-key data rows with a content hash, and
' critique rows for changed fields. Inicializa must run first: it assigns the layout codes every
' check compares against and creates the DadosCompAnterior container. PodeGerarArquivo decides
' whether a competence may be generated. SetDadosCompentenciaAnterior loads the previous
' competence's rows, sorted by key. EnviaDadoParaArquivo then binary-searches those rows for each
' record and leaves the container on the match, which VerificaRegistros reads afterwards. Finaliza
' drops the container.
Option Explicit On
Imports SULibrary
Imports SULibrary.modSUCRYPTO
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.clsContainer
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports Torravo

Friend Class clsBaixaLogicaSP
    ''' <summary>
    ''' Fixed width of DS_CHAVE values. Keys are left-padded with zeros to 50 characters both when
    ''' stored and when searched, so they compare as equal-length strings: "123" becomes 47 zeros
    ''' followed by "123", and a longer key keeps only its last 50 characters.
    ''' </summary>
    Private Const TAMANHO_CAMPO_CHAVE = 50
    ''' <summary>
    ''' Layout codes compared against the fk_tipo_layout parameters; they stay 0 until Inicializa
    ''' assigns 1 to 12.
    ''' </summary>
    Private FIELD_ATOS_NORMATIVOS As Int16
    Private FIELD_CARGO As Int16
    Private FIELD_FUNCAO As Int16
    Private FIELD_INDICADOR_CALCULO As Int16
    Private FIELD_QUADRO_PESSOAL As Int16
    Private FIELD_AGENTE_PUBLICO As Int16
    Private FIELD_APOSENTADO_PENSIONISTA As Int16
    Private FIELD_VERBAS_REMUNERATORIAS As Int16
    Private FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO As Int16
    Private FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO As Int16
    Private FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO As Int16
    Private FIELD_RESUMO_FOLHA As Int16
    Private FIELD_LOTACAO_AGENTES_PUBLICOS As Int16
    ''' <summary>
    ''' Values written to TP_DADO to tell normal rows from history rows; empty until Inicializa sets
    ''' "N" and "H".
    ''' </summary>
    Private FIELD_TIPO_DADO_NORMAL As String = ""
    Private FIELD_TIPO_DADO_HISTORICO As String = ""

    ''' <summary>
    ''' Rows of the previous competence ordered by DS_CHAVE; its current position is shared state
    ''' between EnviaDadoParaArquivo and VerificaRegistros.
    ''' </summary>
    Private FIELD_DADOS_COMP_ANTERIOR As clsContainer
    ''' <summary>
    ''' ID of the newest earlier TCE_BAIXA_LOGICA row for the layout, set by
    ''' BuscarDadosCompetenciaAnterior; VerificaRegistros raises critiques only for rows belonging
    ''' to this ID.
    ''' </summary>
    Private FIELD_ID_COMP_ANTERIOR As Int16
    ''' <summary>
    ''' Set per record by EnviaDadoParaArquivo when the key exists in the previous data; left
    ''' unchanged when there is no previous data at all.
    ''' </summary>
    Private FIELD_AchouConteudoAnterior As Boolean


    ''' <summary>
    ''' Read-only views of the codes assigned in Inicializa; they read 0 before it runs.
    ''' </summary>
    Public ReadOnly Property ATOS_NORMATIVOS As Int16
        Get
            ATOS_NORMATIVOS = FIELD_ATOS_NORMATIVOS
        End Get
    End Property
    Public ReadOnly Property APOSENTADO_PENSIONISTA As Int16
        Get
            APOSENTADO_PENSIONISTA = FIELD_APOSENTADO_PENSIONISTA
        End Get
    End Property
    Public ReadOnly Property VERBAS_REMUNERATORIAS As Int16
        Get
            VERBAS_REMUNERATORIAS = FIELD_VERBAS_REMUNERATORIAS
        End Get
    End Property
    Public ReadOnly Property FOLHA_ORDINARIA_AGENTE_PUBLICO As Int16
        Get
            FOLHA_ORDINARIA_AGENTE_PUBLICO = FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO
        End Get
    End Property
    Public ReadOnly Property FOLHA_SUPLEMENTAR_AGENTE_PUBLICO As Int16
        Get
            FOLHA_SUPLEMENTAR_AGENTE_PUBLICO = FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO
        End Get
    End Property
    Public ReadOnly Property PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO As Int16
        Get
            PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO = FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO
        End Get
    End Property
    Public ReadOnly Property RESUMO_FOLHA As Int16
        Get
            RESUMO_FOLHA = FIELD_RESUMO_FOLHA
        End Get
    End Property
    Public ReadOnly Property CARGO As Int16
        Get
            CARGO = FIELD_CARGO
        End Get
    End Property
    Public ReadOnly Property VERBAS As Int16
        Get
            VERBAS = FIELD_INDICADOR_CALCULO
        End Get
    End Property
    Public ReadOnly Property FUNCAO As Int16
        Get
            FUNCAO = FIELD_FUNCAO
        End Get
    End Property
    Public ReadOnly Property QUADRO_PESSOAL As Int16
        Get
            QUADRO_PESSOAL = FIELD_QUADRO_PESSOAL
        End Get
    End Property
    Public ReadOnly Property AGENTE_PUBLICO As Int16
        Get
            AGENTE_PUBLICO = FIELD_AGENTE_PUBLICO
        End Get
    End Property
    Public ReadOnly Property LOTACAO_AGENTES_PUBLICOS As Int16
        Get
            LOTACAO_AGENTES_PUBLICOS = FIELD_LOTACAO_AGENTES_PUBLICOS
        End Get
    End Property
    Public ReadOnly Property TIPO_DADO_NORMAL As String
        Get
            TIPO_DADO_NORMAL = FIELD_TIPO_DADO_NORMAL
        End Get
    End Property
    Public ReadOnly Property TIPO_DADO_HISTORICO As String
        Get
            TIPO_DADO_HISTORICO = FIELD_TIPO_DADO_HISTORICO
        End Get
    End Property
    ''' <summary>
    ''' The setter is private, so only SetDadosCompentenciaAnterior replaces the container.
    ''' </summary>
    Public Property DadosCompAnterior As clsContainer
        Get
            DadosCompAnterior = FIELD_DADOS_COMP_ANTERIOR
        End Get
        Private Set(ByVal vNewValue As clsContainer)
            FIELD_DADOS_COMP_ANTERIOR = vNewValue
        End Set
    End Property

    Public Property AchouConteudoAnterior As Boolean
        Get
            Return FIELD_AchouConteudoAnterior
        End Get
        Private Set(value As Boolean)
            FIELD_AchouConteudoAnterior = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before any other member: besides the layout codes it creates the container that
    ''' SetDadosCompentenciaAnterior empties with DeleteAll.
    ''' </summary>
    Public Sub Inicializa()
        FIELD_ATOS_NORMATIVOS = 1
        FIELD_CARGO = 2
        FIELD_FUNCAO = 3
        FIELD_QUADRO_PESSOAL = 4
        FIELD_AGENTE_PUBLICO = 5
        FIELD_LOTACAO_AGENTES_PUBLICOS = 6
        FIELD_APOSENTADO_PENSIONISTA = 7
        FIELD_VERBAS_REMUNERATORIAS = 8
        FIELD_FOLHA_ORDINARIA_AGENTE_PUBLICO = 9
        FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO = 10
        FIELD_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO = 11
        FIELD_RESUMO_FOLHA = 12
        FIELD_TIPO_DADO_NORMAL = "N"
        FIELD_TIPO_DADO_HISTORICO = "H"
        FIELD_DADOS_COMP_ANTERIOR = New clsContainer
    End Sub

    ''' <summary>
    ''' Creates the header row for a competence and returns its identity. CInt(True) gives -1, the
    ''' value the PodeGerar checks treat as sent, while Convert.ToInt32 stores the implantation flag
    ''' as 1 or 0. A failed insert throws with the ODBC message. The new ID must fit Int16, since
    ''' CShort overflows above 32767.
    ''' </summary>
    Public Function InsertBaixaLogica(pardtCompetencia As DateTime, parEnviado As Boolean, parFKTipoLayout As Int16, Optional implantacao As Boolean = False) As Int16
        Dim sSQL As String

        sSQL = vbCrLf & "INSERT INTO TCE_BAIXA_LOGICA(FK_TIPO_LAYOUT, IN_ENVIADO, DT_COMPETENCIA, IN_IMPLANTACAO)" &
            vbCrLf & "VALUES({0}, {1}, '{2}', {3})"

        sSQL = String.Format(sSQL, parFKTipoLayout, CInt(parEnviado), pardtCompetencia.ToString("yyyy-MM-dd"), Convert.ToInt32(implantacao))

        If Not supCreateRecordset(sSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbrirSomenteLeitura, glbPlataforma) Then
            Throw New Exception(glbMensagemErroODBC)
        End If

        ' @@IDENTITY returns the last identity generated on the connection, so this must run right
        ' after the insert with no other insert in between.
        sSQL = "Select @@IDENTITY As ID"

        With New clsContainer
            Call .LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
            InsertBaixaLogica = CShort(.Fields("ID").AsInteger)
        End With
    End Function

    ''' <summary>
    ''' Adds a supplementary row with in_Enviado 0 and returns its identity; when the insert reports
    ''' failure the function falls through and returns 0.
    ''' </summary>
    Public Function InsertBaixaLogica_Suplementar(parFKBaixaLogica As Integer, partpCalculo As Int16, parsqHabilitacao As Int16) As Int16
        Dim sSQL As String
        Dim oSuplementar As New clsContainer

        sSQL = "       INSERT INTO TCE_BAIXA_LOGICA_SUPLEMENTAR("
        sSQL = sSQL & "         FK_BAIXA_LOGICA "
        sSQL = sSQL & "         , TP_CALCULO, SQ_HABILITACAO, in_Enviado) "
        sSQL = sSQL & "         VALUES( "
        sSQL = sSQL & Val(parFKBaixaLogica)
        sSQL = sSQL & " ," & Val(partpCalculo)
        sSQL = sSQL & " ," & Val(parsqHabilitacao) & ",0)"

        ' Not applied to the Boolean result and compared with 0 is true when supCreateRecordset
        ' returned True, so the identity is read only after a successful insert.
        If (Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbrirSomenteLeitura, glbPlataforma)) = 0 Then
            sSQL = "Select @@IDENTITY As ID"
            With New clsContainer
                Call .LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
                Return CShort(.Fields("ID").AsInteger)
            End With
        End If


    End Function
    'verifica se existe a competencia que está sendo enviada
    Public Function ExisteCompetenciaAtual(parCompetenciaAtual As Date, parTipoLayout As Int16, Optional ByRef parIDBaixaLogica As Int16 = 0) As Boolean

        ' The date is sent as an #mm/dd/yyyy# literal. parIDBaixaLogica is reset to 0 so callers
        ' see 0 when nothing matches; otherwise it gets the first matching ID narrowed to Int16.
        Dim sSQL As String
        Dim oExiste As New clsContainer
        Dim sCompetencia As String

        sSQL = " Select ID FROM TCE_BAIXA_LOGICA"
        sCompetencia = "#" & Format6(parCompetenciaAtual, "mm/dd/yyyy", 0, 0) & "#"
        parIDBaixaLogica = 0
        ' testar se existe algum nivel da estrutura que esta sendo enviada
        sSQL = sSQL & " WHERE dt_competencia = " & sCompetencia
        sSQL = sSQL & "  And fk_tipo_layout = " & parTipoLayout
        oExiste.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        If oExiste.Count <> 0 Then
            parIDBaixaLogica = CShort(oExiste.Fields("ID").AsInteger)
        End If

        ExisteCompetenciaAtual = oExiste.Count <> 0
    End Function

    ''' <summary>
    ''' Same lookup as ExisteCompetenciaAtual, but it returns the ID as Int32 without narrowing, or
    ''' 0 when the competence and layout pair has no row.
    ''' </summary>
    Public Function RetornaIDCompetenciaAtual_Suplementar(parCompetenciaAtual As Date, parTipoLayout As Int16) As Int32
        'verifica se existe a competencia que está sendo enviada
        Dim sSQL As String
        Dim oExiste As New clsContainer
        Dim sCompetencia As String
        Dim IDBaixalogica As Int32

        sSQL = " Select ID FROM TCE_BAIXA_LOGICA"
        sCompetencia = "#" & Format6(parCompetenciaAtual, "mm/dd/yyyy", 0, 0) & "#"
        IDBaixalogica = 0
        ' testar se existe algum nivel da estrutura que esta sendo enviada
        sSQL = sSQL & " WHERE dt_competencia = " & sCompetencia
        sSQL = sSQL & "  And fk_tipo_layout = " & parTipoLayout
        oExiste.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        If oExiste.Count <> 0 Then
            IDBaixalogica = oExiste.Fields("ID").AsInteger
        End If

        Return IDBaixalogica

    End Function

    ''' <summary>
    ''' True when a supplementary row already exists for this header ID, calculation type and
    ''' habilitação sequence; Val turns each argument into a number before concatenation.
    ''' </summary>
    Public Function ExisteCompetenciaAtual_Suplementar(parFK_BAIXA_LOGICA As Integer, partpCalculo As Int16, parsqHabilitacao As Int16) As Boolean

        Dim sSQL As String
        Dim oExiste As New clsContainer
        sSQL = " Select ID FROM TCE_BAIXA_LOGICA_SUPLEMENTAR"

        ' testar se existe algum nivel da estrutura que esta sendo enviada
        sSQL = sSQL & " WHERE FK_BAIXA_LOGICA = " & Val(parFK_BAIXA_LOGICA)
        sSQL = sSQL & "  And TP_CALCULO = " & Val(partpCalculo)
        sSQL = sSQL & "  And SQ_HABILITACAO = " & Val(parsqHabilitacao)
        oExiste.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

        ExisteCompetenciaAtual_Suplementar = oExiste.Count <> 0
    End Function

    ''' <summary>
    ''' Stores one record of the current competence. The key is zero-padded by FormataChave so it
    ''' matches the keys PesquisaBinariaDadosCompAnterior builds. Single quotes are removed from the
    ''' content rather than doubled. The hash is taken from that stripped text, the same text
    ''' EnviaDadoParaArquivo hashes, so equal content gives equal DS_HASH values.
    ''' </summary>
    Public Function InsertBaixaLogicaDados(parFKBaixaLogica As Int16, parTpDados As String, parDsChave As String, parDsConteudo As String) As Boolean
        Dim sSQL As String
        Dim sChave As String
        Dim lInseriu As Boolean

        sSQL = "        INSERT INTO TCE_BAIXA_LOGICA_DADOS "
        sChave = FormataChave(parDsChave)

        lInseriu = False
        parDsConteudo = Replace(parDsConteudo, "'", "")
        sSQL = sSQL & "         (FK_BAIXA_LOGICA" &
                      "         ,TP_DADO" &
                      "         ,DS_CHAVE" &
                      "         ,DS_CONTEUDO" &
                      "         ,DS_HASH)" &
                      "      VALUES" &
                      "          (" & parFKBaixaLogica &
                      "          ,'" & Replace(parTpDados, "'", "''") & "'" &
                      "          ,'" & Replace(sChave, "'", "''") & "'" &
                      "          ,'" & parDsConteudo & "'" &
                      "          ,'" & BuscarHashConteudo(parDsConteudo) & "')"

        ' True only when supCreateRecordset reports success, by the same test as in
        ' InsertBaixaLogica_Suplementar.
        If (Not supCreateRecordset(sSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbrirSomenteLeitura, glbPlataforma)) = 0 Then
            lInseriu = True
        End If

        InsertBaixaLogicaDados = lInseriu
    End Function
    ''' <summary>
    ''' Turns a ';'-separated record into a '|'-separated one so VerificaRegistros can split it. For
    ''' ATOS_NORMATIVOS only the first three and the last two separators change, keeping any ';'
    ''' between them inside one item: "a;b;c;d;e;f;g" becomes "a|b|c|d;e|f|g". Other layouts replace
    ''' every ';'.
    ''' </summary>
    Public Function ConverterConteudo(parTipoLayout As Int16, parConteudo As String) As String
        Dim iPosicao As Int16
        Dim iI As Int16
        Dim sConteudo As String
        sConteudo = parConteudo

        If parTipoLayout = ATOS_NORMATIVOS Then
            sConteudo = Replace(sConteudo, ";", "|", 1, 3)
            iI = 1

            ' Each pass replaces the last remaining ';'. ATOS_NORMATIVOS content needs at least
            ' five ';'; with fewer, InStrRev returns 0 and Mid gets a length of -1, which raises
            ' an error.
            Do While iI <= 2
                iPosicao = CType(InStrRev(sConteudo, ";"), Int16)
                sConteudo = Mid(sConteudo, 1, iPosicao - 1) & "|" & Mid(sConteudo, iPosicao + 1, Len6(sConteudo) - iPosicao)
                iI = iI + 1
            Loop
        Else
            sConteudo = Replace(sConteudo, ";", "|")
        End If

        ConverterConteudo = sConteudo
    End Function


    ''' <summary>
    ''' Compares the current record field by field with the previous-competence row that
    ''' EnviaDadoParaArquivo left selected, and writes a critique row for each difference. parCampos
    ''' is a list of field names each ending in ';'; a final name without ';' is not processed.
    ''' Example: parCampos "NOME;CPF;", current "Ana;123" and previous "Ana;456" give one critique
    ''' for CPF, 456 before and 123 after.
    ''' </summary>
    Public Function VerificaRegistros(parIDBaixaLogica As Int16, parTipoLayout As Int16, parChave As String,
                                      parCampos As String, parConteudoAtual As String) As Boolean

        Dim sChave As String = ""
        Dim sCampos As String = ""
        Dim sComparaCampoAtual As String = ""
        Dim sComparaCampoAnterior As String = ""
        Dim sItemAtual As String = ""
        Dim sItemAnterior As String = ""
        Dim iPosicao As Int16

        VerificaRegistros = AchouConteudoAnterior
        ' Without a previous match there is nothing to compare, so the result is False and no
        ' critique is written; with a match it is True unless the lotação case below clears it.
        If AchouConteudoAnterior Then
            sComparaCampoAtual = ConverterConteudo(parTipoLayout, parConteudoAtual)
            ' DS_CONTEUDO comes from the container's current row, so this depends on the position
            ' left by the last successful binary search.
            sComparaCampoAnterior = ConverterConteudo(parTipoLayout, DadosCompAnterior.FieldByName("DS_CONTEUDO").AsString)

            If parCampos <> "" And sComparaCampoAtual <> "" And sComparaCampoAnterior <> "" Then
                sCampos = parCampos

                ' Each pass takes the next field name and pops the next item from both records in
                ' step; once a record runs out, its items are empty strings and are compared as
                ' such.
                Do While InStr(sCampos, ";") > 0
                    iPosicao = CType(InStr(sCampos, ";"), Int16)
                    sChave = Mid(sCampos, 1, iPosicao - 1)
                    sCampos = Mid(sCampos, iPosicao + 1, Len6(sCampos) - iPosicao)

                    'Quebra o restante em cada item
                    sItemAtual = ""
                    iPosicao = CType(InStr(sComparaCampoAtual, "|"), Int16)

                    If iPosicao > 0 Then
                        sItemAtual = Mid(sComparaCampoAtual, 1, iPosicao - 1)
                        sComparaCampoAtual = Mid(sComparaCampoAtual, iPosicao + 1, Len6(sComparaCampoAtual) - iPosicao)
                    Else
                        If sComparaCampoAtual <> "" Then
                            sItemAtual = sComparaCampoAtual
                            sComparaCampoAtual = ""
                        End If
                    End If

                    sItemAnterior = ""
                    iPosicao = CType(InStr(sComparaCampoAnterior, "|"), Int16)
                    If iPosicao > 0 Then
                        sItemAnterior = Mid(sComparaCampoAnterior, 1, iPosicao - 1)
                        sComparaCampoAnterior = Mid(sComparaCampoAnterior, iPosicao + 1, Len6(sComparaCampoAnterior) - iPosicao)
                    Else
                        If sComparaCampoAnterior <> "" Then
                            sItemAnterior = sComparaCampoAnterior
                            sComparaCampoAnterior = ""
                        End If
                    End If

                    ' The FK test limits critiques to rows from the immediately previous
                    ' competence. For AGENTE_PUBLICO the container also holds older rows (see
                    ' BuscarDadosCompetenciaAnterior), and differences against those are ignored.
                    If (sItemAtual <> sItemAnterior) And (DadosCompAnterior.FieldByName("FK_BAIXA_LOGICA").AsInteger = FIELD_ID_COMP_ANTERIOR) Then
                        If parTipoLayout = Me.LOTACAO_AGENTES_PUBLICOS Then
                            'Lotação de agentes públicos tem que enviar todas as lotacoes
                            VerificaRegistros = False
                        Else
                            'Nao achou registros insere a critica
                            InsertBaixaLogicaCritica(parIDBaixaLogica, parChave, sChave, sItemAnterior, sItemAtual)
                        End If
                    End If
                Loop
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes one changed-field row. The key is stored with ';' appended, each text value has its
    ''' quotes doubled, and the result is whatever supExecutaSQL reports.
    ''' </summary>
    Public Function InsertBaixaLogicaCritica(parIDBaixaLogica As Int16, parChave As String, parCampo As String, parConteudoAnterior As String, parConteudoAtual As String) As Boolean
        Dim sSQL As String

        sSQL = "        INSERT INTO TCE_BAIXA_LOGICA_CRITICA " &
        "          (ID_TCE_BAIXA_LOGICA," &
        "           CHAVE," &
        "           CAMPO_ALTERADO," &
        "           CONTEUDO_ANTERIOR," &
        "           CONTEUDO_ATUAL)" &
        "      VALUES" &
        "          (" & parIDBaixaLogica &
        "          ,'" & Replace(parChave, "'", "''") & ";'" &
        "          ,'" & Replace(parCampo, "'", "''") & "'" &
        "          ,'" & Replace(parConteudoAnterior, "'", "''") & "'" &
        "          ,'" & Replace(parConteudoAtual, "'", "''") & "')"
        InsertBaixaLogicaCritica = supExecutaSQL(sSQL, 0, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' True when the COUNT query returns a positive number of critiques for the header ID.
    ''' </summary>
    Public Function ExisteBaixaLogicaCritica(parIDBaixaLogica As Int16) As Boolean
        Dim sSQL As String
        Dim oCriticas As New clsContainer
        sSQL = "SELECT COUNT(1) as CRITICAS FROM TCE_BAIXA_LOGICA_CRITICA WHERE ID_TCE_BAIXA_LOGICA = " & parIDBaixaLogica
        ExisteBaixaLogicaCritica = False
        oCriticas.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        If oCriticas.Count <> 0 Then
            If oCriticas.Fields("CRITICAS").AsInteger > 0 Then
                ExisteBaixaLogicaCritica = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Blocks regenerating a competence already marked sent. Only the first returned row is
    ''' inspected: IN_ENVIADO = -1 sets the message and returns False, while no row or any other
    ''' value returns True.
    ''' </summary>
    Private Function PodeGerarCompetenciaAtual(parCompetenciaAtual As Date, parTipoLayout As Int16, ByRef parMemErro As String) As Boolean
        Dim sSQL As String
        Dim oDados As New clsContainer
        Dim sCompetencia As String

        sSQL = ""
        sCompetencia = "#" & Format6(parCompetenciaAtual, "mm/dd/yyyy", 0, 0) & "#"
        ' For FOLHA_SUPLEMENTAR_AGENTE_PUBLICO the status is read from the supplementary rows,
        ' matched through HABILITACAOCALCULO and, for TP_CALCULO 2, through FICHAFINANCEIRA.
        If parTipoLayout = FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO Then
            'Se o arquivo de folha suplementar não tiver sido gerado, verifica se já foi enviado
            sSQL = "  SELECT TBLS.IN_ENVIADO, TBL.DT_COMPETENCIA FROM TCE_BAIXA_LOGICA TBL"
            sSQL = sSQL & " INNER JOIN TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS ON (TBLS.FK_BAIXA_LOGICA = TBL.ID) "
            sSQL = sSQL & " RIGHT JOIN HABILITACAOCALCULO HC ON (HC.DTCOMPETENCIA = TBL.DT_COMPETENCIA AND HC.SQHABILITACAO = TBLS.SQ_HABILITACAO AND HC.TPCALCULO = TBL.FK_TIPO_LAYOUT)"
            sSQL = sSQL & "   WHERE dt_competencia = " & sCompetencia
            sSQL = sSQL & "     AND fk_tipo_layout = " & parTipoLayout
            sSQL = sSQL & "     AND TBLS.IN_ENVIADO = 0"
            sSQL = sSQL & " Union"
            sSQL = sSQL & " SELECT TBLS.IN_ENVIADO,"
            sSQL = sSQL & "        TBL.dt_competencia"
            sSQL = sSQL & " FROM   TCE_BAIXA_LOGICA TBL"
            sSQL = sSQL & "        INNER JOIN TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS"
            sSQL = sSQL & "                ON ( TBLS.FK_BAIXA_LOGICA = TBL.ID )"
            sSQL = sSQL & "        RIGHT JOIN FICHAFINANCEIRA FF"
            sSQL = sSQL & "                ON ( FF.DTCOMPETENCIA = TBL.DT_COMPETENCIA"
            sSQL = sSQL & "                     AND FF.SQHABILITACAO = TBLS.SQ_HABILITACAO"
            sSQL = sSQL & "                     AND FF.TPCALCULO = TBLS.TP_CALCULO  )"
            sSQL = sSQL & " WHERE  TBL.dt_competencia = " & sCompetencia
            sSQL = sSQL & "        AND fk_tipo_layout = " & parTipoLayout
            sSQL = sSQL & "        AND TBLS.TP_CALCULO = 2 "
            sSQL = sSQL & "        AND TBLS.IN_ENVIADO = 0 "
            sSQL = sSQL & " ORDER BY dt_competencia DESC "
        Else
            ' testar se existe algum nivel da estrutura que esta sendo enviada
            sSQL = "           SELECT IN_ENVIADO FROM TCE_BAIXA_LOGICA"
            sSQL = sSQL & "   WHERE dt_competencia = " & sCompetencia
            sSQL = sSQL & "     AND fk_tipo_layout = " & parTipoLayout
        End If

        oDados.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
        If oDados.Count = 0 Then
            'Não tem registros enviados, pode gerar o arquivo
            PodeGerarCompetenciaAtual = True
        Else
            If oDados.Fields("IN_ENVIADO").AsInteger = -1 Then
                'A competencia já foi enviada, não pode gerar
                PodeGerarCompetenciaAtual = False
                parMemErro = "A competência " & Format6(parCompetenciaAtual, "mm/yyyy", 0, 0) & " já foi enviada. "
            Else
                'Pode gerar o arquivo
                PodeGerarCompetenciaAtual = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Decides whether the file for a competence may be produced. The current competence must not
    ''' be sent yet, and the newest earlier competence of the layout must be sent and recent enough.
    ''' Any error text is returned through parMemErro.
    ''' </summary>
    Public Function PodeGerarArquivo(parCompetenciaAtual As Date, parTipoLayout As Int16, ByRef parMemErro As String) As Boolean
        Dim sSQL As String
        Dim sCompetencia As String
        Dim oDados As New clsContainer

        sSQL = ""

        ' When the current competence is already sent, its message is kept and no further check
        ' runs.
        If PodeGerarCompetenciaAtual(parCompetenciaAtual, parTipoLayout, parMemErro) = False Then
            PodeGerarArquivo = False
        Else
            sCompetencia = "#" & Format6(parCompetenciaAtual, "mm/dd/yyyy", 0, 0) & "#"
            If parTipoLayout = FIELD_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO Then
                'Se o arquivo de folha suplementar não tiver sido gerado, verifica se já foi enviado
                sSQL = "  SELECT TBLS.IN_ENVIADO, TBL.DT_COMPETENCIA FROM TCE_BAIXA_LOGICA TBL"
                sSQL = sSQL & " INNER JOIN TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS ON (TBLS.FK_BAIXA_LOGICA = TBL.ID) "
                sSQL = sSQL & " RIGHT JOIN HABILITACAOCALCULO HC ON (HC.DTCOMPETENCIA = TBL.DT_COMPETENCIA AND HC.SQHABILITACAO = TBLS.SQ_HABILITACAO AND HC.TPCALCULO = TBL.FK_TIPO_LAYOUT)"
                ' Same union as in PodeGerarCompetenciaAtual, but for dates before the current
                ' competence.
                sSQL = sSQL & "   WHERE dt_competencia < " & sCompetencia
                sSQL = sSQL & "     AND fk_tipo_layout = " & parTipoLayout
                sSQL = sSQL & "     AND TBLS.IN_ENVIADO = 0"
                sSQL = sSQL & " Union"
                sSQL = sSQL & " SELECT TBLS.IN_ENVIADO,"
                sSQL = sSQL & "        TBL.dt_competencia"
                sSQL = sSQL & " FROM   TCE_BAIXA_LOGICA TBL"
                sSQL = sSQL & "        INNER JOIN TCE_BAIXA_LOGICA_SUPLEMENTAR TBLS"
                sSQL = sSQL & "                ON ( TBLS.FK_BAIXA_LOGICA = TBL.ID )"
                sSQL = sSQL & "        RIGHT JOIN FICHAFINANCEIRA FF"
                sSQL = sSQL & "                ON ( FF.DTCOMPETENCIA = TBL.DT_COMPETENCIA"
                sSQL = sSQL & "                     AND FF.SQHABILITACAO = TBLS.SQ_HABILITACAO"
                sSQL = sSQL & "                     AND FF.TPCALCULO = TBLS.TP_CALCULO  )"
                sSQL = sSQL & " WHERE  TBL.dt_competencia < " & sCompetencia
                sSQL = sSQL & "        AND fk_tipo_layout = " & parTipoLayout
                sSQL = sSQL & "        AND TBLS.TP_CALCULO = 2"
                sSQL = sSQL & "        AND TBLS.IN_ENVIADO = 0"
                sSQL = sSQL & " ORDER BY dt_competencia DESC "

            Else
                ' testar se existe algum nivel da estrutura que esta sendo enviada
                sSQL = "           SELECT IN_ENVIADO,DT_COMPETENCIA FROM TCE_BAIXA_LOGICA"
                sSQL = sSQL & "   WHERE dt_competencia <" & sCompetencia
                sSQL = sSQL & "     AND fk_tipo_layout = " & parTipoLayout
                sSQL = sSQL & " ORDER BY dt_competencia DESC "

            End If

            oDados.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)
            ' No earlier competence means this is the first load for the layout, which is allowed.
            If oDados.Count = 0 Then
                'Não tem registros enviados, pode gerar o arquivo
                PodeGerarArquivo = True
            Else
                ' Rows are ordered by date descending, so the first row is the newest earlier
                ' competence.
                oDados.MoveFirst()
                If oDados.Fields("IN_ENVIADO").AsInteger = -1 Then

                    ' Number of months back the newest sent competence may lie: one normally, four
                    ' for QUADRO_PESSOAL.
                    Dim iRetrocesso As Int16
                    iRetrocesso = -1

                    If (parTipoLayout = FIELD_QUADRO_PESSOAL) Then
                        'Carga começou a ser enviada a partir Agosto/2009

                        iRetrocesso = -4
                    End If
                    ' YYYYMM strings of equal length compare in date order. Example: current
                    ' 05/2020, newest sent 03/2020, two earlier rows: "202003" < "202004", so it
                    ' returns False with "A competência 04/2020 não foi enviada.". With
                    ' iRetrocesso -4 the limit is 01/2020 and 03/2020 passes. With only one
                    ' earlier row the gap is not enforced.
                    If (Format6(oDados.Fields("dt_Competencia").AsDate, "YYYYMM", 0, 0) < Format6(DateAdd6("M", iRetrocesso, parCompetenciaAtual), "YYYYMM", 0, 0)) And oDados.Count > 1 Then
                        'Não enviou uma competencia, não pode enviar
                        parMemErro = "A competência " & Format6(DateAdd6("M", iRetrocesso, parCompetenciaAtual), "mm/yyyy", 0, 0) & " não foi enviada."

                        PodeGerarArquivo = False
                    Else
                        'A competencia anterior foi enviada, pode mandar
                        PodeGerarArquivo = True
                    End If
                Else
                    'A competencia não foi enviada
                    'O programa não permite enviar uma competencia posterior enquanto não enviar a anterior
                    PodeGerarArquivo = False
                    ' The newest earlier competence exists but is not marked sent, so the message
                    ' names its month.
                    parMemErro = "A competência " & Format6(oDados.Fields("DT_COMPETENCIA").AsDate, "mm/yyyy", 0, 0) & " não foi enviada."
                    PodeGerarArquivo = False

                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads the rows the current competence is compared with. The first query finds the ID of the
    ''' newest earlier competence of the layout and keeps it in FIELD_ID_COMP_ANTERIOR. For layout
    ''' 5, the AGENTE_PUBLICO code, rows of that ID and every lower ID are read; other layouts read
    ''' only that ID. Ordering by DS_CHAVE is what the binary search needs, and within one key the
    ''' newest load comes first.
    ''' </summary>
    Private Function BuscarDadosCompetenciaAnterior(parCompetenciaAtual As Date, parTipoLayout As Int16, parTpDado As String) As clsContainer
        Dim sSQL As String
        Dim iCompetenciaAnterior As Int16
        Dim oDados As New clsContainer
        Dim sCompetencia As String

        sSQL = "              SELECT TOP 1 ID FROM TCE_BAIXA_LOGICA"
        sCompetencia = "#" & Format6(parCompetenciaAtual, "mm/dd/yyyy", 0, 0) & "#" 'Formata para o access
        sSQL = sSQL & "      WHERE dt_competencia < " & sCompetencia
        sSQL = sSQL & "        AND fk_tipo_layout = " & parTipoLayout
        sSQL = sSQL & "   ORDER BY dt_competencia DESC"
        iCompetenciaAnterior = CShort(supValorSQL(sSQL, 0, glbDatabaseEmpresaODBC, "ID", 0))

        sSQL = "          SELECT D.ID,"
        sSQL = sSQL & "        D.FK_BAIXA_LOGICA,"
        sSQL = sSQL & "        D.TP_DADO,DS_CHAVE,"
        sSQL = sSQL & "        D.DS_HASH, "
        ' The cast returns DS_CONTEUDO as VARCHAR(2000), so longer contents come back cut to 2000
        ' characters before being compared.
        sSQL = sSQL & "        CAST(D.DS_CONTEUDO AS VARCHAR(2000)) DS_CONTEUDO "
        sSQL = sSQL & "   FROM TCE_BAIXA_LOGICA_DADOS D, TCE_BAIXA_LOGICA M"
        sSQL = sSQL & "  WHERE D.FK_BAIXA_LOGICA " & If(parTipoLayout <> 5, " = ", " <= ") & iCompetenciaAnterior
        sSQL = sSQL & "    AND D.TP_DADO = '" & Replace(parTpDado, "'", "''") & "'"
        sSQL = sSQL & "    AND M.ID = D.FK_BAIXA_LOGICA AND M.FK_TIPO_LAYOUT = " & parTipoLayout & " AND DT_COMPETENCIA < " & sCompetencia
        sSQL = sSQL & "  ORDER BY D.DS_CHAVE, D.FK_BAIXA_LOGICA DESC "
        oDados.LoadFromSQL(sSQL, glbDatabaseEmpresaODBC, 0, False)

        BuscarDadosCompetenciaAnterior = oDados
        FIELD_ID_COMP_ANTERIOR = iCompetenciaAnterior
    End Function

    ''' <summary>
    ''' Removes every data row stored under the given header ID.
    ''' </summary>
    Public Sub DeletaBaixaLogicaDados(parIDBaixaLogica As Int16)
        supExecutaSQL("DELETE TCE_BAIXA_LOGICA_DADOS WHERE FK_BAIXA_LOGICA = " & parIDBaixaLogica, 0, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Removes every critique stored under the given header ID.
    ''' </summary>
    Public Sub DeletaBaixaLogicaCritica(parIDBaixaLogica As Int16)
        supExecutaSQL("DELETE TCE_BAIXA_LOGICA_CRITICA WHERE ID_TCE_BAIXA_LOGICA = " & parIDBaixaLogica, 0, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Refreshes the previous-competence container for a layout and data type, with CStr applied to
    ''' parTipDadoArquivo. DeleteAll needs the container created by Inicializa, so calling this
    ''' before it or after Finaliza fails on Nothing.
    ''' </summary>
    Public Sub SetDadosCompentenciaAnterior(parCompetenciaAtual As Date, parTipoLayout As Int16, parTipDadoArquivo As Object)
        DadosCompAnterior.DeleteAll()
        DadosCompAnterior = BuscarDadosCompetenciaAnterior(parCompetenciaAtual, parTipoLayout, CStr(parTipDadoArquivo))
        DadosCompAnterior.MoveFirst()
    End Sub

    ''' <summary>
    ''' Binary search over the 1-based rows of DadosCompAnterior by padded DS_CHAVE. On success it
    ''' returns True and leaves Index on the matching row for EnviaDadoParaArquivo and
    ''' VerificaRegistros; otherwise it returns False with Index on the last probed row. StrComp
    ''' must order keys the way the query's ORDER BY DS_CHAVE does, or present keys can be missed.
    ''' </summary>
    Private Function PesquisaBinariaDadosCompAnterior(parProcura As String) As Boolean
        Dim iInicio As Integer
        Dim iFim As Integer

        iInicio = 1
        iFim = DadosCompAnterior.Count
        Dim parCompara As String = ""
        parProcura = Right(String6(TAMANHO_CAMPO_CHAVE, "0") & parProcura, TAMANHO_CAMPO_CHAVE)

        Do While iInicio <= iFim
            ' The / operator gives a Double and CType rounds .5 to the even integer: (1+4)/2 = 2.5
            ' becomes 2 and (2+5)/2 = 3.5 becomes 4, both inside iInicio..iFim.
            DadosCompAnterior.Index = CType((iInicio + iFim) / 2, Integer)
            parCompara = DadosCompAnterior.Fields("DS_CHAVE").AsString

            If StrComp(parProcura, parCompara) = 0 Then
                PesquisaBinariaDadosCompAnterior = True
                Exit Do
            Else

                If StrComp(parProcura, parCompara) > 0 Then
                    'O elemento que está procurando está no intervalo superior
                    iInicio = DadosCompAnterior.Index + 1
                Else
                    'O elemento que está procurando está no intervalo inferior
                    iFim = DadosCompAnterior.Index - 1
                End If
            End If
        Loop

    End Function

    ''' <summary>
    ''' Same padding as the search key: zeros on the left, last 50 characters kept.
    ''' </summary>
    Private Function FormataChave(parString As String) As String
        FormataChave = Right(String6(TAMANHO_CAMPO_CHAVE, "0") & parString, TAMANHO_CAMPO_CHAVE)
    End Function

    ''' <summary>
    ''' Decides whether a record goes into the file; with no previous data every record is sent.
    ''' Otherwise the record is skipped only when its key exists, the stored hash equals the hash of
    ''' the quote-stripped content, and the stored TP_DADO matches. Example: same key, content and
    ''' type "N" gives False; changed content gives True, with AchouConteudoAnterior True for
    ''' VerificaRegistros.
    ''' </summary>
    Public Function EnviaDadoParaArquivo(parChave As String, parTipDadoArquivo As String, parDadoArquivo As String) As Boolean
        'Envia apenas os registros que foram incluidos ou alterados na competencia atual
        Dim sHash As String
        Dim lHash As Boolean


        If DadosCompAnterior.Count = 0 Then
            'Não teve nenhuma competencia anterior, mandará todos os dados no arquivo
            EnviaDadoParaArquivo = True
        Else
            'Achou informações
            EnviaDadoParaArquivo = True
            DadosCompAnterior.MoveFirst()
            ' Quotes are stripped as InsertBaixaLogicaDados does before hashing; otherwise stored
            ' and computed hashes would differ for content containing quotes.
            parDadoArquivo = Replace(parDadoArquivo, "'", "")

            sHash = BuscarHashConteudo(parDadoArquivo)
            ' Reset per record so a match from the previous call does not carry over.
            AchouConteudoAnterior = False
            If PesquisaBinariaDadosCompAnterior(parChave) Then
                'A competencia anterior e a atual possuem a mesma chave
                AchouConteudoAnterior = True

                'Faz a comparação entre o hash para saber se deve enviar ou não as informações
                lHash = DadosCompAnterior.Fields("DS_HASH").AsString = sHash
                If lHash And (DadosCompAnterior.Fields("TP_DADO").AsString = parTipDadoArquivo) Then
                    EnviaDadoParaArquivo = False
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Produces the text stored in DS_HASH and compared in EnviaDadoParaArquivo; the argument is
    ''' untyped and converted with CStr.
    ''' </summary>
    Private Function BuscarHashConteudo(parConteudo) As String
        BuscarHashConteudo = supComputaSHA1(CStr(parConteudo))
    End Function
    ''' <summary>
    ''' Returns, as text, the most recent competence marked sent (-1) for the layout named
    ''' parLayout, or an empty string when the query fails or finds nothing. The name is written in
    ''' double quotes, with supDuplicaAspas doubling any quotes inside it.
    ''' </summary>
    Public Function BaixaLogicaPrimeiraData(parLayout As String) As String
        Dim sSQL As String
        Dim oRs As DAORecordset

        sSQL = "Select Top 1 B.DT_COMPETENCIA as DT_COMPETENCIA From TCSP_TIPO_LAYOUT L"
        sSQL = sSQL & " INNER JOIN TCE_BAIXA_LOGICA B ON (B.FK_TIPO_LAYOUT = L.ID And B.IN_ENVIADO = -1)"
        sSQL = sSQL & " And L.NM_LAYOUT = """ & supDuplicaAspas(parLayout) & """"
        sSQL = sSQL & " Order By B.DT_COMPETENCIA DESC"

        BaixaLogicaPrimeiraData = ""
        If Not supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, AbrirSoLeitura, glbPlataforma, oRs) Then
            BaixaLogicaPrimeiraData = ""
            Exit Function
        End If

        If Not oRs.EOF Then
            ' CStr converts the date using the current culture's format.
            BaixaLogicaPrimeiraData = CStr(oRs("dt_competencia").Value)
        End If
        oRs.Close()

    End Function

    ''' <summary>
    ''' Releases the container; Inicializa must run again before SetDadosCompentenciaAnterior or
    ''' EnviaDadoParaArquivo is used.
    ''' </summary>
    Public Sub Finaliza()

        FIELD_DADOS_COMP_ANTERIOR = Nothing


    End Sub
End Class
