Imports System
Imports Torravo.LC.clsTceMg
Imports [AS].Comum
Imports SULibrary.clsSqlCmd
''' <summary>
''' Classe que representa o arquivo LICOBRAS do TCE-MG.
''' </summary>
Public Class clsObj_Arquivo_LICOBRAS
    Inherits clsPC_BaseArquivo

#Region "Construtores"
    Public Sub New()

    End Sub
#End Region

#Region "Nível do Arquivo 99"
    ''' <summary>
    ''' Classe que representa a tabela 99 - Trailler do Arquivo LICOBRAS.
    ''' </summary>
    Public Class Detalhamento_99
        Inherits clsPC_ArqRegistro


        ''' <summary>
        ''' This file shows only the trailer record, which has no fields and carries just the record
        ''' type code 99.
        ''' </summary>
        Public Overrides Function RetornaDetalhamentoArquivo() As String
            Return "99"
        End Function
    End Class
#End Region

End Class
