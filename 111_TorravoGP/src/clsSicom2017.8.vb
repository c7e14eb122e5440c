' Builds comma-separated lists of pay item codes (verbas) for one competence date, split into
' earnings (type 1) and deductions (type 2). One list comes from the TCMG remuneration and
' deduction mapping tables. The other comes from the codes actually posted in fichafinanceira for
' that date. Both functions write the shared glbSQL, open the shared glbSnapShot through
' supCreateRecordset, gather CD_VERBA values into a string and close the recordset, so only one
' may run at a time.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.Funcoes
Imports GP.DAO

Partial Friend Class clsSicom2017
    Implements ISicomGera

    ''' <summary>
    ''' Reads distinct verba codes from the TCMG mapping table for the competence whose
    ''' DT_COMPETENCIA equals parlocData: the remuneration table when partipoVerba is 1, the
    ''' deduction table when it is 2.
    ''' </summary>
    Private Function funRetornaVerbasTCE(parlocData As String, parTodos As Boolean,
                                         partipoVerba As Short) As String
        Dim vlVerbas As String = ""
        funRetornaVerbasTCE = ""

        ' The list is seeded with "0," so the result is never empty: with no rows it comes back as
        ' "0".
        vlVerbas = "0,"

        If partipoVerba = 1 Then    'VENCIMENTOS

            glbSQL = " SELECT DISTINCT CD_VERBA "
            glbSQL &= " FROM   TCMG_VERBA_REMUNERACAO R"
            glbSQL &= " WHERE  FK_TCMG_COMPETENCIA = (SELECT ID"
            glbSQL &= "                           From TCMG_COMPETENCIA"
            glbSQL &= "                           WHERE  DT_COMPETENCIA = #" & Format6(parlocData, "MM/DD/YYYY") & "#)"
            ' When parTodos is set, only codes that carry a TCE remuneration type above zero are
            ' kept.
            If parTodos Then
                glbSQL &= "    AND CD_TIPOREMUNERACAOTCE > 0"
            End If
        ElseIf partipoVerba = 2 Then
            glbSQL = " SELECT DISTINCT CD_VERBA "
            glbSQL &= " FROM   TCMG_VERBA_DESCONTO D"
            glbSQL &= " WHERE  FK_TCMG_COMPETENCIA = (SELECT ID"
            glbSQL &= "                           From TCMG_COMPETENCIA"
            glbSQL &= "                           WHERE  DT_COMPETENCIA = #" & Format6(parlocData, "MM/DD/YYYY") & "#)"
            If parTodos Then
                glbSQL &= "    AND CD_TIPODESCONTOTCE > 0"
            End If
        End If

        ' If the recordset cannot be opened, the function returns the empty string set above
        ' rather than "0".
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.plSnapShot,
                              glbPlataforma) Then Exit Function

        Do While Not glbSnapShot.EOF
            vlVerbas = vlVerbas & glbSnapShot("CD_VERBA").Value & ","
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Drops the trailing comma, e.g. rows 10 and 20 give "0,10,20," and then "0,10,20".
        funRetornaVerbasTCE = VB.Left(vlVerbas, Len6(vlVerbas) - 1)

    End Function

    ''' <summary>
    ''' Same list shape as funRetornaVerbasTCE, but built from fichafinanceira entries posted on
    ''' parlocData and joined to Verba for their category.
    ''' </summary>
    Private Function funRetornaVerbasFFCompetencia(parlocData As String, parTipoVerbaTCE As Short) As String

        Dim vlVerbas As String

        vlVerbas = ""
        funRetornaVerbasFFCompetencia = ""

        vlVerbas = "0,"

        If parTipoVerbaTCE = 1 Then    'VENCIMENTOS

            glbSQL = "SELECT distinct ff.cdverba "
            glbSQL &= " FROM   Verba V"
            glbSQL &= "        INNER JOIN fichafinanceira FF"
            glbSQL &= "                ON ( Ff.cdverba = v.cdverba )"
            ' Earnings are categories P and V; the deductions branch uses category D.
            glbSQL &= " WHERE  V.tpCategoria IN ( 'P', 'V' )"
            glbSQL &= "        AND ff.dtcompetencia = #" & Format6(parlocData, "MM/DD/YYYY") & "#"
            glbSQL &= "         ORDER BY FF.CDVERBA"

        ElseIf parTipoVerbaTCE = 2 Then    'DESCONTOS

            glbSQL = "SELECT distinct ff.cdverba "
            glbSQL &= " FROM   Verba V"
            glbSQL &= "        INNER JOIN fichafinanceira FF"
            glbSQL &= "                ON ( Ff.cdverba = v.cdverba )"
            glbSQL &= " WHERE  V.tpCategoria = 'D'"
            glbSQL &= "        AND ff.dtcompetencia = #" & Format6(parlocData, "MM/DD/YYYY") & "#"
            ' These six deduction codes are left out of the list for every date.
            glbSQL &= "        AND (v.cdverba  <> 1245 )"
            glbSQL &= "        AND (v.cdverba  <> 533)  "
            glbSQL &= "        AND (v.cdverba  <> 532)  "
            glbSQL &= "        AND (v.cdverba  <> 535)  "
            glbSQL &= "        AND (v.cdverba  <> 566)  "
            glbSQL &= "        AND (v.cdverba  <> 578)  "
            glbSQL &= "         ORDER BY FF.CDVERBA"

        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.plSnapShot,
                              glbPlataforma) Then Exit Function

        Do While Not glbSnapShot.EOF
            vlVerbas = vlVerbas & glbSnapShot("cdVerba").Value & ","
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' Trailing comma removed; an empty result is "0".
        funRetornaVerbasFFCompetencia = VB.Left(vlVerbas, Len6(vlVerbas) - 1)

    End Function

End Class
