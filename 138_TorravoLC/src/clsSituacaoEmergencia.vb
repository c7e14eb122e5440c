' Represents one emergency-situation law from SITUACAO_EMERGENCIA, keyed by NUMERO_LEI. It can
' load Titulo and Numero_lei for a given law number, test whether a law number exists, or open a
' clsConsultaF2 lookup over the whole table.
Imports [AS].Comum
Imports VBLibrary

Public Class clsSituacaoEmergencia

    Public Property Titulo As String
    Public Property Numero_lei As Long

    Public Sub New()

    End Sub

    Public Sub New(parNumero_Lei As Integer)
        ' If no row matches, Titulo stays Nothing and Numero_lei stays 0.
        Using tQuery As New clsQuery()
            tQuery.Append("SELECT NUMERO_LEI, TITULO FROM SITUACAO_EMERGENCIA WHERE NUMERO_LEI = {0}", parNumero_Lei)
            tQuery.Open()
            If tQuery.HasRecords Then
                Me.Titulo = tQuery.Field("TITULO").AsString
                Me.Numero_lei = tQuery.Field("NUMERO_LEI").AsInteger
            End If
        End Using
    End Sub

    Public Sub ConsultaF2()
        Dim tConsulta As New clsConsultaF2()
        Dim tRet As Integer

        With tConsulta
            .TituloConsulta = "Situação de Emergência"
            .NomeTabela = "SITUACAO_EMERGENCIA"
            ' The lookup hands back the NUMERO_LEI and TITULO columns, and of the four listed
            ' columns only TITULO has the first flag set to True.
            .Retorno = "NUMERO_LEI TITULO"

            .AdicionaCampoLista("NUMERO_LEI", "Lei", 10, False, False)
            .AdicionaCampoLista("DATA_PUBLICACAO", "Dt. Publicação", 12, False, False)
            .AdicionaCampoLista("TITULO", "Título", 25, True, False)
            .AdicionaCampoLista("DESCRICAO", "Descrição", 80, False, False)

            .SQL = "SELECT NUMERO_LEI, TITULO , DATA_PUBLICACAO, DESCRICAO FROM SITUACAO_EMERGENCIA "
            .Largura = 9000

            .ExecutaConsulta()
        End With
    End Sub

    Public Function ExisteSituacaoEmergencia(pLei As Long) As Boolean
        ' The Long is interpolated directly into the SQL text, and the result is True when at
        ' least one row matches.
        Return clsSQL.ConsultaTemRegistros($"SELECT NUMERO_LEI FROM SITUACAO_EMERGENCIA WHERE NUMERO_LEI = {pLei}", Nothing)
    End Function

End Class
