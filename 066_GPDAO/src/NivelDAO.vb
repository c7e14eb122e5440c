' Reads the levels of an organogram from the Nivel table. Each method builds its query, passes a
' recordset variable to funConsultaSQLEx to be filled, reads it, and closes it in Finally so it is
' released on every return. Missing data gives 0, an empty string, an empty list or False rather
' than an error.
Imports GP.Dominio
Imports VBLibrary
Imports VBLibrary.Aspects

Public Class NivelDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function UltimoNivelDoOrganograma(organograma As Integer) As Integer
        Dim rsBuscaUltimoNivelOrganograma As DAORecordset = Nothing

        Try
            Dim sql = String.Format("
SELECT 
    MAX(cdNivel) AS UltimoNivel
FROM Nivel
WHERE cdOrganograma = {0}
", organograma)

            funConsultaSQLEx(sql, 512, Conexao, rsBuscaUltimoNivelOrganograma)

            ' MAX always returns one row, holding NULL when the organogram has no levels, and the
            ' IsNull6 check turns that case into 0. With levels 1, 2 and 5 the result is 5.
            If Not rsBuscaUltimoNivelOrganograma.EOF AndAlso Not VB6VariantMethods.IsNull6(rsBuscaUltimoNivelOrganograma("UltimoNivel").Value) Then
                Return rsBuscaUltimoNivelOrganograma("UltimoNivel").Value
            Else
                Return 0
            End If
        Finally
            rsBuscaUltimoNivelOrganograma.FecharRecordSet()
        End Try
    End Function

    Public Function Descricao(organograma As Integer, nivel As Integer) As String
        ' A zero on either code returns an empty string without querying; CarregarDescricaoDoNivel
        ' runs the same query without this guard.
        If organograma = 0 OrElse nivel = 0 Then
            Return String.Empty
        End If

        Dim rsDescricaoDoNivel As DAORecordset = Nothing

        Try
            Dim sql = "
SELECT
    dsNivel 
FROM Nivel 
WHERE cdOrganograma = {0}
  AND cdNivel = {1}"
            sql = String.Format(sql, organograma, nivel)

            funConsultaSQLEx(sql, 512, Conexao, rsDescricaoDoNivel)

            If Not rsDescricaoDoNivel.EOF Then
                Return rsDescricaoDoNivel("dsNivel").Value
            Else
                Return String.Empty
            End If
        Finally
            rsDescricaoDoNivel.FecharRecordSet()
        End Try
    End Function

    Public Function CarregarDescricoesDoNivel(organograma As Integer) As List(Of String)
        Dim rsNiveis As DAORecordset = Nothing

        Try
            Dim descricoesDoNivel As New List(Of String)

            Dim sql = "
SELECT
    dsNivel 
FROM Nivel 
WHERE cdOrganograma = {0}"
            sql = String.Format(sql, organograma)

            funConsultaSQLEx(sql, 512, Conexao, rsNiveis)

            ' Walks the rows with MoveNext until EOF. With no ORDER BY, the list follows the
            ' database's row order, and it is empty when the organogram has no levels.
            While Not rsNiveis.EOF
                descricoesDoNivel.Add(rsNiveis("dsNivel").Value)
                rsNiveis.MoveNext()
            End While

            Return descricoesDoNivel
        Finally
            rsNiveis.FecharRecordSet()
        End Try
    End Function

    Public Function CarregarDescricaoDoNivel(organograma As Integer, nivel As Integer) As String
        Dim rsNiveis As DAORecordset = Nothing

        Try
            Dim carregarDescricoesDoNivel As New List(Of String)

            Dim sql = "
SELECT
    dsNivel 
FROM Nivel 
WHERE cdOrganograma = {0}
  And CdNivel = {1}"
            sql = String.Format(sql, organograma, nivel)

            funConsultaSQLEx(sql, 512, Conexao, rsNiveis)

            If Not rsNiveis.EOF Then
                Return rsNiveis("dsNivel").Value
            End If

            Return String.Empty
        Finally
            rsNiveis.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Filters on cdOrganogramaQuebra and cdNivelQuebra, so the answer is whether any Nivel row
    ''' refers to this pair through those columns, not whether the level itself exists.
    ''' </summary>
    Public Function EstaNoOrganogramaDeQuebra(organograma As Integer, nivel As Integer) As Boolean
        Dim rsNivelQuebra As DAORecordset = Nothing

        Try
            Dim sql = String.Format("
SELECT TOP 1 1
FROM Nivel
WHERE cdOrganogramaQuebra = {0}
  AND cdNivelQuebra = {1}
", organograma, nivel)

            funConsultaSQLEx(sql, 512, Conexao, rsNivelQuebra)

            Return Not rsNivelQuebra.EOF
        Finally
            rsNivelQuebra.FecharRecordSet()
        End Try
    End Function
End Class
