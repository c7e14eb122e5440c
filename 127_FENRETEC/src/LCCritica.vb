' Validates the records of three export files and collects the results as Critica_FENRETEC errors
' and warnings, each tagged with the file name given to the constructor. Every class implements
' ICriticaArquivo_FENRETEC and keeps its own list, which the caller reads through ListaCriticas
' after running the checks. The publicity validator runs each Publicidade2017 record through a
' chain of checks that stops at the first finding. The works-situation validator warns about
' high-value contracts with no situation, while the legal-text validator only reports an empty
' file. Each 2017 subclass only forwards the file name to its base.
Imports JALTENOR.AR.Dominio
Imports JALTENOR.CP.Forms
Imports Torravo.AdmDados.Common
Imports FENRETEC.JALTENOR.AR.Dominio


Public Class PublicidadeLicitacaoCritica
    Implements ICriticaArquivo_FENRETEC

#Region "Atributos"
    ''' <summary>
    ''' Starts empty for each instance and only grows. The setter swaps the whole list, so a caller
    ''' can hand in a shared list or reset it between runs.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    ''' <summary>
    ''' Set only by the constructor and attached to every critique this instance adds, so the caller
    ''' can tell which file a message belongs to.
    ''' </summary>
    Private _nomeArquivo As String
    ''' <summary>
    ''' Held only for callers through Processo. The methods here take the process as a parameter and
    ''' do not read this field.
    ''' </summary>
    Private _processo As ProcessoLicitatorioFiltro
#End Region

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' The getter returns the live list, not a copy, so additions made by later checks show up in a
    ''' reference the caller already holds.
    ''' </summary>
    Public Property ListaCriticas() As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return _listaCriticas
        End Get
        Set(ByVal Value As List(Of Critica_FENRETEC))
            _listaCriticas = Value
        End Set
    End Property


    Public Property Processo() As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return _processo
        End Get
        Set(ByVal Value As ProcessoLicitatorioFiltro)
            _processo = Value
        End Set
    End Property

#End Region

#Region "Implementação para Contrato"

#Region "Critica Registro Processo"
    ''' <summary>
    ''' Checks the record count for one process. A count of 0 adds an error whose header holds the
    ''' process UG, number and year, then returns True. Any other count, such as 3, returns False
    ''' and adds nothing.
    ''' </summary>
    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        If pQuantRegistros = 0 Then
            _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro, FormataMsgCritica.Formata(processo.codigoUnidadeGestora, processo.NumeroProcesso, processo.AnoProcesso) & "Não existem Publicidades cadastradas para o edital.", _nomeArquivo))
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "Criticas Gerais"
    ''' <summary>
    ''' Publicity has no general checks. This returns False for any input and adds nothing.
    ''' </summary>
    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais

        Return False
    End Function
#End Region

#End Region

#Region "Implementação para Contrato e Aditivo"

#Region "Critica Registros"

    ''' <summary>
    ''' Runs the checks in a fixed order, and the first one that fails adds its critique and returns
    ''' True. Each record therefore yields one message, except for the addendum check, which adds
    ''' one per term. Objects that are not Publicidade2017 return False. Any exception is shown in a
    ''' message box and also returns False, so the caller cannot tell a crash from a record that
    ''' passed.
    ''' </summary>
    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Try
            If TypeOf pObjeto Is Publicidade2017 Then
                Dim vPublicidade = TryCast(pObjeto, Publicidade2017)
                Dim CabecalhoMsg As String = String.Empty
                Dim vMenuLicitacao As String = String.Empty


                ' Editais get the internal-phase menu path and a header with only the process.
                ' Every other type gets the contract menu path and a header that adds the contract
                ' UG, number and year from dadosComplementares.
                If vPublicidade.tipoTextoJuridico = PublicidadeTextoJuridicoIdSignatario.Editais Then


                    vMenuLicitacao = "'TORRAVO LC - Processos > Fases do Processo > Fase Interna > Publicação'"

                    CabecalhoMsg = FormataMsgCritica.Formata(vPublicidade.unidadeGestoraProcesso, vPublicidade.numeroProcesso, vPublicidade.anoProcesso)


                Else

                    vMenuLicitacao = "'TORRAVO LC - Processos > Instrumento Contratual > Contrato > Publicação'"

                    CabecalhoMsg = FormataMsgCritica.Formata(vPublicidade.unidadeGestoraProcesso, vPublicidade.numeroProcesso, vPublicidade.anoProcesso, vPublicidade.dadosComplementares.cdUnidadeGestora, vPublicidade.dadosComplementares.nrInstrumentoContratual, vPublicidade.dadosComplementares.AnoInstrumentoContratual)

                End If

                If vPublicidade.tipoTextoJuridico = PublicidadeTextoJuridicoIdSignatario.Editais Then
                    ' DateDiff in days is positive only when the publication falls on a later
                    ' calendar day than the generation end date. For example, an end of 31 Aug and
                    ' a publication on 1 Sep gives 1, which raises the warning. The same day gives
                    ' 0 and passes. The check runs only for editais.
                    If (DateDiff("d", vPublicidade.dadosComplementares.dtFinalGeracao, vPublicidade.dataPublicacao) > 0) Then
                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, String.Format("{0}Possui Data de Publicação no {1} maior que a competência atual, ou seja, fora do bimestre em questão.", CabecalhoMsg, vPublicidade.nomeVeiculoComunicacao), _nomeArquivo))
                        Return True

                    End If
                End If

                ' A zero identifier always ends the checks with a warning, and cdFornecedor
                ' chooses the message. When it is 0, no official publication body is linked to the
                ' vehicle. Otherwise a body is linked but lacks an identifier from the medium-type
                ' table.
                If vPublicidade.dadosComplementares.cdIdentificador = 0 Then
                    'Se não existe identificador da tabela de órgão oficial de publicação
                    'Verifica se esta ligada a um Órgão Oficial de publicação cadastrado no TORRAVO LC
                    If vPublicidade.dadosComplementares.cdFornecedor = 0 Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso,
                        String.Format("{0} ", CabecalhoMsg) +
                        String.Format("Foi publicado no Meio de Comunicação '{0}', mas não existe Órgão Oficial de Publicação ", vPublicidade.nomeVeiculoComunicacao) +
                        String.Format(" associado a esse Meio de Comunicação. Acesse a funcionalidade {0}.", vMenuLicitacao),
                                            _nomeArquivo))

                        Return True

                    Else

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso,
                       String.Format("{0} ", CabecalhoMsg) +
                       String.Format("Foi publicado no Meio de Comunicação '{0}' , mas o Órgão Oficial de Publicação {1} ", vPublicidade.nomeVeiculoComunicacao, vPublicidade.dadosComplementares.cdFornecedor) +
                       " associado a esse Meio de Comunicação não possui um identificador correspondente aos" +
                       String.Format(" Tipos de Meio de Comunicação determinados na Tabela 22 do TCE/SC. Acesse a funcionalidade a funcionalidade {0}", vMenuLicitacao) +
                       " e ajuste o identificador deste Órgão de Publicação.", _nomeArquivo))

                        Return True

                    End If

                End If

                ' Applies only to contracts with a positive instrument number. Each entry in
                ' TermoAditivo adds its own error, with that entry passed to Formata so the header
                ' names the term, and then the method returns True. A Nothing or empty list falls
                ' through to the date check.
                If vPublicidade.tipoTextoJuridico = PublicidadeTextoJuridicoIdSignatario.Contrato AndAlso vPublicidade.dadosComplementares.nrInstrumentoContratual > 0 Then
                    If Not IsNothing(vPublicidade.dadosComplementares.TermoAditivo) Then
                        If vPublicidade.dadosComplementares.TermoAditivo.Count > 0 Then
                            For Each seq In vPublicidade.dadosComplementares.TermoAditivo
                                _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                                                   String.Format("{0}", FormataMsgCritica.Formata(vPublicidade.unidadeGestoraProcesso, vPublicidade.numeroProcesso, vPublicidade.anoProcesso, vPublicidade.dadosComplementares.cdUnidadeGestora, vPublicidade.dadosComplementares.nrInstrumentoContratual, vPublicidade.dadosComplementares.AnoInstrumentoContratual, seq)) +
                                                   String.Format("Foi gravado mas ainda não foi publicado. Acesse a funcionalidade {0} e informe a Publicação.", vMenuLicitacao), _nomeArquivo))

                            Next

                            Return True
                        End If

                    End If

                End If

                ' Reached only when every earlier check passed. IsDate is False when the value
                ' cannot be read as a date, and that case adds an error.
                If Not IsDate(vPublicidade.dataPublicacao) Then
                    _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Erro,
                    String.Format("{0}", CabecalhoMsg) +
                    String.Format("O Órgão oficial de publicação '{0}' informado no veículo de publicação '{1}' ", vPublicidade.nomeVeiculoComunicacao, vPublicidade.dadosComplementares.dsIdentificador) +
                    String.Format(" não possui a Data de Publicação. Acesse a funcionalidade {0} e informe a Data de Publicação.", vMenuLicitacao), _nomeArquivo))

                    Return True
                End If

            End If

            ' Reached when the object is not Publicidade2017 or when the record passed every
            ' check.
            Return False
        Catch ex As Exception
            ' Shows the error to the user at once instead of recording it in the critique list.
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

