' Gives the lotação integration structure a copy operation, both typed and through ICloneable,
' cloning four fields on top of a plain value copy.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Public Class clrDemonstrativoIntegracao
	Inherits SULibrary.SUControlador

    Partial Friend Structure typIntegracaoLotacao
        Implements ICloneable

        Public Function Clone() As typIntegracaoLotacao
            Dim Retorno As typIntegracaoLotacao = Me
            ' Assigning Me copies every field by value; these four fields then get whatever their
            ' own Clone returns instead of the original's values.
            Retorno.CdTipoClassificacao = CdTipoClassificacao.Clone()
            Retorno.idLancamento = idLancamento.Clone()
            Retorno.tpNatureza = tpNatureza.Clone()
            Retorno.inObrigacaoEmpresa = inObrigacaoEmpresa.Clone()
            Return Retorno
        End Function

        ''' <summary>
        ''' The untyped interface method forwards to the typed Clone, so both routes give the same
        ''' copy, boxed as Object here.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

    End Structure

End Class
