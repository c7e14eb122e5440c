' Supplies the fixed rows of the TERMOADITIVOTCE table for the state RS, with one row per value of
' clsTceRS.enuTermoAditivoRS. GetDados returns a new list filled by AdicionaDadosUFRS. Item stamps
' every row with the country code from glbPrefeitura.cdPais and the state code that was looked up.
Imports [AS].Comum

Public Class clsTabelaFixa_TERMOADITIVOTCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_TERMOADITIVOTCE.clsItem)

    Public Class clsItem
        Public Property cdPais As Short
        Public Property cdUf As Short
        Public Property cdTermoAditivoTCE As Short
        Public Property dsTermoAditivo As String
    End Class

    Public Overrides ReadOnly Property Tabela As String = "TERMOADITIVOTCE"
    Public Overrides ReadOnly Property CamposKey As String() = {"cdPais", "cdUf", "cdTermoAditivoTCE"}

    Private Function Item(ByVal cdUF As Short, ByVal cdTermoAditivoTCE As Short, dsTermoAditivo As String) As clsItem
        Return New clsItem With {
            .cdPais = glbPrefeitura.cdPais,
            .cdUf = cdUF,
            .cdTermoAditivoTCE = cdTermoAditivoTCE,
            .dsTermoAditivo = dsTermoAditivo
        }
    End Function


    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        Dim d As New List(Of clsTabelaFixa_TERMOADITIVOTCE.clsItem)
        AdicionaDadosUFRS(d)
        Return d
    End Function

    Private Sub AdicionaDadosUFRS(Dados As List(Of clsItem))
        Const UF = "RS"

        Dim cdUF = clsUnidadeFederacaoRepository.RetornaCodigoUF(glbPrefeitura.cdPais, UF)
        ' When the lookup returns a zero code, no rows are added, and GetDados then returns an
        ' empty list.
        If cdUF = 0 Then Exit Sub

        Dim values = System.Enum.GetValues(GetType(clsTceRS.enuTermoAditivoRS))

        Dim candidate As Object
        For Each candidate In values
            ' CShort turns each enum value into its short code and throws OverflowException for a
            ' value outside the Short range. The text is whatever clsEnumValueUtils.BuscaDescricao
            ' returns for that value.
            Dados.Add(Item(cdUF, CShort(candidate), clsEnumValueUtils.BuscaDescricao(candidate)))
        Next

    End Sub


End Class