#End Region

#End Region

#Region "Crítica de Arquivo Sem Registros (Vazio)"

    ''' <summary>
    ''' Crítica de arquivo sem registros. Nesse caso é adicionado um aviso de que não havia registros a serem enviados.
    ''' </summary>
    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem publicidades cadastradas neste período para esta UG. Arquivo não gerado.", _nomeArquivo))

    End Sub

#End Region

#Region "Contratos sem publicação"
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

#End Region


End Class


''' <summary>
''' Adds no behaviour of its own and keeps the base checks unchanged. The constructor only forwards
''' the file name.
''' </summary>
Public Class PublicidadeLicitacaoCritica2017
    Inherits PublicidadeLicitacaoCritica

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
#End Region

End Class

''' <summary>
''' Validates the works and engineering-service situation file. Findings come only from
''' CriticasGerais and CriticaArquivoSemRegristros. CriticaRegistroProcesso and CriticaRegistros
''' always return False.
''' </summary>
Public Class SituacaoObraServicoEngenhariaLCCritica
    Implements ICriticaArquivo_FENRETEC

#Region "Atributos"
    ''' <summary>
    ''' Has the same role as in the publicity validator: an instance-owned list that only grows,
    ''' tagged with the constructor's file name.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro

#End Region

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Returns the live list, so warnings added by CriticasGerais appear in a reference the caller
    ''' already holds.
    ''' </summary>
    Public Property ListaCriticas() As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return (_listaCriticas)
        End Get
        Set(ByVal Value As List(Of Critica_FENRETEC))
            _listaCriticas = Value
        End Set
    End Property


    Public Property Processo() As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo
        Get
            Return (_processo)
        End Get
        Set(ByVal Value As ProcessoLicitatorioFiltro)
            _processo = Value
        End Set
    End Property

#End Region
#Region "Implementação para Contrato"

#Region "CriticasGerais"
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Crítica de arquivo sem registros. Nesse caso é adicionado um aviso de que não havia registros a serem enviados.
    ''' </summary>
    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem situações para contratos cadastradas neste período para esta UG. Arquivo não gerado.", _nomeArquivo))

    End Sub

