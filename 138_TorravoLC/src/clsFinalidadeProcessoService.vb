' Static entry point for purpose lookup, validation and classification. Each call asks
' clsUFServiceFactory for a clsFinalidadeProcessoBaseService instance and forwards the call to it.
' Two helpers work without that instance: one warns about purposes not linked to a TCE purpose,
' and the other decides whether only active purposes may be chosen.
Imports [AS].Comum

Public Class clsFinalidadeProcessoService

    ''' <summary>
    ''' The factory runs on every read of this property. Each method below reads it once, so one
    ''' whole Valida, including the field stored by AtribuiCampo, runs on one instance.
    ''' </summary>
    Private Shared ReadOnly Property FinalidadeProcesso() As clsFinalidadeProcessoBaseService
        Get
            Return clsUFServiceFactory.CreateInstance(Of clsFinalidadeProcessoBaseService)()
        End Get
    End Property

    Public Shared Sub Consulta(ByVal modalidade As clsModalidadeViewModel,
                            ByVal codigoTipoLicitacao As Integer,
                            ByVal dataExpedicao As Date,
                            ByVal campoRetorno As SUControls.ISUMask,
                            ByVal permiteInformarSomenteAtivos As Boolean)

        FinalidadeProcesso.Consulta(modalidade,
                                    codigoTipoLicitacao,
                                    dataExpedicao,
                                    campoRetorno,
                                    permiteInformarSomenteAtivos)

    End Sub

    Public Shared Function MontaConsulta(ByVal modalidade As clsModalidadeViewModel,
                                         ByVal codigoTipoLicitacao As Integer,
                                         ByVal dataExpedicao As Date,
                                         ByVal exibirTodas As Boolean) As String

        Return FinalidadeProcesso.MontaConsulta(modalidade, codigoTipoLicitacao, dataExpedicao, exibirTodas)

    End Function

    ''' <summary>
    ''' preenchimentoObrigatorio defaults to True, so an empty field is rejected unless the caller
    ''' passes False.
    ''' </summary>
    Public Shared Sub Valida(ByVal modalidade As clsModalidadeViewModel,
                             ByVal codigoTipoLicitacao As Integer,
                             ByVal dataExpedicao As Date,
                             ByVal campo As SUControls.ISUMask,
                             ByVal permiteInformarSomenteAtivos As Boolean,
                             Optional preenchimentoObrigatorio As Boolean = True)

        FinalidadeProcesso.Valida(modalidade,
                                  codigoTipoLicitacao,
                                  dataExpedicao,
                                  campo,
                                  permiteInformarSomenteAtivos,
                                  preenchimentoObrigatorio)

    End Sub

    Public Shared Function EhObraOuServicoEngenharia(ByVal codigoFinalidade As Short) As Boolean
        Return FinalidadeProcesso.EhObraOuServicoEngenharia(codigoFinalidade)
    End Function

    Public Shared Function EhConcessao(ByVal codigoFinalidade As Short) As Boolean
        Return FinalidadeProcesso.EhConcessao(codigoFinalidade)
    End Function

    Public Shared Function EhFinalidadeDescontoTabelaPreco(ByVal codigoFinalidade As Short) As Boolean
        Return FinalidadeProcesso.EhFinalidadeDescontoTabelaPreco(codigoFinalidade)
    End Function

    Public Shared Function EhCompra(ByVal codigoFinalidade As Short) As Boolean
        Return FinalidadeProcesso.EhCompra(codigoFinalidade)
    End Function

    Public Shared Function EhServico(ByVal codigoFinalidade As Short) As Boolean
        Return FinalidadeProcesso.EhServico(codigoFinalidade)
    End Function

    ''' <summary>
    ''' When the TCE relation is in use and some purposes lack a link, it shows them in a grid
    ''' dialog with instructions and returns True. In every other case it shows nothing and returns
    ''' False.
    ''' </summary>
    Public Shared Function ExistemFinalidadesNaoRelacionadasTCE() As Boolean

        If clsFinalidadeProcessoRepository.UtilizaRelacionamentoFinalidadeProcessoTce() Then

            Dim finalidadesIncorretas = clsFinalidadeProcessoRepository.RetornaListaFinalidadesProcessoNaoRelacionadasTCE()

            If finalidadesIncorretas.Count > 0 Then

                Dim container As New SULibrary.clsContainer
                container.AddField("Finalidade", SULibrary.enuContainerDataType.FieldString)
                ' One container row per purpose, holding only its description.
                For Each finalidadeIncorreta In finalidadesIncorretas
                    container.Insert()
                    container.Fields("Finalidade").AsString = finalidadeIncorreta.DS_FINALIDADE_PROCESSO
                Next finalidadeIncorreta

                Dim mensagem As String = "O sistema identificou que as finalidades abaixo não estão associadas a " &
                                         "nenhuma finalidade correspondente do TCE/" & glbPrefeitura.sgUF & "." &
                                         vbCrLf & vbCrLf &
                                         String.Format("Para que seja possível realizar a prestação de contas, realize " &
                                                       "a associação acessando a funcionalidade disponível em: " &
                                                       "Cadastros/Processo/Finalidade/Natureza do Objeto, do módulo principal do {0}.", modXLIB.NOME_SISTEMA)

                frmMsgBoxGrid.ShowForm(mensagem, "Lista das finalidades não associadas ao TCE", container, False, False, True)

                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Only active purposes may be chosen for a new record (id 0), or when an existing record
    ''' changes its purpose. Examples: id 0 gives True for any codes; id 15 with codes 4 and 4 gives
    ''' False, so an existing record may keep a purpose that has since become inactive; id 15 with 6
    ''' and 4 gives True; a negative id gives False.
    ''' </summary>
    Public Shared Function PermiteInformarSomenteFinalidadesAtivas(ByVal id As Integer, 
                                                                   ByVal codigoFinalidadeAtual As Short, 
                                                                   ByVal codigoFinalidadeAnterior As Short) As Boolean
        Return id = 0 OrElse (id > 0 AndAlso codigoFinalidadeAtual <> codigoFinalidadeAnterior)
    End Function

End Class
