' Reads the accounting mask and validity period in force for a given date and origin and copies
' them into a PlanoContaVigencia. A single query joins levels, periods and origins. A successful
' query fills the object and returns True; any other outcome returns False.
Option Explicit On

Imports SULibrary

Friend Class PlanoContaVigenciaDAO
    ''' <summary>
    ''' Selects the level row whose period contains parDtVigencia for the origin. The row is limited
    ''' to the highest NUMERO_NIVEL across every period of that origin, so the mask reaches the
    ''' deepest level. Only the first row is read.
    ''' </summary>
    Public Function ObterMascaraVigente(parPlanoContaVigencia As PlanoContaVigencia, parDtVigencia As Date, parOrigemPlanoConta As enuOrigemPlanoConta) As Boolean

        Dim lfoRecordset1 As VBLibrary.DAORecordset

        On Error GoTo trataErro

        ' The origin enum is concatenated as its number and the date passes through
        ' funSQLAjustaData. REPLACE turns each 9 in the stored mask into #.
        If supConsultaSQL("  " &
        "                                                                              " &
        "                                                                              " &
        "     SELECT NV.DATA_INICIO_VIGENCIA,                                          " &
        "            NV.DATA_FINAL_VIGENCIA,                                           " &
        "            NN.DESCRICAO,                                                     " &
        "            REPLACE(NN.MASCARA_ATE_NIVEL, '9', '#') AS MASCARA_ATE_NIVEL,     " &
        "            NV.ID_PLANO_CONTA_ORIGEM                                          " &
        "       FROM PLANO_CONTA_NIVEL NN                                              " &
        " INNER JOIN PLANO_CONTA_VIGENCIA NV                                           " &
        "         ON (NV.ID = NN.ID_PLANO_CONTA_VIGENCIA)                              " &
        " INNER JOIN PLANO_CONTA_ORIGEM Origem                                         " &
        "         ON (Origem.ID = NV.ID_PLANO_CONTA_ORIGEM)                            " &
        "      Where 1=1                                                               " &
        "        and Origem.Id = " & parOrigemPlanoConta & "                           " &
        "        AND " & funSQLAjustaData(parDtVigencia) & "                           " &
        "            BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA        " &
        "        AND NN.NUMERO_NIVEL = (SELECT MAX(NN2.NUMERO_NIVEL)                   " &
        "                                 FROM PLANO_CONTA_NIVEL NN2                   " &
        "                           INNER JOIN PLANO_CONTA_VIGENCIA NV2                " &
        "                                   ON (NV2.ID = NN2.ID_PLANO_CONTA_VIGENCIA)  " &
        "                           INNER JOIN PLANO_CONTA_ORIGEM NTP2                 " &
        "                                   ON (NTP2.ID = NV2.ID_PLANO_CONTA_ORIGEM)   " &
        "                                Where NTP2.ID = Origem.ID)                    " &
        "                                                                              ",
         0, glbDataBasePAODBC, lfoRecordset1) Then

            parPlanoContaVigencia.Mascara = lfoRecordset1("MASCARA_ATE_NIVEL").Value

            parPlanoContaVigencia.DataInicioVigencia = lfoRecordset1("DATA_INICIO_VIGENCIA").Value

            parPlanoContaVigencia.DataFinalVigencia = lfoRecordset1("DATA_FINAL_VIGENCIA").Value

            parPlanoContaVigencia.Descricao = lfoRecordset1("Descricao").Value

            parPlanoContaVigencia.IdPlanoContaOrigem = lfoRecordset1("ID_PLANO_CONTA_ORIGEM").Value

            lfoRecordset1.Close()

            Return True

        End If

' Reached both after a runtime error and when the query does not succeed; the function then
' returns the default False.
trataErro:
        ' The parameter is ByVal, so this clears only the local reference. The caller's object
        ' keeps any properties already set.
        parPlanoContaVigencia = Nothing

    End Function
End Class
