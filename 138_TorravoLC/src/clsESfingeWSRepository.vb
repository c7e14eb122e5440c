' Reads and writes per-unit settings in the DADOS_ESFINGE_WEBSERVICE table, keyed by
' UNIDADE_GESTORA, by building SQL text and passing it to clsSQL or clsQuery. Each of the two
' settings, the dispensation query type and the DISPENSA_A_PARTIR_4000 flag, has a reader paired
' with an updater. RetornaUgs lists the distinct units with both settings, wrapping each row in
' the nested clsUGTCE holder. Null columns are replaced inside the SQL by COALESCE, so the
' conversion helpers always receive a value.
Imports [AS].Comum

Public Class clsESfingeWSRepository

    Friend Shared Function CarregaTipoConsultaDispensa(unidadeGestora As Short) As clsESfingeEnumerator.enuTipoConsultaDispensa
        Dim querySQL As New Text.StringBuilder()
        ' A null TIPO_CONSULTA_DISPENSA falls back to AguaredarRespostaAssinado. The CShort cast
        ' makes String.Format write the enum's number rather than its name into the SQL.
        querySQL.AppendLine(String.Format("SELECT COALESCE(TIPO_CONSULTA_DISPENSA,{0}) as TIPO_CONSULTA_DISPENSA", CShort(clsESfingeEnumerator.enuTipoConsultaDispensa.AguaredarRespostaAssinado)))
        querySQL.AppendLine("   FROM DADOS_ESFINGE_WEBSERVICE ")
        querySQL.AppendLine(String.Format(" WHERE UNIDADE_GESTORA = {0}", unidadeGestora))

        Return clsSQL.LerValorAsEnum(Of clsESfingeEnumerator.enuTipoConsultaDispensa)(querySQL.ToString())
    End Function

    ''' <summary>
    ''' Stores the enum as its Short value, the same form CarregaTipoConsultaDispensa reads back.
    ''' The unit code is formatted directly into the statement.
    ''' </summary>
    Friend Shared Sub AtualizaConsideraDispensa(unidadeGestora As Integer, tipoConsultaDispensa As clsESfingeEnumerator.enuTipoConsultaDispensa)
        clsSQL.Executa(String.Format("UPDATE DADOS_ESFINGE_WEBSERVICE SET TIPO_CONSULTA_DISPENSA = {0} WHERE UNIDADE_GESTORA = {1}", CShort(tipoConsultaDispensa), unidadeGestora), 0)
    End Sub

    Friend Shared Function CarregaDispesaAPartir4000(unidadeGestora As Short) As Boolean
        Dim querySQL As New Text.StringBuilder()
        ' A null flag becomes -1 before clsSQL.LerValorAsBoolean converts it. RetornaUgs coalesces
        ' the same column to 0 instead.
        querySQL.AppendLine("SELECT COALESCE(DISPENSA_A_PARTIR_4000,-1) as DISPENSA_A_PARTIR_4000")
        querySQL.AppendLine("   FROM DADOS_ESFINGE_WEBSERVICE ")
        querySQL.AppendLine(String.Format(" WHERE UNIDADE_GESTORA = {0}", unidadeGestora))

        Return clsSQL.LerValorAsBoolean(querySQL.ToString())
    End Function

    Friend Shared Sub AtualizaConsideraDispesaAbaixo4000(unidadegestora As Integer, considera As Boolean)
        ' clsSQL.BooleanToSQL renders the flag as SQL text for the column that
        ' CarregaDispesaAPartir4000 reads.
        clsSQL.Executa(String.Format("UPDATE DADOS_ESFINGE_WEBSERVICE SET DISPENSA_A_PARTIR_4000 = {0} WHERE UNIDADE_GESTORA = {1}", clsSQL.BooleanToSQL(considera), unidadegestora), 0)
    End Sub

    Public Shared Function RetornaUgs() As List(Of clsUGTCE)
        Dim resultado As New List(Of clsUGTCE)
        Dim querySQL As New Text.StringBuilder()
        querySQL.AppendLine("SELECT DISTINCT UNIDADE_GESTORA_TCE")
        querySQL.AppendLine(String.Format("     ,COALESCE(TIPO_CONSULTA_DISPENSA,{0}) AS TIPO_CONSULTA ", CShort(clsESfingeEnumerator.enuTipoConsultaDispensa.AguaredarRespostaAssinado)))
        querySQL.AppendLine("     ,COALESCE(DISPENSA_A_PARTIR_4000,0) AS DISPENSA_A_PARTIR_4000")
        querySQL.AppendLine("  FROM DADOS_ESFINGE_WEBSERVICE")
        ' Iterate runs the lambda once per row. Because DISTINCT covers all three columns, a unit
        ' stored with differing settings yields one clsUGTCE per distinct combination, not one per
        ' unit.
        Using qryWS As New clsQuery(querySQL.ToString(), Nothing)
            qryWS.Open("", -1)
            qryWS.Iterate(
                Sub()
                    Dim ug As New clsUGTCE(qryWS.Field("UNIDADE_GESTORA_TCE").AsString, qryWS.Field("TIPO_CONSULTA").asEnum(Of clsESfingeEnumerator.enuTipoConsultaDispensa)(), qryWS.Field("DISPENSA_A_PARTIR_4000").AsBoolean)
                    resultado.Add((ug))
                End Sub)
        End Using
        Return resultado
    End Function

    ''' <summary>
    ''' Carries one row of RetornaUgs: the unit code as text plus its two settings, already
    ''' converted from the database values.
    ''' </summary>
    Public Class clsUGTCE
        Public Sub New(codigo As String, tipoConsultaDispensa As clsESfingeEnumerator.enuTipoConsultaDispensa, dispensaInexigibilidadeAPartir4000 As Boolean)
            Me.Codigo = codigo
            Me.TipoConsultaDispensa = tipoConsultaDispensa
            Me.DispensaInexigibilidadeAPartir4000 = dispensaInexigibilidadeAPartir4000
        End Sub
        Public Property Codigo As String
        Public Property TipoConsultaDispensa As clsESfingeEnumerator.enuTipoConsultaDispensa
        Public Property DispensaInexigibilidadeAPartir4000 As Boolean
    End Class

End Class
