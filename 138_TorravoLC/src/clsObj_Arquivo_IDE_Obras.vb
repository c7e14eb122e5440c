' Describes the identification record of the IDE_OBRAS remittance. IdentificacaoRemessa declares
' its columns as attributed properties. Four validation methods check that the entity and
' managing-unit data have been filled; each adds an error occurrence to glfListaOcorrencias and
' returns False when its value is missing. Unlike the numbered detail records, this one reports an
' empty type code.
Imports System
Imports Torravo.LC.clsTceMg
Imports [AS].Comum
Imports SULibrary.clsSqlCmd
''' <summary>
''' Classe que representa o arquivo IDE_OBRAS.csv
''' </summary>
Public Class clsObj_Arquivo_IDE_Obras
    Inherits clsPC_BaseArquivo

#Region "Construtores"
    Public Sub New()

    End Sub
#End Region

#Region "Nível do Arquivo 00"
    ''' <summary>
    ''' Classe que representa o Dado 01 Identificação da Remessa do Arquivo IDE_OBRAS
    ''' </summary>
    Public Class IdentificacaoRemessa
        Inherits clsPC_ArqRegistro

        ''' <summary>
        ''' ValidaCodigoMunicipioTCE reports this column as the entity's TCE municipality code when
        ''' it is empty.
        ''' </summary>
        <PC_AttributeTexto(5, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property codIdentificador As String

        <PC_AttributeTexto(14, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property cnpj As String

        <PC_AttributeTexto(3, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property codOrgao As String

        <PC_AttributeTexto(2, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property tipoOrgao As String

        <PC_AttributeInteiro(4, False)>
        Public Property exercicioReferencia As Short

        ''' <summary>
        ''' The month is a text column with the zero-padding option, while the year above is an
        ''' integer.
        ''' </summary>
        <PC_AttributeTexto(2, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property mesReferencia As String

        <PC_AttributeData()>
        Public Property dataGeracao As Date

        <PC_AttributeTexto(20)>
        Public Property codControleRemessa As String

        ''' <summary>
        ''' Returns String.Empty instead of a numbered type code.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return String.Empty
        End Function
        ''' <summary>
        ''' The header is empty, so occurrences raised by this record carry their meaning in msgErro
        ''' alone.
        ''' </summary>
        Private Function RetornaMensagemPadrao() As String
            Return String.Empty
        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaCodigoMunicipioTCE() As Boolean
            ' VB string equality treats Nothing as equal to String.Empty, so a null or empty value
            ' fails while one made only of spaces passes; the three checks below follow the same
            ' rule.
            If Me.codIdentificador = String.Empty Then
                Dim msgErro As String = "A Entidade não possui a informação do Código do Município do TCE. Para preencher a informação, acesse a funcionalidade: Suporte/Parâmetros do LC/Entidade, disponível no módulo principal do LC (é preciso entrar novamente na função de geração para que esta informação seja recarregada)"
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            End If
            Return True
        End Function

        <PC_AttributeValidacao()>
        Public Function ValidaCNPJ() As Boolean
            ' The CNPJ, órgão code and órgão type checks all point the user to the same Unidade
            ' Gestora screen for correction.
            If Me.cnpj = String.Empty Then
                Dim msgErro As String = "A Unidade Gestora não possui a informação do CNPJ. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            End If
            Return True
        End Function
        <PC_AttributeValidacao()>
        Public Function ValidaCodigoOrgaoTCEMG() As Boolean
            If Me.codOrgao = String.Empty Then
                Dim msgErro As String = "A Unidade Gestora não possuí a informação do Código do Órgão do TCE-MG. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            End If
            Return True
        End Function


        <PC_AttributeValidacao()>
        Public Function ValidaTipoOrgaoTCEMG() As Boolean
            If Me.tipoOrgao = String.Empty Then
                Dim msgErro As String = "A Unidade Gestora não possuí a informação do Tipo de Órgão do TCE-MG. Para preencher a informação, acesse a funcionalidade: Tabelas/Unidade Gestora, disponível no módulo principal do PL"
                glfListaOcorrencias.Add(New clsArquivoOcorre(enuTipoOcorrencia.Erro, RetornaMensagemPadrao(), msgErro))
                Return False
            End If
            Return True
        End Function


    End Class
#End Region

End Class
