' Copies the amounts of a chosen payroll item (verba) in FichaFinanceira into item 1189 dated one
' month earlier, for each employee picked on a selection screen. Form_Load fills the
' calculation-type combo and sets the default selection and period. The Leave handlers capture the
' item code and the calculation type. The button bar routes "Executa" to Executa, which wraps
' Atualiza with the hourglass and progress panel. Atualiza checks the period against GlbDtNBCASP,
' lists the employees, and for each one deletes the earlier 1189 rows before inserting the shifted
' copies.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrBac0031D
    Inherits SUControlador

    ''' <summary>
    ''' Employee filter and period (dtDe/dtAte) shared by the selection screen, Form_Load defaults
    ''' and the SQL built in Atualiza.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Numeric calculation type taken from the combo in cboTpCalculo_Leave; it filters both the
    ''' delete and the select in Atualiza, so the source and target rows share one type.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim x As Short
    Dim LocTabelaVerbas() As typQualquer
    Dim locPeriodo() As typQualquer
    Dim LocDtInicio As String = ""
    Dim LocDtFim As String = ""

    Public WithEvents mskcdVerba As ISUMask
    Public WithEvents pnlAviso As SUSSPanel
    Public WithEvents cmdCancelaProcesso As ISUCommandButton
    Public WithEvents cboTpCalculo As ISUComboBox
    Public WithEvents sbbButtonBar As ISUButtonBar

    Private Sub Atualiza()
        Dim locRstFolha As DAORecordset
        Dim LocRstFicha As DAORecordset
        On Error GoTo TrataErro

        Dim locQtRegistro = 0

        If mskcdVerba.Text = "" Then
            Call supSMsgBox("Informe o Código da Verba.", 48)
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        End If

        ' Runs before the checks below, which compare the period with GlbDtNBCASP.
        Call subBuscaDtNbcasp()

        ' The year test rejects any period reaching past the NBCASP year. The yyyymm test then
        ' compares fixed-width strings, which sort like the dates they hold. With NBCASP in
        ' 03/2015, an end of 02/2015 passes ("201502" < "201503"), while an end of 03/2015 is
        ' rejected, because equality fails too.
        If Year(dadosSelecaoFuncionario.dtDe) > Year(GlbDtNBCASP) Or Year(dadosSelecaoFuncionario.dtAte) > Year(GlbDtNBCASP) Then
            Call supSMsgBox("Período deve ser menor ou igual a data da NBCASP (" & VB6Methods.Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", 48)
            Call supVoltaCampo(mskcdVerba)
            Exit Sub
        Else
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0) >= VB6Methods.Format6(GlbDtNBCASP, "yyyymm", 0, 0) Then
                Call supSMsgBox("Período deve ser menor ou igual a data da NBCASP (" & VB6Methods.Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", 48)
                Call supVoltaCampo(mskcdVerba)
                Exit Sub
            End If
        End If

        If supAmbienteDesktop() Then pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True

        Dim cComp = "Funcionario"

        ' A temporary work table is used only when the end month differs from glbDtRef or the
        ' cedencia/função filters are on, and the filter option is not "T". Its name gets a
        ' six-digit suffix built from Timer6, so that one run's table is distinct from another's.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
           dadosSelecaoFuncionario.inCedencia Or _
           dadosSelecaoFuncionario.inFuncao Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                cComp = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(cComp, Me.dadosSelecaoFuncionario, False, False, False)
            End If
        End If

        glbSQL = "Select cdMatricula,sqContrato,nmFuncionario,cdFilial"
        glbSQL = glbSQL & " from Funcionario, Pessoa"
        glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa" & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
        glbSQL = glbSQL & " order by cdmatricula,sqcontrato"

        ' Swaps the Funcionario table in the query for the work table built above.
        If cComp <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(cComp, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTypeDB_OPENDYNASET, glbPlataforma, locRstFolha) Then
            Exit Sub
        End If

        While Not locRstFolha.EOF

            locQtRegistro = locQtRegistro + 1

            If supAmbienteDesktop() Then
                pnlAviso.Caption = "Aguarde Processando(" & locQtRegistro & " de " & locRstFolha.RecordCount & ")"
                pnlAviso.Refresh()
            End If

            ' Lets pending UI events, such as a click on the cancel button, be handled between
            ' employees.
            VB6Methods.DoEvents6()

            ' Clears the 1189 rows in the target range before inserting, so a rerun over the same
            ' period does not duplicate them. The range is the selected period moved back one
            ' month, which matches the competences the inserts below produce.
            glbSQL = "DELETE FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & locRstFolha("cdMatricula").Value
            glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & locRstFolha("sqContrato").Value & ")"
            ' Dates go into the SQL as #mm/dd/yyyy# literals, whatever the display format is.
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, dadosSelecaoFuncionario.dtAte), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = 1189"
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and FichaFinanceira.inRetificacao = ""B"""

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTypeDB_OPENSNAPSHOT, glbPlataforma) Then
                Exit Sub
            End If

            ' Source rows are the chosen item's rows for this employee and contract within the
            ' selected period, same calculation type, retification flag "B".
            glbSQL = "SELECT * FROM FichaFinanceira"
            glbSQL = glbSQL & " WHERE (FichaFinanceira.cdMatricula = " & locRstFolha("cdMatricula").Value
            glbSQL = glbSQL & " AND FichaFinanceira.sqContrato = " & locRstFolha("sqContrato").Value & ")"
            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND FichaFinanceira.cdVerba = " & Val(mskcdVerba.Text)
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
            glbSQL = glbSQL & " and FichaFinanceira.inRetificacao = ""B"""
            glbSQL = glbSQL & " order by dtCompetencia,cdVerba"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTypeDB_OPENDYNASET, glbPlataforma, LocRstFicha) Then
                Exit Sub
            End If

            While Not LocRstFicha.EOF

                ' Each source row is copied as item 1189 with competence and payment dates moved
                ' back one month. For example, a row with competence 01/03/2015 becomes
                ' 01/02/2015. Base, integral and monthly values are copied, quantities and hours
                ' are set to zero, and inGerado is set to 'S'.
                glbSQL = "INSERT INTO FichaFinanceira "
                glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                glbSQL = glbSQL & locRstFolha("cdMatricula").Value & ", "
                glbSQL = glbSQL & locRstFolha("sqContrato").Value & ", "
                glbSQL = glbSQL & "#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocRstFicha("DtCompetencia").Value), "mm/dd/yyyy", 0, 0) & "#, "
                glbSQL = glbSQL & LocRstFicha("tpCalculo").Value & ", "
                glbSQL = glbSQL & LocRstFicha("sqHabilitacao").Value & ", "
                glbSQL = glbSQL & 1189 & ", "
                glbSQL = glbSQL & "'B', "
                glbSQL = glbSQL & "#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, LocRstFicha("DtPagamento").Value), "mm/dd/yyyy", 0, 0) & "#, "
                glbSQL = glbSQL & "' ', "
                ' Amounts are converted to a decimal-point format so the SQL literal parses
                ' regardless of locale.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocRstFicha("vlBaseCalculo").Value) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocRstFicha("VlIntegral").Value) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(LocRstFicha("VlMensal").Value) & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & "'S', "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & "'S')"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetTypeDB_OPENSNAPSHOT, glbPlataforma) Then
                    Exit Sub
                End If

                LocRstFicha.MoveNext()
            End While

            LocRstFicha.Close()

            locRstFolha.MoveNext()
        End While

        locRstFolha.Close()

        GoTo FimAtualiza

