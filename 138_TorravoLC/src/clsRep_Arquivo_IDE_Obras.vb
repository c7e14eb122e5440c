' Builds the identification header for one remittance from the filter options and stores it in
' glfDetalhamento, which the read-only Detalhamento property exposes. GerarDetalhamento must run
' first, or the property returns Nothing.
Imports [AS].Comum
Public Class clsRep_Arquivo_IDE_Obras

    Private glfDetalhamento As clsObj_Arquivo_IDE_Obras.IdentificacaoRemessa

    ReadOnly Property Detalhamento As clsObj_Arquivo_IDE_Obras.IdentificacaoRemessa
        Get
            Return glfDetalhamento
        End Get
    End Property

    Public Sub GerarDetalhamento(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro)

        ' Codes that are zero or negative become empty strings, so a CNPJ of 0 is written as
        ' empty. The month is converted without that check, and dataGeracao takes today's date
        ' with no time part.
        glfDetalhamento = New clsObj_Arquivo_IDE_Obras.IdentificacaoRemessa() With {
            .codIdentificador = If(pOpcoesFiltro.CodigoMunicipioTce <= 0, String.Empty, pOpcoesFiltro.CodigoMunicipioTce.ToString),
            .cnpj = If(pOpcoesFiltro.UnidadeGestoraCP.NumeroCNPJ <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.NumeroCNPJ.ToString),
            .codOrgao = If(pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.CodigoUnidadeGestoraTce.ToString),
            .tipoOrgao = If(pOpcoesFiltro.UnidadeGestoraCP.CodigoTipoInstituicaoTce <= 0, String.Empty, pOpcoesFiltro.UnidadeGestoraCP.CodigoTipoInstituicaoTce.ToString),
            .exercicioReferencia = pOpcoesFiltro.AnoReferencia,
            .mesReferencia = pOpcoesFiltro.MesReferencia.ToString,
            .dataGeracao = Today(),
            .codControleRemessa = pOpcoesFiltro.SequenciaRemessaExterna
        }

    End Sub


End Class
