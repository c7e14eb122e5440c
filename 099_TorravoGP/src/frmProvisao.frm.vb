' Sets up and supports a provision run inside the clrProvisao controller. Form_Load fills in the
' selection dates and reads the provision start date and a flag from InstalacaoProvisao. It then
' creates the two period tables and generates the month calendar. Unless the run was cancelled, it
' also empties CritProv.txt and loads the pay-item array. cmdSeleciona_Click lets the user change
' the selection and copies its dates back into the masks, and VerificaCriticas prints whatever
' lines CritProv.txt holds as a report. FormulaINSS works from the current sncFuncionario record
' and leaves its results in module-level fields rather than returning them.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrProvisao
    Inherits SULibrary.SUControlador

'--------------------------------------------------------------------------------
' Programa..: LocProvisao
'--------------------------------------------------------------------------------
' Objetivo..: Calcula as Provisões do Dissídio, Férias e 13o Salário
' Alterações: 05/06/2004 - Tratamento para verificar se deverá calcular férias
'             ou 13o Salário
'--------------------------------------------------------------------------------


'----------------------------------------------------------------------------------------------------
' Objetivo: Variáveis específicas do Form
'----------------------------------------------------------------------------------------------------

    '-> Seleção de Funcionários

Private Sub cmdSeleciona_Click()

    Try

        ' Sets which filters the selection screen offers: dismissed staff, employment situation,
        ' the other screens and the from/to dates are shown, while the cession and function
        ' filters are hidden.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
        dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

        ' The screen edits dadosSelecaoFuncionario in place, so the dates are read back only after
        ' Show returns and the masks then show the user's choice.
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        ' Only month and year are shown, so a chosen range of 15/03/2004 to 20/05/2004 appears as
        ' 03/2004 and 05/2004.
        mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
        mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

    Catch ex As Exception
        ' Any failure, including one raised inside the selection screen, goes to the shared
        ' handler along with the VB error object.
        supTrataErro(Err, Nothing)
    End Try

End Sub

