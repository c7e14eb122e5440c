' Rewrites fixed-position totals inside SEFIP movement records that are stored as text lines in
' the SEFIPMovimento table. RegravaValorApurado reads the collection code, the competence and the
' 13th-competence checkbox, calls the rewrite methods for family allowance, maternity pay and
' deduction, and then zeroes the accumulated totals. Each rewrite method selects a record row by
' competence key, cdChave, record type and zero registration and contract. It overwrites a
' 15-character zero-padded cents field with the Mid statement and writes the whole line back with
' an UPDATE. The methods share the accumulated totals, the break inscription fields, the global
' glbSQL string and the company database settings, so the totals must be filled before
' RegravaValorApurado is called.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports SUControls
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Chooses which stored records get their totals rewritten, based on the generation mode, the
    ''' collection code, the competence and the positive totals. A zero or negative total leaves the
    ''' stored record untouched. Val turns an empty or non-numeric code into 0, which passes the
    ''' exclusion list of the first branch but matches none of the inclusion lists.
    ''' </summary>
    Private Sub RegravaValorApurado()

        'Se o controle estiver gerando a GFIP para toda as empresas
        '18/03/2010
        If locGeraTomador = False Then

            'Trata a alteração do Valor do Salário Família para as empresas que
            'livro de Inscrição (Laterais)
            'Só entra nessa condição se a Empresa não estiver desobrigada...
            '16/12/2004
            If Val(MskCdRecolhimento.Text) <> 145 And Val(MskCdRecolhimento.Text) <> 307 And _
                Val(MskCdRecolhimento.Text) <> 327 And Val(MskCdRecolhimento.Text) <> 345 And _
                Val(MskCdRecolhimento.Text) <> 640 And Val(MskCdRecolhimento.Text) <> 650 And _
                Val(MskCdRecolhimento.Text) <> 660 And Val(MskCdRecolhimento.Text) <> 904 Then

                'IF reestruturado para colocar a Competência 13 em teste...
                '07/02/2005
                If chkCompetencia13.Value <> 1 Then

                    ' The competence text is prefixed with day 01 to build a date. The comparison
                    ' is strictly greater, so a competence equal to 01/10/1998 is skipped just
                    ' like earlier ones.
                    If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VB6Methods.CDate6("01/10/1998") Then
                        If locVlTotalSalarioFamilia > 0 Then
                            ' In the non-tomador path family allowance goes into the type 10
                            ' record of the break inscription, and it is reached only when the
                            ' code is outside the eight excluded codes.
                            RegravaValorSalarioFamilia()
                        End If
                    End If
                End If
            End If

        Else

            'Trata a alteração do Valor do Salario Família para as empresas de
            'Tomador de Serviços
            'Só entra nessa condição se a Empresa não estiver desobrigada...
            '16/12/2004
            If Val(MskCdRecolhimento.Text) = 150 Or Val(MskCdRecolhimento.Text) = 155 Or _
                Val(MskCdRecolhimento.Text) = 608 Or Val(MskCdRecolhimento.Text) = 907 Or _
                Val(MskCdRecolhimento.Text) = 908 Or Val(MskCdRecolhimento.Text) = 910 Then

                'IF reestruturado para colocar a Competência 13 em teste...
                '07/02/2005
                If chkCompetencia13.Value <> 1 Then

                    If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VB6Methods.CDate6("01/10/1998") Then
                        If locVlTotalSalarioFamilia > 0 Then
                            ' In tomador mode only the six listed codes reach this call, and the
                            ' value goes to the type 20 record of the matching tomador instead.
                            RegravaValorSalarioFamiliaTomador()
                        End If
                    End If
                End If
            End If
        End If

        'Trata a alteração do Valor do Salário Maternidade para as empresas que
        'tem Controle de Laterais ou Dois Livros ...
        '31/01/2005
        'RETIRADO O CÓDIGO DE RECOLHIMENTO 610 POIS AGORA NÃO DETALHA MAIS O 10 POR
        'MATRÍCULA...
        '20/07/2005
        If Val(MskCdRecolhimento.Text) = 115 Or Val(MskCdRecolhimento.Text) = 150 Or _
            Val(MskCdRecolhimento.Text) = 155 Or Val(MskCdRecolhimento.Text) = 608 Or _
            Val(MskCdRecolhimento.Text) = 903 Or Val(MskCdRecolhimento.Text) = 905 Or _
            Val(MskCdRecolhimento.Text) = 907 Or Val(MskCdRecolhimento.Text) = 908 Or _
            Val(MskCdRecolhimento.Text) = 910 Then

            If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VB6Methods.CDate6("01/10/1998") Then
                ' Maternity uses one code list for both modes, and it is gated by the
                ' 13th-competence checkbox like family allowance.
                If locVlTotalSalarioMaternidade > 0 Then

                    'IF reestruturado para colocar a Competência 13 em teste...
                    '07/02/2005
                    If chkCompetencia13.Value <> 1 Then

                        ' In non-tomador mode this runs after RegravaValorSalarioFamilia, which
                        ' may already have rewritten the same type 10 row. The maternity method
                        ' selects the row again, so the earlier edit at positions 235-249 is kept
                        ' when positions 250-264 are written.
                        If locGeraTomador = False Then
                            RegravaValorSalarioMaternidade()
                        Else
                            RegravaValorSalarioMaternidadeTomador()
                        End If

                    End If
                End If
            End If
        End If



        'Trata a alteração do Valor do Salário Família para as empresas que
        'tem Dedução - 31/08/2005
        If VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText) > VB6Methods.CDate6("01/10/1998") Then

            'Se o controle estiver gerando a GFIP para toda as empresas
            '18/03/2010
            If locGeraTomador = False Then

                ' In non-tomador mode deduction is limited to codes 115, 903 and 905. Unlike
                ' family allowance and maternity, it is not gated by the 13th-competence checkbox.
                If Val(MskCdRecolhimento.Text) = 115 Or Val(MskCdRecolhimento.Text) = 903 Or Val(MskCdRecolhimento.Text) = 905 Then
                    If locVlCampo5Reg12 > 0 Then
                        RegravaValorDeducao()
                    End If
                End If
            Else
                'Trata a alteração do Valor do Salario Família para as empresas de
                'Tomador de Serviços - 18/03/2010
                If Val(MskCdRecolhimento.Text) = 150 Or Val(MskCdRecolhimento.Text) = 155 Or _
                    Val(MskCdRecolhimento.Text) = 608 Or Val(MskCdRecolhimento.Text) = 907 Or _
                    Val(MskCdRecolhimento.Text) = 908 Or Val(MskCdRecolhimento.Text) = 910 Then
                    ' In tomador mode deduction uses the same six codes as the tomador
                    ' family-allowance branch.
                    If locVlCampo5Reg12 > 0 Then
                        RegravaValorDeducaoTomador()
                    End If
                End If

            End If
        End If

        ' The totals are cleared after every call, whether or not a rewrite ran, so the next break
        ' must accumulate its own values before calling again. Errors caught inside the rewrite
        ' methods do not prevent this reset.
        locVlTotalSalarioFamilia = 0
        locVlTotalSalarioMaternidade = 0

        locVlCampo5Reg12 = 0
        ' locVlCampo5Reg12Agrupada is not read in this method, but it is reset together with the
        ' other totals.
        locVlCampo5Reg12Agrupada = 0

    End Sub


    ''' <summary>
    ''' Writes locVlCampo5Reg12 into the type 12 record of the current break inscription. The key is
    ''' the break type followed by the 14-digit zero-padded break inscription. Only the first
    ''' returned row is read, and only when its positions 4-17 hold that inscription.
    ''' </summary>
    Private Sub RegravaValorDeducao()
        Dim ptrRegistro As DAORecordset
        Dim rstregistro As String = ""


        Try

            ' glbSQL is shared and rebuilt from scratch here, so nothing from a previous statement
            ' carries over.
            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

            'Trata para que sejam arquivos de MATRIZ + filiais
            '23/04/2013
            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            glbSQL = glbSQL & " AND tpRegistro = 12"
            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            ' (Not result) = 0 holds when the select call reports success. On failure nothing is
            ' read, closed or updated.
            If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, SULibrary.modSUSQL.glbPlataforma, ptrRegistro)) = 0 Then


                If Not ptrRegistro.EOF Then
                    rstregistro = ptrRegistro("cdRegistro").Value

                    'Tento localizar a Inscrição correta referente a inscrição de Quebra
                    'da GPS...
                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If Mid(rstregistro, 4, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                        ' The Mid statement replaces 15 characters from position 54 in place. Fix
                        ' truncates rather than rounds: 1234.567 becomes 123456.7, then 123456,
                        ' then "000000000123456".
                        Mid(rstregistro, 54, 15) = VB6Methods.Format6(Fix(locVlCampo5Reg12 * 100), "000000000000000", 0, 0)
                    End If

                End If
                ' The snapshot is closed before the UPDATE is sent through the same helper.
                ptrRegistro.Close()

                ' Embedded double quotes are doubled so the record text survives inside the
                ' double-quoted SQL literal. The WHERE clause repeats the select filter so the
                ' same row is rewritten.
                glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & Replace(rstregistro, """", """""") & """"
                glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

                'Trata para que sejam arquivos de MATRIZ + filiais
                '23/04/2013
                glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
                glbSQL = glbSQL & " AND tpRegistro = 12"
                glbSQL = glbSQL & " AND cdMatricula = 0"
                glbSQL = glbSQL & " AND sqContrato = 0"

                ' The UPDATE is issued as a dynaset call, and its result is not checked here.
                SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, SULibrary.modSUSQL.glbPlataforma)

            End If

        Catch ex As Exception
            ' The error is shown as a translated message and swallowed, so RegravaValorApurado
            ' continues with its next branch.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' Uses the same key, record type and field position as RegravaValorDeducao. Here the UPDATE is
    ''' built and sent only when the select returned a row.
    ''' </summary>
    Private Sub RegravaValorDeducaoTomador()
        Dim ptrRegistro As DAORecordset
        Dim rstregistro As String = ""


        Try

            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

            'Trata para que sejam arquivos de MATRIZ + filiais
            '23/04/2013
            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            glbSQL = glbSQL & " AND tpRegistro = 12"
            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, SULibrary.modSUSQL.glbPlataforma, ptrRegistro)) = 0 Then


                If Not ptrRegistro.EOF Then
                    rstregistro = ptrRegistro("cdRegistro").Value

                    'Tento localizar a Inscrição correta referente a inscrição de Quebra
                    'da GPS...
                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If Mid(rstregistro, 4, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                        ' Same 15-character cents field at position 54, truncated with Fix.
                        Mid(rstregistro, 54, 15) = VB6Methods.Format6(Fix(locVlCampo5Reg12 * 100), "000000000000000", 0, 0)
                    End If

                    ' This UPDATE is inside the not-EOF block, so an empty select leaves the table
                    ' unchanged.
                    glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & Replace(rstregistro, """", """""") & """"
                    glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
                    glbSQL = glbSQL & " AND tpRegistro = 12"
                    glbSQL = glbSQL & " AND cdMatricula = 0"
                    glbSQL = glbSQL & " AND sqContrato = 0"

                    ' If the update call reports failure, the method returns at once.
                    If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                End If
                ptrRegistro.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Writes locVlTotalSalarioFamilia into positions 235-249 of the type 10 record of the break
    ''' inscription. The flow matches RegravaValorDeducao apart from record type and field position.
    ''' </summary>
    Private Sub RegravaValorSalarioFamilia()
        Dim ptrRegistro As DAORecordset
        Dim rstregistro As String = ""


        Try

            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

            'Trata para que sejam arquivos de MATRIZ + filiais
            '23/04/2013
            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            glbSQL = glbSQL & " AND tpRegistro = 10"

            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, SULibrary.modSUSQL.glbPlataforma, ptrRegistro)) = 0 Then


                If Not ptrRegistro.EOF Then
                    rstregistro = ptrRegistro("cdRegistro").Value

                    'Tento localizar a Inscrição correta referente a inscrição de Quebra da GPS...
                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If Mid(rstregistro, 4, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                        ' For example, 56.78 becomes 5678 after multiplying by 100 and Fix, and is
                        ' written as "000000000005678".
                        Mid(rstregistro, 235, 15) = VB6Methods.Format6(Fix(locVlTotalSalarioFamilia * 100), "000000000000000", 0, 0)
                    End If
                End If

                ptrRegistro.Close()

                ' The WHERE clause mirrors the select, with tpRegistro 10 and the break-only
                ' cdChave.
                glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & Replace(rstregistro, """", """""") & """"
                glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

                'Trata para que sejam arquivos de MATRIZ + filiais
                '23/04/2013
                glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
                glbSQL = glbSQL & " AND tpRegistro = 10"

                glbSQL = glbSQL & " AND cdMatricula = 0"
                glbSQL = glbSQL & " AND sqContrato = 0"

                ' The update result is not checked, and errors fall to the Catch below.
                SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, SULibrary.modSUSQL.glbPlataforma)

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Writes locVlTotalSalarioFamilia into the type 20 record of a tomador. The cdChave extends
    ''' the break key with a tomador type and 14-digit inscription, and the same key is rebuilt for
    ''' the UPDATE.
    ''' </summary>
    Private Sub RegravaValorSalarioFamiliaTomador()
        Dim ptrRegistro As DAORecordset
        Dim rstregistro As String = ""


        Try

            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

            'Trata para que sejam arquivos de MATRIZ + filiais
            '23/04/2013
            If locInscricaoTomador > 0 Then

                ' A tomador type above 2 is stored in the key one lower, so type 3 contributes
                ' "2". Types 1 and 2 are used as they are.
                If loctpInscricaoTomador > 2 Then
                    glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & CStr(loctpInscricaoTomador - 1) & VB6Methods.Format6(locInscricaoTomador, "00000000000000", 0, 0) & """"
                Else
                    glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & loctpInscricaoTomador & VB6Methods.Format6(locInscricaoTomador, "00000000000000", 0, 0) & """"
                End If

            Else

                ' With no tomador inscription (zero or less), the break type and inscription are
                ' repeated as the tomador part, so the key holds the break part twice.
                glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            End If

            ' Type 20 rows carry the tomador data, unlike the type 10 rows used in the non-tomador
            ' path.
            glbSQL = glbSQL & " AND tpRegistro = 20"

            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            ' A non-empty lblmsgAgrupada caption switches both database arguments to the principal
            ' company database. The UPDATE below makes the same choice, so the read and the write
            ' go to the same database.
            If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaPrinc, modComum.glbDataBaseEmpresa), If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaODBCPrinc, modComum.glbDatabaseEmpresaODBC), TipoRecordset.tpSnapShot, SULibrary.modSUSQL.glbPlataforma, ptrRegistro)) = 0 Then


                If Not ptrRegistro.EOF Then
                    rstregistro = ptrRegistro("cdRegistro").Value

                    'Tento localizar a Inscrição correta referente a inscrição de Quebra
                    'da GPS...
                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If locInscricaoTomador > 0 Then
                        ' The tomador inscription is checked at positions 19-32 rather than 4-17,
                        ' and the value goes to positions 198-212.
                        If Mid(rstregistro, 19, 14) = VB6Methods.Format6(locInscricaoTomador, "00000000000000", 0, 0) Then
                            Mid(rstregistro, 198, 15) = VB6Methods.Format6(Fix(locVlTotalSalarioFamilia * 100), "000000000000000", 0, 0)
                        End If
                    Else
                        ' Without a tomador, the same positions are compared with the break
                        ' inscription, matching the doubled key used in the select.
                        If Mid(rstregistro, 19, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                            Mid(rstregistro, 198, 15) = VB6Methods.Format6(Fix(locVlTotalSalarioFamilia * 100), "000000000000000", 0, 0)
                        End If

                    End If

                    ' The UPDATE is built only when a row was found, with its quotes doubled for
                    ' the SQL literal.
                    glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & Replace(rstregistro, """", """""") & """"

                    glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia


                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If locInscricaoTomador > 0 Then

                        If loctpInscricaoTomador > 2 Then
                            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & CStr(loctpInscricaoTomador - 1) & VB6Methods.Format6(locInscricaoTomador, "00000000000000", 0, 0) & """"
                        Else
                            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & loctpInscricaoTomador & VB6Methods.Format6(locInscricaoTomador, "00000000000000", 0, 0) & """"
                        End If

                    Else

                        glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
                    End If

                    glbSQL = glbSQL & " AND tpRegistro = 20"

                    glbSQL = glbSQL & " AND cdMatricula = 0"
                    glbSQL = glbSQL & " AND sqContrato = 0"

                    ' The ptrRegistro argument is passed to the update call as well. On a reported
                    ' failure the method returns at once.
                    If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaPrinc, modComum.glbDataBaseEmpresa), If(lblmsgAgrupada.Caption <> "", glfDataBaseEmpresaODBCPrinc, modComum.glbDatabaseEmpresaODBC), TipoRecordset.tpDynaset, SULibrary.modSUSQL.glbPlataforma, ptrRegistro) Then
                        Exit Sub
                    End If

                End If
                ptrRegistro.Close()

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Writes locVlTotalSalarioMaternidade into positions 250-264 of the type 10 record of the
    ''' break inscription. These sit right after the family-allowance field, and the flow matches
    ''' RegravaValorSalarioFamilia.
    ''' </summary>
    Private Sub RegravaValorSalarioMaternidade()
        Dim ptrRegistro As DAORecordset
        Dim rstregistro As String = ""


        Try

            glbSQL = "SELECT cdRegistro FROM SEFIPMovimento"
            glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

            'Trata para que sejam arquivos de MATRIZ + filiais
            '23/04/2013
            glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"
            glbSQL = glbSQL & " AND tpRegistro = 10"

            glbSQL = glbSQL & " AND cdMatricula = 0"
            glbSQL = glbSQL & " AND sqContrato = 0"

            If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, SULibrary.modSUSQL.glbPlataforma, ptrRegistro)) = 0 Then


                If Not ptrRegistro.EOF Then
                    rstregistro = ptrRegistro("cdRegistro").Value

                    'Tento localizar a Inscrição correta referente a inscrição de Quebra
                    'da GPS...
                    'Trata para que sejam arquivos de MATRIZ + filiais
                    '23/04/2013
                    If Mid(rstregistro, 4, 14) = VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) Then
                        ' For example, 1500.999 becomes 150099.9 after multiplying by 100, then
                        ' 150099 after Fix, and is written as "000000000150099".
                        Mid(rstregistro, 250, 15) = VB6Methods.Format6(Fix(locVlTotalSalarioMaternidade * 100), "000000000000000", 0, 0)
                    End If

                End If

                ptrRegistro.Close()

                ' The UPDATE repeats the select filter so the same type 10 row is rewritten with
                ' the modified text.
                glbSQL = "UPDATE SEFIPMovimento SET cdRegistro = """ & Replace(rstregistro, """", """""") & """"
                glbSQL = glbSQL & " WHERE fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia

                'Trata para que sejam arquivos de MATRIZ + filiais
                '23/04/2013
                glbSQL = glbSQL & " AND cdChave = """ & locTpInscricaoQuebra & VB6Methods.Format6(locInscricaoQuebra, "00000000000000", 0, 0) & """"

                glbSQL = glbSQL & " AND tpRegistro = 10"
                glbSQL = glbSQL & " AND cdMatricula = 0"
                glbSQL = glbSQL & " AND sqContrato = 0"

                ' The result of this dynaset call is not checked.
                SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, SULibrary.modSUSQL.glbPlataforma)

            End If

        Catch ex As Exception
            ' The translated error is shown and the exception is not rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub
End Class
