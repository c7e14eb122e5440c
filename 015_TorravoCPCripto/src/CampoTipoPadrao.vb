' Default field type whose container output depends on the column's DataType code, while its SQL
' side casts the column to VARCHAR. Both sides end each value with '#', and the alias form selects
' the column under its own name.
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CampoTipoPadrao")>
<VB6ObjectAttribute("CPCripto.CampoTipoPadrao")>
Public Class CampoTipoPadrao
    Implements ICriptoCampoTipo

    Private glfNomeCampo As String = ""

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        glfNomeCampo = UCase(parNomeCampo)
    End Sub


    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        Dim vlValor As String = ""

        ' Code 4 is read through AsInteger and converted to text implicitly. Code 2 gets two
        ' decimals with a dot, so 3,5 becomes "3.50". Code 5 turns an empty or whitespace-only
        ' value into a single space. Any other code uses AsString unchanged.
        If parContainer.FieldByName(glfNomeCampo).DataType = 4 Then
            vlValor = parContainer.FieldByName(glfNomeCampo).AsInteger
        ElseIf parContainer.FieldByName(glfNomeCampo).DataType = 2 Then
            vlValor = Replace(VB6Methods.Format6(parContainer.FieldByName(glfNomeCampo).AsCurrency, "0.00", 0, 0), ",", ".")
        ElseIf parContainer.FieldByName(glfNomeCampo).DataType = 5 Then
            vlValor = If(Trim(parContainer.FieldByName(glfNomeCampo).AsString) = "", " ", parContainer.FieldByName(glfNomeCampo).AsString)
        Else
            vlValor = parContainer.FieldByName(glfNomeCampo).AsString
        End If
        Return vlValor & "#"
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & glfNomeCampo & " as " & glfNomeCampo & " "
    End Function

    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' CAST to VARCHAR with COALESCE keeps a NULL column as '' so the '#'-joined expression is
        ' not nulled.
        Return " COALESCE(CAST(" & glfNomeCampo & " AS VARCHAR),'') + '#' + "
    End Function


End Class
