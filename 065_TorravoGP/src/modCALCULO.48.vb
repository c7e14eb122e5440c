' Narrows a table of person codes to those whose employees have calculation type 10 movements for
' a competence date and habilitation. It then builds an auxiliary table of matricula and contract
' pairs and passes its name to DeletaCalculoGeral. The auxiliary table takes the input table's
' name plus "Complementar", must not already exist before the SELECT INTO, and is dropped at the
' end, after DeletaCalculoGeral has read it.
Option Strict Off
Option Explicit On

Imports GP
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO


    Private Function DeletaCalculoComplementarSomenteMovimentoVariavel(ByVal PAcao As String _
                                                                , ByVal PForm As VB6Form _
                                                                , ByVal PData As String _
                                                                , ByVal PsqHabilitacao As Short _
                                                                , ByVal PTabelaValida As String) As Object

        ' Auxiliary table name: an input table "X" gives "XComplementar".
        Dim locAux As String = PTabelaValida & "Complementar"

        ' Removes each person in PTabelaValida who has no employee record with a type 10 movement
        ' on PData for PsqHabilitacao, so the next step draws only on the people left. Dates are
        ' written as #mm/dd/yyyy# literals.
        supExecutaSQL("Delete From " & PTabelaValida & " Where Not EXISTS " & " ( " & "Select P.cdPessoa From PESSOA P" & " Inner Join FUNCIONARIO F ON (F.CdPessoa = P.CdPessoa)" & " Where F.CdPessoa = " & PTabelaValida & ".codPessoa " & " And EXISTS" & " ( " & "Select M.cdMatricula" & " From MovimentoVariavel M " & " Where M.cdMatricula = F.cdMatricula" & "   And M.sqContrato = F.sqContrato" &
                      "   And M.dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & "   And M.tpCalculo = 10" & "   And M.sqHabilitacao = " & PsqHabilitacao & " )" & " )", 0, glbDatabaseEmpresaODBC)

        ' Fills the auxiliary table from two sets. The first is employees of the remaining people
        ' not terminated before PData; a null termination date counts as 12/31/2999, so active
        ' staff always pass. The second is type 10 calculation headers for the same date and
        ' habilitation with no matching movement, so those calculations are cleared too. UNION ALL
        ' keeps duplicate rows.
        funExecutaSQLEx(String.Format(
        "
SELECT * INTO {0} 
FROM 
(
      SELECT cdmatricula, 
             sqcontrato, 
             cdpessoa 
      FROM funcionario 
      WHERE COALESCE(dtrescisao, '12/31/2999') >= #{1}#
        AND cdpessoa IN (SELECT codpessoa FROM {2})

      UNION ALL

      SELECT FFH.cdmatricula, 
             FFH.sqcontrato, 
             F.cdpessoa 
      FROM FichaFinanceiraHeaderCalculo FFH
      INNER JOIN FUNCIONARIO F 
        ON F.cdMatricula = FFH.cdMatricula and F.SqContrato = FFH.sqContrato
      WHERE FFH.tpCalculo = {3}
        AND FFH.dtCompetencia = #{4}#
        AND FFH.sqHabilitacao = {5}
        AND NOT EXISTS(SELECT 1 FROM MOVIMENTOVARIAVEL MV
                       WHERE MV.CdMatricula = FFH.cdMatricula
				         AND MV.SqContrato = FFH.sqContrato
				         AND MV.DtCompetencia = FFH.dtCompetencia
				         AND MV.sqHabilitacao = FFH.sqHabilitacao
				         AND MV.TpCalculo = FFH.tpCalculo)
) AS query 
",
locAux,
VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0),
PTabelaValida,
10,
VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0),
PsqHabilitacao), 0, glbDatabaseEmpresaODBC)

        ' Both branches pass the auxiliary table name. When glcinTransitaFolhaComp is set, the
        ' global calculation type and habilitation are used.
        If glcinTransitaFolhaComp Then
            DeletaCalculoGeral(PAcao,
                               PForm,
                               glcDataCalculo,
                               GlcTipoCalculo,
                               glcSqHabilitacao,
                               locPSimulado,
                               False,
                               True,
                               locAux,
                               False)

        Else
            ' Otherwise type 10 is forced, and the habilitation comes from glcSqRetroativa.
            DeletaCalculoGeral(PAcao,
                               PForm,
                               glcDataCalculo,
                               10,
                               glcSqRetroativa,
                               locPSimulado,
                               False,
                               True,
                               locAux,
                               False)
        End If


        ' Runs only after DeletaCalculoGeral has used the table.
        supExecutaSQL("Drop Table " & locAux, 128, glbDatabaseEmpresaODBC)

    End Function

End Module
