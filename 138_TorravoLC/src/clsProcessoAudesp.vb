' Keeps one PROCESSOAUDESP row in memory and reads, inserts, updates and deletes it, together with
' six detail objects keyed by that row's PKID. Inicializa loads the row by year, process type,
' number, modality and management unit, or prepares a blank buffered row when none exists. The
' many properties read and write that single buffered row, and Grava turns it into one UPDATE or
' INSERT before saving the detail objects and the linked AUDESP_SEQUENCIA prefix. Exclui removes
' the details first and the row last. SugereTipoAjusteAdjudicacao compares the summed winning
' proposals against thresholds from VALORLICITACAO and stores the resulting adjustment type
' through Grava.
Imports SULibrary
Imports [AS].Comum

''' <summary>
''' Each instance holds at most one record at a time; calling Inicializa again reloads the buffer
''' and clears the cached adjudicated total, so one instance can be reused for another process.
''' </summary>
Public Class clsProcessoAudesp


    ''' <summary>
    ''' Linked licitation process, loaded by InicializaPorID from the ID_PROCESSO_LICITATORIO column
    ''' when Inicializa loads the detail objects. Grava, SugereTipoAjusteAdjudicacao and the
    ''' cProcesso property all use this same instance.
    ''' </summary>
    Private glfProcesso As New clsProcessoLicitatorio
    ''' <summary>
    ''' Row buffer behind almost every property; it holds either the row returned by the SELECT in
    ''' Inicializa or the blank row inserted there when nothing matched. Grava builds its SQL from
    ''' this buffer.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Set only by Inicializa: True when the SELECT returned a row, False when a blank row had to
    ''' be inserted. A new instance starts as not found, so EOF is True until a load succeeds.
    ''' </summary>
    Private glfProcessoEncontrado As Boolean = False
    ''' <summary>
    ''' The six detail objects below are created empty, loaded with this record's PKID in
    ''' Inicializa, saved after the main row in Grava and deleted before it in Exclui.
    ''' </summary>
    Private glfProcessoAudesp_Recursos As New clsProcessoAudesp_Recursos
    Private glfProcessoAudesp_Veiculos As New clsProcessoAudesp_Veiculos
    Private glfProcessoAudesp_Licitantes As New clsProcessoAudesp_Licitantes
    Private glfProcessoAudesp_Atestado As New clsProcessoAudesp_Atestado
    Private glfProcessoAudesp_IndicesEcon As New clsProcessoAudesp_IndicesEcon
    Private glfProcessoAudesp_Julgamento As New clsProcessoAudesp_Julgamento
    ''' <summary>
    ''' Cache for the single-row SUM query in ConsultaValorTotalAdjudicado; Inicializa empties it so
    ''' the total is recomputed for whatever process is loaded next.
    ''' </summary>
    Private glfFornecedorAdj As New clsContainer

    ''' <summary>
    ''' Propriedade para retornar se o Processo Audesp foi encontrado.
    ''' </summary>
    Public ReadOnly Property EOF As Boolean
        Get
            ' True both before any Inicializa call and after one that found no row, which is when
            ' Grava will INSERT instead of UPDATE.
            EOF = Not (glfProcessoEncontrado)
        End Get
    End Property


    ''' <summary>
    ''' Key of the loaded row. Grava treats a positive value as an existing record to UPDATE and
    ''' anything else as a new one to INSERT, and the detail objects receive this value as their
    ''' parent key.
    ''' </summary>
    Public ReadOnly Property PKID As Integer
        Get
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para retornar o codigo da unidade gestora
    ''' </summary>
    Public ReadOnly Property CD_UG As Integer
        Get
            ' Key column, written only by Inicializa when it prepares a new row. Grava sends it in
            ' the INSERT column list but never in the UPDATE, so a loaded record keeps its
            ' management unit.
            CD_UG = glfDados.FieldByName("CD_UG").AsInteger
        End Get

    End Property


    ''' <summary>
    ''' Propriedade para retornar o numero do Processo Licitatório
    ''' </summary>
    Public ReadOnly Property NR_PROCESSO As Integer
        Get
            ' Part of the lookup key; like the other key properties it is read-only here, placed
            ' in the INSERT and left out of the UPDATE's SET list.
            NR_PROCESSO = glfDados.FieldByName("NR_PROCESSO").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para retornar o ano do Processo Licitatório
    ''' </summary>
    Public ReadOnly Property DT_ANO_PROCESSO As Int16
        Get
            ' The field is read as an integer and returned as Int16, so a value above 32767 in the
            ' column fails on the narrowing conversion.
            DT_ANO_PROCESSO = glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para retornar o tipo de processo
    ''' </summary>
    Public ReadOnly Property CD_TIPO_PROCESSO As Int16
        Get
            ' A value of 3 is one of the conditions that sends Grava into the branch that can
            ' create a new AUDESP_SEQUENCIA prefix.
            CD_TIPO_PROCESSO = glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para retornar o tipo de modalidade
    ''' </summary>
    Public ReadOnly Property CD_TIPO_MODALIDADE As Int16
        Get
            ' Key column kept only in the WHERE of Inicializa and in the INSERT; Grava's UPDATE
            ' never changes it.
            CD_TIPO_MODALIDADE = glfDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para retornar o Processo
    ''' </summary>
    Public Property cProcesso As clsProcessoLicitatorio
        Get
            ' Returns the same object that Inicializa loads, not a copy, so changes made through
            ' it are seen by Grava and SugereTipoAjusteAdjudicacao.
            cProcesso = glfProcesso
        End Get
        Set(Value As clsProcessoLicitatorio)
            ' Replacing the object affects later calls: Grava checks it against Nothing before
            ' reading ProcessoComplemento, while Inicializa and SugereTipoAjusteAdjudicacao use it
            ' without that check.
            glfProcesso = Value
        End Set
    End Property


    ''' <summary>
    ''' The flag properties from here on are plain strings with no validation; whatever is assigned
    ''' is sent as a string literal in both the UPDATE and the INSERT in Grava.
    ''' </summary>
    Public Property FL_INICIAIS_ENVIAR_AUDESP As String
        Get
            FL_INICIAIS_ENVIAR_AUDESP = glfDados.FieldByName("FL_INICIAIS_ENVIAR_AUDESP").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_INICIAIS_ENVIAR_AUDESP").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Group of FL_TI_ flags stored in the buffered row; each one is read when selected in
    ''' Inicializa and written back by Grava in both branches.
    ''' </summary>
    Public Property FL_TI_FINALIDADEEQUIPAMENTO As String
        Get
            FL_TI_FINALIDADEEQUIPAMENTO = glfDados.FieldByName("FL_TI_FINALIDADEEQUIPAMENTO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_FINALIDADEEQUIPAMENTO").AsString = Value
        End Set
    End Property


    Public Property FL_TI_COMPATIBILIDADEPCESISTEMAS As String
        Get
            FL_TI_COMPATIBILIDADEPCESISTEMAS = glfDados.FieldByName("FL_TI_COMPATIBILIDADEPCESISTEMAS").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_COMPATIBILIDADEPCESISTEMAS").AsString = Value
        End Set
    End Property


    Public Property FL_TI_SUBSTITUICAOEQUIP As String
        Get
            FL_TI_SUBSTITUICAOEQUIP = glfDados.FieldByName("FL_TI_SUBSTITUICAOEQUIP").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_SUBSTITUICAOEQUIP").AsString = Value
        End Set
    End Property


    Public Property FL_TI_PEDIDONOMESMARCAS As String
        Get
            FL_TI_PEDIDONOMESMARCAS = glfDados.FieldByName("FL_TI_PEDIDONOMESMARCAS").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_PEDIDONOMESMARCAS").AsString = Value
        End Set
    End Property


    Public Property FL_TI_DESCRICAOTECNICA As String
        Get
            FL_TI_DESCRICAOTECNICA = glfDados.FieldByName("FL_TI_DESCRICAOTECNICA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_DESCRICAOTECNICA").AsString = Value
        End Set
    End Property


    Public Property FL_TI_SOFTWAREPROPRIETARIO As String
        Get
            FL_TI_SOFTWAREPROPRIETARIO = glfDados.FieldByName("FL_TI_SOFTWAREPROPRIETARIO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_SOFTWAREPROPRIETARIO").AsString = Value
        End Set
    End Property


    Public Property FL_TI_MANUAISEMPORTUGUES As String
        Get
            FL_TI_MANUAISEMPORTUGUES = glfDados.FieldByName("FL_TI_MANUAISEMPORTUGUES").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_MANUAISEMPORTUGUES").AsString = Value
        End Set
    End Property


    Public Property FL_TI_CERTIFICADOANATEL As String
        Get
            FL_TI_CERTIFICADOANATEL = glfDados.FieldByName("FL_TI_CERTIFICADOANATEL").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TI_CERTIFICADOANATEL").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Pairs with DT_RATIFICACAO_DATAPUB; nothing in this class checks that the flag and the date
    ''' agree, so callers must keep them consistent.
    ''' </summary>
    Public Property FL_RATIFICACAO_HOUVEPUBLICACAO As String
        Get
            FL_RATIFICACAO_HOUVEPUBLICACAO = glfDados.FieldByName("FL_RATIFICACAO_HOUVEPUBLICACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_RATIFICACAO_HOUVEPUBLICACAO").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Date properties read and write through AsDate and are formatted by fugAjustaCampoSQL with
    ''' the suDate type when Grava builds its SQL.
    ''' </summary>
    Public Property DT_RATIFICACAO_DATAPUB As Date
        Get
            DT_RATIFICACAO_DATAPUB = glfDados.FieldByName("DT_RATIFICACAO_DATAPUB").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_RATIFICACAO_DATAPUB").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Saved in both Grava branches with suDate, like the other date fields.
    ''' </summary>
    Public Property DATA_FINALIZACAO_PROCESSO As Date
        Get
            DATA_FINALIZACAO_PROCESSO = glfDados.FieldByName("DATA_FINALIZACAO_PROCESSO").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DATA_FINALIZACAO_PROCESSO").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Flags for direct purchases; stored as given, with no check against the process type.
    ''' </summary>
    Public Property FL_DIRETA_CONSTAJUSTIFICATIVA As String
        Get
            FL_DIRETA_CONSTAJUSTIFICATIVA = glfDados.FieldByName("FL_DIRETA_CONSTAJUSTIFICATIVA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_DIRETA_CONSTAJUSTIFICATIVA").AsString = Value
        End Set
    End Property


    Public Property FL_DIRETA_COMPROVEMERGEN As String
        Get
            FL_DIRETA_COMPROVEMERGEN = glfDados.FieldByName("FL_DIRETA_COMPROVEMERGEN").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_DIRETA_COMPROVEMERGEN").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Starts the resource group; the detail rows themselves are held by the
    ''' ProcessoAudesp_Recursos object, which Grava saves after this row.
    ''' </summary>
    Public Property FL_RECURSOS_CONSTADECLARACAO As String
        Get
            FL_RECURSOS_CONSTADECLARACAO = glfDados.FieldByName("FL_RECURSOS_CONSTADECLARACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_RECURSOS_CONSTADECLARACAO").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Money value read and written through AsCurrency and serialized with suCurrency in both the
    ''' UPDATE and the INSERT.
    ''' </summary>
    Public Property VL_RECURSOS_VALOR As Decimal
        Get
            VL_RECURSOS_VALOR = glfDados.FieldByName("VL_RECURSOS_VALOR").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("VL_RECURSOS_VALOR").AsCurrency = Value
        End Set
    End Property


    Public Property DT_RECURSOS_EXISTENCIAREC As Date
        Get
            DT_RECURSOS_EXISTENCIAREC = glfDados.FieldByName("DT_RECURSOS_EXISTENCIAREC").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_RECURSOS_EXISTENCIAREC").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Free text saved with suString, so any quoting needed in the value is left to
    ''' fugAjustaCampoSQL.
    ''' </summary>
    Public Property DS_RECURSOS_OUTRAS As String
        Get
            DS_RECURSOS_OUTRAS = glfDados.FieldByName("DS_RECURSOS_OUTRAS").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("DS_RECURSOS_OUTRAS").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Start of the FL_LRF_ flag group; the six flags are independent strings saved in the same
    ''' order in the UPDATE and the INSERT.
    ''' </summary>
    Public Property FL_LRF_ATENDIMENTO As String
        Get
            FL_LRF_ATENDIMENTO = glfDados.FieldByName("FL_LRF_ATENDIMENTO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_ATENDIMENTO").AsString = Value
        End Set
    End Property


    Public Property FL_LRF_EXISTEESTIMATIVATRIENAL As String
        Get
            FL_LRF_EXISTEESTIMATIVATRIENAL = glfDados.FieldByName("FL_LRF_EXISTEESTIMATIVATRIENAL").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_EXISTEESTIMATIVATRIENAL").AsString = Value
        End Set
    End Property


    Public Property FL_LRF_DECLARACAOORDENADOR As String
        Get
            FL_LRF_DECLARACAOORDENADOR = glfDados.FieldByName("FL_LRF_DECLARACAOORDENADOR").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_DECLARACAOORDENADOR").AsString = Value
        End Set
    End Property


    Public Property FL_LRF_METASDERESULTADO As String
        Get
            FL_LRF_METASDERESULTADO = glfDados.FieldByName("FL_LRF_METASDERESULTADO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_METASDERESULTADO").AsString = Value
        End Set
    End Property


    Public Property FL_LRF_MEDIDASCOMPENSACAO As String
        Get
            FL_LRF_MEDIDASCOMPENSACAO = glfDados.FieldByName("FL_LRF_MEDIDASCOMPENSACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_MEDIDASCOMPENSACAO").AsString = Value
        End Set
    End Property


    Public Property FL_LRF_PREVISAOPPALDO As String
        Get
            FL_LRF_PREVISAOPPALDO = glfDados.FieldByName("FL_LRF_PREVISAOPPALDO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_LRF_PREVISAOPPALDO").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Opinion flags; the audience date that follows is saved whether or not this flag is set.
    ''' </summary>
    Public Property FL_PARECER_CONSTAPARECER As String
        Get
            FL_PARECER_CONSTAPARECER = glfDados.FieldByName("FL_PARECER_CONSTAPARECER").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_PARECER_CONSTAPARECER").AsString = Value
        End Set
    End Property


    Public Property FL_PARECER_HOUVEAUDIENCIA As String
        Get
            FL_PARECER_HOUVEAUDIENCIA = glfDados.FieldByName("FL_PARECER_HOUVEAUDIENCIA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_PARECER_HOUVEAUDIENCIA").AsString = Value
        End Set
    End Property


    Public Property DT_PARECER_AUDIENCIA As Date
        Get
            DT_PARECER_AUDIENCIA = glfDados.FieldByName("DT_PARECER_AUDIENCIA").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_PARECER_AUDIENCIA").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Start of the notice group: publication, guarantee flag, guarantee item, guarantee value and
    ''' guarantee percentage.
    ''' </summary>
    Public Property FL_EDITAL_HOUVEPUBLICACAO As String
        Get
            FL_EDITAL_HOUVEPUBLICACAO = glfDados.FieldByName("FL_EDITAL_HOUVEPUBLICACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_EDITAL_HOUVEPUBLICACAO").AsString = Value
        End Set
    End Property


    Public Property FL_EDITAL_EXIGENCIAGARANTIA As String
        Get
            FL_EDITAL_EXIGENCIAGARANTIA = glfDados.FieldByName("FL_EDITAL_EXIGENCIAGARANTIA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_EDITAL_EXIGENCIAGARANTIA").AsString = Value
        End Set
    End Property


    Public Property DS_EDITAL_ITEMGARANTIA As String
        Get
            DS_EDITAL_ITEMGARANTIA = glfDados.FieldByName("DS_EDITAL_ITEMGARANTIA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("DS_EDITAL_ITEMGARANTIA").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Guarantee amount, kept as a currency value and saved with suCurrency.
    ''' </summary>
    Public Property VALOR_EDITAL_GARANTIA As Decimal
        Get
            VALOR_EDITAL_GARANTIA = glfDados.FieldByName("VALOR_EDITAL_GARANTIA").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("VALOR_EDITAL_GARANTIA").AsCurrency = Value
        End Set
    End Property


    ''' <summary>
    ''' Percentage stored through AsCurrency and suCurrency, so it keeps the precision of a currency
    ''' field rather than an integer.
    ''' </summary>
    Public Property VL_EDITAL_PERCGARANTIA As Decimal
        Get
            VL_EDITAL_PERCGARANTIA = glfDados.FieldByName("VL_EDITAL_PERCGARANTIA").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("VL_EDITAL_PERCGARANTIA").AsCurrency = Value
        End Set
    End Property


    ''' <summary>
    ''' Opening and judgment flag/date pairs are saved as separate columns; the class does not clear
    ''' a date when its flag changes.
    ''' </summary>
    Public Property FL_DATAS_HOUVEABERTURA As String
        Get
            FL_DATAS_HOUVEABERTURA = glfDados.FieldByName("FL_DATAS_HOUVEABERTURA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_DATAS_HOUVEABERTURA").AsString = Value
        End Set
    End Property


    Public Property DT_DATAS_ABERTURALIC As Date
        Get
            DT_DATAS_ABERTURALIC = glfDados.FieldByName("DT_DATAS_ABERTURALIC").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_DATAS_ABERTURALIC").AsDate = Value
        End Set
    End Property


    Public Property FL_DATAS_HOUVEJULGAMENTO As String
        Get
            FL_DATAS_HOUVEJULGAMENTO = glfDados.FieldByName("FL_DATAS_HOUVEJULGAMENTO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_DATAS_HOUVEJULGAMENTO").AsString = Value
        End Set
    End Property


    Public Property DT_DATAS_DTJULGAMEN As Date
        Get
            DT_DATAS_DTJULGAMEN = glfDados.FieldByName("DT_DATAS_DTJULGAMEN").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_DATAS_DTJULGAMEN").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Only the requirement flag lives in this row; the certificate details are kept and saved by
    ''' the ProcessoAudesp_Atestado object.
    ''' </summary>
    Public Property FL_ATESTADO_EXIGEATESTADO As String
        Get
            FL_ATESTADO_EXIGEATESTADO = glfDados.FieldByName("FL_ATESTADO_EXIGEATESTADO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_ATESTADO_EXIGEATESTADO").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Only the requirement flag lives in this row; the index details are kept and saved by the
    ''' ProcessoAudesp_IndicesEcon object.
    ''' </summary>
    Public Property FL_INDICES_EXIGEINDICES As String
        Get
            FL_INDICES_EXIGEINDICES = glfDados.FieldByName("FL_INDICES_EXIGEINDICES").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_INDICES_EXIGEINDICES").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Start of the site-visit group; the count and day fields below are decimals handled as
    ''' currency values.
    ''' </summary>
    Public Property FL_VISITA_EXIGEVISITA As String
        Get
            FL_VISITA_EXIGEVISITA = glfDados.FieldByName("FL_VISITA_EXIGEVISITA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_VISITA_EXIGEVISITA").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Read and written through AsCurrency and serialized with suCurrency, so fractional values are
    ''' not rejected here.
    ''' </summary>
    Public Property VL_VISITA_QTDEMPRESAS As Decimal
        Get
            VL_VISITA_QTDEMPRESAS = glfDados.FieldByName("VL_VISITA_QTDEMPRESAS").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("VL_VISITA_QTDEMPRESAS").AsCurrency = Value
        End Set
    End Property


    Public Property DS_VISITA_ITEM As String
        Get
            DS_VISITA_ITEM = glfDados.FieldByName("DS_VISITA_ITEM").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("DS_VISITA_ITEM").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Same currency handling as VL_VISITA_QTDEMPRESAS.
    ''' </summary>
    Public Property VL_VISITA_DIAS As Decimal
        Get
            VL_VISITA_DIAS = glfDados.FieldByName("VL_VISITA_DIAS").AsCurrency
        End Get
        Set(Value As Decimal)
            glfDados.FieldByName("VL_VISITA_DIAS").AsCurrency = Value
        End Set
    End Property


    Public Property FL_VISITA_CURRICULO As String
        Get
            FL_VISITA_CURRICULO = glfDados.FieldByName("FL_VISITA_CURRICULO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_VISITA_CURRICULO").AsString = Value
        End Set
    End Property


    Public Property FL_VISITA_CREASP As String
        Get
            FL_VISITA_CREASP = glfDados.FieldByName("FL_VISITA_CREASP").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_VISITA_CREASP").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Sample requirement flag and its item text, both saved as strings.
    ''' </summary>
    Public Property FL_AMOSTRA_EXIGEAMOSTRA As String
        Get
            FL_AMOSTRA_EXIGEAMOSTRA = glfDados.FieldByName("FL_AMOSTRA_EXIGEAMOSTRA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_AMOSTRA_EXIGEAMOSTRA").AsString = Value
        End Set
    End Property


    Public Property DS_AMOSTRA_ITEM As String
        Get
            DS_AMOSTRA_ITEM = glfDados.FieldByName("DS_AMOSTRA_ITEM").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("DS_AMOSTRA_ITEM").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' The general tax clearance flag and the federal, state and municipal flags are independent
    ''' strings; no rule links them in this class.
    ''' </summary>
    Public Property FL_TRIBUTOS_EXIGEQUITACAO As String
        Get
            FL_TRIBUTOS_EXIGEQUITACAO = glfDados.FieldByName("FL_TRIBUTOS_EXIGEQUITACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TRIBUTOS_EXIGEQUITACAO").AsString = Value
        End Set
    End Property


    Public Property FL_TRIBUTOS_FEDERAL As String
        Get
            FL_TRIBUTOS_FEDERAL = glfDados.FieldByName("FL_TRIBUTOS_FEDERAL").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TRIBUTOS_FEDERAL").AsString = Value
        End Set
    End Property


    Public Property FL_TRIBUTOS_ESTADUAL As String
        Get
            FL_TRIBUTOS_ESTADUAL = glfDados.FieldByName("FL_TRIBUTOS_ESTADUAL").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TRIBUTOS_ESTADUAL").AsString = Value
        End Set
    End Property


    Public Property FL_TRIBUTOS_MUNICIPAL As String
        Get
            FL_TRIBUTOS_MUNICIPAL = glfDados.FieldByName("FL_TRIBUTOS_MUNICIPAL").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_TRIBUTOS_MUNICIPAL").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Start of the FL_JULGAMENTO_ flag and date group saved by Grava; the separate FL_JULG_ group
    ''' further down is a different set of columns.
    ''' </summary>
    Public Property FL_JULGAMENTO_EXISTEATAABERTURA As String
        Get
            FL_JULGAMENTO_EXISTEATAABERTURA = glfDados.FieldByName("FL_JULGAMENTO_EXISTEATAABERTURA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_JULGAMENTO_EXISTEATAABERTURA").AsString = Value
        End Set
    End Property


    Public Property DT_JULGAMENTO_ATAABERTURA As Date
        Get
            DT_JULGAMENTO_ATAABERTURA = glfDados.FieldByName("DT_JULGAMENTO_ATAABERTURA").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_JULGAMENTO_ATAABERTURA").AsDate = Value
        End Set
    End Property


    Public Property FL_JULGAMENTO_EXISTEATAJULGAMENTO As String
        Get
            FL_JULGAMENTO_EXISTEATAJULGAMENTO = glfDados.FieldByName("FL_JULGAMENTO_EXISTEATAJULGAMENTO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_JULGAMENTO_EXISTEATAJULGAMENTO").AsString = Value
        End Set
    End Property


    Public Property DT_JULGAMENTO_ATAJULGAMENTO As Date
        Get
            DT_JULGAMENTO_ATAJULGAMENTO = glfDados.FieldByName("DT_JULGAMENTO_ATAJULGAMENTO").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_JULGAMENTO_ATAJULGAMENTO").AsDate = Value
        End Set
    End Property


    Public Property FL_JULGAMENTO_EXISTEQUADRO As String
        Get
            FL_JULGAMENTO_EXISTEQUADRO = glfDados.FieldByName("FL_JULGAMENTO_EXISTEQUADRO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_JULGAMENTO_EXISTEQUADRO").AsString = Value
        End Set
    End Property


    Public Property FL_JULGAMENTO_ATASESSAOPUBLICA As String
        Get
            FL_JULGAMENTO_ATASESSAOPUBLICA = glfDados.FieldByName("FL_JULGAMENTO_ATASESSAOPUBLICA").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_JULGAMENTO_ATASESSAOPUBLICA").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Publication flag and date for homologation, saved as a pair but not checked against each
    ''' other.
    ''' </summary>
    Public Property FL_HOMOLOGACAO_EXISTEPUBLICACAO As String
        Get
            FL_HOMOLOGACAO_EXISTEPUBLICACAO = glfDados.FieldByName("FL_HOMOLOGACAO_EXISTEPUBLICACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_HOMOLOGACAO_EXISTEPUBLICACAO").AsString = Value
        End Set
    End Property


    Public Property DT_HOMOLOGACAO_DTPUBLICACAO As Date
        Get
            DT_HOMOLOGACAO_DTPUBLICACAO = glfDados.FieldByName("DT_HOMOLOGACAO_DTPUBLICACAO").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_HOMOLOGACAO_DTPUBLICACAO").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Int16 code written through AsInteger; Grava is the only caller of fugAjustaCampoSQL in the
    ''' UPDATE and INSERT that passes True as a third argument for this field.
    ''' </summary>
    Public Property CD_AUTORIZACAO_DECRETO41165 As Int16
        Get
            CD_AUTORIZACAO_DECRETO41165 = glfDados.FieldByName("CD_AUTORIZACAO_DECRETO41165").AsInteger
        End Get
        Set(Value As Int16)
            glfDados.FieldByName("CD_AUTORIZACAO_DECRETO41165").AsInteger = Value
        End Set
    End Property


    Public Property FL_AUTORIZACAO_EXISTEDECLARACAO As String
        Get
            FL_AUTORIZACAO_EXISTEDECLARACAO = glfDados.FieldByName("FL_AUTORIZACAO_EXISTEDECLARACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_AUTORIZACAO_EXISTEDECLARACAO").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' Adjudication publication flag and its proof date, saved as strings and suDate respectively.
    ''' </summary>
    Public Property FL_ADJUDICACAO_EXISTEPUBLICACAO As String
        Get
            FL_ADJUDICACAO_EXISTEPUBLICACAO = glfDados.FieldByName("FL_ADJUDICACAO_EXISTEPUBLICACAO").AsString
        End Get
        Set(Value As String)
            glfDados.FieldByName("FL_ADJUDICACAO_EXISTEPUBLICACAO").AsString = Value
        End Set
    End Property


    Public Property DT_ADJUDICACAO_COMPROVACAO As Date
        Get
            DT_ADJUDICACAO_COMPROVACAO = glfDados.FieldByName("DT_ADJUDICACAO_COMPROVACAO").AsDate
        End Get
        Set(Value As Date)
            glfDados.FieldByName("DT_ADJUDICACAO_COMPROVACAO").AsDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Adjustment type code. SugereTipoAjusteAdjudicacao sets it to 1 or 2, shown in its message as
    ''' Contrato and Nota de Empenho, and skips the suggestion when either value is already stored.
    ''' </summary>
    Public Property CD_TP_AJUSTE_PRESTACAOCONTAS As Int16
        Get
            CD_TP_AJUSTE_PRESTACAOCONTAS = glfDados.FieldByName("CD_TP_AJUSTE_PRESTACAOCONTAS").AsInteger
        End Get
        Set(Value As Int16)
            glfDados.FieldByName("CD_TP_AJUSTE_PRESTACAOCONTAS").AsInteger = Value
        End Set
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de recursos
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_Recursos As clsProcessoAudesp_Recursos
        Get
            ' The six accessors below return the instances created with the class, so callers work
            ' directly on the objects that Inicializa, Grava and Exclui use.
            ProcessoAudesp_Recursos = glfProcessoAudesp_Recursos
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de Veiculos
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_Veiculos As clsProcessoAudesp_Veiculos
        Get
            ProcessoAudesp_Veiculos = glfProcessoAudesp_Veiculos
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de Licitantes
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_Licitantes As clsProcessoAudesp_Licitantes
        Get
            ProcessoAudesp_Licitantes = glfProcessoAudesp_Licitantes
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de Atestado
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_Atestado As clsProcessoAudesp_Atestado
        Get
            ProcessoAudesp_Atestado = glfProcessoAudesp_Atestado
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de Indices econômicos
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_IndicesEcon As clsProcessoAudesp_IndicesEcon
        Get
            ProcessoAudesp_IndicesEcon = glfProcessoAudesp_IndicesEcon
        End Get
    End Property


    ''' <summary>
    ''' Propriedade para acessar a classe de Julgamento
    ''' </summary>
    Public ReadOnly Property ProcessoAudesp_Julgamento As clsProcessoAudesp_Julgamento
        Get
            ProcessoAudesp_Julgamento = glfProcessoAudesp_Julgamento
        End Get
    End Property

    ''' <summary>
    ''' The FL_JULG_ and DT_JULG_ properties that follow work like the earlier ones, only with the
    ''' setter written first; they are saved at the end of both the UPDATE and the INSERT.
    ''' </summary>
    Public Property FL_JULG_ATAABERTURAHABILITACAO As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_JULG_ATAABERTURAHABILITACAO").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_JULG_ATAABERTURAHABILITACAO").AsString
        End Get
    End Property


    Public Property DT_JULG_ATAABERTURAHABILITACAO As Date
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_JULG_ATAABERTURAHABILITACAO").AsDate = value
        End Set
        Get
            Return glfDados.FieldByName("DT_JULG_ATAABERTURAHABILITACAO").AsDate
        End Get
    End Property


    Public Property FL_JULG_ATAJULGHABILITACAO As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_JULG_ATAJULGHABILITACAO").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_JULG_ATAJULGHABILITACAO").AsString
        End Get
    End Property


    Public Property DT_JULG_ATAJULGHABILITACAO As Date
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_JULG_ATAJULGHABILITACAO").AsDate = value
        End Set
        Get
            Return glfDados.FieldByName("DT_JULG_ATAJULGHABILITACAO").AsDate
        End Get
    End Property


    Public Property FL_JULG_ATAABERTURAPROPOSTA As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_JULG_ATAABERTURAPROPOSTA").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_JULG_ATAABERTURAPROPOSTA").AsString
        End Get
    End Property


    Public Property DT_JULG_ATAABERTURAPROPOSTA As Date
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_JULG_ATAABERTURAPROPOSTA").AsDate = value
        End Set
        Get
            Return glfDados.FieldByName("DT_JULG_ATAABERTURAPROPOSTA").AsDate
        End Get
    End Property


    Public Property FL_JULG_ATAJULGAMENTOPROPOSTA As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_JULG_ATAJULGAMENTOPROPOSTA").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_JULG_ATAJULGAMENTOPROPOSTA").AsString
        End Get
    End Property


    Public Property DT_JULG_ATAJULGAMENTOPROPOSTA As Date
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_JULG_ATAJULGAMENTOPROPOSTA").AsDate = value
        End Set
        Get
            Return glfDados.FieldByName("DT_JULG_ATAJULGAMENTOPROPOSTA").AsDate
        End Get
    End Property


    ''' <summary>
    ''' SugereTipoAjusteAdjudicacao always sets this to "N" before saving, whichever adjustment type
    ''' it picks.
    ''' </summary>
    Public Property ID_CONCLUIDO As String
        Set(ByVal value As String)
            glfDados.FieldByName("ID_CONCLUIDO").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("ID_CONCLUIDO").AsString
        End Get
    End Property


    ''' <summary>
    ''' Flag saved with suString in both Grava branches.
    ''' </summary>
    Public Property FL_EXISTE_OUTROORGAO As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_EXISTE_OUTROORGAO").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_EXISTE_OUTROORGAO").AsString
        End Get
    End Property


    ''' <summary>
    ''' Proposal-date flag paired with DT_DATAS_ENTREGAPROP below.
    ''' </summary>
    Public Property FL_DATAS_HOUVEPROPOSTA As String
        Set(ByVal value As String)
            glfDados.FieldByName("FL_DATAS_HOUVEPROPOSTA").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("FL_DATAS_HOUVEPROPOSTA").AsString
        End Get
    End Property


    Public Property DT_DATAS_ENTREGAPROP As Date
        Set(ByVal value As Date)
            glfDados.FieldByName("DT_DATAS_ENTREGAPROP").AsDate = value
        End Set
        Get
            Return glfDados.FieldByName("DT_DATAS_ENTREGAPROP").AsDate
        End Get
    End Property


    ''' <summary>
    ''' Notice number as a string; the last column of both the UPDATE and the INSERT.
    ''' </summary>
    Public Property NR_EDITAL As String
        Set(ByVal value As String)
            glfDados.FieldByName("NR_EDITAL").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("NR_EDITAL").AsString
        End Get
    End Property
    ''' <summary>
    ''' Alias of ADS.PREFIXO from the left-joined AUDESP_SEQUENCIA, so it is empty when the process
    ''' has no sequence row. Grava never writes it to PROCESSOAUDESP; it copies it into the sequence
    ''' object's PREFIXO instead.
    ''' </summary>
    Public Property CODIGO_LICITACAO As String
        Set(value As String)
            glfDados.FieldByName("CODIGO_LICITACAO").AsString = value
        End Set
        Get
            Return glfDados.FieldByName("CODIGO_LICITACAO").AsString
        End Get
    End Property
    ''' <summary>
    ''' Comes from the same optional AUDESP_SEQUENCIA join and is the key Grava uses to load the
    ''' sequence object.
    ''' </summary>
    Public ReadOnly Property NR_SEQUENCIA As Integer
        Get
            Return glfDados.FieldByName("NR_SEQUENCIA").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default and the buffer without a row; Inicializa must be called
    ''' before any field property is used.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads the record at once; the management unit arrives as Int32 but Inicializa takes Int16,
    ''' hence the conversion below.
    ''' </summary>
    Public Sub New(ByVal pardtAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16, ByVal parNrProcesso As Int32, ByVal parCdTipoModalidade As Int16, ByVal parcdUnidadeGestora As Int32, Optional parInicializaClasses As Boolean = True)

        ' CShort raises an overflow error for a unit code outside the Int16 range, so the
        ' constructor fails instead of searching with a truncated value.
        Call Me.Inicializa(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, parCdTipoModalidade, CShort(parcdUnidadeGestora), parInicializaClasses)
    End Sub

    ''' <summary>
    ''' Returns True whenever the SELECT runs, whether or not a row was found; EOF tells the two
    ''' cases apart. Returns False only when LoadFromSQL fails, in which case the found flag and the
    ''' adjudicated cache are left as they were.
    ''' </summary>
    Function Inicializa(ByVal pardtAnoProcesso As Int16, ByVal parcdTipoProcesso As Int16, ByVal parNrProcesso As Int32, ByVal parCdTipoModalidade As Int16, ByVal parcdUnidadeGestora As Int16, Optional parInicializaClasses As Boolean = True) As Boolean


        Dim lexSQL As String = vbNullString

        ' Default result for the path where the query cannot be loaded and the function ends
        ' without reaching Return True.
        Inicializa = False

        ' The selected columns match the property names one for one, because every property reads
        ' its value from the buffer by the same column name.
        lexSQL = lexSQL & "SELECT PA.PKID,"
        lexSQL = lexSQL & "       PA.CD_UG,"
        lexSQL = lexSQL & "       PA.NR_PROCESSO,"
        lexSQL = lexSQL & "       PA.DT_ANO_PROCESSO,"
        lexSQL = lexSQL & "       PA.CD_TIPO_PROCESSO,"
        lexSQL = lexSQL & "       PA.CD_TIPO_MODALIDADE,"
        lexSQL = lexSQL & "       PA.FL_INICIAIS_ENVIAR_AUDESP,"
        lexSQL = lexSQL & "       PA.FL_TI_FINALIDADEEQUIPAMENTO,"
        lexSQL = lexSQL & "       PA.FL_TI_COMPATIBILIDADEPCESISTEMAS,"
        lexSQL = lexSQL & "       PA.FL_TI_SUBSTITUICAOEQUIP,"
        lexSQL = lexSQL & "       PA.FL_TI_PEDIDONOMESMARCAS,"
        lexSQL = lexSQL & "       PA.FL_TI_DESCRICAOTECNICA,"
        lexSQL = lexSQL & "       PA.FL_TI_SOFTWAREPROPRIETARIO,"
        lexSQL = lexSQL & "       PA.FL_TI_MANUAISEMPORTUGUES,"
        lexSQL = lexSQL & "       PA.FL_TI_CERTIFICADOANATEL,"
        lexSQL = lexSQL & "       PA.FL_RATIFICACAO_HOUVEPUBLICACAO,"
        lexSQL = lexSQL & "       PA.DT_RATIFICACAO_DATAPUB,"
        lexSQL = lexSQL & "       PA.DATA_FINALIZACAO_PROCESSO,"
        lexSQL = lexSQL & "       PA.FL_DIRETA_CONSTAJUSTIFICATIVA,"
        lexSQL = lexSQL & "       PA.FL_DIRETA_COMPROVEMERGEN,"
        lexSQL = lexSQL & "       PA.FL_RECURSOS_CONSTADECLARACAO,"
        lexSQL = lexSQL & "       PA.VL_RECURSOS_VALOR,"
        lexSQL = lexSQL & "       PA.DT_RECURSOS_EXISTENCIAREC,"
        lexSQL = lexSQL & "       PA.DS_RECURSOS_OUTRAS,"
        lexSQL = lexSQL & "       PA.FL_LRF_ATENDIMENTO,"
        lexSQL = lexSQL & "       PA.FL_LRF_EXISTEESTIMATIVATRIENAL,"
        lexSQL = lexSQL & "       PA.FL_LRF_DECLARACAOORDENADOR,"
        lexSQL = lexSQL & "       PA.FL_LRF_METASDERESULTADO,"
        lexSQL = lexSQL & "       PA.FL_LRF_MEDIDASCOMPENSACAO,"
        lexSQL = lexSQL & "       PA.FL_LRF_PREVISAOPPALDO,"
        lexSQL = lexSQL & "       PA.FL_PARECER_CONSTAPARECER,"
        lexSQL = lexSQL & "       PA.FL_PARECER_HOUVEAUDIENCIA,"
        lexSQL = lexSQL & "       PA.DT_PARECER_AUDIENCIA,"
        lexSQL = lexSQL & "       PA.FL_EDITAL_HOUVEPUBLICACAO,"
        lexSQL = lexSQL & "       PA.FL_EDITAL_EXIGENCIAGARANTIA,"
        lexSQL = lexSQL & "       PA.DS_EDITAL_ITEMGARANTIA,"
        lexSQL = lexSQL & "       PA.VALOR_EDITAL_GARANTIA,"
        lexSQL = lexSQL & "       PA.VL_EDITAL_PERCGARANTIA,"
        lexSQL = lexSQL & "       PA.FL_DATAS_HOUVEABERTURA,"
        lexSQL = lexSQL & "       PA.DT_DATAS_ABERTURALIC,"
        lexSQL = lexSQL & "       PA.FL_DATAS_HOUVEJULGAMENTO,"
        lexSQL = lexSQL & "       PA.DT_DATAS_DTJULGAMEN,"
        lexSQL = lexSQL & "       PA.FL_ATESTADO_EXIGEATESTADO,"
        lexSQL = lexSQL & "       PA.FL_INDICES_EXIGEINDICES,"
        lexSQL = lexSQL & "       PA.FL_VISITA_EXIGEVISITA,"
        lexSQL = lexSQL & "       PA.VL_VISITA_QTDEMPRESAS,"
        lexSQL = lexSQL & "       PA.DS_VISITA_ITEM,"
        lexSQL = lexSQL & "       PA.VL_VISITA_DIAS,"
        lexSQL = lexSQL & "       PA.FL_VISITA_CURRICULO,"
        lexSQL = lexSQL & "       PA.FL_VISITA_CREASP,"
        lexSQL = lexSQL & "       PA.FL_AMOSTRA_EXIGEAMOSTRA,"
        lexSQL = lexSQL & "       PA.DS_AMOSTRA_ITEM,"
        lexSQL = lexSQL & "       PA.FL_TRIBUTOS_EXIGEQUITACAO,"
        lexSQL = lexSQL & "       PA.FL_TRIBUTOS_FEDERAL,"
        lexSQL = lexSQL & "       PA.FL_TRIBUTOS_ESTADUAL,"
        lexSQL = lexSQL & "       PA.FL_TRIBUTOS_MUNICIPAL,"
        lexSQL = lexSQL & "       PA.FL_JULGAMENTO_EXISTEATAABERTURA,"
        lexSQL = lexSQL & "       PA.DT_JULGAMENTO_ATAABERTURA,"
        lexSQL = lexSQL & "       PA.FL_JULGAMENTO_EXISTEATAJULGAMENTO,"
        lexSQL = lexSQL & "       PA.DT_JULGAMENTO_ATAJULGAMENTO,"
        lexSQL = lexSQL & "       PA.FL_JULGAMENTO_EXISTEQUADRO,"
        lexSQL = lexSQL & "       PA.FL_JULGAMENTO_ATASESSAOPUBLICA,"
        lexSQL = lexSQL & "       PA.FL_HOMOLOGACAO_EXISTEPUBLICACAO,"
        lexSQL = lexSQL & "       PA.DT_HOMOLOGACAO_DTPUBLICACAO,"
        lexSQL = lexSQL & "       PA.CD_AUTORIZACAO_DECRETO41165,"
        lexSQL = lexSQL & "       PA.FL_AUTORIZACAO_EXISTEDECLARACAO,"
        lexSQL = lexSQL & "       PA.FL_ADJUDICACAO_EXISTEPUBLICACAO,"
        lexSQL = lexSQL & "       PA.DT_ADJUDICACAO_COMPROVACAO,"
        lexSQL = lexSQL & "       PA.CD_TP_AJUSTE_PRESTACAOCONTAS,"
        lexSQL = lexSQL & "       PA.FL_JULG_ATAABERTURAHABILITACAO, "
        lexSQL = lexSQL & "       PA.DT_JULG_ATAABERTURAHABILITACAO, "
        lexSQL = lexSQL & "       PA.FL_JULG_ATAJULGHABILITACAO, "
        lexSQL = lexSQL & "       PA.DT_JULG_ATAJULGHABILITACAO, "
        lexSQL = lexSQL & "       PA.FL_JULG_ATAABERTURAPROPOSTA, "
        lexSQL = lexSQL & "       PA.DT_JULG_ATAABERTURAPROPOSTA, "
        lexSQL = lexSQL & "       PA.FL_JULG_ATAJULGAMENTOPROPOSTA, "
        lexSQL = lexSQL & "       PA.DT_JULG_ATAJULGAMENTOPROPOSTA, "
        lexSQL = lexSQL & "       PA.ID_CONCLUIDO, "
        lexSQL = lexSQL & "       PA.FL_EXISTE_OUTROORGAO, "
        lexSQL = lexSQL & "       PA.FL_DATAS_HOUVEPROPOSTA, "
        lexSQL = lexSQL & "       PA.DT_DATAS_ENTREGAPROP, "
        lexSQL = lexSQL & "       PA.NR_EDITAL, "
        ' NR_SEQUENCIA and CODIGO_LICITACAO come from the optional sequence table and
        ' ID_PROCESSO_LICITATORIO from the process table; all three are read-only from this
        ' class's point of view.
        lexSQL = lexSQL & "       ADS.NR_SEQUENCIA,"
        lexSQL = lexSQL & "       ADS.PREFIXO CODIGO_LICITACAO,"
        lexSQL = lexSQL & "       P.PKID ID_PROCESSO_LICITATORIO"
        lexSQL = lexSQL & "  FROM PROCESSOAUDESP PA"
        ' Inner join: a PROCESSOAUDESP row whose year, type and number have no PROCESSOLICITATORIO
        ' match is treated as not found.
        lexSQL = lexSQL & " INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = PA.DT_ANO_PROCESSO "
        lexSQL = lexSQL & "     AND P.CDTIPOPROCESSO = PA.CD_TIPO_PROCESSO "
        lexSQL = lexSQL & "     AND P.NRPROCESSO = PA.NR_PROCESSO "
        ' Left join, so a missing sequence row does not hide the record and only leaves the two
        ' sequence columns empty.
        lexSQL = lexSQL & " LEFT JOIN AUDESP_SEQUENCIA ADS ON ADS.FK_PROCESSO_LICITATORIO = P.PKID "
        ' Parameters are numeric and concatenated directly; the five together select the record,
        ' with modality and management unit narrowing what the join keys alone would match.
        lexSQL = lexSQL & " WHERE PA.DT_ANO_PROCESSO = " & pardtAnoProcesso
        lexSQL = lexSQL & "   AND PA.CD_TIPO_PROCESSO = " & parcdTipoProcesso
        lexSQL = lexSQL & "   AND PA.NR_PROCESSO = " & parNrProcesso
        lexSQL = lexSQL & "   AND PA.CD_TIPO_MODALIDADE = " & parCdTipoModalidade
        lexSQL = lexSQL & "   AND PA.CD_UG = " & parcdUnidadeGestora


        ' When loading succeeds the method always returns True; when it fails it falls through to
        ' the end and keeps the earlier False.
        If glfDados.LoadFromSQL(lexSQL) Then
            ' No matching row means a new record, so a blank row is added to the buffer to give
            ' the properties something to read and write.
            If glfDados.EOF Then
                glfProcessoEncontrado = False
                ' Only the five key fields are filled in; every other column keeps the container's
                ' default until the caller assigns it, and the PKID left in this row sends Grava
                ' into the INSERT branch.
                glfDados.Insert()
                glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger = pardtAnoProcesso
                glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger = parcdTipoProcesso
                glfDados.FieldByName("NR_PROCESSO").AsInteger = parNrProcesso
                glfDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger = parCdTipoModalidade
                glfDados.FieldByName("CD_UG").AsInteger = parcdUnidadeGestora

            Else
                ' Found rows are left unchanged in the buffer; Grava will later UPDATE them by
                ' PKID.
                glfProcessoEncontrado = True
            End If
            ' Passing False skips reloading the details and the linked process; Grava does this
            ' after its INSERT so the detail objects keep their unsaved data while the main row
            ' gets its PKID.
            If parInicializaClasses Then
                ' Details are keyed by the PKID just loaded, so for a new record they are
                ' initialized against the new row's PKID rather than a stored key.
                Call Me.ProcessoAudesp_Recursos.Inicializa(Me.PKID)
                ' Vehicles, bidders and judgment also receive the year, type and number, which the
                ' other three detail objects do not.
                Call Me.ProcessoAudesp_Veiculos.Inicializa(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, Me.PKID)
                Call Me.ProcessoAudesp_Licitantes.Inicializa(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, Me.PKID)
                Call Me.ProcessoAudesp_Atestado.Inicializa(Me.PKID)
                Call Me.ProcessoAudesp_IndicesEcon.Inicializa(Me.PKID)
                Call Me.ProcessoAudesp_Julgamento.Inicializa(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso, Me.PKID)
                ' Loads the linked process from the joined column; for a blank new row this column
                ' was never set by the query.
                Me.cProcesso.InicializaPorID(glfDados.FieldByName("ID_PROCESSO_LICITATORIO").AsInteger)
            End If

            ' Clearing the cache makes the next BuscaValorTotalAdjudicado see Count = 0 and sum
            ' the proposals of the process now loaded, instead of reusing the previous one's
            ' total.
            glfFornecedorAdj.DeleteAll()
            glfFornecedorAdj.DeleteFields()
            Return True
        End If

    End Function

    ''' <summary>
    ''' Saves the buffered row and then its dependants; returns True only after every step that is
    ''' checked succeeds. A False result can still leave the main row and the details written,
    ''' because those steps run before the sequence and log checks.
    ''' </summary>
    Function Grava(parMenu) As Boolean

        Dim lexSQL As String = vbNullString
        Dim lexInsert As Boolean
        Dim suClsAjusteAudesp_Sequencia As clsAjusteAudesp_Sequencia
        Dim strCodigo As String = String.Empty

        ' Default result for every Exit Function path below and for a failed main SQL statement.
        Grava = False

        ' A positive PKID means the row came from the database in Inicializa, so it is updated in
        ' place; otherwise a full INSERT is built.
        If PKID > 0 Then

            lexInsert = False

            ' The UPDATE rewrites every editable column from the buffer, so a property nobody
            ' assigned is written back with the value that was loaded.
            lexSQL = lexSQL & "UPDATE PROCESSOAUDESP"
            lexSQL = lexSQL & "   SET FL_INICIAIS_ENVIAR_AUDESP = " & modXLIB.fugAjustaCampoSQL(Me.FL_INICIAIS_ENVIAR_AUDESP, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_FINALIDADEEQUIPAMENTO = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_FINALIDADEEQUIPAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_COMPATIBILIDADEPCESISTEMAS = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_COMPATIBILIDADEPCESISTEMAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_SUBSTITUICAOEQUIP = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_SUBSTITUICAOEQUIP, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_PEDIDONOMESMARCAS = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_PEDIDONOMESMARCAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_DESCRICAOTECNICA = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_DESCRICAOTECNICA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_SOFTWAREPROPRIETARIO = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_SOFTWAREPROPRIETARIO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_MANUAISEMPORTUGUES = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_MANUAISEMPORTUGUES, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TI_CERTIFICADOANATEL = " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_CERTIFICADOANATEL, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_RATIFICACAO_HOUVEPUBLICACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_RATIFICACAO_HOUVEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_RATIFICACAO_DATAPUB = " & modXLIB.fugAjustaCampoSQL(Me.DT_RATIFICACAO_DATAPUB, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , DATA_FINALIZACAO_PROCESSO = " & modXLIB.fugAjustaCampoSQL(Me.DATA_FINALIZACAO_PROCESSO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_DIRETA_CONSTAJUSTIFICATIVA = " & modXLIB.fugAjustaCampoSQL(Me.FL_DIRETA_CONSTAJUSTIFICATIVA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_DIRETA_COMPROVEMERGEN = " & modXLIB.fugAjustaCampoSQL(Me.FL_DIRETA_COMPROVEMERGEN, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_RECURSOS_CONSTADECLARACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_RECURSOS_CONSTADECLARACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , VL_RECURSOS_VALOR = " & modXLIB.fugAjustaCampoSQL(Me.VL_RECURSOS_VALOR, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "     , DT_RECURSOS_EXISTENCIAREC = " & modXLIB.fugAjustaCampoSQL(Me.DT_RECURSOS_EXISTENCIAREC, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , DS_RECURSOS_OUTRAS = " & modXLIB.fugAjustaCampoSQL(Me.DS_RECURSOS_OUTRAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_ATENDIMENTO = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_ATENDIMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_EXISTEESTIMATIVATRIENAL = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_EXISTEESTIMATIVATRIENAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_DECLARACAOORDENADOR = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_DECLARACAOORDENADOR, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_METASDERESULTADO = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_METASDERESULTADO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_MEDIDASCOMPENSACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_MEDIDASCOMPENSACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_LRF_PREVISAOPPALDO = " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_PREVISAOPPALDO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_PARECER_CONSTAPARECER = " & modXLIB.fugAjustaCampoSQL(Me.FL_PARECER_CONSTAPARECER, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_PARECER_HOUVEAUDIENCIA = " & modXLIB.fugAjustaCampoSQL(Me.FL_PARECER_HOUVEAUDIENCIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_PARECER_AUDIENCIA = " & modXLIB.fugAjustaCampoSQL(Me.DT_PARECER_AUDIENCIA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_EDITAL_HOUVEPUBLICACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_EDITAL_HOUVEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_EDITAL_EXIGENCIAGARANTIA = " & modXLIB.fugAjustaCampoSQL(Me.FL_EDITAL_EXIGENCIAGARANTIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DS_EDITAL_ITEMGARANTIA = " & modXLIB.fugAjustaCampoSQL(Me.DS_EDITAL_ITEMGARANTIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , VALOR_EDITAL_GARANTIA = " & modXLIB.fugAjustaCampoSQL(Me.VALOR_EDITAL_GARANTIA, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "     , VL_EDITAL_PERCGARANTIA = " & modXLIB.fugAjustaCampoSQL(Me.VL_EDITAL_PERCGARANTIA, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "     , FL_DATAS_HOUVEABERTURA = " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEABERTURA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_DATAS_ABERTURALIC = " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_ABERTURALIC, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_DATAS_HOUVEJULGAMENTO = " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEJULGAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_DATAS_DTJULGAMEN = " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_DTJULGAMEN, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_ATESTADO_EXIGEATESTADO = " & modXLIB.fugAjustaCampoSQL(Me.FL_ATESTADO_EXIGEATESTADO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_INDICES_EXIGEINDICES = " & modXLIB.fugAjustaCampoSQL(Me.FL_INDICES_EXIGEINDICES, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_VISITA_EXIGEVISITA = " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_EXIGEVISITA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , VL_VISITA_QTDEMPRESAS = " & modXLIB.fugAjustaCampoSQL(Me.VL_VISITA_QTDEMPRESAS, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "     , DS_VISITA_ITEM = " & modXLIB.fugAjustaCampoSQL(Me.DS_VISITA_ITEM, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , VL_VISITA_DIAS = " & modXLIB.fugAjustaCampoSQL(Me.VL_VISITA_DIAS, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "     , FL_VISITA_CURRICULO = " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_CURRICULO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_VISITA_CREASP = " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_CREASP, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_AMOSTRA_EXIGEAMOSTRA = " & modXLIB.fugAjustaCampoSQL(Me.FL_AMOSTRA_EXIGEAMOSTRA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DS_AMOSTRA_ITEM = " & modXLIB.fugAjustaCampoSQL(Me.DS_AMOSTRA_ITEM, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TRIBUTOS_EXIGEQUITACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_EXIGEQUITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TRIBUTOS_FEDERAL = " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_FEDERAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TRIBUTOS_ESTADUAL = " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_ESTADUAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_TRIBUTOS_MUNICIPAL = " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_MUNICIPAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_JULGAMENTO_EXISTEATAABERTURA = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEATAABERTURA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULGAMENTO_ATAABERTURA = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULGAMENTO_ATAABERTURA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_JULGAMENTO_EXISTEATAJULGAMENTO = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEATAJULGAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULGAMENTO_ATAJULGAMENTO = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULGAMENTO_ATAJULGAMENTO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_JULGAMENTO_EXISTEQUADRO = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEQUADRO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_JULGAMENTO_ATASESSAOPUBLICA = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_ATASESSAOPUBLICA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_HOMOLOGACAO_EXISTEPUBLICACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_HOMOLOGACAO_EXISTEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_HOMOLOGACAO_DTPUBLICACAO = " & modXLIB.fugAjustaCampoSQL(Me.DT_HOMOLOGACAO_DTPUBLICACAO, enuContainerDataType.suDate)
            ' The only integer in this SET list sent with the extra True argument; the INSERT
            ' passes it the same way, and the two branches must stay in step.
            lexSQL = lexSQL & "     , CD_AUTORIZACAO_DECRETO41165 = " & modXLIB.fugAjustaCampoSQL(Me.CD_AUTORIZACAO_DECRETO41165, enuContainerDataType.suInteger, True)
            lexSQL = lexSQL & "     , FL_AUTORIZACAO_EXISTEDECLARACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_AUTORIZACAO_EXISTEDECLARACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_ADJUDICACAO_EXISTEPUBLICACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_ADJUDICACAO_EXISTEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_ADJUDICACAO_COMPROVACAO = " & modXLIB.fugAjustaCampoSQL(Me.DT_ADJUDICACAO_COMPROVACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , CD_TP_AJUSTE_PRESTACAOCONTAS = " & modXLIB.fugAjustaCampoSQL(Me.CD_TP_AJUSTE_PRESTACAOCONTAS, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "     , FL_JULG_ATAABERTURAHABILITACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAABERTURAHABILITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULG_ATAABERTURAHABILITACAO = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAABERTURAHABILITACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_JULG_ATAJULGHABILITACAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAJULGHABILITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULG_ATAJULGHABILITACAO = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAJULGHABILITACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_JULG_ATAABERTURAPROPOSTA = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAABERTURAPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULG_ATAABERTURAPROPOSTA = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAABERTURAPROPOSTA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , FL_JULG_ATAJULGAMENTOPROPOSTA = " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAJULGAMENTOPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_JULG_ATAJULGAMENTOPROPOSTA = " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAJULGAMENTOPROPOSTA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , ID_CONCLUIDO = " & modXLIB.fugAjustaCampoSQL(Me.ID_CONCLUIDO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_EXISTE_OUTROORGAO = " & modXLIB.fugAjustaCampoSQL(Me.FL_EXISTE_OUTROORGAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , FL_DATAS_HOUVEPROPOSTA = " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , DT_DATAS_ENTREGAPROP = " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_ENTREGAPROP, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , NR_EDITAL = " & modXLIB.fugAjustaCampoSQL(Me.NR_EDITAL, enuContainerDataType.suString)
            ' PKID comes from the buffer and is always positive here, so exactly the loaded row is
            ' targeted.
            lexSQL = lexSQL & " WHERE PKID = " & PKID

        Else

            ' Remembered for the sequence step and the log text after the statement runs, since
            ' PKID changes once the new row is reloaded.
            lexInsert = True

            ' Column list and VALUES list must stay in the same order; adding a column means
            ' adding it in both places and in the SELECT of Inicializa.
            lexSQL = lexSQL & "INSERT INTO PROCESSOAUDESP"
            lexSQL = lexSQL & "      (CD_UG,"
            lexSQL = lexSQL & "       NR_PROCESSO,"
            lexSQL = lexSQL & "       DT_ANO_PROCESSO,"
            lexSQL = lexSQL & "       CD_TIPO_PROCESSO,"
            lexSQL = lexSQL & "       CD_TIPO_MODALIDADE,"
            lexSQL = lexSQL & "       FL_INICIAIS_ENVIAR_AUDESP,"
            lexSQL = lexSQL & "       FL_TI_FINALIDADEEQUIPAMENTO,"
            lexSQL = lexSQL & "       FL_TI_COMPATIBILIDADEPCESISTEMAS,"
            lexSQL = lexSQL & "       FL_TI_SUBSTITUICAOEQUIP,"
            lexSQL = lexSQL & "       FL_TI_PEDIDONOMESMARCAS,"
            lexSQL = lexSQL & "       FL_TI_DESCRICAOTECNICA,"
            lexSQL = lexSQL & "       FL_TI_SOFTWAREPROPRIETARIO,"
            lexSQL = lexSQL & "       FL_TI_MANUAISEMPORTUGUES,"
            lexSQL = lexSQL & "       FL_TI_CERTIFICADOANATEL,"
            lexSQL = lexSQL & "       FL_RATIFICACAO_HOUVEPUBLICACAO,"
            lexSQL = lexSQL & "       DT_RATIFICACAO_DATAPUB,"
            lexSQL = lexSQL & "       DATA_FINALIZACAO_PROCESSO,"
            lexSQL = lexSQL & "       FL_DIRETA_CONSTAJUSTIFICATIVA,"
            lexSQL = lexSQL & "       FL_DIRETA_COMPROVEMERGEN,"
            lexSQL = lexSQL & "       FL_RECURSOS_CONSTADECLARACAO,"
            lexSQL = lexSQL & "       VL_RECURSOS_VALOR,"
            lexSQL = lexSQL & "       DT_RECURSOS_EXISTENCIAREC,"
            lexSQL = lexSQL & "       DS_RECURSOS_OUTRAS,"
            lexSQL = lexSQL & "       FL_LRF_ATENDIMENTO,"
            lexSQL = lexSQL & "       FL_LRF_EXISTEESTIMATIVATRIENAL,"
            lexSQL = lexSQL & "       FL_LRF_DECLARACAOORDENADOR,"
            lexSQL = lexSQL & "       FL_LRF_METASDERESULTADO,"
            lexSQL = lexSQL & "       FL_LRF_MEDIDASCOMPENSACAO,"
            lexSQL = lexSQL & "       FL_LRF_PREVISAOPPALDO,"
            lexSQL = lexSQL & "       FL_PARECER_CONSTAPARECER,"
            lexSQL = lexSQL & "       FL_PARECER_HOUVEAUDIENCIA,"
            lexSQL = lexSQL & "       DT_PARECER_AUDIENCIA,"
            lexSQL = lexSQL & "       FL_EDITAL_HOUVEPUBLICACAO,"
            lexSQL = lexSQL & "       FL_EDITAL_EXIGENCIAGARANTIA,"
            lexSQL = lexSQL & "       DS_EDITAL_ITEMGARANTIA,"
            lexSQL = lexSQL & "       VALOR_EDITAL_GARANTIA,"
            lexSQL = lexSQL & "       VL_EDITAL_PERCGARANTIA,"
            lexSQL = lexSQL & "       FL_DATAS_HOUVEABERTURA,"
            lexSQL = lexSQL & "       DT_DATAS_ABERTURALIC,"
            lexSQL = lexSQL & "       FL_DATAS_HOUVEJULGAMENTO,"
            lexSQL = lexSQL & "       DT_DATAS_DTJULGAMEN,"
            lexSQL = lexSQL & "       FL_ATESTADO_EXIGEATESTADO,"
            lexSQL = lexSQL & "       FL_INDICES_EXIGEINDICES,"
            lexSQL = lexSQL & "       FL_VISITA_EXIGEVISITA,"
            lexSQL = lexSQL & "       VL_VISITA_QTDEMPRESAS,"
            lexSQL = lexSQL & "       DS_VISITA_ITEM,"
            lexSQL = lexSQL & "       VL_VISITA_DIAS,"
            lexSQL = lexSQL & "       FL_VISITA_CURRICULO,"
            lexSQL = lexSQL & "       FL_VISITA_CREASP,"
            lexSQL = lexSQL & "       FL_AMOSTRA_EXIGEAMOSTRA,"
            lexSQL = lexSQL & "       DS_AMOSTRA_ITEM,"
            lexSQL = lexSQL & "       FL_TRIBUTOS_EXIGEQUITACAO,"
            lexSQL = lexSQL & "       FL_TRIBUTOS_FEDERAL,"
            lexSQL = lexSQL & "       FL_TRIBUTOS_ESTADUAL,"
            lexSQL = lexSQL & "       FL_TRIBUTOS_MUNICIPAL,"
            lexSQL = lexSQL & "       FL_JULGAMENTO_EXISTEATAABERTURA,"
            lexSQL = lexSQL & "       DT_JULGAMENTO_ATAABERTURA,"
            lexSQL = lexSQL & "       FL_JULGAMENTO_EXISTEATAJULGAMENTO,"
            lexSQL = lexSQL & "       DT_JULGAMENTO_ATAJULGAMENTO,"
            lexSQL = lexSQL & "       FL_JULGAMENTO_EXISTEQUADRO,"
            lexSQL = lexSQL & "       FL_JULGAMENTO_ATASESSAOPUBLICA,"
            lexSQL = lexSQL & "       FL_HOMOLOGACAO_EXISTEPUBLICACAO,"
            lexSQL = lexSQL & "       DT_HOMOLOGACAO_DTPUBLICACAO,"
            lexSQL = lexSQL & "       CD_AUTORIZACAO_DECRETO41165,"
            lexSQL = lexSQL & "       FL_AUTORIZACAO_EXISTEDECLARACAO,"
            lexSQL = lexSQL & "       FL_ADJUDICACAO_EXISTEPUBLICACAO,"
            lexSQL = lexSQL & "       DT_ADJUDICACAO_COMPROVACAO,"
            lexSQL = lexSQL & "       CD_TP_AJUSTE_PRESTACAOCONTAS, "
            lexSQL = lexSQL & "       FL_JULG_ATAABERTURAHABILITACAO, "
            lexSQL = lexSQL & "       DT_JULG_ATAABERTURAHABILITACAO, "
            lexSQL = lexSQL & "       FL_JULG_ATAJULGHABILITACAO, "
            lexSQL = lexSQL & "       DT_JULG_ATAJULGHABILITACAO, "
            lexSQL = lexSQL & "       FL_JULG_ATAABERTURAPROPOSTA, "
            lexSQL = lexSQL & "       DT_JULG_ATAABERTURAPROPOSTA, "
            lexSQL = lexSQL & "       FL_JULG_ATAJULGAMENTOPROPOSTA, "
            lexSQL = lexSQL & "       DT_JULG_ATAJULGAMENTOPROPOSTA, "
            lexSQL = lexSQL & "       ID_CONCLUIDO, "
            lexSQL = lexSQL & "       FL_EXISTE_OUTROORGAO, "
            lexSQL = lexSQL & "       FL_DATAS_HOUVEPROPOSTA, "
            lexSQL = lexSQL & "       DT_DATAS_ENTREGAPROP, "
            lexSQL = lexSQL & "       NR_EDITAL "
            lexSQL = lexSQL & " ) VALUES ("
            ' Key fields come from the values Inicializa placed in the blank row, so a record can
            ' only be inserted after an Inicializa that found nothing.
            lexSQL = lexSQL & "         " & modXLIB.fugAjustaCampoSQL(Me.CD_UG, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.NR_PROCESSO, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_ANO_PROCESSO, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.CD_TIPO_PROCESSO, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.CD_TIPO_MODALIDADE, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_INICIAIS_ENVIAR_AUDESP, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_FINALIDADEEQUIPAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_COMPATIBILIDADEPCESISTEMAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_SUBSTITUICAOEQUIP, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_PEDIDONOMESMARCAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_DESCRICAOTECNICA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_SOFTWAREPROPRIETARIO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_MANUAISEMPORTUGUES, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TI_CERTIFICADOANATEL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_RATIFICACAO_HOUVEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_RATIFICACAO_DATAPUB, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DATA_FINALIZACAO_PROCESSO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_DIRETA_CONSTAJUSTIFICATIVA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_DIRETA_COMPROVEMERGEN, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_RECURSOS_CONSTADECLARACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.VL_RECURSOS_VALOR, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_RECURSOS_EXISTENCIAREC, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DS_RECURSOS_OUTRAS, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_ATENDIMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_EXISTEESTIMATIVATRIENAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_DECLARACAOORDENADOR, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_METASDERESULTADO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_MEDIDASCOMPENSACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_LRF_PREVISAOPPALDO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_PARECER_CONSTAPARECER, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_PARECER_HOUVEAUDIENCIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_PARECER_AUDIENCIA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_EDITAL_HOUVEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_EDITAL_EXIGENCIAGARANTIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DS_EDITAL_ITEMGARANTIA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.VALOR_EDITAL_GARANTIA, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.VL_EDITAL_PERCGARANTIA, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEABERTURA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_ABERTURALIC, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEJULGAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_DTJULGAMEN, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_ATESTADO_EXIGEATESTADO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_INDICES_EXIGEINDICES, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_EXIGEVISITA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.VL_VISITA_QTDEMPRESAS, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DS_VISITA_ITEM, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.VL_VISITA_DIAS, enuContainerDataType.suCurrency)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_CURRICULO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_VISITA_CREASP, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_AMOSTRA_EXIGEAMOSTRA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DS_AMOSTRA_ITEM, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_EXIGEQUITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_FEDERAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_ESTADUAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_TRIBUTOS_MUNICIPAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEATAABERTURA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULGAMENTO_ATAABERTURA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEATAJULGAMENTO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULGAMENTO_ATAJULGAMENTO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_EXISTEQUADRO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULGAMENTO_ATASESSAOPUBLICA, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_HOMOLOGACAO_EXISTEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_HOMOLOGACAO_DTPUBLICACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.CD_AUTORIZACAO_DECRETO41165, enuContainerDataType.suInteger, True)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_AUTORIZACAO_EXISTEDECLARACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.FL_ADJUDICACAO_EXISTEPUBLICACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.DT_ADJUDICACAO_COMPROVACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "       , " & modXLIB.fugAjustaCampoSQL(Me.CD_TP_AJUSTE_PRESTACAOCONTAS, enuContainerDataType.suInteger)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAABERTURAHABILITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAABERTURAHABILITACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAJULGHABILITACAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAJULGHABILITACAO, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAABERTURAPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAABERTURAPROPOSTA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_JULG_ATAJULGAMENTOPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.DT_JULG_ATAJULGAMENTOPROPOSTA, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.ID_CONCLUIDO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_EXISTE_OUTROORGAO, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.FL_DATAS_HOUVEPROPOSTA, enuContainerDataType.suString)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.DT_DATAS_ENTREGAPROP, enuContainerDataType.suDate)
            lexSQL = lexSQL & "     , " & modXLIB.fugAjustaCampoSQL(Me.NR_EDITAL, enuContainerDataType.suString)
            lexSQL = lexSQL & "       )"


        End If

        ' If the main statement fails nothing else runs and the result stays False.
        If supExecutaSQL(lexSQL) Then
            ' Still 0 only after an INSERT; the buffer does not know the new key until the row is
            ' read back.
            If PKID = 0 Then
                ' Inicializa reloads CODIGO_LICITACAO from the sequence join, so the value the
                ' caller entered is kept here and restored afterwards.
                strCodigo = CODIGO_LICITACAO
                ' Reloads by the same five key values with False so the details are not replaced;
                ' after this the buffer holds the new PKID and EOF becomes False.
                Call Me.Inicializa(glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger, glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger, glfDados.FieldByName("NR_PROCESSO").AsInteger, glfDados.FieldByName("CD_TIPO_MODALIDADE").AsInteger, glfDados.FieldByName("CD_UG").AsInteger, False)
                ' Puts the caller's code back into the reloaded buffer so the sequence step below
                ' can store it.
                CODIGO_LICITACAO = strCodigo
            End If
            ' Details are saved only after the main row exists, because each needs the parent
            ' PKID; their return values are not checked.
            Call Me.ProcessoAudesp_Recursos.Grava(Me.PKID)
            Call Me.ProcessoAudesp_Veiculos.Grava(Me.PKID)
            Call Me.ProcessoAudesp_Licitantes.Grava(Me.PKID)
            Call Me.ProcessoAudesp_Atestado.Grava(Me.PKID)
            Call Me.ProcessoAudesp_IndicesEcon.Grava(Me.PKID)
            Call Me.ProcessoAudesp_Julgamento.Grava(Me.PKID)

            ' Fresh sequence object on each save; it is loaded by NR_SEQUENCIA in both branches
            ' below.
            suClsAjusteAudesp_Sequencia = New clsAjusteAudesp_Sequencia
            ' Only process type 3 whose linked process has TP_ATUACAO exactly "P" (case-sensitive
            ' comparison) can get a new sequence row; every other process only updates an existing
            ' one.
            If CD_TIPO_PROCESSO = 3 AndAlso Me.cProcesso IsNot Nothing AndAlso Me.cProcesso.ProcessoComplemento.TP_ATUACAO.Equals("P") Then
                ' Loads the sequence row the process is already linked to, if any; its result is
                ' not checked in this branch.
                Call suClsAjusteAudesp_Sequencia.Inicializa(NR_SEQUENCIA)
                ' An empty prefix is taken as no existing sequence, so the object is set up as a
                ' new one tied to the linked process with adjustment type 7.
                If String.IsNullOrEmpty(suClsAjusteAudesp_Sequencia.PREFIXO) Then
                    suClsAjusteAudesp_Sequencia.CD_TP_AJUSTE = 7
                    suClsAjusteAudesp_Sequencia.FK_PROCESSO_LICITATORIO = Me.cProcesso.PKID
                End If
                ' With no code entered nothing is saved here and the method continues to the log
                ' step.
                If Not String.IsNullOrEmpty(CODIGO_LICITACAO) Then
                    suClsAjusteAudesp_Sequencia.PREFIXO = Trim(CODIGO_LICITACAO)
                    ' A failed sequence save returns False even though the main row and details
                    ' are already written.
                    If suClsAjusteAudesp_Sequencia.Grava(parMenu) = False Then
                        Exit Function
                    Else
                        suClsAjusteAudesp_Sequencia = Nothing
                    End If
                End If
            Else
                ' For an insert in this branch nothing is done with the sequence, since a new
                ' process has no sequence row to change.
                If lexInsert = False Then
                    ' Unlike the branch above, a failed load here stops the save with False.
                    If suClsAjusteAudesp_Sequencia.Inicializa(NR_SEQUENCIA) = False Then
                        Exit Function
                    Else
                        ' Trim turns a Nothing prefix into an empty string, so only a sequence
                        ' that already has a prefix is overwritten with the trimmed code; for
                        ' example "  ABC " is stored as "ABC".
                        If Trim(suClsAjusteAudesp_Sequencia.PREFIXO) <> String.Empty Then
                            suClsAjusteAudesp_Sequencia.PREFIXO = Trim(CODIGO_LICITACAO)
                            If suClsAjusteAudesp_Sequencia.Grava(parMenu) = False Then
                                Exit Function
                            End If
                        End If
                    End If
                End If

                ' The reference is dropped in both branches; the object holds nothing that must be
                ' closed explicitly.
                suClsAjusteAudesp_Sequencia = Nothing
            End If

            ' SugereTipoAjusteAdjudicacao passes Nothing, so its saves are never logged.
            If parMenu IsNot Nothing Then
                ' The log text starts with "Inc " for an insert and "Alt " for an update, followed
                ' by the four process keys; a logging failure returns False after all data is
                ' written.
                If supLogAtualizacao(parMenu, If(lexInsert, "Inc ", "Alt ") & "ProcessoLicitatorio - dtAnoProcesso = " & Me.DT_ANO_PROCESSO & "; cdTipoProcesso =" & Me.CD_TIPO_PROCESSO & ";  cdTipoModalidade = " & Me.CD_TIPO_MODALIDADE & "; nrProcesso = " & Me.NR_PROCESSO) = False Then
                    Exit Function
                End If
            End If

            Return True

        End If


    End Function

    ''' <summary>
    ''' Deletes nothing and returns True when no row was loaded; otherwise returns True only when
    ''' the delete and its log entry both succeed.
    ''' </summary>
    Function Exclui(parMenu) As Boolean

        Dim lexSQL As String = vbNullString

        ' Any exception from the detail deletes, the SQL or the log is shown in a message box and
        ' the function returns False.
        Try

            ' A record that was never saved has PKID 0, so there is nothing in the database to
            ' remove.
            If Me.PKID > 0 Then
                ' Details go first so no rows keyed by this PKID are left behind once the main row
                ' is gone; their results are not checked.
                Call Me.ProcessoAudesp_Recursos.EXCLUI(Me.PKID)
                Call Me.ProcessoAudesp_Veiculos.Exclui(Me.PKID, 0)
                Call Me.ProcessoAudesp_Licitantes.Exclui(Me.PKID)
                Call Me.ProcessoAudesp_Atestado.EXCLUI(Me.PKID)
                Call Me.ProcessoAudesp_IndicesEcon.Exclui(Me.PKID)
                Call Me.ProcessoAudesp_Julgamento.EXCLUI(Me.PKID)

                ' Removes only the main row, by key; the sequence row linked to the process is not
                ' touched.
                lexSQL = lexSQL & "DELETE PROCESSOAUDESP"
                lexSQL = lexSQL & " WHERE PKID = " & Me.PKID

                ' A failed delete returns False after the details have already been removed.
                If supExecutaSQL(lexSQL) = False Then
                    Exit Function
                Else
                    ' Unlike Grava, parMenu is passed without a Nothing check, and the entry is
                    ' prefixed with "Exc ".
                    If supLogAtualizacao(parMenu, "Exc ProcessoLicitatorio - dtAnoProcesso = " & Me.DT_ANO_PROCESSO & "; cdTipoProcesso =" & Me.CD_TIPO_PROCESSO & ";  cdTipoModalidade = " & Me.CD_TIPO_MODALIDADE & "; nrProcesso = " & Me.NR_PROCESSO) = False Then
                        Exit Function
                    End If
                End If
            End If

            ' Reached both after a successful delete and when PKID is not positive.
            Return True

        Catch ex As Exception
            ' The error is reported here instead of being rethrown, so callers only see the False
            ' result.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function


    ''' <summary>
    ''' Chooses adjustment type 1 or 2 from the process type, the modality, the price-registry flag,
    ''' whether the purpose is engineering, and the adjudicated total, then saves with
    ''' Grava(Nothing). The explanation for the user is left in glbMensagemAudesp, which stays empty
    ''' when the method returns early.
    ''' </summary>
    Public Sub SugereTipoAjusteAdjudicacao(ByVal parcdTipoProcesso As Int16, ByVal parCdTipoModalidade As Int16, ByVal parTipoFinalidade As Int16, ByVal parEhRegistroPreco As Boolean, ByVal parDtExpedicao As Date)

        Dim lexSQLValores As String
        Dim lexValorTotalAdjudicado As Decimal
        ' Picks the latest VALORLICITACAO row dated on or before the expedition date, so
        ' thresholds follow the date the process was issued rather than today.
        lexSQLValores = "SELECT TOP 1 vlConvite1,vlConvite2 FROM VALORLICITACAO WHERE dtDiarioOficial <= " & fugAjustaCampoSQL(parDtExpedicao, enuContainerDataType.suDate, True) + " ORDER BY dtDiarioOficial DESC"
        ' Cleared first so a caller reading the message after an early return does not see text
        ' from an earlier call.
        glbMensagemAudesp = vbNullString

        ' A type already stored is never replaced, so a choice made earlier by hand is kept.
        If CD_TP_AJUSTE_PRESTACAOCONTAS = 1 Or CD_TP_AJUSTE_PRESTACAOCONTAS = 2 Then
            Return
        End If

        ' Concession-law processes get no suggestion and nothing is saved.
        If Me.cProcesso.LeiLicitacao = enuLeiLicitacao.LeiConcessao Then
            Return
        End If

        ' Uses the cached total when available; the cache is cleared only by Inicializa.
        lexValorTotalAdjudicado = Me.BuscaValorTotalAdjudicado()

        ' VB gives And higher precedence than Or, so the registry-price test applies only to type
        ' 4 with modality 8 or 1. Type 1 with parEhRegistroPreco True still qualifies, while type
        ' 4 modality 8 with it True falls to the else branch and gets type 2.
        If parcdTipoProcesso = 1 Or parcdTipoProcesso = 2 Or parcdTipoProcesso = 3 Or (parcdTipoProcesso = 4 And parCdTipoModalidade = 2) Or (parcdTipoProcesso = 4 And (parCdTipoModalidade = 8 Or parCdTipoModalidade = 1)) And parEhRegistroPreco = False Then
            ' Engineering purposes compare against vlConvite2 and the rest against vlConvite1;
            ' each lookup has its own numeric argument, 150000 or 80000.
            If clsFinalidadeProcessoService.EhObraOuServicoEngenharia(parTipoFinalidade) Then
                ' Strictly greater: if vlConvite2 were 150000, a total of 150000.01 gives type 1
                ' and exactly 150000 gives type 2.
                If lexValorTotalAdjudicado > supValorSQL(lexSQLValores, 512, glbDataBaseODBC, "vlConvite2", 150000) Then

                    ' Both outcomes mark the record as not concluded and save it immediately, so
                    ' the suggestion is persisted without the caller calling Grava.
                    ID_CONCLUIDO = "N"
                    CD_TP_AJUSTE_PRESTACAOCONTAS = 1
                    ' Called with Nothing so no log entry is written; its result is ignored and
                    ' the message is built even if the save failed.
                    Call Grava(Nothing)
                Else
                    ID_CONCLUIDO = "N"
                    CD_TP_AJUSTE_PRESTACAOCONTAS = 2
                    Call Grava(Nothing)
                End If
            Else
                ' Same rule with vlConvite1: with a threshold of 80000, a total of 100000 gives
                ' type 1 and 50000 gives type 2.
                If lexValorTotalAdjudicado > supValorSQL(lexSQLValores, 512, glbDataBaseODBC, "vlConvite1", 80000) Then

                    ID_CONCLUIDO = "N"
                    CD_TP_AJUSTE_PRESTACAOCONTAS = 1
                    Call Grava(Nothing)
                Else
                    ID_CONCLUIDO = "N"
                    CD_TP_AJUSTE_PRESTACAOCONTAS = 2
                    Call Grava(Nothing)
                End If
            End If
        Else
            ' Every combination that fails the process-type test ends as type 2 regardless of the
            ' adjudicated total.
            ID_CONCLUIDO = "N"
            CD_TP_AJUSTE_PRESTACAOCONTAS = 2
            Call Grava(Nothing)
        End If

        ' Type 1 is shown as Contrato and any other value as Nota de Empenho.
        glbMensagemAudesp = "O Tipo de Ajuste sugestionado para este processo foi " & If(CD_TP_AJUSTE_PRESTACAOCONTAS = 1, "Contrato", "Nota de Empenho") & "." & vbCrLf & vbCrLf
        ' The second sentence names the opposite type, so the user knows which one to switch to in
        ' the maintenance screen.
        glbMensagemAudesp = glbMensagemAudesp & "Caso o Tipo de Ajuste a ser firmado não seja " & If(CD_TP_AJUSTE_PRESTACAOCONTAS = 1, "Contrato", "Nota de Empenho") & String.Format(", acesse a funcionalidade da {0} e ajuste para ", "Manutenção Audesp") & If(CD_TP_AJUSTE_PRESTACAOCONTAS = 1, "Nota de Empenho", "Contrato") & "."
    End Sub
    
    ''' <summary>
    ''' Fills glfFornecedorAdj with the summed value of the winning proposals for the loaded
    ''' process; it writes to the shared glbSQL, so that global's previous content is lost.
    ''' </summary>
    Private Sub ConsultaValorTotalAdjudicado()
        glbSQL = vbNullString
        ' Each line is rounded to two decimals before summing, e.g. 3 × 1.237 = 3.711 counts as
        ' 3.71, so the total matches line values shown to two places.
        glbSQL = glbSQL & " SELECT SUM(round(P.qtItemAdjudicado * P.vlCotacaoProposta,2)) AS ValorTotalAdjudicado "
        glbSQL = glbSQL & " FROM PROPOSTA P "
        glbSQL = glbSQL & " INNER JOIN FORNECEDOR F ON P.cdFornecedor = F.cdFornecedor "
        ' Inner joins keep only proposals whose supplier and licitation process both exist.
        glbSQL = glbSQL & " INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = P.dtAnoProcesso "
        glbSQL = glbSQL & "                                  AND PL.cdTipoProcesso = P.cdTipoProcesso "
        glbSQL = glbSQL & "                                  AND PL.nrProcesso = P.nrProcesso "
        ' Keys come from the buffered row, so on a new record they are the values Inicializa set
        ' from its parameters.
        glbSQL = glbSQL & " WHERE P.dtAnoProcesso = " & glfDados.FieldByName("DT_ANO_PROCESSO").AsInteger
        glbSQL = glbSQL & "   AND P.cdTipoProcesso = " & glfDados.FieldByName("CD_TIPO_PROCESSO").AsInteger
        glbSQL = glbSQL & "   AND P.nrProcesso = " & glfDados.FieldByName("NR_PROCESSO").AsInteger
        ' Only rows flagged 'S' as winners enter the sum.
        glbSQL = glbSQL & "   AND P.inVencedor = 'S'"

        ' The load result is ignored; an aggregate without GROUP BY returns one row even with no
        ' winners, so after a successful load the cache is not empty and the query is not
        ' repeated.
        glfFornecedorAdj.LoadFromSQL(glbSQL)

    End Sub

    ''' <summary>
    ''' Queries the database only when the cache is empty and otherwise reuses the earlier result,
    ''' until Inicializa clears it.
    ''' </summary>
    Public Function BuscaValorTotalAdjudicado() As Decimal
        Dim lexValorTotalAdjudicado As Decimal = 0
        ' An empty cache means either no query since the last Inicializa or a query that returned
        ' no rows.
        If glfFornecedorAdj.Count = 0 Then
            ConsultaValorTotalAdjudicado()
        End If

        ' Checked again because the query can leave the cache empty; in that case the method
        ' returns 0.
        If glfFornecedorAdj.Count > 0 Then
            lexValorTotalAdjudicado = glfFornecedorAdj.FieldByName("ValorTotalAdjudicado").AsCurrency
        End If

        ' SugereTipoAjusteAdjudicacao compares this value against the VALORLICITACAO thresholds.
        Return lexValorTotalAdjudicado
    End Function

End Class
