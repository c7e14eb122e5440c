' Exposes the related objects of a process and builds the lookup queries for its lots and items.
' The items, organ, expenses and required-documents objects are each created on first read and
' stored as fields inside cProcesso, so later reads return the same instance without rebuilding
' it. The lot and item queries pick their source table from UtilizaDescontoSobreTabela and
' EhConcessao, so callers get the same NR_LOTE/NM_LOTE shape from any source. The Consultar
' methods write the shared glb* globals and then call ExecutarConsulta, which opens the search
' screen with whatever glbSQL holds at that moment, so the globals must be filled before that
' call.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6FileSystem
Imports SULibrary
Imports SUControls
Imports [AS].GridPaginada
Imports VBLibrary
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports [AS].Comum
Imports Newtonsoft.Json.Converters

Partial Public Class clsProcessoLicitatorio

    Implements IProcesso

    Public ReadOnly Property ProcessoItens As IProcessoItens Implements IProcesso.ProcessoItens
        Get

            ' Lazy creation: subAdicionaClasse registers the field first, then the new object is
            ' stored in it. Its Processo back-reference is set before Inicializa runs, so
            ' initialization already sees its owning process.
            If Not cProcesso.FieldExists("PROCESSO_ITENS") Then
                Call subAdicionaClasse("PROCESSO_ITENS")
                cProcesso.FieldByName("PROCESSO_ITENS").AsObject = New clsProcessoItens
                CProcessoItens(cProcesso.FieldByName("PROCESSO_ITENS").AsObject).Processo = Me
                CProcessoItens(cProcesso.FieldByName("PROCESSO_ITENS").AsObject).Inicializa()
            End If

            Return cProcesso.FieldByName("PROCESSO_ITENS").AsObject

        End Get
    End Property

    Public ReadOnly Property Orgao As IOrgao Implements IProcesso.Orgao
        Get

            ' Same lazy pattern as ProcessoItens, except Inicializa also receives this process as
            ' an argument after the IProcesso back-reference is set.
            If Not cProcesso.FieldExists("PROCESSO_ORGAO") Then
                Call subAdicionaClasse("PROCESSO_ORGAO")
                cProcesso.FieldByName("PROCESSO_ORGAO").AsObject = New clsOrgaoProcesso
                CProcessoOrgao(cProcesso.FieldByName("PROCESSO_ORGAO").AsObject).IProcesso = Me
                CProcessoOrgao(cProcesso.FieldByName("PROCESSO_ORGAO").AsObject).Inicializa(Me)
            End If

            Return cProcesso.FieldByName("PROCESSO_ORGAO").AsObject

        End Get
    End Property

    Public ReadOnly Property ProcessoDespesas As IProcessoDespesas Implements IProcesso.ProcessoDespesas
        Get

            ' Created once per process instance like the other sub-objects; later reads skip this
            ' block and return the stored object.
            If Not cProcesso.FieldExists("PROCESSO_DESPESAS") Then
                Call subAdicionaClasse("PROCESSO_DESPESAS")
                cProcesso.FieldByName("PROCESSO_DESPESAS").AsObject = New clsProcessoDespesas
                CProcessoDespesas(cProcesso.FieldByName("PROCESSO_DESPESAS").AsObject).Processo = Me
                CProcessoDespesas(cProcesso.FieldByName("PROCESSO_DESPESAS").AsObject).Inicializa()
            End If

            Return cProcesso.FieldByName("PROCESSO_DESPESAS").AsObject

        End Get
    End Property

    ''' <summary>
    ''' Interface members here only forward to the class's own members, so IProcesso callers see the
    ''' same values as direct callers.
    ''' </summary>
    Private ReadOnly Property IProcesso_TipoCredenciamento As modEnuProcessoLC.enuTipoCredenciamento Implements IProcesso.TipoCredenciamento
        Get
            Return TipoCredenciamento
        End Get
    End Property

    Private ReadOnly Property TipoIProcesso As enuTipoIProcesso Implements IProcesso.TipoIProcesso
        Get
            ' Fixed value: this class always reports itself as a Processo to IProcesso consumers.
            Return enuTipoIProcesso.Processo
        End Get
    End Property

    Private ReadOnly Property IProcesso_tpCompra As Short Implements IProcesso.tpCompra
        Get
            Return tpCompra
        End Get
    End Property

    Public ReadOnly Property EhPregaoEletronico() As Short Implements IProcesso.EhPregaoEletronico
        Get
            ' Returns the stored inPregaoEletronico flag as a Short, not a Boolean.
            Return Me.inPregaoEletronico
        End Get
    End Property

    Public ReadOnly Property inEletronica As Short Implements IProcesso.inEletronica
        Get
            ' Read through ProcessoComplemento, so the value depends on that object's loaded data.
            Return ProcessoComplemento.IN_ELETRONICA
        End Get
    End Property

    Public ReadOnly Property DocumentosExigidos() As clsContainer
        Get

            Dim cmdSQL As String = ""

            ' The query runs only on the first read. It selects rows matching this process's year,
            ' type and number, and the container is cached in cProcesso. Later reads return those
            ' rows without querying again, so rows added to DocumentosExigidos afterwards are not
            ' seen on this instance.
            If Not cProcesso.FieldExists("DOCUMENTOS_EXIGIDOS") Then
                Call subAdicionaClasse("DOCUMENTOS_EXIGIDOS")
                cProcesso.FieldByName("DOCUMENTOS_EXIGIDOS").AsObject = New clsContainer()
                cmdSQL = "         SELECT tpHabilitacao,"
                cmdSQL += "       cdHabilitacao"
                cmdSQL += "  FROM DocumentosExigidos"
                cmdSQL += " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
                cmdSQL += "   AND cdTipoProcesso = " & CStr(cdTipoProcesso)
                cmdSQL += "   AND nrProcesso = " & CStr(NrProcesso)

                CContainer(cProcesso.FieldByName("DOCUMENTOS_EXIGIDOS").AsObject).LoadFromSQL(cmdSQL)
            End If

            Return CType(cProcesso.FieldByName("DOCUMENTOS_EXIGIDOS").AsObject, clsContainer)

        End Get
    End Property

    Public Property DS_FINALIDADE_PROCESSO As String
        Get
            Return cProcesso.FieldByName("DS_FINALIDADE_PROCESSO").AsString
        End Get
        Set(value As String)
            cProcesso.FieldByName("DS_FINALIDADE_PROCESSO").AsString = value
        End Set
    End Property

    Public Property ID_TIPO_PROCESSO As Integer
        Get
            Return cProcesso.FieldByName("ID_TIPO_PROCESSO").AsInteger
        End Get
        Set(value As Integer)
            cProcesso.FieldByName("ID_TIPO_PROCESSO").AsInteger = value
        End Set
    End Property

    Public ReadOnly Property inConsideraEmpateFictoPL As Boolean
        Get
            ' True for a PRESENCIAL modality only when cdTipoConcessao is 0, and for any
            ' ELETRONICO or SEMI_PRESENCIAL modality. Example: PRESENCIAL with cdTipoConcessao 2
            ' gives False; ELETRONICO gives True whatever cdTipoConcessao holds.
            Return (Me.cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.PRESENCIAL And Me.cdTipoConcessao = 0) Or (Me.cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.ELETRONICO) Or (Me.cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.SEMI_PRESENCIAL)
        End Get
    End Property

    ''' <summary>
    ''' Função que retorna as tabelas com os preços que possuem descontos sobre tabela
    ''' </summary>
    ''' <param name="parnrLote">Número do lote que será filtrado para trazer as tabelas</param>
    ''' <param name="parNrItem">Número do item que será filtrado para trazer as tabelas</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscarTabelasPreco(Optional ByVal parnrLote As Short = -1, Optional ByVal parNrItem As Short = -1) As clsContainer

        ' The filters below are applied to this new container, which is loaded from TabelasPreco,
        ' rather than applied directly to TabelasPreco.
        Dim cTabelasPreco As New clsContainer

        cTabelasPreco.LoadFromContainer(TabelasPreco)

        ' The default -1 means no lot filter; any value of 0 or more restricts to that NR_LOTE.
        If parnrLote > -1 Then
            cTabelasPreco.FilterApplyWhere(" TPP.NR_LOTE = " & parnrLote)
        End If

        If parNrItem > -1 Then
            ' parNrItem is compared against CD_TABELA, not an item number column. With both
            ' arguments left at -1, the unfiltered price tables are returned.
            cTabelasPreco.FilterApplyWhere(" AND TP.CD_TABELA = " & parNrItem)
        End If

        Return cTabelasPreco

    End Function

    ''' <summary>
    ''' Função que retorna os lotes que possuem itens do processo
    ''' </summary>
    ''' <param name="parnrLote">Se enviado o valor, o sistema irá trazer os detalhes(nome do lote) do lote</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function BuscarLotes(Optional ByVal parnrLote As Short = -1) As clsContainer

        Dim cLotes As New clsContainer
        Dim cmdSql As String = ""

        ' Source choice: price-table processes read TABELA_PRECO_PROCESSO. Other processes read
        ' ItemObjeto, or ITEMCONCESSAO when EhConcessao is nonzero. Item columns are aliased to
        ' NR_LOTE and NM_LOTE so every branch yields the same column names.
        If UtilizaDescontoSobreTabela Then
            cmdSql = "          SELECT NR_LOTE, NM_LOTE"
            cmdSql = cmdSql & " FROM TABELA_PRECO_PROCESSO"
            cmdSql = cmdSql & " WHERE DT_ANO_PROCESSO = " & CStr(DtAnoProcesso)
            cmdSql = cmdSql & " AND NR_PROCESSO = " & CStr(NrProcesso)
            If parnrLote > -1 Then
                cmdSql = cmdSql & " AND NR_LOTE = " & CStr(parnrLote)
            End If
        Else
            If EhConcessao = 0 Then
                cmdSql = "SELECT lote AS NR_LOTE, nmLote AS NM_LOTE "
                cmdSql = cmdSql & " FROM ItemObjeto"
                cmdSql = cmdSql & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
                cmdSql = cmdSql & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
                cmdSql = cmdSql & " AND nrProcesso = " & CStr(NrProcesso)
                If parnrLote > -1 Then
                    cmdSql = cmdSql & " AND Lote = " & CStr(parnrLote)
                End If
            Else
                cmdSql = "SELECT lote AS NR_LOTE, nmLote AS NM_LOTE "
                cmdSql = cmdSql & " FROM ITEMCONCESSAO"
                cmdSql = cmdSql & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
                cmdSql = cmdSql & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
                cmdSql = cmdSql & " AND nrProcesso = " & CStr(NrProcesso)
                If parnrLote > -1 Then
                    cmdSql = cmdSql & " AND Lote = " & CStr(parnrLote)
                End If
            End If
        End If

        ' The container holds whatever the chosen query returns; a parnrLote of 0 or more narrows
        ' it to that one lot.
        cLotes.LoadFromSQL(cmdSql)

        Return cLotes

    End Function

    ''' <summary>
    ''' Função que executa a consulta para um determinado lote
    ''' </summary>
    ''' <param name="parCdLote"></param>
    ''' <remarks></remarks>
    Public Sub ConsultarItens(parCdLote As Short)
        ' These globals drive the shared search screen. glbCampo lists the displayed fields,
        ' glbNomeColunas gives their headers, and glbRetorno names the column the screen hands
        ' back.
        glbTituloConsulta = "Consulta Itens"

        glbCampo = "nrItem daMaterial"

        glbNomeColunas = "[Número] [Descrição]"
        glbRetorno = "nrItem"
        glbTamanhoColunas = ""
        ' Concession processes keep their items in ItemConcessao; both branches join Produto to
        ' show the material description, ordered by that description.
        If EhConcessao = 0 Then
            glbNomeTabela = "ItemObjeto"
            glbSQL = "SELECT nrItem, daMaterial "
            glbSQL = glbSQL & " FROM ItemObjeto "
            glbSQL = glbSQL & " INNER JOIN Produto "
            glbSQL = glbSQL & " ON ItemObjeto.cdMaterial = Produto.cdMaterial"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
            glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
            glbSQL = glbSQL & " AND nrProcesso = " & CStr(NrProcesso)
            glbSQL = glbSQL & " AND Lote = " & CStr(parCdLote)
            glbSQL = glbSQL & " ORDER BY daMaterial"

        Else
            glbNomeTabela = "ItemConcessao"
            glbSQL = "SELECT nrItem, daMaterial "
            glbSQL = glbSQL & " FROM ItemConcessao "
            glbSQL = glbSQL & " INNER JOIN Produto "
            glbSQL = glbSQL & " ON ITEMCONCESSAO.cdMaterial = Produto.cdMaterial"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
            glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
            glbSQL = glbSQL & " AND nrProcesso = " & CStr(NrProcesso)
            glbSQL = glbSQL & " AND Lote = " & CStr(parCdLote)
            glbSQL = glbSQL & " ORDER BY daMaterial"
        End If

        ' Runs the search screen with the glbSQL built just above, so this call must stay after
        ' the SQL is assembled.
        ExecutarConsulta()

    End Sub

    Public Sub ConsultarLotes()
        glbTituloConsulta = "Consulta de Lotes"

        ' Headers and widths are shared by both lot sources. The Montar call then fills the table,
        ' fields, return column and SQL.
        glbNomeColunas = "[Lote] [Descrição]"

        glbTamanhoColunas = "10 50"

        ' Uses the same source switch as BuscarLotes, so the lookup lists lots from the same table
        ' the lot container would be loaded from.
        If UtilizaDescontoSobreTabela Then
            MontarConsultaLotesTabelaPreco()
        Else
            MontarConsultaLotesItens()
        End If

        ExecutarConsulta()

    End Sub

    Private Sub MontarConsultaLotesItens()
        ' The return column is Lote, so the screen hands back the lot number rather than its name.
        glbCampo = "Lote @nmLote"
        glbRetorno = "Lote"
        If EhConcessao = 0 Then
            glbNomeTabela = "ItemObjeto"
            glbSQL = "SELECT Lote, nmLote FROM ItemObjeto "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
            glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
            glbSQL = glbSQL & " AND nrProcesso = " & CStr(NrProcesso)
            ' Grouping by Lote and nmLote collapses the many item rows of one lot into a single
            ' line. Example: three items in lot 1 named A give one row (1, A).
            glbSQL = glbSQL & " GROUP BY Lote, nmLote "
            glbSQL = glbSQL & " ORDER BY nmLote"
        Else
            glbNomeTabela = "ITEMCONCESSAO"
            glbSQL = "SELECT Lote, nmLote FROM ITEMCONCESSAO"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & CStr(DtAnoProcesso)
            glbSQL = glbSQL & " AND nrProcesso = " & CStr(NrProcesso)
            glbSQL = glbSQL & " AND cdTipoProcesso = " & CStr(cdTipoProcesso)
            glbSQL = glbSQL & " GROUP BY Lote, nmLote "
            glbSQL = glbSQL & " ORDER BY nmLote"
        End If
    End Sub

    Private Sub MontarConsultaLotesTabelaPreco()

        ' NR_LOTE is what the screen returns, while NM_LOTE is shown alongside it.
        glbNomeTabela = "TABELA_PRECO_PESQUISA"

        glbCampo = "NR_LOTE @NM_LOTE"

        glbRetorno = "NR_LOTE"

        ' DISTINCT plays the role of the GROUP BY in the item-based query, giving one row per lot
        ' and name.
        glbSQL = "SELECT DISTINCT NR_LOTE, NM_LOTE"
        glbSQL = glbSQL & " FROM TABELA_PRECO_PROCESSO"

        glbSQL = glbSQL & " WHERE DT_ANO_PROCESSO = " & CStr(DtAnoProcesso)
        glbSQL = glbSQL & "    AND NR_PROCESSO = " & CStr(NrProcesso)
        glbSQL = glbSQL & "    AND CD_TIPO_PROCESSO = " & CStr(cdTipoProcesso)

        glbSQL = glbSQL & " ORDER BY NM_LOTE"

    End Sub

    ''' <summary>
    ''' A width of 0 (the default) falls back to 8100. Any nonzero value is treated as true by the
    ''' condition and used as the form width.
    ''' </summary>
    Private Sub ExecutarConsulta(Optional ByVal parTabanhoTelaConsulta As Short = 0)
        ' The global connection is refreshed from the ODBC database object before the search
        ' screen runs its query.
        glbConnect = glbDataBaseODBC.Connect

        Dim frmConsulta As frmConsultaTabela = modSUFORMS.frmConsultaTabela

        Dim TamanhoTela As Integer

        If parTabanhoTelaConsulta Then
            TamanhoTela = parTabanhoTelaConsulta
        Else
            TamanhoTela = 8100
        End If

        frmConsulta.Width = TamanhoTela

        ' Passes glbSQL, which the calling Consultar method has already filled, to the shared
        ' search routine, which uses the other glb* settings prepared beforehand.
        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
    End Sub

End Class
