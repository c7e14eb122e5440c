' Copies a QuadroVagas record into its layout type, renaming the occupied-vacancy count and
' formatting the cargo start date.
Imports FENRETEC.Layout
Imports JALTENOR.AR.Dominio


Namespace Conversor
Public Class QuadroVagasConversor
    Implements IConversor(Of QuadroVagas, FENRETEC.Layout.QuadroVagas)

    Public Function Converter(Item As QuadroVagas) As FENRETEC.Layout.QuadroVagas Implements IConversor(Of QuadroVagas, FENRETEC.Layout.QuadroVagas).Converter

        Dim dadoLayout = New FENRETEC.Layout.QuadroVagas

        dadoLayout.idRetorno = Item.idRetorno
        dadoLayout.tipoQuadro = Item.tipoQuadro
        dadoLayout.codigoCargo = Item.CodigoCargo
        ' The date is formatted as yyyy-MM-dd with no unset check, so a default date is still
        ' written out.
        dadoLayout.dataInicioVigenciaCargo = Format(Item.DataInicioVigenciaCargo, "yyyy-MM-dd")
        dadoLayout.quantidadeVagasOcupadas = Item.quantidadedeVagasOcupadas
        dadoLayout.quantidadeFixadaLei = Item.quantidadeFixadaLei

        Return dadoLayout
    End Function

End Class

End Namespace