#End Region

    ''' <summary>
    ''' No per-process count check for this file. It always returns False.
    ''' </summary>
    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso
        Return False
    End Function

    ''' <summary>
    ''' No per-record check for this file. It always returns False.
    ''' </summary>
    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    ''' <summary>
    ''' Warns when a contract without a situation has an adjudicated value above 15000 and
    ''' idSituacao equal to 0. A value of exactly 15000 passes, while 15000.01 warns. The method
    ''' always returns False, even after adding a warning, so the caller must inspect ListaCriticas
    ''' to learn the outcome.
    ''' </summary>
    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        Dim vContratoSemSituacao As SituacaoObraServicoEngenharia2017.ContratoSemSituacao = pObjeto

        If TypeOf pObjeto Is SituacaoObraServicoEngenharia2017.ContratoSemSituacao Then


            If vContratoSemSituacao.vlAdjudicado > 15000 Then

                If vContratoSemSituacao.idSituacao = 0 Then

                    ' A term number of 0 means the contract itself, so the header stops at the
                    ' contract. Any other number is passed to Formata so the header also names
                    ' that addendum. The warning text is the same in both cases.
                    If vContratoSemSituacao.nrTermoAditivo = 0 Then

                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso,
                                                       FormataMsgCritica.Formata(vContratoSemSituacao.cdUnidadeGestoraProcesso, vContratoSemSituacao.nrProcesso, vContratoSemSituacao.dtAnoProcesso, vContratoSemSituacao.cdUnidadeGestoraContrato, vContratoSemSituacao.nrInstrumentoContratual, vContratoSemSituacao.dtAnoInstrumentoContratual) &
                                                        String.Format("Não possui Situação da Obra/Serviço cadastrada. Acesse a funcionalidade Manutenção do Contrato no {0} para cadastrar a Situação.", "'TORRAVO LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"), _nomeArquivo))
                    Else
                        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso,
                                  FormataMsgCritica.Formata(vContratoSemSituacao.cdUnidadeGestoraProcesso, vContratoSemSituacao.nrProcesso, vContratoSemSituacao.dtAnoProcesso, vContratoSemSituacao.cdUnidadeGestoraContrato, vContratoSemSituacao.nrInstrumentoContratual, vContratoSemSituacao.dtAnoInstrumentoContratual, vContratoSemSituacao.nrTermoAditivo) &
                                   String.Format("Não possui Situação da Obra/Serviço cadastrada. Acesse a funcionalidade Manutenção do Contrato no {0} para cadastrar a Situação.", "'TORRAVO LC - Processos > Instrumento Contratual > Menu Auxiliar > Manutenção de Contrato'"), _nomeArquivo))
                    End If


                End If

            End If
        End If




        ' Nothing this method finds is reported through the return value.
        Return False
    End Function

