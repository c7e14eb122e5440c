' Date-and-time field type that produces day/month/year plus hours:minutes text ending in '#',
' from a loaded container or through a SQL Server expression. The alias form selects the raw
' column under its own name.
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CampoTipoDateTime")>
<VB6ObjectAttribute("CPCripto.CampoTipoDateTime")>
Public Class CampoTipoDateTime
    Implements ICriptoCampoTipo

    Private glfNomeCampo As String = ""

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        If String.IsNullOrEmpty(parNomeCampo) Then
            Throw New ArgumentException("parNomeCampo")
        End If
        glfNomeCampo = UCase(parNomeCampo)
    End Sub
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        ' Concatenating with "" lets an unset Value compare as empty; in that case the field's
        ' AsString is used as it is, followed by '#'.
        If parContainer.FieldByName(glfNomeCampo).Value & "" = "" Then
            ObterCampoFormatadoParaContainer = parContainer.FieldByName(glfNomeCampo).AsString & "#"
        Else
            ObterCampoFormatadoParaContainer = VB6Methods.Format6(parContainer.FieldByName(glfNomeCampo).AsDate, "dd/mm/yyyy hh:nn", 0, 0) & "#"
        End If
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & glfNomeCampo & " as " & glfNomeCampo & " "
    End Function

    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' Joins style 103 (dd/mm/yyyy, cut to 10 characters) and style 108 cut to 5 characters
        ' (hh:mi), so a 14:35:59 time becomes 14:35. A NULL column gives '' before '#'.
        Return " COALESCE(CONVERT(VARCHAR(10), " & glfNomeCampo & ", 103)+' '+CONVERT(VARCHAR(5), " & glfNomeCampo & ", 108), '')+'#'+ "
    End Function

End Class
