''' <summary>
''' Checks contract and aditivo records before they are sent, adding error and warning entries to a
''' shared critique list; each entry is tagged with the constructor's file name.
''' ContratoSemPublicacao flags signed instruments that have no publication. CriticaRegistros checks
''' one Contrato2017 at a time: credenciamento-by-public-call data, the requesting body when
''' contract and process belong to different UGs, the gestor/fiscal, and publication of aditivos.
''' Each message begins with an identifier built by FormataMsgCritica.Formata from the process and
''' instrument numbers, with the aditivo number added when there is one. The process-count and
''' general checks add nothing here.
''' </summary>
Public Class ContratoLicitacaoCritica
    Implements ICriticaArquivo_FENRETEC

    ''' <summary>
    ''' Shared by every check on this instance and never cleared here; ListaCriticas exposes it or
    ''' replaces it.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro

    Public Property ListaCriticas As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(value As List(Of Critica_FENRETEC))
            _listaCriticas = value
        End Set
    End Property

    Public Property Processo As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(value As ProcessoLicitatorioFiltro)
            _processo = value
        End Set
    End Property
    Public Sub New(pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
    ''' <summary>
    ''' Returns nothing to the caller; the only effect is a critique added to the list. Arguments of
    ''' any other type are ignored.
    ''' </summary>
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Try

            If TypeOf pObjeto Is DadosContratoSemPublicacao Then
                Dim registro = TryCast(pObjeto, DadosContratoSemPublicacao)


                ' temDivulgacao = 0 means no publication is recorded. The aditivo number decides
                ' which Formata overload builds the identifier: numeroTermoAditivo = 0 uses the
                ' six-argument form, while 3 uses the seven-argument one.
                If registro.temDivulgacao = 0 Then

                    If registro.numeroTermoAditivo = 0 Then
                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                             FormataMsgCritica.Formata(registro.cdUnidadeGestoraProcesso, registro.nrProcesso, registro.dtAnoProcesso, registro.cdUnidadeGestora, registro.nrInstrumento, CInt(registro.anoInstrumento)) & "Está assinado mas ainda não foi publicado.",
                               _nomeArquivo))
                    Else

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                             FormataMsgCritica.Formata(registro.cdUnidadeGestoraProcesso, registro.nrProcesso, registro.dtAnoProcesso, registro.cdUnidadeGestora, registro.nrInstrumento, CInt(registro.anoInstrumento), registro.numeroTermoAditivo) & "Está assinado mas ainda não foi publicado.",
                               _nomeArquivo))
                    End If
                End If

            End If


        Catch ex As Exception
            ' Failures are shown in a dialog and otherwise not passed on, so the caller cannot
            ' tell an error from a record with no critique.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' No process-level count rule exists for contracts, so this always returns False.
    ''' </summary>
    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        Return False

    End Function

    ''' <summary>
    ''' Unlike the attachment checks, this keeps going after a problem, so one contract can add
    ''' several critiques; existeCritica tells the caller whether any was flagged.
    ''' </summary>
    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Try

            Dim existeCritica = False
            If TypeOf pObjeto Is Contrato2017 Then
                Dim registro = TryCast(pObjeto, Contrato2017)


                Dim idContrato As String

                ' The identifier is built once and reused as the prefix of every message for this
                ' contract; an aditivo adds its number as the seventh argument.
                If registro.dadosComplementares.numeroTermoAditivo = 0 Then
                    idContrato = CStr(FormataMsgCritica.Formata(CShort(registro.dadosComplementares.codigoUnidadeGestoraProcesso), registro.dadosComplementares.NumeroProcesso,
                                      CShort(registro.dadosComplementares.AnoProcesso), CShort(registro.dadosComplementares.codigoUnidadeGestoraContrato),
                                      registro.dadosComplementares.numeroInstrumento, CInt(registro.dadosComplementares.anoInstrumento)))
                Else
                    idContrato = CStr(FormataMsgCritica.Formata(CShort(registro.dadosComplementares.codigoUnidadeGestoraProcesso), registro.dadosComplementares.NumeroProcesso,
                                    CShort(registro.dadosComplementares.AnoProcesso), CShort(registro.dadosComplementares.codigoUnidadeGestoraContrato),
                                    registro.dadosComplementares.numeroInstrumento, CInt(registro.dadosComplementares.anoInstrumento), registro.dadosComplementares.numeroTermoAditivo))
                End If

                ' For Credenciamento by Chamada Pública, the managing body CNPJ and the original
                ' licitação number and year must all be filled in. Each one equal to the empty
                ' string is reported on its own.
                If registro.dadosComplementares.TipoProcesso = enuTipoProcessoLicitatorio.Credenciamento _
                   And registro.dadosComplementares.inCredenciamento = enuInCredenciamento.Chamada_Pública Then

                    If registro.dadosComplementares.CNPJ_ORGAO_GERENCIADOR = "" Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui o Orgão Gerenciador informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"),
                                                  _nomeArquivo))
                        existeCritica = True
                    End If

                    If registro.dadosComplementares.NumeroProcessoOriginal = "" Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui o Numero da Licitação Original informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"),
                                                  _nomeArquivo))
                        existeCritica = True
                    End If

                    If registro.dadosComplementares.AnoProcessoOriginal = "" Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui o Ano da Licitação Original informado. Acesse a funcionalidade {0} para ajustar esta informação.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"),
                                                  _nomeArquivo))
                        existeCritica = True
                    End If
                Else

                    ' When the contract's UG differs from the process's UG, the process must name
                    ' a requesting body; OrgaoProcesso = 0 means none was chosen.
                    If registro.dadosComplementares.codigoUnidadeGestoraContrato <> registro.dadosComplementares.codigoUnidadeGestoraProcesso Then

                        If registro.dadosComplementares.OrgaoProcesso = 0 Then

                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui um orgão solicitante informado como Processo Administração Principal. Acesse a funcionalidade {0} para ajustar esta informação.", "'TORRAVO LC - Processos > Fases do Processo > Menu Auxiliar > Manutenção de Dados - E-sfinge TCE/SC'"),
                                                  _nomeArquivo))
                            existeCritica = True

                        End If

                    End If

                    ' A missing gestor/fiscal is reported together with the screen where it is
                    ' entered: the Termo Aditivo screen for aditivos, otherwise the contract
                    ' maintenance screen.
                    If CType(pObjeto, Contrato2017).gestorFiscalContrato Is Nothing Then

                        If registro.dadosComplementares.numeroTermoAditivo <> 0 Then
                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui Gestor/Fiscal pelo Termo Aditivo informado. Acesse a funcionalidade {0} para ajustar essa informação.", "'TORRAVO LC - Processos > Instrumento Contratual > Contrato > Termo Aditivo'"),
                                                  _nomeArquivo))
                        Else
                            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, idContrato &
                                                  String.Format("Não possui Gestor/Fiscal pelo Contrato informado. Acesse a funcionalidade {0} para ajustar essa informação.", "'TORRAVO LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"),
                                                  _nomeArquivo))
                            existeCritica = True
                        End If
                    End If
                End If

                ' Runs for every Contrato2017, credenciamentos included. An unpublished aditivo
                ' record is identified with its aditivo number and gets a shorter message.
                If registro.dadosComplementares.tipoRegistro = tipoRegistroArquivoContrato.CONTRATO_ADITIVO AndAlso registro.dadosComplementares.temPublicacao = False Then

                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                                    String.Format("{0}Não foi publicado.", FormataMsgCritica.Formata(CShort(registro.dadosComplementares.codigoUnidadeGestoraProcesso), registro.dadosComplementares.NumeroProcesso,
                                      CShort(registro.dadosComplementares.AnoProcesso), CShort(registro.dadosComplementares.codigoUnidadeGestoraContrato),
                                      registro.dadosComplementares.numeroInstrumento, CInt(registro.dadosComplementares.anoInstrumento), registro.dadosComplementares.numeroTermoAditivo)),
                                                         _nomeArquivo))
                    existeCritica = True
                End If
            End If

            ' False when the argument is not a Contrato2017 or when nothing was flagged.
            Return existeCritica

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False

        End Try

    End Function

    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais

        Return False

    End Function

    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        ' Warning only: the period has no contracts for this UG, so no file is produced.
        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem contratos cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))
    End Sub

End Class
''' <summary>
''' Only forwards the file name to the base constructor, so its checks are identical to the base
''' class.
''' </summary>
Public Class ContratoLicitacaoCritica2017
    Inherits ContratoLicitacaoCritica
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)

    End Sub
End Class