''' <summary>
''' Issues CREATE TABLE for the two provision tables through the generic recordset helper. The
''' result of each call is not acted on, so loading goes on whether or not a table was created, for
''' example when it already exists.
''' </summary>
Private Sub CriaTabelas()

    '-> Periodo13sAquisicaoProvisao
    glbSQL = " CREATE TABLE [Periodo13sAquisicaoProvisao] ("
    ' One row per employee, contract, 13th-salary year and provision date, so a new provision date
    ' adds a row instead of replacing the earlier one.
    glbSQL = glbSQL & " [cdMatricula] [int] NOT NULL ,"
    glbSQL = glbSQL & " [sqContrato] [smallint] NOT NULL ,"
    glbSQL = glbSQL & " [nrAnoPeriodo] [smallint] NOT NULL ,"
    glbSQL = glbSQL & " [dtProvisao] [datetime] NOT NULL ,"
    glbSQL = glbSQL & " [dtInicioPeriodo] [datetime] NULL ,"
    glbSQL = glbSQL & " [dtFimPeriodo] [datetime] NULL ,"
    glbSQL = glbSQL & " [nrAvosPeriodo] [float] NULL ,"
    glbSQL = glbSQL & " [nrAvosTrabalhados] [float] NULL ,"
    glbSQL = glbSQL & " [nrAvosComplemento] [float] NULL ,"
    glbSQL = glbSQL & " [nrAvosPerdidos] [float] NULL ,"
    glbSQL = glbSQL & " [nrAvosAbonados] [float] NULL ,"
    glbSQL = glbSQL & " [vlBase13s] [float] NULL ,"
    glbSQL = glbSQL & " [vlBase13sMedia] [float] NULL ,"
    glbSQL = glbSQL & " [vl13sPago] [float] NULL ,"
    glbSQL = glbSQL & " [vl13sPagoMedia] [float] NULL ,"
    ' Each provision amount is a triple of base, FGTS and INSS columns, grouped as Trab, Pago and
    ' Perd with Adq, Ant and Mes variants, plus an Ajuste triple. Keep the triples together when
    ' adding columns.
    glbSQL = glbSQL & " [vlProv13sTrabAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sTrabMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPagoMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProv13sPerdMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProv13s] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProv13sFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProv13sINSS] [float] NULL ,"
    ' The clustered primary key makes a second row for the same employee, contract, year and
    ' provision date fail instead of creating a duplicate.
    glbSQL = glbSQL & " CONSTRAINT [PK_Periodo13sAquisicaoProvisao] PRIMARY KEY  CLUSTERED"
    glbSQL = glbSQL & " (cdMatricula,sqContrato,nrAnoPeriodo,dtProvisao)  ON [PRIMARY]) ON [PRIMARY] "
    ' The empty If means a failure here is neither reported nor prevents the second table from
    ' being attempted.
    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snStatic, glbPlataforma) Then
    End If


    '-> PeriodoAquisicaoProvisao
    glbSQL = " CREATE TABLE [PeriodoAquisicaoProvisao] ("
    glbSQL = glbSQL & " [cdMatricula] [int] NOT NULL ,"
    glbSQL = glbSQL & " [sqContrato] [smallint] NOT NULL ,"
    ' Vacation periods are also keyed by period number and start date, so two acquisition periods
    ' of one contract on the same provision date stay distinct.
    glbSQL = glbSQL & " [nrPeriodo] [smallint] NOT NULL ,"
    glbSQL = glbSQL & " [dtInicioPeriodo] [datetime] NOT NULL ,"
    glbSQL = glbSQL & " [dtProvisao] [datetime] NOT NULL ,"
    glbSQL = glbSQL & " [dtFimPeriodo] [datetime] NULL ,"
    glbSQL = glbSQL & " [dtInicioSuspensao] [datetime] NULL ,"
    glbSQL = glbSQL & " [dtFimSuspensao] [datetime] NULL ,"
    glbSQL = glbSQL & " [nrDiasFeriasDireito] [smallint] NULL ,"
    glbSQL = glbSQL & " [nrDiasAdquiridos] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasAusencia] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasPerdAusencia] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasPerdAusenAbonado] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasAfastamento] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasPerdAfastamento] [float] NULL ,"
    glbSQL = glbSQL & " [nrDiasPerdAfastAbonado] [float] NULL ,"
    glbSQL = glbSQL & " [vlBaseFerias] [float] NULL ,"
    glbSQL = glbSQL & " [vlBaseFeriasMedia] [float] NULL ,"
    glbSQL = glbSQL & " [vlBaseFerias1Terco] [float] NULL ,"
    glbSQL = glbSQL & " [vlBaseMedia1Terco] [float] NULL ,"
    glbSQL = glbSQL & " [vlFeriasPago] [float] NULL ,"
    glbSQL = glbSQL & " [vlFeriasPagoMedia] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvferMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvferMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvferMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPagoMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAnt] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAntFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAntINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAdq] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAdqFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdAdqINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdMes] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdMesFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlProvFerPerdMesINSS] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProvFer] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProvFerFGTS] [float] NULL ,"
    glbSQL = glbSQL & " [vlAjusteProvFerINSS] [float] NULL ,"
    glbSQL = glbSQL & " CONSTRAINT [PK_PeriodoAquisicaoProvisao] PRIMARY KEY  CLUSTERED"
    glbSQL = glbSQL & " (cdMatricula,sqContrato,nrPeriodo,dtInicioPeriodo,dtProvisao)  ON [PRIMARY]) ON [PRIMARY]"
    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snStatic, glbPlataforma) Then
    End If


End Sub

Public Sub Form_Load()

    Try

        ajustaPropriedadesPadrao(Form)

        ' Both masks start at the reference month. They are overwritten below when a cancelled run
        ' left a selection to show again.
        mskDtDe.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
        mskdtAte.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

        LocCalculando = False

        ' When the previous run was not cancelled, only empty selection dates are filled in.
        ' Existing ones are kept, but the masks still show the reference month.
        If Not glbRelatorioCancelado Then

            If dadosSelecaoFuncionario.dtDe = "" Then
                dadosSelecaoFuncionario.dtDe = glbDtRef
            End If
            If dadosSelecaoFuncionario.dtAte = "" Then
                ' Gives the last day of the reference month by adding one month and then
                ' subtracting one day: for a reference of 01/03/2004, 01/04/2004 becomes
                ' 31/03/2004.
                dadosSelecaoFuncionario.dtAte = DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef))
            End If

        Else

            ' After a cancelled run, the earlier selection is shown again instead of the reference
            ' month.
            mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        End If

        ' Busca Data de Inicio da Provisao
        glbSQL = "Select * from InstalacaoProvisao"
        ' If this query fails, the whole load stops here, before the tables, calendar or critique
        ' file are prepared.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snForwardOnly, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            supSMsgBox("Falta informar Instalação da Provisão.", vbExclamation)
            ' Ctrl+F4 is queued without waiting, so the rest of Form_Load still runs before the
            ' window closes. The provision start date then keeps whatever value it already had.
            SendKeys("^{F4}", False)
        Else
            ' Only the first row of InstalacaoProvisao is used.
            LocdtInicioProvisao = glbSnapShot("dtInicioProvisao").Value
            locInConsMesFerias = glbSnapShot("IdNaoConsMesFerias").Value
        End If
        glbSnapShot.Close()


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        '-> Cria as tabelas necessárias ao programa
        CriaTabelas()

        '-> Gera o período de meses incluídos no processamento
        Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

        Dim numArquivo As Short

        ' FreeFile picks a file number not currently in use, so the critique file does not collide
        ' with other open files.
        numArquivo = FreeFile6(0)

        If Not glbRelatorioCancelado Then
            ' Output mode creates or empties CritProv.txt in the company directory, which discards
            ' critiques left over from an earlier run.
            FileOpen6(numArquivo, RetornaDiretorioEmpresa() & "\CritProv.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            CarregaArrayVerba()

        End If

        ' The file is closed in both branches, right after the pay-item array is loaded.
        FileClose6(numArquivo)

        ' Reached only on the success path; an error jumps to the Catch and skips this line.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch ex As Exception
        supTrataErro(Err, Nothing)
    End Try

End Sub

Public Sub VerificaCriticas()

    Dim ValorLidoAnterior As String
    Dim ValorLido As String

    ' Nothing is printed when the critique file is empty.
    If FileLen(RetornaDiretorioEmpresa() & "\CritProv.txt") > 0 Then

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        FileOpen6(1, RetornaDiretorioEmpresa() & "\CritProv.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        supParametrosConfiguracaoRelatorio("C", 0, "CritProv.rel", -1, -1, 1)
        ' The header goes in as <@...@> delimited fields: company name, report title, reference
        ' month and a blank field. The body is printed only if initialisation succeeds.
        If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & _
                       "<@" & "Críticas Provisão " & "@>" & _
                       "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) Then

            While Not EOF6(1)
                ValorLido = FileLineInput6(1)
                ' Only the line just before is remembered, so consecutive duplicates print once:
                ' lines A, A, B, A print as A, B, A.
                If ValorLidoAnterior <> ValorLido Then
                    ValorLidoAnterior = ValorLido
                    supImprimeLinha(ValorLido, "")
                End If
            End While
            supFinalizaRelatorio(Nothing)
        End If

        ' The file is closed even when the report could not be initialised.
        FileClose6(1)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End If
End Sub

'----------------------------------------------------------------------------------------------------
' Fórmula INSS
'----------------------------------------------------------------------------------------------------
Private Sub FormulaINSS(PTipo, PData)

    Dim locdtInicio As String
    Dim locdtFim As String

    ' Both results are reset on every call, so when no branch applies they are zero rather than
    ' left over from the previous employee.
    locInssEmpresaMesPago = 0
    locINSSEmpresaProv = 0

    ' Types E, T and 2 add up the employer share of each active pension fund. Types C, T, 1 and 2
    ' then compute the employer INSS rate, so types T and 2 run both blocks.
    If (sncFuncionario("TpInss").Value = "E") Or (sncFuncionario("TpInss").Value = "T") Or _
       (sncFuncionario("TpInss").Value = "2") Then

        ' Selects funds of plan type 1 with a positive code whose history has no end date or ends
        ' on or after PData. The #mm/dd/yyyy# literals follow Jet/Access date syntax.
        glbSQL = "Select TipoFundoPrevidencia.* From HistoricoFundoPrevidencia,TipoFundoPrevidencia "
        glbSQL = glbSQL & " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "    and sqContrato =" & sncFuncionario("sqContrato").Value & ")"
        glbSQL = glbSQL & "   and (TipoFundoPrevidencia.cdFundoPrevidencia > 0)"
        glbSQL = glbSQL & "   and (dtFim >= #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "    or  dtFim is null)"
        glbSQL = glbSQL & " and HistoricoFundoPrevidencia.cdFundoPrevidencia = TipoFundoPrevidencia.cdFundoPrevidencia"
        glbSQL = glbSQL & "  and tipofundoprevidencia.cdtipoplano = 1 "
        glbSQL = glbSQL & " ORDER BY TipoFundoPrevidencia.cdFundoPrevidencia"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snForwardOnly, glbPlataforma, snpWork2) Then Exit Sub

        Do While Not snpWork2.EOF
            ' For each fund, adds the ficha value of its cdVerbaDescEmpFolFer item, keyed by "01/"
            ' plus PData's month and year; PData 15/03/2004 gives "01/03/2004".
            locINSSEmpresaProv = locINSSEmpresaProv + BuscaValorFicha("B", "VC", sncFuncionario("cdMatricula").Value, sncFuncionario("sqContrato").Value, "01/" & Format6(PData, "mm/yyyy", 0, 0), 9, 1, snpWork2("cdVerbaDescEmpFolFer").Value, " ")

            snpWork2.MoveNext()
        Loop
        snpWork2.Close()

    End If

    If (sncFuncionario("TpInss").Value = "C") Or (sncFuncionario("TpInss").Value = "T") Or _
       (sncFuncionario("TpInss").Value = "1") Or (sncFuncionario("TpInss").Value = "2") Then

        ' Zero means no cession entity. It is replaced only when the employee has a cession end
        ' date and a cession record overlaps the month.
        loccdInstalacaoFPAS = 0
        If IsDate6(sncFuncionario("dtFimCedencia").Value) Then

            ' The window runs from PData to one day before the same day of the next month. PData
            ' 01/03/2004 gives 03/01/2004 to 03/31/2004 in query format.
            locdtInicio = Format6(PData, "mm/dd/yyyy", 0, 0)
            locdtFim = Format6(DateAdd6("d", -1, DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0)

            glbSQL = "Select * from HistoricoCedencia"
            glbSQL = glbSQL & " Where HistoricoCedencia.CdMatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " and HistoricoCedencia.sqContrato = " & sncFuncionario("sqContrato").Value
            ' The four alternatives accept any cession that starts in the window, ends in it, is
            ' open-ended and started by its end, or spans it entirely.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between  #" & locdtInicio & "# and #" & locdtFim & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between  #" & locdtInicio & "# and #" & locdtFim & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <=  #" & locdtFim & "#)"
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >=  #" & locdtInicio & "# and HistoricoCedencia.DtInicio <= #" & locdtFim & "#))"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snForwardOnly, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then
                ' Only the entity of the first matching cession is used.
                loccdInstalacaoFPAS = glbSnapShot("cdEntidade").Value
            End If
            glbSnapShot.Close()

        End If

        ' The three rates are fetched only when the FPAS installation differs from the one seen on
        ' the previous call. Consecutive employees with the same code therefore reuse the values
        ' already held in module fields.
        If loccdInstalacaoFPASAux <> loccdInstalacaoFPAS Then

            loccdInstalacaoFPASAux = loccdInstalacaoFPAS

            ' The three calls differ only in the fourth argument, "1", "2" or "3", and each result
            ' goes to its own field for the given installation.
            locInssEmpresa = FunInssEmpresaSatTerceiros("N", _
                                                        0, _
                                                        0, _
                                                        "1", _
                                                        loccdInstalacaoFPAS)

            locSatEmpresa = FunInssEmpresaSatTerceiros("N", _
                                                       0, _
                                                       0, _
                                                       "2", _
                                                       loccdInstalacaoFPAS)

            locInssEmpSConvenio = FunInssEmpresaSatTerceiros("N", _
                                                        0, _
                                                        0, _
                                                        "3", _
                                                        loccdInstalacaoFPAS)


        End If


        ' With tpFGTS "T", the SAT and no-agreement rates are halved, so 3 becomes 1.5. In that
        ' branch, locInssComConvenio is not reassigned and keeps its earlier value.
        If sncFuncionario("tpFGTS").Value = "T" Then
            locInssEmpresaSat = locSatEmpresa / 2
            locInssSemConvenio = locInssEmpSConvenio / 2
        Else
            locInssEmpresaSat = locSatEmpresa
            locInssComConvenio = locInssEmpCConvenio
            locInssSemConvenio = locInssEmpSConvenio
        End If

        ' For types T and 2, this assignment replaces the pension-fund total built above with the
        ' sum of rates, which also adds the employee's own pcSAT.
        locINSSEmpresaProv = locInssEmpresa + locInssEmpresaSat + sncFuncionario("pcSAT").Value + locInssComConvenio + locInssSemConvenio

    End If

    ' Only type 2 computes the month's paid amount; other types leave locInssEmpresaMesPago at
    ' zero.
    If PTipo = 2 Then
        ' LocVl3159 is used as the base when it is positive; otherwise the base is paid vacation
        ' plus its average.
        If LocVl3159 > 0 Then
            locInssEmpresaMesPago = LocVl3159
        Else
            locInssEmpresaMesPago = LocVlFeriasPago + LocVlFeriasPagoMedia
        End If

        If IsDate6(sncFuncionario("dtTransfOrigem").Value) Then
            ' For a transferred employee with origin service "L" whose base came from LocVl3159,
            ' the routine exits and leaves the unscaled base in locInssEmpresaMesPago.
            If (sncFuncionario("inServicoOrigem").Value = "L") And (locInssEmpresaMesPago = LocVl3159) Then Exit Sub
            ' Applies the rate as a percentage rounded to two places: a base of 1000 at a rate of
            ' 27.8 gives 278.00.
            locInssEmpresaMesPago = funFormataValor((locInssEmpresaMesPago / 100) * locINSSEmpresaProv, 2)
        Else
            ' Same formula as the transfer branch; only the early exit above makes the two differ.
            locInssEmpresaMesPago = funFormataValor((locInssEmpresaMesPago / 100) * locINSSEmpresaProv, 2)
        End If

    End If

End Sub

End Class
