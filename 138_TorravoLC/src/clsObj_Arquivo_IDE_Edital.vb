''' <summary>
''' Describes the identification record of a fixed-layout export file, whose nested
''' IdentificacaoRemessa class declares each field's width, a boolean flag and a formatting mode
''' through attributes. The methods marked as validations each check that one identifying text field
''' is filled in. On an empty field a validation adds an error occurrence to the inherited
''' glfListaOcorrencias list with a message pointing to the screen where the data is maintained, and
''' returns False. Any caller can therefore learn the outcome either from the Boolean results or
''' from the gathered occurrences.
''' </summary>
Public Class clsObj_Arquivo_IDE_Edital
    Inherits clsPC_BaseArquivo


    Class IdentificacaoRemessa
        Inherits clsPC_ArqRegistro

#Region "Atributos | Construtor"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Text fields here declare a width, a True flag and the left-zero formatting mode;
        ''' codIdentificador is 5 wide.
        ''' </summary>
        <PC_AttributeTexto(5, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codIdentificador As String

        <PC_AttributeTexto(14, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property cnpj As String

        <PC_AttributeTexto(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeTexto(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property tipoOrgao As String

        ''' <summary>
        ''' The year is numeric and 4 wide with a False flag and no formatting, while the month
        ''' below is held as 2-wide text instead.
        ''' </summary>
        <PC_AttributeInteiro(4, False, clsTceMg.enuFormataCampo.Nenhum, False)>
        Public Property exercicioReferencia As Short

        <PC_AttributeTexto(2, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda)>
        Public Property mesReferencia As String

        ''' <summary>
        ''' No arguments are given, so the date's output form comes from the attribute's defaults.
        ''' </summary>
        <PC_AttributeData()>
        Public Property dataGeracao As Date

        ''' <summary>
        ''' The only text field with a False flag and no formatting, 20 wide.
        ''' </summary>
        <PC_AttributeTexto(20, False, clsTceMg.enuFormataCampo.Nenhum)>
        Public Property codControleRemessa As String

        ''' <summary>
        ''' Numeric sequence within the month, 3 wide with the left-zero mode.
        ''' </summary>
        <PC_AttributeInteiro(3, True, clsTceMg.enuFormataCampo.InsereZerosEsquerda, False)>
        Public Property codSeqRemessaMes As Integer
#End Region

#Region "Métodos"

        ''' <summary>
        ''' This record supplies no detail text.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return ""
        End Function

        ''' <summary>
        ''' Always empty, so every occurrence raised here carries an empty first message and all its
        ''' text in the second.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Return ""
        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaCodigoMunicipioTCE() As Boolean
            ' VB string equality treats Nothing as equal to String.Empty, so an unset property
            ' fails this check just like an empty one.
            If Me.codIdentificador = String.Empty Then
                Dim strMensagemPrincipal = "A Entidade não possui a informação do Código do Município do TCE. Para preencher a informação, acesse a funcionalidade: Suporte/Parâmetros do LC/Entidade, disponível no módulo principal do LC " & _
                "(é preciso entrar novamente na função de geração para que esta informação seja recarregada)"

                ' Logged as an error type; the check stops at the first test and reports no
                ' further detail.
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMensagemPrincipal))
                Return False
            Else
                Return True
            End If

        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaCNPJ() As Boolean
            ' Same empty-or-Nothing test applied to the 14-wide CNPJ field.
            If Me.cnpj = String.Empty Then
                Dim strMensagemPrincipal = "A Unidade Gestora não possui a informação do CNPJ. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMensagemPrincipal))
                Return False
            Else
                Return True
            End If
        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaCodigoOrgaoTCEMG() As Boolean
            ' Same empty-or-Nothing test for the organ code; the message points to the
            ' managing-unit table.
            If Me.codOrgao = String.Empty Then
                Dim strMensagemPrincipal = "A Unidade Gestora não possuí a informação do Código do Órgão do TCE-MG. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMensagemPrincipal))
                Return False
            Else
                Return True
            End If
        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaTipoOrgaoTCEMG() As Boolean
            ' Same empty-or-Nothing test for the organ type, with the same error handling as the
            ' other three checks.
            If Me.tipoOrgao = String.Empty Then
                Dim strMensagemPrincipal = "A Unidade Gestora não possuí a informação do Tipo de Órgão do TCE-MG. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(clsTceMg.enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), strMensagemPrincipal))
                Return False
            Else
                Return True
            End If
        End Function

#End Region

    End Class

End Class
