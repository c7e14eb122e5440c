' Code-behind for a legal-act entry form. Leaving the day-count field works out the validity end
' date, the number of occurrences and a readable elapsed-time label from the start date. Each
' lookup button fills the shared glb* globals (title, table, columns, widths, return fields, SQL)
' and then calls supConsultaTabela. The handler reads the chosen row back out of glbItemSelect
' through successive supRetiraRetorno calls, in the order given in glbRetorno. Those globals must
' be set before the lookup call, and glbItemSelect is reset afterwards in several handlers so a
' later handler does not act on a stale selection.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCadastraAtoLegal
    Inherits SUControlador


    ''' <summary>
    ''' Recomputes the end date and the elapsed-time label whenever the day count is left. With no
    ''' start date nothing is derived, because every date here is an offset from
    ''' mskDtInicioValidade.
    ''' </summary>
    Public Sub msknrDias_Leave()
        On Error GoTo Trata_Erro
        If Not supValidaCampo(msknrDias) Then
            Exit Sub
        End If

        If Trim(mskDtInicioValidade.Text) = "" Then Exit Sub

        ' A blank day count sets the occurrence count to 999 in both the field and glfNrOcor, and
        ' clears the end date and label. mskNrOcor_Enter fills in the same 999 default.
        If msknrDias.Text = "" Then
            msknrOcor.Text = "999"
            glfNrOcor = 999
            mskDtFinalValidade.Clear()

            lblApuracao.Caption = ""

        Else
            ' The cap is checked before any date arithmetic, and focus goes back to the field. A
            ' value above 30434 never reaches either branch below.
            If Val(msknrDias.Text) > 30434 Then
                supSMsgBox("Número de dias está limitado, não podendo ser maior que 999 meses ou 30.434 dias.", vbExclamation)
                supVoltaCampo(msknrDias)
                Exit Sub
            End If
            If chkPadraoINSS.Checked = False Then
                If Val(msknrDias.Text) > 0 Then
                    ' The end date is inclusive of the start day. For a start of 15/01 and 31
                    ' days, DateAdd adds 30 and gives 14/02.
                    mskDtFinalValidade.Text = CStr(VB6VariantMethods.DateAdd6("d", Val(msknrDias.Text) - 1, mskDtInicioValidade.Text))
                    glfDtFimAnt = mskDtFinalValidade.Text
                    ' DateDiff with "m" counts calendar-month boundaries crossed, not elapsed full
                    ' months. In the example above, 15/01 to 14/02 gives 1, while 01/01 to 31/01
                    ' gives 0.
                    msknrOcor.Text = CStr(Int(VB6VariantMethods.DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
                    glfNrDias = CDbl(Val(msknrDias.Text))
                    glfNrOcor = CShort(Val(msknrOcor.Text))

                    ' RetornaDiasCorridosAL packs several results into one value. The three
                    ' supRetiraRetorno calls must run in this order, taking total days, then
                    ' years, then months. Whatever is left in glbItemSelect is the leftover days.
                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                    glfDiasCorridosAP = Val(supRetiraRetorno())
                    glfAnosAp = CDbl(supRetiraRetorno())
                    glfMesesAP = CDbl(supRetiraRetorno())
                    glfDiasAP = CDbl(glbItemSelect)

                End If
            Else
                If Val(msknrDias.Text) > 0 Then
                    ' When chkPadraoINSS is checked, the end date comes from RetornaDataFimINSSAL
                    ' instead of plain date addition, and the elapsed time is taken with flag 1.
                    ' This branch leaves msknrOcor, glfNrDias and glfNrOcor untouched.
                    glbItemSelect = RetornaDataFimINSSAL(mskDtInicioValidade.Text, "", CInt(msknrDias.Text), "dtFim")
                    mskDtFinalValidade.Text = supRetiraRetorno()
                    glfDtFimAnt = mskDtFinalValidade.Text
                    glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                    glfDiasCorridosAP = Val(supRetiraRetorno())
                    glfAnosAp = CDbl(supRetiraRetorno())
                    glfMesesAP = CDbl(supRetiraRetorno())
                    glfDiasAP = CDbl(glbItemSelect)
                End If
            End If
            lblApuracao.Caption = ""

            ' A total of -1 resets the day and occurrence counts to zero. The end date is then
            ' rebuilt from the start date using the now-zero day count.
            If glfDiasCorridosAP = -1 Then
                msknrDias.Text = "0"
                glfNrDias = 0
                msknrOcor.Text = "0"
                glfNrOcor = 0
                glfDiasCorridosAP = 0
                mskDtFinalValidade.Text = VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("d", Val(msknrDias.Text), mskDtInicioValidade.Text)) - 1
                glfDtFimAnt = mskDtFinalValidade.Text
            End If

            ' The label is built in pieces, so each optional part checks whether the parenthesis
            ' is already open. For example, 800 total days, 2 years, 2 months and 9 leftover days
            ' gives "800 Dias (2 Anos, 2 Meses e 9 Dias)". The years part always reads "Anos",
            ' even for 1.
            If glfDiasCorridosAP > 0 Then
                lblApuracao.Caption = VB6Methods.Format6(glfDiasCorridosAP, "##,##0", 0, 0) + If(glfDiasCorridosAP > 1, " Dias ", " Dia ")

                If glfAnosAp > 0 Then
                    lblApuracao.Caption &= "(" + VB6Methods.Format6(glfAnosAp, "#0", 0, 0) + " Anos"
                End If

                If glfMesesAP > 0 Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption &= "("
                    Else
                        lblApuracao.Caption &= ", "
                    End If

                    lblApuracao.Caption &= VB6Methods.Format6(glfMesesAP, "#0", 0, 0)

                    If glfMesesAP > 1 Then
                        lblApuracao.Caption &= " Meses"
                    Else
                        lblApuracao.Caption &= " Mês"
                    End If

                End If

                ' The leftover-days part is skipped when it equals the total. With 20 days, 0
                ' years and 0 months, the label stays "20 Dias " with no parenthesis.
                If (glfDiasAP > 0) And (glfDiasCorridosAP <> glfDiasAP) Then
                    If InStr(lblApuracao.Caption, "(") = 0 Then
                        lblApuracao.Caption &= "("
                    Else
                        lblApuracao.Caption &= " e "
                    End If

                    lblApuracao.Caption &= VB6Methods.Format6(glfDiasAP, "#0", 0, 0)

                    If glfDiasAP > 1 Then
                        lblApuracao.Caption &= " Dias"
                    Else
                        lblApuracao.Caption &= " Dia"
                    End If

                End If

                ' InStr returns the position, so any nonzero value counts as true here. The
                ' closing parenthesis is added only if one was opened.
                If InStr(lblApuracao.Caption, "(") Then
                    lblApuracao.Caption &= ")"
                End If

            End If

        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' On entry with no end date, a blank occurrence count gets the same 999 default that
    ''' msknrDias_Leave uses for a blank day count, and any old label is cleared.
    ''' </summary>
    Public Sub mskNrOcor_Enter()
        On Error GoTo Trata_Erro
        If mskDtFinalValidade.Text = "" Then
            If msknrOcor.Text = "" Then
                msknrOcor.Text = "999"
            End If
            lblApuracao.Caption = ""
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub


    End Sub

    ''' <summary>
    ''' Lists the movements already recorded for the current key and loads the chosen one into the
    ''' form. The button is disabled only while the query globals are being filled and is re-enabled
    ''' before the lookup opens.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()
        On Error GoTo Trata_Erro

        VB6Methods.DoEvents6()

        CmdBotaoConsultaEspecifica.Enabled = False
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        ' In "TB" mode the query reads MovimentoAtoLegalTabela, filtered by glbChaveAtoL and
        ' GlbCdMatriculaAtoL, and joins AtoPessoal for the act description. Otherwise it reads
        ' MovimentoAtoLegal, filtered by registration and contract.
        If glfInProcesso = "TB" Then
            glbTituloConsulta = "Ato Legal Tabela"
            glbNomeTabela = "MovimentoAtoLegalTabela"

            glbCampo = "MovimentoAtoLegalTabela.CdTipoDocumentoLegal DsTipoDocumentoLegal DtInicioValidade DtAnoDocumentoLegal " + _
                       "NrDocumentoLegal MovimentoAtoLegalTabela.CdAtoPessoal AtoPessoal.DsAtoPessoal"

            glbNomeColunas = "[Tipo] [Descrição] [Data Movto] [Ano] [Número] [Tipo Ato] [Descrição] "
            glbTamanhoColunas = "4 20 12 5 15 12 20"
            glbRetorno = "dtInicioValidade CdTipoDocumentoLegal sqMovimento DtAnoDocumentoLegal NrDocumentoLegal"

            glbSQL = "Select MovimentoAtoLegalTabela.* ,DsTipoDocumentoLegal, AtoPessoal.DsAtoPessoal "
            glbSQL &= "  from MovimentoAtoLegalTabela, TipoDocumentoLegal, AtoPessoal "
            ' The text key is wrapped in double quotes after supDuplicaAspas. The numeric filters
            ' pass through Val and CStr, so a non-numeric type code becomes 0.
            glbSQL &= " where cdChave = " & Chr(34) & supDuplicaAspas(glbChaveAtoL) & Chr(34)
            glbSQL &= " and   cdTabela =" & CStr(GlbCdMatriculaAtoL)
            glbSQL &= " and   MovimentoAtoLegalTabela.cdTipoMovimentoAto =" & CStr(Val(mskcdTipoMovimentoAto.Text))
            glbSQL &= " and   TipoDocumentoLegal.CdTipoDocumentoLegal = MovimentoAtoLegalTabela.CdTipoDocumentoLegal"
            glbSQL &= " and   AtoPessoal.CdAtoPessoal = MovimentoAtoLegalTabela.CdAtoPessoal"

            glbSQL &= " order by MovimentoAtoLegalTabela.CdTipoDocumentoLegal, MovimentoAtoLegalTabela.DtInicioValidade, MovimentoAtoLegalTabela.DtAnoDocumentoLegal, " & _
                      " MovimentoAtoLegalTabela.NrDocumentoLegal, DsAtoPessoal"
        Else
            glbTituloConsulta = "Movimento Ato Legal"
            glbNomeTabela = "MovimentoAtoLegal"
            glbCampo = "[CdTipoDocumentoLegal] [DsTipoDocumentoLegal] [DtInicioValidade] [DtAnoDocumentoLegal] [NrDocumentoLegal] [sqMovimento]"
            glbNomeColunas = "[Tipo] [Descrição] [Data Movto] [Ano] [Número] [Sequência]"
            glbTamanhoColunas = "4 20 12 5 15 10"
            glbRetorno = "dtInicioValidade CdTipoDocumentoLegal sqMovimento DtAnoDocumentoLegal NrDocumentoLegal"

            glbSQL = "Select MAL.CdTipoDocumentoLegal as CdTipoDocumentoLegal, "
            glbSQL &= " MAL.DtInicioValidade as DtInicioValidade,"
            glbSQL &= " mal.nrDocumentoLegal as nrDocumentoLegal,"
            glbSQL &= " mal.SqMovimento as SqMovimento,"
            glbSQL &= " mal.DtAnoDocumentoLegal as DtAnoDocumentoLegal,"

            glbSQL &= " DsTipoDocumentoLegal As DsTipoDocumentoLegal"

            glbSQL &= " FROM MovimentoAtoLegal MAL,TipoDocumentoLegal"
            glbSQL &= " where cdMatricula =" & CStr(GlbCdMatriculaAtoL)
            glbSQL &= " and   sqContrato =" & CStr(GlbSqContratoAtoL)
            glbSQL &= " and   MAL.cdTipoMovimentoAto =" & CStr(Val(mskcdTipoMovimentoAto.Text))
            glbSQL &= " and  TipoDocumentoLegal.CdTipoDocumentoLegal = MAL.CdTipoDocumentoLegal"
            glbSQL &= " order by MAL.CdTipoDocumentoLegal, MAL.DtInicioValidade, MAL.DtAnoDocumentoLegal, MAL.NrDocumentoLegal"
        End If
        CmdBotaoConsultaEspecifica.Enabled = True

        supConsultaTabela("", Nothing)

        ' The four reads follow glbRetorno in order: start date, document type, sequence and year.
        ' The year goes through Short, so a non-numeric value raises an error and the handler ends
        ' in Trata_Erro. The document number is what remains in glbItemSelect.
        If glbItemSelect <> "" Then
            mskDtInicioValidade.Text = supRetiraRetorno()
            mskcdTipoDoctoLegal.Text = supRetiraRetorno()
            msknrSequencia.Text = supRetiraRetorno()
            mskDtAnoDoctoLegal.Text = CStr(CType(supRetiraRetorno(), Short))

            glfNrDocto = glbItemSelect

            ' Both branches strip the mask with TiraMascaraAto. With glfUsaMascara set, the value
            ' it leaves in glfRetorno is also padded to the workplace mask, and its name is looked
            ' up.
            If Not glfUsaMascara Then
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
            Else
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                txtcdLotacao.Text = glfRetorno
                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
            End If

            ' Loading the full movement happens only after the key fields above are filled, since
            ' those fields identify the record.
            LeituraMovtoAtosLegaisEspecifica()

            glbItemSelect = VB6VariantMethods.Null6
        Else
            supVoltaCampo(mskcdTipoDoctoLegal)
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists personal-act types, narrowed to the current movement type when its code is above zero.
    ''' Otherwise it shows all types, ordered by movement type.
    ''' </summary>
    Public Sub mskcdAtoPessoal_ButtonClick()
        On Error GoTo Trata_Erro

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Tipo do Ato"
        glbNomeTabela = "AtoPessoal"
        glbCampo = "[cdAtoPessoal][DsAtoPessoal]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdAtoPessoal"
        glbSQL = "Select * from AtoPessoal "
        If Val(mskcdTipoMovimentoAto.Text) > 0 Then
            glbSQL &= " where cdTipoMovimentoAto = " & CStr(Val(mskcdTipoMovimentoAto.Text))
        End If
        glbSQL &= " order by cdTipoMovimentoAto, DsAtoPessoal"

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskcdAtoPessoal.Text = CStr(glbItemSelect)
            ' After a pick, a TAB keystroke is queued so focus moves past the field. supVoltaCampo
            ' runs whether or not a row was chosen.
            SendKeys("{TAB}", False)
        End If

        supVoltaCampo(mskcdAtoPessoal)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists table kinds. In module "SP" only table 4 is offered, and in any other module table 4
    ''' is excluded.
    ''' </summary>
    Public Sub mskcdTabela_ButtonClick()
        On Error GoTo Trata_Erro

        VB6Methods.DoEvents6()

        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Tabela"
        glbNomeTabela = "MovimentoAtoLegalTipoTabela"
        glbCampo = "@[cdTabela][dsTabela]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 40"
        glbRetorno = "cdTabela"
        glbSQL = "Select * from MovimentoAtoLegalTipoTabela "
        If glbDocumentoLegal.InModulo = "SP" Then
            glbSQL &= " WHERE cdTabela = 4 "
        Else
            glbSQL &= " WHERE cdTabela <> 4 "
        End If
        glbSQL &= " order by cdTabela"

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskcdTabela.Text = CStr(glbItemSelect)
            lbldsTabela.Caption = BuscaDescricao("MovimentoAtoLegalTipoTabela", mskcdTabela.Text, "cdTabela", "DsTabela", "")
            ' The selection is cleared before the queued TAB fires, so handlers triggered by the
            ' focus move do not see this pick.
            glbItemSelect = VB6VariantMethods.Null6
            supVoltaCampo(mskcdTabela)
            SendKeys("{TAB}", False)
        Else
            supVoltaCampo(mskcdTabela)
        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Looks up legal documents. The field list requested depends on whether a document type is
    ''' already set.
    ''' </summary>
    Public Sub txtNrDocto_ButtonClick()
        On Error GoTo Trata_Erro


        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' With a type already set, only the year and number come back. Without one, the type comes
        ' first, so the read order below must match the field list passed here.
        If Val(mskcdTipoDoctoLegal.Text) > 0 Then
            ConsultaDocumentoLegal(mskcdTipoDoctoLegal.Text, mskDtAnoDoctoLegal.Text, "DtAnoDocumentoLegal NrDocumentoLegal ")
        Else
            ConsultaDocumentoLegal(mskcdTipoDoctoLegal.Text, mskDtAnoDoctoLegal.Text, "CdTipoDocumentoLegal DtAnoDocumentoLegal NrDocumentoLegal ")
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If glbItemSelect <> "" Then
            If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                mskDtAnoDoctoLegal.Text = CStr(CType(supRetiraRetorno(), Short))
            Else
                mskcdTipoDoctoLegal.Text = CStr(CType(supRetiraRetorno(), Short))
                lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                mskDtAnoDoctoLegal.Text = CStr(CType(supRetiraRetorno(), Short))
            End If
            glfNrDocto = glbItemSelect

            If Not glfUsaMascara Then
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
            Else
                txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                txtcdLotacao.Text = glfRetorno
                txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, CStr(glbcdOrganogramaPrincipal))
            End If
            ' The chosen type, year and number are copied into glbDocumentoLegal so other code can
            ' reuse the selected document.
            glbDocumentoLegal.TipoDocumento = CInt(Val(mskcdTipoDoctoLegal.Text))
            glbDocumentoLegal.Ano = CShort((Val(mskDtAnoDoctoLegal.Text)))
            glbDocumentoLegal.Numero = CStr(glfNrDocto)
        End If

        supVoltaCampo(txtNrDocto)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Lists legal grounds by code. The chosen code's description is copied into txtDsDocumento,
    ''' and the mouse pointer is restored on both the selected and cancelled paths.
    ''' </summary>
    Public Sub mskCdFundamentacao_ButtonClick()
        On Error GoTo Trata_Erro

        VB6Methods.DoEvents6()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbNomeDatabase = ""

        glbConnect = glbDatabaseEmpresaODBC.Connect

        glbTituloConsulta = "Fundamentacao Legal "
        glbNomeTabela = "FundamentacaoLegal"
        glbCampo = "[cdFundamentacaoLegal][DsFundamentacaoLegal][DtAnoFundamentacaoLegal][NrFundamentacaoLegal]"
        glbNomeColunas = "[Código] [Descrição] [Ano] [Número]"
        glbTamanhoColunas = "8 50 5 8"
        glbRetorno = "CdFundamentacaoLegal"
        glbSQL = "Select * from FundamentacaoLegal order by cdFundamentacaoLegal"

        supConsultaTabela("", Nothing)

        If glbItemSelect <> "" Then
            mskCdFundamentacao.Text = CStr(glbItemSelect)
            glfDsFundamentacao = BuscaDescricao("FundamentacaoLegal", mskCdFundamentacao.Text, "CdFundamentacaoLegal", "DsFundamentacaoLegal", "")
            txtDsDocumento.Text = glfDsFundamentacao
            glbItemSelect = VB6VariantMethods.Null6
            supVoltaCampo(mskCdFundamentacao)
        Else
            supVoltaCampo(mskCdFundamentacao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
        Exit Sub

    End Sub

End Class
