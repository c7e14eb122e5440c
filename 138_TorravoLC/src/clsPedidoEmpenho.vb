' Wraps one Pedido de Empenho: Inicializa reads a DATAVIEW_PEDIDOEMPENHO row by year and number
' into glfDados, and the read-only properties read fields of that current row. The clsIConsulta
' members drive a lookup grid. Consulta and Existe both take their query from the SQL property,
' whose filters depend on the key properties, the related-object list and
' glfFiltrarPeloNumeroPedidoEmpenho, and both then call Inicializa for the chosen row.
' ProcessoTemPedidoEmpenho and funQtdeEmpenhadaRP are separate queries that do not touch the
' loaded state.
Imports [AS].Comum
Imports System.Text
Imports VBLibrary
Imports SULibrary

''' <summary> 
''' Nome do Módulo: clsPedidoEmpenho
''' Objetivo do Módulo: Manipulação de manipulação de Pedido de Empenho
''' </summary>

Public Class clsPedidoEmpenho : Implements clsIConsulta


    ''' <summary>
    ''' Holds the row loaded by Inicializa; every FieldByName property reads from it, so all of them
    ''' change together whenever Inicializa runs again.
    ''' </summary>
    Private glfDados As New clsContainer
    Private glcSQL As String = ""
    Private snpclsPedEmp As DAORecordset

    ''' <summary>
    ''' Key values held apart from glfDados so callers can set them before a lookup to feed the
    ''' filters in SQL; Inicializa overwrites them from the loaded row.
    ''' </summary>
    Private glfdtAnoEmpenho As Short
    Private glfnrEmpenho As Integer
    Private glfidTipoEmpenho As Short
    Private glfTipoTabelaPedidoEmpenho As enuTipoTabelaPedidoEmpenho

    ''' <summary>
    ''' Related objects for the lookup; SQL walks this list and adds process filters for each
    ''' clsProcessoLicitatorio in it.
    ''' </summary>
    Private glfRelacionamentos As New clsListaObjeto
    Private glfWhere As String = ""
    ''' <summary>
    ''' When True, SQL also filters by nrEmpenho. Existe sets it True and Consulta sets it False,
    ''' and it keeps its last value between calls.
    ''' </summary>
    Private glfFiltrarPeloNumeroPedidoEmpenho As Boolean = False

    Private Const CNT_IN_REGISTRO_PRECO_NAO_INICIALIZADO As Short = 1

