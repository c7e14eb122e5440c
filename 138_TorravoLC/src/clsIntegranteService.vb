' Wraps Integrante lookups for screens: an F2 search that returns the chosen CPF through a ByRef
' argument, and a council check that interrupts the operation.
Imports [AS].Comum

Public Class clsIntegranteService

#Region " F2 "

    Public Shared Function ConsultaF2PorCPF(ByRef cpf As Double, tituloJanela As String) As Boolean
        Dim objF2 As New clsConsultaF2

        objF2.TituloConsulta = tituloJanela
        objF2.NomeTabela = "Integrante"
        objF2.SQL = clsIntegranteRepository.MontaSQLConsulta


        objF2.Retorno = "nrCPF"
        objF2.AdicionaCampoLista("cdIntegrante", "Código", 6)
        ' The name nrCPFFormatado must match the alias produced by MontaSQLConsulta.
        objF2.AdicionaCampoLista("nrCPFFormatado", "CPF", 14)
        objF2.AdicionaCampoLista("nmIntegrante", "Nome", 25)

        objF2.ExecutaConsulta()

        ' When nothing is chosen, the function returns False and leaves cpf unchanged.
        If String.IsNullOrEmpty(objF2.ItemSelect) Then
            Return False
        End If
        cpf = CDbl(objF2.ItemSelect)
        Return True
    End Function

#End Region

    Friend Shared Sub ValidaConselhoResponsavelObra(codigoIntegrante As Integer,
                                                    idConselho As Integer)
        ' The check applies only when sgUF is "MG"; any other value, Nothing included, returns at
        ' once.
        If modXLIB.glbPrefeitura.sgUF <> "MG" Then
            Exit Sub
        End If

        If clsIntegranteRepository.PossuiConselhoResponsavelObra(codigoIntegrante, idConselho) Then
            modTrataErrosCompat.LancaMsgInterrupcao(
                "Conselho Profissional informado no cadastro de Responsável pela Obra. Operaçãonão permitida.")
        End If
    End Sub
End Class
