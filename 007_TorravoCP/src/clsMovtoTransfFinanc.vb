' Holds one financial-transfer movement in a single-row container and checks it before handing it
' to funAtualizaMovimento. The constructor builds the fields and marks
' idSituacaoAprovacaoOrcamento with a sentinel. When a caller leaves that sentinel in place,
' Atualiza queries the budget approval state itself, and otherwise takes it from the field. A
' payment of an earlier year's extra document is rejected before any write.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Class clsMovtoTransfFinanc
    ''' <summary>
    ''' Created once by the constructor, with a single inserted row that every FieldByName call
    ''' reads and writes.
    ''' </summary>
    Private glfDados As clsContainer

    Private glfIdOrcamentoAprovado As Boolean

    ''' <summary>
    ''' Marks idSituacaoAprovacaoOrcamento as not yet filled, so Atualiza can tell a caller-supplied
    ''' value from no value.
    ''' </summary>
    Const CAMPO_NAO_INICIALIZADO As Short = 9999

    ''' <summary>
    ''' Returns False with a message when the check reports an error or finds an extra-document
    ''' payment from an earlier year. Only when both checks pass does funAtualizaMovimento decide
    ''' the result.
    ''' </summary>
    Public Function Atualiza(ByRef parMensagemErro As String) As Boolean

        Atualiza = False

        ' A supplied value counts as approved whenever it is nonzero, while funidOrcamentoAprovado
        ' accepts only the value 2.
        If glfDados.FieldByName("idSituacaoAprovacaoOrcamento").AsInteger = CAMPO_NAO_INICIALIZADO Then
            glfIdOrcamentoAprovado = funidOrcamentoAprovado()
        Else
            glfIdOrcamentoAprovado = (glfDados.FieldByName("idSituacaoAprovacaoOrcamento").AsInteger <> 0)
        End If

        Dim EhPagtoExtraRestos As Boolean

        If Not funRetornaEhPagamentoDoctoExtraRestos(EhPagtoExtraRestos) Then
            parMensagemErro = "Erro na função de verificação se é um movimento de pagamento de documento extra de exercícios anteriores vinculado a transferência financeira." & vbNewLine _
                              & vbNewLine & "Efetue a anulação do documento extra e emita um novo vinculando a uma transferência financeira."
        ElseIf EhPagtoExtraRestos Then
            parMensagemErro = "Não é permitido pagar documento extra de exercícios anteriores vinculado a transferência financeira." & vbNewLine _
                              & vbNewLine & "Efetue a anulação do documento extra e emita um novo vinculando a uma transferência financeira do exercício ou sem vínculo."
        Else
            Atualiza = funAtualizaMovimento(parMensagemErro)
        End If

    End Function

    Public ReadOnly Property Data() As clsContainer
        Get
            Data = glfDados
        End Get
    End Property

    ''' <summary>
    ''' Reads nrSequenciaSistema of the first Movimento row with the container's unit and sequence,
    ''' and returns 0 when there is none.
    ''' </summary>
    Private Function funRetornaNrSequenciaSistemaPagto() As Integer
        Dim sql As String
        Dim rstConsulta As RecordSetFinanceira

        sql = "SELECT TOP 1 nrSequenciaSistema FROM Movimento"
        rstConsulta = New RecordSetFinanceira
        funRetornaNrSequenciaSistemaPagto = 0

        sql = sql & " WHERE cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsString
        sql = sql & " AND nrSequencia = " & glfDados.FieldByName("nrSequencia").AsString
        rstConsulta.ExecSQL(sql)

        If Not rstConsulta.EOF Then
            funRetornaNrSequenciaSistemaPagto = rstConsulta("nrSequenciaSistema")
        End If

        rstConsulta = Nothing

    End Function


    ''' <summary>
    ''' Next transfer number for the unit: the highest existing number plus one, so 7 gives 8 and a
    ''' unit with no transfers gives 1.
    ''' </summary>
    Private Function funRetornaProxSequenciaMovtoTransf(parCdUnidadeGestora As Integer) As Integer
        Dim lsql As String
        Dim rstConsulta As RecordSetFinanceira

        lsql = ""
        rstConsulta = New RecordSetFinanceira
        funRetornaProxSequenciaMovtoTransf = 0

        Try

            lsql = lsql & " SELECT COALESCE(NrUltimaSequencia, 0) AS NrUltimaSequencia"
            lsql = lsql & " FROM"
            lsql = lsql & "     (SELECT MAX(nrSequenciaTransferencia) AS NrUltimaSequencia"
            lsql = lsql & "        FROM MovimentoTransferencia"
            lsql = lsql & "       WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            lsql = lsql & "     ) MovimentoTransferencia"

            rstConsulta.ExecSQL(lsql)
            funRetornaProxSequenciaMovtoTransf = rstConsulta("nrUltimaSequencia") + 1

            rstConsulta = Nothing

        Catch ex As Exception
            SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' The field names here are the names the rest of the class reads through FieldByName. Insert
    ''' creates the one row that later assignments need.
    ''' </summary>
    Private Sub subInicializaContainer()
        Try

            glfDados = New clsContainer
            glfDados.AddField("cdUnidadeGestora", enuContainerDataType.ctnInteiro)
            glfDados.AddField("NrSequenciaTransferencia", enuContainerDataType.ctnInteiro)
            glfDados.AddField("NrSequenciaSistemaTransferencia", enuContainerDataType.ctnInteiro)
            glfDados.AddField("NrSequencia", enuContainerDataType.ctnInteiro)
            glfDados.AddField("DtMovimento", enuContainerDataType.ctnData)
            glfDados.AddField("CdTipoMovimento", enuContainerDataType.ctnInteiro)
            glfDados.AddField("DtMesTransferencia", enuContainerDataType.ctnInteiro)
            glfDados.AddField("nrComplHistorico", enuContainerDataType.ctnInteiro)
            glfDados.AddField("vlMovimentoTransferencia", enuContainerDataType.ctnMoeda)
            glfDados.AddField("idTransferenciaFinanceiraFR", enuContainerDataType.ctnInteiro)
            glfDados.AddField("idTipoTransferencia", enuContainerDataType.ctnInteiro)
            glfDados.AddField("nrSequenciaSistema", enuContainerDataType.ctnInteiro)
            glfDados.AddField("dsFinalidade", enuContainerDataType.ctnString)
            glfDados.AddField("idSituacaoAprovacaoOrcamento", enuContainerDataType.ctnInteiro)
            glfDados.AddField("nrSequenciaConcedidaInicial", enuContainerDataType.ctnInteiro)

            glfDados.Insert()

            glfDados.FieldByName("idSituacaoAprovacaoOrcamento").AsInteger = CAMPO_NAO_INICIALIZADO
        Catch ex As Exception
            SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err), MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the month-0 row of the unit in glbCdUgCriacao, not the container's unit. True only
    ''' when idMesBloqueado is 2, and False when the row is missing.
    ''' </summary>
    Private Function funidOrcamentoAprovado() As Boolean

        glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado"
        glbSQL = glbSQL & " WHERE cdunidadeGestora = " & Val(glbCdUgCriacao)
        glbSQL = glbSQL & "   AND dtMesMovimento = 0"

        Dim rstDRC As DAORecordset

        If (Not supCreateRecordset(glbSQL, enmCursor.enuCursorNone, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuRecordSetStaticReadOnly, glbPlataforma, rstDRC)) = 0 Then
            If Not rstDRC.EOF Then
                If Not rstDRC("idMesBloqueado").Value = 2 Then
                    funidOrcamentoAprovado = False
                Else
                    funidOrcamentoAprovado = True
                End If
            End If
            rstDRC.Close()
        End If

    End Function

    Private Sub subInicializaVariaveis()

        glfIdOrcamentoAprovado = funidOrcamentoAprovado()

    End Sub

    ''' <summary>
    ''' Builds the container before the first approval lookup.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        subInicializaContainer()
        subInicializaVariaveis()
    End Sub

    ''' <summary>
    ''' Sets the flag when Movimento holds a row for the container's unit and sequence with
    ''' cdTipoMovimento 453, idEmpenho 2 and an emission year before glbExercicio.
    ''' </summary>
    Private Function funRetornaEhPagamentoDoctoExtraRestos(ByRef parEhPagamentoDoctoExtraRestos As Boolean) As Boolean
        Dim sql As String
        Dim rstConsulta As RecordSetFinanceira

        sql = "SELECT TOP 1 cdUnidadeGestora FROM Movimento"
        rstConsulta = New RecordSetFinanceira
        parEhPagamentoDoctoExtraRestos = False

        sql = sql & " WHERE cdUnidadeGestora = " & glfDados.FieldByName("cdUnidadeGestora").AsString
        sql = sql & "   AND nrSequencia = " & glfDados.FieldByName("nrSequencia").AsString
        sql = sql & "   AND cdTipoMovimento = 453"
        sql = sql & "   AND idEmpenho = 2"
        sql = sql & "   AND dtAnoEmissao < " & glbExercicio

        rstConsulta.ExecSQL(sql)

        If Not rstConsulta.EOF Then
            parEhPagamentoDoctoExtraRestos = True
        End If

        ' Every path reaches this line, so the function itself always reports success.
        funRetornaEhPagamentoDoctoExtraRestos = True

    End Function
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
