' Manages the external-entity form's print mode and prints a report of every external entity.
' DesativaObjetos switches the form between two states: either the entity editing and navigation
' controls are enabled, or the print-option panel (completa/simplificada and OK/Cancel) is
' enabled, shown and, on desktop, moved into place. ImprimeEntidade reads the EntidadeExterna
' table into a snapshot recordset and writes each record to the report as fixed-column lines. It
' reprints the page header whenever glbSaltouPagina is set after a line is written. It stops early
' when glbRelatorioCancelado is set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Public Class clrEntidadeExterna
	Inherits SUControlador

	''' <summary>
	''' PHabilita = 1 puts the form in editing mode and hides the print panel. Any other value, such
	''' as 0 or 2, disables editing and shows the print panel, so a caller only needs 1 or not-1.
	''' </summary>
	Private Sub DesativaObjetos(ByVal PHabilita As Short)
        Try
            ' Each editing or navigation control gets the same Boolean, (PHabilita = 1), so the
            ' whole group always switches together.
            chkinPessoa.Enabled = (PHabilita = 1)
            cmdEntidadeAnterior.Enabled = (PHabilita = 1)
            SSTabEntidade.Enabled = (PHabilita = 1)
            mskNrEndereco.Enabled = (PHabilita = 1)
            txtdsEndereco.Enabled = (PHabilita = 1)
            MskCdBairro.Enabled = (PHabilita = 1)
            msknrCaixaPostal.Enabled = (PHabilita = 1)
            txtCdMunicipio.Enabled = (PHabilita = 1)
            txtNrFoneFax.Enabled = (PHabilita = 1)
            txtNrTelefone.Enabled = (PHabilita = 1)
            mskCdLogradouro.Enabled = (PHabilita = 1)
            txtdsComplemento.Enabled = (PHabilita = 1)
            mskCdCep.Enabled = (PHabilita = 1)
            txtEmail.Enabled = (PHabilita = 1)
            lblNmPais.Enabled = (PHabilita = 1)
            txtNrEndereco.Enabled = (PHabilita = 1)
            chkinConsideraSefip.Enabled = (PHabilita = 1)
            chkCooperativa.Enabled = (PHabilita = 1)
            txtNrIdentidade.Enabled = (PHabilita = 1)
            txtDtNascimento.Enabled = (PHabilita = 1)
            txtSgEstadoIdentidade.Enabled = (PHabilita = 1)
            TxtNmOrgaoIdentidade.Enabled = (PHabilita = 1)
            mskcdAgenteNocivo.Enabled = (PHabilita = 1)
            mskcdCategoria.Enabled = (PHabilita = 1)
            mskcdCategoriaTrabalhadorESocial.Enabled = (PHabilita = 1)
            txtnrCampo2.Enabled = (PHabilita = 1)
            txtnrCampo1.Enabled = (PHabilita = 1)
            msknrInscricao.Enabled = (PHabilita = 1)
            cboTpInscricao.Enabled = (PHabilita = 1)
            Frame1.Enabled = (PHabilita = 1)
            mskNrContaCorrente.Enabled = (PHabilita = 1)
            mskDigContaCorrente.Enabled = (PHabilita = 1)
            mskNrAgenciaContaCor.Enabled = (PHabilita = 1)
            mskNrBancoContaCor.Enabled = (PHabilita = 1)
            txtNaEntidade.Enabled = (PHabilita = 1)
            txtNrInscricaoEstadual.Enabled = (PHabilita = 1)
            Label15.Enabled = (PHabilita = 1)
            cmdUltimaEntidade.Enabled = (PHabilita = 1)
            cmdPrimeiraEntidade.Enabled = (PHabilita = 1)
            cmdProximaEntidade.Enabled = (PHabilita = 1)
            mskCdEntidade.Enabled = (PHabilita = 1)
            txtnmEntidade.Enabled = (PHabilita = 1)
            Label3.Enabled = (PHabilita = 1)

            ' The print-option controls get the inverse of the editing controls, so the two groups
            ' are never usable at the same time.
            fraImpressao.Enabled = Not (PHabilita = 1)
            Frame2.Enabled = Not (PHabilita = 1)
            OptCompleta.Enabled = Not (PHabilita = 1)
            OptSimplificada.Enabled = Not (PHabilita = 1)
            CmdOk.Enabled = Not (PHabilita = 1)
            CmdCancela.Enabled = Not (PHabilita = 1)

            ' Visibility follows the same inverse rule as Enabled, so the print panel is only on
            ' screen while editing is off.
            fraImpressao.Visible = Not (PHabilita = 1)
            Frame2.Visible = Not (PHabilita = 1)
            OptCompleta.Visible = Not (PHabilita = 1)
            OptSimplificada.Visible = Not (PHabilita = 1)
            CmdOk.Visible = Not (PHabilita = 1)
            CmdCancela.Visible = Not (PHabilita = 1)

            If PHabilita = 1 Then
                ' On desktop, the hidden print controls are also parked at 9300,9300, away from
                ' their working layout.
                If supAmbienteDesktop() Then
                    fraImpressao.Left = 9300
                    fraImpressao.Top = 9300
                    Frame2.Left = 9300
                    Frame2.Top = 9300
                    OptCompleta.Left = 9300
                    OptCompleta.Top = 9300
                    OptSimplificada.Left = 9300
                    OptSimplificada.Top = 9300
                    CmdOk.Left = 9300
                    CmdOk.Top = 9300
                    CmdCancela.Left = 9300
                    CmdCancela.Top = 9300
                End If
            Else
                ' On desktop, the print panel is restored to its working coordinates. The option
                ' buttons and OK/Cancel use small offsets such as 400,350 and 480,1700, which
                ' place them relative to their frame.
                If supAmbienteDesktop() Then
                    fraImpressao.Left = 3500
                    fraImpressao.Top = 2160
                    Frame2.Left = 480
                    Frame2.Top = 360
                    OptCompleta.Left = 400
                    OptCompleta.Top = 350
                    OptSimplificada.Left = 400
                    OptSimplificada.Top = 680
                    CmdOk.Left = 480
                    CmdOk.Top = 1700
                    CmdCancela.Left = 2730
                    CmdCancela.Top = 1700
                End If
            End If
        Catch ex As Exception
            ' Any exception while toggling the controls is passed to supTrataErro instead of
            ' reaching the caller.
            supTrataErro(Err, CStr(Nothing))
        End Try
    End Sub

    ''' <summary>
    ''' The report style depends on which option button is set: OptCompleta prints six lines per
    ''' entity and OptSimplificada prints three. A dotted separator follows each record unless a
    ''' page break just happened.
    ''' </summary>
    Private Sub ImprimeEntidade()
        Dim rdo As DAORecordset = Nothing
        Dim strlinha As String = ""

        Try
            ' The query selects all entities with no filter or ORDER BY, so records print in the
            ' order the database returns them. If the recordset cannot be created, nothing is
            ' printed and the method simply ends.
            If supCreateRecordset(" SELECT * FROM EntidadeExterna ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.taSnapShot, glbPlataforma, rdo) Then
                ' With an empty table, the user is warned and the button bar is cleared before
                ' leaving. The Finally block still runs on this exit.
                If rdo.EOF Then
                    Call supSMsgBox("Não há dados a imprimir.", vbExclamation)
                    rdo.Close()
                    sbbButtonBar_Limpa()
                    Exit Sub
                End If

                ' The hourglass is set before the report opens. The Finally block restores the
                ' default pointer on every exit path, including errors and cancellation.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The title is built from <@...@> segments holding the company name, the report
                ' name, the reference month as mm/yyyy, and a blank segment. If initialisation
                ' fails, the method leaves without printing.
                If Not supInicializaRelatorio(233, "<@" & glbNomeEmpresa & "@>" & "<@Relação de Entidade Externa@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                subImprimeCabecalho()

                ' glbSaltouPagina is checked after every printed line, so a header appears at the
                ' top of each new page even in the middle of a record.
                Do While Not rdo.EOF
                    If glbSaltouPagina = True Then
                        subImprimeCabecalho()
                    End If

                    ' The line buffer is reset to 132 spaces at the start of each record. The
                    ' later supMontaLinha calls then place fields into that fixed width.
                    strlinha = VB6Methods.String6(132, " ")

                    If OptCompleta.Value = True Then
                        ' The last two numbers follow a consistent layout: each field starts one
                        ' column past the previous start plus its size. For example, 5 at 1 leads
                        ' to 7, 45 at 7 leads to 53, and 27 at 53 leads to 81.
                        supMontaLinha(strlinha, rdo("cdEntidade").Value, 5, "D", 1)
                        supMontaLinha(strlinha, rdo("NmEntidade").Value, 45, "E", 7)
                        supMontaLinha(strlinha, rdo("NaEntidade").Value, 27, "E", 53)
                        ' tpInscricao 1 prints CNPJ, 2 prints CPF, and any other value prints CEI.
                        supMontaLinha(strlinha, If(rdo("tpInscricao").Value = 1, "CNPJ", If(rdo("tpInscricao").Value = 2, "CPF", "CEI")), 6, "E", 81)
                        ' A zero nrInscricao prints a single space. Type 1 is formatted with the
                        ' CNPJ mask using the absolute value, type 2 with the CPF mask, and any
                        ' other type prints unformatted.
                        supMontaLinha(strlinha, If(rdo("nrInscricao").Value <> 0, If(rdo("tpInscricao").Value = 1, VB6Methods.Format6(VB6Methods.Abs6(rdo("nrInscricao").Value), "000\.000\.000/0000-00", 0, 0), If(rdo("tpInscricao").Value = 2, VB6Methods.Format6(rdo("nrInscricao").Value, "000\.000\.000\-00", 0, 0), rdo("nrInscricao").Value)), " "), 19, "E", 87)
                        supMontaLinha(strlinha, rdo("NrInscricaoEstadual").Value, 17, "E", 107)
                        ' VB True is stored as -1, so only -1 prints Sim. Every other value,
                        ' including 0, prints Não.
                        supMontaLinha(strlinha, If(rdo("cdPessoa").Value = -1, "Sim", "Não"), 7, "C", 126)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        supMontaLinha(strlinha, rdo("NrIdentidade").Value, 14, "E", 1)
                        ' The issuing body and state print as "body/UF" only when the body is not
                        ' null or blank. Otherwise the field stays empty.
                        supMontaLinha(strlinha, If(Not IsNullOrSpace(rdo("NmOrgaoIdentidade").Value), rdo("NmOrgaoIdentidade").Value & "/" & rdo("SgEstadoIdentidade").Value, ""), 18, "E", 15)
                        supMontaLinha(strlinha, rdo("nrCampo1").Value, 15, "C", 32)
                        supMontaLinha(strlinha, rdo("nrCampo2").Value, 16, "C", 48)
                        supMontaLinha(strlinha, rdo("cdCategoriaTrabalhador").Value, 16, "C", 65)
                        supMontaLinha(strlinha, rdo("cdAgenteNocivo").Value, 9, "C", 82)
                        supMontaLinha(strlinha, If(rdo("InConsideraSefip").Value = -1, "Sim", "Não"), 5, "C", 92)
                        supMontaLinha(strlinha, If(rdo("inCooperativa").Value = -1, "Sim", "Não"), 4, "C", 98)
                        ' A zero bank or agency number prints as empty rather than as 0.
                        supMontaLinha(strlinha, If(rdo("NrBancoContaCorrente").Value = 0, "", CStr(rdo("NrBancoContaCorrente").Value)), 5, "E", 103)
                        supMontaLinha(strlinha, If(rdo("NrAgenciaContaCorrente").Value = 0, "", CStr(rdo("NrAgenciaContaCorrente").Value)), 7, "E", 109)
                        ' The account prints as number-digit, for example 12345 with digit 6 gives
                        ' "12345-6". A zero account number hides both parts.
                        supMontaLinha(strlinha, If(rdo("NrContaCorrente").Value = 0, "", CStr(rdo("NrContaCorrente").Value) & "-" & CStr(rdo("NrdigContaCorrente").Value)), 14, "E", 117)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        ' The municipality code is joined to the name returned by
                        ' LeituraMunicipio, which is looked up by country, state and municipality.
                        supMontaLinha(strlinha, CStr(rdo("cdMunicipio").Value) & "-" & LeituraMunicipio(rdo("cdPais").Value, rdo("cdUF").Value, rdo("cdMunicipio").Value), 46, "E", 1)
                        supMontaLinha(strlinha, rdo("cdLogradouro").Value, 5, "E", 48)
                        supMontaLinha(strlinha, rdo("dsEndereco").Value, 50, "E", 54)
                        supMontaLinha(strlinha, rdo("NrEndereco").Value, 10, "E", 105)
                        supMontaLinha(strlinha, rdo("nrCaixaPostal").Value, 8, "E", 116)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        supMontaLinha(strlinha, rdo("DsComplemento").Value, 20, "E", 1)
                        supMontaLinha(strlinha, CStr(rdo("cdBairro").Value) & "-" & ProcuraBairro(rdo("cdPais").Value, rdo("cdUF").Value, rdo("cdMunicipio").Value, rdo("cdBairro").Value), 34, "E", 22)
                        ' Only the first two characters of the ProcuraUF result are printed,
                        ' matching the 2-wide field.
                        supMontaLinha(strlinha, Mid(ProcuraUF(rdo("cdPais").Value, rdo("cdUF").Value), 1, 2), 2, "E", 57)
                        ' CEP uses the absolute value and the mask 00000-000. For example, 1310100
                        ' prints as 01310-100 because leading zeros are padded.
                        supMontaLinha(strlinha, VB6Methods.Format6(VB6Methods.Abs6(rdo("cdCep").Value), "00000-000", 0, 0), 9, "E", 61)
                        supMontaLinha(strlinha, rdo("email").Value, 50, "E", 71)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        supMontaLinha(strlinha, rdo("nrFone").Value, 15, "E", 1)
                        supMontaLinha(strlinha, rdo("NrFoneFax").Value, 15, "E", 18)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        supMontaLinha(strlinha, rdo("dtNascimento").Value, 15, "C", 1)
                        supMontaLinha(strlinha, rdo("cdCategoriaTrabalhador_eSocial").Value, 15, "C", 20)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If

                        ' Cancellation is checked once the full record is written. Exiting here
                        ' skips supFinalizaRelatorio, but Finally still closes the recordset and
                        ' resets the pointer.
                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If
                    End If

                    ' The simplified layout reuses the same inscription formatting, but places the
                    ' fields at columns 53 and 74 instead of 87 and 107.
                    If OptSimplificada.Value = True Then
                        supMontaLinha(strlinha, rdo("cdEntidade").Value, 5, "D", 1)
                        supMontaLinha(strlinha, rdo("NmEntidade").Value, 45, "E", 7)
                        supMontaLinha(strlinha, If(rdo("nrInscricao").Value <> 0, If(rdo("tpInscricao").Value = 1, VB6Methods.Format6(VB6Methods.Abs6(rdo("nrInscricao").Value), "000\.000\.000/0000-00", 0, 0), If(rdo("tpInscricao").Value = 2, VB6Methods.Format6(rdo("nrInscricao").Value, "000\.000\.000\-00", 0, 0), rdo("nrInscricao").Value)), " "), 19, "E", 53)
                        supMontaLinha(strlinha, rdo("NrInscricaoEstadual").Value, 17, "E", 74)
                        supMontaLinha(strlinha, rdo("nrCaixaPostal").Value, 8, "E", 94)
                        supMontaLinha(strlinha, rdo("nrFone").Value, 15, "E", 106)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        ' Here the municipality code is padded to four digits, for example 57
                        ' becomes "0057-" followed by the name. The complete layout prints the
                        ' code without padding.
                        supMontaLinha(strlinha, VB6Methods.Format6(rdo("cdMunicipio").Value, "0000", 0, 0) & "-" & LeituraMunicipio(rdo("cdPais").Value, rdo("cdUF").Value, rdo("cdMunicipio").Value), 46, "E", 1)
                        supMontaLinha(strlinha, Mid(ProcuraUF(rdo("cdPais").Value, rdo("cdUF").Value), 1, 2), 2, "E", 48)
                        supMontaLinha(strlinha, rdo("cdLogradouro").Value, 5, "E", 52)
                        supMontaLinha(strlinha, rdo("dsEndereco").Value, 50, "E", 58)
                        supMontaLinha(strlinha, rdo("NrEndereco").Value, 10, "E", 109)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If
                        supMontaLinha(strlinha, CStr(rdo("cdBairro").Value) & "-" & ProcuraBairro(rdo("cdPais").Value, rdo("cdUF").Value, rdo("cdMunicipio").Value, rdo("cdBairro").Value), 34, "E", 1)
                        supImprimeLinha(strlinha, "")

                        If glbSaltouPagina = True Then
                            subImprimeCabecalho()
                        End If

                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If
                    End If

                    ' glbSaltouPagina is compared with 0, which is Boolean False. The dotted
                    ' 132-character separator is therefore left out when the last line caused a
                    ' page break.
                    If glbSaltouPagina = 0 Then
                        strlinha = VB6Methods.String6(132, ".")
                        supImprimeLinha(strlinha, "")
                    End If

                    ' A second cancellation check covers the case where neither option button is
                    ' set, so the loop can still stop before moving to the next record.
                    If glbRelatorioCancelado Then
                        Exit Sub
                    End If
                    rdo.MoveNext()
                Loop

                ' The report is finalised and the form cleared only after all records are printed.
                ' Early exits for cancellation or empty data skip this step.
                supFinalizaRelatorio(Nothing)
                supLimpaForm(Me.Form)
            End If

            Exit Sub
        Catch ex As Exception
            ' Errors from the query, lookups or printing go to supTrataErro. Finally then releases
            ' the recordset.
            supTrataErro(Err, CStr(Nothing))
            Exit Sub
        Finally
            ' The recordset is closed on every path that created it. The Nothing check covers a
            ' failure before supCreateRecordset assigned it.
            If Not rdo Is Nothing Then
                rdo.Close()
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

End Class
