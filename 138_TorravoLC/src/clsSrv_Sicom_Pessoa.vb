' Holds shared helpers for person records. Grava inserts a person row for each member returned by
' the PESSOA member query who has no matching person yet for the managing unit. ConsultaF2 opens a
' lookup dialog of people and returns the chosen document number.
Imports [AS].Comum
Imports Torravo.LC.Comum


Public Class clsSrv_Sicom_Pessoa

#Region "Métodos Simples"

    Public Shared Sub Grava(pMenu As Object, opcoesFiltro As clsObj_Sicom_Opcoes_Filtro)

        Using mclsQuery As New clsQuery

            mclsQuery.Open(clsRep_Arquivo_PESSOA.Detalhamento10._retornaSqlIntegrante(opcoesFiltro))

            If Not mclsQuery.EOF Then

                Do While Not mclsQuery.EOF

                    ' A fresh query per member checks by CPF and CodigoUnidadeGestora, so a person
                    ' already stored for that unit is not inserted again.
                    Using mclsQuery2 As New clsQuery
                        mclsQuery2.Append(clsRep_Arquivo_PESSOA.Detalhamento10._retornaSqlPessoa(mclsQuery.Field("NumeroCpf").AsDecimal, opcoesFiltro.CodigoUnidadeGestora))
                        mclsQuery2.Open()
                        If Not mclsQuery2.HasRecords Then
                            ' New persons get the fixed values 1, an empty string and 1 in those
                            ' constructor slots, alongside the year, month and unit from the
                            ' filter and the CPF and name from the member row.
                            Dim mclsDadosPessoa As New clsDAO_Sicom_Pessoa(opcoesFiltro.AnoReferencia,
                                                                    opcoesFiltro.MesReferencia,
                                                                    mclsQuery.Field("NumeroCpf").AsDecimal,
                                                                    mclsQuery.Field("NomePessoa").AsString,
                                                                    1,
                                                                    String.Empty,
                                                                    opcoesFiltro.CodigoUnidadeGestora,
                                                                    1)
                            mclsDadosPessoa.Grava(pMenu)
                        End If
                    End Using

                    ' Without MoveNext the loop would never reach EOF.
                    mclsQuery.MoveNext()
                Loop
            End If
        End Using

    End Sub

#End Region

#Region "Métodos Shared"

    Public Shared Function ConsultaF2(ByRef numeroDocumento As Double) As Boolean

        Dim mclsF2 As New clsConsultaF2
        With mclsF2
            .TituloConsulta = "Pessoa"
            .SQL = clsSicom_PessoaRepository.MontaSQLConsultaF2
            .Retorno = "NUMERO_DOCUMENTO"
            .AdicionaCampoLista("NUMERO_DOCUMENTO_FORMATADO", "CPF", 14, False, False)
            .AdicionaCampoLista("NOME", "Nome", 25, False, False)

            .ExecutaConsulta()
        End With

        ' With no selection, False is returned and numeroDocumento keeps the value it came in
        ' with.
        If String.IsNullOrEmpty(mclsF2.ItemSelect) Then
            Return False
        End If

        ' The selected value, taken from the NUMERO_DOCUMENTO column, is a string converted
        ' implicitly to Double.
        numeroDocumento = mclsF2.ItemSelect
        Return True

    End Function

#End Region


End Class
