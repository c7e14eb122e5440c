' Log entry LC_INF_0035 counts, for Santa Catarina clients only, registry occurrences that were
' processed with an inclusion operation but have no CODIGO_REGISTRO_INFO. For other states
' MontaContainer loads nothing.
Imports [AS].Comum
Imports System.Text
Imports VBLibrary

Public Class clsLogRemotoLC_INF_0035
    Inherits clsLogRemoto

    Public Sub New()
        MyBase.New("LC_INF_0035")
    End Sub

    Protected Overrides Sub MontaContainer()
        If modXLIB.glbPrefeitura.cdUF = enuUF.SantaCatarina Then
            Dim Sql As New StringBuilder

            Call Sql.AppendLine("SELECT 'ASSUNTOS ENVIADOS AO ESFINGE SEM CÓDIGO DE REGISTRO' AS REGISTRO, COUNT(O.ID) AS QUANTIDADE ")
            Call Sql.AppendLine("FROM FENRETEC_REGISTRO_ESFINGE_OCORRE O ")
            Call Sql.AppendLine("INNER JOIN FENRETEC_REGISTRO_ESFINGE R ON R.ID = O.ID_FENRETEC_REGISTRO_ESFINGE")
            Call Sql.AppendLine("INNER JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = O.ID_FENRETEC_SITUACAO_TRANSMISSAO")
            Call Sql.AppendLine("INNER JOIN FENRETEC_TIPO_OPERACAO T ON T.ID = O.ID_FENRETEC_TIPO_OPERACAO")
            ' Enum values are cast to Short and written into the SQL, where they are matched
            ' against the CODIGO columns of the situation and operation tables.
            Call Sql.AppendLine(String.Format("WHERE ST.CODIGO = {0}", CShort(enuStatusESFINGE.Processado)))
            Call Sql.AppendLine(String.Format("  AND T.CODIGO = {0}", CShort(enuOperacaoESFINGE.Inclusao)))
            Call Sql.AppendLine("  AND CODIGO_REGISTRO_INFO IS NULL")

            Call Me.glfContainer.LoadFromSQL(Sql.ToString, Nothing, 0, False)
        End If
    End Sub
End Class
