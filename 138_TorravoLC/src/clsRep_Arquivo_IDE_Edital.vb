' Builds the remittance identification header for the edital module from the filter options and
' keeps it in Detalhamento. Detalhamento stays Nothing until GerarDetalhamento has been called,
' and each call replaces the previous header.
Imports [AS].Comum

Public Class clsRep_Arquivo_IDE_Edital
    Private glfDetalhamento As clsObj_Arquivo_IDE_Edital.IdentificacaoRemessa

    Public ReadOnly Property Detalhamento As clsObj_Arquivo_IDE_Edital.IdentificacaoRemessa
        Get
            Return glfDetalhamento
        End Get
    End Property

    ''' <summary>
    ''' Each numeric code of zero or less is written as an empty string instead of its text; for
    ''' example, NumeroCNPJ 0 gives cnpj "" while 123 gives "123". The month is stored as text, the
    ''' generation date is today's date without time, and SicomModulo is left Nothing. The year and
    ''' both sequence numbers are copied unchanged.
    ''' </summary>
    Public Sub GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro)
        Dim lIdentificacaoRemessa As New clsObj_Arquivo_IDE_Edital.IdentificacaoRemessa With {
                                                                                        .SicomModulo = Nothing,
                                                                                        .codIdentificador = If(pOpcoesFiltro.CodigoMunicipioTce <= 0, String.Empty, pOpcoesFiltro.CodigoMunicipioTce.ToString),
                                                                                        .cnpj = If(pOpcoesFiltro.UnidadeGestoraCP.NumeroCNPJ <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.NumeroCNPJ.ToString),
                                                                                        .codOrgao = If(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce.ToString),
                                                                                        .tipoOrgao = If(pOpcoesFiltro.UnidadeGestoraCP.CodigoTipoInstituicaoTce <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.CodigoTipoInstituicaoTce.ToString),
                                                                                        .exercicioReferencia = pOpcoesFiltro.AnoReferencia,
                                                                                        .mesReferencia = pOpcoesFiltro.MesReferencia.ToString,
                                                                                        .dataGeracao = Today,
                                                                                        .codControleRemessa = pOpcoesFiltro.SequenciaRemessaExterna,
                                                                                        .codSeqRemessaMes = pOpcoesFiltro.SequenciaRemessa
                                                                                       }

        ' The header is assigned only after it is fully built, so readers of Detalhamento see
        ' either the old header or the complete new one.
        glfDetalhamento = lIdentificacaoRemessa
    End Sub
End Class
