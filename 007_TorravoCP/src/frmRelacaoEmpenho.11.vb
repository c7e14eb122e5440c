' Two checks tell whether the filter has any field from a group filled in: FiltroPorContrato
' covers contract number, year and type code, and FiltroPorConvenio covers convenio number, year
' and RetornarConveniosSicaf.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Partial Public Class frmRelacaoEmpenho
    Inherits SUControls.SUForm

    Private Function FiltroPorContrato() As Boolean
        ' OrElse stops at the first field whose value is not empty, so the later fields are not
        ' read.
        Return glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NumeroContrato, True) <> "" OrElse
            glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.AnoContrato, True) <> "" OrElse
            glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.CodigoTipoContrato, True) <> ""
    End Function

    Private Function FiltroPorConvenio() As Boolean
        ' RetornarConveniosSicaf counts the same as number and year, so filling in only that
        ' option makes this return True.
        Return glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.NumeroConvenio, True) <> "" OrElse
            glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.AnoConvenio, True) <> "" OrElse
            glfFiltro.funRetornaValorInformado(enuCamposDoFiltro.RetornarConveniosSicaf, True) <> ""
    End Function

End Class
