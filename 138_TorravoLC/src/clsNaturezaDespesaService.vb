' Lets the user pick a natureza da despesa through an F2 lookup over the year's CategoriaEconomica
' rows, returning the chosen code ByRef. It loads a record by code and year through the
' repository, after right-padding the code with zeros to the length of a 12-zero string. It also
' sets the input mask to 10 or 12 digits depending on the idPortaria35 parameter.
Imports SUControls
Imports VBLibrary

Public Class clsNaturezaDespesaService

    Public Shared Function ConsultaF2NaturezaDespesa(ano As Int16, ByRef codigo As Int64) As Boolean
        Dim cf2 As New Global.[AS].Comum.clsConsultaF2

        With cf2
            .TituloConsulta = "Natureza da Despesa"
            .NomeTabela = "CategoriaEconomica"
            .AdicionaCampoLista("CdCategoriaEconomica", "Código", 13, False, False)
            .AdicionaCampoLista("DsCategoriaEconomica", "Descrição", 50, True, True)
            .Retorno = "CdCategoriaEconomica"
            .SQL = clsNaturezaDespesaRepository.MontaSQLConsultaF2NaturezaDespesa(ano)

            .ExecutaConsulta(Global.[AS].Comum.clsConsultaF2.enuTipoConsultaF2.F2CargaInicial)
        End With

        ' When nothing is selected the function returns False and leaves codigo as it was.
        If String.IsNullOrEmpty(cf2.ItemSelect) Then
            Return False
        Else
            codigo = CLng(cf2.ItemSelect)
            Return True
        End If
    End Function

    Public Shared Function CarregaNaturezaDespesa(codigo As String, ano As Int16) As clsNaturezaDespesaRepository.clsNaturezaDespesa
        Dim NaturezaDespesa As clsNaturezaDespesaRepository.clsNaturezaDespesa = clsNaturezaDespesaRepository.CarregaNaturezaDespesa(PreencheZerosNaturezaDespesa(codigo), ano)


        ' A missing record triggers the interruption message, and Nothing is returned if control
        ' comes back here.
        If IsNothing(NaturezaDespesa) Then
            Global.[AS].Comum.modTrataErrosCompat.LancaMsgInterrupcao("Natureza da Despesa não cadastrada.", Nothing)
        End If

        Return NaturezaDespesa
    End Function

    Public Shared Function PreencheZerosNaturezaDespesa(codigo As String) As String

        Dim zeros As String = "000000000000"

        ' For '3390', Len6 gives a difference of 12 - 4 = 8, so 8 zeros are appended and the
        ' result is '339000000000'.
        Return codigo + Left(zeros, Len6(zeros) - Len6(codigo))
    End Function
    Public Shared Sub ConfiguraCampoNaturezaDespesa(campo As ISUMask)
        ' Any parameter value that Val reads as zero, including non-numeric text, selects the
        ' 10-digit mask.
        If Val(Global.[AS].Comum.modXLIB.funLeParametro("idPortaria35")) = 0 Then
            campo.MaxLength = 10
            campo.Mask = "##########"
        Else
            campo.MaxLength = 12
            campo.Mask = "############"
        End If
    End Sub

End Class