#End Region


End Class
''' <summary>
''' Only forwards the file name to the base constructor. All checks are inherited unchanged.
''' </summary>
Public Class SituacaoObraServicoEngenhariaLCCritica2017
    Inherits SituacaoObraServicoEngenhariaLCCritica

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
#End Region
End Class

''' <summary>
''' Validates the legal-text file. Only CriticaArquivoSemRegristros adds a critique, and every
''' Boolean check returns False without inspecting its input.
''' </summary>
Public Class TextoJuridicoLCCritica
    Implements ICriticaArquivo_FENRETEC

#Region "Atributos"
    ''' <summary>
    ''' Follows the same per-instance list pattern as the other validators, so each file's messages
    ''' stay separate.
    ''' </summary>
    Private _listaCriticas As New List(Of Critica_FENRETEC)
    Private _nomeArquivo As String
    Private _processo As ProcessoLicitatorioFiltro
#End Region

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        _nomeArquivo = pNomeArquivo
    End Sub
#End Region

#Region "Propriedades"
    Public Property ListaCriticas() As List(Of Critica_FENRETEC) Implements ICriticaArquivo_FENRETEC.ListaCriticas
        Get
            Return (_listaCriticas)
        End Get
        Set(ByVal Value As List(Of Critica_FENRETEC))
            _listaCriticas = Value
        End Set
    End Property


    Public Property Processo() As ProcessoLicitatorioFiltro Implements ICriticaArquivo_FENRETEC.Processo

        Get
            Return (_processo)
        End Get
        Set(ByVal Value As ProcessoLicitatorioFiltro)
            _processo = Value
        End Set
    End Property

#End Region

#Region "Crítica de Arquivo Sem Registros (Vazio)"

    ''' <summary>
    ''' Crítica de arquivo sem registros. Nesse caso é adicionado um aviso de que não havia registros a serem enviados.
    ''' </summary>
    Public Sub CriticaArquivoSemRegristros() Implements ICriticaArquivo_FENRETEC.CriticaArquivoSemRegristros

        _listaCriticas.Add(New Critica_FENRETEC(Critica_FENRETEC.enuTipoCritica_FENRETEC.Aviso, "Não existem textos jurídicos cadastrados neste período para esta UG. Arquivo não gerado.", _nomeArquivo))

    End Sub

#End Region

#Region "Contratos sem publicação"
    Public Sub ContratoSemPublicacao(pObjeto As Object) Implements ICriticaArquivo_FENRETEC.ContratoSemPublicacao
        Throw New NotImplementedException()
    End Sub

#End Region
#Region "Critica Registro Processo"
    ''' <summary>
    ''' No per-process count check for legal texts. It always returns False.
    ''' </summary>
    Public Function CriticaRegistroProcesso(pQuantRegistros As Integer, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistroProcesso

        Return False
    End Function
#End Region

    ''' <summary>
    ''' No per-record check for legal texts. It always returns False.
    ''' </summary>
    Public Function CriticaRegistros(pObjeto As Object) As Boolean Implements ICriticaArquivo_FENRETEC.CriticaRegistros
        Return False
    End Function

    ''' <summary>
    ''' No general checks for legal texts. It always returns False.
    ''' </summary>
    Public Function CriticasGerais(pObjeto As Object, processo As ProcessoLicitatorioFiltro) As Boolean Implements ICriticaArquivo_FENRETEC.CriticasGerais
        Return False
    End Function
End Class

''' <summary>
''' Only forwards the file name to the base constructor. All checks are inherited unchanged.
''' </summary>
Public Class TextoJuridicoLCCritica2017
    Inherits TextoJuridicoLCCritica

#Region "Construtores"
    Public Sub New(pNomeArquivo As String)
        MyBase.New(pNomeArquivo)
    End Sub
#End Region

End Class
