' Builds the mapping that links each organ with leftover previous-year apportionment in the
' current process to an organ of the next exercise, then applies balances through that mapping.
' RetornaListaDePara loads the rows. ConsultaF2Codigo and CellValidate let the user pick and check
' a target organ for each row. Grava runs ValidaData and ValidaLista before storing anything.
' AtualizaContainerRateioItem then fills the item containers, using BuscaSaldoAnterior to sum the
' leftover quantity of every source organ mapped to each target.
Imports [AS].Comum
Imports SULibrary

Public Class clsRateioOrgaoCapturaService
    ''' <summary>
    ''' Runs the MontaSqlConsultaOrgao query and copies each returned row into one view-model entry,
    ''' so an empty query result gives an empty list.
    ''' </summary>
    Public Shared Function RetornaListaDePara() As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)
        Dim lista As IEnumerable(Of clsDAO_RATEIO_ORGAO_CAPTURA) = clsSQL.EnumeraSql(Of clsDAO_RATEIO_ORGAO_CAPTURA)(clsRateioOrgaoRateioCapturaRepository.MontaSqlConsultaOrgao())

        Dim retorno As New List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)

        For Each item In lista
            retorno.Add(New clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura(item.ID, item.ID_ORGAO_DE, item.ID_ORGAO_PARA, item.EXERCICIO))
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' When a row is picked, writes its CDORGAOREDUZIDO value into cdOrgaoReduzido and returns
    ''' True; on an empty selection it returns False and leaves the argument unchanged.
    ''' </summary>
    Friend Shared Function ConsultaF2Codigo(ByRef cdOrgaoReduzido As Integer) As Boolean
        With New clsConsultaF2
            .SQL = clsRateioOrgaoRateioCapturaRepository.MontaSqlConsultaF2(clsProcesso.IsProcessoHomologado)
            .Retorno = "CDORGAOREDUZIDO"
            .AdicionaCampoLista("CODIGO", "Código", 0, False, False)
            .AdicionaCampoLista("TIPO", "Tipo", 0, False, False)
            .AdicionaCampoLista("CDORGAOREDUZIDO", "Órgao reduzido", 0, False, False)
            .AdicionaCampoLista("NMORGAO", "Nome", 0, False, False)
            .TituloConsulta = String.Format("Consulta Órgão de {0}", glbExercicio)
            .ExecutaConsulta(CType(3, clsConsultaF2.enuTipoConsultaF2))

            If .ItemSelect = String.Empty Then
                Return False
            End If

            cdOrgaoReduzido = CInt(.ItemSelect)
        End With

        Return True
    End Function

    ''' <summary>
    ''' A code other than "0" or empty is checked against the target year's organ, the user's access
    ''' and the process link before it is stored, and AtualizaOrgaoPara then resolves ID_ORGAO_PARA
    ''' from it; "0" or empty clears both fields instead.
    ''' </summary>
    Friend Shared Sub CellValidate(ByRef objSelecionado As clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura, Value As String)

        If Value <> "0" And Value <> String.Empty Then
            Dim orgao As New clsOrgao(CInt(Value), CShort(objSelecionado.ExercicioPara))

            If orgao.ID = 0 Then
                LancaMsgInterrupcao("Órgão inválido.", Nothing)
            End If

            If Not orgao.UsuarioPossuiPermissao(glbCdUsuario) Then
                LancaMsgInterrupcao("Usuário não possui acesso ao órgão informado.", Nothing)
            End If

            If Not clsSQL.ConsultaTemRegistros(clsRateioOrgaoRateioCapturaRepository.OrgaoExisteProcesso(Value, clsProcesso.IsProcessoHomologado), Nothing) Then
                LancaMsgInterrupcao("Orgão informado não está vinculado ao processo.", Nothing)
            End If

            objSelecionado.cdOrgaoParaReduzido = CInt(Value)

            objSelecionado.AtualizaOrgaoPara()

            ' A zero ID_ORGAO_PARA here means AtualizaOrgaoPara found no organ id for the stored
            ' code.
            If objSelecionado.ID_ORGAO_PARA = 0 Then
                LancaMsgInterrupcao("Orgão informado é inválido", Nothing)
            End If
        Else
            objSelecionado.cdOrgaoParaReduzido = 0
            objSelecionado.ID_ORGAO_PARA = 0
            objSelecionado.AtualizaOrgaoPara()
        End If
    End Sub

    ''' <summary>
    ''' Both validations run before the loop, so no row is written until the date and the whole list
    ''' have been checked.
    ''' </summary>
    Friend Shared Sub Grava(dataRateio As Date, listaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura))
        ValidaData(dataRateio)

        ValidaLista(listaRateioOrgaoCaptura)

        For Each item In listaRateioOrgaoCaptura
            Dim orgao As New clsDAO_RATEIO_ORGAO_CAPTURA(item.ID_ORGAO_DE)
            orgao.ID_ORGAO_DE = item.ID_ORGAO_DE
            orgao.ID_ORGAO_PARA = item.ID_ORGAO_PARA
            orgao.EXERCICIO = item.Exercicio
            orgao.Grava(Nothing, False, "")
        Next
    End Sub

    ''' <summary>
    ''' First reports any row still without a target code, then repeats for every row the three
    ''' checks CellValidate makes on a typed value.
    ''' </summary>
    Public Shared Sub ValidaLista(listaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura))
        If (From x In listaRateioOrgaoCaptura
            Where x.cdOrgaoParaReduzido = 0).Count > 0 Then
            LancaMsgInterrupcao("Para gravar, é necessário que todos os órgãos estejam relacionados para o próximo exercício.", Nothing)
        End If

        For Each item In listaRateioOrgaoCaptura
            Dim orgao As New clsOrgao(item.cdOrgaoParaReduzido, CShort(item.ExercicioPara))

            If orgao.ID = 0 Then
                LancaMsgInterrupcao("Órgão inválido.", Nothing)
            End If

            If Not orgao.UsuarioPossuiPermissao(glbCdUsuario) Then
                LancaMsgInterrupcao("Usuário não possui acesso ao órgão informado.", Nothing)
            End If

            If Not clsSQL.ConsultaTemRegistros(clsRateioOrgaoRateioCapturaRepository.OrgaoExisteProcesso(CStr(item.cdOrgaoParaReduzido), clsProcesso.IsProcessoHomologado), Nothing) Then
                LancaMsgInterrupcao("Orgão informado não está vinculado ao processo.", Nothing)
            End If
        Next
    End Sub

    Public Shared Sub ValidaData(dataRateio As Date)
        ' Comparing a Date to Nothing tests for the type's default value, which is what an unset
        ' date holds.
        If dataRateio = Nothing Or dataRateio = Nothing Then
            LancaMsgInterrupcao("Data do Rateio deve ser informada.", Nothing)
        End If

        If Not Year(dataRateio) = glbExercicio Then
            LancaMsgInterrupcao("Ano do Rateio não pode ser diferente do exercício selecionado.", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' teveAlteracao is only ever set to True here, so it keeps its incoming value unless some
    ''' organ ends with a positive QT_RATEIO.
    ''' </summary>
    Public Shared Sub AtualizaContainerRateioItem(ByRef containerListaItem As SULibrary.clsContainer, ByVal listaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura), ByRef teveAlteracao As Boolean, ByVal dataRateio As Date)

        containerListaItem.MoveFirst()

        While Not containerListaItem.EOF
            Dim nrItem As Integer = containerListaItem.Fields("NR_ITEM").AsInteger
            Dim nrLote As Integer = containerListaItem.Fields("NR_LOTE").AsInteger

            containerListaItem.Fields("DATA").AsDate = dataRateio
            containerListaItem.Fields("DT_RATEIO").AsDate = dataRateio

            If Not containerListaItem.Fields("ORGAOS").AsObject Is Nothing Then
                ' This first pass zeroes every QT_RATEIO so the += below starts from zero; without
                ' it, a second call would add the balances on top of the earlier ones.
                CContainer(containerListaItem.Fields("ORGAOS").AsObject).MoveFirst()

                While Not CContainer(containerListaItem.Fields("ORGAOS").AsObject).EOF

                    CContainer(containerListaItem.Fields("ORGAOS").AsObject).Fields("QT_RATEIO").AsCurrency = 0
                    CContainer(containerListaItem.Fields("ORGAOS").AsObject).MoveNext()

                End While

                CContainer(containerListaItem.Fields("ORGAOS").AsObject).MoveFirst()

                While Not CContainer(containerListaItem.Fields("ORGAOS").AsObject).EOF
                    Dim codigoReduzido As Integer = CContainer(containerListaItem.Fields("ORGAOS").AsObject).Fields("CD_ORGAO_RED").AsInteger
                    CContainer(containerListaItem.Fields("ORGAOS").AsObject).Fields("QT_RATEIO").AsCurrency += BuscaSaldoAnterior(nrItem, nrLote, codigoReduzido, listaRateioOrgaoCaptura)
                    If CContainer(containerListaItem.Fields("ORGAOS").AsObject).Fields("QT_RATEIO").AsCurrency > 0 Then
                        teveAlteracao = True
                    End If
                    CContainer(containerListaItem.Fields("ORGAOS").AsObject).MoveNext()
                End While
            End If

            containerListaItem.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Sums the previous-year balance for this item and lot over every mapping row whose target
    ''' code equals orgao, and clamps a negative total to 0. For example, balances of 5 and -2 from
    ''' two source organs give 3, while 1 and -4 give -3, which is returned as 0. No matching row
    ''' returns 0.
    ''' </summary>
    Public Shared Function BuscaSaldoAnterior(item As Integer, lote As Integer, orgao As Integer, listaRateioOrgaoCaptura As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)) As Decimal
        Dim orgaos As List(Of clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura)
        orgaos = (From x In listaRateioOrgaoCaptura
                  Where x.cdOrgaoParaReduzido = orgao).ToList

        Dim retorno As Decimal = 0
        For Each item2 In orgaos
            retorno += clsSQL.LerValorAsDecimal(clsRateioOrgaoRateioCapturaRepository.MontaSqlConsultaSaldoAnterior(lote, item, CInt(item2.cdOrgaoDeReduzido)))
        Next

        If retorno >= 0 Then
            Return retorno
        End If

        Return 0
    End Function
End Class
