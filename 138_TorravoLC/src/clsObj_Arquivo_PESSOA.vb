' Describes the PESSOA file as a type-10 record, which holds a person's document number, name,
' registration type and a justification for changes, followed by a field-less type-99 trailer;
' both classes only declare columns and return their type codes.
Imports [AS].Comum
Imports Torravo.LC.clsTceMg
Imports SULibrary.clsSqlCmd

''' <summary>
''' Classe que representa o arquivo PESSOA.
''' </summary>
Public Class clsObj_Arquivo_PESSOA
    Inherits clsPC_BaseArquivo

#Region "Construtores"
    Public Sub New()

    End Sub
#End Region

#Region "Nível do Arquivo 10"
    Public Class Detalhamento_10
        Inherits clsPC_ArqRegistro

        <PC_AttributeTexto(11, True, enuFormataCampo.InsereZerosEsquerda)>
        Public Property nroDocumento As String

        <PC_AttributeTexto(120)>
        Public Property nomePessoaFisica As String

        <PC_AttributeInteiro(1, False)>
        Public Property tipoCadastro As Short

        <PC_AttributeTexto(100)>
        Public Property justificativaAlteracao As String

        ''' <summary>
        ''' Type code for the person record; unlike the other files' records, this class declares no
        ''' validation methods.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "10"
        End Function

    End Class
#End Region

#Region "Nível do Arquivo 99"
    ''' <summary>
    ''' Classe que representa a tabela 99 - Trailler do Arquivo PESSOA.
    ''' </summary>
    Public Class Detalhamento_99
        Inherits clsPC_ArqRegistro

        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function
    End Class
#End Region

End Class
