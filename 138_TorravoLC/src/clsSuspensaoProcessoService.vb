' Turns the screen's bid process suspension data into database work, and back, through a
' repository that supplies each SQL string. It fills the motive combo and runs the F2 code lookup.
' It maps suspension DAOs to clsSuspensaoProcessoViewModel and back for loading and saving.
' Deletion first writes exclusion copies, then runs a cancellation check, then removes the record.
' Every method is Shared and keeps no state, apart from reading glbCdUsuario for audit stamps.
Imports [AS].Comum
Imports SULibrary

Public Class clsSuspensaoProcessoService

    ''' <summary>
    ''' Items are added to whatever the combo already holds, so a second call lists each motive
    ''' twice.
    ''' </summary>
    Public Shared Sub CarregaComboMotivo(ByVal cboMotivo As SUControls.SUComboBox)
        Using qryTemp = New Global.[AS].Comum.clsQuery
            qryTemp.SQL = clsSuspensaoProcessoRepository.RetornaSQLCarregaComboMotivo()
            qryTemp.Open()
            qryTemp.Iterate(
                Sub()
                    cboMotivo.AddItem(qryTemp.Field("DESCRICAO").AsString)
                    ' NewIndex points at the item AddItem just inserted, so the ID must be stored
                    ' after the add and not before it.
                    cboMotivo.ItemData(cboMotivo.NewIndex) = qryTemp.Field("ID").AsInteger
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The lookup returns the CODIGO column, and it shows code and suspension and resumption dates.
    ''' The query is built for the given process.
    ''' </summary>
    Public Shared Function ConsultaF2Codigo(ByRef codigo As Integer, ByVal idProcesso As Integer) As Boolean
        Dim consultaF2 As New clsConsultaF2

        consultaF2.SQL = clsSuspensaoProcessoRepository.MontaSQLConsultaF2Codigo(idProcesso)
        consultaF2.Retorno = "CODIGO"
        consultaF2.AdicionaCampoLista("CODIGO", "Código")
        consultaF2.AdicionaCampoLista("DATA_SUSPENSAO", "Data Suspensão")
        consultaF2.AdicionaCampoLista("DATA_RETOMADA", "Data Retomada")

        consultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Organicas)

        ' If nothing comes back, the method returns False and leaves codigo exactly as the caller
        ' passed it.
        If consultaF2.ItemSelect = String.Empty Then
            Return False
        End If

        ' CInt throws if the returned text is not numeric.
        codigo = CInt(consultaF2.ItemSelect)

        Return True
    End Function


    Public Shared Function CarregaSuspensao(codigo As Integer) As clsSuspensaoProcessoViewModel
        Dim daoSuspensao As clsDAO_SUSPENSAO_PROCESSO

        daoSuspensao = clsSuspensaoProcessoRepository.CarregaSuspensao(codigo)
        ' A missing row or an ID of 0 both count as not registered.
        If IsNothing(daoSuspensao) OrElse daoSuspensao.ID = 0 Then
            LancaMsgInterrupcao("Suspensão não cadastrada.")
        End If

        ' The constructor takes ID first and then CODIGO, whereas Grava passes Codigo first and Id
        ' near the end, so keep each call in step with its own signature.
        Return New clsSuspensaoProcessoViewModel( _
            daoSuspensao.ID, _
            daoSuspensao.CODIGO, _
            daoSuspensao.DESCRICAO_SUSPENSAO, _
            daoSuspensao.DATA_SUSPENSAO, _
            daoSuspensao.ATO, _
            daoSuspensao.DATA_RETOMADA, _
            daoSuspensao.ID_MOTIVO_RETOMADA, _
            daoSuspensao.DESCRICAO_RETOMADA, _
            daoSuspensao.ID_PROCESSOLICITATORIO, _
            daoSuspensao.ID_DETERMINACAO_OCORRENCIA_SUSPENSAO, _
            daoSuspensao.ID_DETERMINACAO_OCORRENCIA_RETOMADA)
    End Function

    Public Shared Function ExisteSuspensaoPosterior(ByVal suspensao As clsSuspensaoProcessoViewModel) As Boolean
        Return clsSQL.ConsultaTemRegistros(clsSuspensaoProcessoRepository.RetornaSQLExisteSuspensaoPosterior( _
            suspensao.IdProcessoLicitatorio, _
            suspensao.DataSuspensao, _
            suspensao.Codigo))
    End Function

    ''' <summary>
    ''' Uses the same SQL as the view-model overload, but takes the process, the date and the
    ''' suspension code directly.
    ''' </summary>
    Public Shared Function ExisteSuspensaoPosterior(ByVal idProcesso As Integer, ByVal dataReferencia As Date, ByVal codigoSuspensao As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(clsSuspensaoProcessoRepository.RetornaSQLExisteSuspensaoPosterior( _
            idProcesso, _
            dataReferencia, _
            codigoSuspensao))
    End Function

    ''' <summary>
    ''' Unlike the other overloads, this one uses a query that returns DATA_RETOMADA. The out value
    ''' is the date from the last row read, or Date.MaxValue when no row is found. For example, rows
    ''' dated 10/05 and then 20/05 yield 20/05.
    ''' </summary>
    Public Shared Function ExisteSuspensaoPosterior(ByVal idProcesso As Integer, ByVal dataReferencia As Date, ByRef dataRetomada As Date) As Boolean
        Dim dataRetomadaEncontrada As Date = Date.MaxValue
        Dim encontrou As Boolean = False

        Using qryTemp = New Global.[AS].Comum.clsQuery
            qryTemp.SQL = clsSuspensaoProcessoRepository.RetornaSQLExisteSuspensaoPosteriorComRetomada(idProcesso, dataReferencia)
            qryTemp.Open()
            qryTemp.Iterate(
                Sub()
                    dataRetomadaEncontrada = qryTemp.Field("DATA_RETOMADA").AsDate
                    encontrou = True
                End Sub)
        End Using

        dataRetomada = dataRetomadaEncontrada

        Return encontrou
    End Function

    Public Shared Sub Grava(ByVal suspensao As clsSuspensaoProcessoViewModel, ByVal idProcesso As Integer)
        Dim daoSuspensao As clsDAO_SUSPENSAO_PROCESSO
        With suspensao
            ' The process ID comes from the view model, and glbCdUsuario plus Now stamp who saved
            ' the record and when.
            daoSuspensao = New clsDAO_SUSPENSAO_PROCESSO( _
                    .Codigo, _
                    .IdProcessoLicitatorio, _
                    .DescricaoSuspensao, _
                    .DataSuspensao, _
                    .AtoSuspensao, _
                    .DataRetomada, _
                    .IdMotivoRetomada, _
                    .DescricaoRetomada, _
                    .IdDeterminacaoSuspensao, _
                    .IdDeterminacaoRetomada, _
                    .Id, _
                    glbCdUsuario, _
                    Now)
        End With
        daoSuspensao.Grava()

    End Sub

    Public Shared Sub Exclui(ByVal suspensao As clsSuspensaoProcessoViewModel, ByVal idProcesso As Integer, ByVal menu As Object)
        Exclui(suspensao.Id, idProcesso, menu)
    End Sub

    Public Shared Sub Exclui(ByVal idSuspensao As Integer, ByVal idProcesso As Integer, ByVal menu As Object)
        Dim daoSuspensao As New clsDAO_SUSPENSAO_PROCESSO

        ' The record is loaded before any exclusion copy is written, because those copies read its
        ' fields.
        daoSuspensao.InicializaPorID(idSuspensao)

        If daoSuspensao.ID = 0 Then
            LancaMsgInterrupcao("Suspensão não encontrada.")
        End If

        ' This exclusion record is saved before the suspension copy, because that copy stores its
        ' ID as the parent link.
        Dim daoProcessoResumidoExc = New clsDAO_PROCESSO_RESUMIDO_EXC(idProcesso)
        daoProcessoResumidoExc.Grava()

        Dim daoSuspensaoExc As clsDAO_SUSPENSAO_PROCESSO_EXC
        With daoSuspensao
            daoSuspensaoExc = New clsDAO_SUSPENSAO_PROCESSO_EXC( _
                .CODIGO, _
                daoProcessoResumidoExc.ID, _
                .DESCRICAO_SUSPENSAO, _
                .DATA_SUSPENSAO, _
                .ATO, _
                .DATA_RETOMADA, _
                .ID_MOTIVO_RETOMADA, _
                .DESCRICAO_RETOMADA, _
                .ID_DETERMINACAO_OCORRENCIA_SUSPENSAO, _
                .ID_DETERMINACAO_OCORRENCIA_RETOMADA, _
                Now, _
                CInt(glbCdUsuario))
        End With
        daoSuspensaoExc.Grava()

        ' Receives both the original ID and the new exclusion ID. The last argument is True only
        ' when ID_MOTIVO_RETOMADA holds a value, so a suspension that was never resumed is
        ' reported as such.
        clsFENRETEC_AlteraCancelaService.ValidaCancelamentoOcorrenciaSuspensao(idProcesso, daoSuspensao.ID, daoSuspensaoExc.ID, Not IsNothing(daoSuspensao.ID_MOTIVO_RETOMADA))

        ' The deletion comes last, after the copies and the check. If either of those throws, the
        ' suspension stays in place.
        daoSuspensao.Exclui(menu)

    End Sub

    Public Shared Function RetornarProximoCodigo() As Integer
        ' Returns the single integer value read by the repository's next-code query.
        Return clsSQL.LerValorAsInteger(clsSuspensaoProcessoRepository.RetornaSQLProximoCodigo)
    End Function

    Public Shared Function ProcessoEstaSuspenso(ByVal dataReferencia As Date, ByVal idProcesso As Integer) As Boolean
        ' True when the query returns any row for this process at dataReferencia.
        ' ProcessoPossuiSuspenso below takes no date.
        Return clsSQL.ConsultaTemRegistros(clsSuspensaoProcessoRepository.RetornaSQLProcessoEstaSuspenso(dataReferencia, idProcesso))
    End Function

    Friend Shared Function ProcessoPossuiSuspenso(ByVal idProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(clsSuspensaoProcessoRepository.RetornaSQLProcessoPossuiSuspensao(idProcesso))
    End Function

    Public Shared Sub ExcluiSuspensoesProcesso(ByVal idProcesso As Integer, ByVal menu As Object)
        Using qryTemp = New Global.[AS].Comum.clsQuery
            qryTemp.SQL = clsSuspensaoProcessoRepository.retornaSQLSuspensoesProcesso(idProcesso)
            qryTemp.Open()
            qryTemp.Iterate(
            Sub()
                ' Each call runs the full Exclui, so a process with three suspensions also writes
                ' three process summary exclusion records.
                clsSuspensaoProcessoService.Exclui(qryTemp.Field("ID").AsInteger, idProcesso, menu)
            End Sub)
        End Using
    End Sub

End Class
