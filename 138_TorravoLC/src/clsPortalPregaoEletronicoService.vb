Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SULibrary

Public Class clsPortalPregaoEletronicoService

    ''' <summary>
    ''' Returns False only to block saving. It returns True when the process is not an electronic
    ''' pregão, the portal is not integrated, or no lot lacks a description.
    ''' </summary>
    Public Shared Function ValidaDescricaoLotesPortalComprasPublicas(CodigoTipoProcesso As enuTipoProcesso, CodigoTipoModalidade As enuTipoModalidade, AnoProcesso As Short, Eletronico As Boolean, itemObjeto As clsContainer) As Boolean

        'Verifica se o processo é um Pregão Eletrônico:
        If Not ProcessoEhPregaoEletronico(CodigoTipoProcesso, CodigoTipoModalidade, Eletronico) Then
            Return True
        End If

        'Verifica se o Portal Compras Públicas está integrado:
        If Not clsPortalPregaoEletronicoRepository.SistemaIntegradoLCPE(clsPortalPregaoEletronicoRepository.enumTipoPortalLCPE.PortalComprasPublicas) Then
            Return True
        End If

        Dim ContainerLotesSemDescricao As New clsContainer

        ContainerLotesSemDescricao.AddField("Lote", enuContainerDataType.tte_Numeric)
        ContainerLotesSemDescricao.AddField("Descricao", enuContainerDataType.tte_String)

        ' Lots are scanned only when funCPintegrado returns "S" for the year. Otherwise the list
        ' stays empty and saving goes ahead.
        If funCPintegrado(AnoProcesso) = "S" Then

            ' This moves the caller's cursor, which is left at EOF after the scan.
            itemObjeto.MoveFirst()

            While Not itemObjeto.EOF
                If itemObjeto.FieldByName("nmLote").AsString = "" Then
                    Dim lote As Integer = itemObjeto.FieldByName("Lote").AsInteger
                    ' Several items of one lot may lack a description, and this check lists each
                    ' lot only once.
                    If Not ContainerLotesSemDescricao.Locate("Lote", lote) Then
                        ContainerLotesSemDescricao.Insert()
                        ContainerLotesSemDescricao.FieldByName("Lote").AsInteger = lote
                        ContainerLotesSemDescricao.FieldByName("Descricao").AsString = "Sem descrição"
                    End If
                End If

                itemObjeto.MoveNext()
            End While
        End If

        If ContainerLotesSemDescricao.Count > 0 Then

            frmMsgBoxGrid.ShowForm(
                "Gravação não permitida." & vbNewLine &
                "Você informou que este é um Edital de Pregão Eletrônico, e o Portal de Compras Públicas não aceita o cadastro de Lotes com a descrição em branco." & vbNewLine &
                "Informe a descrição dos lotes abaixo para realizar a gravação:" & vbNewLine,
                "Lotes sem Descrição",
                ContainerLotesSemDescricao)

            Return False

        End If

        Return True
    End Function

    ''' <summary>
    ''' Warns when any lot holds more than one item. It returns nothing, so it can never stop the
    ''' data from being saved.
    ''' </summary>
    Public Shared Sub VerificaLoteUnitarioBLL(CodigoTipoProcesso As enuTipoProcesso, CodigoTipoModalidade As enuTipoModalidade, AnoProcesso As Short, Eletronico As Boolean, itemObjeto As SULibrary.clsContainer, FormaPregao As Short)
        'este método valida apenas sob o aspecto de retornar uma mensagem caso o Edital tenha características de Pregão Eletrônico
        'e use forma unitária e o arquivo seja exportado para portais BLL ou BNC
        'Não foi tratado retorno de true ou false, pois, como é apenas um warning, a gravação dos dados não deve ser bloqueada

        'Verifica se o processo é um Pregão Eletrônico:
        If Not ProcessoEhPregaoEletronico(CodigoTipoProcesso, CodigoTipoModalidade, Eletronico) Then Exit Sub

        'Verifica se os Portais BLL ou BNC estão integrados:
        If Not clsPortalPregaoEletronicoRepository.SistemaIntegradoLCPE(clsPortalPregaoEletronicoRepository.enumTipoPortalLCPE.BolsaLicitacoesBrasilBLL) AndAlso Not clsPortalPregaoEletronicoRepository.SistemaIntegradoLCPE(clsPortalPregaoEletronicoRepository.enumTipoPortalLCPE.BolsaNacionalComprasBNC) Then Exit Sub

        ' This stays False when funCPintegrado is not "S", so no warning is shown in that case.
        Dim possuiMaisUmItemLote As Boolean = False

        If funCPintegrado(AnoProcesso) = "S" Then

            itemObjeto.MoveFirst()

            While Not itemObjeto.EOF
                ' Looks for another row of the same lot with a different nrItem. The first hit
                ' ends the scan.
                possuiMaisUmItemLote = itemObjeto.LocateWhere("Lote = " & itemObjeto.FieldByName("Lote").AsInteger & " AND nrItem <> " & itemObjeto.FieldByName("nrItem").AsInteger, True)
                If possuiMaisUmItemLote Then Exit While

                itemObjeto.MoveNext()
            End While
        End If

        ' The warning needs both a lot with several items and FormaPregao equal to 2.
        If possuiMaisUmItemLote And FormaPregao = 2 Then 'Não bloqueia o usuario

            modSULIB.supSMsgBox(
                "Você informou que este é um Edital de Pregão Eletrônico, utiliza Forma de Julgamento Unitária e os portais BLL e BNC não aceitam o cadastro de mais de 1 item por Lote." & vbNewLine &
                "Recomenda-se fazer o remanejamento dos itens, de forma que sejam distribuídos em lotes com itens unitários.", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' True only for a Licitacao with the Variavel_Pregao modality that is also flagged as
    ''' electronic.
    ''' </summary>
    Private Shared Function ProcessoEhPregaoEletronico(CodigoTipoProcesso As enuTipoProcesso, CodigoTipoModalidade As enuTipoModalidade, Eletronico As Boolean) As Boolean
        If CodigoTipoProcesso = enuTipoProcesso.Licitacao AndAlso CodigoTipoModalidade = enuTipoModalidade.Variavel_Pregao Then

            Return Eletronico

        End If

        Return False
    End Function

    ''' <summary>
    ''' The blocking check runs first. The BLL/BNC warning shows only when saving is allowed, and it
    ''' never changes the result.
    ''' </summary>
    Public Shared Function ExecutaValidacoesPortalPregaoEletronico(CodigoTipoProcesso As enuTipoProcesso, CodigoTipoModalidade As enuTipoModalidade, AnoProcesso As Short, Eletronico As Boolean, itemObjeto As SULibrary.clsContainer, FormaPregao As Short) As Boolean
        'este método foi criado por conta do Portal Compras Públicas, que não aceita lotes sem descrição:
        If Not ValidaDescricaoLotesPortalComprasPublicas(CodigoTipoProcesso, CodigoTipoModalidade, AnoProcesso, Eletronico, itemObjeto) Then
            Return False
        End If

        VerificaLoteUnitarioBLL(CodigoTipoProcesso, CodigoTipoModalidade, AnoProcesso, Eletronico, itemObjeto, FormaPregao)

        Return True
    End Function

End Class
