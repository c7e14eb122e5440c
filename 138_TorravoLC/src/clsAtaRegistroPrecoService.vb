' Opens an F2 lookup window over price-registration minutes and copies the chosen minute number
' into a masked field. The public sub takes its SQL from clsAtaRegistroPrecoRepository through a
' private helper, sets the window's title, table, return column and visible columns, and runs the
' lookup. It then reads the shared global glbItemSelect for the user's choice.
Imports [AS].Comum
Imports SULibrary
Imports System.xml

Public Class clsAtaRegistroPrecoService

    Public Enum enumtipoConsultaAta
        porFiltro = 1
        porProcesso = 2
    End Enum

    Public Shared Sub ExecutaConsultaAtaRegistroPreco(ByVal pCampo As SUControls.SUMask,
                                                      ByVal pTipoPesquisa As enumtipoConsultaAta, Optional pDtAnoAta As Integer = Nothing, Optional pCdUnidadeGestora As String = "")

        Dim xConsultaF2 As New clsConsultaF2

        xConsultaF2.SQL = ExecutaMontaSQLListaDadosBasicosObras(pTipoPesquisa, pDtAnoAta, pCdUnidadeGestora)
        xConsultaF2.TituloConsulta = "Ata Registro Preço"
        xConsultaF2.NomeTabela = "Ata"
        xConsultaF2.Retorno = "NRATA"

        Call xConsultaF2.AdicionaCampoLista("cdUnidadeGestora", "UG", 5, False, False)
        Call xConsultaF2.AdicionaCampoLista("dtAnoAta", "Ano da Ata", 15, False, False)
        Call xConsultaF2.AdicionaCampoLista("nrAta", "Número da Ata", 20, False, False)
        Call xConsultaF2.AdicionaCampoLista("dtAnoProcesso", "Ano do Processo", 15, False, False)
        Call xConsultaF2.AdicionaCampoLista("nrProcesso", "Número do Processo", 8, False, False)

        xConsultaF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.clsConsultaF2)
        ' Focus returns to the caller's field before the selection is read, so the typed value and
        ' the TAB below act on that field.
        Call supVoltaCampo(pCampo)

        If Not (IsNull(glbItemSelect) Or glbItemSelect = String.Empty) Then
            pCampo.Text = glbItemSelect
            ' The global is cleared so a later lookup that is cancelled cannot reuse this value.
            glbItemSelect = ""
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Shared Function ExecutaMontaSQLListaDadosBasicosObras(ByVal pTipoConsulta As enumtipoConsultaAta, Optional pDtAnoAta As Integer = Nothing, Optional pCdUnidadeGestora As String = "") As String
        Return clsAtaRegistroPrecoRepository.MontaSqlDadosAtaRegistroPreco(pDtAnoAta, pCdUnidadeGestora)
    End Function

End Class
