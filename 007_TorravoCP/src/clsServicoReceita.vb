Imports VBLibrary
Imports SULibrary

Public Class clsServicoReceita
    '---------------------------------------------------------------------------------------
    ' Procedure : ObterReceita
    ' Date      : 22/11/2013
    ' Purpose   : Obtém uma receita pelo código da receita e a unidade Gestora
    '             e prenche com os dados da classe de dominio o objeto passado por referência
    '---------------------------------------------------------------------------------------
    '
    Public Function ObterReceita(ByVal parReceita As clsReceita,
                                   ByVal parcdReceita As Short,
                                   ByVal parCdUnidadeGestora As Short) As Boolean

        ' Any error, including failed conversions below, jumps to Trata_Erro and returns False.
        ' parReceita may then be partly filled.
        On Error GoTo Trata_Erro

        Dim locDAO As New clsReceitaDAO
        Dim locContainer As New clsContainer

        If locDAO.ObterReceita(locContainer, parcdReceita, parCdUnidadeGestora) Then
            ' Called only after the DAO found the row, and before the fields are set, so the
            ' values below are not overwritten.
            parReceita.Inicializar(parcdReceita, parCdUnidadeGestora)
            ' The id is read as text and converted. An empty or non-numeric value raises an error
            ' and ends in Trata_Erro.
            parReceita.NaturezaReceitaId = CInt(locContainer.FieldByName("idNaturezaReceita").AsString)
            parReceita.NaturezaReceita = locContainer.FieldByName("cdNaturezaReceita").AsString
            parReceita.NaturezaReceiraDescricao = locContainer.FieldByName("dsNaturezaReceita").AsString
            parReceita.FonteRecurso = locContainer.FieldByName("cdFonteRecurso").AsInteger
            parReceita.CodigoAplicacao = locContainer.FieldByName("cdAplicacao").AsInteger

            ObterReceita = True
        End If

Trata_Erro:

    End Function

End Class