#Region "Propriedades"
    ''' <summary> 
    ''' Identificação Ano/Tipo Processo/Numero Processo. 
    ''' </summary>
    Public ReadOnly Property dtAnoProcesso As Short
        Get
            Return glfDados.FieldByName("dtAnoProcesso").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdTipoProcesso As Short
        Get
            Return glfDados.FieldByName("cdTipoProcesso").AsInteger
        End Get
    End Property
    Public ReadOnly Property nrProcesso As Integer
        Get
            Return glfDados.FieldByName("nrProcesso").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdFornecedor As Integer
        Get
            Return glfDados.FieldByName("cdFornecedor").AsInteger
        End Get
    End Property
    ''' <summary> 
    ''' Identificação Ano/Numero Pedido de Empenho 
    ''' </summary>
    Public Property dtAnoEmpenho As Short
        Set(ByVal vNewValue As Short)
            glfdtAnoEmpenho = vNewValue
        End Set
        Get
            Return glfdtAnoEmpenho
        End Get
    End Property
    Public Property nrEmpenho As Integer
        Set(ByVal vNewValue As Integer)
            glfnrEmpenho = vNewValue
        End Set
        Get
            Return glfnrEmpenho
        End Get
    End Property
    ''' <summary> 
    ''' O tipo de empenho, se é Normal ou Complementar
    ''' </summary>
    Public Property idTipoEmpenho As Short
        Set(ByVal vNewValue As Short)
            glfidTipoEmpenho = vNewValue
        End Set
        Get
            Return glfidTipoEmpenho
        End Get
    End Property
    ''' <summary> 
    ''' Informa se devo buscar o pedido de empenho de processo licitatorio ou registro de preco
    ''' </summary>
    Public Property TipoTabelaPedidoEmpenho As Short
        Set(ByVal value As Short)
            glfTipoTabelaPedidoEmpenho = value
        End Set
        Get
            Return glfTipoTabelaPedidoEmpenho
        End Get
    End Property
    Public ReadOnly Property Lote As Short
        Get
            Return glfDados.FieldByName("Lote").AsInteger
        End Get
    End Property
    Public ReadOnly Property nrItem As Integer
        Get
            Return glfDados.FieldByName("nrItem").AsInteger
        End Get
    End Property
    ''' <summary> 
    ''' Identificação cd Despesa, Fonte, Aplicação e Conta.
    ''' </summary>
    Public ReadOnly Property cdDespesa As Integer
        Get
            Return glfDados.FieldByName("cdDespesa").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdFonteRecurso As Integer
        Get
            Return glfDados.FieldByName("cdFonteRecurso").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdAplicacao As Integer
        Get
            Return glfDados.FieldByName("cdAplicacao").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdUG As Short
        Get
            Return glfDados.FieldByName("cdUG").AsInteger
        End Get
    End Property
    Public ReadOnly Property cdConta As Integer
        Get
            Return glfDados.FieldByName("cdConta").AsInteger
        End Get
    End Property
    Public ReadOnly Property nrOrdem As Short
        Get
            Return glfDados.FieldByName("nrOrdem").AsInteger
        End Get
    End Property
    Public ReadOnly Property dtempenho As Date
        Get
            Return glfDados.FieldByName("dtEmpenho").AsDate
        End Get
    End Property

    Public ReadOnly Property qtdeItem As Decimal
        Get
            Return glfDados.FieldByName("qtdeItem").AsCurrency
        End Get
    End Property

    Public ReadOnly Property vlComplementar As Decimal
        Get
            Return glfDados.FieldByName("vlComplementar").AsCurrency
        End Get
    End Property
    Public ReadOnly Property vlCotacaoProposta As Decimal
        Get
            Return glfDados.FieldByName("vlCotacaoProposta").AsCurrency
        End Get
    End Property
    Public ReadOnly Property vlTotalItem As Decimal
        Get
            Return glfDados.FieldByName("vlTotalItem").AsCurrency
        End Get
    End Property
    Public ReadOnly Property nrReservaSaldoCP As Integer
        Get
            Return glfDados.FieldByName("nrReservaSaldoCP").AsInteger
        End Get
    End Property
    Public ReadOnly Property dtAnoEmpenhoCP As Short
        Get
            Return glfDados.FieldByName("dtAnoEmpenhoCP").AsInteger
        End Get
    End Property
    Public ReadOnly Property nrEmpenhoCP As Integer
        Get
            Return glfDados.FieldByName("nrEmpenhoCP").AsInteger
        End Get
    End Property
    Public ReadOnly Property vlTotalEmpenhado As Decimal
        Get
            Return glfDados.FieldByName("vlTotalEmpenhado").AsCurrency
        End Get
    End Property
    Public ReadOnly Property vlTotalAnulado As Decimal
        Get
            Return glfDados.FieldByName("vlTotalAnulado").AsCurrency
        End Get
    End Property
    Public ReadOnly Property vlEmpenhado As Decimal
        Get
            Return glfDados.FieldByName("vlEmpenhado").AsCurrency
        End Get
    End Property
    Public ReadOnly Property cdUnidadeGestora As Integer
        Get
            Return glfDados.FieldByName("cdUnidadeGestora").AsInteger
        End Get
    End Property

    Public Function TotalmenteAnulado() As Boolean
        ' True when the annulled total equals the committed total: 500.00 committed and 500.00
        ' annulled gives True, while 500.00 with 200.00 annulled gives False.
        TotalmenteAnulado = (glfDados.FieldByName("vlTotalAnulado").AsCurrency = glfDados.FieldByName("vlTotalEmpenhado").AsCurrency)
    End Function
#End Region

#Region "Inicializacao e Destruição do Objeto"

    ''' <summary>
    ''' Loads the view row for the year and number into glfDados, then copies its keys into the
    ''' settable properties; with no match the keys are reset to 0. It returns True in both cases,
    ''' so the result does not show whether a row was found.
    ''' </summary>
    Public Function Inicializa(ByVal parDtAnoEmpenho As Short, ByVal parnrEmpenho As Integer) As Boolean
        Dim lcSQL As String = Nothing

        lcSQL = lcSQL & "SELECT D.dtAnoProcesso,"
        lcSQL = lcSQL & "       D.cdTipoProcesso,"
        lcSQL = lcSQL & "       D.nrProcesso,"
        lcSQL = lcSQL & "       D.cdFornecedor,"
        lcSQL = lcSQL & "       D.dtAnoEmpenho,"
        lcSQL = lcSQL & "       D.nrEmpenho,"
        lcSQL = lcSQL & "       D.Lote,"
        lcSQL = lcSQL & "       D.nrItem,"
        lcSQL = lcSQL & "       D.cdDespesa,"
        lcSQL = lcSQL & "       D.cdFonteRecurso,"
        lcSQL = lcSQL & "       D.cdAplicacao,"
        lcSQL = lcSQL & "       D.cdUG,"
        lcSQL = lcSQL & "       D.cdConta,"
        lcSQL = lcSQL & "       D.nrOrdem,"
        lcSQL = lcSQL & "       D.dtEmpenho,"
        lcSQL = lcSQL & "       D.idTipoEmpenho,"
        lcSQL = lcSQL & "       D.qtdeItem,"
        lcSQL = lcSQL & "       D.vlComplementar,"
        lcSQL = lcSQL & "       D.vlCotacaoProposta,"
        lcSQL = lcSQL & "       D.vlTotalItem,"
        lcSQL = lcSQL & "       D.nrReservaSaldoCP,"
        lcSQL = lcSQL & "       D.dtAnoEmpenhoCP,"
        lcSQL = lcSQL & "       D.nrEmpenhoCP,"
        lcSQL = lcSQL & "       D.vlTotalEmpenhado,"
        lcSQL = lcSQL & "       D.vlTotalAnulado,"
        lcSQL = lcSQL & "       D.vlEmpenhado,"
        lcSQL = lcSQL & "       D.cdUnidadeGestora"
        lcSQL = lcSQL & "     , D.EhRegistroPreco"
        lcSQL = lcSQL & " FROM DATAVIEW_PEDIDOEMPENHO D"
        lcSQL = lcSQL & " WHERE D.dtAnoEmpenho = " & parDtAnoEmpenho
        lcSQL = lcSQL & "   AND D.nrEmpenho = " & parnrEmpenho

        glfDados.LoadFromSQL(lcSQL)

        If glfDados.EOF = False Then
            dtAnoEmpenho = glfDados.FieldByName("dtAnoEmpenho").AsInteger
            nrEmpenho = glfDados.FieldByName("nrEmpenho").AsInteger
            idTipoEmpenho = glfDados.FieldByName("idTipoEmpenho").AsInteger
            ' EhRegistroPreco is read as an integer and used as a Boolean: any nonzero value
            ' selects the registro de preço table and 0 selects licitação.
            TipoTabelaPedidoEmpenho = If(glfDados.FieldByName("EhRegistroPreco").AsInteger, enuTipoTabelaPedidoEmpenho.pedidoEmpenho_RegistroPreco, enuTipoTabelaPedidoEmpenho.PEDIDO_EMPENHO_LICITACAO)
        Else
            ' No row: year, number and type return to 0, which SQL reads as no year filter and
            ' both order types.
            Call subInicializaValores()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Default indexed property that checks whether any pedido de empenho is linked to the process
    ''' with this year and number, independent of the loaded row. A failed query yields False, and
    ''' TOP 1 limits the read to at most one row.
    ''' </summary>
    Default Public ReadOnly Property ProcessoTemPedidoEmpenho(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer) As Boolean
        Get
            Dim rstProcesso As DAORecordset

            If Not supConsultaSQL(String.Concat(String.Empty,
                                                " SELECT TOP 1 PL.NRPROCESSO ",
                                                " FROM PEDIDO_EMPENHO PE ",
                                                " INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) ",
                                                " WHERE PL.DTANOPROCESSO = ", pardtAnoProcesso,
                                                "   AND PL.NRPROCESSO = ", parNrProcesso), ,,
                                  rstProcesso) Then Return False

            ' A count above 0 means at least one linked order exists.
            ProcessoTemPedidoEmpenho = rstProcesso.RecordCount > 0

            rstProcesso.Close()
        End Get
    End Property
    Private Sub subInicializaValores()
        Try
            ' Assigning Nothing to these value-type properties stores 0, the value SQL treats as
            ' not set.
            dtAnoEmpenho = Nothing
            nrEmpenho = Nothing
            idTipoEmpenho = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Class_Initialize_VB6()
        Call subInicializaValores()
    End Sub

    Public Sub New()
        ' A new object starts with year, number and type at 0, so its first SQL has no year or
        ' number filter and accepts both order types.
        Call Class_Initialize_VB6()
    End Sub
#End Region

    ''' <summary>
    ''' Returns the total quantity already committed through normal-type orders for one lote and
    ''' item of a process, optionally limited to one material code. COALESCE makes the sum 0 instead
    ''' of NULL when no item matches.
    ''' </summary>
    Public Function funQtdeEmpenhadaRP(pardtAnoProcesso As Short _
                                       , parNrProcesso As Integer _
                                       , parLote As Integer _
                                       , parNrItem As Integer _
                                       , Optional parcdMaterial As Integer = Nothing) As Decimal
        Dim lcSQL As New Text.StringBuilder
        Dim rstItens As DAORecordset

        ' Stays 0 if the recordset comes back empty.
        funQtdeEmpenhadaRP = Nothing

        lcSQL.AppendLine("SELECT COALESCE(SUM(PEI.QUANTIDADE), 0) AS QUANTIDADE_TOTAL_EMPENHADO")
        lcSQL.AppendLine("FROM PEDIDO_EMPENHO PE")
        lcSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON (PED.ID_PEDIDO_EMPENHO = PE.ID)")
        lcSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON (PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID)")
        lcSQL.AppendLine("INNER JOIN PEDIDO_EMPENHO_TIPO PET ON (PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO)")
        lcSQL.AppendLine("INNER JOIN InsCon_Item IO ON (IO.ID = PEI.ID_InsCon_Item)")
        lcSQL.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON (PL.PKID = PE.ID_PROCESSOLICITATORIO)")

        lcSQL.AppendLine("WHERE PL.DTANOPROCESSO = " & pardtAnoProcesso)
        lcSQL.AppendLine("  AND PL.NRPROCESSO = " & parNrProcesso)
        lcSQL.AppendLine("  AND PET.CODIGO = " & enuTipoPedidoEmpenho.NORMAL)
        lcSQL.AppendLine("  AND IO.Numero_Lote = " & parLote)
        lcSQL.AppendLine("  AND IO.Numero_Item = " & parNrItem)

        ' The optional material code defaults to Nothing, which is 0, so this filter is added only
        ' when a positive code is passed.
        If parcdMaterial > 0 Then
            lcSQL.AppendLine("  AND IO.Codigo_Material = " & parcdMaterial)
        End If

        clsSQL.Consulta(lcSQL.ToString(), rstItens)

        Try
            If Not rstItens.EOF Then
                funQtdeEmpenhadaRP = rstItens("QUANTIDADE_TOTAL_EMPENHADO").Value
            End If

        Finally
            ' Closes the recordset even when reading the value throws.
            rstItens.Close()
        End Try
    End Function
    ''' <summary>
    ''' Adds an object for SQL to use when narrowing the lookup; in SQL, only clsProcessoLicitatorio
    ''' entries change the query.
    ''' </summary>
    Public Sub AdicionaRelacionamento(ByVal parObjeto As Object) Implements clsIConsulta.AdicionaRelacionamento
        Try
            glfRelacionamentos.Adiciona(parObjeto)
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared lookup globals (title, columns, widths, returned fields), opens the grid
    ''' with a 10000-row limit and loads the order the user picks. Returns True only when an item
    ''' was selected; on an error it shows a message and returns False.
    ''' </summary>
    Public Function Consulta(ByVal parForm As Object, Optional ByVal parValorFiltro As String = Nothing _
                           , Optional ByVal parExibeCadastraNovo As Boolean = True _
                           , Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements clsIConsulta.Consulta

        Dim lRetorno As Boolean

        Try
            lRetorno = False

            glbTituloConsulta = "Consulta de Pedido de Empenho"
            glbCampo = "cdUnidadeGestora dtAnoEmpenho nrEmpenho nrProcesso nmFantasia"
            glbNomeColunas = "[UG] [Ano] [Ped.Empenho] [Processo] [Nome Fantasia]"
            glbTamanhoColunas = "[06] [06] [13] [10] [40]"
            glbRetorno = "dtAnoEmpenho nrEmpenho"
            ' The grid lists every order that matches the other filters, not one specific number.
            glfFiltrarPeloNumeroPedidoEmpenho = False

            'deve existir para criar a rotina de consulta não é verificado que se está preenchida
            '  por causa do formato da consulta
            glbSQL = String.Empty
            ' SQL is evaluated here, so relationships and key properties must already be set when
            ' Consulta is called.
            glbSQL = glbSQL & SQL

            ' ---> Consulta a tabela
            sugConsultaTabelaAS(parForm, , 10000,,,,, False _
                               , parMensagemInclusaoNovoRegistro)

            If glbItemSelect <> String.Empty Then
                ' The two supRetiraRetorno calls run left to right in the order of glbRetorno: the
                ' first gives the year and the second the number.
                Call Inicializa(supRetiraRetorno(), supRetiraRetorno())
                lRetorno = True
            End If

            Return lRetorno

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try
    End Function


    ''' <summary>
    ''' Checks whether an order with the current year, number and type exists in a unit the user may
    ''' access, and loads it if so. parMensagem always receives the not-found text, even when the
    ''' result is existe.
    ''' </summary>
    Public Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta Implements clsIConsulta.Existe
        Dim lcSQL As String
        Dim lRST As DAORecordset
        Dim lRetorno As enuTipoRetornoConsulta

        Try
            lcSQL = String.Empty

            lRetorno = enuTipoRetornoConsulta.naoExiste

            ' idTipoEmpenho 0 gives "Pedido de Empenho/Pedido de Empenho Complementar não
            ' cadastrado.", 1 gives "Pedido de Empenho não cadastrado." and any other value gives
            ' "Pedido de Empenho Complementar não cadastrado."
            parMensagem = "Pedido de Empenho" & If(Me.idTipoEmpenho = 0, "/Pedido de Empenho Complementar", If(Me.idTipoEmpenho = 1, Nothing, " Complementar")) & " não cadastrado."

            ' Makes SQL filter by nrEmpenho; the flag remains True after Existe returns.
            glfFiltrarPeloNumeroPedidoEmpenho = True

            'Se Houver Erro ao Criar Recordset, Abortar.
            If supCreateRecordset(lcSQL & Me.SQL, , glbDatabase, glbDataBaseODBC, , glbPlataforma, lRST) Then

                If lRST.EOF = False Then
                    ' Only the first row is used; SQL sorts by year and then number, both
                    ' descending.
                    Call Inicializa(lRST("dtAnoEmpenho").Value, lRST("nrEmpenho").Value)
                    lRetorno = enuTipoRetornoConsulta.existe
                End If

                Call lRST.Close()

            End If

            Return lRetorno

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try
    End Function

