' Saves the justification texts of a dispensa process into DispensaInexigibilidade. It first
' checks whether a row already exists for the process year, type and number, then inserts or
' updates accordingly. Only processes of the Modalidade type with the Dispensa modality are
' handled.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDispensaInexigibilidade

    Public Shared Sub grava(pProcesso As clsProcessoLicitatorio)

        Dim strSQL As String

        ' Any other process type or modality returns without touching the database.
        If pProcesso.cdTipoProcesso = Global.[AS].Comum.modEnuProcessoLC.enuTipoProcesso.Modalidade And pProcesso.cdTipoModalidade = Global.[AS].Comum.modEnuProcessoLC.enuTipoModalidade.Dispensa Then
            strSQL = ""
            ' The lookup key is year, process type and number. The modality is not part of the
            ' key, so the INSERT and UPDATE below use the same three columns.
            If Not clsSQL.ConsultaTemRegistros(" SELECT 1 FROM DispensaInexigibilidade " & _
                                               " WHERE dtAnoProcesso = " & CInt(pProcesso.DtAnoProcesso) & _
                                               "   AND cdTipoProcesso = " & CInt(pProcesso.cdTipoProcesso) & _
                                               "   AND nrProcesso = " & CStr(pProcesso.NrProcesso)) Then

                'SE NAO TIVER A JUSTIFICATIVA DEVE INSERIR O REGISTRO PARA OS CAMPOS DE JUSTIFICATIVA.
                strSQL = strSQL & " INSERT INTO DispensaInexigibilidade "
                strSQL = strSQL & " (dtAnoProcesso, "
                strSQL = strSQL & "  cdTipoProcesso, "
                strSQL = strSQL & "  nrProcesso, "
                strSQL = strSQL & "  dsJustificativa, "
                strSQL = strSQL & "  dsRazaoEscolha, "
                strSQL = strSQL & "  dsJustificativaPreco) "
                strSQL = strSQL & " VALUES "
                strSQL = strSQL & " (" & CStr(CInt(pProcesso.DtAnoProcesso)) & ", "
                strSQL = strSQL & CStr(CInt(pProcesso.cdTipoProcesso)) & ", "
                strSQL = strSQL & CStr(pProcesso.NrProcesso) & ", "
                ' Each justification text goes through fugAjustaCampoSQL before being added to the
                ' statement. The UPDATE below formats the same three fields the same way.
                strSQL = strSQL & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsJustificativa)) & ", "
                strSQL = strSQL & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsRazaoEscolha)) & ", "
                strSQL = strSQL & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsJustificativaPreco)) & ")"

                clsSQL.Executa(strSQL)

            Else
                'SE TIVER A JUSTIFICATIVA DEVE EXECUTAR A ATUALIZAÇÃO DO REGISTRO PARA OS CAMPOS DE JUSTIFICATIVA.
                strSQL = strSQL & " UPDATE DispensaInexigibilidade SET "
                strSQL = strSQL & " dsJustificativa = " & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsJustificativa)) & ", "
                strSQL = strSQL & " dsRazaoEscolha = " & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsRazaoEscolha)) & ", "
                strSQL = strSQL & " dsJustificativaPreco = " & modXLIB.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(pProcesso.dsJustificativaPreco))
                ' The WHERE clause repeats the key from the existence check, so the update reaches
                ' the row that check found.
                strSQL = strSQL & " WHERE dtAnoProcesso = " & CInt(pProcesso.DtAnoProcesso)
                strSQL = strSQL & "   AND cdTipoProcesso = " & CInt(pProcesso.cdTipoProcesso)
                strSQL = strSQL & "   AND nrProcesso = " & CStr(pProcesso.NrProcesso)

                clsSQL.Executa(strSQL)
            End If
        End If

    End Sub
End Class
