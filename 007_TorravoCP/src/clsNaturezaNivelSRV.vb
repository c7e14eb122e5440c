' Service layer over Torravo.CP.NaturezaNivelDAO for the nature levels of a vigência. It reads the
' levels of a vigência, and it turns mask segments into level records that are inserted in a
' single DAO call. Each method assigns a new DAO to the shared field before using it.
Imports Torravo.FM
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao

Public Class clsNaturezaNivelSRV
    Dim glfNaturezaNivelDAO As Torravo.CP.NaturezaNivelDAO

    Public Function BuscaListaPorNaturezaVigencia(parIdNaturezaVigencia As Integer) As List(Of NaturezaNivel)
        glfNaturezaNivelDAO = New Torravo.CP.NaturezaNivelDAO
        Return glfNaturezaNivelDAO.BuscaListaPorNaturezaVigencia(parIdNaturezaVigencia)
    End Function


    Public Function InsereListaNivel(parIdVigencia As Int16, ParamArray parListamascaraNivel As String()) As Boolean
        Dim NaturezaNivel As NaturezaNivel
        Dim listaNaturezaNivel As List(Of NaturezaNivel)
        Dim naoprimeiro As Integer = 0
        Dim j As Integer = 0
        Dim mascaraAteNivel As String = ""

        glfNaturezaNivelDAO = New Torravo.CP.NaturezaNivelDAO

        ' A vigência id of zero or less means there is nothing to do, so the method returns
        ' success without inserting anything.
        If parIdVigencia <= 0 Then
            Return True
        End If

        listaNaturezaNivel = New List(Of NaturezaNivel)
        For Each NivelNatureza As String In parListamascaraNivel
            NaturezaNivel = New NaturezaNivel
            NaturezaNivel.Id = fugObterProximaNumeracao(enumProximaNumeracao.pncp_Natureza_Nivel)
            ' The description uses the zero-based counter (Nivel 0, Nivel 1), while NumeroNivel
            ' below is one-based because j is incremented first.
            NaturezaNivel.Descricao = "Nivel " + j.ToString
            NaturezaNivel.IdNaturezaVigencia = parIdVigencia
            NaturezaNivel.TamanhoMascara = NivelNatureza.Length
            NaturezaNivel.MascaraNivel = NivelNatureza
            ' Builds a running mask joined by dots: for the masks "9", "99" and "999", the levels
            ' get "9", "9.99" and "9.99.999".
            mascaraAteNivel = mascaraAteNivel + IIf(naoprimeiro > 0, ".", "").ToString + NivelNatureza
            naoprimeiro += 1
            NaturezaNivel.MascaraAteNivel = mascaraAteNivel
            j = j + 1
            NaturezaNivel.NumeroNivel = j
            listaNaturezaNivel.Add(NaturezaNivel)
        Next NivelNatureza

        ' All levels go in one InsereLista call, and an empty mask list still calls it with an
        ' empty list.
        If Not glfNaturezaNivelDAO.InsereLista(listaNaturezaNivel) Then Return False

        Return True
    End Function

End Class
