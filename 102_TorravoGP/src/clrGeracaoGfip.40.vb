' Writes the accumulated maternity salary total into the SEFIP type 10 record of the current
' inscription. It reads the stored fixed-width line, patches one field in memory and writes the
' whole line back with an UPDATE using the same key filter. Class state must already hold the
' competency key, inscription and salary total.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    Private Sub RegravaValorSalarioMaternidadeTomador()
        Try
            Dim gl_cdRegistro As String = ""
            Dim locRst As DAORecordset = Nothing

            '- Registro TIPO 10
            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            ' The key is the inscription type plus the inscription padded to 14 digits; zero
            ' matricula and contract select the record tied to no registration.
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            glbSQL = glbSQL & " AND tpRegistro = 10"
            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            ' When lblmsgAgrupada shows text, the principal company's database is used; the UPDATE
            ' repeats this choice.
            If Not supCreateRecordset(glbSQL, 0, If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaPrinc, glbDataBaseEmpresa), If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaODBCPrinc, glbDatabaseEmpresaODBC), TipoRecordset.Somente_Leitura, glbPlataforma, locRst) Then Exit Sub

            '- Encontrou Tipo 10, acumula salarios
            If Not locRst.EOF Then
                ' Characters 4 to 17 must equal the padded inscription before the value field is
                ' overwritten.
                gl_cdRegistro = locRst("cdRegistro").Value
                '- Conferir inscricao para garantir
                If Mid(gl_cdRegistro, 4, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                    ' Characters 250 to 264 get the total in truncated cents: 1234.567 gives
                    ' Fix(123456.7) = 123456, written 000000000123456.
                    Mid(gl_cdRegistro, 250, 15) = VB6Methods.Format6(Fix(locVlTotalSalarioMaternidade * 100), "000000000000000", 0, 0)
                End If
                '- Grava tipo 10
                glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & gl_cdRegistro & """"
                glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
                glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
                glbSQL = glbSQL & " AND tpRegistro = 10"
                glbSQL = glbSQL & " AND cdMatricula = 0"
                glbSQL = glbSQL & " AND sqContrato = 0"

                If Not supCreateRecordset(glbSQL, 0, If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaPrinc, glbDataBaseEmpresa), If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaODBCPrinc, glbDatabaseEmpresaODBC), TipoRecordset.Inclusao_Alteracao_e_Exclusao, glbPlataforma) Then Exit Sub

            End If
            locRst.Close()

        Catch ex As Exception
            ' Errors are shown as a translated critical message, not rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub
End Class
