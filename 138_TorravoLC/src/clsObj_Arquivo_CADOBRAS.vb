''' <summary>
''' Declares the record layouts of one file as nested classes, each deriving from clsPC_ArqRegistro
''' and identified by the code its RetornaDetalhamentoArquivo override returns ("10", "20", "21",
''' "30" or "99"). Each property carries a PC_Attribute that gives its kind (text, integer, date or
''' value), its width and, for some fields, a formatting option from clsTceMg.enuFormataCampo or
''' extra date arguments. Only record 10 carries validation: two methods marked
''' PC_AttributeValidacao check tipoRegistroConselho, and on failure each adds an Erro occurrence to
''' glfListaOcorrencias and returns False.
''' </summary>
Public Class clsObj_Arquivo_CADOBRAS
    Inherits clsPC_BaseArquivo


    Public Class Detalhamento10
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeInteiro(20)>
        Public Property codObra As Integer

        <PC_AttributeInteiro(1)>
        Public Property tipoResponsavel As Short

        <PC_AttributeTexto(11, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property nroDocumento As String

        <PC_AttributeInteiro(1)>
        Public Property tipoRegistroConselho As Short

        <PC_AttributeTexto(40, False, clsTceMg.enuFormataCampo.Nenhum, "01/01/2021")>
        Public Property dscOutroConselho As String

        <PC_AttributeTexto(10)>
        Public Property nroRegistroConseProfissional As String

        <PC_AttributeInteiro(13)>
        Public Property numRT As Long

        <PC_AttributeData()>
        Public Property dataInicioAtividadeEngenheiro As DateTime

        <PC_AttributeInteiro(1)>
        Public Property tipoVinculo As Short

        ''' <summary>
        ''' Passes only when tipoRegistroConselho is 0, 1 or 2, because the condition is true for
        ''' every other value: for 3 it adds one Erro occurrence and returns False. Zero passes here
        ''' even though ValidaConselhoResponsavel rejects it.
        ''' </summary>
        <PC_AttributeValidacao(Nothing, "31/12/2020")>
        Public Function ValidaConselhoCAU_CREA() As Boolean

            If ((tipoRegistroConselho <> 0 AndAlso tipoRegistroConselho <> 2) And tipoRegistroConselho <> 1) Then
                Dim Mensagem As String = $"Responsável informado possui registro de Conselho Profissional diferente de CAU e CREA. Acesse a função de cadastro de Pessoas existente no módulo principal do {"GARMETIX LC"} (Cadastros/Pessoa) e informe a qual conselho profissional o responsável está vinculado."
                ' The occurrence gets its header from RetornaMensagemPadrao, so the message names
                ' the process, contract and obra that the failing record belongs to.
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, Me.RetornaMensagemPadrao, Mensagem))
                Return False
            Else
                Return True
            End If

        End Function


        ''' <summary>
        ''' Rejects only 0 and accepts any other value. Together with ValidaConselhoCAU_CREA, a
        ''' record passes both checks only when tipoRegistroConselho is 1 or 2.
        ''' </summary>
        <PC_AttributeValidacao()>
        Public Function ValidaConselhoResponsavel() As Boolean

            If tipoRegistroConselho = 0 Then
                Dim Mensagem As String = $"Responsável pela Obra não possui registro de Conselho Profissional informado. Acesse a função de {"Obra/Responsável pela Obra, no módulo processo do LC"} e informe a qual conselho profissional o responsável está vinculado."
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, Me.RetornaMensagemPadrao, Mensagem))
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' DirectCast requires SicomModulo to be a clsObj_Sicom_Modulo_Obras, and any other type
        ''' throws InvalidCastException. The method passes the process year and number, unit code,
        ''' contract year and number, and obra code to the shared clsTceMg formatter.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            With DirectCast(Me.SicomModulo, clsObj_Sicom_Modulo_Obras)
                Return clsTceMg.RetornaMensagemPadraoOcorrenciaModuloObras(.AnoProcesso, .NumeroProcesso, .CodigoUnidadeGestora, .AnoContrato, .NumeroContrato, .CodigoObra)
            End With
        End Function

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "10"
        End Function

    End Class


    Public Class Detalhamento20
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeInteiro(20)>
        Public Property codObra As Integer

        <PC_AttributeInteiro(1)>
        Public Property situacaoObra As Short

        <PC_AttributeData()>
        Public Property dataSituacaoObra As DateTime

        <PC_AttributeTexto(50)>
        Public Property veiculoPublicacao As String

        <PC_AttributeData()>
        Public Property dataPublicVeiculo As DateTime

        <PC_AttributeTexto(500)>
        Public Property dscSituacaoObra As String

        ''' <summary>
        ''' A plain public field with no layout attribute, unlike the attributed properties around
        ''' it.
        ''' </summary>
        Public idSituacaoExecucaoObra As Integer

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "20"
        End Function

    End Class


    Public Class Detalhamento21
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeInteiro(20)>
        Public Property codObra As Integer

        <PC_AttributeData()>
        Public Property dataParalisacao As DateTime

        <PC_AttributeInteiro(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property motivoParalisacao As Short

        <PC_AttributeTexto(150)>
        Public Property dscOutrosParalisacao As String

        ''' <summary>
        ''' Takes the same two arguments, Nothing and "31/12/2020", as the PC_AttributeValidacao on
        ''' ValidaConselhoCAU_CREA.
        ''' </summary>
        <PC_AttributeData(Nothing, "31/12/2020")>
        Public Property dataRetomada As DateTime

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "21"
        End Function

    End Class


    ''' <summary>
    ''' Holds one measurement: a type, with a text description used alongside it, a number and
    ''' description, a period from dataMedicaoDe to dataMedicaoAte, the measurement date and the
    ''' amount. No shown code checks that the period's start precedes its end.
    ''' </summary>
    Public Class Detalhamento30
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeInteiro(20)>
        Public Property codObra As Integer

        <PC_AttributeInteiro(1)>
        Public Property tipoMedicao As Short

        <PC_AttributeTexto(500)>
        Public Property dscTipoMedicaoOutros As String

        <PC_AttributeTexto(20)>
        Public Property numMedicao As String

        <PC_AttributeTexto(500)>
        Public Property dscMedicao As String

        <PC_AttributeData()>
        Public Property dataMedicaoDe As DateTime

        <PC_AttributeData()>
        Public Property dataMedicaoAte As DateTime

        <PC_AttributeData()>
        Public Property dataMedicao As DateTime

        <PC_AttributeValor(15, 2)>
        Public Property vlMedicao As Decimal

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "30"
        End Function

    End Class

    ''' <summary>
    ''' Declares no fields, so it contributes only its record code "99".
    ''' </summary>
    Public Class Detalhamento99
        Inherits clsPC_ArqRegistro

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function
    End Class


End Class
