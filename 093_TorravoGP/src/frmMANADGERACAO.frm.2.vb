' Builds the K050 employee record for the current row of snpFuncionario and stores it in the work
' table named by locTabelaWorkManad1. Gera_K050 appends fields to locRegistro, separating them
' with LocSeparador.Value. Besides the employee row, it reads several lookup queries, which share
' the snpWork and snpWorkManard recordsets and the glbSQL buffer. The caller must position
' snpFuncionario on the employee and set dadosSelecaoFuncionario, locEmpresaAtual and
' locGeraAgrupado before calling.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VBRUN
Imports System
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Class frmMANADGeracao
    Inherits frmBase

    ''' <summary>
    ''' Writes one K050 row per call. Each lookup that fails to open resets the mouse pointer and
    ''' returns without inserting. A lookup with no row leaves an empty field instead.
    ''' </summary>
    Private Sub Gera_K050()
        Try
            ' When the workers option is unchecked, no K050 row is written at all.
            If Me.chkTrabalhadores.Value <> VB6.CheckBoxConstants.vbChecked Then Exit Sub

            locRegistro = "K050" & LocSeparador.Value
            ' With the tomador option on, the cession history is queried only to choose between
            ' two company-number masks. In both branches the field is the first 8 characters of
            ' the formatted company number followed by a six-digit branch number.
            If Me.chkIncluirTomador.Value Then
                glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
                glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
                glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
                glbSQL = glbSQL & " and inPagamento = 0"
                glbSQL = glbSQL & " AND inCedido = 0"
                glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value

                ' The period's upper bound is the day before one month after dtAte. For a dtAte of
                ' 03/01/2006 this gives 03/31/2006. A cession matches if it starts or ends inside
                ' the period, or spans it.
                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                ' An open-ended cession (no DtFim) matches when it starts by the last day of
                ' dtDe's month, not dtAte's month.
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
                glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,nmEntidade"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2,
                    glbPlataforma, snpWork) Then Exit Sub

                If Not snpWork.EOF Then
                    ' The 12-digit mask is used only when a matching cession row exists. Otherwise
                    ' the 14-digit mask applies. Only the first 8 characters are kept either way.
                    locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(CStr(snpFuncionario("NrInscricaoFilial").Value), 1, 6), "000000", 0, 0) & LocSeparador.Value
                Else
                    ' The branch is cut to its first 6 characters, then zero-padded. A branch of 1
                    ' becomes "000001".
                    locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(CStr(snpFuncionario("NrInscricaoFilial").Value), 1, 6), "000000", 0, 0) & LocSeparador.Value
                End If
            Else
                locRegistro = locRegistro & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(CStr(snpFuncionario("NrInscricaoFilial").Value), 1, 6), "000000", 0, 0) & LocSeparador.Value
            End If

            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "ddmmyyyy", 0, 0) & LocSeparador.Value

            ' In grouped generation the registration is prefixed with the current company code
            ' padded to four digits. Company 7, matricula 123 and contract 1 give "0007123/1".
            If locGeraAgrupado = 1 Then
                locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
            Else
                locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
            End If

            ' CPF and PIS are each zero-padded to 11 digits.
            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0) & LocSeparador.Value
            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("NrPis").Value, "00000000000", 0, 0) & LocSeparador.Value


            ' snpWork is reused here, so the cession recordset from above is replaced.
            glbSQL = "SELECT cdVinculoEmpregaticio FROM "
            glbSQL = glbSQL & "Funcionario "
            glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("sqContrato").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                VB6Methods.Screen6.MousePointer = VB6.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The employee's employment-link code is mapped to its cdcategoriaTrabalhador value. A
            ' blank result still writes an empty field, so the field positions stay fixed.
            glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "cdcategoriaTrabalhador", "")
            If Trim(glbItemSelect) <> "" Then
                locRegistro = locRegistro & Trim(glbItemSelect) & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If

            snpWork.Close()

            locRegistro = locRegistro & Trim(snpFuncionario("NmPessoa").Value) & LocSeparador.Value
            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("DtNascimento").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value
            locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value

            ' A null dtRescisao yields an empty field, because the separator is still appended.
            If Not IsNull(snpFuncionario("dtRescisao").Value) Then
                locRegistro = locRegistro & VB6Methods.Format6(snpFuncionario("dtRescisao").Value, "DDMMYYYY", 0, 0) & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If

            Call TiraEnter()
            ' The key is captured at this point. The Manard link and nomination fields appended
            ' below go only into DsConteudo, not into cdChave.
            locchave.Value = locRegistro

            'Aqui busca o vinculo do empregado na tabela do Manard como foi verificado na cgVinculo
            'Agora que ja tenho o codigo de vinculo do funcionario, vou procurar na tabela de 
            'Relacionamento 
            glbSQL = "SELECT cdVinculoManard FROM "
            glbSQL = glbSQL & "ManardCgVinculo "
            ' The Manard mapping is keyed by the link code on the employee row itself, not by the
            ' value read from Funcionario above.
            glbSQL = glbSQL & " Where cdVinculoEmpresa = " & snpFuncionario("cdVinculoEmpregaticio").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWorkManard) Then
                VB6Methods.Screen6.MousePointer = VB6.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No mapping row leaves the Manard link field empty.
            If Not snpWorkManard.EOF Then
                locRegistro = locRegistro & snpWorkManard("cdVinculoManard").Value & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If


            snpWorkManard.Close()

            'Desejo buscar o tipo de nomeacao 01 ou 03 dependendo do que veio na hora do ato de nomeacao 
            glbSQL = "SELECT A.DtAnoDocumentoLegal, A.NrDocumentoLegal, A.cdTipoDocumentoLegal, B.cdAtoNomeacao  FROM "
            glbSQL = glbSQL & "MovimentoAtoLegal A, ManardCgAtoNomeacao B "
            ' Only the first returned legal-act row is used, even if the employee has several.
            glbSQL = glbSQL & " Where cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " And Sqcontrato = " & snpFuncionario("sqContrato").Value
            glbSQL = glbSQL & " And A.cdTipoDocumentoLegal = B.cdAtoLegal"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWorkManard) Then
                VB6Methods.Screen6.MousePointer = VB6.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The nomination code, document number and document date come from the same row. With
            ' no row, the first two fields are left empty.
            If Not snpWorkManard.EOF Then
                locRegistro = locRegistro & snpWorkManard("cdAtoNomeacao").Value & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If
            If Not snpWorkManard.EOF Then
                locRegistro = locRegistro & snpWorkManard("nrDocumentoLegal").Value & LocSeparador.Value
            Else
                locRegistro = locRegistro & LocSeparador.Value
            End If

            If Not snpWorkManard.EOF Then
                ' The document date is the last field and gets no trailing separator. If the date
                ' is missing, invalid, or there is no row, nothing is appended, so the record ends
                ' after the document-number separator.
                If VB6Methods.IsDate6(snpWorkManard("dtAnoDocumentoLegal").Value) Then
                    locRegistro = locRegistro & VB6Methods.Format6(snpWorkManard("dtAnoDocumentoLegal").Value, "DDMMYYYY", 0, 0)

                Else
                    locRegistro = locRegistro
                End If
            Else
                locRegistro = locRegistro
            End If
            snpWorkManard.Close()


            Call TiraEnter()
            '@controle: 22/11/2006 - PSV 56 - Manad - geracao do arquivo acumulada
            glbSQL = " INSERT INTO " & locTabelaWorkManad1
            glbSQL = glbSQL & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
            glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia " & ")  VALUES ( "

            ' Text values are wrapped in double quotes, with embedded quotes doubled by
            ' supDuplicaAspas. Numeric columns are concatenated as-is.
            glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","
            glbSQL = glbSQL & """" & supDuplicaAspas("K050") & ""","
            glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","
            glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","
            ' NrInscricao is rebuilt with the 14-digit mask regardless of which mask the record
            ' itself used.
            glbSQL = glbSQL & Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(Mid(CStr(snpFuncionario("NrInscricaoFilial").Value), 1, 6), "000000", 0, 0) & ","
            glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","
            glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","

            ' DtCompetencia stores the period start as a #mm/dd/yyyy# literal.
            glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ")"

            ' The INSERT runs in mode 4 with no recordset argument, unlike the mode-2 queries
            ' above. A failure returns silently.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            End If

        Catch ex As Exception
            ' Any exception is passed to supTrataErro, and the row is not inserted.
            Call supTrataErro(Err, Nothing)
            Exit Sub
        End Try
    End Sub


End Class
