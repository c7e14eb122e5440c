' Opens an F2 lookup of the funding sources for one year, sorted by description, and shows each
' source's code and description. When the dialog reports a selection, a clsFonteRecurso is built
' from glbItemSelect and the same year. Otherwise the function returns Nothing, so callers must
' check the result for Nothing.
Imports [AS].Comum
Imports SULibrary.modSULIB


Public Class clsFonteRecursoService

    Public Shared Function ConsultaF2(pAno As Short, pFormChamador As SUControls.SUForm) As clsFonteRecurso
        Dim cSQL As String = String.Empty

        cSQL = "SELECT CDFONTERECURSO,DSFONTERECURSO FROM FONTERECURSO"
        cSQL += " WHERE DTANO = " & pAno
        cSQL += " ORDER BY DSFONTERECURSO"

        Dim oF2 = New clsConsultaF2
        oF2.TituloConsulta = "Fonte de Recurso"
        oF2.NomeTabela = "FonteRecurso"
        oF2.Retorno = "CdFonteRecurso"
        oF2.SQL = cSQL
        oF2.FormChamador = pFormChamador
        oF2.AdicionaCampoLista("CdFonteRecurso", "Código", 18, False, False)
        oF2.AdicionaCampoLista("dsFonteRecurso", "Descrição", 60, False, False)
        oF2.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Tipo2Camp)

        If Not oF2.ItemSelect.Equals(String.Empty) Then
            Return New clsFonteRecurso(glbItemSelect, pAno)
        End If

        Return Nothing

    End Function

End Class