#Region "Interface clsIConsulta"

    ''' <summary>
    ''' The same list that AdicionaRelacionamento fills; assigning it replaces the list SQL walks.
    ''' </summary>
    Private Property Relacionamentos() As clsListaObjeto Implements clsIConsulta.Relacionamentos
        Set(ByVal vNewValue As clsListaObjeto)

            glfRelacionamentos = vNewValue

        End Set
        Get
            Relacionamentos = glfRelacionamentos
        End Get
    End Property
    Public Sub RemoveRelacionamento(ByVal parObjeto As Object) Implements clsIConsulta.RemoveRelacionamento
        glfRelacionamentos.Remove(parObjeto)
    End Sub

    Public Sub RemoveTodosRelacionamentos() Implements clsIConsulta.RemoveTodosRelacionamentos
        glfRelacionamentos.RemoveTodos()
    End Sub

    ''' <summary> 
    ''' SQL para consulta 
    ''' </summary>
    Private ReadOnly Property SQL() As String Implements clsIConsulta.SQL
        Get
            ' Builds one filter string that is appended to both halves of the UNION, so it uses
            ' only the PE, PET and PL aliases present in both. The first half takes the unit from
            ' DESPESA and the second from ProcessoExtraOrcamentario. Both join PERMISSAOUSUARIOxUG
            ' on the global user with InPossuiPermissao = -1. Unit codes are padded to four
            ' digits, so 12 becomes 0012.
            Dim lcSQL As String = String.Empty

            '-----------------------------------------------------------------------------------------
            lcSQL = lcSQL & " WHERE PE.NUMERO IS NOT NULL"

            ' Year 0 means no year filter.
            If Me.dtAnoEmpenho <> 0 Then
                lcSQL = lcSQL & " AND PE.ANO = " & Me.dtAnoEmpenho
            End If

            If glfFiltrarPeloNumeroPedidoEmpenho Then
                lcSQL = lcSQL & " AND PE.NUMERO = " & Me.nrEmpenho
            End If

            ' idTipoEmpenho 0 accepts both normal and complementar; 1 keeps only normal; any other
            ' value keeps only complementar.
            If Me.idTipoEmpenho <> 0 Then
                If Me.idTipoEmpenho = 1 Then
                    lcSQL = lcSQL & " AND PET.CODIGO = " & enuTipoPedidoEmpenho.NORMAL
                Else
                    lcSQL = lcSQL & " AND PET.CODIGO = " & enuTipoPedidoEmpenho.COMPLEMENTAR
                End If
            Else
                lcSQL = lcSQL & " AND PET.CODIGO IN(" & enuTipoPedidoEmpenho.NORMAL & ", " & enuTipoPedidoEmpenho.COMPLEMENTAR & ")"
            End If

            ' TipoTabelaPedidoEmpenho 0 adds no filter; 1 keeps processes with inRegistroPreco =
            ' 0; any other value keeps those with -1.
            If Me.TipoTabelaPedidoEmpenho <> 0 Then
                If Me.TipoTabelaPedidoEmpenho = 1 Then
                    lcSQL = lcSQL & " AND PL.inRegistroPreco = 0 "
                Else
                    lcSQL = lcSQL & " AND PL.inRegistroPreco = -1 "
                End If
            End If

            'Verifica se Deve Efetuar Relacionamento por Processo
            glfRelacionamentos.Primeiro()
            While glfRelacionamentos.TemRegistros
                ' The process fields are read late-bound from the related object, so each matching
                ' entry adds its own year, type and number conditions.
                If TypeOf glfRelacionamentos.Objeto Is clsProcessoLicitatorio Then
                    lcSQL = lcSQL & "  AND PL.dtAnoProcesso = " & glfRelacionamentos.Objeto.dtAnoProcesso
                    lcSQL = lcSQL & "  AND PL.cdTipoProcesso = " & glfRelacionamentos.Objeto.cdTipoProcesso
                    lcSQL = lcSQL & "  AND PL.nrProcesso = " & glfRelacionamentos.Objeto.nrProcesso
                End If
                ' Without this step TemRegistros would never turn False and the loop would not
                ' end.
                glfRelacionamentos.Proximo()
            End While
            '-----------------------------------------------------------------------------------------

            Return String.Empty & _
            " SELECT DISTINCT RIGHT('0000' + CAST(D.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora, " & _
            "        PE.ANO AS dtAnoEmpenho, " & _
            "        PE.NUMERO AS nrEmpenho, " & _
            "        PL.NRPROCESSO AS nrProcesso, " & _
            "        F.nmFantasia AS nmFantasia " & _
            " FROM PEDIDO_EMPENHO PE " & _
            " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) " & _
            " INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " & _
            " INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) " & _
            " INNER JOIN FORNECEDOR F ON(F.CDFORNECEDOR = PE.CD_FORNECEDOR) " & _
            " INNER JOIN DESPESA D ON(D.ID = PED.ID_DESPESA) " &
            " INNER JOIN PERMISSAOUSUARIOxUG PU ON (PU.cdUnidadeGestora = D.cdUnidadeGestora " &
            "                                   AND PU.cdUsuario = " & glbCdUsuario &
            "                                   AND PU.InPossuiPermissao = -1) " &
            lcSQL &
            " UNION " &
            " SELECT DISTINCT RIGHT('0000' + CAST(PEO.cdUG AS VARCHAR) ,4) AS cdUnidadeGestora, " & _
            "        PE.ANO AS dtAnoEmpenho, " & _
            "        PE.NUMERO AS nrEmpenho, " & _
            "        PL.NRPROCESSO AS nrProcesso, " & _
            "        F.nmFantasia AS nmFantasia " & _
            " FROM PEDIDO_EMPENHO PE " & _
            " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) " & _
            " INNER JOIN PEDIDO_EMPENHO_TIPO PET ON(PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO) " & _
            " INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) " & _
            " INNER JOIN FORNECEDOR F ON(F.CDFORNECEDOR = PE.CD_FORNECEDOR) " & _
            " INNER JOIN ProcessoExtraOrcamentario PEO ON PEO.dtAnoProcesso = PL.dtAnoProcesso " & _
            "                                         AND PEO.cdTipoProcesso = PL.cdTipoProcesso " &
            "                                         AND PEO.nrProcesso = PL.nrProcesso " &
            " INNER JOIN PERMISSAOUSUARIOxUG PU ON (PU.cdUnidadeGestora = PEO.cdUG " &
            "                                   AND PU.cdUsuario = " & glbCdUsuario &
            "                                   AND PU.InPossuiPermissao = -1) " &
            lcSQL &
            " ORDER BY 2 DESC, 3 DESC "
        End Get
    End Property

    ''' <summary> 
    ''' Where para a classe 
    ''' </summary>
    Public Property Where() As String Implements clsIConsulta.Where
        Set(ByVal vNewValue As String)
            ' Stores what fugRetornaClausulaWhere returns for the given text; the getter returns
            ' that stored value unchanged.
            glfWhere = fugRetornaClausulaWhere(vNewValue)
        End Set
        Get
            Where = glfWhere
        End Get
    End Property

#End Region

End Class
