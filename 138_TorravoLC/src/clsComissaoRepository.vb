' Builds the SQL and the user-facing text for looking up licitação comissões, keyed by the
' one-letter type codes in the constants below. RetornaSqlConsultaComissao produces a SELECT over
' the Comissao table. Its dsComissao column turns each code into a label. Its WHERE clause narrows
' the types by an explicit code, by the UF in the global glbPrefeitura, by the law number and by
' whether a modality was given. The title and message functions all go through
' RetornaDescricaoTipoComissao, so a code gets the same wording in titles, warnings and questions.
Imports [AS].Comum

Public Class clsComissaoRepository

    ''' <summary>
    ''' Codes stored in Comissao.inTipoComissao; the query's CASE, RetornaDescricaoTipoComissao and
    ''' the service checks all compare against these exact letters. A code missing from the CASE
    ''' shows an empty dsComissao, and one missing from RetornaDescricaoTipoComissao reads "Comissão
    ''' Não Definida".
    ''' </summary>
    Public Const CNT_TP_COMISSAO_AGENTE_CONTRATACAO As String = "C"
    Public Const CNT_TP_COMISSAO_PERMANENTE As String = "P"
    Public Const CNT_TP_COMISSAO_ESPECIAL As String = "E"
    Public Const CNT_TP_COMISSAO_SERVIDOR_DESIGNADO As String = "S"
    Public Const CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO As String = "A"
    Public Const CNT_TP_COMISSAO_LEILOEIRO_OFICIAL As String = "O"
    Public Const CNT_TP_COMISSAO_PREGOEIRO_OFICIAL As String = "G"
    Public Const CNT_TP_COMISSAO_REGISTRO_CADASTRAL As String = "R"

    ''' <summary>
    ''' Every argument is optional; with all defaults the query lists every type except agente de
    ''' contratação in SP and PR. Filters combine with AND, so each one can only remove rows.
    ''' Example: TipoComissao "P" with LeiLicitacao 1 yields WHERE 1=1 And intipocomissao = 'P' And
    ''' intipocomissao &lt;&gt; 'C'.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaComissao(Optional TipoComissao As String = Nothing,
                                                      Optional ModalidadeProcesso As Object = Nothing,
                                                      Optional LeiLicitacao As Short = 0) As String

        Dim sql As New System.Text.StringBuilder()

        sql.Append("SELECT nrPortariaComissao")
        ' Unknown codes fall to ELSE and show an empty label rather than dropping the row.
        sql.Append("      ,CASE inTipoComissao")
        sql.Append($"	     WHEN '{CNT_TP_COMISSAO_PERMANENTE}' THEN 'Permanente'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_ESPECIAL}' THEN 'Especial'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_SERVIDOR_DESIGNADO}' THEN 'Servidor Designado'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO}' THEN 'Leiloeiro Administrativo'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_LEILOEIRO_OFICIAL}' THEN 'Leiloeiro Oficial'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_PREGOEIRO_OFICIAL}' THEN 'Pregoeiro Oficial'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_REGISTRO_CADASTRAL}' THEN 'Registro Cadastral'")
        sql.Append($"         WHEN '{CNT_TP_COMISSAO_AGENTE_CONTRATACAO}' THEN 'Agente de Contratação'")
        sql.Append("       ELSE '' ")
        sql.Append("       END As dsComissao")

        sql.Append("     , dtFinalVigencia")
        sql.Append("  FROM Comissao")
        ' 1=1 lets every optional filter below start with And, whichever of them are appended.
        sql.Append("  WHERE 1=1")

        If Not IsNothing(TipoComissao) Then
            ' Single quotes in the code are doubled so the value stays inside the SQL literal;
            ' giving an explicit type also skips the SP/PR exclusion in the Else branch.
            sql.Append($"    And intipocomissao = '{Replace(TipoComissao, "'", "''")}' ")
        Else
            If (glbPrefeitura.sgUF = "SP") Or (glbPrefeitura.sgUF = "PR") Then
                sql.Append($"  And intipocomissao <> '{CNT_TP_COMISSAO_AGENTE_CONTRATACAO}' ")
            End If
        End If

        ' Only the value 1 adds this exclusion; 0 (the default) or any other number leaves agente
        ' de contratação available unless the UF rule above already removed it.
        If LeiLicitacao = 1 Then
            sql.Append($"  And intipocomissao <> '{CNT_TP_COMISSAO_AGENTE_CONTRATACAO}' ")
        End If

        ' Only the presence of a modality matters here; its value is not inspected, so any
        ' non-Nothing object hides registro cadastral.
        If Not ModalidadeProcesso Is Nothing Then
            sql.Append($"  And intipocomissao <> '{CNT_TP_COMISSAO_REGISTRO_CADASTRAL}' ")
        End If

        ' Rows come back ordered by vigência end date first, then by portaria number.
        sql.Append(" ORDER BY dtFinalVigencia, nrPortariaComissao")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Translates a modality into a type filter. Leilao allows only leiloeiro oficial, leiloeiro
    ''' administrativo and servidor designado. MaiorLanceDiferenca allows only pregoeiro oficial.
    ''' Any other modality excludes both leiloeiro types, pregoeiro and registro cadastral. Each
    ''' code is written through clsSQL.StringToSQL.
    ''' </summary>
    Private Shared Function RetornaWhereTipoComissaoModalidadeProcesso(ModalidadeProcesso As Object) As String
        Dim sql As New System.Text.StringBuilder()
        Select Case CType(ModalidadeProcesso, modEnuProcessoLC.enuTipoModalidade)
            Case modEnuProcessoLC.enuTipoModalidade.Leilao
                sql.Append($"  And intipocomissao in ( {clsSQL.StringToSQL(CNT_TP_COMISSAO_LEILOEIRO_OFICIAL, False)} ")
                sql.Append($"                        , {clsSQL.StringToSQL(CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO, False)}")
                sql.Append($"                        , {clsSQL.StringToSQL(CNT_TP_COMISSAO_SERVIDOR_DESIGNADO, False)}")
                sql.Append("                     )")
            Case modEnuProcessoLC.enuTipoModalidade.MaiorLanceDiferenca
                sql.Append($"  And intipocomissao = '{CNT_TP_COMISSAO_PREGOEIRO_OFICIAL}' ")
            Case Else
                sql.Append($"  And intipocomissao NOT in ( {clsSQL.StringToSQL(CNT_TP_COMISSAO_LEILOEIRO_OFICIAL, False)}")
                sql.Append($"                            , {clsSQL.StringToSQL(CNT_TP_COMISSAO_LEILOEIRO_ADMINISTRATIVO, False)}")
                sql.Append($"                            , {clsSQL.StringToSQL(CNT_TP_COMISSAO_PREGOEIRO_OFICIAL, False)}")
                sql.Append($"                            , {clsSQL.StringToSQL(CNT_TP_COMISSAO_REGISTRO_CADASTRAL, False)}")
                sql.Append("                         )")
        End Select

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Nothing gives the generic title; any other value, e.g. "E", becomes "Consulta Comissão
    ''' Especial".
    ''' </summary>
    Public Shared Function RetornaTituloConsultaComissao(TipoComissao As String) As String
        If IsNothing(TipoComissao) Then
            Return "Consulta Comissão de Licitacao"
        Else
            Return $"Consulta {RetornaDescricaoTipoComissao(TipoComissao)}"
        End If
    End Function

    ''' <summary>
    ''' Letters repeat the class constants; any other value, including Nothing, returns "Comissão
    ''' Não Definida".
    ''' </summary>
    Public Shared Function RetornaDescricaoTipoComissao(pinTipoComissao As String) As String
        Select Case pinTipoComissao
            Case "P"
                Return "Comissão Permanente"
            Case "E"
                Return "Comissão Especial"
            Case "S"
                Return "Comissão Servidor Designado"
            Case "A"
                Return "Comissão Leiloeiro Administrativo"
            Case "O"
                Return "Comissão Leiloeiro Oficial"
            Case "R"
                Return "Comissão Registro Cadastral"
            Case "G"
                Return "Comissão Pregoeiro Oficial"
            Case "C"
                Return "Comissão Agente de Contratação"
            Case Else
                Return "Comissão Não Definida"
        End Select
    End Function

    ''' <summary>
    ''' The service uses this message when a check blocks the choice outright;
    ''' RetornaMsgInformativComissaoModalidade builds the softer two-line notice shown before asking
    ''' whether to continue.
    ''' </summary>
    Public Shared Function RetornaMsgAdvertenciaComissaoModalidade(TipoComissao As String) As String
        Return $"Não é permitido informar uma {RetornaDescricaoTipoComissao(TipoComissao)} para a modalidade do processo selecionado."
    End Function

    Public Shared Function RetornaMsgInformativComissaoModalidade(TipoComissao As String) As String
        Return $"Atenção.{vbCrLf}A comissão informada não está de acordo com o tipo de modalidade do processo selecionado.{vbCrLf}Comissão informada: {RetornaDescricaoTipoComissao(TipoComissao)}."
    End Function

End Class
