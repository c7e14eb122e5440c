' Collects a management unit code and a month of the movement year, then builds and shows a report
' of revenue collected in that month and from the start of the year up to it, grouped by revenue
' nature. The Limpa handler fills in the defaults. The Leave and spinner handlers keep the month
' and unit values valid. The Imprime handler logs the request, may swap the database globals, and
' runs the report pipeline: progress window, report creation and variables, published parameters,
' data container, then either display or a no-records message. The pipeline steps pass the
' empty-data result to each other through locBoolGeraRelatorio.
Imports SULibrary
Imports SULIB = SULibrary.modSULIB
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class frmTributosArrecTCUIncisoI

    ''' <summary>
    ''' Receives the period text at print time: the month name from funMesExtenso, then " de ", then
    ''' the year of glbDtMovimento.
    ''' </summary>
    Dim locExercicio As New VB6FixedString(18)
    ''' <summary>
    ''' Written by subAdicionarContainerStimusoft and read afterwards by
    ''' subImprimeTributosStimulSoft, which shows the report when it is True and the no-records
    ''' message when it is False.
    ''' </summary>
    Dim locBoolGeraRelatorio As Boolean = True

    ''' <summary>
    ''' Holds the report code. It stays 0 until the Limpa handler sets it to 250, the same code
    ''' later passed to fugCreateDevReport.
    ''' </summary>
    Dim loccdRelatorio As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

    ''' <summary>
    ''' Clears the report globals first, then sets the report code and title number, so the
    ''' configuration dialog opened below sees those values; it is limited to picking a single
    ''' month.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        subLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        glbnrTitulo1 = 88

        Dim frmConfig As clrConfiguracaoRelatorio = SULIB.supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()

        frmConfig.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico

        SULIB.supAbreFormModal(frmConfig, "", True)

        SULIB.supVoltaCampo(mskdtMesInicial)

    End Sub

    ''' <summary>
    ''' The form is not cleared here; the "#LIMPAR#" tag makes the first Paint do it, once the form
    ''' is on screen.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        SULIB.supAtribuiPermissaoBotoes(Me)

        SULIB.supCentralizaForm(Me)

        SULIB.supTornaLabelTransparente(Me)

        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        ' The tag is emptied before clearing, so later repaints skip this block and clear the form
        ' only once.
        If Me.Tag.ToString = "#LIMPAR#" Then

            Me.Tag = ""

            SULIB.supLimpaForm(Me)

            Me.KeyPreview = True

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' When glbChamadoIGcetil is set, closing this form also sends Alt+F4 to the active window.
        If glbChamadoIGcetil Then

            SendKeys("%{F4}", False)

        End If

    End Sub

    ''' <summary>
    ''' A glbPermissaoUG of 9999 means no restriction; any other value limits the lookup to that
    ''' single unit through glbWhere.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG <> 9999 Then

            glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "

        End If

        funConsultaTabela("UnidadeGestora", True)

        If glbItemSelect <> "" Then

            mskcdUG.Text = glbItemSelect

            ' Left-pads the chosen code with zeros to four characters, e.g. "12" gets String6(2,
            ' "0") in front and becomes "0012".
            mskcdUG.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)

            glbItemSelect = VB6VariantMethods.Null6

            ' The Tab moves focus out of the field, which fires mskcdUG_Leave and validates the
            ' selected code.
            SendKeys("{TAB}", False)

        End If

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' An empty field falls back to glbCdUgCriacao; the value is then normalised to four
        ' digits, e.g. "7" becomes "0007".
        If supValidaCampo(mskcdUG) Then

            If Trim(mskcdUG.Text) = "" Then

                mskcdUG.Text = glbCdUgCriacao

            End If

            mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)

            lbldsUnidadeGestora.Caption = funBuscaUG(Convert.ToInt16(mskcdUG.Text), True, "")

            ' An empty description means funBuscaUG found no such unit, so focus goes back to the
            ' field; a restricted user must also enter exactly the permitted code.
            If lbldsUnidadeGestora.Caption = "" Then

                SULIB.supVoltaCampo(mskcdUG)

            ElseIf glbPermissaoUG <> 9999 Then

                If Val(mskcdUG.Text) <> glbPermissaoUG Then

                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)

                    SULIB.supVoltaCampo(mskcdUG)

                End If

            End If
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        mskdtMesInicial.Text = mskdtMesInicial.Text

        If supValidaCampo(mskdtMesInicial) Then

            If supCampoPreenchido(mskdtMesInicial) Then

                ' The month must be at most 12 and no later than the movement month; e.g. with
                ' glbDtMovimento in May, entering 7 is rejected. A valid month updates the label
                ' to show its name and the movement year.
                If Val(mskdtMesInicial.Text) > 12 Then

                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)

                    SULIB.supVoltaCampo(mskdtMesInicial)

                ElseIf Val(mskdtMesInicial.Text) > Month(glbDtMovimento) Then

                    supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation)

                    SULIB.supVoltaCampo(mskdtMesInicial)

                Else

                    lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)

                End If

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Convert.ToInt16 throws if the month field holds no number.
        locExercicio.Value = Trim(funMesExtenso(Convert.ToInt16(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)

        ' For this entry system the database globals are pointed at the CP set before logging and
        ' printing; the block further down repoints them at the IA set.
        If SISTEMA_ENTRADA = "IAcetil" Then

            glbDatabase = glbDatabaseCP

            glbNomeDatabase = glbNomeDataBaseCP

            glbDataBaseODBC = glbDataBaseCPODBC

        End If

        ' An empty unit field prints for the creation unit and uses its stored description.
        If mskcdUG.Text = "" Then

            mskcdUG.Text = glbCdUgCriacao

            lbldsUnidadeGestora.Caption = glbdsUGCriacao

        End If

        glbFuncao = Me.Caption

        glbServico = "Relatório: " & mskdtMesInicial.Text

        ' The report runs only when the consultation log entry is written. Imprime then stays
        ' disabled until the Limpa handler enables it again.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            sbbButtonBar.ButtonEnabled("Imprime") = False

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrowHourglass

            subImprimeTributosStimulSoft()

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            supLimpaForm(Me)

            If SISTEMA_ENTRADA = "IAcetil" Then

                glbDatabase = glbDataBaseIA

                glbNomeDatabase = glbNomeDataBaseIA

                glbDataBaseODBC = glbDataBaseIAODBC

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Institution type 1 defaults to unit "9999", which the query treats as every unit. A
        ' restricted permission then overrides the default with the permitted unit and its
        ' description.
        loccdRelatorio = 250

        sbbButtonBar.ButtonEnabled("Imprime") = True

        If glbTipoInstituicao = 1 Then

            mskcdUG.Text = "9999"

        Else

            mskcdUG.Text = glbCdUgCriacao

        End If

        lbldsUnidadeGestora.Caption = funBuscaUG(Convert.ToInt16(mskcdUG.Text), True, "")

        If glbPermissaoUG <> 9999 Then

            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)

            lbldsUnidadeGestora.Caption = glbdsPermissaoUG

        End If

        ' The month defaults to the movement month, so the Leave check against that month passes
        ' at once.
        mskdtMesInicial.Text = Month(glbDtMovimento.ToString)

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text.ToString))) & " de " & Year(glbDtMovimento)

        SULIB.supVoltaCampo(mskdtMesInicial)

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            ' Only the "Configura" event is handled; any exception it raises is shown as a
            ' translated error message.
            Select Case parEvento

                Case "Configura"

                    cmdConfigura_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        ' A value above 12 is pulled back to 12; otherwise the month drops by one but stops at 1,
        ' e.g. 1 stays 1.
        If Val(mskdtMesInicial.Text) > 12 Then

            mskdtMesInicial.Text = "12"

        ElseIf Val(mskdtMesInicial.Text) > 1 Then

            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1

        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)

    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        ' Increments the month but stops at 12; the label is refreshed either way.
        If Val(mskdtMesInicial.Text) < 12 Then

            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1

        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento)

    End Sub

    ''' <summary>
    ''' Returns one row per parent revenue nature, holding the chosen month's total and the
    ''' year-to-date total as formatted strings. It returns Nothing when the query fails.
    ''' </summary>
    Private Function funGeraListaTCUInciso1() As clsContainer

        Dim datRecordset As DAORecordset
        Dim objTable = New clsContainer

        Dim strSQL As String = ""

        strSQL = "SELECT "
        strSQL += "     cdNaturezaReceita"
        strSQL += "     ,dsNaturezaReceita"
        strSQL += "     ,Nivel.nrNivel"
        strSQL += "     ,SUM(vlPeriodo) vlPeriodo"
        strSQL += "     ,SUM(vlAno) vlAno"
        strSQL += " FROM "
        strSQL += "     DATAVIEW_NATUREZA_RECEITA NaturezaReceitaPai"
        ' glbPrefixoPPA is put in front of the PPA database name; the hierarchy join lets each
        ' parent nature collect the totals of the natures under it.
        strSQL += "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON (NaturezaReceitaPai.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai)"
        strSQL += "     INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAnaturezareceitanivel Nivel ON (NaturezaReceitaPai.idNaturezaReceitaNivel = Nivel.idNaturezaReceitaNivel)"
        strSQL += "     INNER JOIN ( "
        strSQL += "               SELECT Receita.idNaturezaReceita, "
        ' In one pass, the month's amount counts only rows whose dtMesMovimento equals the chosen
        ' month, and the year amount counts every row up to and including that month.
        strSQL += "                      SUM(CASE WHEN dtMesMovimento  = " & Val(mskdtMesInicial.Text) & " THEN vlReceitaArrecadada ELSE 0 END) As VlPeriodo "
        strSQL += "                      ,SUM(CASE WHEN dtMesMovimento <= " & Val(mskdtMesInicial.Text) & " THEN vlReceitaArrecadada ELSE 0 END) AS VlAno "
        strSQL += "                 FROM DATAVIEW_RECEITA Receita, SaldoReceita "
        ' Unit 9998 adds the UnidadeGestora table and keeps institution types 1, 2 and 7. Unit
        ' 9999 adds no unit filter. Any other code filters on that unit, e.g. "0012" adds "= 12".
        If Val(mskcdUG.Text) = 9998 Then
            strSQL += ", UnidadeGestora "
        End If
        strSQL += "  WHERE Receita.cdReceita = SaldoReceita.cdReceita "
        ' Keeps only natures whose first code character is 1 and whose third character is below 3.
        strSQL += "        AND SUBSTRING(cdNaturezaReceita, 1, 1) = 1 AND SUBSTRING(cdNaturezaReceita, 3, 1) < 3 "
        strSQL += "        AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "

        If Val(mskcdUG.Text) = 9998 Then
            'SubDivisão Regional de Administração
            strSQL += " AND SaldoReceita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            strSQL += " AND idTipoInstituicao IN (1,2,7) "
        ElseIf Val(mskcdUG.Text) <> 9999 Then
            strSQL += " AND Receita.cdUnidadeGestora = " & Val(mskcdUG.Text)
        End If

        strSQL += " GROUP BY Receita.idNaturezaReceita "
        ' A nature is kept if either total is positive, e.g. for month 3, a nature with receipts
        ' only in February has a month total of 0 but is kept for its year total.
        strSQL += " HAVING SUM (CASE WHEN dtMesMovimento  = " & Val(mskdtMesInicial.Text) & " THEN vlReceitaArrecadada ELSE 0 END) > 0"
        strSQL += "     OR SUM (CASE WHEN dtMesMovimento <= " & Val(mskdtMesInicial.Text) & " THEN vlReceitaArrecadada ELSE 0 END) > 0"
        strSQL += " ) Movimentacao ON (Movimentacao.idNaturezaReceita = Hierarquia.idNaturezaReceita)"
        strSQL += " GROUP BY cdNaturezaReceita, dsNaturezaReceita, Nivel.nrNivel"
        strSQL += " ORDER BY cdNaturezaReceita"

        If Not supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, datRecordset) Then

            funGeraListaTCUInciso1 = Nothing

        Else

            ' All four fields are strings; the amounts are pre-formatted with group separators and
            ' two decimals, so the report gets display text rather than numbers.
            objTable.AddField("cdNaturezaReceita", enuContainerDataType.enuContDataTypeString)
            objTable.AddField("dsNaturezaReceita", enuContainerDataType.enuContDataTypeString)
            objTable.AddField("vlMes", enuContainerDataType.enuContDataTypeString)
            objTable.AddField("vlAno", enuContainerDataType.enuContDataTypeString)

            While Not datRecordset.EOF

                objTable.Insert()

                objTable.FieldByName("cdNaturezaReceita").AsString = datRecordset("cdNaturezaReceita").Value
                objTable.FieldByName("dsNaturezaReceita").AsString = datRecordset("dsNaturezaReceita").Value
                objTable.FieldByName("vlMes").AsString = VB6Methods.Format6(datRecordset("vlPeriodo").Value, "#,###,###,###,##0.00", 0, 0)
                objTable.FieldByName("vlAno").AsString = VB6Methods.Format6(datRecordset("vlAno").Value, "#,###,###,###,##0.00", 0, 0)

                datRecordset.MoveNext()

            End While

            datRecordset.Close()

            objTable.Name = "ExecucaoTCUInciso1"

            funGeraListaTCUInciso1 = objTable

        End If

    End Function

    ''' <summary>
    ''' Report configuration must run first: it replaces objRelatorio through ByRef with the
    ''' instance built by fugCreateDevReport, and the later steps work on that replacement.
    ''' </summary>
    Private Sub subImprimeTributosStimulSoft()

        Dim objBarraProgresso As New clsProgresso
        Dim objRelatorio As New clsRelatorioDesenvolvimento

        subInicializarBarraProgresso(objBarraProgresso)
        subConfigurarParametrosRelatorio(objRelatorio)
        subPublicaTB(objRelatorio)
        subAdicionarContainerStimusoft(objRelatorio)
        subFinalizarBarraProgresso(objBarraProgresso)


        If locBoolGeraRelatorio = False Then
            supSMsgBox("M1950 - Não existem registros a serem impressos!", vbInformation)
        Else
            objRelatorio.MostraRelatorio()
        End If

    End Sub

    ''' <summary>
    ''' The progress window offers no cancel button, and the report steps below do not read it.
    ''' </summary>
    Private Sub subInicializarBarraProgresso(ByVal parBarraProgresso As clsProgresso)

        If parBarraProgresso IsNot Nothing Then
            With parBarraProgresso
                .BotaoCancela = False
                .TipoImagem = enuImagemProgresso.Random
                .Titulo = "Aguarde"
                .Mensagem(1) = "Carregando Dados..."
                .MostraJanela()
            End With
        End If
    End Sub

    Private Sub subFinalizarBarraProgresso(ByVal parBarraProgresso As clsProgresso)
        If parBarraProgresso IsNot Nothing Then
            parBarraProgresso.EscondeJanela()
        End If
    End Sub

    Private Sub subConfigurarParametrosRelatorio(ByRef parRelatorio As clsRelatorioDesenvolvimento)
        ' Both dates use glbExercicio as the year and the chosen month, e.g. month 2 gives the
        ' first of February and fugRetornaUltimoDiaMes's last day of February.
        Dim datInicial As New Date(glbExercicio, mskdtMesInicial.Text, "01")
        Dim datFinal As Date = fugRetornaUltimoDiaMes(New Date(glbExercicio, mskdtMesInicial.Text, "01"))

        parRelatorio = fugCreateDevReport(250, "TributosArrecTCUIncisoI.mrt", mskcdUG.Text, datInicial, datFinal, "", enuOrientacao.Retrato, False, 0, 0, #12/30/1899#)

        ' The report variables are set only when FugPublicarAssinantesRelatorio returns True.
        ' dsPeriodo takes its year from glbDtMovimento, not glbExercicio.
        If FugPublicarAssinantesRelatorio(parRelatorio, 250, mskcdUG.Text, "") Then

            parRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            parRelatorio.ConfiguraVariavel("nmEstadoPrefeitura", glbnmEstado)

            parRelatorio.ConfiguraVariavel("dsUnidadeGestora", funBuscaUG(CInt(mskcdUG.Text), False, ""))
            parRelatorio.ConfiguraVariavel("dsPeriodo", Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " de " & Year(glbDtMovimento))

            parRelatorio.ConfiguraVariavel("nrPaginaInicial", "1")

            parRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

        End If
    End Sub

    Private Sub subAdicionarContainerStimusoft(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        ' The container is attached before the emptiness check, so the report receives it even
        ' when it has no rows.
        Dim objTable = funGeraListaTCUInciso1()

        parRelatorio.AdicionaContainer("XML_ExecucaoTCUInciso1", objTable)

        ' The flag is reset to True on every run, so an earlier empty result does not block a
        ' later print.
        locBoolGeraRelatorio = True

        If objTable.EOF Then
            locBoolGeraRelatorio = False
        End If


    End Sub

    Private Sub subPublicaTB(ByRef parRelatorio As clsRelatorioDesenvolvimento)

        ' The period here comes from the helpers that take only the month number, unlike the
        ' explicit glbExercicio dates in subConfigurarParametrosRelatorio.
        Dim datInicial As Date = fugRetornaPrimeiroDiadoMes(CInt(mskdtMesInicial.Text))
        Dim datFinal As Date = fugRetornaUltimoDiadoMes(CInt(mskdtMesInicial.Text))

        Dim strCodigo As String

        ' The string returned by fugPublicaTB, built from the exercise, the fixed arguments 4, 2
        ' and 1, the month range and the unit code, becomes the report's Parametros.
        strCodigo = fugPublicaTB(strCodigo, glbExercicio, 4, 2, 1, datInicial, datFinal, mskcdUG.Text)
        parRelatorio.Parametros = strCodigo
    End Sub

End Class
