' Maintains records of the IncidenciaCalculo table through a form that can browse, load and check
' them. The first, next and last buttons each put a code in mskcdIncidenciaCalculo and then call
' Leitura, which reloads that record, fills the controls and sets which fields and toolbar buttons
' are enabled. Form_Load sets the read-only mode by writing "(Consulta)" into the form title, and
' Leitura and Form_Unload later read the title to decide on saving, deleting and the
' SegurancaVerbaDrop call. ConsisteIncidenciaVerba returns an empty string when a verba may be
' used, or else the message that explains why not.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrIncidenciaCalculo
    Inherits SULibrary.SUControlador
    Public WithEvents cboSituacaoNegativo As SUControls.ISUComboBox
    Public WithEvents Label5 As SUControls.ISULabel
    Public WithEvents cmdPrimeiroIncidenciaCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoIncidenciaCalculo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoIncidenciaCalculo As SUControls.ISUCommandButton

    Public Sub cmdPrimeiroIncidenciaCalculo_Click()
        Try
            ' Runs only when this button itself has focus, so the event does nothing when it is
            ' raised while focus is elsewhere.
            If Not (Form.ActiveControl6 Is cmdPrimeiroIncidenciaCalculo) Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            snpIncidenciaCalculo.Close()

            ' Sorting by code and taking the top row gives the lowest code; the command button for
            ' the last record uses the same query sorted DESC.
            glbSQL = "Select top 1 * from IncidenciaCalculo order by cdIncidencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpIncidenciaCalculo) Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdIncidenciaCalculo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            ' The recordset can be created yet hold no rows, so an empty table is reported here as
            ' well.
            If snpIncidenciaCalculo.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsIncidenciaCalculo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            mskcdIncidenciaCalculo.Text = snpIncidenciaCalculo("cdIncidencia").Value
            mskcdIncidenciaCalculo.Enabled = True
            supVoltaCampo(mskcdIncidenciaCalculo)
            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdProximoIncidenciaCalculo_Click()
        Try
            If Not (Form.ActiveControl6 Is cmdProximoIncidenciaCalculo) Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            snpIncidenciaCalculo.Close()

            ' Val("") is 0, so an empty code field selects every row with a code of 0 or more.
            glbSQL = "Select * from IncidenciaCalculo where cdIncidencia >= " & Val(mskcdIncidenciaCalculo.Text) & " order by cdIncidencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpIncidenciaCalculo) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpIncidenciaCalculo.EOF Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' With an empty field the first row is the wanted one. Otherwise the first row is
            ' normally the current record, so MoveNext steps past it; with rows 10 and 12 and the
            ' field at 10, the form moves to 12.
            If mskcdIncidenciaCalculo.Text = "" Then
                snpIncidenciaCalculo.MoveFirst()
            Else
                snpIncidenciaCalculo.MoveNext()
            End If

            ' If the current record was the last one, MoveNext reaches EOF, and MoveLast keeps the
            ' form on that last row.
            If snpIncidenciaCalculo.EOF Then
                snpIncidenciaCalculo.MoveLast(0)
            End If

            mskcdIncidenciaCalculo.Text = snpIncidenciaCalculo("cdIncidencia").Value
            mskcdIncidenciaCalculo.Enabled = True

            supVoltaCampo(mskcdIncidenciaCalculo)

            Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub cmdUltimoIncidenciaCalculo_Click()
        Try
            If Not (Form.ActiveControl6 Is cmdUltimoIncidenciaCalculo) Then Exit Sub
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            snpIncidenciaCalculo.Close()

            glbSQL = "Select top 1 * from IncidenciaCalculo order by cdIncidencia DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpIncidenciaCalculo) Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(mskcdIncidenciaCalculo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            If snpIncidenciaCalculo.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation + vbOKOnly)
                supVoltaCampo(txtdsIncidenciaCalculo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            mskcdIncidenciaCalculo.Text = snpIncidenciaCalculo("cdIncidencia").Value
            mskcdIncidenciaCalculo.Enabled = True
            supVoltaCampo(mskcdIncidenciaCalculo)

            Leitura()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' An empty result means the check passed; the first failing test returns its message. If a
    ''' query cannot be opened, the function exits and returns the empty string.
    ''' </summary>
    Private Function ConsisteIncidenciaVerba(ByVal PIncidencia, ByVal PVerba) As String
        Dim RecAux As VBLibrary.DAORecordset

        ConsisteIncidenciaVerba = ""

        ' Leitura sets locCdVerbaAnt to the stored verba for an existing record and to 0
        ' otherwise, so only a saved record whose verba was changed is rejected here.
        If Not (mskcdVerba.Text = locCdVerbaAnt) And locCdVerbaAnt <> 0 Then
            ConsisteIncidenciaVerba = "Para alterar a verba é necessário excluir a incidência de cálculo e incluir novamente"
            Exit Function
        End If

        glbSQL = "SELECT * from TipoMedia where cdVerbaMedia = " & Val(CStr(PVerba))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RecAux) Then Exit Function

        If Not RecAux.EOF Then
            ConsisteIncidenciaVerba = "Esta Verba já está cadastrada para um Tipo de Média"
            RecAux.Close()
            Exit Function
        End If

        RecAux.Close()

        ' Excludes the current incidence so that a record does not clash with itself when saved
        ' again.
        glbSQL = "SELECT * from IncidenciaCalculo where cdIncidencia <> " & Val(CStr(PIncidencia)) & " and cdVerba = " & Val(CStr(PVerba))
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RecAux) Then Exit Function

        If Not RecAux.EOF Then
            ConsisteIncidenciaVerba = "A verba " & PVerba & " já está cadastrada para a incidência de cálculo " & Chr(13) & RecAux("cdIncidencia").Value & " - " & RecAux("dsIncidencia").Value
            RecAux.Close()
            Exit Function
        End If

        RecAux.Close()

        ' The formula, procuraIncidenciaVerba and personalization checks run only when the verba
        ' differs from the one loaded.
        If mskcdVerba.Text <> locCdVerbaAnt Then
            glbSQL = "SELECT * from Verba where cdVerba = " & Val(CStr(PVerba)) & " and cdFormula <> 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RecAux) Then Exit Function

            If Not RecAux.EOF Then
                ConsisteIncidenciaVerba = "A Verba " & PVerba & " está vinculada à fórmula " & RecAux("CdFormula").Value
                RecAux.Close()
                Exit Function
            End If

            RecAux.Close()

            If (mskcdVerba.Text <> locCdVerbaAnt) Then
                If procuraIncidenciaVerba(mskcdIncidenciaCalculo.Text) = -1 Then
                    ConsisteIncidenciaVerba = "Existe incidência de cálculo para a verba " & locCdVerbaAnt & " atual"
                    supVoltaCampo(mskcdVerba)
                Else

                    If (mskcdVerba.Text <> locCdVerbaAnt) Then
                        glbSQL = funVerbaPersonalizada("V", mskcdVerba.Text, "P")
                        ' The result of funVerbaPersonalizada is read with Val and compared with
                        ' fixed codes. Case 5 only shows a message box and leaves the result
                        ' empty, so that verba is accepted.
                        Select Case Val(glbSQL)
                            Case 5
                                supSMsgBox("Esta verba está personalizada como Saldo Negativo Atual", vbExclamation + vbOKOnly)
                            Case 7
                                ConsisteIncidenciaVerba = "Esta verba está personalizada como Arredondamento Atual"
                            Case 13
                                ConsisteIncidenciaVerba = "Esta verba está personalizada como Líquido"
                            Case 155
                                ConsisteIncidenciaVerba = "Esta verba está personalizada como Base de Proventos"
                            Case 156
                                ConsisteIncidenciaVerba = "Esta verba está personalizada como Base de Descontos"
                            Case 157
                                ConsisteIncidenciaVerba = "Esta verba está personalizada como Base de Vantagens"
                        End Select
                    End If
                End If
            End If
        End If
    End Function
    Public Sub Form_Load()
        AjustaTamanhoForm()
        ajustaPropriedadesPadrao(Form)
        ' From here on, errors are skipped, so a failing step does not stop the rest of the form
        ' setup.
        On Error Resume Next

        Dim resp As Short
        ' A zero result from SegurancaVerbaCreate, with no blocking message from
        ' Verifica_Seguranca_Calculo, leaves the form editable. Every other path adds "(Consulta)"
        ' to the title and disables saving and deleting.
        resp = SegurancaVerbaCreate()
        glbContVerbasAt = 0

        If resp = 0 Then
            If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
                Form.Text = "Incidência de Cálculo (Consulta)"
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False

                If supAmbienteDesktop() Then
                    mskcdIncidenciaCalculo.ForeColor = Drawing.Color.Blue
                    mskcdIncidenciaCalculo.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
                End If

                supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido", vbExclamation + vbOKOnly)
            Else
                Form.Text = "Incidência de Cálculo"
            End If
        Else
            Form.Text = "Incidência de Cálculo (Consulta)"
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            If supAmbienteDesktop() Then
                mskcdIncidenciaCalculo.ForeColor = Drawing.Color.Blue
                mskcdIncidenciaCalculo.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
            End If
        End If

        ' The position of each item is the value stored in tpValor, and Leitura sets ListIndex
        ' straight from that column, so these entries must keep this order.
        cboValor.AddItem("Valor Mensal", -1)
        cboValor.AddItem("Valor Integral", -1)
        cboValor.AddItem("Quantidade Mensal", -1)
        cboValor.AddItem("Quantidade Integral", -1)
        cboValor.ListIndex = 0

        ' As with cboValor, the index of each entry matches the inSituacaoNegativo value that
        ' Leitura loads.
        cboSituacaoNegativo.AddItem("Zerar Negativo", -1)
        cboSituacaoNegativo.AddItem("Retificação Débito", -1)
        cboSituacaoNegativo.AddItem("Retificação Crédito", -1)
        cboSituacaoNegativo.ListIndex = 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Limpa_form()

        ' Leitura uses this limit. New codes above 999 are refused unless they fall between 4000
        ' and 5999.
        locLimite = 999

        sequencia()

        If (supAmbienteDesktop()) Then
            ' Centres the warning panel on the form in the desktop environment only.
            pnlAviso.Top = (Form.Height - pnlAviso.Height) / 2
            pnlAviso.Left = (Form.Width - pnlAviso.Width) / 2
            pnlAviso.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
            pnlAviso.ForeColor = Drawing.Color.Blue
        End If

        AlteraTabelaVerbaIncidencia()

        locIncidenciaWork = ""

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
    End Sub
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        snpIncidenciaCalculo.Close()
        ' SegurancaVerbaDrop runs only when the title has no "(Consulta)". This includes only the
        ' path where Form_Load left the form editable.
        If InStr(Form.Text, "(Consulta)") = 0 Then
            SegurancaVerbaDrop()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the record whose code is in mskcdIncidenciaCalculo and sets the state of the
    ''' controls and buttons from its data and its code range.
    ''' </summary>
    Private Sub Leitura()
        If Form.Text = "Incidência de Cálculo (Consulta)" Then
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Else
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        End If

        ' Resetting this first makes a code with no record count as new in
        ' ConsisteIncidenciaVerba.
        locCdVerbaAnt = 0
        snpIncidenciaCalculo.Close()

        glbSQL = "Select * from IncidenciaCalculo where cdIncidencia = " & Val(mskcdIncidenciaCalculo.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpIncidenciaCalculo) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpIncidenciaCalculo.EOF Then
            txtdsIncidenciaCalculo.Text = snpIncidenciaCalculo("dsIncidencia").Value

            ' Columns that can be null are replaced with 0 or "" before use. The other flags are
            ' passed straight to CBool or CInt.
            cboValor.ListIndex = If(IsNull(snpIncidenciaCalculo("tpValor").Value), 0, snpIncidenciaCalculo("tpValor").Value)

            cboSituacaoNegativo.ListIndex = CInt(snpIncidenciaCalculo("inSituacaoNegativo").Value)
            chkinGravaFicha.Value = If(CBool(snpIncidenciaCalculo("inGravaFicha").Value), 1, 0)
            chkRetificacao.Value = If(CBool(snpIncidenciaCalculo("inRetificacao").Value), 1, 0)
            chkRetificacaoMovComplementar.Value = If(CBool(snpIncidenciaCalculo("inRetificacaoMovtoCompl").Value), 1, 0)

            chkinValorPessoa.Value = If(CBool(If(IsNull(snpIncidenciaCalculo("inValorPessoa").Value), 0, snpIncidenciaCalculo("inValorPessoa").Value)), 1, 0)

            mskcdVerba.Text = If(IsNull(snpIncidenciaCalculo("cdVerba").Value), "", snpIncidenciaCalculo("cdVerba").Value)
            chkinAvosProporcional13.Value = If(CBool(snpIncidenciaCalculo("inAvosProporcional13").Value), 1, 0)
            CargainAvosProporcional13()

            mskcdVerba.Enabled = False
            ' Keeps the verba as loaded, so that ConsisteIncidenciaVerba can detect a change.
            locCdVerbaAnt = mskcdVerba.Text
            mskcdVerba.Description = Procuraverba(mskcdVerba.Text, "A")

            If Form.Text = "Incidência de Cálculo (Consulta)" Then
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            End If
        Else
            mskcdVerba.Enabled = True
        End If

        ' These three codes can never be saved or deleted from this form.
        If mskcdIncidenciaCalculo.Text = "3242" Or mskcdIncidenciaCalculo.Text = "3243" Or mskcdIncidenciaCalculo.Text = "3244" Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        Else
            ' Worked cases: a new 3500 gets the message and stays open for typing. A 4500 is
            ' handled like any code below 1000. A 3500 that already exists loads with its code and
            ' description locked and cannot be deleted.
            If Val(mskcdIncidenciaCalculo.Text) > locLimite And Not (Val(mskcdIncidenciaCalculo.Text) >= 4000 And Val(mskcdIncidenciaCalculo.Text) <= 5999) Then
                If snpIncidenciaCalculo.EOF Then
                    supSMsgBox("Incidência deverá ser menor que 1000, ou entre 4000 e 5999. (" & mskcdIncidenciaCalculo.Text & ").", vbExclamation + vbOKOnly)
                    sbbButtonBar.Buttons("Exclui").Enabled = False
                    sbbButtonBar.Buttons("Grava").Enabled = False
                    mskcdIncidenciaCalculo.Enabled = True

                    supVoltaCampo(mskcdIncidenciaCalculo)
                    Exit Sub
                End If

                mskcdIncidenciaCalculo.Enabled = False
                txtdsIncidenciaCalculo.Enabled = False
                cboValor.Enabled = True
                chkinGravaFicha.Enabled = True
                chkRetificacao.Enabled = True
                chkRetificacaoMovComplementar.Enabled = True
                sbbButtonBar.Buttons("Exclui").Enabled = False
            Else
                mskcdIncidenciaCalculo.Enabled = True
                txtdsIncidenciaCalculo.Enabled = True
                cboValor.Enabled = True
                chkinGravaFicha.Enabled = True
                chkRetificacao.Enabled = True
                chkRetificacaoMovComplementar.Enabled = True
            End If
        End If

        ' Whatever path was taken above, the code field ends up disabled once a record has been
        ' read.
        mskcdIncidenciaCalculo.Enabled = False

        chkinValorPessoa.Enabled = True

        ' Finds the verbas of 3000 or more that are used by an incidence and also appear in
        ' PersonalizacaoVerba. If the current verba is one of them, chkinValorPessoa is locked.
        ' This call fills the shared glbSnapShot rather than a local recordset.
        glbSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba >= 3000 and cdVerba in(select cdVerba from PersonalizacaoVerba)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        Do While Not glbSnapShot.EOF
            If Val(mskcdVerba.Text) = glbSnapShot("cdVerba").Value Then
                chkinValorPessoa.Enabled = False
                Exit Do
            End If

            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        lstVerbaDesprezarRetificacao.Clear()
        Mostra_Incidencia()

        ' The text is compared with numeric cases, so VB converts the value before matching. These
        ' five codes lock the value type and the per-person option.
        Select Case mskcdIncidenciaCalculo.Text
            Case 3120, 3121, 3122, 3123, 3124
                cboValor.Enabled = False
                chkinValorPessoa.Enabled = False
                Label5.Enabled = False
        End Select

        subVerificaRetificacaoMovComplementar()

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Dim i As Short

        ' Keeps a copy of the verba codes in the positive list as they were when loaded. An empty
        ' list leaves a single default entry.
        ReDim glfIncidenciaAnterior(0)

        If lstVerbaIncidenciaPositivo.ListCount > 0 Then
            ReDim glfIncidenciaAnterior(lstVerbaIncidenciaPositivo.ListCount - 1)

            For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
                ' Takes the last four characters of each entry and pads them to four digits. For
                ' "Salario   0012" (14 characters), Mid starts at 11 and yields "0012".
                glfIncidenciaAnterior(i).cdVerba = VB6Methods.Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(i), VB6Methods.Len6(lstVerbaIncidenciaPositivo.List(i)) - 3, 4)), "0000", 0, 0)
            Next
        End If
    End Sub
End Class
