Partial Public Class clsProcessoLicitatorio

    Private ReadOnly Property IProcesso_cdTipoProcesso() As Short Implements IProcesso.cdTipoProcesso
        Get
            Return Me.cdTipoProcesso
        End Get
    End Property

    Private ReadOnly Property IProcesso_cdTipoModalidade() As Short Implements IProcesso.cdTipoModalidade
        Get
            Return Me.cdTipoModalidade
        End Get
    End Property

    ''' <summary>
    ''' The process's complement (its PROCESSOLICITATORIO_COMPLEMENTO row), built on first read with the
    ''' process's keys and kept in the container as the other classes of the process.
    ''' </summary>
    Public ReadOnly Property ProcessoComplemento As clsProcessoComplemento
        Get

            If Not cProcesso.FieldExists("PROCESSOLICITATORIO_COMPLEMENTO") Then
                Call subAdicionaClasse("PROCESSOLICITATORIO_COMPLEMENTO")
                cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject = New clsProcessoComplemento
                CProcessoComplemento(cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject).InicializaContainer(Me.NrProcesso, Me.DtAnoProcesso, Me.cdTipoProcesso, Me.cdTipoModalidade, Me.PKID)
            End If

            Return cProcesso.FieldByName("PROCESSOLICITATORIO_COMPLEMENTO").AsObject

        End Get
    End Property

    ''' <summary>
    ''' Writes the change log line of an operation on this process: the command, the process's keys,
    ''' then the given "name = value" pairs, separated as the other process logs are.
    ''' </summary>
    Public Sub GravarLog(pMenu As Object, pComando As String, ParamArray pInfos() As String)

        Dim texto As String = pComando & " - ID_PROCESSO = " & Me.PKID & "; " &
                              "dtAnoProcesso = " & Me.DtAnoProcesso & "; " &
                              "nrProcesso = " & Me.NrProcesso & "; " &
                              "cdTipoProcesso = " & CShort(Me.cdTipoProcesso)

        For Each info As String In pInfos
            texto &= "; " & info
        Next

        supLogAtualizacao(pMenu, texto)

    End Sub

    ''' <summary>
    ''' Loads the process by the year, number and type already set on it.
    ''' </summary>
    Public Function InicializaContainer() As Boolean
        Return InicializaContainer(Me.DtAnoProcesso, Me.NrProcesso, Me.cdTipoProcesso)
    End Function

    ''' <summary>
    ''' Reloads the process's data by its ID before an edital save, keeping the phases already built.
    ''' </summary>
    Public Sub CarregaSemID(ByVal parID As Integer)
        funInicializa("P.PKID = " & parID, False)
    End Sub

    ''' <summary>
    ''' An item's kind of execution as the INSCON item repository names it through the process: by
    ''' quantity or by (fixed) value, the codes of LC's enuTipoExecucaoItem.
    ''' </summary>
    Public Enum enuTipoExecucaoItem
        Quantidade = Global.Torravo.LC.enuTipoExecucaoItem.Quantidade
        ValorFixo = Global.Torravo.LC.enuTipoExecucaoItem.ValorFixo
        PorQuantidade = Quantidade
        PorValor = ValorFixo
    End Enum

    ''' <summary>
    ''' The modality as the INSCON item repository names it through the process: the electronic one is the pregão eletrônico.
    ''' </summary>
    Public Enum enumTipoModalidade
        Eletrônica = enuTipoModalidade.PregaoEletronico
    End Enum

    ' The PROCESSOLICITATORIO columns funInicializa reads as they stand (keys, the object text it cuts to 2000
    ' characters, the validity it merges with the upkeep rows and the inclusion data are not rewritten).
    Private Shared ReadOnly ColunasGravacao As String() = {
        "cdTipoModalidade", "nrModalidade", "cdTipoLicitacao", "inRegistroPreco", "cdRegimeContratacao", "vlcotacao", "vlCompraEdital",
        "dsPrazoExecucao", "dsValidadeProposta", "dtInicioRecebimento", "hrInicioRecebimentoManha", "hrTerminoRecManha",
        "hrInicioRecebimentoTarde", "hrTerminoRecTarde", "nmContatoRecebimento", "dtTerminoRecebimento", "hrTerminoRecebimento",
        "dtJulgamentoProposta", "hrJulgamentoProposta", "dsGarantia", "dsCapitalMinimo", "dsCriterio", "cdIndiceReajuste",
        "cdIndiceAtualizacao", "daObjeto", "dtAnoProtocolo", "dsDecretoLeilaoAlienacao", "dsDecretoHomologacao", "nrPortariaComissao",
        "tpCompra", "cdCondicaoPagamento", "dtExpedicao", "stProcesso", "nmOrdenadorDespesa", "dsFuncaoOrdenador", "vlRecolhimentoPrevio",
        "dtRespostaSolicitacao", "DtSolicitacaoFim", "DtSolicitacaoInicio", "dtPagamento", "LocalEntrega", "cdFinalidade",
        "inPregaoEletronico", "cdTipoGarantia", "cdClausulaProrrogacao", "inCredenciamento", "cdTipoConcessao", "idConcessao",
        "cdLocalEntrega", "dsCriterioAceitabilidade", "nrPrazoExecucao", "dsUnidadePrazo", "dtEtapaLances", "hrEtapaLances",
        "cdUnidadeGestora", "nrInscricaoOrdenadorDespesa", "inMaiorDescontoTabela", "inPermiteContrato", "dtInicioEnvioProposta",
        "inImprimeItens", "hrInicioEnvioProposta", "DT_INICIOVIGENCIA_CREDENCIAMENTO", "IN_LICITACAO_CONSORCIO_PUBLICO", "inLC123_06",
        "FL_RECEBE_INSCRICAO_CREDENCIAMENTO", "DT_INICIOINSCRICAO_CREDENCIAMENTO", "HR_INICIO_INSCRICAO_CREDENCIAMENTO",
        "DT_FINALINSCRICAO_CREDENCIAMENTO", "HR_FINAL_INSCRICAO_CREDENCIAMENTO", "DTHOMOLOGACAO", "inLancePorLote", "IdForma", "ID_LEI_LICITACAO"}

    ''' <summary>
    ''' Writes the process (its PROCESSOLICITATORIO row, by PKID) from the container, and when asked its
    ''' complement and its items. False when a write fails (the caller rolls back).
    ''' </summary>
    Public Function Grava(ByVal parGravaComplemento As Boolean, ByVal parGravaItens As Boolean) As Boolean
        Dim colunas As New List(Of String)
        Dim valores As New List(Of Object)

        For Each coluna In ColunasGravacao
            If Not cProcesso.FieldExists(coluna) Then Continue For
            colunas.Add(coluna & " = ?")
            valores.Add(ValorGravacao(coluna, cProcesso.FieldByName(coluna).Value))
        Next
        valores.Add(Me.PKID)

        If Not supExecutaSQLParametros("UPDATE PROCESSOLICITATORIO SET " & String.Join(", ", colunas) & " WHERE PKID = ?", Nothing, valores.ToArray()) Then Return False

        If parGravaComplemento AndAlso Not ProcessoComplemento.Grava() Then Return False
        If parGravaItens AndAlso Not ProcessoItens.GravaItemObjeto() Then Return False

        Return True
    End Function

    ''' <summary>
    ''' A container value as the column takes it: the "Null" the class writes for a cleared date, an
    ''' empty date and the form read as -1 when missing (IdForma) are null; a date typed as text is a date.
    ''' </summary>
    Private Shared Function ValorGravacao(ByVal parColuna As String, ByVal parValor As Object) As Object
        If parValor Is Nothing OrElse IsDBNull(parValor) Then Return Nothing
        If TypeOf parValor Is String AndAlso String.Equals(CStr(parValor).Trim(), "Null", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        If parColuna.StartsWith("dt", StringComparison.OrdinalIgnoreCase) AndAlso Not parColuna.StartsWith("dtAno", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf parValor Is String Then
            If CStr(parValor).Trim() = "" Then Return Nothing
            If IsDate(parValor) Then Return CDate(parValor)
        End If
        If String.Equals(parColuna, "IdForma", StringComparison.OrdinalIgnoreCase) AndAlso Val(parValor) = -1 Then Return Nothing
        Return parValor
    End Function

End Class
