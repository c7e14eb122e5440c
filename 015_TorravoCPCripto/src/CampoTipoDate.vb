' Date field type that renders a column as day/month/year text followed by '#', both from a loaded
' container and as a SQL Server expression. The alias form selects the raw column under its own
' name.
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CampoTipoDate")>
<VB6ObjectAttribute("CPCripto.CampoTipoDate")>
Public Class CampoTipoDate
    Implements ICriptoCampoTipo

    Private glfNomeCampo As String = ""

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        ' An empty or missing name is rejected before anything is stored.
        If String.IsNullOrEmpty(parNomeCampo) Then
            Throw New ArgumentException("parNomeCampo")
        End If
        glfNomeCampo = UCase(parNomeCampo)
    End Sub
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        ' An empty value yields just "#", matching the SQL side, where COALESCE gives '' before
        ' '#'.
        If (String.IsNullOrEmpty(parContainer.FieldByName(glfNomeCampo).AsString)) Then
            ObterCampoFormatadoParaContainer = "#"
        Else
            ObterCampoFormatadoParaContainer = VB6Methods.Format6(parContainer.FieldByName(glfNomeCampo).AsDate, "dd/mm/yyyy", 0, 0) & "#"
        End If
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & glfNomeCampo & " as " & glfNomeCampo & " "
    End Function

    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' CONVERT style 103 renders dd/mm/yyyy; a NULL column becomes '', and the trailing +
        ' awaits the next fragment.
        Return " COALESCE(CONVERT(VARCHAR, " & glfNomeCampo & ", 103),'') + '#' + "
    End Function


End Class
