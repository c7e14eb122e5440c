' Nests in the form an enumeration that gives each of four members a fixed integer code.
Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

#Region "Declaração de enumeracao"


    ''' <summary>
    ''' Codes are explicit and not in declaration order, so any code using these values relies on
    ''' the numbers themselves.
    ''' </summary>
    Friend Enum EnuGastoPessoalDeducao
        enuIndenizacoesDemissao = 1
        enuInativosPensionistas = 4
        enuDespesasJudicial = 3
        enuDespesasExercAnt = 5
    End Enum

#End Region

End Class
