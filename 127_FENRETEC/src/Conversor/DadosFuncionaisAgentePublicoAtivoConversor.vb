' Converts an active public agent's functional data into its layout, formatting the dates as
' yyyy-MM-dd. Position fields are filled only for link specifications outside a fixed list, and
' the remaining fields are copied as they are.
Namespace Conversor
Public Class DadosFuncionaisAgentePublicoAtivoConversor
    Implements IConversor(Of DadosFuncionaisAgentePublicoAtivo, Layout.DadosFuncionaisAgentePublicoAtivoLayout)

    Public Function Converter(Item As DadosFuncionaisAgentePublicoAtivo) As Layout.DadosFuncionaisAgentePublicoAtivoLayout Implements IConversor(Of DadosFuncionaisAgentePublicoAtivo, Layout.DadosFuncionaisAgentePublicoAtivoLayout).Converter

        ' Link specification codes for which the position framework, position code and position
        ' start date are left unset in the layout.
        Dim Vinculos() As Integer = {
            10, 11, 14, 17, 90
        }

        Dim retorno As New Layout.DadosFuncionaisAgentePublicoAtivoLayout()
        retorno.idRetorno = Item.idRetorno
        retorno.numeroMatricula = Item.Matricula
        retorno.numeroCPF = Item.CPF
        retorno.dataInicioVigenciaSituacaoVinculo = Format(Item.dataInicioVigenciaSituacaoVinculo, "yyyy-MM-dd")

        ' IndexOf returns -1 when the code is absent, so a specification of 12 fills the position
        ' fields while 14 leaves them at their defaults.
        If Array.IndexOf(Vinculos, Item.EspecificacaoVinculo) = -1 Then
            retorno.tipoQuadro = Format(Item.tipoQuadro, "").ToString
            retorno.codigoCargo = Item.codigoCargo
            retorno.dataInicioVigenciaCargo = Format(Item.dataInicioVigenciaCargo, "yyyy-MM-dd")
        End If

        retorno.descricaoLotacao = Item.descricaoLotacao
        retorno.especificacaoVinculo = Item.EspecificacaoVinculo
        retorno.jornadaTrabalhoSemanal = Item.jornadaTrabalhoSemanal
        retorno.codigoEnteDestinoOrigem = Item.codigoEnteDestinoOrigem
        retorno.tipoUnidadeDestinoOrigem = Item.tipoUnidadeDestinoOrigem

        Return retorno
    End Function
End Class
End Namespace