' supVerificaErro decides the outcome. A result of 1 retries the failing statement with Resume. A
' result of 2 clears the form and closes file 1. Any other value falls through and leaves the
' routine.
TrataErro:

        Select Case supVerificaErro(Err())

            Case 1

                Resume

            Case 2

                Call supLimpaForm(MyBase.Form)
                Call VB6FileMethods.FileClose6(1)

        End Select

FimAtualiza:

    End Sub

    ''' <summary>
    ''' Shows the hourglass around Atualiza. Because Atualiza returns normally on its validation
    ''' exits too, the panel and cancel button are hidden afterwards in every such case.
    ''' </summary>
    Private Sub Executa()
        On Error GoTo TrataErro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbBotaoCancela = -1

        Call Atualiza()

        If supAmbienteDesktop() Then pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then pnlAviso.Visible = False

        Select Case supVerificaErro(Err())

            Case 1

                Resume

            Case 2

                Call supLimpaForm(MyBase.Form)
                Call VB6FileMethods.FileClose6(1)

        End Select

    End Sub

    Public Sub cboTpCalculo_Leave()

        Try

            If supValidaCampo(cboTpCalculo) = False Then Exit Sub

            ' Takes the first two characters of the combo text, e.g. "09-Folha Mensal" gives "09",
            ' which is converted to 9 on assignment to the Short field.
            locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()

        Try

            ' Sets glbRelatorioCancelado from the user's answer; a "No" clears any earlier cancel
            ' request.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                glbRelatorioCancelado = True
            Else
                glbRelatorioCancelado = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskcdVerba_ButtonClick()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Opens the lookup for the Verba table. A selection comes back in glbItemSelect; an
            ' empty value means nothing was chosen, and the field is left as it was.
            Call ConsultaTabela("Verba", "")

            Call supVoltaCampo(mskcdVerba)

            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                mskcdVerba.Description = Procuraverba(Val(glbItemSelect), " ")
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            ' Button-bar events arrive as strings; only "Seleciona" and "Executa" are handled, and
            ' others are ignored.
            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Executa"

                    Call Executa()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Resets the mask to its placeholder and clears any pending cancel request.
            mskcdVerba.Text = "____"
            mskcdVerba.Description = ""
            glbRelatorioCancelado = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub cmdSeleciona_Click()

        Try
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Reset after the selection screen returns, so the new-page option stays hidden on
            ' later openings.
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Command1_Click()

        Try

            glbRelatorioCancelado = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)

            If supAmbienteDesktop() Then

                MyBase.Form.Top = 1

                MyBase.Form.Left = 25

            End If

            ' Codes are listed in descending order and shown as two-digit code, hyphen,
            ' description. For example, code 9 becomes "09-Folha Mensal", which the default
            ' selection below and the two-character parse in cboTpCalculo_Leave both depend on.
            glbSQL = "SELECT * FROM TipoCalculo" & " ORDER BY cdtipoCalculo DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetTypeDB_OPENDYNASET, glbPlataforma) Then
                Exit Sub
            End If

            ' The query result is read through glbSnapShot.
            If Not glbSnapShot.EOF Then
                glbSnapShot.MoveFirst()
            End If

            While Not glbSnapShot.EOF
                cboTpCalculo.AddItem(VB6Methods.Format6(glbSnapShot("cdTipoCalculo").Value, "00", 0, 0) & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()

            ' Default filters: dismissed employees are shown and included, cedencia and função
            ' options are hidden, and the from/to date range is shown.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inopcaoQuebra = -1
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0


            ' Default period starts at glbDtRef. The end is built as day 31 of the same month and
            ' passed to AchaDataValida, whose result becomes dtAte; e.g. glbDtRef 15/02/2015
            ' passes "31/02/2015".
            LocDtInicio = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

            LocDtFim = AchaDataValida("31/" & VB6Methods.Format6(LocDtInicio, "mm/yyyy", 0, 0))

            dadosSelecaoFuncionario.dtDe = LocDtInicio

            dadosSelecaoFuncionario.dtAte = LocDtFim

            cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")

            supTornaLabelTransparente(MyBase.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' Errors while releasing the progress instance are ignored so unloading always goes
            ' on.
            Call InstanciaProgressoDestroi()

        Catch

        End Try

    End Sub

    Public Sub mskCdVerba_Leave()

        Try

            If Not supValidaCampo(mskcdVerba) Then Exit Sub

            If mskcdVerba.Text = "" Then
                Call supSMsgBox("Informe o Código da Verba.", 48)
                Call supVoltaCampo(mskcdVerba)
                Exit Sub
            End If

            'carrega variaveis de DESCRIÇÄO
            mskcdVerba.Description = Procuraverba(Val(mskcdVerba.Text), " ")
            'se não achar mesmo
            If mskcdVerba.Description = "" Then
                Call supSMsgBox("Verba inválida.", 48)
                Call supVoltaCampo(mskcdVerba)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

End Class
